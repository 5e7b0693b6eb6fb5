// Stands in for SQL Server's network layer: TDS 7.4 (MS-TDS) packets, PRELOGIN, LOGIN7, RPC and
// transaction-manager requests, response tokens and the wire encoding of SQL Server's data types.
using System.Numerics;
using System.Text;

namespace SqlServerStandIn;

/// <summary>A SQL Server data type: name (lower case), length (chars or bytes, -1 = max), precision, scale.</summary>
public sealed class SqlType
{
    public string Name; public int Length; public byte Precision, Scale;
    internal byte Wire; internal int CodePage = 1252;   // how an incoming value of this type is framed on the wire
    public SqlType(string name, int length = 0, byte precision = 0, byte scale = 0) { Name = name; Length = length; Precision = precision; Scale = scale; }
    public static readonly SqlType Int = new("int"), BigInt = new("bigint"), Bit = new("bit"), NVarCharMax = new("nvarchar", -1),
        DateTime = new("datetime"), Float = new("float"), Decimal38 = new("decimal", 0, 38, 0), Guid = new("uniqueidentifier");
    public bool IsString => Name is "varchar" or "nvarchar" or "char" or "nchar" or "text" or "ntext" or "xml" or "sysname";
    public bool IsBinary => Name is "varbinary" or "binary" or "image" or "timestamp" or "rowversion";
    public bool IsInteger => Name is "int" or "bigint" or "smallint" or "tinyint";
    public bool IsNumeric => IsInteger || Name is "decimal" or "numeric" or "money" or "smallmoney" or "float" or "real" or "bit";
    public bool IsDate => Name is "datetime" or "datetime2" or "smalldatetime" or "date" or "time" or "datetimeoffset";
    public bool IsMax => Length < 0 || Name is "text" or "ntext" or "image" or "xml";
    public override string ToString() => Name switch
    {
        "decimal" or "numeric" => $"{Name}({Precision},{Scale})",
        _ when IsString || IsBinary => Length == 0 || Name is "text" or "ntext" or "image" or "xml" ? Name : Length < 0 ? Name + "(max)" : $"{Name}({Length})",
        _ => Name,
    };
}

public sealed class Column { public string Name; public SqlType Type; }

public sealed class TdsMessage { public byte Type, Status; public byte[] Data; }

public sealed class RpcParam { public string Name; public bool Output; public SqlType Type; public object Value; }
public sealed class RpcCall { public string Name; public int ProcId; public List<RpcParam> Params = new(); }

/// <summary>Reads little-endian values from a request.</summary>
public sealed class TdsReader
{
    readonly byte[] d; public int Pos;
    public TdsReader(byte[] data, int pos = 0) { d = data; Pos = pos; }
    public bool More => Pos < d.Length;
    public byte Peek => d[Pos];
    public byte Byte() => d[Pos++];
    public ushort UShort() { var v = BitConverter.ToUInt16(d, Pos); Pos += 2; return v; }
    public int Int() { var v = BitConverter.ToInt32(d, Pos); Pos += 4; return v; }
    public long Long() { var v = BitConverter.ToInt64(d, Pos); Pos += 8; return v; }
    public byte[] Bytes(int n) { var v = d.AsSpan(Pos, n).ToArray(); Pos += n; return v; }
    public string Unicode(int chars) { var s = Encoding.Unicode.GetString(d, Pos, chars * 2); Pos += chars * 2; return s; }
    public string BVarChar() => Unicode(Byte());
    public string UsVarChar() => Unicode(UShort());
    public void SkipAllHeaders() { if (d.Length >= 4) { int total = BitConverter.ToInt32(d, Pos); if (total >= 4 && total <= d.Length) Pos += total; } }

