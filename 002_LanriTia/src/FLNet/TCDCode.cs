namespace LanriTia.FLNet
{
    /// <summary>
    /// TCDコード定義
    /// </summary>
    public enum TCDCode : ushort
    {
        /// <summary>
        /// 透過メッセージ：59999
        /// </summary>
        TransparentMessage59999 = 59999,

        /// <summary>
        /// バイトブロックリード要求：65003
        /// </summary>
        ByteBlockReadReq = 65003,

        /// <summary>
        /// バイトブロックライト要求：65004
        /// </summary>
        ByteBlockWriteReq = 65004,

        /// <summary>
        /// ワードブロックリード要求：65005
        /// </summary>
        WordBlockReadReq = 65005,

        /// <summary>
        ///ワードブロックライト要求：65006
        /// </summary>
        WordBlockWriteReq = 65006,

        /// <summary>
        /// ネットワークパラメータリード要求：65007
        /// </summary>
        NetworkParameterReadReq = 65007,

        /// <summary>
        /// ネットワークパラメータライト要求：65008
        /// </summary>
        NetworkParameterWriteReq = 65008,

        /// <summary>
        /// ストップ要求 65009
        /// </summary>
        StopReq = 65009,

        /// <summary>
        /// ラン要求：65010
        /// </summary>
        RunReq = 65010,

        /// <summary>
        /// プロファイルリード要求：65011
        /// </summary>
        ProfileReadReq = 65011,

        /// <summary>
        /// ログデータ読み取り要求：65013
        /// </summary>
        LogDataReadReq = 65013,

        /// <summary>
        /// ログデータクリア要求：65014
        /// </summary>
        LogDataClearReq = 65014,

        /// <summary>
        /// メッセージループバック要求：65015
        /// </summary>
        MessageLoopbackReq = 65015,

        /// <summary>
        /// ベンダーメッセージ要求：65016
        /// </summary>
        VenderMessageReq = 65016,

        /// <summary>
        /// バイトブロックリード応答：65203
        /// </summary>
        ByteBlockReadRsp = 65203,

        /// <summary>
        /// バイトブロックライト応答：65204
        /// </summary>
        ByteBlockWriteRsp = 65204,

        /// <summary>
        /// ワードブロックリード応答：65205,
        /// </summary>
        WordBlockReadRsp = 65205,

        /// <summary>
        /// ワードブロックライト応答：65206,
        /// </summary>
        WordBlockWriteRsp = 65206,

        /// <summary>
        /// ネットワークパラメタリード応答：65207,
        /// </summary>
        NetworkParameterReadRsp = 65207,

        /// <summary>
        /// ネットワークパラメタライト応答：65208,
        /// </summary>
        NetworkParameterWriteRsp = 65208,

        /// <summary>
        /// ストップ応答：65209
        /// </summary>
        StopRsp = 65209,

        /// <summary>
        /// ラン応答：65210
        /// </summary>
        RunRsp = 65210,

        /// <summary>
        /// プロファイルリード応答：65211
        /// </summary>
        ProfileReadRsp = 65211,

        /// <summary>
        /// ログデータ読み取り応答：65213
        /// </summary>
        LogDataReadRsp = 65213,

        /// <summary>
        /// ログデータクリア応答：65214
        /// </summary>
        LogDataClearRsp = 65214,

        /// <summary>
        /// メッセージループバック応答：65215
        /// </summary>
        MessageLoopbackRsp = 65215,

        /// <summary>
        /// ベンダーメッセージ応答：65216
        /// </summary>
        VenderMessageRsp = 65216,
    }
}
