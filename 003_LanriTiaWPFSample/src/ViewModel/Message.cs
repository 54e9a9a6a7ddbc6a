/*
 * Backs a message test screen. It edits one outgoing message request, passes start, stop and send
 * commands to the model, and shows the model's received messages as a numbered list. Model
 * notifications arrive through ReceiveWeakEvent, which sorts them by manager and sender type onto
 * three internal events. Their handlers cache the command flags, append arriving messages or
 * rebuild the whole list. A rebuild replaces the list rather than clearing it, and appends go
 * under a lock registered with WPF. With no model, all command flags stay false and the list
 * starts empty.
 */
using System;
using System.Linq;
using System.Collections.ObjectModel;
using System.Windows;
using System.Windows.Data;
using LanriTia.FLNet;
using LanriTia.WPFSample.Common;

namespace LanriTia.WPFSample.ViewModel
{
	public class Message : ViewModelBase, IWeakEventListener
	{
		/// <summary>
		/// May be null. In that case no listeners are registered and the start, stop and send flags
		/// stay false.
		/// </summary>
		public readonly Model.Message Model;
		private DelegateCommand startCommCommand;
		private DelegateCommand stopCommCommand;
		private DelegateCommand sendMessageCommand;
		private DelegateCommand resetMessageCommand;

		private bool canStartComm;
		private bool canStopComm;
		private bool canSendMessage;
		private ObservableCollection<MessageToView> messageToViewList;
		/// <summary>
		/// Lock shared by the appends in OnListenerMessageArrived and by WPF through
		/// EnableCollectionSynchronization. The same lock object is used for every list instance,
		/// including rebuilt ones.
		/// </summary>
		private readonly object messageToViewListLock = new object();
		/// <summary>
		/// The request being edited. The Send* properties read and write its fields, and
		/// SendMessage fills in its data before handing it to the model.
		/// </summary>
		private MessageInfo message;

		public Message()
			: this(null)
		{
		}

		public Message(LanriTia.WPFSample.Model.Message model)
		{
			this.Model = model;
			if (this.Model != null)
			{
				this.canStartComm = this.Model.CanStartComm;
				this.canStopComm = this.Model.CanStopComm;
				this.canSendMessage = this.Model.CanSendMessage;
				this.MessageToViewList = CreateMessageToViewList(this.Model.ReceivedMessage);

				this.ModelPropertyChanged += new System.ComponentModel.PropertyChangedEventHandler(this.OnListenerPropertyChanged);
				// The model's property changes reach ReceiveWeakEvent once, through this listener.
				System.ComponentModel.PropertyChangedEventManager.AddListener(this.Model, this, string.Empty);

				// ReceiveWeakEvent turns collection changes of the model's received list into
				// MessageArrived calls.
				this.MessageArrived += new System.Collections.Specialized.NotifyCollectionChangedEventHandler(this.OnListenerMessageArrived);
				System.Collections.Specialized.CollectionChangedEventManager.AddListener(this.Model.ReceivedMessage, this);

				this.ReceivedMessageChanged += new System.ComponentModel.PropertyChangedEventHandler(this.OnListenerReceivedMessageChanged);
			}
			else
			{
				this.canStartComm = false;
				this.canStopComm = false;
				this.canSendMessage = false;
				this.MessageToViewList = new ObservableCollection<MessageToView>();
			}
			// The request being edited starts at node 1 with the MessageLoopbackReq code, zero sizes
			// and address, and empty data. ResetMessage rebuilds the same default.
			this.message = new MessageInfo(1, ResultCode.Normal, (ushort)TCDCode.MessageLoopbackReq, 0, 0, 0, new byte[0]);
		}

		public event System.ComponentModel.PropertyChangedEventHandler ModelPropertyChanged;
		public event System.Collections.Specialized.NotifyCollectionChangedEventHandler MessageArrived;
		public event System.ComponentModel.PropertyChangedEventHandler ReceivedMessageChanged;

