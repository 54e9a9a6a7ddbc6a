/*
 * Runs a background receive loop and a retrying send routine through ModelMain's FLPCI object, and
 * exposes flags that tell the UI which actions are possible right now. StartComm clears
 * ReceivedMessage, creates a cancellation source, records the start time and starts RunReceive on
 * a task. RunReceive repeatedly calls ReadMessage, stamps each message with the time elapsed since
 * the start, and appends it to ReceivedMessage. StopComm cancels the token and clears ReceiveTask.
 * SendMessage tries WriteMessage up to five times and reports failures through
 * ModelMain.ErrorMessageToViewModel, while CanCallFLPCIMethod changes on ModelMain are passed on
 * as CanStartComm and CanSendMessage notifications.
 */
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using LanriTia.FLNet;
using LanriTia.FLPCI;

namespace LanriTia.WPFSample.Model
{
	/// <summary>
	/// 現状態を表現するクラス
	/// </summary>
	public class Message: Common.ModelBase, IDisposable
	{
		/// <summary>
		/// 現在システムの状態を表す定数
		/// </summary>
		public readonly ModelMain ModelMain;
		/// <summary>
		/// 受信を開始した日時
		/// </summary>
		private DateTime startDateTime;
		/// <summary>
		/// 受信処理のタスク
		/// </summary>
		private Task receiveTask;
		/// <summary>
		/// 受信タスクを取り消すために使うもの
		/// </summary>
		private CancellationTokenSource tokenSource;


		/// <summary>
		/// 受信したメッセージ
		/// </summary>
		/// <remarks>
		/// 「データ送受信を開始」時点ではクリアする。
		/// </remarks>
		private ObservableCollection<MessageToViewModel> receivedMessage;
		/// <summary>
		/// 送信処理実行中を表すプロパティの実体のフィールド
		/// </summary>
		private bool inSend;
		/// <summary>
		/// Dispose()が呼ばれて処理をしたことを表すフラグ
		/// </summary>
		private bool disposed;


		/// <summary>
		/// コンストラクタ
		/// </summary>
		/// <param name="modelMain">model main</param>
		/// <exception cref="ArgumentNullException"><paramref name="modelMain"/>が<c>null</c></exception>
		public Message(ModelMain modelMain)
		{
			// The check comes first because the listener registration and every Can* getter
			// dereference ModelMain.
			if(modelMain == null)
				throw new ArgumentNullException("modelMain");

			this.ModelMain = modelMain;
			this.ModelPropertyChanged += this.OnListenerPropertyChanged;
			// With an empty property name, the weak-event manager delivers ModelMain's
			// PropertyChanged for every property, and ModelMain does not hold a strong reference
			// to this instance.
			PropertyChangedEventManager.AddListener(this.ModelMain, this, String.Empty);
			//	必ず初期化してあげる必要がある。
			this.ReceivedMessage = new ObservableCollection<MessageToViewModel>();
		}


		/// <summary>
		/// 「データ送受信を開始」メニューが選択できるかどうかを表すプロパティ
		/// </summary>
		public bool CanStartComm { get { return this.ModelMain.CanCallFLPCIMethod && this.ReceiveTask == null; } }
		/// <summary>
		/// 「データ送受信を停止」メニューが選択できるかどうかを表すプロパティ
		/// </summary>
		public bool CanStopComm { get { return this.ReceiveTask != null; } }
		/// <summary>
		/// 送信処理が可能かどうかを表すプロパティ
		/// </summary>
		public bool CanSendMessage { get { return this.ModelMain.CanCallFLPCIMethod && !this.InSend; } }
		/// <summary>
		/// 送信処理実行中を表すプロパティ
		/// </summary>
		public bool InSend
		{
			get { return this.inSend; }
			private set
			{
				this.inSend = value;
				//	この値が変わったタイミングで「送信可能か」も変わる。
				this.RaisePropertyChanged("CanSendMessage");
			}
		}
		/// <summary>
		/// 受信したメッセージを表すプロパティ
		/// </summary>
		/// <remarks>
		/// 本プロパティの変更を監視してはいけない。
		/// 変更を監視するのは受信したメッセージが(ObservableCollectionの名のとおり)保持している集合。
		/// </remarks>
		public ObservableCollection<MessageToViewModel> ReceivedMessage
		{
			get { return this.receivedMessage; }
			private set
			{
				//	どちらも参照型で、監視している中身を交換することによって監視していないオブジェクトのRaisePropertyChangedを試みる
				this.receivedMessage = value;
				this.RaisePropertyChanged("ReceivedMessage");
			}
		}
		/// <summary>
		/// 受信処理のタスクを表すプロパティ
		/// </summary>
		/// <value>受信処理をしないなら<c>null</c></value>
		private Task ReceiveTask
		{
			get { return this.receiveTask; }
			set
			{
				// A null task means the loop is not running. After StartComm, CanStartComm becomes
				// false and CanStopComm true; after StopComm they flip back.
				this.receiveTask = value;
				//	値を変えたら受信処理を開始しているかしていないかが変わる。
				this.RaisePropertyChanged("CanStartComm");
				this.RaisePropertyChanged("CanStopComm");
			}
		}