    public SqlType TypeInfo()
    {
        byte t = Byte();
        SqlType F(string n, byte wire) => new SqlType(n) { Wire = wire };
        switch (t)
        {
            case 0x1F: return new SqlType("int") { Wire = 0 };                       // NULLTYPE
            case 0x30: return new SqlType("tinyint") { Wire = 1 };
            case 0x32: return new SqlType("bit") { Wire = 1 };
            case 0x34: return new SqlType("smallint") { Wire = 2 };
            case 0x38: return new SqlType("int") { Wire = 4 };
            case 0x7F: return new SqlType("bigint") { Wire = 8 };
            case 0x3B: return new SqlType("real") { Wire = 4 };
            case 0x3E: return new SqlType("float") { Wire = 8 };
            case 0x3C: return new SqlType("money") { Wire = 8 };
            case 0x7A: return new SqlType("smallmoney") { Wire = 4 };
            case 0x3D: return new SqlType("datetime") { Wire = 8 };
            case 0x3A: return new SqlType("smalldatetime") { Wire = 4 };
            case 0x26: { int n = Byte(); return F(n switch { 1 => "tinyint", 2 => "smallint", 8 => "bigint", _ => "int" }, 0x80); }
            case 0x68: Byte(); return F("bit", 0x80);
            case 0x6D: return F(Byte() == 4 ? "real" : "float", 0x80);
            case 0x6E: return F(Byte() == 4 ? "smallmoney" : "money", 0x80);
            case 0x6F: return F(Byte() == 4 ? "smalldatetime" : "datetime", 0x80);
            case 0x24: Byte(); return F("uniqueidentifier", 0x80);
            case 0x6A: case 0x6C: case 0x37: case 0x3F: { Byte(); var p = Byte(); var s = Byte(); return new SqlType("decimal", 0, p, s) { Wire = 0x80 }; }
            case 0x28: return F("date", 0x80);
            case 0x29: return new SqlType("time", 0, 0, Byte()) { Wire = 0x80 };
            case 0x2A: return new SqlType("datetime2", 0, 0, Byte()) { Wire = 0x80 };
            case 0x2B: return new SqlType("datetimeoffset", 0, 0, Byte()) { Wire = 0x80 };
            case 0x2F: case 0x27: case 0x2D: case 0x25:
                { int n = Byte(); return new SqlType(t is 0x2D or 0x25 ? "varbinary" : "varchar", n) { Wire = 0x81 }; }
            case 0xA5: case 0xAD: { int n = UShort(); return new SqlType(t == 0xA5 ? "varbinary" : "binary", n == 0xFFFF ? -1 : n) { Wire = (byte)(n == 0xFFFF ? 0xF0 : 0x82) }; }
            case 0xA7: case 0xAF: case 0xE7: case 0xEF:
                {
                    int n = UShort(); var coll = Bytes(5); bool uni = t is 0xE7 or 0xEF;
                    var name = (uni ? "n" : "") + (t is 0xAF or 0xEF ? "char" : "varchar");
                    return new SqlType(name, n == 0xFFFF ? -1 : uni ? n / 2 : n) { Wire = (byte)(n == 0xFFFF ? 0xF0 : 0x82), CodePage = CodePageOf(coll) };
                }
            case 0x22: case 0x23: case 0x63:
                {
                    Int(); int cp = 1252; if (t != 0x22) cp = CodePageOf(Bytes(5));
                    return new SqlType(t == 0x22 ? "image" : t == 0x23 ? "text" : "ntext") { Wire = 0x84, CodePage = cp };
                }
            case 0xF1:
                if (Byte() != 0) { BVarChar(); BVarChar(); UsVarChar(); }
                return new SqlType("xml") { Wire = 0xF0 };
            case 0x62: Int(); return new SqlType("sql_variant") { Wire = 0x85 };
            // Types that this switch does not list, such as table-valued parameters and CLR
            // user-defined types, end the request with this exception, whereas SQL Server accepts
            // them as RPC parameters.
            default: throw new InvalidDataException($"TDS type 0x{t:X2} is not supported by the stand-in");
        }
    }

    static int CodePageOf(byte[] coll)
    {
        // Only a handful of locale ids are mapped to a code page, and every other locale falls
        // back to 1252, whereas SQL Server takes the code page from any collation, for example 932
        // for Japanese collations.
        int sortId = coll[4], lcid = coll[0] | (coll[1] << 8) | ((coll[2] & 0x0F) << 16);
        if (sortId is 52 or 51 or 53 or 54 or 55 or 56) return 1252;
        return lcid switch { 0x0405 or 0x0415 or 0x040E => 1250, 0x0419 => 1251, 0x0408 => 1253, _ => 1252 };
    }

