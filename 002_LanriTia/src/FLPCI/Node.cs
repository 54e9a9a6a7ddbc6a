/*
 * Wraps node, network, error, status and firmware data from the FLPCI board in typed classes.
 * NodeInitInfo holds node parameters whose property setters enforce the ranges, so every
 * constructor that assigns through those properties gets the same checks. NodeInfo extends it and
 * is built from a marshalled _NodeInfo; it turns the link status and own-node status bytes into
 * FLPCILinkStatus and MyStatus flags. NetInfo, ErrInfo, ULSInfo, FirmInfo and SpeedInfo each
 * convert a raw struct or integer. Where one of these classes checks a value, an out-of-range or
 * undefined value throws from the constructor; none of them returns a partly filled object.
 */
using System;
using LanriTia.FLNet;

namespace LanriTia.FLPCI
{
    /// <summary>
    /// FLPCIのノード初期情報パラメータを保持するクラスです。
    /// </summary>
    public class NodeInitInfo
    {
        /// <summary>
        /// These fields are written only through the Common1/Common2 property setters, after the
        /// FLNetUtil checks. A default-constructed instance keeps 0 in them without any check.
        /// </summary>
        private ushort common1Address;
        private ushort common1Size;
        private ushort common2Address;
        private ushort common2Size;
        private byte tokenWatchTimeout;
        private byte minFrameintervalTime;
        private string nodeName;

        /// <summary>
        /// NodeInitInfoクラスのインスタンスを初期化します。
        /// </summary>
        public NodeInitInfo()
        {
            // Set to 1 because the field's default of 0 is the one value the setter rejects.
            // NodeName starts as an empty string so a new instance never returns null from it. The
            // common memory values and MinFrameintervalTime stay 0 without passing through
            // validation.
            TokenWatchTimeout = 1;
            NodeName = string.Empty;
        }

        /// <summary>
        /// NodeInitInfoクラスのインスタンスを初期化します。
        /// </summary>
        /// <param name="common1Address">共通メモリ１先頭アドレス</param>
        /// <param name="common1Size">共通メモリ１サイズ</param>
        /// <param name="common2Address">共通メモリ２先頭アドレス</param>
        /// <param name="common2Size">共通メモリ２サイズ</param>
        /// <param name="tokenWatchTimeout">トークン監視時間 [100ms]</param>
        /// <param name="minFrameintervalTime">最小フレーム間隔時間 [100us]</param>
        /// <param name="nodeName">局名</param>
        public NodeInitInfo(ushort common1Address, ushort common1Size, ushort common2Address, ushort common2Size,
                            byte tokenWatchTimeout, byte minFrameintervalTime, string nodeName)
        {

            // Each assignment goes through its property setter, so an invalid argument throws
            // partway through construction. This order decides which error is reported first: a
            // rejected common1Address throws before a null nodeName is ever seen.
            Common1Address = common1Address;
            Common1Size = common1Size;
            Common2Address = common2Address;
            Common2Size = common2Size;
            TokenWatchTimeout = tokenWatchTimeout;
            MinFrameintervalTime = minFrameintervalTime;
            NodeName = nodeName;
        }

        /// <summary>
        /// 共有メモリ１先頭アドレス設定値を取得します。
        /// </summary>
        public ushort Common1Address
        {
            get { return this.common1Address; }
            set
            {
                // FLNetUtil.CheckAddress receives the memory area number 1 and the value. The
                // field changes only if that call returns normally, so a rejected value leaves the
                // previous address in place.
                FLNetUtil.CheckAddress(1, value);
                this.common1Address = value;
            }
        }

        /// <summary>
        /// 共有メモリ１サイズを取得します。
        /// </summary>
        public ushort Common1Size
        {
            get { return this.common1Size; }
            set
            {
                // Same pattern as the address: the size is checked for area 1 before it is stored.
                FLNetUtil.CheckSize(1, value);
                this.common1Size = value;
            }
        }

        /// <summary>
        /// 共有メモリ２先頭アドレスを取得します。
        /// </summary>
        public ushort Common2Address
        {
            get { return this.common2Address; }
            set
            {
                // Area number 2 is passed here, so the check can apply area 2's limits.
                FLNetUtil.CheckAddress(2, value);
                this.common2Address = value;
            }
        }

        /// <summary>
        /// 共有メモリ２サイズを取得します。
        /// </summary>
        public ushort Common2Size
        {
            get { return this.common2Size; }
            set
            {
                // Checked for area 2 before it is stored, as with the area 1 size.
                FLNetUtil.CheckSize(2, value);
                this.common2Size = value;
            }
        }

