/*
 * Lets the user pick a node number, asks the model for that node's information and exposes the
 * result for display. The request and the result are split. UpdateNodeInfo only asks the model,
 * and the answer comes back as a NodeInfo change notification. The listener copies it into Info,
 * which raises PropertyChanged for the view. A second notification keeps the command's enabled
 * flag in step with the model.
 */
using LanriTia.WPFSample.Common;

namespace LanriTia.WPFSample.ViewModel
{
	/// <summary>
	/// 指定したノードの情報を取得して表示するViewModelです。
	/// </summary>
	public class NodeInfo : ViewModelBase
	{
		private Model.NodeInformation model;
		private byte nodeNumber;
		private FLPCI.NodeInfo info;
		private DelegateCommand updateNodeInfoCommand;
		/// <summary>
		/// Starts false and stays false when there is no model, which keeps the command disabled.
		/// </summary>
		private bool canUpdateNodeInfo;

		public NodeInfo()
			: this(null)
		{
		}

		/// <summary>
		/// ノード番号は1から始まります。モデルが<c>null</c>の場合、コマンドは実行できません。
		/// </summary>
		/// <param name="model">ノード情報のモデル</param>
		public NodeInfo(Model.NodeInformation model)
		{
			this.nodeNumber = 1;
			this.model = model;
			if (this.model != null)
			{
				// 以降の変化は通知でしか届かないので、現在の値をここで写しておく。
				this.canUpdateNodeInfo = this.model.CanUpdateNodeInfo;
				this.ModelPropertyChanged += new System.ComponentModel.PropertyChangedEventHandler(this.OnListenerPropertyChanged);
				System.ComponentModel.PropertyChangedEventManager.AddListener(this.model, this, string.Empty);
			}
		}

		/// <summary>
		/// 情報を取得するノード番号を取得・設定します。
		/// </summary>
		public byte NodeNumber
		{
			get { return this.nodeNumber; }
			// No range check here; the value goes to the model unchanged.
			set { this.nodeNumber = value; }
		}

		/// <summary>
		/// 最後に取得したノード情報を取得します。まだ取得していない場合は<c>null</c>です。
		/// </summary>
		public FLPCI.NodeInfo Info
		{
			get { return this.info; }
			private set
			{
				this.info = value;
				this.RaisePropertyChanged("Info");
			}
		}

		/// <summary>
		/// ノード情報を取得するコマンドを取得します。
		/// </summary>
		public DelegateCommand UpdateNodeInfoCommand
		{
			get
			{
				if (this.updateNodeInfoCommand == null)
				{
					this.updateNodeInfoCommand = new DelegateCommand(this.UpdateNodeInfo, this.CanUpdateNodeInfo);
				}

				return this.updateNodeInfoCommand;
			}
		}

		/// <summary>
		/// ノード情報の取得を要求します。結果はモデルの<c>NodeInfo</c>の変更として届きます。
		/// </summary>
		public void UpdateNodeInfo()
		{
			if (this.model != null)
			{
				this.model.UpdateNodeInfo(this.nodeNumber);
			}
		}

		/// <summary>
		/// ノード情報の取得を要求できるかを返します。
		/// </summary>
		public bool CanUpdateNodeInfo()
		{
			return this.canUpdateNodeInfo;
		}

		private void OnListenerPropertyChanged(object sender, System.ComponentModel.PropertyChangedEventArgs e)
		{
			Model.NodeInformation target = (Model.NodeInformation)sender;
			switch (e.PropertyName)
			{
			case "NodeInfo":
				// Assigning through the Info setter raises PropertyChanged, so the view shows the
				// new result.
				this.Info = target.NodeInfo;
				break;

			case "CanUpdateNodeInfo":
				this.canUpdateNodeInfo = target.CanUpdateNodeInfo;
				break;

			default:
				break;
			}
		}
	}
}
