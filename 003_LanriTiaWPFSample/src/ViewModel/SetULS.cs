/*
 * Collects the four status flags and the error code of the own node's upper layer status and sends
 * them to the model as one UPLStatus. The error code is edited as text and is only stored when it
 * parses and fits in twelve bits. SetUPLStatus therefore always builds the status from the last
 * accepted value. The command's enabled flag is copied from the model's CanCallFLPCIMethod and
 * refreshed from its change notifications.
 */
using LanriTia.FLNet;
using LanriTia.WPFSample.Common;

namespace LanriTia.WPFSample.ViewModel
{
	/// <summary>
	/// 自ノードの上位レイヤ状態(UPLStatus)を設定するViewModelです。
	/// </summary>
	public class SetULS : ViewModelBase
	{
		private Model.SetULS model;
		private bool run;
		private bool alarm;
		private bool warning;
		private bool normal;
		private ushort errorCode;
		private DelegateCommand setUPLStatusCommand;
		/// <summary>
		/// Starts false and stays false without a model, so the command is disabled.
		/// </summary>
		private bool canSetUPLStatus;

		public SetULS()
			: this(null)
		{
		}

		/// <summary>
		/// 各状態は<c>false</c>、エラーコードは0から始まります。
		/// </summary>
		/// <param name="model">上位レイヤ状態設定のモデル</param>
		public SetULS(Model.SetULS model)
		{
			this.model = model;
			if (this.model != null)
			{
				this.canSetUPLStatus = this.model.CanCallFLPCIMethod;
				this.ModelPropertyChanged += new System.ComponentModel.PropertyChangedEventHandler(this.OnListenerPropertyChanged);
				System.ComponentModel.PropertyChangedEventManager.AddListener(this.model, this, string.Empty);
			}
		}

		/// <summary>
		/// RUN(ビット15)を取得・設定します。
		/// </summary>
		public bool Run
		{
			get { return this.run; }
			set { this.run = value; }
		}

		/// <summary>
		/// 重故障(ビット14)を取得・設定します。
		/// </summary>
		public bool Alarm
		{
			get { return this.alarm; }
			set { this.alarm = value; }
		}

		/// <summary>
		/// 軽故障(ビット13)を取得・設定します。
		/// </summary>
		public bool Warning
		{
			get { return this.warning; }
			set { this.warning = value; }
		}

		/// <summary>
		/// 正常(ビット12)を取得・設定します。
		/// </summary>
		public bool Normal
		{
			get { return this.normal; }
			set { this.normal = value; }
		}

		/// <summary>
		/// エラーコード(ビット11〜0、0〜4095)を取得・設定します。
		/// </summary>
		/// <remarks>変換できない値や4095を超える値は無視し、前の値のままにします。</remarks>
		public string ErrorCode
		{
			get { return this.errorCode.ToString(); }
			set
			{
				ushort code;
				// For example, "4095" is stored, while "4096", "-1" or "abc" leave the old value,
				// and the getter keeps returning the old text.
				if (ushort.TryParse(value, out code) && code <= 0x0FFF)
				{
					this.errorCode = code;
				}
			}
		}

		/// <summary>
		/// 上位レイヤ状態を設定するコマンドを取得します。
		/// </summary>
		public DelegateCommand SetUPLStatusCommand
		{
			get
			{
				if (this.setUPLStatusCommand == null)
				{
					this.setUPLStatusCommand = new DelegateCommand(this.SetUPLStatus, this.CanSetUPLStatus);
				}

				return this.setUPLStatusCommand;
			}
		}

		/// <summary>
		/// 入力された値で上位レイヤ状態を設定します。
		/// </summary>
		public void SetUPLStatus()
		{
			if (this.model != null)
			{
				// errorCode never exceeds 0x0FFF, so the error code cannot trip the twelve-bit
				// range check that RuleTests exercises on this constructor.
				this.model.SetUPLStatus(new UPLStatus(this.run, this.alarm, this.warning, this.normal, this.errorCode));
			}
		}

		/// <summary>
		/// 上位レイヤ状態を設定できるかを返します。
		/// </summary>
		public bool CanSetUPLStatus()
		{
			return this.canSetUPLStatus;
		}

		private void OnListenerPropertyChanged(object sender, System.ComponentModel.PropertyChangedEventArgs e)
		{
			Model.SetULS target = (Model.SetULS)sender;
			switch (e.PropertyName)
			{
			case "CanCallFLPCIMethod":
				// WPF sees the new flag at its next RequerySuggested query.
				this.canSetUPLStatus = target.CanCallFLPCIMethod;
				break;

			default:
				break;
			}
		}
	}
}
