using System;
using System.Windows.Forms;

namespace Control
{
    /// <summary>
    /// Conversions between the motor's control values and the fixed-point fields of its CAN frames.
    /// A value's range is the [Minimum, Maximum] of the NumericUpDown that edits it.
    /// </summary>
    public static class MathOps
    {
        public static int float_to_uint(NumericUpDown range, double x, int bits)
        {
            double min = Convert.ToDouble(range.Minimum);
            double span = Convert.ToDouble(range.Maximum) - min;
            return (int)((x - min) * ((1 << bits) - 1) / span);
        }

        public static double uint_to_float(NumericUpDown range, int x, int bits)
        {
            double min = Convert.ToDouble(range.Minimum);
            double span = Convert.ToDouble(range.Maximum) - min;
            return x * span / ((1 << bits) - 1) + min;
        }

        // Command frame: position 16 bits, velocity 12, kp 12, kd 12, torque 12, high bits first.
        public static byte[] Para_to_Byte(int p, int v, int kp, int kd, int t)
        {
            return new byte[]
            {
                (byte)(p >> 8), (byte)p,
                (byte)(v >> 4), (byte)(((v & 0xF) << 4) | (kp >> 8)), (byte)kp,
                (byte)(kd >> 4), (byte)(((kd & 0xF) << 4) | (t >> 8)), (byte)t
            };
        }

        public static void Byte_to_Para(byte[] data, out int p, out int v, out int kp, out int kd, out int t)
        {
            p = (data[0] << 8) | data[1];
            v = (data[2] << 4) | (data[3] >> 4);
            kp = ((data[3] & 0xF) << 8) | data[4];
            kd = (data[5] << 4) | (data[6] >> 4);
            t = ((data[6] & 0xF) << 8) | data[7];
        }

        // State reply: motor id, position 16 bits, velocity 12, torque 12.
        public static void ReceiveByte_to_para(byte[] data, out int id, out int p, out int v, out int t)
        {
            id = data[0];
            p = (data[1] << 8) | data[2];
            v = (data[3] << 4) | (data[4] >> 4);
            t = ((data[4] & 0xF) << 8) | data[5];
        }
    }
}
