// SQL Server stand-in: runs T-SQL batches and stored procedures on SQLite (one file per database),
// a small interpreter for DECLARE/SET/IF/RETURN/EXEC/BEGIN..END/transactions around SQLite statements.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Microsoft.Data.Sqlite;

namespace SqlServerStandIn;

sealed class Var { public SqlT T; public object V; }

sealed class Proc
{
    public string Name;
    public List<(string name, SqlT type, List<Tok> def, bool output)> Params = new();
    public List<Tok> Body;
}

sealed class SqlError : Exception { public int Number; public SqlError(string m, int n = 50000) : base(m) { Number = n; } }

sealed class St
{
    public string Kind; public List<Tok> T; public St A, B; public List<St> Body;
}

sealed class Ctx
{
    public Dictionary<string, Var> Vars = new(StringComparer.OrdinalIgnoreCase);
    public bool NoCount, Returned, InProc; public int Status;
}

static class Databases
{
    public static string DataDir; public static List<string> SchemaDirs = new();
    static readonly Dictionary<string, object> Locks = new(StringComparer.OrdinalIgnoreCase);

    public static SqliteConnection Open(string name)
    {
        if (name.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0) throw new SqlError("Invalid database name '" + name + "'.", 4060);
        object gate; lock (Locks) { if (!Locks.TryGetValue(name, out gate)) Locks[name] = gate = new object(); }
        lock (gate)
        {
            var path = Path.Combine(DataDir, name + ".sqlite");
            bool fresh = !File.Exists(path);
            var c = new SqliteConnection("Data Source=" + path + ";Default Timeout=30");
            c.Open();
            using (var cmd = c.CreateCommand()) { cmd.CommandText = "PRAGMA journal_mode=WAL; PRAGMA busy_timeout=30000; CREATE TABLE IF NOT EXISTS __procs(name TEXT PRIMARY KEY COLLATE NOCASE, body TEXT)"; cmd.ExecuteNonQuery(); }
            if (fresh)
            {
                var s = new Session(c, new TdsOut(), name);
                foreach (var dir in SchemaDirs)
                    foreach (var f in Directory.GetFiles(dir, "*.sql").OrderBy(f => Path.GetFileName(f), StringComparer.Ordinal))
                        foreach (var chunk in System.Text.RegularExpressions.Regex.Split(File.ReadAllText(f), @"^\s*GO\s*;?\s*$", System.Text.RegularExpressions.RegexOptions.Multiline | System.Text.RegularExpressions.RegexOptions.IgnoreCase))
                        {
                            if (string.IsNullOrWhiteSpace(chunk)) continue;
                            try { s.RunBatch(chunk, new Ctx { NoCount = true }); }
                            catch (Exception e) { Console.Error.WriteLine($"schema {Path.GetFileName(f)}: {e.Message}\n{chunk.Trim()}"); }
                        }
            }
            return c;
        }
    }
}

sealed partial class Session
{
    public readonly SqliteConnection Db; public TdsOut Out; public readonly string DbName;
    public int TranCount; long rowCount; bool rpc;
    public Session(SqliteConnection db, TdsOut o, string name) { Db = db; Out = o; DbName = name; }

    static readonly HashSet<string> StartKw = new() { "SELECT", "INSERT", "UPDATE", "DELETE", "DECLARE", "SET", "IF", "ELSE", "BEGIN", "END", "RETURN", "EXEC", "EXECUTE", "PRINT", "WITH", "CREATE", "DROP", "ALTER", "TRUNCATE", "COMMIT", "ROLLBACK", "WHILE", "USE", "RAISERROR" };

    // ---- parsing ----
    public static List<St> Parse(List<Tok> t)
    {
        int i = 0; var r = new List<St>();
        while (i < t.Count) { var s = One(t, ref i); if (s != null) r.Add(s); }
        return r;
    }

