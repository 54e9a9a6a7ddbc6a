/*
 * Drives up to two FL-PCI boards through the native flpci_mul functions. The constructor checks
 * its arguments, opens the board, sets the speed and initializes the node, then records the
 * instance in a static list. Every later call first checks that the instance is still open, then
 * calls the driver with its board number, and Check turns any non-zero return code into an
 * exception. The cyclic methods exchange one buffer laid out as area 1 (words 0–511) followed by
 * area 2 (from word 512). Construction, open, close and reset all take the lock on the shared
 * list. Once CloseDevice has run, every instance method throws NotInitializedException.
 */
using System;
using System.Collections.Generic;
using System.Net;
using System.Runtime.InteropServices;
using LanriTia.FLNet;

namespace LanriTia.FLPCI
{
    /// <summary>
    /// FL-PCIボードを開局し、ドライバDLL（flpci_mul）の機能を呼び出すクラスです。
    /// </summary>
    public class FLPCIClass
    {
        /// <summary>
        /// 本ライブラリが実装しているAPIのバージョンです。
        /// </summary>
        private const ushort APIVersion = 0x0100;

        /// <summary>
        /// 共通メモリ１と共通メモリ２を合わせたバッファのワード数です。
        /// </summary>
        private const int CommonBufferSize = 512 + 8192;

        /// <summary>
        /// 開局中のインスタンスです。
        /// </summary>
        private static readonly List<FLPCIClass> openInstances = new List<FLPCIClass>();

        /// <summary>
        /// Passed as dev_no to every native call; the byte widens to short implicitly.
        /// </summary>
        private readonly byte boardNumber;
        /// <summary>
        /// Kept so that WriteCyclicAll can check array lengths against this node's area sizes and
        /// place the data at its own addresses.
        /// </summary>
        private readonly NodeInitInfo nodeInitInfo;
        /// <summary>
        /// Set only after initialization succeeds and cleared by CloseDevice; both changes happen
        /// under the lock on openInstances.
        /// </summary>
        private bool opened;

        /// <summary>
        /// ボードを開局し、ノードを初期化してネットワークに参加します。
        /// </summary>
        /// <param name="ipAddress">自ノードのIPアドレス（最後のオクテットがノード番号）</param>
        /// <param name="boardNumber">ボード番号（1 ～ 2）</param>
        /// <param name="speed">通信速度</param>
        /// <param name="nodeInitInfo">ノード初期情報</param>
        /// <exception cref="System.ArgumentNullException">引数が null です。</exception>
        /// <exception cref="System.ArgumentOutOfRangeException">ボード番号が 0、またはノード番号が範囲外です。</exception>
        /// <exception cref="UpperLimitException">ボード番号が最大開局番号を超えています。</exception>
        /// <exception cref="AlreadyInitializedException">ボードは既に開局されています。</exception>
        public FLPCIClass(IPAddress ipAddress, byte boardNumber, Speed speed, NodeInitInfo nodeInitInfo)
        {
            // The null checks come before any native call, so bad arguments leave no board open.
            if (ipAddress == null)
            {
                throw new ArgumentNullException("ipAddress"); /// 引数 ipAddress は null です。
            }
            if (nodeInitInfo == null)
            {
                throw new ArgumentNullException("nodeInitInfo"); /// 引数 nodeInitInfo は null です。
            }
            // Board 0 gives ArgumentOutOfRangeException and boards above 2 give
            // UpperLimitException, both before the lock is taken.
            CheckBoardNumber(boardNumber);
            // GetAddressBytes yields 4 bytes for IPv4 and 16 for IPv6, so any other address family
            // is rejected here.
            byte[] octets = ipAddress.GetAddressBytes();
            if (octets.Length != 4)
            {
                throw new ArgumentOutOfRangeException("ipAddress"); /// 引数 ipAddress は IPv4 アドレスではありません。
            }
            FLNetUtil.CheckNodeNumber(octets[3], false);

            // Both fields are assigned before any native call because the instance Check overload
            // reports errors with this.boardNumber.
            this.boardNumber = boardNumber;
            this.nodeInitInfo = nodeInitInfo;

            // Holding the lock keeps the duplicate test, the open and the registration together,
            // so two threads cannot both open the same board number.
            lock (openInstances)
            {
                // A duplicate throws before DeviceOpen, so the board already open under another
                // instance is not touched.
                if (openInstances.Exists(instance => instance.boardNumber == boardNumber))
                {
                    throw new AlreadyInitializedException(boardNumber);
                }

                // DeviceOpen stays outside the try: if it fails there is nothing to close yet.
                Check(NativeMethods.DeviceOpen(boardNumber), "DeviceOpen");
                try
                {
                    Check(NativeMethods.Set_Speed((uint)speed, boardNumber), "Set_Speed");

                    _InitInfo initInfo = new _InitInfo();
                    // BitConverter reads and stores in machine order, so the int's bytes in memory
                    // are the four octets in address order.
                    initInfo.ip_adr = BitConverter.ToInt32(octets, 0);
                    initInfo.dev_no = boardNumber;
                    initInfo.cmn1_adr = nodeInitInfo.Common1Address;
                    initInfo.cmn1_size = nodeInitInfo.Common1Size;
                    initInfo.cmn2_adr = nodeInitInfo.Common2Address;
                    initInfo.cmn2_size = nodeInitInfo.Common2Size;
                    initInfo.tw = nodeInitInfo.TokenWatchTimeout;
                    initInfo.mft = nodeInitInfo.MinFrameintervalTime;
                    initInfo.vender = string.Empty;
                    initInfo.maker = string.Empty;
                    initInfo.node_name = nodeInitInfo.NodeName;
                    // Any failure from Set_Speed onward lands in the catch below.
                    Check(NativeMethods.FL_Initialize(ref initInfo), "FL_Initialize");
                }
                catch
                {
                    // 初期化に失敗したボードは閉局しておく
                    NativeMethods.DeviceClose(boardNumber, 0);
                    // The board is closed and the original exception is rethrown unchanged.
                    // DeviceClose's return code is ignored so that it cannot hide the first error.
                    throw;
                }

                // The instance counts as open only after all three native steps have succeeded.
                this.opened = true;
                openInstances.Add(this);
            }
        }

