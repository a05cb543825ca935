// SQL Server stand-in: T-SQL tokenizer and the small rewrites that turn T-SQL into SQLite SQL
// (brackets, TOP, GETDATE, ISNULL, LEN, @@IDENTITY, string +, CONVERT/CAST, DATEADD/DATEDIFF ...).
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace SqlServerStandIn;

enum TK { Word, QName, Str, Num, Var, Op }

sealed class Tok
{
    public TK K; public string S;
    public Tok(TK k, string s) { K = k; S = s; }
    public string Up => K == TK.Word ? S.ToUpperInvariant() : "";
    public bool Is(string op) => (K == TK.Op || K == TK.Word) && string.Equals(S, op, StringComparison.OrdinalIgnoreCase);
    public string Name => K == TK.Word || K == TK.QName ? S : null;
    public override string ToString() => K switch
    {
        TK.QName => "\"" + S.Replace("\"", "\"\"") + "\"",
        TK.Str => "'" + S.Replace("'", "''") + "'",
        TK.Var => S.ToLowerInvariant(),
        _ => S,
    };
}

static class Sql
{
    public static List<Tok> Lex(string s)
    {
        var r = new List<Tok>();
        int i = 0, n = s.Length;
        while (i < n)
        {
            char c = s[i];
            if (char.IsWhiteSpace(c)) { i++; continue; }
            if (c == '-' && i + 1 < n && s[i + 1] == '-') { while (i < n && s[i] != '\n') i++; continue; }
            if (c == '/' && i + 1 < n && s[i + 1] == '*') { int e = s.IndexOf("*/", i + 2); i = e < 0 ? n : e + 2; continue; }
            if ((c == 'N' || c == 'n') && i + 1 < n && s[i + 1] == '\'') { i++; c = '\''; }
            if (c == '\'' || c == '"' || c == '[')
            {
                char end = c == '[' ? ']' : c; var sb = new StringBuilder(); i++;
                while (i < n)
                {
                    if (s[i] == end) { if (i + 1 < n && s[i + 1] == end) { sb.Append(end); i += 2; continue; } i++; break; }
                    sb.Append(s[i++]);
                }
                r.Add(new Tok(c == '\'' ? TK.Str : TK.QName, sb.ToString()));
                continue;
            }
            if (c == '0' && i + 1 < n && (s[i + 1] == 'x' || s[i + 1] == 'X'))
            {
                int b = i += 2; while (i < n && Uri.IsHexDigit(s[i])) i++;
                r.Add(new Tok(TK.Num, "X'" + s.Substring(b, i - b) + "'")); continue;
            }
            if (char.IsDigit(c) || (c == '.' && i + 1 < n && char.IsDigit(s[i + 1])))
            {
                int b = i; while (i < n && (char.IsDigit(s[i]) || s[i] == '.' || ((s[i] == 'e' || s[i] == 'E') && i + 1 < n && char.IsDigit(s[i + 1])))) i++;
                r.Add(new Tok(TK.Num, s.Substring(b, i - b))); continue;
            }
            if (c == '@' || c == '#' || c == '_' || char.IsLetter(c))
            {
                int b = i; i++;
                while (i < n && (char.IsLetterOrDigit(s[i]) || s[i] == '_' || s[i] == '@' || s[i] == '#' || s[i] == '$')) i++;
                var w = s.Substring(b, i - b);
                r.Add(c == '@' && !w.StartsWith("@@") ? new Tok(TK.Var, w) : c == '#' ? new Tok(TK.QName, w) : new Tok(TK.Word, w));
                continue;
            }
            string two = i + 1 < n ? s.Substring(i, 2) : "";
            if (two is "<=" or ">=" or "<>" or "!=" or "||" or "!<" or "!>") { r.Add(new Tok(TK.Op, two)); i += 2; continue; }
            r.Add(new Tok(TK.Op, c.ToString())); i++;
        }
        return r;
    }

    public static string Text(IEnumerable<Tok> t) => string.Join(" ", t);