        /// <summary>
        /// トークン監視時間設定値を取得します。
        /// </summary>
        public byte TokenWatchTimeout
        {
            get { return this.tokenWatchTimeout; }
            set
            {
                // For a byte value, only 0 fails this test. For example, 10 is stored and 0 throws
                // ArgumentOutOfRangeException.
                if (value < 1 || value > 255)
                {
                    throw new System.ArgumentOutOfRangeException("TokenWatchTimeout"); /// 引数 TokenWatchTimeout は 1 ～ 255 の範囲外です。
                }

                this.tokenWatchTimeout = value;
            }
        }

        /// <summary>
        /// 最小フレーム間隔時間を取得します。
        /// </summary>
        public byte MinFrameintervalTime
        {
            get { return this.minFrameintervalTime; }
            set
            {
                // Values 0 through 50 are accepted, including 0. A value of 51 throws and leaves
                // the old value in place.
                if (value > 50)
                {
                    throw new System.ArgumentOutOfRangeException("MinFrameintervalTime"); /// 引数 MinFrameintervalTime は 0 ～ 50 の範囲外です。
                }

                this.minFrameintervalTime = value;
            }
        }

        /// <summary>
        /// 局名を取得します。
        /// </summary>
        public string NodeName
        {
            get { return this.nodeName; }
            set
            {
                if (value == null)
                {
                    throw new System.ArgumentNullException("NodeName"); /// 引数 NodeName は null です。
                }
                // ASCIIEncoding turns each character into exactly one byte (characters outside
                // ASCII become '?'), so the byte count equals the string length. "NODE-01" (7)
                // passes, while an 11-character name throws. The limit of 10 fits the 11-character
                // ByValTStr fields in _NodeInfo and _InitInfo, which keep one position for the
                // terminator.
                System.Text.ASCIIEncoding enc = new System.Text.ASCIIEncoding();
                if (enc.GetByteCount(value) > 10)
                {
                    throw new System.ArgumentOutOfRangeException("NodeName"); /// 引数 NodeName は 文字列長が 10 を超えています。
                }

                this.nodeName = value;
            }
        }
    }

    /// <summary>
    /// 送信応答メッセージ情報を保持するクラスです。
    /// </summary>
    public class MessageEnd
    {
        private byte nodeNumber;

        /// <summary>
        /// Internal, so only this assembly creates these objects. The node is checked by
        /// FLNetUtil.CheckNodeNumber with true before it is stored. tcd is stored as a raw ushort
        /// and not compared with TCDCode, so codes that enum does not define are kept as they are.
        /// </summary>
        internal MessageEnd(byte node, ushort tcd)
        {
            FLNetUtil.CheckNodeNumber(node, true);
            NodeNumber = node;
            TCD = tcd;
        }

        /// <summary>
        /// 送信元のノード番号を取得します。
        /// </summary>
        public byte NodeNumber
        {
            get { return nodeNumber; }
            private set
            {
                // The setter is private, so it runs only from the constructor. It applies the same
                // node number check again before storing.
                FLNetUtil.CheckNodeNumber(value, true);
                nodeNumber = value;
            }
        }

        /// <summary>
        /// TCDコードを取得します。
        /// </summary>
        public ushort TCD { get; private set; }
    }

    /// <summary>
    /// FLPCIのノード情報を保持するクラスです。
    /// </summary>
    public class NodeInfo : NodeInitInfo
    {
        /// <summary>
        /// These backing fields stay null when the node is not joined, because the constructor then
        /// never assigns them.
        /// </summary>
        private UPLStatus uplStatus;
        private FLPCILinkStatus linkStatus;
        private MyStatus myStatus;
        private string vendorName;
        private string makerName;

        /// <summary>
        /// Before this body runs, the parameterless NodeInitInfo constructor has already set
        /// TokenWatchTimeout to 1 and NodeName to an empty string. sanka is a signed byte, and any
        /// non-zero value, negative ones included, counts as joined.
        /// </summary>
        internal NodeInfo(_NodeInfo nodeInf)
        {
            Join = nodeInf.sanka != 0;
            // When the node is not joined, nothing else is read from the struct. UPLStatus,
            // LinkStatus, MyStatus, VendorName and MakerName stay null and the common memory
            // values stay 0. Callers must test Join before using them.
            if (Join)
            {
                // Values reported by the board go through the same setter checks as user input. A
                // joined node that reports tw = 0 or mft above 50 therefore makes this constructor
                // throw instead of producing an object.
                Common1Address = nodeInf.cmn1_addr;
                Common1Size = nodeInf.cmn1_size;
                Common2Address = nodeInf.cmn2_addr;
                Common2Size = nodeInf.cmn2_size;
                TokenWatchTimeout = nodeInf.tw;
                MinFrameintervalTime = nodeInf.mft;
                NodeName = nodeInf.node;
                // uls is decoded by FLPCIClass.CreateUPLStatus, and the private setter throws if
                // that call returns null.
                UPLStatus = FLPCIClass.CreateUPLStatus(nodeInf.uls);
                AllowableRefleshCycleTime = nodeInf.rct;
                // link_status and my_status are raw bytes that the FLPCILinkStatus and MyStatus
                // constructors below decode bit by bit.
                LinkStatus = new FLPCILinkStatus(nodeInf.link_status);
                MyStatus = new MyStatus(nodeInf.my_status);
                VendorName = nodeInf.vender;
                MakerName = nodeInf.maker;
            }
        }

