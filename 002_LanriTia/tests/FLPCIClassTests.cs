/*
 * Runs FLPCIClass against two boards on a shared network and checks the results that reach the
 * other board, the log and the exceptions. Test parallelization is off because the open instance
 * list is static and both tests and boards share board numbers 1 and 2. Every instance a test
 * opens is recorded, and Dispose closes it with a reset. Each test therefore starts with no board
 * open.
 */
using System;
using System.Collections.Generic;
using System.Net;
using LanriTia.FLNet;
using LanriTia.FLPCI;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace LanriTia.Tests
{
    /// <summary>
    /// The jobs of the library as the WPF models call them, on the board stand-in. Every board a
    /// test opens is closed again, so the shared network is empty between tests.
    /// </summary>
    public class FLPCIClassTests : IDisposable
    {
        /// <summary>
        /// Every instance opened through Open, including reopened ones, for Dispose to close.
        /// </summary>
        private readonly List<FLPCIClass> opened = new List<FLPCIClass>();

        private FLPCIClass Open(byte board, byte node)
        {
            var flpci = new FLPCIClass(IPAddress.Parse("10.0.0." + node), board, Speed.AutoNegotiation,
                                       new NodeInitInfo((ushort)(node * 4), 4, (ushort)(node * 8), 8, 10, 0, "NODE" + node));
            opened.Add(flpci);
            return flpci;
        }

        public void Dispose()
        {
            foreach (var flpci in opened)
            {
                // Instances already closed by the test or by ResetAllDevice throw
                // NotInitializedException here, which is ignored.
                try { flpci.CloseDevice(true); } catch (NotInitializedException) { }
            }
        }

        [Fact]
        public void InitializeJoinsAndCloseEndsTheInstance()
        {
            var flpci = Open(1, 7);
            NodeInfo own = flpci.GetNodeInfo(7);
            Assert.True(own.Join);
            Assert.Equal("NODE7", own.NodeName);
            // The own node's area 1 address is 7 × 4.
            Assert.Equal(28, own.Common1Address);
            Assert.True(own.LinkStatus.Join);
            Assert.True(own.MyStatus.FinishNodeInit);

            flpci.CloseDevice(false);
            // Once closed, both queries and a second close throw.
            Assert.Throws<NotInitializedException>(() => flpci.GetNetInfo());
            Assert.Throws<NotInitializedException>(() => flpci.CloseDevice(false));
            // Board 1 opens again because CloseDevice removed the old instance from the open list.
            Assert.True(Open(1, 7).GetNodeInfo(7).Join);
        }

        [Fact]
        public void ResetAllDeviceClosesEveryInstanceAndClearsTheLog()
        {
            var first = Open(1, 1);
            var second = Open(2, 2);
            // One message is sent without waiting, so the reset below must clear the send counter.
            first.WriteMessage(new MessageInfo(2, ResultCode.Normal, 100, 0, 0, 0, new byte[0]), false);

            // Both instances close, though only board 1 is reset.
            FLPCIClass.ResetAllDevice(1);

            Assert.Throws<NotInitializedException>(() => first.GetLogInfo());
            Assert.Throws<NotInitializedException>(() => second.GetLogInfo());
            // A freshly opened board 1 reports no sends.
            Assert.Equal(0u, Open(1, 1).GetLogInfo().SendCount);
        }

        [Fact]
        public void BoardNumberRulesAndDoubleOpen()
        {
            Open(1, 1);
            // Board 0 throws before DeviceOpen, and board 3 throws UpperLimitException carrying 3.
            Assert.Throws<ArgumentOutOfRangeException>(() => Open(0, 2));
            Assert.Equal(3, Assert.Throws<UpperLimitException>(() => Open(3, 2)).BoardNumber);
            // Board 1 is already open, so the exception names board 1.
            Assert.Equal(1, Assert.Throws<AlreadyInitializedException>(() => Open(1, 2)).BoardNumber);
        }

        [Fact]
        public void NetworkInformation()
        {
            var first = Open(1, 1);
            // The ring list leaves out the own node, so it is empty while node 1 is alone.
            Assert.Empty(first.GetRingInfo());
            var second = Open(2, 5);

            Assert.Equal(new byte[] { 5 }, first.GetRingInfo());
            NetInfo net = first.GetNetInfo();
            Assert.Equal(4, net.RCM);
            Assert.Equal(5, net.RCT);
            Assert.True(net.LinkStatus.Join);
            // Node 9 was never opened, so it has not joined.
            Assert.False(first.GetNodeInfo(9).Join);

            SpeedInfo speed = first.GetSpeed();
            Assert.Equal(Speed._100Mbps, speed.Speed);
            Assert.Equal(Duplex.FullDuplex, speed.Duplex);
            FirmInfo firm = first.GetFirmwareVersion();
            Assert.Equal(FLPCIModel.FLPCIV3_100, firm.Model);
            Assert.Equal(1, firm.Version);
            // DLL version and API version are both 0x0100.
            Assert.Equal(new ushort[] { 0x0100, 0x0100 }, FLPCIClass.GetAPIVersion());

            // Node 5 packs Run, Warning and error 0x123 into 0xA123, which node 1 reads back
            // through the table.
            second.SetUplStatus(new UPLStatus(true, false, true, false, 0x123));
            ULSInfo[] table = first.ReadULSAll();
            Assert.Equal(254, table.Length);
            // Index 4 is node 5.
            Assert.True(table[4].UPLStatus.Run);
            Assert.True(table[4].UPLStatus.Warning);
            Assert.False(table[4].UPLStatus.Alarm);
            Assert.Equal(0x123, table[4].UPLStatus.ErrorCode);
            Assert.True(table[4].LinkStatus.Join);
            // Index 1 is node 2, which was never opened.
            Assert.False(table[1].LinkStatus.Join);
        }

        [Fact]
        public void SetUplStatusIsReadBackFromTheNode()
        {
            var flpci = Open(1, 3);
            // Alarm, Normal and the largest error code pack to 0x5FFF and unpack unchanged.
            flpci.SetUplStatus(new UPLStatus(false, true, false, true, 0xFFF));
            UPLStatus uls = flpci.GetNodeInfo(3).UPLStatus;
            Assert.False(uls.Run);
            Assert.True(uls.Alarm);
            Assert.False(uls.Warning);
            Assert.True(uls.Normal);
            Assert.Equal(0xFFF, uls.ErrorCode);
        }

        [Fact]
        public void CyclicWriteIsReadByTheOtherBoard()
        {
            var first = Open(1, 1);
            var second = Open(2, 2);
            // Node 1 owns area 1 words 4–7 and area 2 words 8–15. The relative write puts 100 and
            // 200 at area 2 words 14 and 15.
            first.WriteCyclicAll(new ushort[] { 1, 2, 3, 4 }, new ushort[] { 5, 6, 7, 8, 9, 10, 11, 12 });
            first.WriteCyclicRelative(2, 6, new ushort[] { 100, 200 });

            Assert.Equal(new ushort[] { 1, 2, 3, 4 }, second.ReadCyclicAbsolute(1, 4, 4));
            // Words 13 to 15 of area 2 hold the sixth value written (10) and then 100 and 200.
            Assert.Equal(new ushort[] { 10, 100, 200 }, second.ReadCyclicAbsolute(2, 13, 3));
            // A read of the full 512 words is allowed because the size equals the area maximum.
            Assert.Equal(512, second.ReadCyclicAbsolute(1, 0, 512).Length);

            // Three words do not match the 4-word area 1.
            Assert.Throws<ArgumentOutOfRangeException>(() => first.WriteCyclicAll(new ushort[3], new ushort[8]));
            // 512 is one past the last address of area 1, and area 3 does not exist.
            Assert.Throws<ArgumentOutOfRangeException>(() => first.ReadCyclicAbsolute(1, 512, 1));
            Assert.Throws<ArgumentOutOfRangeException>(() => first.ReadCyclicAbsolute(3, 0, 1));
            // Past the own area the board answers 2, which has no exception of its own.
            Assert.Equal("WriteCyclic_Rel", Assert.Throws<DLLException>(() => first.WriteCyclicRelative(1, 3, new ushort[2])).Function);
        }

        [Fact]
        public void MessageTravelsBetweenBoardsAndIsConfirmed()
        {
            var first = Open(1, 1);
            var second = Open(2, 2);
            byte[] data = { 0x11, 0x12, 0x13, 0x14, 0x15 };
            // BSize 4 of a 5-byte array sends only the first four bytes.
            first.WriteMessage(new MessageInfo(2, ResultCode.Normal, 1234, 4, 0, 0, data), true);

            MessageInfo received = second.ReadMessage(true);
            // The receiver sees the sender's node number.
            Assert.Equal(1, received.NodeNumber);
            Assert.Equal(1234, received.TCD);
            Assert.Equal(4, received.BSize);
            Assert.Equal(new byte[] { 0x11, 0x12, 0x13, 0x14 }, received.Data);

            // The send result names the destination and TCD. Reading it consumes it, so the next
            // call throws.
            MessageEnd end = first.GetSendResult();
            Assert.Equal(2, end.NodeNumber);
            Assert.Equal(1234, end.TCD);
            Assert.Throws<MessageNotSendYetException>(() => first.GetSendResult());

            // Node 2 sends to itself without waiting, and the loopback response is already
            // readable without waiting.
            second.WriteMessage(new MessageInfo(2, ResultCode.Normal, (ushort)TCDCode.MessageLoopbackReq, 2, 0, 0, new byte[] { 7, 8 }), false);
            MessageInfo answer = second.ReadMessage(false);
            Assert.Equal((ushort)TCDCode.MessageLoopbackRsp, answer.TCD);
            Assert.Equal(ResultCode.Normal, answer.ResultCode);
            Assert.Equal(new byte[] { 7, 8 }, answer.Data);
            // Three data bytes against BSize 4 throws before any native call.
            Assert.Throws<ArgumentException>(
                () => second.WriteMessage(new MessageInfo(1, ResultCode.Normal, 1, 4, 0, 0, new byte[3]), false));
        }

        [Fact]
        public void LogIsReadDirectlyAndByMessage()
        {
            var first = Open(1, 1);
            var second = Open(2, 2);
            // Node 1's queue first gets node 2's TCD 1 message, then the answer to its log
            // request, and the reads come back in that order.
            second.WriteMessage(new MessageInfo(1, ResultCode.Normal, 1, 0, 0, 0, new byte[0]), true);
            first.WriteMessage(new MessageInfo(2, ResultCode.Normal, (ushort)TCDCode.LogDataReadReq, 0, 0, 0, new byte[0]), true);
            Assert.Equal(1, first.ReadMessage(true).TCD);
            MessageInfo answer = first.ReadMessage(true);
            Assert.Equal((ushort)TCDCode.LogDataReadRsp, answer.TCD);
            // The answer holds 512 bytes, the same size as a 128-word log, and its first four
            // bytes are read as a uint.
            Assert.Equal(512, answer.Data.Length);
            Assert.Equal(1u, BitConverter.ToUInt32(answer.Data, 0));

            LogInfo log = first.GetLogInfo();
            // Node 1 sent one message (the request) and received two.
            Assert.Equal(1u, log.SendCount);
            Assert.Equal(1u, log.FrameSend1_1Message);
            Assert.Equal(2u, log.RecvCount);
            Assert.Equal(1u, log.StatusKanyu);
        }

        [Fact]
        public void ReturnCodesBecomeExceptions()
        {
            var first = Open(1, 1);
            // With nothing queued, both waiting and non-waiting reads throw TimeoutException.
            Assert.Throws<TimeoutException>(() => first.ReadMessage(false));
            Assert.Throws<TimeoutException>(() => first.ReadMessage(true));
            // Node 9 has not joined, and WriteMessage passes the destination so the exception
            // names it.
            Assert.Equal(9, Assert.Throws<NodeNotJoinException>(
                () => first.WriteMessage(new MessageInfo(9, ResultCode.Normal, 1, 0, 0, 0, new byte[0]), false)).NodeNumber);

            // Node 1 is already on board 1, so opening board 2 as node 1 fails. The constructor's
            // catch closes board 2 again, which lets Open(2, 2) below succeed.
            HardwareException duplicate = Assert.Throws<HardwareException>(() => Open(2, 1));
            Assert.Equal(1, duplicate.ErrorNumber);
            Assert.Contains("already in use", duplicate.Message);

            Open(2, 2);
            var message = new MessageInfo(2, ResultCode.Normal, 1, 0, 0, 0, new byte[0]);
            // Node 2 never reads, so 64 unwaited sends fill the queue and the 65th raises
            // BufferFullException.
            for (int i = 0; i < 64; i++)
            {
                first.WriteMessage(message, false);
            }
            Assert.Throws<BufferFullException>(() => first.WriteMessage(message, false));
        }
    }
}
