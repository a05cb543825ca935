// SQL Server stand-in: the TDS 7.4 wire format (tokens written to the client, typed values read
// from RPC parameters), as System.Data.SqlClient speaks it.
using System;
using System.Collections.Generic;
using System.IO;
using System.Numerics;
using System.Text;

namespace SqlServerStandIn;

sealed class TdsOut
{
    public readonly MemoryStream Ms = new();
    static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 }; // Latin1_General_CI_AS
    public void B(int b) => Ms.WriteByte((byte)b);
    public void U16(int v) { B(v); B(v >> 8); }
    public void I32(int v) { U16(v); U16(v >> 16); }
    public void I64(long v) { I32((int)v); I32((int)(v >> 32)); }
    public void Raw(byte[] b) => Ms.Write(b, 0, b.Length);
    public void BStr(string s) { s ??= ""; B(s.Length); Raw(Encoding.Unicode.GetBytes(s)); }
    public void UsStr(string s) { U16(s.Length); Raw(Encoding.Unicode.GetBytes(s)); }

    public void Done(int token, int status, int curCmd, long rows) { B(token); U16(status); U16(curCmd); I64(rows); }

    public void Error(int number, string msg, int cls = 16, string proc = "")
    {
        var body = new TdsOut();
        body.I32(number); body.B(1); body.B(cls); body.UsStr(msg); body.BStr("StandIn"); body.BStr(proc); body.I32(1);
        B(0xAA); U16((int)body.Ms.Length); Raw(body.Ms.ToArray());
    }

    public void EnvChange(int type, byte[] nv, byte[] ov)
    {
        B(0xE3); U16(3 + nv.Length + ov.Length); B(type); B(nv.Length); Raw(nv); B(ov.Length); Raw(ov);
    }
    public void EnvChange(int type, string nv, string ov)
    {
        var n = Encoding.Unicode.GetBytes(nv); var o = Encoding.Unicode.GetBytes(ov);
        B(0xE3); U16(3 + n.Length + o.Length); B(type); B(nv.Length); Raw(n); B(ov.Length); Raw(o);
    }
    public void CollationChange() => EnvChange(7, Collation, Array.Empty<byte>());

    public void TypeInfo(SqlT t)
    {
        // Column types are coarse here. K.Str always goes out as nvarchar(max) and unmatched kinds
        // as varbinary(max). Decimals always use the 17-byte length, and K.DT is always 8-byte
        // datetime, so finer datetime2 precision is lost. The real server describes each column's
        // declared type.
        switch (t.K)
        {
            case K.Int: B(0x26); B(t.Size); break;
            case K.Bit: B(0x68); B(1); break;
            case K.Flt: B(0x6D); B(t.Size); break;
            case K.Dec: B(0x6A); B(17); B(t.Prec); B(t.Scale); break;
            case K.DT: B(0x6F); B(8); break;
            case K.Date: B(0x28); break;
            case K.Time: B(0x29); B(7); break;
            case K.Guid: B(0x24); B(16); break;
            case K.Str: B(0xE7); U16(0xFFFF); Raw(Collation); break;
            default: B(0xA5); U16(0xFFFF); break;
        }
    }

    public void ColMetadata(IList<(string name, SqlT type)> cols)
    {
        B(0x81); U16(cols.Count);
        foreach (var (name, type) in cols) { I32(0); U16(0x0009); TypeInfo(type); BStr(name); }
    }

    public void Value(SqlT t, object v)
    {
        switch (t.K)
        {
            case K.Str: case K.Bin:
                if (v == null) { I64(-1); return; }
                var bytes = v as byte[] ?? Encoding.Unicode.GetBytes((string)v);
                I64(bytes.Length);
                if (bytes.Length > 0) { I32(bytes.Length); Raw(bytes); }
                I32(0); return;
        }
        if (v == null) { B(0); return; }
        switch (t.K)
        {
            case K.Int:
                B(t.Size); var n = Convert.ToInt64(v);
                for (int i = 0; i < t.Size; i++) B((int)(n >> (8 * i)));
                break;
            case K.Bit: B(1); B((bool)v ? 1 : 0); break;
            case K.Flt:
                if (t.Size == 4) { B(4); Raw(BitConverter.GetBytes(Convert.ToSingle(v))); }
                else { B(8); Raw(BitConverter.GetBytes(Convert.ToDouble(v))); }
                break;
            case K.Dec:
                var m = Math.Round((decimal)v, t.Scale);
                var bi = BigInteger.Abs(new BigInteger(m * Pow10(t.Scale)));
                var mag = bi.ToByteArray(); var buf = new byte[16]; Array.Copy(mag, buf, Math.Min(16, mag.Length));
                B(17); B(m < 0 ? 0 : 1); Raw(buf);
                break;
            case K.DT:
                var d = (DateTime)v; B(8);
                I32((d.Date - new DateTime(1900, 1, 1)).Days);
                I32((int)Math.Round(d.TimeOfDay.Ticks * 300.0 / TimeSpan.TicksPerSecond));
                break;
            case K.Date:
                var days = (((DateTime)v).Date - DateTime.MinValue).Days; B(3); B(days); B(days >> 8); B(days >> 16);
                break;
            case K.Time:
                var ticks = ((TimeSpan)v).Ticks; B(5); for (int i = 0; i < 5; i++) B((int)(ticks >> (8 * i)));
                break;
            case K.Guid: B(16); Raw(((Guid)v).ToByteArray()); break;
        }
    }

    static decimal Pow10(int n) { decimal r = 1; for (int i = 0; i < n; i++) r *= 10; return r; }

    public void ReturnValue(int ordinal, string name, SqlT t, object v)
    {
        B(0xAC); U16(ordinal); BStr(name); B(1); I32(0); U16(0x0009); TypeInfo(t); Value(t, v);
    }
}

