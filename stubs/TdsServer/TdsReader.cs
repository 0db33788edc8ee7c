// Stand-in for Microsoft SQL Server: reads client requests (RPC calls and their typed parameters).
using System.Buffers.Binary;
using System.Numerics;
using System.Text;

namespace TdsServer;

public sealed class TdsReader
{
    readonly byte[] _b;
    public int Pos;

    public TdsReader(byte[] b) { _b = b; }

    public bool AtEnd => Pos >= _b.Length;
    public byte PeekByte() => _b[Pos];
    public byte Byte() => _b[Pos++];
    public ushort UShort() { var v = BinaryPrimitives.ReadUInt16LittleEndian(_b.AsSpan(Pos)); Pos += 2; return v; }
    public int Int() { var v = BinaryPrimitives.ReadInt32LittleEndian(_b.AsSpan(Pos)); Pos += 4; return v; }
    public uint UInt() { var v = BinaryPrimitives.ReadUInt32LittleEndian(_b.AsSpan(Pos)); Pos += 4; return v; }
    public long Long() { var v = BinaryPrimitives.ReadInt64LittleEndian(_b.AsSpan(Pos)); Pos += 8; return v; }
    public ulong ULong() { var v = BinaryPrimitives.ReadUInt64LittleEndian(_b.AsSpan(Pos)); Pos += 8; return v; }
    public byte[] Bytes(int n) { var v = _b.AsSpan(Pos, n).ToArray(); Pos += n; return v; }
    public string Chars(int n) { var v = Encoding.Unicode.GetString(_b, Pos, n * 2); Pos += n * 2; return v; }

    // TDS 7.2+ requests start with ALL_HEADERS (total length includes its own 4 bytes).
    public void SkipAllHeaders()
    {
        if (_b.Length - Pos < 4) return;
        int total = BinaryPrimitives.ReadInt32LittleEndian(_b.AsSpan(Pos));
        if (total >= 4 && total <= _b.Length - Pos) Pos += total;
    }