    static St One(List<Tok> t, ref int i)
    {
        var u = t[i].Up;
        if (t[i].Is(";")) { i++; return null; }
        int at = i; string Next(int k) => at + k < t.Count ? t[at + k].Up : "";
        switch (u)
        {
            case "BEGIN" when Next(1) is "TRAN" or "TRANSACTION":
            case "COMMIT": case "ROLLBACK":
                i++; at = i; if (Next(0) is "TRAN" or "TRANSACTION" or "WORK") i++;
                // A transaction or savepoint name after the keyword is skipped and has no effect.
                // So ROLLBACK TRAN with a savepoint name still undoes the whole transaction, where
                // SQL Server rolls back only to that savepoint and keeps @@TRANCOUNT.
                if (i < t.Count && (t[i].K == TK.QName || (t[i].K == TK.Word && !StartKw.Contains(t[i].Up)))) i++;
                return new St { Kind = u == "BEGIN" ? "BEGINTRAN" : u };
            case "BEGIN":
                {
                    i++; var body = new List<St>();
                    while (i < t.Count && t[i].Up != "END") { var s = One(t, ref i); if (s != null) body.Add(s); }
                    i++; return new St { Kind = "BLOCK", Body = body };
                }
            case "IF": case "WHILE":
                {
                    i++; int b = i, d = 0;
                    for (; i < t.Count; i++)
                    {
                        if (t[i].Is("(")) d++; else if (t[i].Is(")")) d--;
                        else if (d == 0 && StartKw.Contains(t[i].Up)) break;
                    }
                    var s = new St { Kind = u, T = t.GetRange(b, i - b) };
                    while (i < t.Count && t[i].Is(";")) i++;
                    s.A = One(t, ref i);
                    while (i < t.Count && t[i].Is(";")) i++;
                    if (u == "IF" && i < t.Count && t[i].Up == "ELSE") { i++; s.B = One(t, ref i); }
                    return s;
                }
            case "CREATE" or "ALTER" when Next(1) is "PROC" or "PROCEDURE":
                { var s = new St { Kind = "CREATEPROC", T = t.GetRange(i, t.Count - i) }; i = t.Count; return s; }
        }
        int st = i; i++;
        int depth = 0, caseDepth = 0; bool seenMain = false;
        for (; i < t.Count; i++)
        {
            var x = t[i];
            if (x.Is("(")) { depth++; continue; }
            if (x.Is(")")) { depth--; continue; }
            if (depth > 0) continue;
            if (x.Is(";")) break;
            var w = x.Up; var prev = t[i - 1].Up;
            if (w == "CASE") { caseDepth++; continue; }
            if (w == "VALUES") { seenMain = true; continue; }
            if (w == "END" && caseDepth > 0) { caseDepth--; continue; }
            if (w == "ELSE" && caseDepth > 0) continue;
            if (!StartKw.Contains(w)) continue;
            if (w == "SELECT" && prev is "UNION" or "ALL" or "EXCEPT" or "INTERSECT") continue;
            if (w == "WITH" && i + 1 < t.Count && t[i + 1].Is("(")) continue;
            if (w is "DELETE" or "UPDATE" && prev == "ON") continue;
            if (!seenMain && ((u == "WITH" && w is "SELECT" or "INSERT" or "UPDATE" or "DELETE") || (u == "INSERT" && w == "SELECT") || (u == "UPDATE" && w == "SET") || (u is "CREATE" or "ALTER" && w == "SELECT")))
            { seenMain = true; continue; }
            break;
        }
        return new St { Kind = u == "" ? "SQL" : u, T = t.GetRange(st, i - st) };
    }

    // ---- execution ----
    public void RunBatch(string sql, Ctx c) { foreach (var s in Parse(Sql.Lex(sql))) { Exec(s, c); if (c.Returned) break; } }