/// <summary>Reads the payload of a request: RPC parameter types and values.</summary>
sealed class TdsIn
{
    readonly byte[] d; public int P;
    public TdsIn(byte[] data, int pos) { d = data; P = pos; }
    public bool More => P < d.Length;
    public int B() => d[P++];
    public int U16() { int v = d[P] | d[P + 1] << 8; P += 2; return v; }
    public int I32() { int v = BitConverter.ToInt32(d, P); P += 4; return v; }
    public long I64() { long v = BitConverter.ToInt64(d, P); P += 8; return v; }
    public byte[] Bytes(int n) { var r = new byte[n]; Array.Copy(d, P, r, 0, n); P += n; return r; }
    public string Chars(int n) { var s = Encoding.Unicode.GetString(d, P, n * 2); P += n * 2; return s; }
    public string BStr() => Chars(B());

    /// <summary>Reads TYPE_INFO and the value of one parameter: (type, .NET value).</summary>
    public (SqlT, object) Param()
    {
        int ty = B();
        int fixedLen = ty switch { 0x30 or 0x32 => 1, 0x34 => 2, 0x38 or 0x3A or 0x3B or 0x7A => 4, 0x7F or 0x3C or 0x3D or 0x3E => 8, 0x1F => 0, _ => -1 };
        int maxLen = 0, scale = 0; byte prec = 0; bool text = false;
        if (fixedLen < 0)
        {
            switch (ty)
            {
                case 0x26: case 0x68: case 0x6D: case 0x6E: case 0x6F: case 0x24: maxLen = B(); break;
                case 0x6A: case 0x6C: maxLen = B(); prec = (byte)B(); scale = B(); break;
                case 0x29: case 0x2A: case 0x2B: scale = B(); break;
                case 0x28: break;
                case 0xA5: case 0xAD: maxLen = U16(); break;
                case 0xA7: case 0xAF: case 0xE7: case 0xEF: maxLen = U16(); P += 5; break;
                case 0x22: case 0x23: case 0x63: maxLen = I32(); if (ty != 0x22) P += 5; text = true; break;
                // Types not listed, such as table-valued, xml or sql_variant parameters, throw
                // here; the real server accepts them.
                default: throw new NotSupportedException("Parameter type 0x" + ty.ToString("X2"));
            }
        }
        byte[] v;
        if (fixedLen >= 0) v = Bytes(fixedLen);
        else if (ty is 0xA5 or 0xAD or 0xA7 or 0xAF or 0xE7 or 0xEF)
        {
            if (maxLen == 0xFFFF)
            {
                long total = I64();
                if (total == -1) v = null;
                else { var ms = new MemoryStream(); for (int c; (c = I32()) != 0;) ms.Write(Bytes(c)); v = ms.ToArray(); }
            }
            else { int l = U16(); v = l == 0xFFFF ? null : Bytes(l); }
        }
        else if (text) { int l = I32(); v = l == -1 ? null : Bytes(l); }
        else { int l = B(); v = l == 0 ? null : Bytes(l); }
        var (t, o) = Decode(ty, v, prec, scale);
        return (t, v == null ? null : o);
    }

