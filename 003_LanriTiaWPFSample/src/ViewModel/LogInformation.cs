/*
 * Presents one node's communication log to a WPF view and lets the view ask for a fresh read. A
 * request goes to the model with the stored node number. The figures come back only when the model
 * announces a new LogInfo, which is copied into a private snapshot that every display property
 * reads. The update command's enabled state is a cached copy of the model's CanUpdateLogInfo,
 * refreshed from the same change handler. Until the first log arrives, or when no model is given,
 * every display property returns an empty string.
 */
using LanriTia.FLNet;
using LanriTia.WPFSample.Common;

namespace LanriTia.WPFSample.ViewModel
{
	public class LogInformation : ViewModelBase
	{
		/// <summary>
		/// Set through the Model property. It stays null when the view model is built with no
		/// model, and then UpdateLogInfo does nothing.
		/// </summary>
		private Model.LogInformation model;
		private byte nodeNumber;
		/// <summary>
		/// Last log received from the model, null until the first LogInfo change arrives. All
		/// display properties format fields of this one object, so together they show values from a
		/// single snapshot.
		/// </summary>
		private LogInfo logInfo;

		private DelegateCommand gettingCommand;
		/// <summary>
		/// Cached copy of the model's flag. The command's can-execute delegate reads this copy
		/// instead of the model itself.
		/// </summary>
		private bool canUpdateLogInfo;

		public LogInformation()
			: this(null)
		{
		}

		/// <summary>
		/// The node number starts at 1 and the update command starts as the model reports it. A
		/// null model leaves the command disabled for good.
		/// </summary>
		public LogInformation(LanriTia.WPFSample.Model.LogInformation model)
		{
			this.canUpdateLogInfo = false;
			this.Model = model;
			this.nodeNumber = 1;
		}

		/// <summary>
		/// Write-only. A non-null model seeds the enabled flag from its current value, hooks
		/// OnListenerPropertyChanged to ModelPropertyChanged and registers this object as a weak
		/// listener on the model. The empty property name given to AddListener subscribes to
		/// changes of every property. The weak registration lets the model's notifications reach
		/// this view model without the model keeping it alive. A null model only clears the flag.
		/// </summary>
		public Model.LogInformation Model
		{
			set
			{
				this.model = value;
				if (this.model != null)
				{
					this.canUpdateLogInfo = this.model.CanUpdateLogInfo;

					this.ModelPropertyChanged += new System.ComponentModel.PropertyChangedEventHandler(this.OnListenerPropertyChanged);
					System.ComponentModel.PropertyChangedEventManager.AddListener(this.model, this, string.Empty);
				}
				else
				{
					this.canUpdateLogInfo = false;
				}
			}
		}

		/// <summary>
		/// Node whose log UpdateLogInfo requests. Any byte value is accepted, and setting it raises
		/// no change notification.
		/// </summary>
		public byte NodeNumber
		{
			get
			{
				return this.nodeNumber;
			}

			set
			{
				this.nodeNumber = value;
			}
		}

		#region DataBound

