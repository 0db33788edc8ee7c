using System.Windows.Forms;
using Control;
using Xunit;

namespace Motor.Tests
{
    public class MathOpsTests
    {
        static NumericUpDown Range(decimal min, decimal max) =>
            new NumericUpDown { DecimalPlaces = 3, Minimum = min, Maximum = max };

        [Fact]
        public void CommandFieldsPackIntoTheMotorTestFrameAndBack()
        {
            byte[] frame = MathOps.Para_to_Byte(0x886A, 0x7FF, 0x07A, 0x0A3, 0x7FF);
            Assert.Equal(new byte[] { 0x88, 0x6A, 0x7F, 0xF0, 0x7A, 0x0A, 0x37, 0xFF }, frame);

            MathOps.Byte_to_Para(frame, out int p, out int v, out int kp, out int kd, out int t);
            Assert.Equal(new[] { 0x886A, 0x7FF, 0x07A, 0x0A3, 0x7FF }, new[] { p, v, kp, kd, t });
        }

        [Fact]
        public void ValuesMapOntoTheControlsRangeAndBack()
        {
            NumericUpDown position = Range(-95.5m, 95.5m);
            Assert.Equal(0, MathOps.float_to_uint(position, -95.5, 16));
            Assert.Equal(0xFFFF, MathOps.float_to_uint(position, 95.5, 16));
            Assert.Equal(0x8404, MathOps.float_to_uint(position, 3.0, 16));
            Assert.Equal(6.279, MathOps.uint_to_float(position, 0x886A, 16), 3);

            NumericUpDown torque = Range(-18m, 18m);
            int x = MathOps.float_to_uint(torque, 7.25, 12);
            Assert.InRange(MathOps.uint_to_float(torque, x, 12), 7.25 - 36.0 / 4095, 7.25);
        }

        [Fact]
        public void StateReplyUnpacksIdPositionVelocityTorque()
        {
            MathOps.ReceiveByte_to_para(new byte[] { 0x01, 0x84, 0x04, 0x91, 0x2C, 0xDE },
                out int id, out int p, out int v, out int t);
            Assert.Equal(new[] { 1, 0x8404, 0x912, 0xCDE }, new[] { id, p, v, t });
        }
    }

    public class UartCommTests
    {
        [Fact]
        public void CanFrameIsFramedForTheAdapter()
        {
            byte[] packet = UartComm.CanData2Packet(1, new byte[] { 0xFF, 0xFF, 0xFF, 0xFF, 0xFF, 0xFF, 0xFF, 0xFC });
            Assert.Equal(new byte[] { 0xAA, 0xF1, 0x01, 0x00, 0x08, 0xFF, 0xFF, 0xFF, 0xFF, 0xFF, 0xFF, 0xFF, 0xFC, 0xEF, 0x55 }, packet);
            Assert.Equal(new byte[] { 0xAA, 0x02, 0x00, 0x00, 0x00, 0x02, 0x55 }, UartComm.CmdReadFirmwareVer());
        }

        [Fact]
        public void ReplyUnpacksWithCommandIdAndData()
        {
            byte[] reply = { 0xAA, 0xF2, 0x00, 0x00, 0x06, 0x01, 0x7F, 0xFF, 0x7F, 0xF7, 0xFF, 0xEC, 0x55 };
            byte[] frame = UartComm.UartDataUpacket(reply);
            Assert.Equal(new byte[] { 0xAA, 0xF2, 0x00, 0x00, 0x06, 0x01, 0x7F, 0xFF, 0x7F, 0xF7, 0xFF }, frame);
        }

        [Fact]
        public void CorruptOrPartialBytesGiveNull()
        {
            byte[] reply = { 0xAA, 0x02, 0x02, 0x01, 0x00, 0x05, 0x55 };
            Assert.NotNull(UartComm.UartDataUpacket(reply));
            byte[] badSum = (byte[])reply.Clone();
            badSum[3] = 0x02;
            Assert.Null(UartComm.UartDataUpacket(badSum));
            Assert.Null(UartComm.UartDataUpacket(new byte[] { 0xAA, 0x02, 0x02, 0x01, 0x00, 0x05 }));
            byte[] two = new byte[14];
            reply.CopyTo(two, 0);
            reply.CopyTo(two, 7);
            Assert.Equal(new byte[] { 0xAA, 0x02, 0x02, 0x01, 0x00 }, UartComm.UartDataUpacket(two));
            Assert.Null(UartComm.UartDataUpacket(new byte[] { 0x55, 0xAA, 0x02, 0x02, 0x01, 0x00, 0x05, 0x55 }));
        }
    }
}