		public ObservableCollection<MessageToView> MessageToViewList
		{
			get
			{
				return this.messageToViewList;
			}
			private set
			{
				this.messageToViewList = value;
				// Every list is registered with the lock that is taken when items are added. This lets
				// WPF read the collection while items are added from a non-UI thread, which is how
				// arriving messages reach it.
				BindingOperations.EnableCollectionSynchronization(this.messageToViewList, this.messageToViewListLock);
				// Bindings must be told that the list object itself changed, because a rebuild
				// assigns a new collection instead of editing the old one.
				this.RaisePropertyChanged("MessageToViewList");
			}
		}

		#region Command

		public DelegateCommand StartCommCommand
		{
			get
			{
				if (this.startCommCommand == null)
				{
					this.startCommCommand = new DelegateCommand(this.StartComm, this.CanStartComm);
				}

				return this.startCommCommand;
			}
		}

		public DelegateCommand StopCommCommand
		{
			get
			{
				if (this.stopCommCommand == null)
				{
					this.stopCommCommand = new DelegateCommand(this.StopComm, this.CanStopComm);
				}

				return this.stopCommCommand;
			}
		}

		public DelegateCommand SendMessageCommand
		{
			get
			{
				if (this.sendMessageCommand == null)
				{
					this.sendMessageCommand = new DelegateCommand(this.SendMessage, this.CanSendMessage);
				}

				return this.sendMessageCommand;
			}
		}

		public DelegateCommand ResetMessageCommand
		{
			get
			{
				if (this.resetMessageCommand == null)
				{
					this.resetMessageCommand = new DelegateCommand(this.ResetMessage, this.CanResetMessage);
				}

				return this.resetMessageCommand;
			}
		}
		#endregion

		#region DataBound

		/// <summary>
		/// Text that fails to parse as a byte, such as "abc" or "300", becomes 0, because TryParse
		/// sets its output to 0 on failure. If the message rejects the value with
		/// ArgumentOutOfRangeException, the previous node stays.
		/// </summary>
		public string SendNode
		{
			get
			{
				return this.message.NodeNumber.ToString();
			}

			set
			{
				byte num;
				byte.TryParse(value, out num);
				try
				{
					this.message.NodeNumber = num;
				}
				catch (ArgumentOutOfRangeException)
				{
				}
			}
		}

		/// <summary>
		/// Converts the stored numeric code to the enum the view binds to on get, and back to a
		/// number on set.
		/// </summary>
		public TCDCode SendTCD
		{
			get
			{
				ushort tcd = this.message.TCD;
				try
				{
					return (TCDCode)Enum.ToObject(typeof(TCDCode), tcd);
				}
				catch (ArgumentException)
				{
					return TCDCode.MessageLoopbackReq;
				}
			}

			set
			{
				this.message.TCD = (ushort)value;
			}
		}

		/// <summary>
		/// Uses the same parsing rule as SendNode. Unparsable or too large text, such as "70000",
		/// turns into 0 before the assignment, and a rejected value leaves the old size.
		/// </summary>
		public string SendBSize
		{
			get
			{
				return this.message.BSize.ToString();
			}

			set
			{
				ushort bsize;
				ushort.TryParse(value, out bsize);
				try
				{
					this.message.BSize = bsize;
				}
				catch (ArgumentOutOfRangeException)
				{
				}
			}
		}

		/// <summary>
		/// Unlike the sizes, the address assignment has no catch, so any parsed uint is passed to
		/// the message as is.
		/// </summary>
		public string SendMAddr
		{
			get
			{
				return this.message.MAddr.ToString();
			}

			set
			{
				uint maddr;
				uint.TryParse(value, out maddr);
				this.message.MAddr = maddr;
			}
		}

		public string SendMSize
		{
			get
			{
				return this.message.MSize.ToString();
			}

			set
			{
				ushort msize;
				ushort.TryParse(value, out msize);
				try
				{
					this.message.MSize = msize;
				}
				catch (ArgumentOutOfRangeException)
				{
				}
			}
		}

