// Stand-in for SQL Server: the TDS wire protocol (packets, PRELOGIN/LOGIN7 parsing, RPC parameters,
// and the response tokens SQL Server sends) as spoken to System.Data.SqlClient.
using System.Buffers.Binary;
using System.Net.Sockets;
using System.Numerics;
using System.Text;

namespace SqlServerStandIn;

public static class PacketType
{
    public const byte SqlBatch = 1, Rpc = 3, Reply = 4, Attention = 6, TransactionManager = 14, Login7 = 16, PreLogin = 18;
}

/// <summary>One client message (possibly several packets) and the packet-level status of its first packet.</summary>
public sealed class TdsMessage
{
    public byte Type;
    public byte FirstStatus;
    public byte[] Data;
    public bool ResetConnection => (FirstStatus & 0x18) != 0;
}

/// <summary>Reads messages from and writes packets to the client socket.</summary>
public sealed class TdsConnection
{
    readonly NetworkStream stream;
    public int PacketSize = 4096;
    byte packetId;

    public TdsConnection(NetworkStream s) { stream = s; }

    void ReadExact(byte[] buf, int off, int count)
    {
        while (count > 0)
        {
            int n = stream.Read(buf, off, count);
            if (n <= 0) throw new EndOfStreamException();
            off += n; count -= n;
        }
    }

    public TdsMessage ReadMessage()
    {
        var ms = new MemoryStream();
        var header = new byte[8];
        TdsMessage msg = null;
        while (true)
        {
            ReadExact(header, 0, 8);
            int len = BinaryPrimitives.ReadUInt16BigEndian(header.AsSpan(2));
            var body = new byte[len - 8];
            ReadExact(body, 0, body.Length);
            if (msg == null) msg = new TdsMessage { Type = header[0], FirstStatus = header[1] };
            ms.Write(body);
            if ((header[1] & 0x01) != 0) break;
        }
        msg.Data = ms.ToArray();
        return msg;
    }

    public void Send(byte type, byte[] data)
    {
        int max = PacketSize - 8, off = 0;
        do
        {
            int n = Math.Min(max, data.Length - off);
            var pkt = new byte[n + 8];
            pkt[0] = type;
            pkt[1] = (byte)(off + n >= data.Length ? 1 : 0);
            BinaryPrimitives.WriteUInt16BigEndian(pkt.AsSpan(2), (ushort)(n + 8));
            pkt[6] = ++packetId;
            Array.Copy(data, off, pkt, 8, n);
            stream.Write(pkt);
            off += n;
        } while (off < data.Length);
        stream.Flush();
    }
}

/// <summary>Column of a result set as described in COLMETADATA.</summary>
public sealed class TdsColumn
{
    public string Name;
    public byte Type;          // 0x26 INTN, 0x68 BITN, 0x6D FLTN, 0x6A DECIMALN, 0x6F DATETIMN, 0xE7 NVARCHAR, 0x63 NTEXT
    public byte Length;        // INTN 4/8
    public byte Precision = 38, Scale;
}