    public object Value(SqlType t)
    {
        switch (t.Wire)
        {
            case 0: return DBNull.Value;
            case 1: case 2: case 4: case 8: return Decode(t, Bytes(t.Wire));
            case 0x80: { int n = Byte(); return n == 0 ? DBNull.Value : Decode(t, Bytes(n)); }
            case 0x81: { int n = Byte(); return n == 0xFF ? DBNull.Value : Decode(t, Bytes(n)); }
            case 0x82: { int n = UShort(); return n == 0xFFFF ? DBNull.Value : Decode(t, Bytes(n)); }
            case 0x84: { int n = Int(); return n == -1 ? DBNull.Value : Decode(t, Bytes(n)); }
            case 0x85:
                {
                    int n = Int(); if (n == 0) return DBNull.Value;
                    int end = Pos + n; var inner = TypeInfoOfVariant(); var v = Decode(inner, Bytes(end - Pos)); Pos = end; return v;
                }
            case 0xF0:
                {
                    ulong total = (ulong)Long(); if (total == ulong.MaxValue) return DBNull.Value;
                    var ms = new MemoryStream();
                    for (int n = Int(); n != 0; n = Int()) ms.Write(Bytes(n));
                    return Decode(t, ms.ToArray());
                }
        }
        throw new InvalidDataException("bad wire kind");
    }

    SqlType TypeInfoOfVariant()
    {
        byte t = Byte(); int props = Byte();
        switch (t)
        {
            case 0x30: return new SqlType("tinyint");
            case 0x32: return new SqlType("bit");
            case 0x34: return new SqlType("smallint");
            case 0x38: return new SqlType("int");
            case 0x7F: return new SqlType("bigint");
            case 0x3B: return new SqlType("real");
            case 0x3E: return new SqlType("float");
            case 0x3C: return new SqlType("money");
            case 0x7A: return new SqlType("smallmoney");
            case 0x3D: return new SqlType("datetime");
            case 0x3A: return new SqlType("smalldatetime");
            case 0x24: return new SqlType("uniqueidentifier");
            case 0x28: return new SqlType("date");
            case 0x29: case 0x2A: case 0x2B: return new SqlType(t == 0x29 ? "time" : t == 0x2A ? "datetime2" : "datetimeoffset", 0, 0, Byte());
            case 0x6A: case 0x6C: { var p = Byte(); var s = Byte(); return new SqlType("decimal", 0, p, s); }
            case 0xA5: case 0xAD: UShort(); return new SqlType("varbinary");
            case 0xA7: case 0xAF: { UShort(); var c = Bytes(5); return new SqlType("varchar") { CodePage = CodePageOf(c) }; }
            case 0xE7: case 0xEF: UShort(); Bytes(5); return new SqlType("nvarchar");
        }
        Pos += props; return new SqlType("varbinary");
    }

    static readonly DateTime Base1900 = new(1900, 1, 1);

    public static object Decode(SqlType t, byte[] b)
    {
        switch (t.Name)
        {
            case "tinyint": return b[0];
            case "smallint": return BitConverter.ToInt16(b);
            case "int": return b.Length == 8 ? (int)BitConverter.ToInt64(b) : BitConverter.ToInt32(b);
            case "bigint": return BitConverter.ToInt64(b);
            case "bit": return b[0] != 0;
            case "real": return b.Length == 8 ? (float)BitConverter.ToDouble(b) : BitConverter.ToSingle(b);
            case "float": return b.Length == 4 ? BitConverter.ToSingle(b) : BitConverter.ToDouble(b);
            case "money": case "smallmoney":
                return b.Length == 4 ? BitConverter.ToInt32(b) / 10000m : (((long)BitConverter.ToInt32(b, 0) << 32) | BitConverter.ToUInt32(b, 4)) / 10000m;
            case "datetime": case "smalldatetime":
                if (b.Length == 4) return Base1900.AddDays(BitConverter.ToUInt16(b, 0)).AddMinutes(BitConverter.ToUInt16(b, 2));
                return Base1900.AddDays(BitConverter.ToInt32(b, 0)).AddTicks((long)Math.Round(BitConverter.ToUInt32(b, 4) * 10_000_000.0 / 300));
            case "uniqueidentifier": return new Guid(b);
            case "decimal": case "numeric":
                {
                    var mag = new BigInteger(b.AsSpan(1), isUnsigned: true);
                    if (b[0] == 0) mag = -mag;
                    return (decimal)mag / Pow10(t.Scale);
                }
            case "date": return new DateTime(1, 1, 1).AddDays(b[0] | (b[1] << 8) | (b[2] << 16));
            case "time": return new TimeSpan(TimeTicks(b, 0, b.Length, t.Scale));
            case "datetime2": { int tl = b.Length - 3; return new DateTime(1, 1, 1).AddDays(b[tl] | (b[tl + 1] << 8) | (b[tl + 2] << 16)).AddTicks(TimeTicks(b, 0, tl, t.Scale)); }
            case "datetimeoffset":
                {
                    int tl = b.Length - 5; var utc = new DateTime(1, 1, 1).AddDays(b[tl] | (b[tl + 1] << 8) | (b[tl + 2] << 16)).AddTicks(TimeTicks(b, 0, tl, t.Scale));
                    var off = TimeSpan.FromMinutes(BitConverter.ToInt16(b, tl + 3));
                    return new DateTimeOffset(utc + off, off);
                }
            case "nvarchar": case "nchar": case "ntext": case "xml": case "sysname": return Encoding.Unicode.GetString(b);
            case "varchar": case "char": case "text": return Encoding.GetEncoding(t.CodePage).GetString(b);
            default: return b;
        }
    }

