namespace LanriTia.FLNet
{
    /// <summary>
    /// 送受信するメッセージの情報を保持するクラスです。
    /// </summary>
    public class MessageInfo
    {
        /// <summary>
        /// メッセージデータの最大バイト数です。
        /// </summary>
        internal const ushort MaxSize = 1024;

        private byte nodeNumber;
        private ushort bSize;
        private ushort mSize;
        private byte[] data;

        /// <summary>
        /// MessageInfoクラスのインスタンスを初期化します。
        /// </summary>
        /// <param name="nodeNumber">送信先または送信元のノード番号（1 ～ 255）</param>
        /// <param name="resultCode">応答結果</param>
        /// <param name="tcd">TCDコード</param>
        /// <param name="bSize">データのバイト数（1024 以下）</param>
        /// <param name="mAddr">仮想アドレス</param>
        /// <param name="mSize">仮想サイズ（1024 以下）</param>
        /// <param name="data">メッセージデータ</param>
        public MessageInfo(byte nodeNumber, ResultCode resultCode, ushort tcd, ushort bSize,
                           uint mAddr, ushort mSize, byte[] data)
        {
            NodeNumber = nodeNumber;
            ResultCode = resultCode;
            TCD = tcd;
            BSize = bSize;
            MAddr = mAddr;
            MSize = mSize;
            Data = data;
        }

        /// <summary>
        /// ノード番号を取得または設定します。
        /// </summary>
        public byte NodeNumber
        {
            get { return this.nodeNumber; }
            set
            {
                FLNetUtil.CheckNodeNumber(value, true);
                this.nodeNumber = value;
            }
        }

        /// <summary>
        /// 応答結果を取得または設定します。
        /// </summary>
        public ResultCode ResultCode { get; set; }

        /// <summary>
        /// TCDコードを取得または設定します。
        /// </summary>
        public ushort TCD { get; set; }

        /// <summary>
        /// データのバイト数を取得または設定します。送信時は Data の先頭からこのバイト数を送ります。
        /// </summary>
        public ushort BSize
        {
            get { return this.bSize; }
            set
            {
                if (value > MaxSize)
                {
                    throw new System.ArgumentOutOfRangeException("BSize"); /// 引数 BSize は 0 ～ 1024 の範囲外です。
                }

                this.bSize = value;
            }
        }

        /// <summary>
        /// 仮想アドレスを取得または設定します。
        /// </summary>
        public uint MAddr { get; set; }

        /// <summary>
        /// 仮想サイズを取得または設定します。
        /// </summary>
        public ushort MSize
        {
            get { return this.mSize; }
            set
            {
                if (value > MaxSize)
                {
                    throw new System.ArgumentOutOfRangeException("MSize"); /// 引数 MSize は 0 ～ 1024 の範囲外です。
                }

                this.mSize = value;
            }
        }

        /// <summary>
        /// メッセージデータを取得または設定します。
        /// </summary>
        public byte[] Data
        {
            get { return this.data; }
            set
            {
                if (value == null)
                {
                    throw new System.ArgumentNullException("Data"); /// 引数 Data は null です。
                }

                this.data = value;
            }
        }
    }
}