		/// <summary>
		/// 受信処理を呼ぶメソッド
		/// </summary>
		public void StartComm()
		{
			//	以前の受信結果は消す。
			this.ReceivedMessage.Clear();
			// A fresh source is created for each start, so a token cancelled by an earlier
			// StopComm does not stop the new loop.
			this.tokenSource = new CancellationTokenSource();
			var token = this.tokenSource.Token;

			// This is set before the task starts, so every elapsed time in RunReceive is measured
			// from this call.
			this.startDateTime = DateTime.Now;
			// The token is also passed to StartNew, so a cancellation that arrives before the task
			// is scheduled keeps it from running at all.
			this.ReceiveTask = Task.Factory.StartNew(
				() => this.RunReceive(token)
				, token
			);
		}
		/// <summary>
		/// 受信処理の終了
		/// </summary>
		/// <remarks>
		/// 呼んでも受信処理しかしていない場合は処理は何もしない。
		/// </remarks>
		public void StopComm()
		{
			// tokenSource is still null if StopComm is called before any StartComm.
			if(this.tokenSource != null)
				this.tokenSource.Cancel();

			//	この処理は受信処理の中ですることではない。
			//	受信処理の中でこの処理を呼ぶと、他のスレッドから値を参照されるタイミングによっては受信処理をしていないのにしていると判断される。(値は参照型だから)
			this.ReceiveTask = null;
		}


		/// <summary>
		/// 受信(を受信データが届くまでブロックするメソッドを)待ち続ける処理
		/// </summary>
		public void RunReceive(CancellationToken token)
		{
			// When FLPCI is null the task ends at once, but ReceiveTask stays non-null until
			// StopComm, so CanStopComm remains true.
			if(this.ModelMain.FLPCI == null)
				return;

			// The cancellation check inside is the loop's only normal exit; a TimeoutException
			// just pauses 100 ms and polls again.
			while(true)
			{
				//	キャンセル要求が出たら処理を抜ける。
				if(token.IsCancellationRequested)
					return;

				try
				{
					//	読み内容はタスクをキャンセル可能にする処理を避けるため、タイムアウト時間を0に設定するという選択をした。
					//	0はブロックしないだけでなく受信データがなければ必ずTimeoutExceptionを投げる。
					//	0秒だと受信処理が回りすぎるのでスレッドが1つで受信処理が回って、描画でフリーズしたり、あるボタンが押せるかどうかを判定するプロパティが0秒ごとに回ることになって輻輳が発生してアプリケーションが重くなる/動かなくなる。
					//	他の選択肢は、
					//	1. 不定期にTimeoutExceptionを投げるようにAPI側を設計しなおす。
					//	2. AppDomainを利用する。
					//	の2つでどちらもコストが考えられる。

					//	送信する前にDLL側が
					//	123456 789012 345678 901234 567890
					//		  ?(送信のための準備が整っていない：?)
					//	という出力をしない。
					//	スレッドが2つ送信するために上記の出力が出る可能性があるのでパターンがして考える必要がある。
					lock(this)
					{	//	ReceiveからStopCommが空かないように。
						// The locks are always taken in the order this, then ModelMain; other code
						// that takes both must use the same order or risk a deadlock.
						lock(this.ModelMain)
						{	//	FLPCIの終了からReadMessageが空かないように。
							var messageInfo = this.ModelMain.FLPCI.ReadMessage(false);
							// Example: a start at 10:00:00.000 and a message read at 10:00:02.500
							// give an elapsed time of 00:00:02.5.
							var timeSpan = DateTime.Now - this.startDateTime;
							var messageToViewModel = new MessageToViewModel(timeSpan, messageInfo);
							this.ReceivedMessage.Add(messageToViewModel);
						}
					}
				}
				catch(TimeoutException)
				{
					//	受信していないのに無限ループしてCPU使用量が100%になるのを防ぐために、
					//	ちょっと制御しながら回す。
					Thread.Sleep(100);
				}
			}
		}
		/// <summary>
		/// 送信処理
		/// </summary>
		/// <param name="message">送信するデータ</param>
		/// <exception cref="ArgumentNullException"><paramref name="message"/>が<c>null</c></exception>
		public void SendMessage(MessageInfo message)
		{
			if(message == null)
				throw new ArgumentNullException("message");

			// CanSendMessage is false when FLPCI cannot be called or another send is still in
			// progress.
			if(!this.CanSendMessage)
			{	//	本来はメニュー項目を無効にして選択できないようにするべきだが(本来なら)をエラーメッセージでやる。
				this.ModelMain.ErrorMessageToViewModel = "cannot send message.";
				return;
			}

			// success stays false only if all five attempts end in a retryable exception.
			var success = false;
			try
			{
				//	送信が終了するまで送信するメニューが選択できないようにする。
				this.InSend = true;
				//	次の不定期に後で実行する処理は送信に失敗した/タイムアウトしたのでリトライすることにした。(5回はその回数)
				//	適当なにリトライするのと時間におきにリトライするのとどっちがいいのかはわからない。(時間おきの書き方をわかっていない？)
				//	とりあえずサンプルなので、適当なにしている。
				for(int retryCount = 0; retryCount < 5; retryCount++)
				{
					try
					{
						this.ModelMain.FLPCI.WriteMessage(message, false);
						success = true;
						break;
					}
					catch(FailWriteMessageException fwmex)
					{	//	ネットワークが止まっている。
						// Returning here skips the "send failed." message at the end, so this more
						// specific error text remains. The finally block still resets InSend.
						this.ModelMain.ErrorMessageToViewModel = fwmex.ToString();
						return;
					}
					catch(DLLException dllex)
					{	//	送信するパラメタに不都合があった。
						this.ModelMain.ErrorMessageToViewModel = dllex.ToString();
						return;
					}
					catch(NotJoinException)
					{	//	送信に失敗した(次の送信を妨げない) => リトライ
						//	連続して送信しようとするとDLLからはタイムアウトしているようにも見えることがある。
						Thread.Sleep(1000);
					}
					catch(BufferFullException)
					{	//	送信に失敗した(次の送信を妨げない) => リトライ
						// In the worst case, five retryable failures block the calling thread for
						// about five seconds, because each one waits 1000 ms, including the last.
						Thread.Sleep(1000);
					}
					catch(TimeoutException)
					{	//	送信に失敗した(次の送信を妨げない) => リトライ
						Thread.Sleep(1000);
					}
				}
			}
			finally
			{
				// Because this is in finally, CanSendMessage is raised again on every exit path,
				// including the early returns and exceptions that are not caught.
				this.InSend = false;
			}
			// This is reached only after a successful break or after all five attempts fail.
			if(!success)
				this.ModelMain.ErrorMessageToViewModel = "send failed.";
		}