        /// <summary>
        /// 参加状態を取得します。
        /// </summary>
        public bool Join { get; private set; }

        /// <summary>
        /// 上位リンクステータスを取得します。
        /// </summary>
        public UPLStatus UPLStatus
        {
            get { return this.uplStatus; }
            private set
            {
                // Reached only from the NodeInfo constructor, so a null here means the decoding
                // step returned nothing.
                if (value == null)
                {
                    throw new System.ArgumentNullException("UPLStatus"); /// 引数 UPLStatus は null です。
                }

                this.uplStatus = value;
            }
        }
        /// <summary>
        /// 運用許容リフレッシュ周期を取得します。
        /// </summary>
        public ushort AllowableRefleshCycleTime { get; private set; }
        /// <summary>
        /// リンクステータスを取得します。
        /// </summary>
        public FLPCILinkStatus LinkStatus
        {
            get { return this.linkStatus; }
            private set
            {
                if (value == null)
                {
                    throw new System.ArgumentNullException("LinkStatus"); /// 引数 LinkStatus は null です。
                }

                this.linkStatus = value;
            }
        }

        /// <summary>
        /// 自ノードステータスを取得します。
        /// </summary>
        public MyStatus MyStatus
        {
            get { return this.myStatus; }
            private set
            {
                if (value == null)
                {
                    throw new System.ArgumentNullException("MyStatus"); /// 引数 MyStatus は null です。
                }

                this.myStatus = value;
            }
        }

        /// <summary>
        /// ベンダー名を取得します。
        /// </summary>
        public string VendorName
        {
            get { return this.vendorName; }
            // Unlike the other NodeInfo properties, this setter and MakerName's are public, so
            // callers can overwrite the names. The same null check and 10-byte ASCII limit as
            // NodeName apply.
            set
            {
                if (value == null)
                {
                    throw new System.ArgumentNullException("VendorName"); /// 引数 VendorName は null です。
                }
                System.Text.ASCIIEncoding enc = new System.Text.ASCIIEncoding();
                if (enc.GetByteCount(value) > 10)
                {
                    throw new System.ArgumentOutOfRangeException("VendorName");  /// 引数 VendorName は 文字列長が 10 を超えています。
                }
                this.vendorName = value;
            }
        }

        /// <summary>
        /// メーカー名を取得します。
        /// </summary>
        public string MakerName
        {
            get { return this.makerName; }
            set
            {
                // Checked the same way as VendorName: null throws, and more than 10 ASCII bytes
                // throws.
                if (value == null)
                {
                    throw new System.ArgumentNullException("MakerName");  /// 引数 MakerName は null です。
                }
                System.Text.ASCIIEncoding enc = new System.Text.ASCIIEncoding();
                if (enc.GetByteCount(value) > 10)
                {
                    throw new System.ArgumentOutOfRangeException("MakerName"); /// 引数 MakerName は 文字列長が 10 を超えています。
                }

                this.makerName = value;
            }
        }
    }

    /// <summary>
    /// FLPCIのリンクステータスを保持するクラスです。
    /// </summary>
    public class FLPCILinkStatus : LinkStatus
    {
        /// <summary>
        /// Leaves every flag false; the base LinkStatus flags keep whatever the base constructor
        /// sets.
        /// </summary>
        internal FLPCILinkStatus()
        {
        }

        /// <summary>
        /// The first four flags go to the base LinkStatus constructor. The two flags specific to
        /// FLPCI are set here afterwards.
        /// </summary>
        internal FLPCILinkStatus(bool uplError, bool enableCommonMemoryData,
              bool finishCommonMemoryConfig, bool duplicateAddress,
              bool disableComm, bool join)
            : base(uplError, enableCommonMemoryData,
                finishCommonMemoryConfig, duplicateAddress)
        {
            DisableComm = disableComm;
            Join = join;
        }

