/*
 * Models FL-net common memory areas 1 and 2, read either once on demand or repeatedly on a timer.
 * Reads go through the main model's FLPCI object under a lock on this instance and then on the
 * main model, so they are serialized with the main model's close and reset work. Results go into
 * Memory, and a change notification is raised only after a successful read. Notifications from the
 * main model are received through a weak listener, and a change to CanCallFLPCIMethod is turned
 * into refreshed CanStartInterval and CanUpdate notifications.
 */
using System;
using System.ComponentModel;

namespace LanriTia.WPFSample.Model
{
	public class CommonMemory : LanriTia.WPFSample.Common.ModelBase, IDisposable
	{
		private ModelMain modelMain;
		/// <summary>
		/// Null means no polling is running; CanStartInterval, CanStopInterval and CanUpdate all
		/// depend on this field.
		/// </summary>
		private System.Timers.Timer intervalTimer;
		private bool disposed;

		public CommonMemory(ModelMain main)
		{
			// Goes through the private setter so the listener registration below happens once, at
			// construction.
			this.ModelMain = main;

			// 1, 2は実在するコモンメモリ番号
			this.Memory = new ushort[3][];
		}

		/// <summary>
		/// 使用するメインモデルを取得します。
		/// </summary>
		public ModelMain ModelMain
		{
			get
			{
				return modelMain;
			}
			private set
			{
				modelMain = value;

				if (modelMain != null)
				{
					// メインモデルのプロパティ変更通知を受け取る
					this.ModelPropertyChanged +=
						this.OnListenerPropertyChanged;

					// An empty property name registers for every property of the main model, and
					// the weak registration means the main model's event does not hold this
					// instance alive.
					PropertyChangedEventManager.AddListener(
						modelMain,
						this,
						String.Empty);
				}
			}
		}

		/// <summary>
		/// 取得したコモンメモリを取得します。
		/// </summary>
		public UInt16[][] Memory { get; private set; }

		/// <summary>
		/// <see cref="StartInterval"/>を実行可能かどうかを取得します。
		/// </summary>
		public bool CanStartInterval
		{
			get
			{
				// Same rule as CanUpdate: no timer running and the main model currently accepting
				// FLPCI calls.
				return
					intervalTimer == null
					&& this.ModelMain.CanCallFLPCIMethod;
			}
		}

		/// <summary>
		/// <see cref="StopInterval"/>を実行可能かどうかを取得します。
		/// </summary>
		public bool CanStopInterval
		{
			get
			{
				return intervalTimer != null;
			}
		}

		/// <summary>
		/// <see cref="Update()"/>を実行可能かどうか
		/// を取得します。
		/// </summary>
		public bool CanUpdate
		{
			get
			{
				return
					intervalTimer == null
					&& this.ModelMain.CanCallFLPCIMethod;
			}
		}

		/// <summary>
		/// <paramref name="interval"/>毎にコモンメモリの値を
		/// 取得するように開始します。
		/// </summary>
		/// <param name="interval">コモンメモリの値を取得する
		/// 間隔</param>
		/// <exception cref="ApplicationException">
		/// 既に開始されている場合にスローされます。
		/// </exception>
		public void StartInterval(int interval)
		{
			lock (this)
			{
				if (intervalTimer != null)
				{
					throw new ApplicationException(
						"this.intervalTimer is not null.");
				}

				// The first read happens synchronously so Memory is filled without waiting one
				// full interval.
				this.Update();

				this.intervalTimer = new System.Timers.Timer(interval);
				// Elapsed fires on a thread pool thread, so timed reads can overlap calls from the
				// UI; the lock inside Update serializes them.
				this.intervalTimer.Elapsed += this.Update;
				this.intervalTimer.Start();
			}

			// Raised after the lock is released.
			RaisePropertyChanged("CanStartInterval");
			RaisePropertyChanged("CanStopInterval");
			RaisePropertyChanged("CanUpdate");
		}

		/// <summary>
		/// コモンメモリの値を取得する動作を終了します。
		/// </summary>
		public void StopInterval()
		{
			lock (this)
			{
				if (intervalTimer == null)
				{
					return;
				}

				this.intervalTimer.Stop();
				this.intervalTimer.Dispose();
				this.intervalTimer = null;
			}

			RaisePropertyChanged("CanStartInterval");
			RaisePropertyChanged("CanStopInterval");
			RaisePropertyChanged("CanUpdate");
		}

		/// <summary>
		/// コモンメモリの値を更新します。
		/// </summary>
		public void Update()
		{
			lock (this)
			{
				// MTAThreadAttribute
				// を付与していないため、ロック
				// しておく
				lock (this.ModelMain)
				{

					// Each early return also skips the Memory notification at the end.
					if (this.ModelMain.FLPCI == null)
					{
						this.ModelMain.ErrorMessageToViewModel =
							"FLPCI is not initialized.";
						return;
					}

					if (!this.ModelMain.CanCallFLPCIMethod)
					{
						this.ModelMain.ErrorMessageToViewModel =
							"FLPCI is unavailable just now.";
						return;
					}

					try
					{
						// Each area is read from offset 0 for its full CommonSizeMax length.
						for (Byte area = 1; area <= 2; ++area)
						{
							// Only indices 1 and 2 are written, so index 0 of Memory stays null.
							this.Memory[area] =
								this.ModelMain.FLPCI.ReadCyclicAbsolute(
								area,
								0x0000,
								FLNet.FLNetUtil.CommonSizeMax[area]);
						}
					}
					catch (FLPCI.DLLException Exception)
					{
						this.ModelMain.ErrorMessageToViewModel =
							Exception.ToString();

						return;
					}
				}
			}

			// Reached only when both areas were read without an exception.
			RaisePropertyChanged("Memory");
		}

		/// <summary>
		/// リソースを解放します。
		/// </summary>
		public void Dispose()
		{
			this.Dispose(true);

			GC.SuppressFinalize(this);
		}

		#region local
		/// <summary>
		/// コモンメモリの値を更新するタイマーが経過したことを
		/// 通知します。
		/// </summary>
		/// <param name="sender">タイマー</param>
		/// <param name="e">タイマーの経過時間</param>
		private void Update(object sender, System.Timers.ElapsedEventArgs e)
		{
			this.Update();
		}

		/// <summary>
		/// メインモデルのプロパティ変更を受け取ります。
		/// </summary>
		/// <param name="sender">メインモデル</param>
		/// <param name="e">変更されたプロパティの情報</param>
		private void OnListenerPropertyChanged(object sender, PropertyChangedEventArgs e)
		{
			// CanStopInterval depends only on the timer, so it is not re-raised here.
			switch (e.PropertyName)
			{
				case "CanCallFLPCIMethod":
					this.RaisePropertyChanged("CanStartInterval");
					this.RaisePropertyChanged("CanUpdate");
					break;
			}
		}
		#endregion

		#region Dispose for IDisposable
		/// <summary>
		/// リソースを解放します。
		/// </summary>
		/// <param name="disposing">
		/// Dispose()メソッドから呼び出された場合にtrue
		/// そうでない場合にfalse</param>
		protected virtual void Dispose(bool disposing)
		{
			if (this.disposed)
			{
				return;
			}

			// Dispose()での呼び出しの場合
			if (disposing)
			{
				// The field is not cleared here, so CanStopInterval still reports true after
				// disposal.
				if (this.intervalTimer != null)
				{
					this.intervalTimer.Dispose();
				}
			}

			this.disposed = true;
		}
		#endregion
	}
}
