/*
 * Shows a single message in a window and closes the window when the OK button is clicked.
 */
using System.Windows;

namespace LanriTia.WPFSample.View
{
    /// <summary>
    /// メッセージを表示するダイアログです。
    /// </summary>
    public partial class Dialog : Window
    {
        /// <summary>
        /// <paramref name="message"/>を表示するダイアログを作成します。
        /// </summary>
        /// <param name="message">表示するメッセージ</param>
        public Dialog(string message)
        {
            InitializeComponent();
            // MessageText is created by InitializeComponent, so it can only be set after that
            // call.
            this.MessageText.Text = message;
        }

        private void OkButtonClick(object sender, RoutedEventArgs e)
        {
            this.Close();
        }
    }
}
