// Stand-in for Microsoft SQL Server: writes TDS response tokens (ENVCHANGE, LOGINACK, COLMETADATA, ROW, DONE*, ERROR).
using System.Buffers.Binary;
using System.Numerics;
using System.Text;

namespace TdsServer;

/// <summary>
/// Result columns can only take these kinds. There is none for types such as uniqueidentifier,
/// date, datetimeoffset or money, which SQL Server can return.
/// </summary>
public enum ColKind { NVarChar, NVarCharMax, TinyInt, SmallInt, Int, BigInt, Decimal, DateTime, DateTime2, Time, Bit, Real, Float, VarBinary, VarBinaryMax }

public sealed class Column
{
    public string Name;
    public ColKind Kind;
    public int Size;          // nvarchar/varbinary: max length in bytes
    public byte Precision;
    public byte Scale;
}

public sealed class TokenWriter
{
    public const byte DoneToken = 0xFD, DoneProcToken = 0xFE, DoneInProcToken = 0xFF;
    public const ushort DoneMore = 0x0001, DoneError = 0x0002, DoneCount = 0x0010, DoneAttn = 0x0020;
    public const ushort CmdSelect = 0xC1, CmdExecute = 0xE0;

    // SQL_Latin1_General_CP1_CI_AS
    public static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };

    readonly MemoryStream _ms = new MemoryStream();

    public byte[] ToArray() => _ms.ToArray();
    public void Append(byte[] tokens) => _ms.Write(tokens, 0, tokens.Length);

    void B(byte v) => _ms.WriteByte(v);
    void U16(int v) { Span<byte> s = stackalloc byte[2]; BinaryPrimitives.WriteUInt16LittleEndian(s, (ushort)v); _ms.Write(s); }
    void I32(int v) { Span<byte> s = stackalloc byte[4]; BinaryPrimitives.WriteInt32LittleEndian(s, v); _ms.Write(s); }
    void I64(long v) { Span<byte> s = stackalloc byte[8]; BinaryPrimitives.WriteInt64LittleEndian(s, v); _ms.Write(s); }
    void Raw(byte[] b) => _ms.Write(b, 0, b.Length);
    void BVarChar(string s) { B((byte)s.Length); Raw(Encoding.Unicode.GetBytes(s)); }
    void UsVarChar(string s) { U16(s.Length); Raw(Encoding.Unicode.GetBytes(s)); }

    // Writes a token whose body starts with a USHORT length, filled by body().
    void Sized(byte token, Action body)
    {
        B(token);
        long lenAt = _ms.Position;
        U16(0);
        body();
        long end = _ms.Position;
        _ms.Position = lenAt;
        U16((int)(end - lenAt - 2));
        _ms.Position = end;
    }

    public void EnvChangeString(byte type, string newValue, string oldValue) =>
        Sized(0xE3, () => { B(type); BVarChar(newValue); BVarChar(oldValue); });

    public void EnvChangeCollation(byte[] collation) =>
        Sized(0xE3, () => { B(7); B((byte)collation.Length); Raw(collation); B(0); });

    public void LoginAck(string progName, byte major, byte minor, ushort build) =>
        Sized(0xAD, () =>
        {
            B(1);                                  // SQL_TSQL
            // LOGINACK always names TDS 7.4, whatever version the client's LOGIN7 asked for, while
            // SQL Server answers with the version it agreed to.
            Raw(new byte[] { 0x74, 0x00, 0x00, 0x04 }); // TDS 7.4
            BVarChar(progName);
            B(major); B(minor); B((byte)(build >> 8)); B((byte)build);
        });

    public void Done(byte token, ushort status, ushort curCmd, long rowCount)
    {
        B(token); U16(status); U16(curCmd); I64(rowCount);
    }

    public void ReturnStatus(int value) { B(0x79); I32(value); }

    public void Error(int number, byte state, byte severity, string message, string procName, int line) =>
        Sized(0xAA, () =>
        {
            I32(number); B(state); B(severity);
            UsVarChar(message.Length > 4000 ? message.Substring(0, 4000) : message);
            // The server name in every error is the fixed text TdsServer rather than the name of
            // the server.
            BVarChar("TdsServer");
            BVarChar(procName.Length > 128 ? procName.Substring(0, 128) : procName);
            I32(line);
        });

    public void ColMetadata(IReadOnlyList<Column> cols)
    {
        B(0x81);
        U16(cols.Count);
        foreach (var c in cols)
        {
            I32(0);                                // user type
            // Every result column is flagged nullable, while SQL Server sets that flag only for
            // columns that allow NULL.
            U16(0x0009);                           // nullable, updatability unknown
            switch (c.Kind)
            {
                case ColKind.NVarChar: B(0xE7); U16(c.Size); Raw(Collation); break;
                case ColKind.NVarCharMax: B(0xE7); U16(0xFFFF); Raw(Collation); break;
                case ColKind.VarBinary: B(0xA5); U16(c.Size); break;
                case ColKind.VarBinaryMax: B(0xA5); U16(0xFFFF); break;
                case ColKind.TinyInt: B(0x26); B(1); break;
                case ColKind.SmallInt: B(0x26); B(2); break;
                case ColKind.Int: B(0x26); B(4); break;
                case ColKind.BigInt: B(0x26); B(8); break;
                case ColKind.Bit: B(0x68); B(1); break;
                case ColKind.Real: B(0x6D); B(4); break;
                case ColKind.Float: B(0x6D); B(8); break;
                case ColKind.DateTime: B(0x6F); B(8); break;
                // datetime2 and time columns always declare scale 7, whereas SQL Server sends each
                // column's own scale.
                case ColKind.DateTime2: B(0x2A); B(7); break;
                case ColKind.Time: B(0x29); B(7); break;
                case ColKind.Decimal: B(0x6A); B(17); B(c.Precision); B(c.Scale); break;
            }
            BVarChar(c.Name.Length > 128 ? c.Name.Substring(0, 128) : c.Name);
        }
    }

    public void Row(IReadOnlyList<Column> cols, object[] values)
    {
        B(0xD1);
        for (int i = 0; i < cols.Count; i++) Value(cols[i], values[i]);
    }

    static readonly DateTime Base1900 = new DateTime(1900, 1, 1);

    void Value(Column c, object v)
    {
        bool isNull = v == null || v is DBNull;
        switch (c.Kind)
        {
            case ColKind.NVarChar:
                if (isNull) { U16(0xFFFF); break; }
                { var b = Encoding.Unicode.GetBytes(Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture)); U16(b.Length); Raw(b); }
                break;
            case ColKind.NVarCharMax:
                Plp(isNull ? null : Encoding.Unicode.GetBytes(Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture)));
                break;
            case ColKind.VarBinary:
                if (isNull) { U16(0xFFFF); break; }
                { var b = (byte[])v; U16(b.Length); Raw(b); }
                break;
            case ColKind.VarBinaryMax:
                Plp(isNull ? null : (byte[])v);
                break;
            case ColKind.TinyInt:
                if (isNull) { B(0); break; }
                B(1); B(Convert.ToByte(v));
                break;
            case ColKind.SmallInt:
                if (isNull) { B(0); break; }
                B(2); U16(Convert.ToInt16(v));
                break;
            case ColKind.Int:
                if (isNull) { B(0); break; }
                B(4); I32(Convert.ToInt32(v));
                break;
            case ColKind.BigInt:
                if (isNull) { B(0); break; }
                B(8); I64(Convert.ToInt64(v));
                break;
            case ColKind.Bit:
                if (isNull) { B(0); break; }
                B(1); B(Convert.ToBoolean(v) ? (byte)1 : (byte)0);
                break;
            case ColKind.Real:
                if (isNull) { B(0); break; }
                B(4); I32(BitConverter.SingleToInt32Bits(Convert.ToSingle(v)));
                break;
            case ColKind.Float:
                if (isNull) { B(0); break; }
                B(8); I64(BitConverter.DoubleToInt64Bits(Convert.ToDouble(v)));
                break;
            case ColKind.DateTime:
            {
                if (isNull) { B(0); break; }
                var d = (DateTime)v;
                int days = (d.Date - Base1900).Days;
                long ticks = (long)Math.Round(d.TimeOfDay.Ticks / 10000.0 * 0.3);
                if (ticks >= 25920000) { days++; ticks -= 25920000; }
                B(8); I32(days); I32((int)ticks);
                break;
            }
            case ColKind.DateTime2:
            {
                if (isNull) { B(0); break; }
                var d = (DateTime)v;
                B(8); Time7(d.TimeOfDay.Ticks);
                int days = (int)(d.Date.Ticks / TimeSpan.TicksPerDay);
                B((byte)days); B((byte)(days >> 8)); B((byte)(days >> 16));
                break;
            }
            case ColKind.Time:
                if (isNull) { B(0); break; }
                B(5); Time7(((TimeSpan)v).Ticks);
                break;
            case ColKind.Decimal:
            {
                if (isNull) { B(0); break; }
                var bits = decimal.GetBits(Convert.ToDecimal(v));
                var mag = new BigInteger((uint)bits[0]) | (new BigInteger((uint)bits[1]) << 32) | (new BigInteger((uint)bits[2]) << 64);
                int scale = (bits[3] >> 16) & 0xFF;
                bool neg = bits[3] < 0;
                while (scale < c.Scale) { mag *= 10; scale++; }
                while (scale > c.Scale) { mag = (mag + 5) / 10; scale--; }
                var data = new byte[16];
                mag.TryWriteBytes(data, out _, isUnsigned: true);
                B(17); B(neg && !mag.IsZero ? (byte)0 : (byte)1); Raw(data);
                break;
            }
        }
    }

    void Time7(long ticks)
    {
        for (int i = 0; i < 5; i++) B((byte)(ticks >> (8 * i)));
    }

    void Plp(byte[] data)
    {
        if (data == null) { I64(-1); return; }
        I64(data.Length);
        if (data.Length > 0) { I32(data.Length); Raw(data); }
        I32(0);
    }
}
