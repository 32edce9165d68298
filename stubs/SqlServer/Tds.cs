// Stands in for SQL Server's TDS data encoding (RPC parameter values in, column metadata and row values out)
// and for the server side of the NTLM handshake of a Windows integrated login (no checking: any user is let in).
using System;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Numerics;
using System.Security.Cryptography;
using System.Text;

namespace SqlServerStub;

/// <summary>
/// Parses RPC parameter values with the cursor R, which moves P past each fixed, byte-length,
/// ushort-length or PLP chunk it reads, and turns them through Decode or Text into long, double,
/// string or byte[]. TypeInfo and Value write a result column's metadata and then each row value
/// with matching length prefixes. A null is written as zero length, except for nvarchar and
/// varbinary, which use 0xFFFF or the all-ones PLP length. Ntlm.Challenge answers a NEGOTIATE token
/// with a CHALLENGE, wrapped in SPNEGO DER only when the signature is not at offset 0.
/// </summary>
static class Tds
{
    public class R
    {
        readonly byte[] d; public int P;
        public R(byte[] d, int p) { this.d = d; P = p; }
        public byte[] Bytes(int n) { var b = d[P..(P + n)]; P += n; return b; }
        public int U8() => d[P++];
        public int U16() { P += 2; return BitConverter.ToUInt16(d, P - 2); }
        public int I32() { P += 4; return BitConverter.ToInt32(d, P - 4); }
        public byte[] Plp()
        {
            P += 8; if (BitConverter.ToUInt64(d, P - 8) == ulong.MaxValue) return null;
            var m = new MemoryStream();
            for (int n; (n = I32()) != 0;) m.Write(Bytes(n));
            return m.ToArray();
        }
    }

    static readonly CultureInfo Inv = CultureInfo.InvariantCulture;
    static readonly DateTime D1900 = new(1900, 1, 1);
    static string Dt(DateTime d) => d.ToString("yyyy-MM-dd HH:mm:ss.fff", Inv);

    // A parameter value (TYPE_INFO + data) as SQLite takes it: long, double, string (dates, guids) or byte[].
    public static object ReadValue(R r)
    {
        byte t = (byte)r.U8();
        int fixedLen = t switch { 0x30 or 0x32 => 1, 0x34 => 2, 0x38 or 0x3A or 0x3B or 0x7A => 4, 0x3C or 0x3D or 0x3E or 0x7F => 8, _ => -1 };
        if (fixedLen > 0) return Decode(t, r.Bytes(fixedLen), 0);
        switch (t)
        {
            case 0x26: case 0x68: case 0x6D: case 0x6E: case 0x6F: case 0x24:
                { r.U8(); int n = r.U8(); return n == 0 ? null : Decode(t, r.Bytes(n), 0); }
            case 0x6A: case 0x6C:
                { r.U8(); r.U8(); int sc = r.U8(), n = r.U8(); return n == 0 ? null : Decode(t, r.Bytes(n), sc); }
            case 0x28:
                { int n = r.U8(); return n == 0 ? null : Decode(t, r.Bytes(n), 0); }
            case 0x29: case 0x2A: case 0x2B:
                { int sc = r.U8(), n = r.U8(); return n == 0 ? null : Decode(t, r.Bytes(n), sc); }
            case 0xA5: case 0xAD: case 0xA7: case 0xAF: case 0xE7: case 0xEF:
                {
                    int max = r.U16(); var coll = t is 0xA5 or 0xAD ? null : r.Bytes(5);
                    byte[] b;
                    if (max == 0xFFFF) b = r.Plp(); else { int n = r.U16(); b = n == 0xFFFF ? null : r.Bytes(n); }
                    return b == null ? null : Text(t, b, coll);
                }
            case 0x22: case 0x23: case 0x63:
                { r.I32(); var coll = t == 0x22 ? null : r.Bytes(5); int n = r.I32(); return n == -1 ? null : Text(t, r.Bytes(n), coll); }
            default: throw new SqlErr(8016, $"Parameter type 0x{t:X2} is not supported by this server.");
        }
    }
    /// <summary>
    /// Non-Unicode text takes its code page from the collation's locale ID alone: one ID gives 932
    /// and every other ID gives 1252, whereas SQL Server uses each collation's own code page.
    /// </summary>
    static object Text(byte t, byte[] b, byte[] c) => t is 0xA5 or 0xAD or 0x22 ? b
        : t is 0xE7 or 0xEF or 0x63 ? Encoding.Unicode.GetString(b)
        : Encoding.GetEncoding((c[0] | c[1] << 8 | (c[2] & 0x0F) << 16) == 0x411 ? 932 : 1252).GetString(b);