        /// <summary>
        /// Bit 7 is DuplicateAddress, 6 FinishCommonMemoryConfig, 5 EnableCommonMemoryData, 4
        /// UplError, 1 DisableComm and 0 Join; bits 3 and 2 are not read. For example, 0x61 (0110
        /// 0001) sets FinishCommonMemoryConfig, EnableCommonMemoryData and Join, and leaves the
        /// rest false.
        /// </summary>
        internal FLPCILinkStatus(byte linkStatusByte)
        {
            DuplicateAddress = (linkStatusByte & (1 << 7)) != 0;
            FinishCommonMemoryConfig = (linkStatusByte & (1 << 6)) != 0;
            EnableCommonMemoryData = (linkStatusByte & (1 << 5)) != 0;
            UplError = (linkStatusByte & (1 << 4)) != 0;
            DisableComm = (linkStatusByte & (1 << 1)) != 0;
            Join = (linkStatusByte & (1 << 0)) != 0;
        }

        /// <summary>
        /// 参加状態を取得します。
        /// </summary>
        public bool Join { get; set; }

        /// <summary>
        /// 通信の可否を取得します。
        /// </summary>
        public bool DisableComm { get; set; }
    }

    /// <summary>
    /// 自ノードの状態を保持するクラスです。
    /// </summary>
    public class MyStatus
    {
        /// <summary>
        /// Bits 7 to 1 map, from high to low, onto the seven properties below; bit 0 is not read.
        /// For example, 0x82 (1000 0010) sets DuplicateNodeNumber and FinishNodeInit only.
        /// </summary>
        internal MyStatus(byte myStatusByte)
        {
            DuplicateNodeNumber = (myStatusByte & (1 << 7)) != 0;
            OccurTokenWatchTimeout = (myStatusByte & (1 << 6)) != 0;
            UnableJoinNetwork = (myStatusByte & (1 << 5)) != 0;
            DuplicateCommon2Address = (myStatusByte & (1 << 4)) != 0;
            DuplicateCommon1Address = (myStatusByte & (1 << 3)) != 0;
            OccurParameterError = (myStatusByte & (1 << 2)) != 0;
            FinishNodeInit = (myStatusByte & (1 << 1)) != 0;
        }

        /// <summary>
        /// ノード初期化終了を取得します。
        /// </summary>
        public bool FinishNodeInit { get; private set; }
        /// <summary>
        /// パラメータ異常発生を取得します。
        /// </summary>
        public bool OccurParameterError { get; private set; }
        /// <summary>
        /// 共有メモリ１アドレス重複を取得します。
        /// </summary>
        public bool DuplicateCommon1Address { get; private set; }
        /// <summary>
        /// 共有メモリ２アドレス重複を取得します。
        /// </summary>
        public bool DuplicateCommon2Address { get; private set; }
        /// <summary>
        /// 参加失敗を取得します。
        /// </summary>
        public bool UnableJoinNetwork { get; private set; }
        /// <summary>
        /// トークン監視タイムアウト発生を取得します。
        /// </summary>
        public bool OccurTokenWatchTimeout { get; private set; }
        /// <summary>
        /// 局情報重複を取得します。
        /// </summary>
        public bool DuplicateNodeNumber { get; private set; }
    }

    /// <summary>
    /// FLPCIのネット情報を保持するクラスです。
    /// </summary>
    public class NetInfo
    {
        /// <summary>
        /// The four ushort counters are copied unchanged. link_status is decoded with the same bit
        /// layout that NodeInfo uses.
        /// </summary>
        internal NetInfo(_NetInfo netInfo)
        {
            RCT = netInfo.rct;
            RCM = netInfo.rcm;
            RCMMax = netInfo.rcm_max;
            RCMMin = netInfo.rcm_min;
            LinkStatus = new FLPCILinkStatus(netInfo.link_status);
        }

        /// <summary>
        /// RCTを取得します。
        /// </summary>
        public ushort RCT { get; private set; }
        /// <summary>
        /// RCMを取得します。
        /// </summary>
        public ushort RCM { get; private set; }
        /// <summary>
        /// RCM最大値を取得します。
        /// </summary>
        public ushort RCMMax { get; private set; }
        /// <summary>
        /// RCM最小値を取得します。
        /// </summary>
        public ushort RCMMin { get; private set; }
        /// <summary>
        /// リンクステータスを取得します。
        /// </summary>
        public FLPCILinkStatus LinkStatus { get; private set; }
    }