		#endregion

		#region IWeakEventListener メンバー
		/// <summary>
		/// Dispatches first by manager type and then by sender type. Property changes from the
		/// model and from a single received message both come through PropertyChangedEventManager,
		/// and the sender check tells them apart. Handled events return true. Anything else is
		/// written to the console and returns false.
		/// </summary>
		public bool ReceiveWeakEvent(Type managerType, object sender, EventArgs e)
		{
			if (managerType == typeof(System.ComponentModel.PropertyChangedEventManager) && sender is LanriTia.WPFSample.Model.Message
				 && e is System.ComponentModel.PropertyChangedEventArgs)
			{
				this.ModelPropertyChanged(sender, (System.ComponentModel.PropertyChangedEventArgs)e);
			}
			else if (managerType == typeof(System.Collections.Specialized.CollectionChangedEventManager)
				  && e is System.Collections.Specialized.NotifyCollectionChangedEventArgs)
			{
				this.MessageArrived(sender, (System.Collections.Specialized.NotifyCollectionChangedEventArgs)e);
			}
			else if (managerType == typeof(System.ComponentModel.PropertyChangedEventManager) && sender is LanriTia.WPFSample.Model.Message.MessageToViewModel
				 && e is System.ComponentModel.PropertyChangedEventArgs)
			{
				this.ReceivedMessageChanged(sender, (System.ComponentModel.PropertyChangedEventArgs)e);
			}
			else
			{
				Console.WriteLine("event: type " + managerType.ToString() + " sender " + sender.ToString() + " eventargs " + e.ToString());
				return false;

			}

			return true;
		}
		#endregion

		private void StartComm()
		{
			this.Model.StartComm();
		}

		private bool CanStartComm()
		{
			return this.canStartComm;
		}

		private void StopComm()
		{
			this.Model.StopComm();
		}

		private bool CanStopComm()
		{
			return this.canStopComm;
		}

		/// <summary>
		/// Builds a payload as long as the larger of MSize and BSize, filled with a counting
		/// pattern that wraps at 256. For MSize 3 and BSize 300, the data is 300 bytes: 00, 01
		/// through FF, then 00 through 2B. When both sizes are 0 the data is empty.
		/// </summary>
		private void SendMessage()
		{
			var largerSize = Math.Max(this.message.MSize, this.message.BSize);
			byte[] data = new byte[largerSize];
			for (int i = 0; i < largerSize; ++i)
				data[i] = (byte)(i & 0xff);
			this.message.Data = data;
			this.Model.SendMessage(this.message);
		}

		private bool CanSendMessage()
		{
			return this.canSendMessage;
		}

		/// <summary>
		/// Replaces the request with the same default the constructor uses, then re-announces the
		/// five bound fields so the input boxes show it.
		/// </summary>
		private void ResetMessage()
		{
			this.message = new MessageInfo(1, ResultCode.Normal, (ushort)TCDCode.MessageLoopbackReq, 0, 0, 0, new byte[0]);
			this.RaisePropertyChanged("SendNode");
			this.RaisePropertyChanged("SendTCD");
			this.RaisePropertyChanged("SendBSize");
			this.RaisePropertyChanged("SendMAddr");
			this.RaisePropertyChanged("SendMSize");
		}

		private bool CanResetMessage()
		{
			return true;
		}

		/// <summary>
		/// Updates only the cached flags that the commands' can-execute delegates read. Other
		/// property names are ignored.
		/// </summary>
		private void OnListenerPropertyChanged(object sender, System.ComponentModel.PropertyChangedEventArgs e)
		{
			Model.Message target = (Model.Message)sender;
			switch (e.PropertyName)
			{
			case "CanStartComm":
				this.canStartComm = target.CanStartComm;
				break;

			case "CanStopComm":
				this.canStopComm = target.CanStopComm;
				break;

			case "CanSendMessage":
				this.canSendMessage = target.CanSendMessage;
				break;

			default:
				break;
			}
		}