        /// <summary>
        /// ボードを閉局します。
        /// </summary>
        /// <param name="reset">ボードをリセットする場合はtrue</param>
        /// <exception cref="NotInitializedException">開局していません。</exception>
        public void CloseDevice(bool reset)
        {
            // ResetAllDevice calls this method while it already holds the lock; C# lock is
            // re-entrant, so that does not block.
            lock (openInstances)
            {
                // A second close throws NotInitializedException here.
                CheckOpened();
                // The state is cleared before DeviceClose. Even if the driver reports an error and
                // Check throws, the board number is free to open again.
                this.opened = false;
                openInstances.Remove(this);
                // The reset flag is passed to the driver as 1 or 0.
                Check(NativeMethods.DeviceClose(this.boardNumber, (short)(reset ? 1 : 0)), "DeviceClose");
            }
        }

        /// <summary>
        /// 開局中のすべてのインスタンスを閉局し、指定したボードをリセットします。
        /// </summary>
        /// <param name="board">リセットするボード番号（1 ～ 2）</param>
        public static void ResetAllDevice(byte board)
        {
            // The board number is checked before anything is closed.
            CheckBoardNumber(board);
            lock (openInstances)
            {
                // The loop walks a copy because CloseDevice removes entries from the list, which
                // would break an enumeration of the list itself.
                foreach (FLPCIClass instance in openInstances.ToArray())
                {
                    instance.CloseDevice(false);
                }

                // With every instance closed, the board is opened and closed again with the reset
                // flag. If DeviceOpen fails, the close is skipped.
                Check(NativeMethods.DeviceOpen(board), "DeviceOpen", 0, board);
                Check(NativeMethods.DeviceClose(board, 1), "DeviceClose", 0, board);
            }
        }

        /// <summary>
        /// DLLのバージョンと本ライブラリのAPIバージョンを取得します。
        /// </summary>
        /// <returns>添字0がDLLのバージョン、添字1がAPIのバージョン</returns>
        public static ushort[] GetAPIVersion()
        {
            // Dll_Version returns the version itself rather than a status code, so it bypasses
            // Check.
            return new ushort[] { NativeMethods.Dll_Version(), APIVersion };
        }

        /// <summary>
        /// 指定したノードの情報を取得します。
        /// </summary>
        /// <param name="node">ノード番号（1 ～ 254）</param>
        public NodeInfo GetNodeInfo(byte node)
        {
            // The node number is checked before the open state, so a bad number throws
            // ArgumentOutOfRangeException even on a closed instance.
            FLNetUtil.CheckNodeNumber(node, false);
            CheckOpened();
            _NodeInfo nodeInfo;
            Check(NativeMethods.GetNodeInfo(node, out nodeInfo, this.boardNumber), "GetNodeInfo");
            return new NodeInfo(nodeInfo);
        }

