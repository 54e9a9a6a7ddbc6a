/*
 * Declares the public enums used to interpret values read from the board, and internal structs
 * whose layouts mirror native memory for interop. Field order, field types, CharSet and SizeConst
 * define the byte layout, so changing any of them shifts every later field. Structs with readonly
 * fields receive values only when the marshaller copies native data into them. _InitInfo and
 * _MessageInfo have writable fields, so managed code can fill them.
 */
using System.Runtime.InteropServices;

namespace LanriTia.FLPCI
{
    /// <summary>
    /// Duplexはデータリンク層でのフレーム単位の通信方式を保持します。
    /// </summary>
    public enum Duplex : uint
    {
        /// <summary>
        /// 半二重：呼び出したときは0として返る。
        /// </summary>
        HalfDuplex = 0,

        /// <summary>
        /// 全二重
        /// </summary>
        FullDuplex = 1,
    }

    /// <summary>
    ///  FLPCIモデル情報定義
    /// </summary>
    public enum FLPCIModel : byte
    {
        /// <summary>
        /// FLPCI/V2 FL–net v1対応モデル
        /// </summary>
        FLPCIV2_FLNetV1 = 0,

        /// <summary>
        /// FLPCI/V2 FL–net v2対応モデル
        /// </summary>
        FLPCIV2_FLNetV2 = 10,

        /// <summary>
        /// FLPCI/V2 100Mbps対応モデル
        /// </summary>
        FLPCIV2_100 = 20,

        /// <summary>
        /// FLPCI/V3 100Mbps対応モデル
        /// </summary>
        FLPCIV3_100 = 30,

        /// <summary>
        /// FL-PCIが接続されていない。
        /// </summary>
        None = 255,
    }

    /// <summary>
    /// SpeedはFLPCIの通信速度を保持します。
    /// </summary>
    public enum Speed : uint
    {
        /// <summary>
        /// １０Ｍｂｐｓ：呼び出したときは0として返る。
        /// </summary>
        _10Mbps = 0,

        /// <summary>
        /// １００Ｍｂｐｓ
        /// </summary>
        _100Mbps = 1,

        /// <summary>
        /// オートネゴ
        /// </summary>
        AutoNegotiation = 2,
    }

    /// <summary>
    /// With CharSet.Ansi, err_msg is read from an inline buffer of 128 single-byte characters.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    internal struct _ErrInfo
    {
        internal readonly ushort err_code;
        /// <summary>
        /// ErrInfo does not read this field; the marshalled string is used instead.
        /// </summary>
        internal readonly ushort length;
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 128)]
        internal readonly string err_msg;
    }

    /// <summary>
    /// Four ushort values followed by one byte, with no strings, so no CharSet is needed. NetInfo
    /// copies them.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    internal struct _NetInfo
    {
        internal readonly ushort rct;
        internal readonly ushort rcm;
        internal readonly ushort rcm_max;
        internal readonly ushort rcm_min;
        internal readonly byte link_status;
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    internal struct _NodeInfo
    {
        /// <summary>
        /// Signed, and NodeInfo counts any non-zero value as joined.
        /// </summary>
        internal readonly sbyte sanka;
        internal readonly ushort uls;
        internal readonly ushort cmn1_addr;
        internal readonly ushort cmn1_size;
        internal readonly ushort cmn2_addr;
        internal readonly ushort cmn2_size;
        internal readonly ushort rct;
        internal readonly byte tw;
        internal readonly byte mft;
        internal readonly byte link_status;
        internal readonly byte my_status;
        /// <summary>
        /// Each name is an inline 11-byte buffer, which holds at most 10 characters plus the
        /// terminator. This matches the 10-byte limits in the NodeInitInfo and NodeInfo setters.
        /// </summary>
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 11)]
        internal readonly string vender;
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 11)]
        internal readonly string maker;
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 11)]
        internal readonly string node;
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    internal struct _SankaReqTable
    {
        /// <summary>
        /// A count byte followed by an inline array of 254 bytes; the marshalled size stays the
        /// same whatever node_cnt holds.
        /// </summary>
        internal readonly byte node_cnt;
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 254)]
        internal readonly byte[] node_no;
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    internal struct _UlsInfo
    {
        /// <summary>
        /// Two parallel 254-element arrays; CreateULSInfoArray pairs them by index.
        /// </summary>
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 254)]
        internal readonly ushort[] uls;
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 254)]
        internal readonly byte[] lks;
    }

    /// <summary>
    /// Unlike the structs above, these fields are writable, so an instance can be filled in managed
    /// code.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    internal struct _InitInfo
    {
        /// <summary>
        /// The four octets in network order, as inet_addr gives them.
        /// </summary>
        internal int ip_adr;
        internal short dev_no;
        /// <summary>
        /// These fields have the same types as the NodeInitInfo common memory properties, but this
        /// struct checks no ranges of its own.
        /// </summary>
        internal ushort cmn1_adr;
        internal ushort cmn1_size;
        internal ushort cmn2_adr;
        internal ushort cmn2_size;
        /// <summary>
        /// Single bytes, like TokenWatchTimeout and MinFrameintervalTime; this struct does not
        /// enforce their ranges.
        /// </summary>
        internal byte tw;
        internal byte mft;
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 11)]
        internal string vender;
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 11)]
        internal string maker;
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 11)]
        internal string node_name;
    }

    /// <summary>
    /// With Sequential layout and default packing, msg_tcd is aligned to offset 4 after two padding
    /// bytes, and msg_adr to offset 12 after msg_bc. That gives offsets 0, 1, 4, 8, 12 and 16 and a
    /// size of 20, which the native side must match.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    internal struct _MessageInfo
    {
        internal byte msg_node;
        internal byte msg_result;
        /// <summary>
        /// Declared as int, which is wide enough for every TCDCode value, the largest being 65216.
        /// </summary>
        internal int msg_tcd;
        /// <summary>
        /// Byte count of the data buffer.
        /// </summary>
        internal short msg_bc;
        internal uint msg_adr;
        internal short msg_lng;
    }
}