/// <summary>Builds the token stream of one reply.</summary>
public sealed class TokenWriter
{
    public const ushort DoneMore = 0x01, DoneError = 0x02, DoneCount = 0x10, DoneAttn = 0x20;
    public const ushort CmdSelect = 0xC1, CmdInsert = 0xC3, CmdDelete = 0xC4, CmdUpdate = 0xC5, CmdExecute = 0xE0;
    public static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 }; // SQL_Latin1_General_CP1_CI_AS (code page 1252)
    readonly MemoryStream ms = new();
    readonly BinaryWriter w;
    public TokenWriter() { w = new BinaryWriter(ms, Encoding.Unicode); }
    public byte[] ToArray() => ms.ToArray();
    public long Length => ms.Length;

    void BVarchar(string s) { s ??= ""; w.Write((byte)s.Length); w.Write(Encoding.Unicode.GetBytes(s)); }
    void UsVarchar(string s) { s ??= ""; w.Write((ushort)s.Length); w.Write(Encoding.Unicode.GetBytes(s)); }

    public void PreLoginResponse()
    {
        // options: VERSION(0) ENCRYPTION(1) INSTOPT(2) THREADID(3) MARS(4), terminator
        var opts = new (byte tok, byte[] data)[] {
            (0, new byte[] { 15, 0, 0x07, 0xD0, 0, 0 }), (1, new byte[] { 2 }), (2, new byte[] { 0 }),
            (3, Array.Empty<byte>()), (4, new byte[] { 0 }) };
        // The ENCRYPTION option answers 2 (encryption not supported), so the login and everything
        // after it go unencrypted. SQL Server, by contrast, offers TLS at least for the login.
        int off = opts.Length * 5 + 1;
        foreach (var (tok, data) in opts)
        {
            w.Write(tok); w.Write(BinaryPrimitives.ReverseEndianness((ushort)off)); w.Write(BinaryPrimitives.ReverseEndianness((ushort)data.Length));
            off += data.Length;
        }
        w.Write((byte)0xFF);
        foreach (var (_, data) in opts) w.Write(data);
    }

    public void EnvChange(byte type, string newValue, string oldValue)
    {
        var nb = Encoding.Unicode.GetBytes(newValue); var ob = Encoding.Unicode.GetBytes(oldValue);
        w.Write((byte)0xE3); w.Write((ushort)(3 + nb.Length + ob.Length)); w.Write(type);
        BVarchar(newValue); BVarchar(oldValue);
    }

    public void EnvChangeBytes(byte type, byte[] newValue, byte[] oldValue)
    {
        w.Write((byte)0xE3); w.Write((ushort)(3 + newValue.Length + oldValue.Length)); w.Write(type);
        w.Write((byte)newValue.Length); w.Write(newValue); w.Write((byte)oldValue.Length); w.Write(oldValue);
    }

    public void LoginAck(uint tdsVersion)
    {
        const string prog = "Microsoft SQL Server";
        w.Write((byte)0xAD); w.Write((ushort)(1 + 4 + 1 + prog.Length * 2 + 4));
        w.Write((byte)1); w.Write(BinaryPrimitives.ReverseEndianness(tdsVersion));
        BVarchar(prog); w.Write(new byte[] { 15, 0, 0x07, 0xD0 });
    }

    public void Info(int number, string message, bool error, string server = "selvoto")
    {
        var msg = message.Length > 4000 ? message[..4000] : message;
        w.Write(error ? (byte)0xAA : (byte)0xAB);
        w.Write((ushort)(4 + 1 + 1 + 2 + msg.Length * 2 + 1 + server.Length * 2 + 1 + 4));
        // Every error goes out with severity 16 and state 1. SQL Server sends each error's own
        // severity, such as 13 for a deadlock (1205) or 14 for a permission error.
        w.Write(number); w.Write((byte)1); w.Write((byte)(error ? 16 : 0));
        // The procedure name is left empty and the line number is always 1. SQL Server reports the
        // procedure and the line that raised the error.
        UsVarchar(msg); BVarchar(server); BVarchar(""); w.Write(1);
    }

    public void Done(byte token, ushort status, ushort curCmd, long count)
    {
        w.Write(token); w.Write(status); w.Write(curCmd); w.Write(count);
    }
    public void Done(ushort status, ushort curCmd, long count) => Done(0xFD, status, curCmd, count);
    public void DoneInProc(ushort status, ushort curCmd, long count) => Done(0xFF, status, curCmd, count);
    public void DoneProc(ushort status, long count) => Done(0xFE, status, CmdExecute, count);
    public void ReturnStatus(int value) { w.Write((byte)0x79); w.Write(value); }

    public void ColMetadata(IList<TdsColumn> cols)
    {
        w.Write((byte)0x81); w.Write((ushort)cols.Count);
        foreach (var c in cols)
        {
            w.Write(0u); w.Write((ushort)0x0009); w.Write(c.Type);
            switch (c.Type)
            {
                case 0x26: w.Write(c.Length); break;
                case 0x68: w.Write((byte)1); break;
                case 0x6D: w.Write((byte)8); break;
                case 0x6F: w.Write((byte)8); break;
                case 0x6A: w.Write((byte)17); w.Write(c.Precision); w.Write(c.Scale); break;
                case 0xE7: w.Write((ushort)8000); w.Write(Collation); break;
                case 0x63: w.Write(0x7FFFFFFE); w.Write(Collation); w.Write((byte)1); UsVarchar("t"); break;
            }
            BVarchar(c.Name);
        }
    }

    static readonly DateTime Epoch1900 = new(1900, 1, 1);

    public void Row(IList<TdsColumn> cols, object[] values)
    {
        w.Write((byte)0xD1);
        for (int i = 0; i < cols.Count; i++)
        {
            var c = cols[i]; var v = values[i];
            bool isNull = v == null || v is DBNull;
            switch (c.Type)
            {
                case 0x26:
                    if (isNull) { w.Write((byte)0); break; }
                    w.Write(c.Length);
                    if (c.Length == 8) w.Write(Convert.ToInt64(v)); else w.Write(Convert.ToInt32(v));
                    break;
                case 0x68:
                    if (isNull) { w.Write((byte)0); break; }
                    w.Write((byte)1); w.Write(Convert.ToBoolean(v) ? (byte)1 : (byte)0); break;
                case 0x6D:
                    if (isNull) { w.Write((byte)0); break; }
                    w.Write((byte)8); w.Write(Convert.ToDouble(v)); break;
                case 0x6F:
                    if (isNull) { w.Write((byte)0); break; }
                    var dt = (DateTime)v;
                    if (dt < new DateTime(1753, 1, 1)) dt = new DateTime(1753, 1, 1);
                    var days = (int)(dt.Date - Epoch1900).TotalDays;
                    var ticks = (uint)Math.Round(dt.TimeOfDay.Ticks / (TimeSpan.TicksPerSecond / 300.0));
                    if (ticks >= 300u * 86400) { ticks = 0; days++; }
                    w.Write((byte)8); w.Write(days); w.Write(ticks); break;
                case 0x6A:
                    if (isNull) { w.Write((byte)0); break; }
                    var d = Convert.ToDecimal(v);
                    var digits = Math.Round(Math.Abs(d), c.Scale, MidpointRounding.AwayFromZero).ToString("F" + c.Scale, System.Globalization.CultureInfo.InvariantCulture).Replace(".", "");
                    var big = BigInteger.Parse(digits);
                    var bytes = new byte[16]; big.TryWriteBytes(bytes, out _, isUnsigned: true);
                    w.Write((byte)17); w.Write(d < 0 ? (byte)0 : (byte)1); w.Write(bytes); break;
                case 0xE7:
                    if (isNull) { w.Write((ushort)0xFFFF); break; }
                    var sb = Encoding.Unicode.GetBytes(v.ToString());
                    w.Write((ushort)sb.Length); w.Write(sb); break;
                case 0x63:
                    if (isNull) { w.Write((byte)0); break; }
                    var tb = Encoding.Unicode.GetBytes(v.ToString());
                    w.Write((byte)16); w.Write(new byte[16]); w.Write(new byte[8]); w.Write(tb.Length); w.Write(tb); break;
            }
        }
    }
}