		/// <summary>
		/// ディスポーザ
		/// </summary>
		public void Dispose()
		{
			this.Dispose(true);
			GC.SuppressFinalize(this);
		}
		/// <summary>
		/// ディスポーザ
		/// </summary>
		/// <param name="disposing">一応用意したメソッドdisposingが<c>true</c>の場合の実装のみを処理する</param>
		/// <seealso cref="Dispose()"/>
		protected virtual void Dispose(bool disposing)
		{
			if(this.disposed)
				return;

			if(disposing)
			{
				// tokenSource is null if StartComm was never called.
				if(this.tokenSource != null)
					this.tokenSource.Dispose();
			}

			this.disposed = true;
		}


		/// <summary>
		/// <see cref="ModelMain"/> のイベントを検出するリスナー
		/// </summary>
		/// <param name="sender"><see cref="ModelMain"/></param>
		/// <param name="e">イベントの動きを表すパラメタ</param>
		private void OnListenerPropertyChanged(Object sender, PropertyChangedEventArgs e)
		{
			// Only CanCallFLPCIMethod matters here, because it is the one ModelMain property that
			// the Can* getters read; all other names are ignored.
			switch(e.PropertyName)
			{
				case "CanCallFLPCIMethod":
					//	モデルのCanCallFLPCIMethodが変化すると、
					//	CanStartCommとCanSendMessageの値が変化するので、
					//	変更したことを伝える。
					this.RaisePropertyChanged("CanStartComm");
					this.RaisePropertyChanged("CanSendMessage");
				break;
			}
		}


		/// <summary>
		/// 表示用の受信データ。
		/// </summary>
		public class MessageToViewModel
		{
			/// <summary>
			/// コンストラクタ
			/// </summary>
			public MessageToViewModel(TimeSpan timeSpan, MessageInfo messageInfo)
			{
				// Both values are fixed at construction because the setters are private.
				this.TimeSpan = timeSpan;
				this.MessageInfo = messageInfo;
			}


			/// <summary>
			/// 受信した上位レイヤのデータ
			/// </summary>
			public MessageInfo MessageInfo { get; private set; }
			/// <summary>
			/// 受信開始時点から何時間何分何秒何ミリ秒か。
			/// </summary>
			public TimeSpan TimeSpan { get; private set; }
		}
	}
}
