using System;
using System.CodeDom.Compiler;
using System.Windows;
using LanriTia.WPFSample.ViewModel;
using LanriTia.WPFSample.View;

namespace LanriTia.WPFSample {
	//	サンプルだから多重に起動できる必要は無い。
	//	mutexなどを使ってDispose()をしていないなど、バグ防止コードは書いていない。
	
	/// <summary>
	/// プログラムのエントリポイント
	/// </summary>
	public partial class App: IDisposable
	{
		/// <summary>
		/// Modelに該当するクラス
		/// </summary>
		private LanriTia.WPFSample.Model.ModelMain model;
		/// <summary>
		/// ViewModelに該当するクラス
		/// </summary>
		private ViewModel.ViewModelMain viewModel;
		/// <summary>
		/// Dispose()が呼ばれて処理をしたことを表すフラグ
		/// </summary>
		private bool disposed;


		#region IDisposableメンバー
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
			// Later calls return at once, so model is disposed only once.
			if(this.disposed)
				return;

			if(disposing)
			{
				// This assumes ApplicationStartup has already run; before that, model is null.
				this.model.Dispose();
			}

			this.disposed = true;
		}
		#endregion


		/// <summary>
		/// プログラム起動時のハンドラ
		/// </summary>
		/// <param name="sender">アプリケーション</param>
		/// <param name="e">起動時に渡されたパラメタ</param>
		private void ApplicationStartup(Object sender, StartupEventArgs e)
		{
			// The order matters: the view model needs the model and the window needs the view
			// model.
			this.model = new LanriTia.WPFSample.Model.ModelMain();
			this.viewModel = new LanriTia.WPFSample.ViewModel.ViewModelMain(this.model);
			var window = new View.MainWindow(this.viewModel);
			window.Show();
		}
		/// <summary>
		/// プログラム終了時のハンドラ
		/// </summary>
		/// <param name="sender">アプリケーション</param>
		/// <param name="e">終了時に返すパラメタ</param>
		private void ApplicationExit(Object sender, ExitEventArgs e)
		{
			// This runs once at shutdown, after the last window has closed.
			this.model.Finally();
		}
	}
}