/// <summary>Parameter received in an RPC request.</summary>
public sealed class RpcParam
{
    public string Name;
    public object Value;   // null for NULL
    public bool Output;
}

/// <summary>Parses the payloads of client requests.</summary>
public static class TdsReader
{
    static Encoding Cp1252;
    static TdsReader() { Encoding.RegisterProvider(CodePagesEncodingProvider.Instance); Cp1252 = Encoding.GetEncoding(1252); }

    public static (uint version, int packetSize, string database) ParseLogin(byte[] d)
    {
        uint version = BinaryPrimitives.ReadUInt32LittleEndian(d.AsSpan(4));
        int packetSize = BinaryPrimitives.ReadInt32LittleEndian(d.AsSpan(8));
        int ib = BinaryPrimitives.ReadUInt16LittleEndian(d.AsSpan(68)), cch = BinaryPrimitives.ReadUInt16LittleEndian(d.AsSpan(70));
        var db = cch > 0 ? Encoding.Unicode.GetString(d, ib, cch * 2) : "";
        return (version, packetSize, db);
    }

    /// <summary>Skips ALL_HEADERS at the start of batch/RPC/TM payloads.</summary>
    public static int SkipHeaders(byte[] d)
    {
        if (d.Length < 4) return 0;
        int total = BinaryPrimitives.ReadInt32LittleEndian(d);
        return total >= 4 && total <= d.Length ? total : 0;
    }

    public static string ParseBatch(byte[] d)
    {
        int off = SkipHeaders(d);
        return Encoding.Unicode.GetString(d, off, d.Length - off);
    }

    /// <summary>Transaction manager request: (request type, name).</summary>
    public static ushort ParseTm(byte[] d) => BinaryPrimitives.ReadUInt16LittleEndian(d.AsSpan(SkipHeaders(d)));

