namespace LanriTia.FLNet
{
    /// <summary>
    /// ライブラリ内部でエラーが発生した場合に発行される例外の基底クラスです。
    /// </summary>
    public class InternalException : System.Exception
    {
        /// <summary>
        /// メッセージを指定して例外を初期化します。
        /// </summary>
        /// <param name="message">エラーメッセージ</param>
        internal InternalException(string message)
            : base(message)
        {
        }
    }
}