    public static int Close(List<Tok> t, int open)
    {
        int d = 0;
        for (int i = open; i < t.Count; i++) { if (t[i].Is("(")) d++; else if (t[i].Is(")") && --d == 0) return i; }
        return t.Count - 1;
    }

    public static List<List<Tok>> SplitCommas(List<Tok> t)
    {
        var r = new List<List<Tok>> { new() }; int d = 0;
        foreach (var x in t)
        {
            if (x.Is("(")) d++; else if (x.Is(")")) d--;
            if (d == 0 && x.Is(",")) r.Add(new()); else r[^1].Add(x);
        }
        return r;
    }

    static string Unit(string p) => p.ToLowerInvariant() switch
    {
        "year" or "yy" or "yyyy" => "years", "month" or "mm" or "m" => "months", "day" or "dd" or "d" or "dy" or "y" => "days",
        "hour" or "hh" => "hours", "minute" or "mi" or "n" => "minutes", "second" or "ss" or "s" => "seconds",
        "week" or "wk" or "ww" => "weeks", _ => throw new Exception("Unsupported date part " + p),
    };

    public const string Now = "strftime('%Y-%m-%d %H:%M:%f','now','localtime')";
    static List<Tok> L(string s) => Lex(s);
    static List<Tok> Fmt(string f, params List<Tok>[] a) { var s = f; for (int i = 0; i < a.Length; i++) s = s.Replace("{" + i + "}", Text(a[i])); return Lex(s); }