        /// <summary>
        /// ネットワークの情報を取得します。
        /// </summary>
        public NetInfo GetNetInfo()
        {
            CheckOpened();
            _NetInfo netInfo;
            Check(NativeMethods.GetNetInfo(out netInfo, this.boardNumber), "GetNetInfo");
            return new NetInfo(netInfo);
        }

        /// <summary>
        /// 自ノード以外の参加ノードの番号を昇順で取得します。
        /// </summary>
        public byte[] GetRingInfo()
        {
            CheckOpened();
            _SankaReqTable table;
            Check(NativeMethods.GetRingInfo(out table, this.boardNumber), "GetRingInfo");
            // Only the first node_cnt entries of node_no are valid, and only those are copied.
            byte[] nodes = new byte[table.node_cnt];
            Array.Copy(table.node_no, nodes, nodes.Length);
            return nodes;
        }

        /// <summary>
        /// 通信速度と全二重半二重の情報を取得します。
        /// </summary>
        public SpeedInfo GetSpeed()
        {
            CheckOpened();
            uint speed;
            uint duplex;
            Check(NativeMethods.Get_Speed(out speed, out duplex, this.boardNumber), "Get_Speed");
            return new SpeedInfo(speed, duplex);
        }

        /// <summary>
        /// ファームウェアの情報を取得します。
        /// </summary>
        public FirmInfo GetFirmwareVersion()
        {
            CheckOpened();
            ushort version;
            Check(NativeMethods.Firmware_Version(out version, this.boardNumber), "Firmware_Version");
            return new FirmInfo(version);
        }

        /// <summary>
        /// 自ノードのログ情報を取得します。
        /// </summary>
        public LogInfo GetLogInfo()
        {
            CheckOpened();
            // The driver fills a 128-word log buffer, and LogInfo interprets it.
            uint[] log = new uint[128];
            Check(NativeMethods.GetLogInfo(log, this.boardNumber), "GetLogInfo");
            return new LogInfo(log);
        }

        /// <summary>
        /// 共通メモリを絶対アドレスで読み出します。
        /// </summary>
        /// <param name="area">共通メモリ番号（1 または 2）</param>
        /// <param name="address">先頭アドレス [ワード]</param>
        /// <param name="size">サイズ [ワード]</param>
        /// <returns>読み出したデータ</returns>
        public ushort[] ReadCyclicAbsolute(byte area, ushort address, ushort size)
        {
            // Address and size are each checked against the area on their own: the address must be
            // below 512 or 8192, and the size at most that.
            FLNetUtil.CheckAddress(area, address);
            FLNetUtil.CheckSize(area, size);
            CheckOpened();
            // The driver works on a buffer holding both areas, with area 2 starting at word 512.
            ushort[] buffer = new ushort[CommonBufferSize];
            // Sizes up to 8192 fit in short.
            Check(NativeMethods.ReadCyclic_Abs(area, (short)address, (short)size, buffer, this.boardNumber), "ReadCyclic_Abs");
            ushort[] data = new ushort[size];
            // The result is the first size words of the area's slot. For example, area 2 at
            // address 13 for 3 words returns buffer[512] to buffer[514], so the address only
            // steers the driver.
            Array.Copy(buffer, AreaOffset(area), data, 0, size);
            return data;
        }

        /// <summary>
        /// 自ノードの共通メモリ領域に、領域の先頭からの相対アドレスで書き込みます。
        /// </summary>
        /// <param name="area">共通メモリ番号（1 または 2）</param>
        /// <param name="offset">自ノード領域の先頭からのアドレス [ワード]</param>
        /// <param name="data">書き込むデータ</param>
        public void WriteCyclicRelative(byte area, ushort offset, ushort[] data)
        {
            // Null data is rejected before anything is copied.
            if (data == null)
            {
                throw new ArgumentNullException("data"); /// 引数 data は null です。
            }
            FLNetUtil.CheckAddress(area, offset);
            // CheckAddress has already thrown for any area other than 1 or 2, so the index here is
            // 1 or 2. The length limit is the whole area, not this node's own part.
            if (data.Length > FLNetUtil.CommonSizeMax[area])
            {
                throw new ArgumentOutOfRangeException("data"); /// 引数 data は 共通メモリの最大サイズを超えています。
            }
            CheckOpened();
            ushort[] buffer = new ushort[CommonBufferSize];
            // The data goes at the start of the area's slot and the offset travels separately. For
            // area 2, offset 6, data {100, 200}, buffer[512] and buffer[513] are filled, and the
            // driver writes them relative to this node's area.
            Array.Copy(data, 0, buffer, AreaOffset(area), data.Length);
            Check(NativeMethods.WriteCyclic_Rel(area, (short)offset, (short)data.Length, buffer, this.boardNumber), "WriteCyclic_Rel");
        }

