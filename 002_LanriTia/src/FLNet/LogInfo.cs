namespace LanriTia.FLNet
{
    /// <summary>
    /// FLPCIのログ情報を保存するクラスです。
    /// </summary>
    public class LogInfo
    {
        /// <summary>
        /// ログデータを指定してオブジェクトを初期化します。
        /// </summary>
        /// <param name="logInfo">ログデータ</param>
        /// <exception cref="System.ArgumentNullException">
        /// 引数 <paramref name="logInfo"/> が null です。
        /// </exception>
        public LogInfo(uint[] logInfo)
        {
            // The array is kept as passed, not copied, so later writes to it by the caller show
            // through every property. Its length is not checked here: each property indexes a
            // fixed slot from 0 to 127, so a shorter array only fails when a property past its end
            // is read, with IndexOutOfRangeException.
            if (logInfo == null)
            {
                throw new System.ArgumentNullException("loginfo");
            }

            // Properties map the flat array as rows of twelve values; for example row 2 starts at
            // index 12 and row 3 at 24. The last two rows are sixteen wide, 96 to 111 and 112 to
            // 127, which is why the log holds 128 values in all.
            this.Log = logInfo;
        }

        /// <summary>
        /// ログデータを取得します。
        /// </summary>
        public uint[] Log { get; private set; }

        /// <summary>
        /// １行目 送信数を取得します。
        /// </summary>
        public uint SendCount { get { return this.Log[0]; } }
        /// <summary>
        /// １行目 送信エラーを取得します。
        /// </summary>
        public uint SendError { get { return this.Log[1]; } }
        /// <summary>
        /// １行目 Ethernetライブラリ送信エラーを取得します。
        /// </summary>
        public uint EtherSendError { get { return this.Log[2]; } }
        /// <summary>
        /// １行目 予約領域を取得します。
        /// </summary>
        public uint SendRecvReserved3 { get { return this.Log[3]; } }
        /// <summary>
        /// １行目 予約領域を取得します。
        /// </summary>
        public uint SendRecvReserved4 { get { return this.Log[4]; } }
        /// <summary>
        /// １行目 予約領域を取得します。
        /// </summary>
        public uint SendRecvReserved5 { get { return this.Log[5]; } }
        /// <summary>
        /// １行目 受信数を取得します。
        /// </summary>
        public uint RecvCount { get { return this.Log[6]; } }
        /// <summary>
        /// １行目 受信エラーを取得します。
        /// </summary>
        public uint RecvError { get { return this.Log[7]; } }
        /// <summary>
        /// １行目 Ethernetライブラリ受信エラーを取得します。
        /// </summary>
        public uint EtherRecvError { get { return this.Log[8]; } }
        /// <summary>
        /// １行目 予約領域を取得します。
        /// </summary>
        public uint SendRecvReserved9 { get { return this.Log[9]; } }
        /// <summary>
        /// １行目 予約領域を取得します。
        /// </summary>
        public uint SendRecvReserved10 { get { return this.Log[10]; } }
        /// <summary>
        /// １行目 予約領域を取得します。
        /// </summary>
        public uint SendRecvReserved11 { get { return this.Log[11]; } }
        /// <summary>
        /// ２行目 トークン送信数を取得します。
        /// </summary>
        public uint FrameSendToken { get { return this.Log[12]; } }
        /// <summary>
        /// ２行目 周期送信フレーム数を取得します。
        /// </summary>
        public uint FrameSendCyclic { get { return this.Log[13]; } }
        /// <summary>
        /// ２行目 メッセージ送信数（個別）を取得します。
        /// </summary>
        public uint FrameSend1_1Message { get { return this.Log[14]; } }
        /// <summary>
        /// ２行目 メッセージ送信数（同報）を取得します。
        /// </summary>
        public uint FrameSend1_NMessage { get { return this.Log[15]; } }
        /// <summary>
        /// ２行目 予約領域を取得します。
        /// </summary>
        public uint FrameReserved4 { get { return this.Log[16]; } }
        /// <summary>
        /// ２行目 予約領域を取得します。
        /// </summary>
        public uint FrameReserved5 { get { return this.Log[17]; } }
        /// <summary>
        /// ２行目 トークン受信数を取得します。
        /// </summary>
        public uint FrameRecvToken { get { return this.Log[18]; } }
        /// <summary>
        /// ２行目 周期受信フレーム数を取得します。
        /// </summary>
        public uint FrameRecvCyclic { get { return this.Log[19]; } }
        /// <summary>
        /// ２行目 メッセージ受信数（個別）を取得します。
        /// </summary>
        public uint FrameRecv1_1Message { get { return this.Log[20]; } }
        /// <summary>
        /// ２行目 メッセージ受信数（同報）を取得します。
        /// </summary>
        public uint FrameRecv1_NMessage { get { return this.Log[21]; } }
        /// <summary>
        /// ２行目 予約領域を取得します。
        /// </summary>
        public uint FrameReserved10 { get { return this.Log[22]; } }
        /// <summary>
        /// ２行目 予約領域を取得します。
        /// </summary>
        public uint FrameReserved11 { get { return this.Log[23]; } }
        /// <summary>
        /// ３行目 周期フレーム総合エラー数を取得します。
        /// </summary>
        public uint ErrorCyclicTotal { get { return this.Log[24]; } }
        /// <summary>
        /// ３行目 アドレスサイズエラー数を取得します。
        /// </summary>
        public uint ErrorCyclicAddressSize { get { return this.Log[25]; } }
        /// <summary>
        /// ３行目 共有メモリ識別エラー数を取得します。
        /// </summary>
        public uint ErrorCyclicCBN { get { return this.Log[26]; } }
        /// <summary>
        /// ３行目 送信先エラー数を取得します。
        /// </summary>
        public uint ErrorCyclicTBN { get { return this.Log[27]; } }
        /// <summary>
        /// ３行目 バイトサイズエラー数を取得します。
        /// </summary>
        public uint ErrorCyclicBSize { get { return this.Log[28]; } }
        /// <summary>
        /// ３行目 予約領域を取得します。
        /// </summary>
        public uint ErrorCyclicReserved5 { get { return this.Log[29]; } }
        /// <summary>
        /// ３行目 予約領域を取得します。
        /// </summary>
        public uint ErrorCyclicReserved6 { get { return this.Log[30]; } }
        /// <summary>
        /// ３行目 予約領域を取得します。
        /// </summary>
        public uint ErrorCyclicReserved7 { get { return this.Log[31]; } }
        /// <summary>
        /// ３行目 予約領域を取得します。
        /// </summary>
        public uint ErrorCyclicReserved8 { get { return this.Log[32]; } }
        /// <summary>
        /// ３行目 予約領域を取得します。
        /// </summary>
        public uint ErrorCyclicReserved9 { get { return this.Log[33]; } }
        /// <summary>
        /// ３行目 予約領域を取得します。
        /// </summary>
        public uint ErrorCyclicReserved10 { get { return this.Log[34]; } }
        /// <summary>
        /// ３行目 予約領域を取得します。
        /// </summary>
        public uint ErrorCyclicReserved11 { get { return this.Log[35]; } }
        /// <summary>
        /// ５行目 メッセージエラーリトライ回数を取得します。
        /// </summary>
        public uint ErrorMessageRetry { get { return this.Log[36]; } }
        /// <summary>
        /// ５行目 メッセージエラーリトライオーバー回数を取得します。
        /// </summary>
        public uint ErrorMessageRetryOver { get { return this.Log[37]; } }
        /// <summary>
        /// ５行目 予約領域を取得します。
        /// </summary>
        public uint ErrorMessageReserved2 { get { return this.Log[38]; } }
        /// <summary>
        /// ５行目 予約領域を取得します。
        /// </summary>
        public uint ErrorMessageReserved3 { get { return this.Log[39]; } }
        /// <summary>
        /// ５行目 予約領域を取得します。
        /// </summary>
        public uint ErrorMessageReserved4 { get { return this.Log[40]; } }
        /// <summary>
        /// ５行目 予約領域を取得します。
        /// </summary>
        public uint ErrorMessageReserved5 { get { return this.Log[41]; } }
        /// <summary>
        /// ５行目 予約領域を取得します。
        /// </summary>
        public uint ErrorMessageReserved6 { get { return this.Log[42]; } }
        /// <summary>
        /// ５行目 メッセージ総合エラー数を取得します。
        /// </summary>
        public uint ErrorMessageRecvTotal { get { return this.Log[43]; } }
        /// <summary>
        /// ５行目 メッセージ通番エラー数を取得します。
        /// </summary>
        public uint ErrorMessageTuban { get { return this.Log[44]; } }
        /// <summary>
        /// ５行目 メッセージバージョンエラー数を取得します。
        /// </summary>
        public uint ErrorMessageVersion { get { return this.Log[45]; } }
        /// <summary>
        /// ５行目 予約領域を取得します。
        /// </summary>
        public uint ErrorMessageReserved10 { get { return this.Log[46]; } }
        /// <summary>
        /// ５行目 予約領域を取得します。
        /// </summary>
        public uint ErrorMessageReserved11 { get { return this.Log[47]; } }
        /// <summary>
        /// ６行目 ＡＣＫエラー総合エラー数を取得します。
        /// </summary>
        public uint ErrorAckTotal { get { return this.Log[48]; } }
        /// <summary>
        /// ６行目 ＡＣＫエラーバージョンエラー数を取得します。
        /// </summary>
        public uint ErrorAckVersion { get { return this.Log[49]; } }
        /// <summary>
        /// ６行目 ＡＣＫエラー通番エラー数を取得します。
        /// </summary>
        public uint ErrorAckTuban { get { return this.Log[50]; } }
        /// <summary>
        /// ６行目 ＡＣＫエラー局番エラー数を取得します。
        /// </summary>
        public uint ErrorAckNodeNum { get { return this.Log[51]; } }
        /// <summary>
        /// ６行目 ＡＣＫエラーＴＣＤエラー数を取得します。
        /// </summary>
        public uint ErrorAckTCD { get { return this.Log[52]; } }
        /// <summary>
        /// ６行目 予約領域を取得します。
        /// </summary>
        public uint ErrorAckReserved5 { get { return this.Log[53]; } }
        /// <summary>
        /// ６行目 予約領域を取得します。
        /// </summary>
        public uint ErrorAckReserved6 { get { return this.Log[54]; } }
        /// <summary>
        /// ６行目 予約領域を取得します。
        /// </summary>
        public uint ErrorAckReserved7 { get { return this.Log[55]; } }
        /// <summary>
        /// ６行目 予約領域を取得します。
        /// </summary>
        public uint ErrorAckReserved8 { get { return this.Log[56]; } }
        /// <summary>
        /// ６行目 予約領域を取得します。
        /// </summary>
        public uint ErrorAckReserved9 { get { return this.Log[57]; } }
        /// <summary>
        /// ６行目 予約領域を取得します。
        /// </summary>
        public uint ErrorAckReserved10 { get { return this.Log[58]; } }
        /// <summary>
        /// ６行目 予約領域を取得します。
        /// </summary>
        public uint ErrorAckReserved11 { get { return this.Log[59]; } }
        /// <summary>
        /// ７行目 トークン多重化エラー回数を取得します。
        /// </summary>
        public uint ErrorTokenTajuka { get { return this.Log[60]; } }
        /// <summary>
        /// ７行目 トークン破棄回数を取得します。
        /// </summary>
        public uint ErrorTokenHaki { get { return this.Log[61]; } }
        /// <summary>
        /// ７行目 トークン再発行回数を取得します。
        /// </summary>
        public uint ErrorTokenSaihakko { get { return this.Log[62]; } }
        /// <summary>
        /// ７行目 予約領域を取得します。
        /// </summary>
        public uint ErrorTokenReserved3 { get { return this.Log[63]; } }
        /// <summary>
        /// ７行目 予約領域を取得します。
        /// </summary>
        public uint ErrorTokenReserved4 { get { return this.Log[64]; } }
        /// <summary>
        /// ７行目 予約領域を取得します。
        /// </summary>
        public uint ErrorTokenReserved5 { get { return this.Log[65]; } }
        /// <summary>
        /// ７行目 保持時間タイムアウト回数を取得します。
        /// </summary>
        public uint ErrorTokenHojiTimeout { get { return this.Log[66]; } }
        /// <summary>
        /// ７行目 監視時間タイムアウト回数を取得します。
        /// </summary>
        public uint ErrorTokenKanshiTimeout { get { return this.Log[67]; } }
        /// <summary>
        /// ７行目 予約領域を取得します。
        /// </summary>
        public uint ErrorTokenReserved8 { get { return this.Log[68]; } }
        /// <summary>
        /// ７行目 予約領域を取得します。
        /// </summary>
        public uint ErrorTokenReserved9 { get { return this.Log[69]; } }
        /// <summary>
        /// ７行目 予約領域を取得します。
        /// </summary>
        public uint ErrorTokenReserved10 { get { return this.Log[70]; } }
        /// <summary>
        /// ７行目 予約領域を取得します。
        /// </summary>
        public uint ErrorTokenReserved11 { get { return this.Log[71]; } }
        /// <summary>
        /// ８行目 総時間を取得します。
        /// </summary>
        public uint StatusTotalTime { get { return this.Log[72]; } }
        /// <summary>
        /// ８行目 FrameWaitタイマを取得します。
        /// </summary>
        public uint StatusFrameWait { get { return this.Log[73]; } }
        /// <summary>
        /// ８行目 加入回数を取得します。
        /// </summary>
        public uint StatusKanyu { get { return this.Log[74]; } }
        /// <summary>
        /// ８行目 自己離脱回数を取得します。
        /// </summary>
        public uint StatusJikoRidatsu { get { return this.Log[75]; } }
        /// <summary>
        /// ８行目 スキップ処理による離脱回数を取得します。
        /// </summary>
        public uint StatusSkipRidatsu { get { return this.Log[76]; } }
        /// <summary>
        /// ８行目 その他の処理による離脱回数を取得します。
        /// </summary>
        public uint StatusOtherRidatsu { get { return this.Log[77]; } }
        /// <summary>
        /// ８行目 予約領域を取得します。
        /// </summary>
        public uint StatusReserved6 { get { return this.Log[78]; } }
        /// <summary>
        /// ８行目 予約領域を取得します。
        /// </summary>
        public uint StatusReserved7 { get { return this.Log[79]; } }
        /// <summary>
        /// ８行目 予約領域を取得します。
        /// </summary>
        public uint StatusReserved8 { get { return this.Log[80]; } }
        /// <summary>
        /// ８行目 予約領域を取得します。
        /// </summary>
        public uint StatusReserved9 { get { return this.Log[81]; } }
        /// <summary>
        /// ８行目 予約領域を取得します。
        /// </summary>
        public uint StatusReserved10 { get { return this.Log[82]; } }
        /// <summary>
        /// ８行目 予約領域を取得します。
        /// </summary>
        public uint StatusReserved11 { get { return this.Log[83]; } }
        /// <summary>
        /// ９行目 ノード000：個別のメッセージタイムオーバー回数を取得します。
        /// </summary>
        public uint Status2Node0 { get { return this.Log[84]; } }
        /// <summary>
        /// ９行目 ノード001：個別のメッセージタイムオーバー回数を取得します。
        /// </summary>
        public uint Status2Node1 { get { return this.Log[85]; } }
        /// <summary>
        /// ９行目 ノード002：個別のメッセージタイムオーバー回数を取得します。
        /// </summary>
        public uint Status2Node2 { get { return this.Log[86]; } }
        /// <summary>
        /// ９行目 ノード003：個別のメッセージタイムオーバー回数を取得します。
        /// </summary>
        public uint Status2Node3 { get { return this.Log[87]; } }
        /// <summary>
        /// ９行目 ノード004：個別のメッセージタイムオーバー回数を取得します。
        /// </summary>
        public uint Status2Node4 { get { return this.Log[88]; } }
        /// <summary>
        /// ９行目 ノード005：個別のメッセージタイムオーバー回数を取得します。
        /// </summary>
        public uint Status2Node5 { get { return this.Log[89]; } }
        /// <summary>
        /// ９行目 ノード006：個別のメッセージタイムオーバー回数を取得します。
        /// </summary>
        public uint Status2Node6 { get { return this.Log[90]; } }
        /// <summary>
        /// ９行目 ノード007：個別のメッセージタイムオーバー回数を取得します。
        /// </summary>
        public uint Status2Node7 { get { return this.Log[91]; } }
        /// <summary>
        /// ９行目 予約領域を取得します。
        /// </summary>
        public uint Status2Reserved8 { get { return this.Log[92]; } }
        /// <summary>
        /// ９行目 予約領域を取得します。
        /// </summary>
        public uint Status2Reserved9 { get { return this.Log[93]; } }
        /// <summary>
        /// ９行目 予約領域を取得します。
        /// </summary>
        public uint Status2Reserved10 { get { return this.Log[94]; } }
        /// <summary>
        /// ９行目 予約領域を取得します。
        /// </summary>
        public uint Status2Reserved11 { get { return this.Log[95]; } }
        /// <summary>
        /// １０行目 予約領域を取得します。
        /// </summary>
        public uint MiscReserved0 { get { return this.Log[96]; } }
        /// <summary>
        /// １０行目 予約領域を取得します。
        /// </summary>
        public uint MiscReserved1 { get { return this.Log[97]; } }
        /// <summary>
        /// １０行目 予約領域を取得します。
        /// </summary>
        public uint MiscReserved2 { get { return this.Log[98]; } }
        /// <summary>
        /// １０行目 予約領域を取得します。
        /// </summary>
        public uint MiscReserved3 { get { return this.Log[99]; } }
        /// <summary>
        /// １０行目 予約領域を取得します。
        /// </summary>
        public uint MiscReserved4 { get { return this.Log[100]; } }
        /// <summary>
        /// １０行目 予約領域を取得します。
        /// </summary>
        public uint MiscReserved5 { get { return this.Log[101]; } }
        /// <summary>
        /// １０行目 予約領域を取得します。
        /// </summary>
        public uint MiscReserved6 { get { return this.Log[102]; } }
        /// <summary>
        /// １０行目 予約領域を取得します。
        /// </summary>
        public uint MiscReserved7 { get { return this.Log[103]; } }
        /// <summary>
        /// １０行目 予約領域を取得します。
        /// </summary>
        public uint MiscReserved8 { get { return this.Log[104]; } }
        /// <summary>
        /// １０行目 予約領域を取得します。
        /// </summary>
        public uint MiscReserved9 { get { return this.Log[105]; } }
        /// <summary>
        /// １０行目 予約領域を取得します。
        /// </summary>
        public uint MiscReserved10 { get { return this.Log[106]; } }
        /// <summary>
        /// １０行目 予約領域を取得します。
        /// </summary>
        public uint MiscReserved11 { get { return this.Log[107]; } }
        /// <summary>
        /// １０行目 予約領域を取得します。
        /// </summary>
        public uint MiscReserved12 { get { return this.Log[108]; } }
        /// <summary>
        /// １０行目 予約領域を取得します。
        /// </summary>
        public uint MiscReserved13 { get { return this.Log[109]; } }
        /// <summary>
        /// １０行目 予約領域を取得します。
        /// </summary>
        public uint MiscReserved14 { get { return this.Log[110]; } }
        /// <summary>
        /// １０行目 予約領域を取得します。
        /// </summary>
        public uint MiscReserved15 { get { return this.Log[111]; } }
        /// <summary>
        /// １１行目 予約領域を取得します。
        /// </summary>
        public uint VenderReserved0 { get { return this.Log[112]; } }
        /// <summary>
        /// １１行目 予約領域を取得します。
        /// </summary>
        public uint VenderReserved1 { get { return this.Log[113]; } }
        /// <summary>
        /// １１行目 予約領域を取得します。
        /// </summary>
        public uint VenderReserved2 { get { return this.Log[114]; } }
        /// <summary>
        /// １１行目 予約領域を取得します。
        /// </summary>
        public uint VenderReserved3 { get { return this.Log[115]; } }
        /// <summary>
        /// １１行目 予約領域を取得します。
        /// </summary>
        public uint VenderReserved4 { get { return this.Log[116]; } }
        /// <summary>
        /// １１行目 予約領域を取得します。
        /// </summary>
        public uint VenderReserved5 { get { return this.Log[117]; } }
        /// <summary>
        /// １１行目 予約領域を取得します。
        /// </summary>
        public uint VenderReserved6 { get { return this.Log[118]; } }
        /// <summary>
        /// １１行目 予約領域を取得します。
        /// </summary>
        public uint VenderReserved7 { get { return this.Log[119]; } }
        /// <summary>
        /// １１行目 予約領域を取得します。
        /// </summary>
        public uint VenderReserved8 { get { return this.Log[120]; } }
        /// <summary>
        /// １１行目 予約領域を取得します。
        /// </summary>
        public uint VenderReserved9 { get { return this.Log[121]; } }
        /// <summary>
        /// １１行目 予約領域を取得します。
        /// </summary>
        public uint VenderReserved10 { get { return this.Log[122]; } }
        /// <summary>
        /// １１行目 予約領域を取得します。
        /// </summary>
        public uint VenderReserved11 { get { return this.Log[123]; } }
        /// <summary>
        /// １１行目 予約領域を取得します。
        /// </summary>
        public uint VenderReserved12 { get { return this.Log[124]; } }
        /// <summary>
        /// １１行目 予約領域を取得します。
        /// </summary>
        public uint VenderReserved13 { get { return this.Log[125]; } }
        /// <summary>
        /// １１行目 予約領域を取得します。
        /// </summary>
        public uint VenderReserved14 { get { return this.Log[126]; } }
        /// <summary>
        /// １１行目 予約領域を取得します。
        /// </summary>
        public uint VenderReserved15 { get { return this.Log[127]; } }
    }
}