		/// <summary>
		/// Keeps the view list in step with the model's received list. Added items are converted
		/// and appended with IDs that continue from the current count; for example, in a list of 4
		/// the next arrival gets ID 5. A Reset, and any other action such as a removal, rebuilds
		/// the whole list from the sender and renumbers it from 1.
		/// </summary>
		private void OnListenerMessageArrived(object sender, System.Collections.Specialized.NotifyCollectionChangedEventArgs e)
		{
			ObservableCollection<Model.Message.MessageToViewModel> target = (ObservableCollection<Model.Message.MessageToViewModel>)sender;
			switch (e.Action)
			{
			case System.Collections.Specialized.NotifyCollectionChangedAction.Add:
				foreach (var item in e.NewItems)
				{
					if (item is Model.Message.MessageToViewModel)
					{
						Model.Message.MessageToViewModel arrivedMessage = (Model.Message.MessageToViewModel)item;
						uint id = (uint)this.MessageToViewList.Count + 1;
						MessageToView messageToView = new MessageToView(
							id,
							arrivedMessage.TimeSpan,
							arrivedMessage.MessageInfo);
						// Only the append is locked. This is the same lock WPF was given, so the
						// view does not read the collection while it grows.
						lock (this.messageToViewListLock)
						{
							this.MessageToViewList.Add(messageToView);
						}
					}
				}
				break;

			case System.Collections.Specialized.NotifyCollectionChangedAction.Reset:
			default:
				this.MessageToViewList = CreateMessageToViewList(target);
				break;
			}
		}

		private void OnListenerReceivedMessageChanged(object sender, System.ComponentModel.PropertyChangedEventArgs e)
		{
			// The sender is the one message that changed, so the list is rebuilt from the model's.
			this.MessageToViewList = CreateMessageToViewList(this.Model.ReceivedMessage);
		}

		/// <summary>
		/// Converts the model's entries in order and numbers them 1, 2, 3 and so on. An empty
		/// source gives an empty list.
		/// </summary>
		private ObservableCollection<MessageToView> CreateMessageToViewList(ObservableCollection<Model.Message.MessageToViewModel> receivedMessage)
		{
			ObservableCollection<MessageToView> messageToViewList = new ObservableCollection<MessageToView>();
			uint id = 1;
			foreach (Model.Message.MessageToViewModel src in receivedMessage)
			{
				MessageToView dst = new MessageToView(id++, src.TimeSpan, src.MessageInfo);
				messageToViewList.Add(dst);
			}
			return messageToViewList;
		}

		/// <summary>
		/// Read-only row for the received-message list. The ID and time are fixed at creation, and
		/// every other value is read through from the stored message.
		/// </summary>
		public class MessageToView
		{
			public readonly MessageInfo Message;

			public MessageToView(uint id, TimeSpan timeSpan, MessageInfo messageInfo)
			{
				this.ID = id;
				this.TimeSpan = timeSpan;
				this.Message = messageInfo;
			}

			public uint ID { get; private set; }
			public TimeSpan TimeSpan { get; private set; }
			public uint TCD { get { return this.Message.TCD; } }
			public byte NodeNumber { get { return this.Message.NodeNumber; } }
			public ResultCode ResultCode { get { return this.Message.ResultCode; } }
			public uint MAddr { get { return this.Message.MAddr; } }
			public ushort MSize { get { return this.Message.MSize; } }
			public ushort BSize { get { return this.Message.BSize; } }
			/// <summary>
			/// Formats the bytes as two-digit uppercase hex separated by spaces. For example, 0x0A
			/// and 0xFF give "0A FF", and empty data gives an empty string.
			/// </summary>
			public string Data
			{
				get
				{
					string[] array = new string[Message.Data.Length];
					for (int i = 0; i < Message.Data.Length; i++)
					{
						array[i] = Message.Data[i].ToString("X2");
					}
					return string.Join(" ", array);
				}
			}
		}
	}
}