    public sealed class Rpc { public string ProcName; public int ProcId; public List<RpcParam> Params = new(); }

    public static List<Rpc> ParseRpc(byte[] d)
    {
        var list = new List<Rpc>();
        int p = SkipHeaders(d);
        while (p < d.Length)
        {
            var rpc = new Rpc();
            int nameLen = BinaryPrimitives.ReadUInt16LittleEndian(d.AsSpan(p)); p += 2;
            if (nameLen == 0xFFFF) { rpc.ProcId = BinaryPrimitives.ReadUInt16LittleEndian(d.AsSpan(p)); p += 2; }
            else { rpc.ProcName = Encoding.Unicode.GetString(d, p, nameLen * 2); p += nameLen * 2; }
            p += 2; // option flags
            while (p < d.Length && d[p] != 0xFF && d[p] != 0x80 && d[p] != 0xFE)
            {
                var prm = new RpcParam();
                int nl = d[p++];
                prm.Name = Encoding.Unicode.GetString(d, p, nl * 2); p += nl * 2;
                prm.Output = (d[p++] & 1) != 0;
                prm.Value = ReadTypedValue(d, ref p);
                rpc.Params.Add(prm);
            }
            list.Add(rpc);
            if (p < d.Length) p++; // batch separator
        }
        return list;
    }

    static readonly DateTime Epoch1900 = new(1900, 1, 1);

    static object ReadTypedValue(byte[] d, ref int p)
    {
        byte type = d[p++];
        switch (type)
        {
            case 0x1F: return null;
            case 0x30: return (int)d[p++];
            case 0x34: { var v = BinaryPrimitives.ReadInt16LittleEndian(d.AsSpan(p)); p += 2; return (int)v; }
            case 0x38: { var v = BinaryPrimitives.ReadInt32LittleEndian(d.AsSpan(p)); p += 4; return v; }
            case 0x7F: { var v = BinaryPrimitives.ReadInt64LittleEndian(d.AsSpan(p)); p += 8; return v; }
            case 0x32: return d[p++] != 0;
            case 0x3B: { var v = BinaryPrimitives.ReadSingleLittleEndian(d.AsSpan(p)); p += 4; return (double)v; }
            case 0x3E: { var v = BinaryPrimitives.ReadDoubleLittleEndian(d.AsSpan(p)); p += 8; return v; }
            case 0x3D: { var v = ReadDateTime(d, p, 8); p += 8; return v; }
            case 0x3A: { var v = ReadDateTime(d, p, 4); p += 4; return v; }
            case 0x3C: { var v = ReadMoney(d, p, 8); p += 8; return v; }
            case 0x7A: { var v = ReadMoney(d, p, 4); p += 4; return v; }
            case 0x26: case 0x68: case 0x6D: case 0x6E: case 0x6F: case 0x24:
                {
                    p++; // max length
                    int len = d[p++];
                    if (len == 0) return null;
                    object v = type switch
                    {
                        0x26 => len switch { 1 => (int)d[p], 2 => (int)BinaryPrimitives.ReadInt16LittleEndian(d.AsSpan(p)), 4 => BinaryPrimitives.ReadInt32LittleEndian(d.AsSpan(p)), _ => (object)BinaryPrimitives.ReadInt64LittleEndian(d.AsSpan(p)) },
                        0x68 => d[p] != 0,
                        0x6D => len == 4 ? (double)BinaryPrimitives.ReadSingleLittleEndian(d.AsSpan(p)) : BinaryPrimitives.ReadDoubleLittleEndian(d.AsSpan(p)),
                        0x6E => ReadMoney(d, p, len),
                        0x6F => ReadDateTime(d, p, len),
                        _ => new Guid(d.AsSpan(p, 16)),
                    };
                    p += len; return v;
                }
            case 0x6A: case 0x6C:
                {
                    p++; p++; byte scale = d[p++];
                    int len = d[p++];
                    if (len == 0) return null;
                    bool pos = d[p] == 1;
                    var mag = new BigInteger(d.AsSpan(p + 1, len - 1), isUnsigned: true);
                    p += len;
                    var s = mag.ToString().PadLeft(scale + 1, '0');
                    if (scale > 0) s = s[..^scale] + "." + s[^scale..];
                    return decimal.Parse((pos ? "" : "-") + s, System.Globalization.CultureInfo.InvariantCulture);
                }
            case 0x28:
                {
                    int len = d[p++]; if (len == 0) return null;
                    int days = d[p] | d[p + 1] << 8 | d[p + 2] << 16; p += 3;
                    return new DateTime(1, 1, 1).AddDays(days);
                }
            case 0x29: case 0x2A: case 0x2B:
                {
                    byte scale = d[p++]; int len = d[p++]; if (len == 0) return null;
                    int tlen = type == 0x2B ? len - 5 : type == 0x2A ? len - 3 : len;
                    ulong t = 0; for (int i = 0; i < tlen; i++) t |= (ulong)d[p + i] << (8 * i);
                    var ts = new TimeSpan((long)(t * (ulong)Math.Pow(10, 7 - scale)));
                    object v = ts;
                    if (type != 0x29)
                    {
                        int days = d[p + tlen] | d[p + tlen + 1] << 8 | d[p + tlen + 2] << 16;
                        v = new DateTime(1, 1, 1).AddDays(days) + ts;
                    }
                    p += len; return v;
                }
            case 0xA7: case 0xAF: case 0xE7: case 0xEF: case 0xA5: case 0xAD:
                {
                    int max = BinaryPrimitives.ReadUInt16LittleEndian(d.AsSpan(p)); p += 2;
                    bool isText = type != 0xA5 && type != 0xAD;
                    if (isText) p += 5;
                    byte[] raw;
                    if (max == 0xFFFF) raw = ReadPlp(d, ref p);
                    else
                    {
                        int len = BinaryPrimitives.ReadUInt16LittleEndian(d.AsSpan(p)); p += 2;
                        if (len == 0xFFFF) return null;
                        raw = d.AsSpan(p, len).ToArray(); p += len;
                    }
                    if (raw == null) return null;
                    if (!isText) return raw;
                    return type == 0xE7 || type == 0xEF ? Encoding.Unicode.GetString(raw) : Cp1252.GetString(raw);
                }
            case 0x63: case 0x23: case 0x22:
                {
                    p += 4; if (type != 0x22) p += 5;
                    int len = BinaryPrimitives.ReadInt32LittleEndian(d.AsSpan(p)); p += 4;
                    if (len < 0) return null;
                    var raw = d.AsSpan(p, len).ToArray(); p += len;
                    return type == 0x63 ? Encoding.Unicode.GetString(raw) : type == 0x23 ? Cp1252.GetString(raw) : raw;
                }
            default:
                // Types with no case here, such as xml, sql_variant, user-defined types and
                // table-valued parameters, fail the whole request, whereas SQL Server accepts them
                // as RPC parameters.
                throw new NotSupportedException($"RPC parameter type 0x{type:X2} is not supported");
        }
    }

