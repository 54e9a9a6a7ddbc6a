/*
 * Wraps a parameterless action and a parameterless predicate as a WPF ICommand. WPF asks
 * CanExecute whenever CommandManager.RequerySuggested fires, and the command passes that call
 * straight to the predicate, so it keeps no state of its own. The command parameter is ignored in
 * both calls.
 */
using System;
using System.Windows.Input;

namespace LanriTia.WPFSample.Common
{
    /// <summary>
    /// デリゲートを呼び出すコマンドです。
    /// </summary>
    /// <remarks>
    /// 実行可否は<see cref="CommandManager.RequerySuggested"/>のたびに問い合わせます。
    /// ViewModelはキャッシュしたフラグを返すデリゲートを渡します。
    /// </remarks>
    public class DelegateCommand : ICommand
    {
        private readonly Action execute;
        private readonly Func<bool> canExecute;

        /// <summary>
        /// <see cref="DelegateCommand"/>の新しいインスタンスを初期化します。
        /// </summary>
        /// <param name="execute">実行する処理</param>
        /// <param name="canExecute">実行可能かどうかを返す処理</param>
        /// <exception cref="ArgumentNullException"><paramref name="execute"/>または<paramref name="canExecute"/>が<c>null</c></exception>
        public DelegateCommand(Action execute, Func<bool> canExecute)
        {
            // Both delegates are checked once here, so CanExecute and Execute can call them
            // without a null test.
            if (execute == null)
            {
                throw new ArgumentNullException("execute");
            }

            if (canExecute == null)
            {
                throw new ArgumentNullException("canExecute");
            }

            this.execute = execute;
            this.canExecute = canExecute;
        }

        /// <summary>
        /// 実行可否が変わった可能性があることを通知します。
        /// </summary>
        public event EventHandler CanExecuteChanged
        {
            // Handlers go straight to CommandManager.RequerySuggested, so no method here raises
            // this event; WPF raises it itself, for example after input or focus changes, and
            // CommandManager.InvalidateRequerySuggested forces it.
            add { CommandManager.RequerySuggested += value; }
            remove { CommandManager.RequerySuggested -= value; }
        }

        /// <summary>
        /// コマンドを実行できるかどうかを返します。
        /// </summary>
        /// <param name="parameter">使用しません。</param>
        /// <returns>実行可能であれば<c>true</c></returns>
        public bool CanExecute(object parameter)
        {
            return this.canExecute();
        }

        /// <summary>
        /// コマンドを実行します。
        /// </summary>
        /// <param name="parameter">使用しません。</param>
        public void Execute(object parameter)
        {
            this.execute();
        }
    }
}