    /// <summary>
    /// FLPCIのエラー情報を保持するクラスです。
    /// </summary> 
    public class ErrInfo
    {
        private string message;

        /// <summary>
        /// err_code is copied as it is, while err_msg goes through the null-checking setter. The
        /// struct's length field is not used.
        /// </summary>
        internal ErrInfo(_ErrInfo errInfo)
        {
            Code = errInfo.err_code;
            Message = errInfo.err_msg;
        }

        /// <summary>
        /// エラーコードを取得します。
        /// </summary>
        public ushort Code { get; private set; }

        /// <summary>
        /// エラーコードに対応するエラーメッセージを取得します。
        /// </summary>
        public string Message
        {
            get { return this.message; }
            private set
            {
                // A null message from the struct makes the constructor throw, so an ErrInfo never
                // holds a null Message.
                if (value == null)
                {
                    throw new System.ArgumentNullException("Message");
                    /// 引数 Message は null です。
                }

                this.message = value;
            }
        }
    }

    /// <summary>
    /// 上位リンクステータスとリンクステータスを保持するクラスです。
    /// </summary>
    public class ULSInfo
    {
        /// <summary>
        /// 上位リンクステータスを保持します。
        /// </summary>
        public readonly UPLStatus UPLStatus;

        /// <summary>
        /// リンクステータスを保持します。
        /// </summary>
        public readonly FLPCILinkStatus LinkStatus;

        /// <summary>
        /// Private, so instances come only from CreateULSInfoArray.
        /// </summary>
        private ULSInfo(ushort uls, byte lks)
        {
            UPLStatus = FLPCIClass.CreateUPLStatus(uls);
            LinkStatus = new FLPCILinkStatus(lks);
        }

        /// <summary>
        /// Always builds exactly 254 entries and pairs uls[i] with lks[i] at the same index. It
        /// relies on both marshalled arrays holding the 254 elements that their SizeConst declares.
        /// </summary>
        internal static ULSInfo[] CreateULSInfoArray(_UlsInfo ulsInfo)
        {
            ULSInfo[] uli = new ULSInfo[254];
            for (int i = 0; i < uli.Length; i++)
            {
                uli[i] = new ULSInfo(ulsInfo.uls[i], ulsInfo.lks[i]);
            }

            return uli;
        }
    }

    /// <summary>
    /// FLPCIのファーム情報を保持するクラスです。
    /// </summary>
    public class FirmInfo
    {
        /// <summary>
        /// バージョンを保持します。
        /// </summary>
        public readonly byte Version;
        /// <summary>
        /// 機種を保持します。
        /// </summary>
        public readonly FLPCIModel Model;

        /// <summary>
        /// The low byte is the version and the high byte is the model. 0x1E05 gives version 5 and
        /// model 30 (FLPCIV3_100), and 0xFF00 gives None with version 0. 0x0505 throws, because 5
        /// is not a defined model.
        /// </summary>
        internal FirmInfo(ushort version)
        {
            Version = (byte)(version & 0xff);
            // modelNo is a byte to match FLPCIModel's underlying type. Enum.IsDefined throws
            // ArgumentException when the value's type differs from that type.
            byte modelNo = (byte)((version & 0xff00) >> 8);
            if (!Enum.IsDefined(typeof(FLPCIModel), modelNo))
            {
                throw new ArgumentOutOfRangeException("Model number");
            }
            Model = (FLPCIModel)modelNo;
        }
    }

    /// <summary>
    /// FLPCI のIF速度と全二重半二重の情報についてのクラスです。
    /// </summary>
    public class SpeedInfo
    {
        /// <summary>
        /// 10Mbps/100Mbps を保持します。
        /// </summary>
        public Speed Speed { get; private set; }
        /// <summary>
        /// 半二重/全二重を保持します。
        /// </summary>
        public Duplex Duplex { get; private set; }

        /// <summary>
        /// Both arguments are uint to match the uint underlying type of Speed and Duplex, as
        /// Enum.IsDefined requires. Valid speeds are 0 to 2 and valid duplex values are 0 to 1.
        /// Speed is checked first, so when both are invalid the exception names "speed".
        /// </summary>
        internal SpeedInfo(uint speed, uint duplex)
        {
            if (!Enum.IsDefined(typeof(Speed), speed))
            {
                throw new ArgumentOutOfRangeException("speed");
            }
            this.Speed = (Speed)speed;

            if (!Enum.IsDefined(typeof(Duplex), duplex))
            {
                throw new ArgumentOutOfRangeException("duplex");
            }
            this.Duplex = (Duplex)duplex;
        }
    }
}
