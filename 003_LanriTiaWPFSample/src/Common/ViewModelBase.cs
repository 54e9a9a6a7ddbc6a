/*
 * Serves as a base for view models that raise their own property changes and relay model changes
 * received through the weak event pattern. PropertyChangedEventManager hands model changes to
 * ReceiveWeakEvent, which re-raises them as ModelPropertyChanged with the model as sender.
 * Subclasses call RaisePropertyChanged for their own properties.
 */
namespace LanriTia.WPFSample.Common
{
    using System;
    using System.ComponentModel;

    /// <summary>
    /// このアプリケーション専用のViewModelの基底クラスです。
    /// </summary>
    public class ViewModelBase : INotifyPropertyChanged, System.Windows.IWeakEventListener
    {
        /// <summary>
        /// モデルのプロパティの変更を伝えるイベントです。
        /// </summary>
        public event System.ComponentModel.PropertyChangedEventHandler ModelPropertyChanged;

        /// <summary>
        /// ViewModelのプロパティの変更を伝えるイベントです。
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// モデルからのプロパティ変更通知を受け取ります。
        /// </summary>
        /// <param name="managerType">The managerType.</param>
        /// <param name="sender">The sender.</param>
        /// <param name="e">The e.</param>
        /// <returns></returns>
        public bool ReceiveWeakEvent(
          Type managerType, object sender, EventArgs e)
        {
            // Only PropertyChangedEventManager deliveries that carry PropertyChangedEventArgs are
            // relayed, and any other delivery is reported as unhandled.
            if (managerType ==
                typeof(PropertyChangedEventManager) &&
                e is System.ComponentModel.PropertyChangedEventArgs)
            {
                // With no subscribers the change is dropped but still reported as handled.
                if (ModelPropertyChanged != null)
                    ModelPropertyChanged(sender,
                      (System.ComponentModel.PropertyChangedEventArgs)e);
            }
            else
            {
                // Returning false tells the weak event manager this listener did not handle the
                // event.
                return false;
            }
            return true;
        }

        /// <summary>
        /// ViewModelのプロパティの変更を通知します。
        /// </summary>
        /// <param name="propertyName">プロパティの名前です。</param>
        protected virtual void RaisePropertyChanged(string propertyName)
        {
            // The null check skips raising the event when no binding has subscribed.
            if (PropertyChanged != null)
                this.PropertyChanged(
                  this, new PropertyChangedEventArgs(propertyName));
        }
    }
}
