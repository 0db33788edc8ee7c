// Stand-in for the motor with its USB-to-CAN adapter: reads the adapter's serial frames from a pseudo-terminal,
// answers the firmware request, runs the motor's CAN commands on a simulated rotor and answers its state.
//   dotnet MotorDevice.dll PTY [--id 1] [--master 0] [--version 258]
// Serial frame: 0xAA, command, id (2 bytes, low first), length n, n data bytes, sum of command..data (low byte), 0x55.
// Commands: 0x02 firmware version (reply carries it in the id field), 0xF1 CAN frame to the bus, 0xF2 CAN frame from the bus.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;

static class MotorDevice
{
    // Value ranges of the command and state fields (position rad, velocity rad/s, kp, kd, torque N·m).
    const double PMin = -95.5, PMax = 95.5, VMin = -45, VMax = 45, KpMax = 500, KdMax = 5, TMin = -18, TMax = 18;
    const double Inertia = 0.05, Damping = 0.2; // kg·m², N·m·s/rad

    static int id = 1, master = 0, version = 258;
    static bool motorMode;
    static double position, velocity, torque;
    static readonly Stopwatch clock = Stopwatch.StartNew();
    static double lastStep;

    static int Main(string[] args)
    {
        if (args.Length < 1) { Console.Error.WriteLine("usage: MotorDevice PTY [--id N] [--master N] [--version N]"); return 2; }
        for (int i = 1; i + 1 < args.Length; i += 2)
        {
            int value = int.Parse(args[i + 1]);
            switch (args[i])
            {
                case "--id": id = value; break;
                case "--master": master = value; break;
                case "--version": version = value; break;
                default: Console.Error.WriteLine("unknown option " + args[i]); return 2;
            }
        }
        using FileStream port = new FileStream(args[0], FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1);
        Log($"motor id {id}, master id {master}, firmware {version}, on {args[0]}");
        List<byte> pending = new List<byte>();
        byte[] buf = new byte[256];
        while (true)
        {
            int n = port.Read(buf, 0, buf.Length);
            if (n <= 0) { System.Threading.Thread.Sleep(10); continue; }
            for (int i = 0; i < n; i++) pending.Add(buf[i]);
            byte[] frame;
            while ((frame = NextFrame(pending)) != null)
            {
                byte[] reply = Handle(frame);
                if (reply != null) { port.Write(reply, 0, reply.Length); port.Flush(); }
            }
        }
    }

    static void Log(string text) => Console.WriteLine($"{DateTime.Now:HH:mm:ss.fff} {text}");

    // Takes the first whole valid frame off the front of pending; bytes before it that start no valid frame are dropped.
    static byte[] NextFrame(List<byte> pending)
    {
        while (pending.Count > 0)
        {
            if (pending[0] != 0xAA) { pending.RemoveAt(0); continue; }
            if (pending.Count < 5) return null;
            int len = 7 + pending[4];
            if (pending[4] > 8) { pending.RemoveAt(0); continue; }
            if (pending.Count < len) return null;
            byte[] frame = pending.GetRange(0, len).ToArray();
            if (frame[len - 1] == 0x55 && frame[len - 2] == Sum(frame, len - 2))
            {
                pending.RemoveRange(0, len);
                return frame;
            }
            Log("bad frame " + Convert.ToHexString(frame));
            pending.RemoveAt(0);
        }
        return null;
    }

    static byte Sum(byte[] frame, int end)
    {
        int sum = 0;
        for (int i = 1; i < end; i++) sum += frame[i];
        return (byte)sum;
    }

    static byte[] Frame(byte cmd, int frameId, byte[] data)
    {
        byte[] f = new byte[7 + data.Length];
        f[0] = 0xAA; f[1] = cmd; f[2] = (byte)frameId; f[3] = (byte)(frameId >> 8); f[4] = (byte)data.Length;
        data.CopyTo(f, 5);
        f[f.Length - 2] = Sum(f, f.Length - 2);
        f[f.Length - 1] = 0x55;
        return f;
    }