    /// <summary>Rewrites T-SQL tokens into SQLite tokens. isString tells whether a name is a string column.</summary>
    public static List<Tok> Rewrite(List<Tok> t, Func<Tok, bool> isString)
    {
        var o = new List<Tok>();
        var limits = new List<(int depth, string n)>();
        int depth = 0;
        for (int i = 0; i < t.Count; i++)
        {
            var x = t[i]; var u = x.Up;
            bool call = i + 1 < t.Count && t[i + 1].Is("(");
            if (x.Is("("))
            {
                depth++;
                // table hints such as WITH (NOLOCK) are dropped
                if (o.Count > 0 && o[^1].Up == "WITH" && i + 1 < t.Count && t[i + 1].Up is "NOLOCK" or "ROWLOCK" or "UPDLOCK" or "HOLDLOCK" or "READPAST" or "TABLOCK" or "READUNCOMMITTED")
                { o.RemoveAt(o.Count - 1); i = Close(t, i); depth--; continue; }
            }
            if (x.Is(")") || x.Is(";"))
            {
                for (int k = limits.Count - 1; k >= 0 && limits[k].depth == depth; k--) { o.Add(new Tok(TK.Word, "LIMIT")); o.Add(new Tok(TK.Num, limits[k].n)); limits.RemoveAt(k); }
                if (x.Is(")")) depth--;
                o.Add(x); continue;
            }
            if (x.K == TK.Word && (u == "DBO" || u == "SYS") && i + 1 < t.Count && t[i + 1].Is(".")) { i++; continue; }
            if (x.K == TK.QName && x.S.Equals("dbo", StringComparison.OrdinalIgnoreCase) && i + 1 < t.Count && t[i + 1].Is(".")) { i++; continue; }
            if (u == "TOP" && o.Count > 0 && (o[^1].Up is "SELECT" or "DISTINCT"))
            {
                string n;
                if (t[i + 1].Is("(")) { int c = Close(t, i + 1); n = Text(Rewrite(t.GetRange(i + 2, c - i - 2), isString)); i = c; }
                else { n = t[i + 1].ToString(); i++; }
                limits.Add((depth, n)); continue;
            }
            if (call && u is "ISNULL" or "LEN" or "GETDATE" or "GETUTCDATE" or "SCOPE_IDENTITY" or "CONVERT" or "CAST" or "DATEADD" or "DATEDIFF" or "YEAR" or "MONTH" or "DAY" or "NEWID" or "CHARINDEX" or "SUBSTRING" or "DATALENGTH")
            {
                int c = Close(t, i + 1);
                var args = SplitCommas(t.GetRange(i + 2, c - i - 2));
                List<Tok> A(int k) => Rewrite(args[k], isString);
                // CHARINDEX ignores an optional third start argument, which the real server
                // honours. DATEADD relies on SQLite date modifiers, so adding a month to a late
                // day of a month rolls over: 31 January plus one month lands in early March. The
                // real server clamps to the month's last day instead.
                List<Tok> rep = u switch
                {
                    "ISNULL" => Fmt("IFNULL({0},{1})", A(0), A(1)),
                    "LEN" => Fmt("length(rtrim({0}))", A(0)),
                    "DATALENGTH" => Fmt("length(CAST({0} AS BLOB))", A(0)),
                    "GETDATE" => L(Now),
                    "GETUTCDATE" => L("strftime('%Y-%m-%d %H:%M:%f','now')"),
                    "SCOPE_IDENTITY" => L("last_insert_rowid()"),
                    "NEWID" => L("upper(hex(randomblob(4))||'-'||hex(randomblob(2))||'-'||hex(randomblob(2))||'-'||hex(randomblob(2))||'-'||hex(randomblob(6)))"),
                    "CHARINDEX" => Fmt("instr({1},{0})", A(0), A(1)),
                    "SUBSTRING" => Fmt("substr({0},{1},{2})", A(0), A(1), A(2)),
                    "YEAR" => Fmt("CAST(strftime('%Y',replace({0},'/','-')) AS INTEGER)", A(0)),
                    "MONTH" => Fmt("CAST(strftime('%m',replace({0},'/','-')) AS INTEGER)", A(0)),
                    "DAY" => Fmt("CAST(strftime('%d',replace({0},'/','-')) AS INTEGER)", A(0)),
                    "DATEADD" => Fmt("strftime('%Y-%m-%d %H:%M:%f',replace({1},'/','-'),(" + (Unit(args[0][0].S) == "weeks" ? "7*" : "") + "{0})||' " + (Unit(args[0][0].S) == "weeks" ? "days" : Unit(args[0][0].S)) + "')", A(1), A(2)),
                    "DATEDIFF" => DateDiff(Unit(args[0][0].S), A(1), A(2)),
                    "CONVERT" => Convert(args[0], A(1), args.Count > 2 ? args[2][0].S : null),
                    _ => Cast(t.GetRange(i + 2, c - i - 2), isString),
                };
                o.Add(new Tok(TK.Op, "(")); o.AddRange(rep); o.Add(new Tok(TK.Op, ")"));
                i = c; continue;
            }
            if (x.K == TK.Word && u is "@@IDENTITY") { o.AddRange(L("last_insert_rowid()")); continue; }
            if (x.Is("+") && o.Count > 0 && i + 1 < t.Count && (IsStr(o[^1], isString) || IsStr(t[i + 1], isString) || (t[i + 1].Up is "CAST" or "CONVERT" && StrCast(t, i + 1)))) { o.Add(new Tok(TK.Op, "||")); continue; }
            o.Add(x);
        }
        for (int k = limits.Count - 1; k >= 0; k--) { o.Add(new Tok(TK.Word, "LIMIT")); o.Add(new Tok(TK.Num, limits[k].n)); }
        return o;
    }

    static bool IsStr(Tok x, Func<Tok, bool> isString) => x.K == TK.Str || x.Is("||") || ((x.K is TK.Word or TK.QName or TK.Var) && isString(x));
    static bool StrCast(List<Tok> t, int i) { int c = Close(t, i + 1); return t.GetRange(i + 2, c - i - 2).Any(x => IsCharType(x.Up)); }
    public static bool IsCharType(string u) => u is "VARCHAR" or "NVARCHAR" or "CHAR" or "NCHAR" or "TEXT" or "NTEXT" or "SYSNAME";