    static (SqlT, object) Decode(int ty, byte[] v, byte prec, int scale)
    {
        int n = v?.Length ?? 0;
        switch (ty)
        {
            case 0x30: case 0x34: case 0x38: case 0x7F: case 0x26:
                int sz = ty switch { 0x30 => 1, 0x34 => 2, 0x38 => 4, 0x7F => 8, _ => n == 0 ? 4 : n };
                long l = 0; for (int i = 0; i < n; i++) l |= (long)v[i] << (8 * i);
                if (sz == 2) l = (short)l; else if (sz == 4) l = (int)l;
                return (new SqlT(K.Int, sz), l);
            case 0x32: case 0x68: return (new SqlT(K.Bit, 1), n > 0 && v[0] != 0);
            case 0x3B: case 0x3E: case 0x6D:
                return (new SqlT(K.Flt, ty == 0x3B ? 4 : 8), n == 4 ? BitConverter.ToSingle(v) : n == 8 ? BitConverter.ToDouble(v) : 0.0);
            case 0x3C: case 0x7A: case 0x6E:
                decimal money = n == 8 ? ((long)BitConverter.ToInt32(v, 0) << 32 | BitConverter.ToUInt32(v, 4)) / 10000m : n == 4 ? BitConverter.ToInt32(v) / 10000m : 0m;
                return (new SqlT(K.Dec, 17, 19, 4), money);
            case 0x6A: case 0x6C:
                decimal dec = 0;
                if (n > 0) { var mag = new BigInteger(v.AsSpan(1), isUnsigned: true); dec = (decimal)mag; for (int i = 0; i < scale; i++) dec /= 10; if (v[0] == 0) dec = -dec; }
                return (new SqlT(K.Dec, 17, prec, (byte)scale), dec);
            case 0x3A: case 0x3D: case 0x6F:
                var dt = new DateTime(1900, 1, 1);
                if (n == 8) dt = dt.AddDays(BitConverter.ToInt32(v, 0)).AddTicks((long)Math.Round(BitConverter.ToUInt32(v, 4) * (TimeSpan.TicksPerSecond / 300.0)));
                else if (n == 4) dt = dt.AddDays(BitConverter.ToUInt16(v, 0)).AddMinutes(BitConverter.ToUInt16(v, 2));
                return (new SqlT(K.DT, 8), dt);
            case 0x28: return (new SqlT(K.Date, 3), n == 3 ? DateTime.MinValue.AddDays(v[0] | v[1] << 8 | v[2] << 16) : DateTime.MinValue);
            case 0x29: return (new SqlT(K.Time, 5), new TimeSpan(TimeTicks(v, 0, n, scale)));
            case 0x2A: case 0x2B:
                if (n == 0) return (new SqlT(K.DT, 8), null);
                int tl = ty == 0x2B ? n - 5 : n - 3;
                // The datetimeoffset offset bytes are skipped, so the UTC date and time come back
                // without an offset, whereas the real server keeps the offset.
                return (new SqlT(K.DT, 8), DateTime.MinValue.AddDays(v[tl] | v[tl + 1] << 8 | v[tl + 2] << 16).AddTicks(TimeTicks(v, 0, tl, scale)));
            case 0x24: return (new SqlT(K.Guid, 16), n == 16 ? new Guid(v) : Guid.Empty);
            case 0xE7: case 0xEF: case 0x63: return (new SqlT(K.Str), v == null ? null : Encoding.Unicode.GetString(v));
            // Non-Unicode values are always decoded as Latin-1, ignoring the skipped collation
            // bytes from which the real server takes the code page.
            case 0xA7: case 0xAF: case 0x23: return (new SqlT(K.Str), v == null ? null : Encoding.Latin1.GetString(v));
            case 0x1F: return (new SqlT(K.Int, 4), null);
            default: return (new SqlT(K.Bin), v);
        }
    }

    static long TimeTicks(byte[] v, int at, int len, int scale)
    {
        long t = 0; for (int i = 0; i < len; i++) t |= (long)v[at + i] << (8 * i);
        for (int i = scale; i < 7; i++) t *= 10;
        return t;
    }
}
