/*
 * Checks, with xUnit facts, the range limits of the FLNet and FLPCI value types and of the
 * FLNetUtil checks, and how FLPCI status words decode into flags. Each fact builds a value at the
 * edge of its range, then steps just past the edge and expects ArgumentOutOfRangeException, or
 * ArgumentNullException for a null reference. The facts share no state, so they can run in any
 * order.
 */
using System;
using LanriTia.FLNet;
using LanriTia.FLPCI;
using Xunit;

namespace LanriTia.Tests
{
    /// <summary>
    /// The validation and decoding rules the jobs rest on.
    /// </summary>
    public class RuleTests
    {
        [Fact]
        public void NodeInitInfoRejectsOutOfRangeValues()
        {
            // The constructor is given values at the edges of the ranges, so it must accept them;
            // each assignment below then steps one past an edge and must throw.
            var info = new NodeInitInfo(511, 512, 8191, 8192, 1, 50, "0123456789");
            Assert.Throws<ArgumentOutOfRangeException>(() => info.Common1Address = 512);
            Assert.Throws<ArgumentOutOfRangeException>(() => info.Common1Size = 513);
            Assert.Throws<ArgumentOutOfRangeException>(() => info.Common2Address = 8192);
            Assert.Throws<ArgumentOutOfRangeException>(() => info.Common2Size = 8193);
            Assert.Throws<ArgumentOutOfRangeException>(() => info.TokenWatchTimeout = 0);
            Assert.Throws<ArgumentOutOfRangeException>(() => info.MinFrameintervalTime = 51);
            Assert.Throws<ArgumentOutOfRangeException>(() => info.NodeName = "01234567890");
            Assert.Throws<ArgumentNullException>(() => info.NodeName = null);
        }

        [Fact]
        public void MessageInfoRejectsOutOfRangeValues()
        {
            // The constructor must accept node number 255, sizes of 1024 and a 1024-byte buffer;
            // the assignments below use 0 and 1025, just outside those ranges.
            var message = new MessageInfo(255, ResultCode.Normal, 0, 1024, 0, 1024, new byte[1024]);
            Assert.Throws<ArgumentOutOfRangeException>(() => message.NodeNumber = 0);
            Assert.Throws<ArgumentOutOfRangeException>(() => message.BSize = 1025);
            Assert.Throws<ArgumentOutOfRangeException>(() => message.MSize = 1025);
            Assert.Throws<ArgumentNullException>(() => message.Data = null);
        }

        [Fact]
        public void UPLStatusErrorCodeHasTwelveBits()
        {
            // 0xFFF (4095) is the largest value twelve bits can hold; 0x1000 (4096) needs a
            // thirteenth bit and must throw even when every flag is set.
            Assert.Equal(0xFFF, new UPLStatus(false, false, false, false, 0xFFF).ErrorCode);
            Assert.Throws<ArgumentOutOfRangeException>(() => new UPLStatus(true, true, true, true, 0x1000));
        }

        [Fact]
        public void FLNetUtilRanges()
        {
            // Writing into the returned array must leave the property unchanged, so the getter has
            // to hand out a separate array on each call.
            ushort[] sizes = FLNetUtil.CommonSizeMax;
            sizes[1] = 0;
            Assert.Equal(new ushort[] { 0, 512, 8192 }, FLNetUtil.CommonSizeMax);
            Assert.Throws<ArgumentOutOfRangeException>(() => FLNetUtil.CheckSize(0, 0));
            Assert.Throws<ArgumentOutOfRangeException>(() => FLNetUtil.CheckAddress(3, 0));
            // The second argument decides whether 255 is allowed; 0 is refused either way.
            FLNetUtil.CheckNodeNumber(255, true);
            Assert.Throws<ArgumentOutOfRangeException>(() => FLNetUtil.CheckNodeNumber(255, false));
            Assert.Throws<ArgumentOutOfRangeException>(() => FLNetUtil.CheckNodeNumber(0, true));
        }

        [Fact]
        public void StatusBytesAreDecoded()
        {
            // 0x61 sets bits 0, 5 and 6, so those bits must carry the three flags asserted true;
            // 0x92 sets bits 1, 4 and 7, so those bits must carry the other three.
            var link = new FLPCILinkStatus(0x61);
            Assert.True(link.FinishCommonMemoryConfig && link.EnableCommonMemoryData && link.Join);
            Assert.False(link.DuplicateAddress || link.UplError || link.DisableComm);
            link = new FLPCILinkStatus(0x92);
            Assert.True(link.DuplicateAddress && link.UplError && link.DisableComm);

            // 0x82 sets only bits 1 and 7, so those two bits must carry the two flags asserted
            // true.
            var my = new MyStatus(0x82);
            Assert.True(my.DuplicateNodeNumber && my.FinishNodeInit);
            Assert.False(my.OccurTokenWatchTimeout || my.UnableJoinNetwork || my.OccurParameterError);

            // 0x1405 and 0x0505 share the low byte 5 and differ only in the high byte, so the
            // rejection below rests on the high byte.
            var firm = new FirmInfo(0x1405);
            Assert.Equal(FLPCIModel.FLPCIV2_100, firm.Model);
            Assert.Equal(5, firm.Version);
            Assert.Throws<ArgumentOutOfRangeException>(() => new FirmInfo(0x0505));
        }
    }
}