    /// <summary>
    /// For hours, minutes and seconds this measures elapsed time and rounds it, while the real
    /// server counts crossed boundaries. From 10:59 to 11:00 is 1 hour there, but round(1/60) = 0
    /// here. Weeks are whole days divided by 7, not week boundaries.
    /// </summary>
    static List<Tok> DateDiff(string unit, List<Tok> a, List<Tok> b) => unit switch
    {
        "years" => Fmt("(CAST(strftime('%Y',replace({1},'/','-')) AS INTEGER)-CAST(strftime('%Y',replace({0},'/','-')) AS INTEGER))", a, b),
        "months" => Fmt("((CAST(strftime('%Y',replace({1},'/','-')) AS INTEGER)-CAST(strftime('%Y',replace({0},'/','-')) AS INTEGER))*12+CAST(strftime('%m',replace({1},'/','-')) AS INTEGER)-CAST(strftime('%m',replace({0},'/','-')) AS INTEGER))", a, b),
        "days" => Fmt("CAST(julianday(date(replace({1},'/','-')))-julianday(date(replace({0},'/','-'))) AS INTEGER)", a, b),
        "weeks" => Fmt("(CAST(julianday(date(replace({1},'/','-')))-julianday(date(replace({0},'/','-'))) AS INTEGER)/7)", a, b),
        "hours" => Fmt("CAST(round((julianday(replace({1},'/','-'))-julianday(replace({0},'/','-')))*24) AS INTEGER)", a, b),
        "minutes" => Fmt("CAST(round((julianday(replace({1},'/','-'))-julianday(replace({0},'/','-')))*1440) AS INTEGER)", a, b),
        _ => Fmt("CAST(round((julianday(replace({1},'/','-'))-julianday(replace({0},'/','-')))*86400) AS INTEGER)", a, b),
    };

    // CAST(x AS type): the SQLite type that keeps the values' form (dates stay ISO text)
    static List<Tok> Cast(List<Tok> inner, Func<Tok, bool> isString)
    {
        int asAt = inner.FindLastIndex(x => x.Up == "AS");
        var e = Rewrite(inner.GetRange(0, asAt), isString);
        return To(inner[asAt + 1].S, inner.Skip(asAt + 2).ToList(), e, null);
    }

    static List<Tok> Convert(List<Tok> type, List<Tok> e, string style) => To(type[0].S, type.Skip(1).ToList(), e, style);

    static List<Tok> To(string type, List<Tok> args, List<Tok> e, string style)
    {
        var u = type.ToUpperInvariant();
        var len = args.Count >= 3 && args[1].K == TK.Num ? args[1].S : null;
        if (IsCharType(u))
        {
            var s = Fmt("CAST({0} AS TEXT)", e);
            // Styles not listed give the plain text form, whereas the real server formats by style
            // (101 gives mm/dd/yyyy).
            if (style != null)
                s = style switch
                {
                    "23" or "120" or "121" or "126" => Fmt("CAST({0} AS TEXT)", e),
                    "111" => Fmt("replace(substr({0},1,10),'-','/')", e),
                    "112" => Fmt("replace(substr({0},1,10),'-','')", e),
                    "108" or "114" => Fmt("substr({0},12,8)", e),
                    _ => s,
                };
            // Without a length nothing is cut, while the real server truncates CAST or CONVERT to
            // a character type without length to 30 characters.
            return len != null ? Fmt("substr({0},1," + len + ")", s) : s;
        }
        // DECIMAL, NUMERIC and MONEY become SQLite REAL, a binary float, so exact decimal values
        // the real server keeps can pick up rounding. TIME drops fractional seconds, which the
        // real server keeps.
        return u switch
        {
            "INT" or "BIGINT" or "SMALLINT" or "TINYINT" or "BIT" => Fmt("CAST({0} AS INTEGER)", e),
            "DECIMAL" or "NUMERIC" or "MONEY" or "FLOAT" or "REAL" => Fmt("CAST({0} AS REAL)", e),
            "DATE" => Fmt("date(replace({0},'/','-'))", e),
            "DATETIME" or "SMALLDATETIME" or "DATETIME2" => Fmt("strftime('%Y-%m-%d %H:%M:%f',replace({0},'/','-'))", e),
            "TIME" => Fmt("strftime('%H:%M:%S',{0})", e),
            "VARBINARY" or "BINARY" or "IMAGE" => Fmt("CAST({0} AS BLOB)", e),
            _ => e,
        };
    }
}