    void Exec(St s, Ctx c)
    {
        switch (s.Kind)
        {
            case "BLOCK": foreach (var x in s.Body) { Exec(x, c); if (c.Returned) return; } return;
            case "IF": if (Truth(s.T, c)) Exec(s.A, c); else if (s.B != null) Exec(s.B, c); return;
            // Loops stop silently after 100000 passes even while the condition still holds; SQL
            // Server sets no such limit.
            case "WHILE": for (int n = 0; n < 100000 && !c.Returned && Truth(s.T, c); n++) Exec(s.A, c); return;
            case "BEGINTRAN":
                if (TranCount++ == 0) { Run("BEGIN"); Out.EnvChange(8, BitConverter.GetBytes(1L), Array.Empty<byte>()); }
                return;
            case "COMMIT":
                if (TranCount == 0) throw new SqlError("The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.", 3902);
                if (--TranCount == 0) { Run("COMMIT"); Out.EnvChange(9, Array.Empty<byte>(), BitConverter.GetBytes(1L)); }
                return;
            case "ROLLBACK":
                if (TranCount == 0) throw new SqlError("The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.", 3903);
                TranCount = 0; Run("ROLLBACK"); Out.EnvChange(10, Array.Empty<byte>(), BitConverter.GetBytes(1L));
                return;
            case "CREATEPROC": CreateProc(s.T); return;
            case "RETURN":
                if (s.T.Count > 1) c.Status = (int)Convert.ToInt64(Eval(s.T.Skip(1).ToList(), c) ?? 0L);
                c.Returned = true; return;
            case "DECLARE":
                foreach (var d in Sql.SplitCommas(s.T.Skip(1).ToList()))
                {
                    int eq = d.FindIndex(x => x.Is("="));
                    var typeToks = d.Skip(1).Take((eq < 0 ? d.Count : eq) - 1).Where(x => x.Up != "AS").ToList();
                    var v = new Var { T = SqlT.Parse(Sql.Text(typeToks)) ?? new SqlT(K.Str) };
                    c.Vars[d[0].S] = v;
                    if (eq > 0) v.V = v.T.ToDb(v.T.FromDb(Eval(d.Skip(eq + 1).ToList(), c)));
                }
                return;
            case "SET":
                // Every SET option other than a variable assignment and NOCOUNT is ignored, while
                // SQL Server applies it.
                if (s.T.Count > 2 && s.T[1].K == TK.Var && s.T[2].Is("="))
                    Assign(c, s.T[1].S, Eval(s.T.Skip(3).ToList(), c));
                else if (s.T.Count > 1 && s.T[1].Up == "NOCOUNT") c.NoCount = s.T[2].Up == "ON";
                return;
            case "EXEC": case "EXECUTE": ExecStmt(s.T, c); return;
            // PRINT sends no message and USE keeps the same database. SQL Server returns the PRINT
            // text to the client and switches databases on USE.
            case "PRINT": case "USE": return;
            case "RAISERROR":
                // Only the message argument is evaluated; severity and state are ignored. Even a
                // severity below 11, which SQL Server treats as an informational message, raises
                // error 50000 here.
                var args = Sql.SplitCommas(s.T.Skip(1).SkipWhile(x => x.Is("(")).ToList());
                throw new SqlError(Convert.ToString(Eval(args[0], c)));
            case "DROP" when s.T.Count > 2 && s.T[1].Up == "PROC" || s.T[1].Up == "PROCEDURE":
                // Dropping a procedure that does not exist deletes nothing and succeeds, where SQL
                // Server raises error 3701.
                Run("DELETE FROM __procs WHERE name = @n", ("@n", ProcName(s.T, 2, out _))); return;
        }
        Statement(s.T, c);
    }

    bool Truth(List<Tok> cond, Ctx c) => Convert.ToInt64(Query("SELECT CASE WHEN " + Tr(cond, c) + " THEN 1 ELSE 0 END", c).rows[0][0]) != 0;

    object Eval(List<Tok> e, Ctx c)
    {
        var r = Query("SELECT " + Tr(e, c), c);
        return r.rows.Count > 0 ? r.rows[0][0] : null;
    }

    void Assign(Ctx c, string name, object v)
    {
        if (!c.Vars.TryGetValue(name, out var x)) throw new SqlError($"Must declare the scalar variable \"{name}\".", 137);
        x.V = x.T.ToDb(x.T.FromDb(v));
    }

    // translates T-SQL tokens; @@ROWCOUNT and the like become literals
    string Tr(List<Tok> t, Ctx c)
    {
        // @@ERROR is always 0 here, while SQL Server gives the number of the last statement's
        // error.
        var t2 = t.Select(x => x.K == TK.Word && x.Up == "@@ROWCOUNT" ? new Tok(TK.Num, rowCount.ToString())
            : x.K == TK.Word && x.Up == "@@TRANCOUNT" ? new Tok(TK.Num, TranCount.ToString())
            : x.K == TK.Word && x.Up == "@@ERROR" ? new Tok(TK.Num, "0") : x).ToList();
        Dictionary<string, SqlT> cols = null;
        return Sql.Text(Sql.Rewrite(t2, x =>
        {
            if (x.K == TK.Var) return c.Vars.TryGetValue(x.S, out var v) && v.T.K == K.Str;
            cols ??= ColumnTypes();
            return cols.TryGetValue(x.S, out var ct) && ct?.K == K.Str;
        }));
    }