    // Reads TYPE_INFO followed by the value of an RPC parameter; returns the value (DBNull for NULL).
    public object TypedValue()
    {
        byte type = Byte();
        switch (type)
        {
            case 0x1F: return DBNull.Value;                       // NULLTYPE
            case 0x30: return Byte();                             // TINYINT
            case 0x32: return Byte() != 0;                        // BIT
            case 0x34: return (short)UShort();                    // SMALLINT
            case 0x38: return Int();                              // INT
            case 0x7F: return Long();                             // BIGINT
            case 0x3A: return SmallDateTime();                   // SMALLDATETIME
            case 0x3D: return DateTimeValue();                   // DATETIME
            case 0x3B: return (double)BitConverter.Int32BitsToSingle(Int()); // REAL
            case 0x3E: return BitConverter.Int64BitsToDouble(Long());       // FLOAT
            case 0x3C: return Money(8);                           // MONEY
            case 0x7A: return Money(4);                           // SMALLMONEY
            case 0x24:                                            // UNIQUEIDENTIFIER
            {
                Byte();
                int len = Byte();
                return len == 0 ? DBNull.Value : new Guid(Bytes(16)).ToString();
            }
            case 0x26:                                            // INTN
            {
                Byte();
                int len = Byte();
                return len switch
                {
                    0 => DBNull.Value,
                    1 => Byte(),
                    2 => (short)UShort(),
                    4 => Int(),
                    8 => Long(),
                    _ => throw new InvalidDataException("INTN length " + len)
                };
            }
            case 0x68:                                            // BITN
            {
                Byte();
                int len = Byte();
                return len == 0 ? DBNull.Value : Byte() != 0;
            }
            case 0x6D:                                            // FLTN
            {
                Byte();
                int len = Byte();
                return len switch
                {
                    0 => DBNull.Value,
                    4 => (double)BitConverter.Int32BitsToSingle(Int()),
                    _ => BitConverter.Int64BitsToDouble(Long())
                };
            }
            case 0x6E:                                            // MONEYN
            {
                Byte();
                int len = Byte();
                return len == 0 ? DBNull.Value : Money(len);
            }
            case 0x6F:                                            // DATETIMN
            {
                Byte();
                int len = Byte();
                return len == 0 ? DBNull.Value : len == 4 ? SmallDateTime() : DateTimeValue();
            }
            case 0x6A:
            case 0x6C:                                            // DECIMALN / NUMERICN
            {
                Byte();
                Byte();                                           // precision
                byte scale = Byte();
                int len = Byte();
                if (len == 0) return DBNull.Value;
                bool positive = Byte() == 1;
                var mag = new BigInteger(Bytes(len - 1), isUnsigned: true);
                if (!positive) mag = -mag;
                return ToDecimal(mag, scale);
            }
            case 0x28:                                            // DATE
            {
                int len = Byte();
                return len == 0 ? DBNull.Value : DateOnlyDays();
            }
            case 0x29:                                            // TIME
            {
                byte scale = Byte();
                int len = Byte();
                return len == 0 ? DBNull.Value : TimeOfDay(len, scale);
            }
            case 0x2A:                                            // DATETIME2
            {
                byte scale = Byte();
                int len = Byte();
                if (len == 0) return DBNull.Value;
                var t = TimeOfDay(len - 3, scale);
                return DateOnlyDays() + t;
            }
            case 0x2B:                                            // DATETIMEOFFSET (sent as UTC)
            {
                byte scale = Byte();
                int len = Byte();
                if (len == 0) return DBNull.Value;
                var t = TimeOfDay(len - 5, scale);
                var utc = DateOnlyDays() + t;
                short offsetMin = (short)UShort();
                // The offset only shifts the time and is then dropped, so the result is a plain
                // DateTime, while SQL Server keeps a datetimeoffset value together with its
                // offset.
                return utc.AddMinutes(offsetMin);
            }
            case 0xA5:
            case 0xAD:                                            // VARBINARY / BINARY
            {
                ushort max = UShort();
                if (max == 0xFFFF) return Plp() is byte[] p ? p : DBNull.Value;
                ushort len = UShort();
                return len == 0xFFFF ? DBNull.Value : Bytes(len);
            }
            case 0xA7:
            case 0xAF:                                            // VARCHAR / CHAR
            {
                ushort max = UShort();
                Bytes(5);                                         // collation
                byte[] raw = max == 0xFFFF ? Plp() : ShortBytes();
                // The collation bytes are skipped and every char or varchar parameter is decoded
                // as Latin-1, whereas SQL Server decodes it with the code page of the collation
                // sent.
                return raw == null ? DBNull.Value : Encoding.Latin1.GetString(raw);
            }
            case 0xE7:
            case 0xEF:                                            // NVARCHAR / NCHAR
            {
                ushort max = UShort();
                Bytes(5);
                byte[] raw = max == 0xFFFF ? Plp() : ShortBytes();
                return raw == null ? DBNull.Value : Encoding.Unicode.GetString(raw);
            }
            case 0x22:
            case 0x23:
            case 0x63:                                            // IMAGE / TEXT / NTEXT
            {
                Int();
                if (type != 0x22) Bytes(5);
                int len = Int();
                if (len < 0) return DBNull.Value;
                byte[] raw = Bytes(len);
                return type == 0x22 ? raw : type == 0x23 ? Encoding.Latin1.GetString(raw) : Encoding.Unicode.GetString(raw);
            }
            case 0xF1:                                            // XML
            {
                if (Byte() != 0)
                {
                    // The XML schema collection names are read and discarded, while SQL Server
                    // validates typed XML against that collection.
                    Chars(Byte()); Chars(Byte()); Chars(UShort());
                }
                byte[] raw = Plp();
                return raw == null ? DBNull.Value : Encoding.Unicode.GetString(raw);
            }
            default:
                // Types not listed here, such as table-valued or sql_variant parameters, end the
                // request with an error, while SQL Server accepts them.
                throw new InvalidDataException($"parameter type 0x{type:X2} is not supported");
        }
    }