    static object Decode(byte t, byte[] b, int sc)
    {
        switch (t)
        {
            case 0x30: case 0x34: case 0x38: case 0x7F: case 0x26:
                return b.Length switch { 1 => (long)b[0], 2 => (long)BitConverter.ToInt16(b), 4 => (long)BitConverter.ToInt32(b), _ => BitConverter.ToInt64(b) };
            case 0x32: case 0x68: return b[0] != 0 ? 1L : 0L;
            case 0x3B: case 0x3E: case 0x6D: return b.Length == 4 ? BitConverter.ToSingle(b) : BitConverter.ToDouble(b);
            case 0x3C: case 0x7A: case 0x6E:
                return (b.Length == 4 ? BitConverter.ToInt32(b) : (long)BitConverter.ToInt32(b) << 32 | BitConverter.ToUInt32(b, 4)) / 10000.0;
            case 0x3A: case 0x3D: case 0x6F:
                return Dt(b.Length == 4 ? D1900.AddDays(BitConverter.ToUInt16(b)).AddMinutes(BitConverter.ToUInt16(b, 2))
                    : D1900.AddDays(BitConverter.ToInt32(b)).AddTicks((long)Math.Round(BitConverter.ToUInt32(b, 4) * (10000000 / 300.0))));
            case 0x24: return new Guid(b).ToString().ToUpperInvariant();
            case 0x6A: case 0x6C:
                {
                    // Decimals come out as a double, so values beyond about 15 significant digits
                    // lose precision, whereas SQL Server keeps decimal values exact.
                    var v = (double)new BigInteger(b.AsSpan(1), isUnsigned: true) / Math.Pow(10, sc);
                    return b[0] == 1 ? v : -v;
                }
            default: // date, time, datetime2, datetimeoffset
                {
                    int tl = t == 0x28 ? 0 : t == 0x29 ? b.Length : b.Length - (t == 0x2B ? 5 : 3);
                    long tv = 0; for (int i = tl - 1; i >= 0; i--) tv = tv << 8 | b[i];
                    var ticks = new TimeSpan(tv * (long)Math.Pow(10, 7 - sc));
                    if (t == 0x29) return ticks.ToString("hh\\:mm\\:ss\\.fffffff", Inv);
                    var d = DateTime.MinValue.AddDays(b[tl] | b[tl + 1] << 8 | b[tl + 2] << 16).Add(ticks);
                    return Dt(d);
                }
        }
    }

    public static void TypeInfo(BinaryWriter w, Col c, byte[] collation)
    {
        switch (c.T)
        {
            case CT.TinyInt: w.Write(new byte[] { 0x26, 1 }); break;
            case CT.SmallInt: w.Write(new byte[] { 0x26, 2 }); break;
            case CT.Int: w.Write(new byte[] { 0x26, 4 }); break;
            case CT.BigInt: w.Write(new byte[] { 0x26, 8 }); break;
            case CT.Bit: w.Write(new byte[] { 0x68, 1 }); break;
            case CT.Float: w.Write(new byte[] { 0x6D, 8 }); break;
            case CT.Decimal: w.Write(new byte[] { 0x6A, 17, 38, c.Scale }); break;
            case CT.DateTime: w.Write(new byte[] { 0x6F, 8 }); break;
            case CT.Guid: w.Write(new byte[] { 0x24, 16 }); break;
            case CT.NVarChar: w.Write((byte)0xE7); w.Write((ushort)(c.Max ? 0xFFFF : 8000)); w.Write(collation); break;
            case CT.VarBinary: w.Write((byte)0xA5); w.Write((ushort)(c.Max ? 0xFFFF : 8000)); break;
        }
    }

