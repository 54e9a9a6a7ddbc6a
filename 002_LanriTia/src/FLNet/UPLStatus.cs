namespace LanriTia.FLNet
{
    /// <summary>
    /// 上位層ステータス（ULS）を保持するクラスです。
    /// </summary>
    public class UPLStatus
    {
        private ushort errorCode;

        /// <summary>
        /// 各状態を指定してUPLStatusクラスのインスタンスを初期化します。
        /// </summary>
        /// <param name="run">RUN（ビット15）</param>
        /// <param name="alarm">ALARM（ビット14）</param>
        /// <param name="warning">WARNING（ビット13）</param>
        /// <param name="normal">NORMAL（ビット12）</param>
        /// <param name="errorCode">エラーコード（ビット11～0）</param>
        /// <exception cref="System.ArgumentOutOfRangeException">
        /// 引数 <paramref name="errorCode"/> が 0x0FFF を超えています。
        /// </exception>
        public UPLStatus(bool run, bool alarm, bool warning, bool normal, ushort errorCode)
        {
            Run = run;
            Alarm = alarm;
            Warning = warning;
            Normal = normal;
            ErrorCode = errorCode;
        }

        /// <summary>
        /// RUN状態を取得します。
        /// </summary>
        public bool Run { get; private set; }

        /// <summary>
        /// ALARM状態を取得します。
        /// </summary>
        public bool Alarm { get; private set; }

        /// <summary>
        /// WARNING状態を取得します。
        /// </summary>
        public bool Warning { get; private set; }

        /// <summary>
        /// NORMAL状態を取得します。
        /// </summary>
        public bool Normal { get; private set; }

        /// <summary>
        /// エラーコードを取得します。
        /// </summary>
        public ushort ErrorCode
        {
            get { return this.errorCode; }
            private set
            {
                if (value > 0x0FFF)
                {
                    throw new System.ArgumentOutOfRangeException("ErrorCode"); /// 引数 ErrorCode は 0 ～ 0x0FFF の範囲外です。
                }

                this.errorCode = value;
            }
        }
    }
}