    Dictionary<string, SqlT> ColumnTypes()
    {
        var r = new Dictionary<string, SqlT>(StringComparer.OrdinalIgnoreCase);
        var q = Query("SELECT p.name, p.type FROM sqlite_master m, pragma_table_info(m.name) p WHERE m.type = 'table'", null);
        foreach (var row in q.rows)
        {
            var name = (string)row[0]; var t = SqlT.Parse(row[1] as string);
            if (r.TryGetValue(name, out var old) && old?.K != t?.K) r[name] = null; else r[name] = t;
        }
        return r;
    }

    void Run(string sql, params (string, object)[] ps)
    {
        using var cmd = Db.CreateCommand(); cmd.CommandText = sql;
        foreach (var (n, v) in ps) cmd.Parameters.AddWithValue(n, v ?? DBNull.Value);
        cmd.ExecuteNonQuery();
    }

    sealed class Result { public List<string> names = new(); public List<string> decl = new(); public List<object[]> rows = new(); public int affected; }

    Result Query(string sql, Ctx c)
    {
        using var cmd = Db.CreateCommand(); cmd.CommandText = sql;
        if (c != null)
            foreach (var v in Sql.Lex(sql).Where(x => x.K == TK.Var).Select(x => x.S.ToLowerInvariant()).Distinct())
            {
                if (!c.Vars.TryGetValue(v, out var var)) throw new SqlError($"Must declare the scalar variable \"{v}\".", 137);
                cmd.Parameters.AddWithValue(v, var.V ?? DBNull.Value);
            }
        var r = new Result();
        try
        {
            using var rd = cmd.ExecuteReader();
            // SQLite names an unaliased expression by its text; SQL Server leaves it without a name
            for (int i = 0; i < rd.FieldCount; i++) { var n = rd.GetName(i); r.names.Add(n.Contains('(') || n.Length > 128 ? "" : n); r.decl.Add(null); }
            while (rd.Read())
            {
                var row = new object[rd.FieldCount];
                for (int i = 0; i < row.Length; i++) { row[i] = rd.IsDBNull(i) ? null : rd.GetValue(i); if (r.rows.Count == 0) r.decl[i] = DeclType(rd, i); }
                r.rows.Add(row);
            }
            if (r.rows.Count == 0) for (int i = 0; i < rd.FieldCount; i++) r.decl[i] = DeclType(rd, i);
            r.affected = rd.RecordsAffected;
        }
        catch (SqliteException e)
        {
            Console.Error.WriteLine("sqlite: " + e.Message + "\n  " + sql);
            // Every SQLite failure becomes error 50000 with SQLite's text, so a key violation does
            // not carry SQL Server's own number, such as 2627.
            throw new SqlError(e.Message.Replace("SQLite Error ", "Error "));
        }
        return r;
    }

    static string DeclType(SqliteDataReader rd, int i)
    {
        // value-derived names (no declared type) are left to inference
        try { var n = rd.GetDataTypeName(i); return n is "INTEGER" or "REAL" or "TEXT" or "BLOB" ? null : n; } catch { return null; }
    }

    static string ProcName(List<Tok> t, int at, out int next)
    {
        int i = at; string name = t[i].S;
        while (i + 2 < t.Count && t[i + 1].Is(".") && t[i + 2].K is TK.Word or TK.QName) { i += 2; name = t[i].S; }
        next = i + 1; return name;
    }

    void CreateProc(List<Tok> t)
    {
        var name = ProcName(t, 2, out _);
        // INSERT OR REPLACE lets CREATE PROCEDURE silently overwrite a procedure of the same name,
        // where SQL Server raises error 2714. The body is stored as text and is not parsed until a
        // call.
        Run("INSERT OR REPLACE INTO __procs(name, body) VALUES (@n, @b)", ("@n", name), ("@b", Sql.Text(t)));
    }