        /// <summary>
        /// 自ノードの共通メモリ領域全体に書き込みます。
        /// </summary>
        /// <param name="common1">共通メモリ１のデータ（自ノード領域のサイズ）</param>
        /// <param name="common2">共通メモリ２のデータ（自ノード領域のサイズ）</param>
        public void WriteCyclicAll(ushort[] common1, ushort[] common2)
        {
            if (common1 == null)
            {
                throw new ArgumentNullException("common1"); /// 引数 common1 は null です。
            }
            if (common2 == null)
            {
                throw new ArgumentNullException("common2"); /// 引数 common2 は null です。
            }
            // Each array must match its own area size exactly; no shorter or partial write is
            // accepted.
            if (common1.Length != this.nodeInitInfo.Common1Size)
            {
                throw new ArgumentOutOfRangeException("common1"); /// 引数 common1 は 自ノード領域のサイズと異なります。
            }
            if (common2.Length != this.nodeInitInfo.Common2Size)
            {
                throw new ArgumentOutOfRangeException("common2"); /// 引数 common2 は 自ノード領域のサイズと異なります。
            }
            CheckOpened();
            ushort[] buffer = new ushort[CommonBufferSize];
            // Unlike the relative write, each array goes at its own address inside its slot. With
            // Common1Address 4 and Common2Address 8, common1 fills buffer[4..7] and common2 fills
            // buffer[520..527].
            Array.Copy(common1, 0, buffer, AreaOffset(1) + this.nodeInitInfo.Common1Address, common1.Length);
            Array.Copy(common2, 0, buffer, AreaOffset(2) + this.nodeInitInfo.Common2Address, common2.Length);
            Check(NativeMethods.WriteCyclic_ALL(buffer, this.boardNumber), "WriteCyclic_ALL");
        }

        /// <summary>
        /// 自ノードの上位層ステータスを設定します。
        /// </summary>
        /// <param name="uplStatus">上位層ステータス</param>
        public void SetUplStatus(UPLStatus uplStatus)
        {
            if (uplStatus == null)
            {
                throw new ArgumentNullException("uplStatus"); /// 引数 uplStatus は null です。
            }
            CheckOpened();
            // UPLStatus keeps the error code at or below 0x0FFF, so it occupies the low 12 bits
            // and the four flags take bits 15 to 12. Run and Warning with error 0x123 give 0xA123.
            ushort uls = uplStatus.ErrorCode;
            uls |= (ushort)(uplStatus.Run ? 1 << 15 : 0);
            uls |= (ushort)(uplStatus.Alarm ? 1 << 14 : 0);
            uls |= (ushort)(uplStatus.Warning ? 1 << 13 : 0);
            uls |= (ushort)(uplStatus.Normal ? 1 << 12 : 0);
            Check(NativeMethods.SetUplStatus(uls, this.boardNumber), "SetUplStatus");
        }

        /// <summary>
        /// メッセージを送信します。
        /// </summary>
        /// <param name="message">送信するメッセージ（Data の先頭から BSize バイトを送ります）</param>
        /// <param name="wait">送信完了を待つ場合はtrue</param>
        /// <exception cref="System.ArgumentException">Data が BSize より短いです。</exception>
        public void WriteMessage(MessageInfo message, bool wait)
        {
            if (message == null)
            {
                throw new ArgumentNullException("message"); /// 引数 message は null です。
            }
            // Data may be longer than BSize, and the extra bytes are not sent. A shorter array
            // throws before any native call.
            if (message.Data.Length < message.BSize)
            {
                throw new ArgumentException("Data は BSize より短いです。", "message");
            }
            CheckOpened();
            _MessageInfo info = new _MessageInfo();
            info.msg_node = message.NodeNumber;
            info.msg_result = (byte)message.ResultCode;
            info.msg_tcd = message.TCD;
            info.msg_bc = (short)message.BSize;
            info.msg_adr = message.MAddr;
            info.msg_lng = (short)message.MSize;
            // The driver always gets a 1024-byte buffer; only the first BSize bytes are copied and
            // the rest stay zero.
            byte[] buffer = new byte[MessageInfo.MaxSize];
            Array.Copy(message.Data, buffer, message.BSize);
            // The destination node is passed so that return code 5 produces a NodeNotJoinException
            // naming it.
            Check(NativeMethods.WriteMessage(ref info, buffer, (short)(wait ? 1 : 0), this.boardNumber), "WriteMessage", message.NodeNumber, this.boardNumber);
        }

