// Part of the application server stand-in: maps the Oracle constructs of the WPF dialogs'
// queries to SQLite, and nothing more:
//   ? placeholders            → @p0, @p1, ...
//   wmsys.wm_concat(x)        → group_concat(x)
//   from a x, b y where x.c = y.d(+) ...  → from a x left join b y on x.c = y.d ...
//   select ... where rownum<=N (around an ordered subquery) → ... limit N
//   nlssort(x, 'NLS_SORT=...') is a SQLite function returning x (Program.cs).
using System.Text;
using System.Text.RegularExpressions;

namespace AppServer;

public static class OracleSql
{
    public static string ToSqlite(string sql)
    {
        sql = Placeholders(sql);
        sql = Regex.Replace(sql, @"\bwmsys\s*\.\s*wm_concat\s*\(", "group_concat(", RegexOptions.IgnoreCase);
        sql = OuterJoins(sql);
        // Oracle also allows rownum after other and-joined conditions, but only a rownum test
        // right after where is rewritten here.
        sql = Regex.Replace(sql, @"\bwhere\s+rownum\s*<=\s*(\d+)", "limit $1", RegexOptions.IgnoreCase);
        return sql;
    }

    private static string Placeholders(string sql)
    {
        var sb = new StringBuilder();
        bool quoted = false;
        int n = 0;
        foreach (char c in sql)
        {
            if (c == '\'') quoted = !quoted;
            if (c == '?' && !quoted) sb.Append("@p").Append(n++);
            else sb.Append(c);
        }
        return sb.ToString();
    }

    private static readonly Regex FromList = new(@"\bfrom\s+(\w+\s+\w+(?:\s*,\s*\w+\s+\w+)+)\s+where\s+", RegexOptions.IgnoreCase);

    private static readonly Regex Optional = new(@"^(\w+\s*\.\s*\w+)\s*=\s*(\w+)\s*\.\s*(\w+)\s*\(\+\)$");

    private static string OuterJoins(string sql)
    {
        for (Match m = FromList.Match(sql); m.Success; m = FromList.Match(sql, m.Index + 1))
        {
            int start = m.Index + m.Length, i = start, depth = 0;
            while (i < sql.Length)
            {
                if (string.CompareOrdinal(sql, i, "(+)", 0, 3) == 0) { i += 3; continue; }
                char c = sql[i];
                if (c == '(') depth++;
                else if (c == ')') { if (depth == 0) break; depth--; }
                else if (depth == 0 && Regex.IsMatch(sql.Substring(i), @"^\s+(group|order)\s+by\b", RegexOptions.IgnoreCase)) break;
                i++;
            }
            string where = sql.Substring(start, i - start);
            if (!where.Contains("(+)")) continue;
            var tables = m.Groups[1].Value.Split(',').Select(t => t.Trim().Split((char[])null, StringSplitOptions.RemoveEmptyEntries)).ToList();
            var joins = new List<string>();
            var joined = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            var plain = new List<string>();
            foreach (string cond in Regex.Split(where.Trim(), @"\s+and\s+", RegexOptions.IgnoreCase))
            {
                // Oracle accepts (+) in other comparisons too, such as y.d(+) = 'x'; here only x.c
                // = y.d(+), with y an alias from the list, becomes a left join, and other
                // conditions stay in the where clause.
                Match o = Optional.Match(cond.Trim());
                string[] table = o.Success ? tables.FirstOrDefault(t => t[1].Equals(o.Groups[2].Value, StringComparison.OrdinalIgnoreCase)) : null;
                if (table == null) { plain.Add(cond.Trim()); continue; }
                joins.Add(" left join " + table[0] + " " + table[1] + " on " + o.Groups[1].Value + " = " + o.Groups[2].Value + "." + o.Groups[3].Value);
                joined.Add(table[1]);
            }
            string from = "from " + string.Join(", ", tables.Where(t => !joined.Contains(t[1])).Select(t => t[0] + " " + t[1]))
                + string.Concat(joins) + (plain.Count > 0 ? " where " + string.Join(" and ", plain) : "");
            sql = sql.Substring(0, m.Index) + from + sql.Substring(i);
        }
        return sql;
    }
}