    Proc LoadProc(string name)
    {
        var q = Query("SELECT body FROM __procs WHERE name = '" + name.Replace("'", "''") + "'", null);
        if (q.rows.Count == 0) throw new SqlError($"Could not find stored procedure '{name}'.", 2812);
        var t = Sql.Lex((string)q.rows[0][0]);
        var p = new Proc { Name = ProcName(t, 2, out int i) };
        int asAt = i; for (int d = 0; asAt < t.Count; asAt++) { if (t[asAt].Is("(")) d++; else if (t[asAt].Is(")")) d--; else if (d == 0 && t[asAt].Up == "AS") break; }
        var head = t.GetRange(i, asAt - i);
        if (head.Count > 0 && head[0].Is("(")) head = head.GetRange(1, head.Count - 2);
        foreach (var a in Sql.SplitCommas(head).Where(a => a.Count > 0))
        {
            int eq = a.FindIndex(x => x.Is("="));
            bool output = a.Any(x => x.Up is "OUTPUT" or "OUT");
            var rest = a.Skip(1).Where(x => x.Up is not ("OUTPUT" or "OUT" or "READONLY" or "AS")).ToList();
            int eq2 = rest.FindIndex(x => x.Is("="));
            var type = SqlT.Parse(Sql.Text(eq2 < 0 ? rest : rest.Take(eq2))) ?? new SqlT(K.Str);
            p.Params.Add((a[0].S, type, eq2 < 0 ? null : rest.Skip(eq2 + 1).ToList(), output));
        }
        p.Body = t.Skip(asAt + 1).ToList();
        return p;
    }

    /// <summary>Runs a procedure; args by name (or position when name is null). Returns status; output values written back into args.</summary>
    public int Call(string name, List<(string name, SqlT type, object value, bool output)> args, Ctx outer)
    {
        var p = LoadProc(name);
        var c = new Ctx { InProc = true };
        for (int k = 0; k < p.Params.Count; k++)
        {
            var (pn, pt, def, _) = p.Params[k];
            int ai = args.FindIndex(a => string.Equals(a.name, pn, StringComparison.OrdinalIgnoreCase));
            if (ai < 0 && k < args.Count && args[k].name == null) ai = k;
            var v = new Var { T = pt };
            if (ai >= 0) v.V = pt.ToDb(args[ai].value);
            else if (def != null) v.V = pt.ToDb(pt.FromDb(Eval(def, c)));
            else throw new SqlError($"Procedure or function '{name}' expects parameter '{pn}', which was not supplied.", 201);
            c.Vars[pn] = v;
        }
        foreach (var st in Parse(p.Body)) { Exec(st, c); if (c.Returned) break; }
        for (int k = 0; k < args.Count; k++)
        {
            if (!args[k].output) continue;
            var pn = args[k].name ?? (k < p.Params.Count ? p.Params[k].name : null);
            if (pn != null && c.Vars.TryGetValue(pn, out var v)) args[k] = (args[k].name, args[k].type, args[k].type.FromDb(v.V), true);
        }
        return c.Status;
    }

    // EXEC [@ret =] name [@p =] value [OUTPUT], ...   or   EXEC ('dynamic sql')
    void ExecStmt(List<Tok> t, Ctx c)
    {
        // Dynamic SQL runs in the caller's Ctx, so it sees and can change the caller's variables,
        // and a RETURN inside it also ends the caller. In SQL Server it runs in its own scope.
        if (t[1].Is("(")) { RunBatch(Convert.ToString(Eval(t.Skip(2).Take(t.Count - 3).ToList(), c)), c); return; }
        string ret = null; int i = 1;
        if (t[1].K == TK.Var && t[2].Is("=")) { ret = t[1].S; i = 3; }
        var name = ProcName(t, i, out i);
        var args = new List<(string name, SqlT type, object value, bool output)>(); var targets = new List<string>();
        if (i < t.Count)
            foreach (var a in Sql.SplitCommas(t.Skip(i).ToList()))
            {
                string pn = null; var e = a;
                if (a.Count > 2 && a[0].K == TK.Var && a[1].Is("=")) { pn = a[0].S; e = a.Skip(2).ToList(); }
                bool output = e.Count > 1 && e[^1].Up is "OUTPUT" or "OUT";
                if (output) e = e.Take(e.Count - 1).ToList();
                var vt = e.Count == 1 && e[0].K == TK.Var && c.Vars.TryGetValue(e[0].S, out var vv) ? vv.T : null;
                // Any expression is accepted as an argument and evaluated first, where SQL Server
                // allows only constants and variables here.
                var val = Eval(e, c);
                args.Add((pn, vt ?? SqlT.Infer(val), vt != null ? vt.FromDb(val) : val, output));
                targets.Add(output ? e[0].S : null);
            }
        int status = Call(name, args, c);
        for (int k = 0; k < args.Count; k++) if (targets[k] != null) Assign(c, targets[k], args[k].type.ToDb(args[k].value));
        if (ret != null) Assign(c, ret, (long)status);
    }

