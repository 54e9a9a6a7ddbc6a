/*
 * Main window that splits one ViewModelMain into per-tab data contexts and shows error dialogs.
 * The constructor first stores the view model and registers a weak property-change listener. It
 * then builds the XAML tree, gives each tab its sub-view-model by looking the tab up by name, and
 * finally asks the view model to fill the About data. Change notifications arrive through
 * ReceiveWeakEvent and are forwarded to a private event. A change of ErrorMessageToView opens a
 * modal dialog owned by this window.
 */
using System;
using System.ComponentModel;
using System.Windows;
using LanriTia.WPFSample.Common;
using System.Windows.Controls;
using LanriTia.WPFSample.ViewModel;

namespace LanriTia.WPFSample.View
{
    /// <summary>
    /// MainWindow.xaml の相互作用ロジック
    /// </summary>
    public partial class MainWindow : System.Windows.Window, IWeakEventListener
    {
        private ViewModelMain viewModel;

        public MainWindow(ViewModelMain viewModelMain)
        {
            this.ViewModel = viewModelMain;

            // This must run before the SetDataContextToChild calls, because named elements exist
            // only after it. Without it, FindName returns null and the constructor throws.
            InitializeComponent();

            SetDataContextToChild(this.InitializeTab.Name, viewModelMain.Initialize);
            SetDataContextToChild(this.CloseTab.Name, viewModelMain.Close);
            SetDataContextToChild(this.AboutTab.Name, viewModelMain.About);
            SetDataContextToChild(this.NodeInfoTab.Name, viewModelMain.NodeInfo);
            SetDataContextToChild(this.SetULSTab.Name, viewModelMain.SetULS);
            SetDataContextToChild(this.LogInfoTab.Name, viewModelMain.LogInformation);
            SetDataContextToChild(this.MyCyclicTab.Name, viewModelMain.MyCyclic);
            SetDataContextToChild(this.CommonMemoryTab.Name, viewModelMain.CommonMemory);
            SetDataContextToChild(this.NetworkInformationTab.Name, viewModelMain.NetworkInformation);
            SetDataContextToChild(this.MessageTab.Name, viewModelMain.Message);

            viewModelMain.UpdateAbout();
        }

        private event PropertyChangedEventHandler ViewModelPropertyChanged;

        private ViewModelMain ViewModel
        {
            set
            {
                this.viewModel = value;
                if (this.viewModel != null)
                {
                    ViewModelPropertyChanged += OnListenerPropertyChanged;
                    // The weak registration keeps the view model from holding this window alive.
                    PropertyChangedEventManager.AddListener(this.viewModel, this, string.Empty);
                }
            }
        }

        public void OpenDialog(string message)
        {
            var dialog = new Dialog(message);
            try
            {
                // If setting the owner throws, the exception is swallowed and the dialog still
                // opens, only without an owner.
                dialog.Owner = this;
            }
            catch (InvalidOperationException)
            {
                //落ちた時とかにOpenDialogが呼ばれたときに落ちる事があるので抑制
            }
            dialog.ShowDialog();
        }

        public bool ReceiveWeakEvent(System.Type managerType, object sender, EventArgs e)
        {
            // True is returned only for property-change notifications from
            // PropertyChangedEventManager; anything else returns false.
            if (managerType == typeof(PropertyChangedEventManager) && (e is PropertyChangedEventArgs))
            {
                // The event is non-null here, because a listener is registered only in the same
                // setter step that attaches the handler.
                ViewModelPropertyChanged(sender, e as PropertyChangedEventArgs);
            }
            else
            {
                return false;
            }
            return true;
        }

        private void SetDataContextToChild(string childName, object dataContext)
        {
            // An unregistered name makes FindName return null, which is turned into an exception
            // naming the child.
            var element = this.FindName(childName);
            if (element == null)
            {
                throw new ApplicationException(childName + "is null");
            }
            if (element is FrameworkElement)
            {
                ((FrameworkElement)element).DataContext = dataContext;
            }
            else
            {
                throw new ApplicationException(childName + " is not FrameworkElement");
            }
        }

        private void OnListenerPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // The cast holds because the only registered source is the ViewModelMain set in the
            // constructor.
            var viewModelMain = (ViewModelMain)sender;

            switch (e.PropertyName)
            {
                case "ErrorMessageToView":
                    OpenDialog(viewModelMain.ErrorMessageToView);
                    break;
            }
        }
    }
}