    static long TimeTicks(byte[] b, int off, int len, int scale)
    {
        long v = 0; for (int i = len - 1; i >= 0; i--) v = (v << 8) | b[off + i];
        for (int i = scale; i < 7; i++) v *= 10;
        return v;
    }

    internal static decimal Pow10(int n) { decimal r = 1; for (int i = 0; i < n; i++) r *= 10; return r; }

    public List<RpcCall> Rpc()
    {
        var calls = new List<RpcCall>();
        SkipAllHeaders();
        while (More)
        {
            var c = new RpcCall();
            int n = UShort();
            if (n == 0xFFFF) c.ProcId = UShort(); else c.Name = Unicode(n);
            // The option flags are read and dropped, so a call marked WITH RECOMPILE or asking to
            // leave out result metadata runs as an ordinary call here, whereas SQL Server acts on
            // those flags.
            UShort(); // option flags
            while (More && Peek is not (0x80 or 0xFE or 0xFF))
            {
                var p = new RpcParam { Name = BVarChar() };
                // Only the by-reference bit of the status byte is kept. The default-value bit,
                // which tells SQL Server to use the parameter's declared default, is ignored here,
                // and the value sent with the parameter is used.
                p.Output = (Byte() & 1) != 0;
                p.Type = TypeInfo();
                p.Value = Value(p.Type);
                c.Params.Add(p);
            }
            if (More) Byte();
            calls.Add(c);
        }
        return calls;
    }
}

/// <summary>Writes one response message as TDS packets, flushing full packets as it goes.</summary>
public sealed class TdsWriter
{
    readonly Stream net; byte[] buf; int pos = 8; byte packetId = 1; byte type = 4;
    public TdsWriter(Stream s, int packetSize = 4096) { net = s; buf = new byte[packetSize]; }
    public int PacketSize { set { if (value != buf.Length) buf = new byte[value]; } }
    public bool Empty => pos == 8;

    void Packet(bool last)
    {
        buf[0] = type; buf[1] = (byte)(last ? 1 : 0); buf[2] = (byte)(pos >> 8); buf[3] = (byte)pos;
        // Every packet carries the same fixed session id in its header, whereas SQL Server puts
        // each connection's own server process id there.
        buf[4] = 0; buf[5] = 0x33; buf[6] = packetId++; buf[7] = 0;
        net.Write(buf, 0, pos); pos = 8;
        if (last) { net.Flush(); packetId = 1; }
    }
    public void End(byte messageType = 4) { type = messageType; Packet(true); type = 4; }

    public void B(byte b) { if (pos == buf.Length) Packet(false); buf[pos++] = b; }
    public void Bytes(ReadOnlySpan<byte> s) { foreach (var b in s) B(b); }
    public void UShort(int v) { B((byte)v); B((byte)(v >> 8)); }
    public void Int(int v) { for (int i = 0; i < 4; i++) B((byte)(v >> (8 * i))); }
    public void Long(long v) { for (int i = 0; i < 8; i++) B((byte)(v >> (8 * i))); }
    public void Unicode(string s) => Bytes(Encoding.Unicode.GetBytes(s));
    public void BVarChar(string s) { s ??= ""; if (s.Length > 255) s = s[..255]; B((byte)s.Length); Unicode(s); }
    public void UsVarChar(string s) { s ??= ""; if (s.Length > 65535) s = s[..65535]; UShort(s.Length); Unicode(s); }

