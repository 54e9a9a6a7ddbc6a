/*
 * Builds the main window's view model from the main model. Each tab gets a child view model that
 * wraps its own part of the model, and the network information model is passed through as is. It
 * also relays error messages from the model to the view. A change of the model's
 * ErrorMessageToViewModel is read at once on the notifying thread and then posted to the UI
 * thread's Dispatcher, where setting ErrorMessageToView raises the notification. The constructor
 * must run on the UI thread, because it captures the current thread's Dispatcher.
 */
using System;
using System.ComponentModel;
using System.Windows.Threading;
using LanriTia.WPFSample.Common;

namespace LanriTia.WPFSample.ViewModel
{
	/// <summary>
	/// メインウィンドウのViewModelです。タブごとのViewModelを保持します。
	/// </summary>
	public class ViewModelMain : ViewModelBase
	{
		private readonly Dispatcher dispatcher;
		private string errorMessageToView;

		/// <summary>
		/// <see cref="ViewModelMain"/>の新しいインスタンスを初期化します。UIスレッドで呼び出してください。
		/// </summary>
		/// <param name="model">メインのモデル</param>
		/// <exception cref="ArgumentNullException"><paramref name="model"/>が<c>null</c></exception>
		public ViewModelMain(Model.ModelMain model)
		{
			if (model == null)
			{
				throw new ArgumentNullException("model");
			}

			// モデルはタイマーや受信タスクのスレッドからもエラーメッセージを設定するので、
			// Viewへの通知は生成したスレッド(UIスレッド)のDispatcherに渡す。
			this.dispatcher = Dispatcher.CurrentDispatcher;
			this.errorMessageToView = string.Empty;

			// Initialize is the only child view model that receives this object as well as the
			// model.
			this.Initialize = new Initialize(model, this);
			this.Close = new Close(model);
			this.About = new About(model.Version);
			this.NodeInfo = new NodeInfo(model.NodeInformation);
			this.SetULS = new SetULS(model.SetULS);
			this.LogInformation = new LogInformation(model.LogInformation);
			this.MyCyclic = new MyCyclic(model.MyCyclic);
			this.CommonMemory = new CommonMemory(model.CommonMemory);
			this.NetworkInformation = model.NetworkInformation;
			this.Message = new Message(model.Message);

			// 子のViewModelを作った後に購読するので、その間のメッセージはViewに届かない
			// (About の更新は MainWindow が UpdateAbout() で改めて行う)。
			this.ModelPropertyChanged += this.OnListenerPropertyChanged;
			PropertyChangedEventManager.AddListener(model, this, string.Empty);
		}

		/// <summary>初期化タブのViewModelを取得します。</summary>
		public Initialize Initialize { get; private set; }

		/// <summary>クローズタブのViewModelを取得します。</summary>
		public Close Close { get; private set; }

		/// <summary>バージョン情報タブのViewModelを取得します。</summary>
		public About About { get; private set; }

		/// <summary>ノード情報タブのViewModelを取得します。</summary>
		public NodeInfo NodeInfo { get; private set; }

		/// <summary>上位レイヤ状態設定タブのViewModelを取得します。</summary>
		public SetULS SetULS { get; private set; }

		/// <summary>ログ情報タブのViewModelを取得します。</summary>
		public LogInformation LogInformation { get; private set; }

		/// <summary>自ノード共有メモリ書き込みタブのViewModelを取得します。</summary>
		public MyCyclic MyCyclic { get; private set; }

		/// <summary>共有メモリ読み出しタブのViewModelを取得します。</summary>
		public CommonMemory CommonMemory { get; private set; }

		/// <summary>ネットワーク情報タブのデータコンテキスト(モデルそのもの)を取得します。</summary>
		public Model.NetworkInformation NetworkInformation { get; private set; }

		/// <summary>メッセージタブのViewModelを取得します。</summary>
		public Message Message { get; private set; }

		/// <summary>
		/// Viewに表示するエラーメッセージを取得・設定します。UIスレッドで設定してください。
		/// </summary>
		/// <value>設定するたびに変更が通知され、Viewがダイアログを開きます。</value>
		public string ErrorMessageToView
		{
			get { return this.errorMessageToView; }
			set
			{
				// The new value is not compared with the old one, so the same message set twice
				// still raises a change each time.
				this.errorMessageToView = value;
				this.RaisePropertyChanged("ErrorMessageToView");
			}
		}

		/// <summary>
		/// バージョン情報を更新します。
		/// </summary>
		public void UpdateAbout()
		{
			this.About.Update();
		}

		/// <summary>
		/// モデルのエラーメッセージの変更を、UIスレッドで<see cref="ErrorMessageToView"/>に設定します。
		/// </summary>
		/// <param name="sender">メインのモデル</param>
		/// <param name="e">変更されたプロパティの情報</param>
		private void OnListenerPropertyChanged(object sender, PropertyChangedEventArgs e)
		{
			// The cast assumes the notification comes from the ModelMain registered in the
			// constructor.
			Model.ModelMain target = (Model.ModelMain)sender;
			switch (e.PropertyName)
			{
			case "ErrorMessageToViewModel":
				// メッセージはここで取り出す。BeginInvokeなので、モデルのロックを持つスレッドが
				// ダイアログの終わりを待つことはない。
				string message = target.ErrorMessageToViewModel;
				// The lambda captures the local copy, so a later change to the model's message
				// does not alter what this call sets.
				this.dispatcher.BeginInvoke(new Action(() => this.ErrorMessageToView = message));
				break;

			default:
				break;
			}
		}
	}
}
