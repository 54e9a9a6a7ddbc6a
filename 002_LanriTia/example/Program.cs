/*
 * Opens board 1 as node 1, writes both of its own common memory areas, patches one word and reads
 * both areas back. It then sends a loopback message to its own node, prints the send result and
 * the answer, and shows node 1's information and the log counters. The constructor sits outside
 * the try, so a failed open never reaches CloseDevice. The finally block closes the board whenever
 * the open succeeded.
 */
using System;
using System.Net;
using LanriTia.FLNet;
using LanriTia.FLPCI;

namespace LanriTia.Example
{
    /// <summary>
    /// ボード１を開局し、共通メモリの書込みと読出し、自ノードへのループバック、ノード情報とログ情報の表示をして閉局します。
    /// </summary>
    internal static class Program
    {
        private static void Main()
        {
            ushort[] versions = FLPCIClass.GetAPIVersion();
            Console.WriteLine("DLL version {0:X4}, API version {1:X4}", versions[0], versions[1]);

            // The sizes 4 and 8 must equal the lengths of the arrays passed to WriteCyclicAll
            // below, or that call throws ArgumentOutOfRangeException before reaching the board.
            var initInfo = new NodeInitInfo(0, 4, 0, 8, 10, 0, "EXAMPLE");
            // The last octet of the address, 1, is the node number, so the messages below sent to
            // node 1 go to this board itself.
            var flpci = new FLPCIClass(IPAddress.Parse("192.168.250.1"), 1, Speed.AutoNegotiation, initInfo);
            try
            {
                flpci.WriteCyclicAll(new ushort[] { 1, 2, 3, 4 }, new ushort[] { 10, 20, 30, 40, 50, 60, 70, 80 });
                // Offset 2 is counted from the start of this node's area 1, which begins at word
                // 0, so the third value printed next should read 4660, the decimal form of 0x1234.
                flpci.WriteCyclicRelative(1, 2, new ushort[] { 0x1234 });
                Console.WriteLine("Common memory 1: {0}", string.Join(" ", flpci.ReadCyclicAbsolute(1, 0, 4)));
                Console.WriteLine("Common memory 2: {0}", string.Join(" ", flpci.ReadCyclicAbsolute(2, 0, 8)));

                byte[] data = { 0x11, 0x12, 0x13, 0x14 };
                // BSize 4 matches the four data bytes, and wait is true, so the call returns only
                // once the send has finished.
                flpci.WriteMessage(new MessageInfo(1, ResultCode.Normal, (ushort)TCDCode.MessageLoopbackReq, 4, 0, 0, data), true);
                // Throws MessageNotSendYetException if no finished send is reported.
                MessageEnd sent = flpci.GetSendResult();
                Console.WriteLine("Sent TCD {0} to node {1}", sent.TCD, sent.NodeNumber);
                MessageInfo answer = flpci.ReadMessage(true);
                // The TCD is cast to TCDCode so that the loopback response prints by name.
                Console.WriteLine("Received TCD {0} from node {1}: {2}", (TCDCode)answer.TCD, answer.NodeNumber, BitConverter.ToString(answer.Data));

                NodeInfo node = flpci.GetNodeInfo(1);
                Console.WriteLine("Node 1: joined {0}, name {1}, common 1 {2}+{3}, common 2 {4}+{5}, RCT {6}",
                    node.Join, node.NodeName, node.Common1Address, node.Common1Size,
                    node.Common2Address, node.Common2Size, node.AllowableRefleshCycleTime);
                LogInfo log = flpci.GetLogInfo();
                Console.WriteLine("Log: sent {0}, received {1}, joins {2}", log.SendCount, log.RecvCount, log.StatusKanyu);
            }
            finally
            {
                // Passing false closes the board without resetting it.
                flpci.CloseDevice(false);
                Console.WriteLine("Board 1 closed.");
            }
        }
    }
}