    /// <summary>
    /// Every string column and output parameter is described with this one collation whatever the
    /// database's collation is, whereas SQL Server sends the collation each column actually has.
    /// </summary>
    public static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };   // SQL_Latin1_General_CP1_CI_AS

    // ---- tokens ----
    public void EnvChange(byte kind, string newValue, string oldValue)
    {
        var n = Encoding.Unicode.GetBytes(newValue ?? ""); var o = Encoding.Unicode.GetBytes(oldValue ?? "");
        B(0xE3); UShort(3 + n.Length + o.Length); B(kind); B((byte)(n.Length / 2)); Bytes(n); B((byte)(o.Length / 2)); Bytes(o);
    }
    public void EnvChangeBytes(byte kind, byte[] newValue, byte[] oldValue)
    {
        newValue ??= Array.Empty<byte>(); oldValue ??= Array.Empty<byte>();
        B(0xE3); UShort(3 + newValue.Length + oldValue.Length); B(kind); B((byte)newValue.Length); Bytes(newValue); B((byte)oldValue.Length); Bytes(oldValue);
    }
    public void Message(bool error, int number, byte state, byte severity, string text, string server, string proc, int line)
    {
        text ??= ""; if (text.Length > 4000) text = text[..4000];
        int len = 4 + 1 + 1 + 2 + text.Length * 2 + 1 + (server ?? "").Length * 2 + 1 + (proc ?? "").Length * 2 + 4;
        B((byte)(error ? 0xAA : 0xAB)); UShort(len); Int(number); B(state); B(severity); UsVarChar(text); BVarChar(server); BVarChar(proc); Int(line);
    }
    public void LoginAck(uint tdsVersion, string progName, byte major, byte minor, ushort build)
    {
        B(0xAD); UShort(1 + 4 + 1 + progName.Length * 2 + 4); B(1);
        B((byte)(tdsVersion >> 24)); B((byte)(tdsVersion >> 16)); B((byte)(tdsVersion >> 8)); B((byte)tdsVersion);
        BVarChar(progName); B(major); B(minor); B((byte)(build >> 8)); B((byte)build);
    }
    public void Done(byte token, int status, int curCmd, long count) { B(token); UShort(status); UShort(curCmd); Long(count); }
    public void ReturnStatus(int v) { B(0x79); Int(v); }
    public void ReturnValue(int ordinal, string name, SqlType t, object v)
    {
        B(0xAC); UShort(ordinal); BVarChar(name); B(1); Int(0); UShort(1); TypeInfo(t); Value(t, v);
    }
    public void ColMetadata(IList<Column> cols)
    {
        B(0x81); UShort(cols.Count);
        // Every column also goes out with user type 0 and the same flag word, so the identity and
        // computed flags SQL Server sets never reach the client.
        foreach (var c in cols) { Int(0); UShort(0x09); TypeInfo(c.Type); BVarChar(c.Name); }   // always nullable: Mono's SqlClient misreads NOT NULL variable-length columns
    }
    public void Row(IList<Column> cols, object[] values)
    {
        B(0xD1);
        for (int i = 0; i < cols.Count; i++) Value(cols[i].Type, values[i]);
    }

    static byte DecLen(int p) => (byte)(p <= 9 ? 5 : p <= 19 ? 9 : p <= 28 ? 13 : 17);
    static int TimeLen(int s) => s <= 2 ? 3 : s <= 4 ? 4 : 5;

    public void TypeInfo(SqlType t)
    {
        switch (t.Name)
        {
            case "tinyint": B(0x26); B(1); break;
            case "smallint": B(0x26); B(2); break;
            case "int": B(0x26); B(4); break;
            case "bigint": B(0x26); B(8); break;
            case "bit": B(0x68); B(1); break;
            case "decimal": case "numeric": B(0x6A); B(DecLen(t.Precision)); B(t.Precision); B(t.Scale); break;
            case "money": B(0x6E); B(8); break;
            case "smallmoney": B(0x6E); B(4); break;
            case "float": B(0x6D); B(8); break;
            case "real": B(0x6D); B(4); break;
            case "datetime": B(0x6F); B(8); break;
            case "smalldatetime": B(0x6F); B(4); break;
            case "date": B(0x28); break;
            case "time": B(0x29); B(t.Scale); break;
            case "datetime2": B(0x2A); B(t.Scale); break;
            case "datetimeoffset": B(0x2B); B(t.Scale); break;
            case "uniqueidentifier": B(0x24); B(16); break;
            default:
                if (t.IsBinary) { B(0xA5); UShort(t.Length > 0 && t.Length <= 8000 ? t.Length : 0xFFFF); }
                else { B(0xE7); UShort(t.Length > 0 && t.Length <= 4000 ? t.Length * 2 : 0xFFFF); Bytes(Collation); }
                break;
        }
    }

    static readonly DateTime Base1900 = new(1900, 1, 1);

    public void Value(SqlType t, object v)
    {
        bool nul = v == null || v is DBNull;
        switch (t.Name)
        {
            case "tinyint": case "smallint": case "int": case "bigint":
                {
                    int n = t.Name switch { "tinyint" => 1, "smallint" => 2, "int" => 4, _ => 8 };
                    if (nul) { B(0); break; }
                    long x = Convert.ToInt64(v is bool bb ? (bb ? 1 : 0) : v, System.Globalization.CultureInfo.InvariantCulture);
                    B((byte)n); for (int i = 0; i < n; i++) B((byte)(x >> (8 * i)));
                    break;
                }
            case "bit":
                if (nul) B(0); else { B(1); B((byte)(Values.ToBool(v) ? 1 : 0)); }
                break;
            case "decimal": case "numeric":
                {
                    if (nul) { B(0); break; }
                    decimal d = Math.Round(Convert.ToDecimal(v, System.Globalization.CultureInfo.InvariantCulture), t.Scale, MidpointRounding.AwayFromZero);
                    var mag = BigInteger.Abs(new BigInteger(d * TdsReader.Pow10(t.Scale)));
                    var bytes = mag.ToByteArray(isUnsigned: true);
                    int len = Math.Max(DecLen(t.Precision), bytes.Length <= 4 ? 5 : bytes.Length <= 8 ? 9 : bytes.Length <= 12 ? 13 : 17);
                    B((byte)len); B((byte)(d < 0 ? 0 : 1));
                    for (int i = 0; i < len - 1; i++) B(i < bytes.Length ? bytes[i] : (byte)0);
                    break;
                }
            case "money": case "smallmoney":
                {
                    if (nul) { B(0); break; }
                    long x = (long)Math.Round(Convert.ToDecimal(v) * 10000m);
                    if (t.Name == "smallmoney") { B(4); Int((int)x); } else { B(8); Int((int)(x >> 32)); Int((int)x); }
                    break;
                }
            case "float": if (nul) B(0); else { B(8); Long(BitConverter.DoubleToInt64Bits(Convert.ToDouble(v))); } break;
            case "real": if (nul) B(0); else { B(4); Int(BitConverter.SingleToInt32Bits(Convert.ToSingle(v))); } break;
            case "datetime": case "smalldatetime":
                {
                    if (nul) { B(0); break; }
                    var d = Values.ToDateTime(v);
                    // The seconds are cut off when the minutes are counted, whereas SQL Server
                    // rounds a smalldatetime to the nearest minute: 10:15:40 is sent as 10:15 here
                    // but would be 10:16 on SQL Server.
                    if (t.Name == "smalldatetime") { B(4); UShort((d.Date - Base1900).Days); UShort((int)d.TimeOfDay.TotalMinutes); break; }
                    int days = (d.Date - Base1900).Days; long ticks = (long)Math.Round(d.TimeOfDay.Ticks * 300.0 / 10_000_000);
                    if (ticks >= 25920000) { days++; ticks = 0; }
                    B(8); Int(days); Int((int)ticks);
                    break;
                }
            case "date":
                if (nul) { B(0); break; }
                B(3); Date3(Values.ToDateTime(v)); break;
            case "time":
                if (nul) { B(0); break; }
                B((byte)TimeLen(t.Scale)); Time(v is TimeSpan ts ? ts : Values.ToDateTime(v).TimeOfDay, t.Scale); break;
            case "datetime2":
                {
                    if (nul) { B(0); break; }
                    var d = Values.ToDateTime(v); B((byte)(TimeLen(t.Scale) + 3)); Time(d.TimeOfDay, t.Scale); Date3(d); break;
                }
            case "datetimeoffset":
                {
                    if (nul) { B(0); break; }
                    var o = v is DateTimeOffset dto ? dto : new DateTimeOffset(Values.ToDateTime(v), TimeSpan.Zero);
                    var u = o.UtcDateTime; B((byte)(TimeLen(t.Scale) + 5)); Time(u.TimeOfDay, t.Scale); Date3(u); UShort((int)o.Offset.TotalMinutes); break;
                }
            case "uniqueidentifier":
                if (nul) { B(0); break; }
                B(16); Bytes((v is Guid g ? g : Guid.Parse(Convert.ToString(v))).ToByteArray()); break;
            default:
                {
                    byte[] data = nul ? null : t.IsBinary ? (v as byte[] ?? Encoding.UTF8.GetBytes(Convert.ToString(v))) : Encoding.Unicode.GetBytes(Values.ToText(v));
                    bool max = t.IsBinary ? !(t.Length > 0 && t.Length <= 8000) : !(t.Length > 0 && t.Length <= 4000);
                    if (max)
                    {
                        if (data == null) { Long(-1); break; }
                        Long(data.Length); if (data.Length > 0) { Int(data.Length); Bytes(data); }
                        Int(0);
                    }
                    else if (data == null) UShort(0xFFFF);
                    else { UShort(data.Length); Bytes(data); }
                    break;
                }
        }
    }

    void Date3(DateTime d) { int days = (d.Date - DateTime.MinValue).Days; B((byte)days); B((byte)(days >> 8)); B((byte)(days >> 16)); }
    void Time(TimeSpan ts, int scale)
    {
        long v = ts.Ticks; for (int i = scale; i < 7; i++) v /= 10;
        int len = TimeLen(scale); for (int i = 0; i < len; i++) B((byte)(v >> (8 * i)));
    }
}

