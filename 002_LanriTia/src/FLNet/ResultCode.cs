namespace LanriTia.FLNet
{
    /// <summary>
    /// 送信応答情報
    /// </summary>
    public enum ResultCode : byte
    {
        /// <summary>
        /// 正常
        /// </summary>
        Normal = 0,

        /// <summary>
        /// 異常
        /// </summary>
        Abnormal = 1,

        /// <summary>
        /// 未実装
        /// </summary>
        NotImplement = 2,
    }
}