    byte[] ShortBytes()
    {
        ushort len = UShort();
        return len == 0xFFFF ? null : Bytes(len);
    }

    byte[] Plp()
    {
        ulong total = ULong();
        if (total == ulong.MaxValue) return null;
        var ms = new MemoryStream();
        while (true)
        {
            int chunk = Int();
            if (chunk == 0) break;
            ms.Write(_b, Pos, chunk);
            Pos += chunk;
        }
        return ms.ToArray();
    }

    static readonly DateTime Base1900 = new DateTime(1900, 1, 1);

    DateTime DateTimeValue()
    {
        int days = Int();
        uint ticks = UInt();
        return Base1900.AddDays(days).AddMilliseconds(Math.Round(ticks * 10 / 3.0));
    }

    DateTime SmallDateTime()
    {
        ushort days = UShort();
        ushort minutes = UShort();
        return Base1900.AddDays(days).AddMinutes(minutes);
    }

    decimal Money(int len)
    {
        long v = len == 4 ? Int() : ((long)Int() << 32) | UInt();
        return v / 10000m;
    }

    DateTime DateOnlyDays()
    {
        int days = _b[Pos] | (_b[Pos + 1] << 8) | (_b[Pos + 2] << 16);
        Pos += 3;
        return DateTime.MinValue.AddDays(days);
    }

    TimeSpan TimeOfDay(int len, byte scale)
    {
        long v = 0;
        for (int i = 0; i < len; i++) v |= (long)_b[Pos + i] << (8 * i);
        Pos += len;
        for (int i = scale; i < 7; i++) v *= 10;
        return TimeSpan.FromTicks(v);
    }

    static decimal ToDecimal(BigInteger value, int scale)
    {
        // Values with more than 28 digits of scale, or beyond decimal's range, lose trailing
        // digits by integer division, so they are truncated rather than rounded. For example,
        // 1.23456789012345678901234567890 (scale 29) becomes 1.2345678901234567890123456789 (scale
        // 28). SQL Server keeps up to 38 digits.
        while (scale > 28 || BigInteger.Abs(value) > new BigInteger(decimal.MaxValue))
        {
            if (scale == 0) throw new OverflowException("decimal parameter out of range");
            value /= 10;
            scale--;
        }
        return DecimalFrom(value, scale);
    }

    static decimal DecimalFrom(BigInteger value, int scale)
    {
        bool neg = value.Sign < 0;
        var mag = BigInteger.Abs(value);
        var bytes = new byte[12];
        mag.TryWriteBytes(bytes, out _, isUnsigned: true);
        int lo = BitConverter.ToInt32(bytes, 0), mid = BitConverter.ToInt32(bytes, 4), hi = BitConverter.ToInt32(bytes, 8);
        return new decimal(lo, mid, hi, neg, (byte)scale);
    }
}

// One RPC call of a request: the procedure's well-known id and its parameters in order.
public sealed class RpcRequest
{
    public int ProcId;
    public List<(string name, object value)> Params = new List<(string, object)>();

    public static List<RpcRequest> ParseAll(byte[] msg)
    {
        var r = new TdsReader(msg);
        r.SkipAllHeaders();
        var list = new List<RpcRequest>();
        while (!r.AtEnd)
        {
            var req = new RpcRequest();
            ushort nameLen = r.UShort();
            // Calls that name the procedure instead of giving its numeric id are rejected, though
            // SQL Server also runs RPCs called by name.
            if (nameLen != 0xFFFF) throw new InvalidDataException("procedures are called by id only (sp_executesql)");
            req.ProcId = r.UShort();
            r.UShort();                                           // option flags
            while (!r.AtEnd)
            {
                byte b = r.PeekByte();
                if (b == 0x80 || b == 0xFF || b == 0xFE)         // batch separator: next call follows
                {
                    r.Byte();
                    break;
                }
                string name = r.Chars(r.Byte());
                // The status byte, which marks output parameters, is discarded here.
                r.Byte();                                         // status flags
                req.Params.Add((name, r.TypedValue()));
            }
            list.Add(req);
        }
        return list;
    }
}