    static byte[] Handle(byte[] frame)
    {
        int frameId = frame[2] | frame[3] << 8;
        byte[] data = new byte[frame[4]];
        Array.Copy(frame, 5, data, 0, data.Length);
        switch (frame[1])
        {
            case 0x02:
                Log($"firmware version request -> {version}");
                return Frame(0x02, version, new byte[0]);
            case 0xF1:
                if (frameId != id || data.Length != 8)
                {
                    Log($"CAN id {frameId}: {Convert.ToHexString(data)} (not for motor {id})");
                    return null;
                }
                return Frame(0xF2, master, Command(data));
            default:
                Log($"unknown command 0x{frame[1]:X2}: {Convert.ToHexString(frame)}");
                return null;
        }
    }

    static bool IsSpecial(byte[] d, byte last)
    {
        for (int i = 0; i < 7; i++) if (d[i] != 0xFF) return false;
        return d[7] == last;
    }

    // Runs one CAN command and returns the motor's state reply (id, position 16 bits, velocity 12, torque 12).
    static byte[] Command(byte[] d)
    {
        string hex = Convert.ToHexString(d);
        if (IsSpecial(d, 0xFC)) { Step(0, 0, 0, 0, 0); motorMode = true; Log($"CAN {hex}: enter motor mode"); }
        else if (IsSpecial(d, 0xFD)) { Step(0, 0, 0, 0, 0); motorMode = false; torque = 0; Log($"CAN {hex}: exit motor mode (reset)"); }
        else if (IsSpecial(d, 0xFE)) { Step(0, 0, 0, 0, 0); position = 0; Log($"CAN {hex}: set zero position"); }
        else
        {
            double p = ToFloat(d[0] << 8 | d[1], PMin, PMax, 16);
            double v = ToFloat(d[2] << 4 | d[3] >> 4, VMin, VMax, 12);
            double kp = ToFloat((d[3] & 0xF) << 8 | d[4], 0, KpMax, 12);
            double kd = ToFloat(d[5] << 4 | d[6] >> 4, 0, KdMax, 12);
            double t = ToFloat((d[6] & 0xF) << 8 | d[7], TMin, TMax, 12);
            Step(p, v, kp, kd, t);
            Log($"CAN {hex}: p={p:F3} v={v:F3} kp={kp:F3} kd={kd:F3} t={t:F3}{(motorMode ? "" : " (not in motor mode)")}" +
                $" -> position {position:F3} velocity {velocity:F3} torque {torque:F3}");
        }
        int ps = ToUint(position, PMin, PMax, 16), vs = ToUint(velocity, VMin, VMax, 12), ts = ToUint(torque, TMin, TMax, 12);
        return new byte[] { (byte)id, (byte)(ps >> 8), (byte)ps, (byte)(vs >> 4), (byte)((vs & 0xF) << 4 | ts >> 8), (byte)ts };
    }

    // Advances the rotor from the last command to now under the impedance law torque = kp(p-pos) + kd(v-vel) + t.
    static void Step(double p, double v, double kp, double kd, double t)
    {
        double now = clock.Elapsed.TotalSeconds;
        double dt = Math.Min(now - lastStep, 0.1);
        lastStep = now;
        const double h = 0.0005;
        for (double done = 0; done < dt; done += h)
        {
            torque = motorMode ? Math.Clamp(kp * (p - position) + kd * (v - velocity) + t, TMin, TMax) : 0;
            velocity = Math.Clamp(velocity + (torque - Damping * velocity) / Inertia * h, VMin, VMax);
            position = Math.Clamp(position + velocity * h, PMin, PMax);
        }
    }

    static double ToFloat(int x, double min, double max, int bits) => x * (max - min) / ((1 << bits) - 1) + min;

    static int ToUint(double x, double min, double max, int bits) =>
        (int)((Math.Clamp(x, min, max) - min) * ((1 << bits) - 1) / (max - min));
}