    void Statement(List<Tok> t, Ctx c)
    {
        var u = t[0].Up;
        // TRUNCATE becomes DELETE, which in SQLite keeps the AUTOINCREMENT counter, while SQL
        // Server's TRUNCATE TABLE resets the identity to its seed.
        if (u == "SET" || u == "TRUNCATE" && t.Count > 2) { if (u == "TRUNCATE") Statement(Sql.Lex("DELETE FROM " + Sql.Text(t.Skip(2))), c); return; }
        if (u == "CREATE" && t.Count > 1 && t[1].Up == "TABLE") { CreateTable(t, c); return; }
        if (u == "INSERT") t = InsertColumns(t);
        // SELECT @v = expr, ... [FROM ...]: assigns the last row's values
        int sel = u == "SELECT" ? 1 : -1;
        if (sel > 0 && t.Count > 2 && t[1].K == TK.Var && t[2].Is("="))
        {
            int from = FindTop(t, "FROM"); if (from < 0) from = t.Count;
            var items = Sql.SplitCommas(t.GetRange(1, from - 1));
            var q = Query("SELECT " + string.Join(", ", items.Select(it => Tr(it.Skip(2).ToList(), c))) + " " + Tr(t.Skip(from).ToList(), c), c);
            if (q.rows.Count > 0) for (int k = 0; k < items.Count; k++) Assign(c, items[k][0].S, q.rows[^1][k]);
            rowCount = q.rows.Count; Done(c, rowCount, true);
            return;
        }
        // SELECT ... INTO #Temp FROM ...: a table of the select's column types
        int into = sel > 0 ? FindTop(t, "INTO") : -1;
        if (into > 0)
        {
            var target = t[into + 1]; var rest = t.Take(into).Concat(t.Skip(into + 2)).ToList();
            var q = Exec(Tr(rest, c), c);
            var tn = new Tok(TK.QName, target.S).ToString();
            // An existing temp table of the same name is dropped and replaced, where SQL Server
            // fails with error 2714.
            if (target.S.StartsWith("#")) Run("DROP TABLE IF EXISTS temp." + tn);
            var types = q.names.Select((n, k) => new Tok(TK.QName, n) + " " + (q.decl[k] ?? ColType(q, k) switch { { K: K.Int } => "int", { K: K.Flt } => "float", { K: K.Bin } => "varbinary", _ => "nvarchar" }));
            Run("CREATE " + (target.S.StartsWith("#") ? "TEMP " : "") + "TABLE " + tn + "(" + string.Join(", ", types) + ")");
            foreach (var row in q.rows)
                Run("INSERT INTO " + tn + " VALUES (" + string.Join(",", row.Select((_, k) => "@p" + k)) + ")", row.Select((v, k) => ("@p" + k, v)).ToArray());
            rowCount = q.rows.Count; Done(c, rowCount, false);
            return;
        }
        var r = Exec(Tr(t, c), c);
        if (r.names.Count > 0) { SendRows(r); rowCount = r.rows.Count; Done(c, rowCount, true); }
        else { rowCount = Math.Max(r.affected, 0); Done(c, rowCount, false, u is "INSERT" or "UPDATE" or "DELETE" or "WITH"); }
    }

    Result Exec(string sql, Ctx c) => Query(sql, c);

    static int FindTop(List<Tok> t, string word)
    {
        for (int i = 0, d = 0; i < t.Count; i++) { if (t[i].Is("(")) d++; else if (t[i].Is(")")) d--; else if (d == 0 && t[i].Up == word) return i; }
        return -1;
    }

    void Done(Ctx c, long rows, bool select, bool count = true)
    {
        if (c.NoCount && !select) return;
        Out.Done(rpc || c.InProc ? 0xFF : 0xFD, 0x01 | (c.NoCount || !count ? 0 : 0x10), select ? 0xC1 : 0xC3, rows);
    }

    SqlT ColType(Result r, int k)
    {
        var t = SqlT.Parse(r.decl[k]);
        if (t == null) { var v = r.rows.Select(x => x[k]).FirstOrDefault(x => x != null); t = SqlT.Infer(v); if (t.K == K.Int && r.rows.Any(x => x[k] is long l && (l > int.MaxValue || l < int.MinValue))) t = t with { Size = 8 }; }
        if (t.K == K.Dec && t.Scale == 255)
            t = t with { Prec = 38, Scale = (byte)Math.Min(10, r.rows.Select(x => x[k] == null ? 0 : (decimal.GetBits((decimal)t.FromDb(x[k]))[3] >> 16) & 0xFF).DefaultIfEmpty(0).Max()) };
        return t;
    }

