namespace LanriTia.FLNet
{
    /// <summary>
    /// FL-netのリンクステータスを保持するクラスです。
    /// </summary>
    public class LinkStatus
    {
        /// <summary>
        /// LinkStatusクラスのインスタンスを初期化します。
        /// </summary>
        public LinkStatus()
        {
        }

        /// <summary>
        /// 各状態を指定してLinkStatusクラスのインスタンスを初期化します。
        /// </summary>
        /// <param name="uplError">上位層異常</param>
        /// <param name="enableCommonMemoryData">共通メモリデータ有効</param>
        /// <param name="finishCommonMemoryConfig">共通メモリ設定完了</param>
        /// <param name="duplicateAddress">アドレス重複検出</param>
        public LinkStatus(bool uplError, bool enableCommonMemoryData,
              bool finishCommonMemoryConfig, bool duplicateAddress)
        {
            UplError = uplError;
            EnableCommonMemoryData = enableCommonMemoryData;
            FinishCommonMemoryConfig = finishCommonMemoryConfig;
            DuplicateAddress = duplicateAddress;
        }

        /// <summary>
        /// 上位層異常を取得します。
        /// </summary>
        public bool UplError { get; set; }

        /// <summary>
        /// 共通メモリデータ有効を取得します。
        /// </summary>
        public bool EnableCommonMemoryData { get; set; }

        /// <summary>
        /// 共通メモリ設定完了を取得します。
        /// </summary>
        public bool FinishCommonMemoryConfig { get; set; }

        /// <summary>
        /// アドレス重複検出を取得します。
        /// </summary>
        public bool DuplicateAddress { get; set; }
    }
}