        /// <summary>
        /// 受信したメッセージを読み出します。
        /// </summary>
        /// <param name="wait">受信を待つ場合はtrue</param>
        /// <returns>受信したメッセージ</returns>
        /// <exception cref="System.TimeoutException">受信したメッセージがありません。</exception>
        public MessageInfo ReadMessage(bool wait)
        {
            CheckOpened();
            _MessageInfo info = new _MessageInfo();
            byte[] buffer = new byte[MessageInfo.MaxSize];
            Check(NativeMethods.ReadMessage(ref info, buffer, (short)(wait ? 1 : 0), this.boardNumber), "ReadMessage");
            // The received byte count comes from msg_bc, and that many bytes are copied from the
            // fixed buffer.
            byte[] data = new byte[(ushort)info.msg_bc];
            Array.Copy(buffer, data, data.Length);
            // BSize is set to the copied length, so a received message's BSize always equals
            // Data.Length. A node number of 0 from the driver would make this constructor throw.
            return new MessageInfo(info.msg_node, (ResultCode)info.msg_result, (ushort)info.msg_tcd,
                                   (ushort)data.Length, info.msg_adr, (ushort)info.msg_lng, data);
        }

        /// <summary>
        /// 送信を終えたメッセージの応答情報を取得します。
        /// </summary>
        /// <exception cref="MessageNotSendYetException">送信を終えたメッセージがありません。</exception>
        public MessageEnd GetSendResult()
        {
            CheckOpened();
            short node;
            ushort tcd;
            // Return code 4 is checked before Check because here it means no finished send, so it
            // becomes MessageNotSendYetException instead of the TimeoutException Check uses for 4.
            short ret = NativeMethods.CheckMessageEnd(out node, out tcd, this.boardNumber);
            if (ret == 4)
            {
                throw new MessageNotSendYetException();
            }
            Check(ret, "CheckMessageEnd");
            return new MessageEnd((byte)node, tcd);
        }

        /// <summary>
        /// 全ノードの上位層ステータスとリンクステータスを取得します。
        /// </summary>
        /// <returns>添字 i がノード番号 i+1 の情報</returns>
        public ULSInfo[] ReadULSAll()
        {
            CheckOpened();
            _UlsInfo ulsInfo;
            Check(NativeMethods.ReadUls_All(out ulsInfo, this.boardNumber), "ReadUls_All");
            // Index i of the returned array describes node i+1.
            return ULSInfo.CreateULSInfoArray(ulsInfo);
        }

        /// <summary>
        /// 上位層ステータスのワードを UPLStatus に変換します。
        /// </summary>
        internal static UPLStatus CreateUPLStatus(ushort uls)
        {
            // This reverses the packing in SetUplStatus: 0xA123 gives Run and Warning set, Alarm
            // and Normal clear, and error code 0x123.
            return new UPLStatus((uls & (1 << 15)) != 0, (uls & (1 << 14)) != 0,
                                 (uls & (1 << 13)) != 0, (uls & (1 << 12)) != 0,
                                 (ushort)(uls & 0x0FFF));
        }

        /// <summary>
        /// 0 and values above 2 are told apart so that they raise different exceptions.
        /// </summary>
        private static void CheckBoardNumber(byte boardNumber)
        {
            if (boardNumber == 0)
            {
                throw new ArgumentOutOfRangeException("boardNumber"); /// 引数 boardNumber は 1 ～ 2 の範囲外です。
            }
            if (boardNumber > 2)
            {
                throw new UpperLimitException(boardNumber);
            }
        }

        private static int AreaOffset(byte area)
        {
            // Area 1 starts at word 0 of the shared buffer and any other area at word 512; callers
            // validate the area first.
            return area == 1 ? 0 : 512;
        }

