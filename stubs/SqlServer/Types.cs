// SQL Server stand-in: SQL Server column/parameter types and the conversions between the values
// that SQLite stores (ISO date text, integers, reals, text, blobs) and the typed .NET values TDS carries.
using System;
using System.Globalization;
using System.Linq;

namespace SqlServerStandIn;

/// <summary>
/// Maps T-SQL type names to a kind with a size, precision and scale, and converts values both ways:
/// ToDb turns .NET parameter values into integer, real, text or blob forms, and FromDb turns stored
/// values back by the kind, parsing text where needed.
/// </summary>
enum K { Int, Bit, Str, Bin, DT, Date, Time, Dec, Flt, Guid }

sealed record SqlT(K K, int Size = 0, byte Prec = 38, byte Scale = 255)
{
    static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

    /// <summary>Type from a T-SQL (or SQLite declared) type name, e.g. "nvarchar(50)", "decimal(18,2)"; null if unknown.</summary>
    public static SqlT Parse(string decl)
    {
        if (string.IsNullOrWhiteSpace(decl)) return null;
        decl = decl.Trim().ToLowerInvariant();
        int p = decl.IndexOf('(');
        var name = (p < 0 ? decl : decl[..p]).Trim().Split(' ')[0];
        var args = p < 0 ? Array.Empty<string>() : decl[(p + 1)..].TrimEnd(')').Split(',').Select(a => a.Trim()).ToArray();
        byte Arg(int i, byte d) => args.Length > i && byte.TryParse(args[i], out var b) ? b : d;
        // Here datetimeoffset becomes a plain datetime and float(n) is always 8 bytes, unlike SQL
        // Server, which keeps the offset and makes float(1) to float(24) a 4-byte real.
        return name switch
        {
            "int" or "integer" => new SqlT(K.Int, 4),
            "bigint" => new SqlT(K.Int, 8),
            "smallint" => new SqlT(K.Int, 2),
            "tinyint" => new SqlT(K.Int, 1),
            "bit" => new SqlT(K.Bit, 1),
            "decimal" or "numeric" => new SqlT(K.Dec, 17, Arg(0, 18), Arg(1, args.Length > 0 ? (byte)0 : (byte)255)),
            "money" or "smallmoney" => new SqlT(K.Dec, 17, 19, 4),
            "float" or "double" => new SqlT(K.Flt, 8),
            "real" => new SqlT(K.Flt, 4),
            "datetime" or "smalldatetime" or "datetime2" or "datetimeoffset" => new SqlT(K.DT, 8),
            "date" => new SqlT(K.Date, 3),
            "time" => new SqlT(K.Time, 5),
            "uniqueidentifier" => new SqlT(K.Guid, 16),
            "image" or "varbinary" or "binary" or "blob" or "timestamp" or "rowversion" => new SqlT(K.Bin),
            "nvarchar" or "varchar" or "nchar" or "char" or "ntext" or "text" or "sysname" or "xml" => new SqlT(K.Str),
            _ => null,
        };
    }

    /// <summary>Type of a value SQLite returned where no column type is declared.</summary>
    public static SqlT Infer(object v) => v switch
    {
        long l => new SqlT(K.Int, l is >= int.MinValue and <= int.MaxValue ? 4 : 8),
        double => new SqlT(K.Flt, 8),
        byte[] => new SqlT(K.Bin),
        string => new SqlT(K.Str),
        _ => new SqlT(K.Int, 4),
    };

    /// <summary>A .NET value received over TDS, in the form SQLite stores it.</summary>
    public object ToDb(object v) => v switch
    {
        null or DBNull => null,
        DateTime d => K == K.Date || d.TimeOfDay == TimeSpan.Zero ? d.ToString("yyyy-MM-dd", Inv) : d.ToString("yyyy-MM-dd HH:mm:ss.fff", Inv),
        TimeSpan t => t.ToString(t.Ticks % TimeSpan.TicksPerSecond == 0 ? @"hh\:mm\:ss" : @"hh\:mm\:ss\.fffffff", Inv),
        bool b => b ? 1L : 0L,
        decimal m => (double)m,
        float f => (double)f,
        Guid g => g.ToString().ToUpperInvariant(),
        byte or short or int or long => System.Convert.ToInt64(v),
        _ => v,
    };

    /// <summary>A value SQLite returned, converted to the .NET value of this type (null for NULL).</summary>
    public object FromDb(object v)
    {
        if (v == null || v is DBNull) return null;
        switch (K)
        {
            case K.Int:
                var n = v is string s0 ? (long)decimal.Parse(s0, Inv) : v is double d0 ? (long)d0 : System.Convert.ToInt64(v);
                return Size switch { 1 => (byte)n, 2 => (short)n, 4 => (int)n, _ => n };
            case K.Bit: return v is string s1 ? (bool.TryParse(s1, out var b) ? b : decimal.Parse(s1, Inv) != 0) : System.Convert.ToDouble(v) != 0;
            case K.Str: return v is byte[] bs ? System.Text.Encoding.UTF8.GetString(bs) : v is double d1 ? d1.ToString("R", Inv) : System.Convert.ToString(v, Inv);
            case K.Bin: return v is byte[] b2 ? b2 : System.Text.Encoding.UTF8.GetBytes(System.Convert.ToString(v, Inv));
            case K.DT: case K.Date:
                var dt = v is string s2 ? DateTime.Parse(s2, Inv) : DateTime.FromOADate(System.Convert.ToDouble(v) + 2); // numbers count days from 1900-01-01
                return K == K.Date ? dt.Date : dt;
            case K.Time: return v is string s3 ? (TimeSpan.TryParse(s3, Inv, out var ts) ? ts : DateTime.Parse(s3, Inv).TimeOfDay) : TimeSpan.FromDays(System.Convert.ToDouble(v));
            case K.Dec: return v is string s4 ? decimal.Parse(s4, NumberStyles.Float, Inv) : System.Convert.ToDecimal(v, Inv);
            case K.Flt: return v is string s5 ? double.Parse(s5, Inv) : System.Convert.ToDouble(v, Inv);
            default: return v is byte[] g ? new Guid(g) : Guid.Parse(System.Convert.ToString(v, Inv));
        }
    }
}