    void SendRows(Result r)
    {
        var types = Enumerable.Range(0, r.names.Count).Select(k => ColType(r, k)).ToList();
        var o = new TdsOut(); // written whole, so that a value that fails to convert leaves no half result
        o.ColMetadata(r.names.Zip(types).ToList());
        foreach (var row in r.rows)
        {
            o.B(0xD1);
            for (int k = 0; k < row.Length; k++) o.Value(types[k], types[k].FromDb(row[k]));
        }
        Out.Raw(o.Ms.ToArray());
    }

    // CREATE TABLE: IDENTITY columns become INTEGER PRIMARY KEY AUTOINCREMENT; text columns compare without case
    void CreateTable(List<Tok> t, Ctx c)
    {
        int open = t.FindIndex(x => x.Is("(")); int close = Sql.Close(t, open);
        var items = Sql.SplitCommas(t.GetRange(open + 1, close - open - 1));
        bool ident = items.Any(it => it.Any(x => x.Up == "IDENTITY"));
        var outItems = new List<string>();
        foreach (var it0 in items)
        {
            var it = it0.Where(x => x.Up is not ("CLUSTERED" or "NONCLUSTERED" or "ROWGUIDCOL")).ToList();
            if (it[0].Up is "CONSTRAINT" or "PRIMARY" or "UNIQUE" or "FOREIGN" or "CHECK" or "INDEX")
            {
                if (ident && it.Any(x => x.Up == "PRIMARY")) continue;
                outItems.Add(Tr(it, c)); continue;
            }
            // The IDENTITY seed and increment and the column's own type are dropped, so values
            // start at 1 and step by 1 whatever IDENTITY(seed, increment) says.
            if (it.Any(x => x.Up == "IDENTITY")) { outItems.Add(it[0] + " INTEGER PRIMARY KEY AUTOINCREMENT"); continue; }
            int te = 2;
            if (it.Count > 2 && it[2].Is("(")) te = Sql.Close(it, 2) + 1;
            var type = it.GetRange(1, te - 1);
            if (type.Any(x => x.Up == "MAX")) type = type.Take(1).ToList();
            if (ident) it = it.Where((x, k) => !(x.Up == "PRIMARY" || (x.Up == "KEY" && k > 0 && it[k - 1].Up == "PRIMARY"))).ToList();
            var rest = it.Skip(te).ToList();
            for (int k = 0; k < rest.Count - 1; k++)
                if (rest[k].Up == "DEFAULT" && rest[k + 1].K == TK.Word && k + 2 < rest.Count && rest[k + 2].Is("("))
                { int e = Sql.Close(rest, k + 2); rest.Insert(e + 1, new Tok(TK.Op, ")")); rest.Insert(k + 1, new Tok(TK.Op, "(")); }
            outItems.Add(it[0] + " " + Sql.Text(type) + (Sql.IsCharType(type[0].Up) ? " COLLATE NOCASE " : " ") + Tr(rest, c));
        }
        var name = ProcName(t, 2, out _);
        Exec("CREATE TABLE " + new Tok(TK.QName, name) + " (" + string.Join(", ", outItems) + ")", c);
        Done(c, 0, false, false);
    }

    // INSERT INTO t VALUES (...) on a table with an IDENTITY column lists the other columns, as SQL Server does
    List<Tok> InsertColumns(List<Tok> t)
    {
        int i = t.Count > 1 && t[1].Up == "INTO" ? 2 : 1;
        var name = ProcName(t, i, out int next);
        if (next >= t.Count || t[next].Up != "VALUES") return t;
        var q = Query("SELECT p.name FROM pragma_table_info(@t) p, sqlite_master m WHERE m.name = @t AND m.type = 'table' AND NOT (p.pk = 1 AND m.sql LIKE '%AUTOINCREMENT%') ORDER BY p.cid", new Ctx { Vars = { ["@t"] = new Var { V = name } } });
        if (q.rows.Count == 0) return t;
        var cols = "(" + string.Join(",", q.rows.Select(r => new Tok(TK.QName, (string)r[0]).ToString())) + ")";
        return t.Take(next).Concat(Sql.Lex(cols)).Concat(t.Skip(next)).ToList();
    }
}
