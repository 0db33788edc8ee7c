namespace Control
{
    /// <summary>
    /// Serial framing of the USB-to-CAN adapter. Every frame is
    /// 0xAA, command, id (2 bytes, low first), data length n, n data bytes, checksum, 0x55;
    /// the checksum is the low byte of the sum of the bytes from the command to the last data byte.
    /// Commands: 0x02 firmware version (the reply carries it in the id field), 0xF1 send a CAN frame,
    /// 0xF2 a CAN frame received.
    /// </summary>
    public static class UartComm
    {
        const byte Head = 0xAA, Tail = 0x55;
        const byte CmdFirmwareVer = 0x02, CmdSendCan = 0xF1;

        static byte[] Packet(byte cmd, int id, byte[] data)
        {
            byte[] frame = new byte[7 + data.Length];
            frame[0] = Head;
            frame[1] = cmd;
            frame[2] = (byte)id;
            frame[3] = (byte)(id >> 8);
            frame[4] = (byte)data.Length;
            data.CopyTo(frame, 5);
            frame[frame.Length - 2] = Sum(frame, frame.Length - 2);
            frame[frame.Length - 1] = Tail;
            return frame;
        }

        static byte Sum(byte[] frame, int end)
        {
            int sum = 0;
            for (int i = 1; i < end; i++) sum += frame[i];
            return (byte)sum;
        }

        public static byte[] CmdReadFirmwareVer()
        {
            return Packet(CmdFirmwareVer, 0, new byte[0]);
        }

        public static byte[] CanData2Packet(int id, byte[] data)
        {
            return Packet(CmdSendCan, id, data);
        }

        /// <summary>The frame at the start of raw without its checksum and tail, or null unless raw starts with a whole valid frame.</summary>
        public static byte[] UartDataUpacket(byte[] raw)
        {
            if (raw == null || raw.Length < 7 || raw[0] != Head || raw[4] > 8 || raw.Length < 7 + raw[4])
                return null;
            int length = 7 + raw[4];
            if (raw[length - 1] != Tail || raw[length - 2] != Sum(raw, length - 2))
                return null;
            byte[] frame = new byte[length - 2];
            System.Array.Copy(raw, frame, frame.Length);
            return frame;
        }
    }
}
