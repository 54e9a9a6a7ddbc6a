using System;
using System.ComponentModel;
using System.Windows;

namespace LanriTia.WPFSample.Common
{
	/// <summary>
	/// Modelのベースクラスです。
	/// </summary>
	public class ModelBase : INotifyPropertyChanged, IWeakEventListener
	{
		/// <summary>
		/// プロパティが変更されたら発生します。
		/// </summary>
		public event PropertyChangedEventHandler PropertyChanged;

		/// <summary>
		/// 通知されたプロパティはモデルから通知されたものである場合に
		/// 発生します。
		/// </summary>
		public event PropertyChangedEventHandler ModelPropertyChanged;

		/// <summary>
		/// Receives events from the weak event manager.
		/// </summary>
		/// <param name="managerType">The System.Type of the WeakEventManager
		/// instance that is delivering the event.</param>
		/// <param name="sender">The object that originated the event.</param>
		/// <param name="e">Event arguments that are specific to the event.
		/// The object typically has to be cast to a more specific type.</param>
		/// <returns>true if the listener handled the event; otherwise, false.
		/// </returns>
		public bool ReceiveWeakEvent(Type managerType, object sender, EventArgs e)
		{
			// Only PropertyChangedEventManager deliveries carrying PropertyChangedEventArgs are
			// forwarded; anything else returns false as not handled.
			if ((managerType == typeof(PropertyChangedEventManager)) &&
				(e is PropertyChangedEventArgs))
			{
				// ModelPropertyChanged is invoked without a null check, so a subclass must
				// subscribe to it before registering with the manager.
				ModelPropertyChanged(
					sender,
					e as PropertyChangedEventArgs);
			}
			else
			{
				return false;
			}

			return true;
		}

		/// <summary>
		/// <paramref name="propertyName"/>プロパティが変更されたことを
		/// 通知します。
		/// </summary>
		/// <param name="propertyName">プロパティ名</param>
		protected virtual void RaisePropertyChanged(string propertyName)
		{
			// The handler is copied first so an unsubscribe between the check and the call cannot
			// leave a null delegate to invoke.
			var Handler = this.PropertyChanged;

			if (Handler != null)
			{
				Handler(this, new PropertyChangedEventArgs(propertyName));
			}
		}
	}
}