        private void CheckOpened()
        {
            if (!this.opened)
            {
                throw new NotInitializedException(this.boardNumber);
            }
        }

        /// <summary>
        /// Instance calls report node 0 and this board.
        /// </summary>
        private void Check(short ret, string function)
        {
            Check(ret, function, 0, this.boardNumber);
        }

        /// <summary>
        /// DLLの戻り値を例外に変換します。
        /// </summary>
        /// <param name="ret">戻り値</param>
        /// <param name="function">DLL関数名</param>
        /// <param name="node">メッセージの送信先ノード番号</param>
        /// <param name="board">ボード番号</param>
        private static void Check(short ret, string function, byte node, byte board)
        {
            // 0 returns normally; 4 and 8 both become TimeoutException. The node argument is used
            // only for code 5. Code 9 asks the driver for details and ignores that call's own
            // return code. Any unlisted code, for example 2, becomes a DLLException carrying the
            // function name.
            switch (ret)
            {
                case 0:
                    return;
                case 3:
                    throw new NotJoinException();
                case 4:
                case 8:
                    throw new TimeoutException();
                case 5:
                    throw new NodeNotJoinException(node);
                case 6:
                    throw new BufferFullException();
                case 7:
                    throw new FailWriteMessageException();
                case 9:
                    _ErrInfo errInfo;
                    NativeMethods.GetErrInfo(out errInfo, board);
                    ErrInfo err = new ErrInfo(errInfo);
                    throw new HardwareException(err.Code, err.Message);
                case 10:
                    throw new CableException();
                case 14:
                    throw new NotInitializedException(board);
                default:
                    throw new DLLException(function, function + " がエラーコード " + ret + " を返しました。");
            }
        }

        /// <summary>
        /// flpci_mul の関数宣言です。
        /// </summary>
        private static class NativeMethods
        {
            /// <summary>
            /// The library is named without an extension and is resolved by the runtime's native
            /// library search.
            /// </summary>
            private const string Dll = "flpci_mul";

            [DllImport(Dll)]
            internal static extern short FL_Initialize(ref _InitInfo init_prm);
            [DllImport(Dll)]
            internal static extern short WriteCyclic_ALL(ushort[] flbuf, short dev_no);
            [DllImport(Dll)]
            internal static extern short WriteCyclic_Rel(short comn, short rel_adr, short size, ushort[] flbuf, short dev_no);
            [DllImport(Dll)]
            internal static extern short ReadCyclic_Abs(short comn, short abs_adr, short size, [Out] ushort[] flbuf, short dev_no);
            [DllImport(Dll)]
            internal static extern short WriteMessage(ref _MessageInfo msg_prm, byte[] msgbuf, short wait_flg, short dev_no);
            [DllImport(Dll)]
            internal static extern short CheckMessageEnd(out short node, out ushort tcd, short dev_no);
            [DllImport(Dll)]
            internal static extern short ReadMessage(ref _MessageInfo msg_prm, [Out] byte[] msgbuf, short wait_flg, short dev_no);
            [DllImport(Dll)]
            internal static extern short GetRingInfo(out _SankaReqTable sanka_tbl, short dev_no);
            [DllImport(Dll)]
            internal static extern short GetNodeInfo(short node, out _NodeInfo node_tbl, short dev_no);
            [DllImport(Dll)]
            internal static extern short GetNetInfo(out _NetInfo net_tbl, short dev_no);
            [DllImport(Dll)]
            internal static extern short GetLogInfo([Out] uint[] logbuf, short dev_no);
            [DllImport(Dll)]
            internal static extern short SetUplStatus(ushort uplstatus, short dev_no);
            [DllImport(Dll)]
            internal static extern short GetErrInfo(out _ErrInfo err_tbl, short dev_no);
            [DllImport(Dll)]
            internal static extern short DeviceClose(short dev_no, short reset_f);
            [DllImport(Dll)]
            internal static extern short DeviceOpen(short dev_no);
            [DllImport(Dll)]
            internal static extern short ReadUls_All(out _UlsInfo uls_info, short dev_no);
            [DllImport(Dll)]
            internal static extern ushort Dll_Version();
            [DllImport(Dll)]
            internal static extern short Firmware_Version(out ushort version, short dev_no);
            [DllImport(Dll)]
            internal static extern short Set_Speed(uint speed, short dev_no);
            [DllImport(Dll)]
            internal static extern short Get_Speed(out uint speed, out uint duplex, short dev_no);
        }
    }
}