    static byte[] ReadPlp(byte[] d, ref int p)
    {
        ulong total = BinaryPrimitives.ReadUInt64LittleEndian(d.AsSpan(p)); p += 8;
        if (total == ulong.MaxValue) return null;
        var ms = new MemoryStream();
        while (true)
        {
            int len = BinaryPrimitives.ReadInt32LittleEndian(d.AsSpan(p)); p += 4;
            if (len == 0) break;
            ms.Write(d, p, len); p += len;
        }
        return ms.ToArray();
    }

    static DateTime ReadDateTime(byte[] d, int p, int len)
    {
        if (len == 4)
            return Epoch1900.AddDays(BinaryPrimitives.ReadUInt16LittleEndian(d.AsSpan(p))).AddMinutes(BinaryPrimitives.ReadUInt16LittleEndian(d.AsSpan(p + 2)));
        int days = BinaryPrimitives.ReadInt32LittleEndian(d.AsSpan(p));
        uint ticks = BinaryPrimitives.ReadUInt32LittleEndian(d.AsSpan(p + 4));
        return Epoch1900.AddDays(days).AddTicks((long)Math.Round(ticks * (TimeSpan.TicksPerSecond / 300.0) / 10000.0) * 10000);
    }

    static decimal ReadMoney(byte[] d, int p, int len)
    {
        long v = len == 4 ? BinaryPrimitives.ReadInt32LittleEndian(d.AsSpan(p))
            : ((long)BinaryPrimitives.ReadInt32LittleEndian(d.AsSpan(p)) << 32) | BinaryPrimitives.ReadUInt32LittleEndian(d.AsSpan(p + 4));
        return v / 10000m;
    }
}
