/*
 * Polls network-wide and own-node information from the main model's FLPCI object every three
 * seconds, starting in the constructor. Each pass clears the four published properties and then
 * refills them one call at a time, raising a notification on each assignment. A pass locks this
 * instance and then the main model, so it does not overlap the main model's close and reset.
 * Network-state exceptions end the pass quietly, and library errors are reported through the main
 * model's error message.
 */
using System;
using LanriTia.FLPCI;

namespace LanriTia.WPFSample.Model
{
	/// <summary>
	/// ネットワークの情報を一定間隔で取得するモデルです。
	/// </summary>
	public class NetworkInformation : LanriTia.WPFSample.Common.ModelBase,
		IDisposable
	{
		/// <summary>
		/// 使用するモデルを取得します。
		/// </summary>
		public readonly ModelMain ModelMain;

		/// <summary>
		/// Backing fields for the published properties; each setter raises a change notification.
		/// </summary>
		private byte[] nodes;
		private LanriTia.FLPCI.NetInfo netInfo;
		private LanriTia.FLPCI.NodeInfo myNodeInfo;
		private LanriTia.FLPCI.SpeedInfo mySpeedInfo;
		private System.Timers.Timer intervalTimer;
		private bool disposed;

		#region for Properties
		/// <summary>
		/// FL-net上の全てのノード番号を取得します。
		/// </summary>
		public byte[] Nodes
		{
			get
			{
				return nodes;
			}
			private set
			{
				nodes = value;
				this.RaisePropertyChanged("Nodes");
			}
		}

		/// <summary>
		/// FL-net全体の情報を取得します。
		/// </summary>
		public LanriTia.FLPCI.NetInfo NetInfo
		{
			get
			{
				return netInfo;
			}
			private set
			{
				netInfo = value;
				this.RaisePropertyChanged("NetInfo");
			}
		}

		/// <summary>
		/// 自ノードの情報を取得します。
		/// </summary>
		public LanriTia.FLPCI.NodeInfo MyNodeInfo
		{
			get
			{
				return myNodeInfo;
			}
			private set
			{
				myNodeInfo = value;
				this.RaisePropertyChanged("MyNodeInfo");
			}
		}

		/// <summary>
		/// 自ノードのスピード情報を取得します。
		/// </summary>
		public LanriTia.FLPCI.SpeedInfo MySpeedInfo
		{
			get
			{
				return mySpeedInfo;
			}
			private set
			{
				mySpeedInfo = value;
				this.RaisePropertyChanged("MySpeedInfo");
			}
		}
		#endregion

		#region constructor
		/// <summary>
		/// <see cref="NetworkInformation"/>の新しいインスタンスを
		/// 初期化します。
		/// </summary>
		/// <param name="modelMain">使用するモデルのインスタンス</param>
		public NetworkInformation(ModelMain modelMain)
		{
			this.ModelMain = modelMain;

			// Polling starts immediately, even before a board is initialized; those passes end
			// early and leave every property null.
			this.StartInterval();
		}
		#endregion

		#region public methods
		/// <summary>
		/// 間隔を置いて、ネットワークの情報取得を開始します。
		/// </summary>
		public void StartInterval()
		{
			// Interval in milliseconds.
			int Interval = 3000;
			lock (this)
			{
				// A timer already running is stopped and released before the new one replaces it.
				StopInterval();
				// An immediate pass fills the properties without waiting for the first tick.
				Update();

				this.intervalTimer = new System.Timers.Timer(Interval);
				// Elapsed is raised on a thread pool thread, so ticks take the same locks as
				// direct calls.
				this.intervalTimer.Elapsed +=
					this.Update;
				this.intervalTimer.Start();
			}
		}

		/// <summary>
		/// ネットワーク情報取得の処理を終了します。
		/// </summary>
		public void StopInterval()
		{
			lock (this)
			{
				if (this.intervalTimer == null)
				{
					return;
				}

				this.intervalTimer.Stop();

				this.intervalTimer.Dispose();
				this.intervalTimer = null;
			}
		}
		#endregion

		#region IDisposable
		/// <summary>
		/// リソースを解放します。
		/// </summary>
		public void Dispose()
		{
			this.Dispose(true);
			GC.SuppressFinalize(this);
		}

		/// <summary>
		/// リソースを解放します。
		/// </summary>
		/// <param name="disposing">マネージリソースを解放するかどうか</param>
		protected virtual void Dispose(bool disposing)
		{
			if (this.disposed)
			{
				return;
			}

			if (disposing)
			{
				if (this.intervalTimer != null)
				{
					// The field is not cleared, but the disposed flag keeps a second Dispose from
					// touching it.
					this.intervalTimer.Stop();
					this.intervalTimer.Dispose();
				}
			}

			this.disposed = true;
		}
		#endregion

		#region private methods
		/// <summary>
		/// <see cref="Nodes"/>と<see cref="NetInfo"/>と
		/// <see cref="MyNodeInfo"/>と<see cref="MySpeedInfo"/>を
		/// 更新します。
		/// </summary>
		private void Update()
		{
			lock (this)
			{
				// MTAThreadAttributeを付与していないため、
				// ロックしておく
				lock (this.ModelMain)
				{
					// Clearing first means a pass that stops early leaves only what it reached,
					// e.g. a timeout after GetNetInfo leaves NetInfo set and the other three null.
					this.NetInfo = null;
					this.Nodes = null;
					this.MyNodeInfo = null;
					this.MySpeedInfo = null;

					if (this.ModelMain.FLPCI == null)
					{
						return;
					}

					try
					{
						this.NetInfo =
							this.ModelMain.FLPCI.GetNetInfo();

						#region Nodesの更新
						// The ring list is combined with this node's own number and sorted, e.g.
						// ring {5, 2} with node 3 gives {2, 3, 5}.
						var NextNodes =
							this.ModelMain.FLPCI.GetRingInfo();

						// When the ring list is null, Nodes stays null while the later calls still
						// run.
						if (NextNodes != null)
						{
							var AllNodes =
								new Byte[NextNodes.Length + 1];

							Array.Copy(NextNodes,
								AllNodes,
								NextNodes.Length);
							AllNodes[NextNodes.Length] =
								this.ModelMain.NodeNumber;

							Array.Sort(AllNodes);

							this.Nodes = AllNodes;
						}
						#endregion

						this.MyNodeInfo =
							this.ModelMain.FLPCI.GetNodeInfo(
							this.ModelMain.NodeNumber);

						this.MySpeedInfo =
							this.ModelMain.FLPCI.GetSpeed();
					}
					catch (System.TimeoutException)
					{
						return;
					}
					catch (LanriTia.FLPCI.NotJoinException)
					{
						return;
					}
					catch (LanriTia.FLPCI.NodeNotJoinException)
					{
						return;
					}
					catch (LanriTia.FLPCI.CableException)
					{
						return;
					}
					catch (LanriTia.FLPCI.DLLException Exception)
					{
						// Only library errors reach the view model; the pass ends with whatever
						// properties were already set.
						this.ModelMain.ErrorMessageToViewModel =
							Exception.ToString();
					}
				}
			}
		}

		/// <summary>
		/// ネットワークの情報を変更するタイマーが経過している
		/// ことを通知します。
		/// </summary>
		/// <param name="sender">タイマー</param>
		/// <param name="e">タイマーの経過時間</param>
		private void Update(object sender, System.Timers.ElapsedEventArgs e)
		{
			// Timer ticks share the same locked update path as direct calls.
			this.Update();
		}
		#endregion
	}
}