/// <summary>Conversions between the values MariaDB, the client and T-SQL variables hold.</summary>
public static class Values
{
    static readonly System.Globalization.CultureInfo Inv = System.Globalization.CultureInfo.InvariantCulture;
    public static bool IsNull(object v) => v == null || v is DBNull;
    public static bool ToBool(object v) => v switch
    {
        bool b => b,
        string s => s.Trim().Equals("true", StringComparison.OrdinalIgnoreCase) || (decimal.TryParse(s, System.Globalization.NumberStyles.Any, Inv, out var d) && d != 0),
        byte[] a => a.Any(x => x != 0),
        _ => Convert.ToDecimal(v, Inv) != 0,
    };
    public static DateTime ToDateTime(object v) => v switch
    {
        DateTime d => d,
        DateTimeOffset o => o.DateTime,
        DateOnly d => d.ToDateTime(TimeOnly.MinValue),
        string s => ParseDate(s),
        _ => Convert.ToDateTime(v, Inv),
    };
    public static DateTime ParseDate(string s)
    {
        s = s.Trim();
        // The day-first pattern is tried before the month-first one whatever SET DATEFORMAT says,
        // so '03/04/2020' reads as 3 April here, while SQL Server under its default us_english
        // language reads it as 4 March.
        string[] fmts = { "yyyyMMdd", "yyyyMMdd HH:mm:ss", "yyyyMMdd HH:mm:ss.fff", "yyyy-MM-dd", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-ddTHH:mm:ss.FFFFFFF", "yyyy-MM-dd HH:mm", "dd/MM/yyyy", "dd/MM/yyyy HH:mm:ss", "MM/dd/yyyy" };
        if (DateTime.TryParseExact(s, fmts, Inv, System.Globalization.DateTimeStyles.None, out var d)) return d;
        if (DateTime.TryParse(s, Inv, System.Globalization.DateTimeStyles.None, out d)) return d;
        throw new SqlError(241, 16, "Conversion failed when converting date and/or time from character string.");
    }
    public static string ToText(object v) => v switch
    {
        string s => s,
        bool b => b ? "1" : "0",
        DateTime d => d.TimeOfDay == TimeSpan.Zero && d.Millisecond == 0 ? d.ToString("yyyy-MM-dd HH:mm:ss", Inv) : d.ToString("yyyy-MM-dd HH:mm:ss.FFFFFFF", Inv),
        byte[] a => Encoding.UTF8.GetString(a),
        IFormattable f => f.ToString(null, Inv),
        _ => Convert.ToString(v, Inv),
    };

    /// <summary>Converts a value to a T-SQL type, as assigning it to a variable of that type would.</summary>
    public static object Coerce(object v, SqlType t)
    {
        if (IsNull(v) || t == null) return IsNull(v) ? DBNull.Value : v;
        try
        {
            switch (t.Name)
            {
                case "int": return v is string si ? int.Parse(si.Trim(), Inv) : Convert.ToInt32(TruncNum(v), Inv);
                case "bigint": return v is string sb ? long.Parse(sb.Trim(), Inv) : Convert.ToInt64(TruncNum(v), Inv);
                case "smallint": return v is string ss ? short.Parse(ss.Trim(), Inv) : Convert.ToInt16(TruncNum(v), Inv);
                case "tinyint": return v is string st ? byte.Parse(st.Trim(), Inv) : Convert.ToByte(TruncNum(v), Inv);
                case "bit": return ToBool(v);
                case "decimal": case "numeric": case "money": case "smallmoney":
                    {
                        var d = v is string sd ? decimal.Parse(sd.Trim(), System.Globalization.NumberStyles.Float, Inv) : v is bool b2 ? (b2 ? 1m : 0m) : Convert.ToDecimal(v, Inv);
                        int scale = t.Name is "money" or "smallmoney" ? 4 : t.Scale;
                        return Math.Round(d, scale, MidpointRounding.AwayFromZero);
                    }
                case "float": return v is string sf ? double.Parse(sf, Inv) : Convert.ToDouble(v is bool b3 ? (b3 ? 1 : 0) : v, Inv);
                case "real": return v is string sr ? float.Parse(sr, Inv) : Convert.ToSingle(v, Inv);
                case "datetime": case "datetime2": case "smalldatetime": return ToDateTime(v);
                case "date": return ToDateTime(v).Date;
                case "time": return v is TimeSpan ts ? ts : ToDateTime(v).TimeOfDay;
                case "datetimeoffset": return v is DateTimeOffset ? v : new DateTimeOffset(ToDateTime(v));
                case "uniqueidentifier": return v is Guid ? v : Guid.Parse(ToText(v));
                case "varbinary": case "binary": case "image": return v is byte[] ? v : Encoding.UTF8.GetBytes(ToText(v));
                case "sql_variant": return v;
                default:
                    {
                        var s = ToText(v);
                        if (t.Length > 0 && s.Length > t.Length) s = s[..t.Length];
                        return s;
                    }
            }
        }
        catch (Exception e) when (e is FormatException or OverflowException or InvalidCastException)
        {
            // The message leaves out the source type that SQL Server's error 245 names, as in "the
            // varchar value 'x'".
            throw new SqlError(245, 16, $"Conversion failed when converting the value '{ToText(v)}' to data type {t.Name}.");
        }
    }
    /// <summary>Throws SQL Server's overflow error when an integer value does not fit its column type.</summary>
    public static void CheckRange(SqlType t, object v)
    {
        if (IsNull(v) || v is bool || !t.IsInteger || t.Name == "bigint") return;
        decimal x = Convert.ToDecimal(v, Inv);
        decimal max = t.Name switch { "int" => int.MaxValue, "smallint" => short.MaxValue, _ => byte.MaxValue };
        decimal min = t.Name switch { "int" => int.MinValue, "smallint" => short.MinValue, _ => 0 };
        if (x > max || x < min) throw new SqlError(8115, 16, $"Arithmetic overflow error converting expression to data type {t.Name}.");
    }
    static object TruncNum(object v) => v switch { decimal d => decimal.Truncate(d), double f => Math.Truncate(f), float f => Math.Truncate(f), bool b => b ? 1 : 0, _ => v };
}

/// <summary>An error as SQL Server reports it.</summary>
public sealed class SqlError : Exception
{
    public int Number; public byte Severity; public byte State = 1; public string Proc; public int Line = 1;
    public SqlError(int number, byte severity, string message) : base(message) { Number = number; Severity = severity; }
}