    public static void Value(BinaryWriter w, Col c, object v)
    {
        if (v == null && c.T is not (CT.NVarChar or CT.VarBinary)) { w.Write((byte)0); return; }
        switch (c.T)
        {
            case CT.TinyInt: w.Write((byte)1); w.Write((byte)v); break;
            case CT.SmallInt: w.Write((byte)2); w.Write((short)v); break;
            case CT.Int: w.Write((byte)4); w.Write((int)v); break;
            case CT.BigInt: w.Write((byte)8); w.Write((long)v); break;
            case CT.Bit: w.Write((byte)1); w.Write((bool)v ? (byte)1 : (byte)0); break;
            case CT.Float: w.Write((byte)8); w.Write((double)v); break;
            case CT.Decimal:
                {
                    var d = (decimal)v; var mag = new BigInteger(decimal.Truncate(Math.Abs(d) * (decimal)Math.Pow(10, c.Scale)));
                    var b = new byte[16]; mag.ToByteArray(isUnsigned: true).CopyTo(b, 0);
                    w.Write((byte)17); w.Write((byte)(d < 0 ? 0 : 1)); w.Write(b); break;
                }
            case CT.DateTime:
                {
                    var d = (DateTime)v; int days = (d.Date - D1900).Days;
                    long t300 = (long)Math.Round(d.TimeOfDay.Ticks * 300.0 / 10000000);
                    if (t300 >= 300L * 86400) { days++; t300 = 0; }
                    w.Write((byte)8); w.Write(days); w.Write((uint)t300); break;
                }
            case CT.Guid: w.Write((byte)16); w.Write(((Guid)v).ToByteArray()); break;
            default:
                {
                    var b = v == null ? null : v as byte[] ?? Encoding.Unicode.GetBytes((string)v);
                    if (!c.Max) { w.Write((ushort)(b == null ? 0xFFFF : b.Length)); if (b != null) w.Write(b); }
                    else if (b == null) w.Write(ulong.MaxValue);
                    else { w.Write((ulong)b.Length); if (b.Length > 0) { w.Write(b.Length); w.Write(b); } w.Write(0); }
                    break;
                }
        }
    }
}

static class Ntlm
{
    static readonly byte[] Sig = Encoding.ASCII.GetBytes("NTLMSSP\0");
    static readonly byte[] NtlmOid = { 0x06, 0x0A, 0x2B, 0x06, 0x01, 0x04, 0x01, 0x82, 0x37, 0x02, 0x02, 0x0A };

    // The answer to an NTLM NEGOTIATE (raw, or inside SPNEGO); null for any other token (taken as it is).
    public static byte[] Challenge(byte[] tok)
    {
        int at = tok.AsSpan().IndexOf(Sig);
        if (at < 0 || tok.Length < at + 16 || tok[at + 8] != 1) return null;
        var ch = Message(BitConverter.ToUInt32(tok, at + 12));
        return at == 0 ? ch : Der(0xA1, Der(0x30, Der(0xA0, Der(0x0A, new byte[] { 1 })), Der(0xA1, NtlmOid), Der(0xA2, Der(0x04, ch))));
    }

    static byte[] Der(byte tag, params byte[][] parts)
    {
        var c = parts.SelectMany(p => p).ToArray(); int n = c.Length;
        var len = n < 128 ? new[] { (byte)n } : n < 256 ? new byte[] { 0x81, (byte)n } : new byte[] { 0x82, (byte)(n >> 8), (byte)n };
        return new[] { tag }.Concat(len).Concat(c).ToArray();
    }

    static byte[] Message(uint clientFlags)
    {
        var name = Encoding.Unicode.GetBytes("PAP05"); var info = new MemoryStream();
        void Av(ushort id, byte[] v) { info.Write(BitConverter.GetBytes(id)); info.Write(BitConverter.GetBytes((ushort)v.Length)); info.Write(v); }
        Av(2, name); Av(1, name); Av(4, Encoding.Unicode.GetBytes("pap05")); Av(3, Encoding.Unicode.GetBytes("localhost"));
        Av(7, BitConverter.GetBytes(DateTime.UtcNow.ToFileTimeUtc())); Av(0, Array.Empty<byte>());
        var ti = info.ToArray(); var m = new MemoryStream(); var w = new BinaryWriter(m);
        w.Write(Sig); w.Write(2u);
        w.Write((ushort)name.Length); w.Write((ushort)name.Length); w.Write(56u);
        w.Write((clientFlags & 0xE2088235u) | 0x00810205u); w.Write(RandomNumberGenerator.GetBytes(8)); w.Write(0L);
        w.Write((ushort)ti.Length); w.Write((ushort)ti.Length); w.Write((uint)(56 + name.Length));
        w.Write(new byte[] { 10, 0, 0x61, 0x4A, 0, 0, 0, 15 });
        w.Write(name); w.Write(ti);
        return m.ToArray();
    }
}