		/// <summary>
		/// Each display property below follows the same rule: it returns the matching field of the
		/// stored snapshot formatted with ToString, or an empty string while no snapshot exists.
		/// They are all read again together when OnListenerPropertyChanged raises a change with an
		/// empty name, so a property added here needs no notification of its own.
		/// </summary>
		public string SendCount
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.SendCount.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		public string SendError
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.SendError.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		public string EtherSendError
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.EtherSendError.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		public string RecvCount
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.RecvCount.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		public string RecvError
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.RecvError.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		public string EtherRecvError
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.EtherRecvError.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		public string FrameSendToken
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.FrameSendToken.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		public string FrameSendCyclic
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.FrameSendCyclic.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		public string FrameSend1_1Message
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.FrameSend1_1Message.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		public string FrameSend1_NMessage
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.FrameSend1_NMessage.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		public string FrameRecvToken
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.FrameRecvToken.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		public string FrameRecvCyclic
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.FrameRecvCyclic.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		public string FrameRecv1_1Message
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.FrameRecv1_1Message.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		public string FrameRecv1_NMessage
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.FrameRecv1_NMessage.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		public string ErrorCyclicTotal
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.ErrorCyclicTotal.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		public string ErrorCyclicAddressSize
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.ErrorCyclicAddressSize.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		public string ErrorCyclicCBN
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.ErrorCyclicCBN.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		public string ErrorCyclicTBN
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.ErrorCyclicTBN.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		public string ErrorCyclicBSize
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.ErrorCyclicBSize.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		public string ErrorMessageRetry
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.ErrorMessageRetry.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		public string ErrorMessageRetryOver
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.ErrorMessageRetryOver.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		public string ErrorMessageRecvTotal
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.ErrorMessageRecvTotal.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		public string ErrorMessageTuban
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.ErrorMessageTuban.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		public string ErrorMessageVersion
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.ErrorMessageVersion.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		public string ErrorAckTotal
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.ErrorAckTotal.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		public string ErrorAckVersion
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.ErrorAckVersion.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		public string ErrorAckTuban
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.ErrorAckTuban.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		public string ErrorAckNodeNum
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.ErrorAckNodeNum.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		public string ErrorAckTCD
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.ErrorAckTCD.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		public string ErrorTokenTajuka
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.ErrorTokenTajuka.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		public string ErrorTokenHaki
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.ErrorTokenHaki.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		public string ErrorTokenSaihakko
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.ErrorTokenSaihakko.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		public string ErrorTokenHojiTimeout
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.ErrorTokenHojiTimeout.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		public string ErrorTokenKanshiTimeout
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.ErrorTokenKanshiTimeout.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		/// <summary>
		/// The status fields are formatted by their own ToString. A change to their type in LogInfo
		/// therefore changes what the view shows without any edit here.
		/// </summary>
		public string StatusTotalTime
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.StatusTotalTime.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		public string StatusFrameWait
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.StatusFrameWait.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		public string StatusKanyu
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.StatusKanyu.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		public string StatusJikoRidatsu
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.StatusJikoRidatsu.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		public string StatusSkipRidatsu
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.StatusSkipRidatsu.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}

		public string StatusOtherRidatsu
		{
			get
			{
				if (this.logInfo != null)
				{
					return this.logInfo.StatusOtherRidatsu.ToString();
				}
				else
				{
					return string.Empty;
				}
			}
		}
		#endregion

		#region Command

		/// <summary>
		/// Created on first access, so the binding gets one instance for the life of the view
		/// model. Its can-execute delegate reads the cached flag.
		/// </summary>
		public DelegateCommand GettingCommand
		{
			get
			{
				if (this.gettingCommand == null)
				{
					this.gettingCommand = new DelegateCommand(this.UpdateLogInfo, this.CanUpdateLogInfo);
				}

				return this.gettingCommand;
			}
		}

		/// <summary>
		/// ログ情報の更新を要求します。
		/// </summary>
		public void UpdateLogInfo()
		{
			// Without a model there is nothing to ask, so the call is skipped. The cached flag is
			// false in that case as well.
			if (this.model != null)
			{
				// Nothing is returned here. The new log reaches the view only when the model
				// raises a LogInfo change, which OnListenerPropertyChanged handles.
				this.model.UpdateLogInfo(this.nodeNumber);
			}
		}

		/// <summary>
		/// ログ情報の更新を要求できるかを返します。
		/// </summary>
		public bool CanUpdateLogInfo()
		{
			return this.canUpdateLogInfo;
		}
		#endregion

		/// <summary>
		/// Copies the model values named by the notification. A LogInfo change first replaces the
		/// snapshot and then re-announces every property. The order matters, because bindings
		/// re-read the getters as soon as the change is raised. A CanUpdateLogInfo change only
		/// updates the cached flag, and other property names are ignored.
		/// </summary>
		private void OnListenerPropertyChanged(object sender, System.ComponentModel.PropertyChangedEventArgs e)
		{
			Model.LogInformation target = (Model.LogInformation)sender;
			switch (e.PropertyName)
			{
			case "LogInfo":
				this.logInfo = target.LogInfo;
				this.RaisePropertyChanged(string.Empty); // Set of all properties
				break;

			case "CanUpdateLogInfo":
				this.canUpdateLogInfo = target.CanUpdateLogInfo;
				break;

			default:
				break;
			}
		}
	}
}
