// SQL Server stand-in: a small TDS server on 127.0.0.1 that takes the place of Microsoft SQL Server
// for System.Data.SqlClient (pre-login without encryption, login, SQL batches, RPC, transactions,
// attention) and runs the SQL in SQLite, one file per database name.
// Start: dotnet SqlServer.dll --port 14330 --data DIR --schema DIR [--schema DIR ...] --user sa --password PW
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace SqlServerStandIn;

static class Program
{
    static string user = "sa", password = "";

    static int Main(string[] args)
    {
        int port = 14330;
        Databases.DataDir = Path.Combine(Path.GetTempPath(), "sqlserver-standin");
        for (int i = 0; i + 1 < args.Length; i += 2)
            switch (args[i])
            {
                case "--port": port = int.Parse(args[i + 1]); break;
                case "--data": Databases.DataDir = Path.GetFullPath(args[i + 1]); break;
                case "--schema": Databases.SchemaDirs.Add(Path.GetFullPath(args[i + 1])); break;
                case "--user": user = args[i + 1]; break;
                case "--password": password = args[i + 1]; break;
                default: Console.Error.WriteLine("unknown option " + args[i]); return 2;
            }
        Directory.CreateDirectory(Databases.DataDir);
        SQLitePCL.Batteries_V2.Init();
        var l = new TcpListener(IPAddress.Loopback, port);
        l.Start();
        Console.WriteLine($"SQL Server stand-in listening on 127.0.0.1:{port}, data in {Databases.DataDir}");
        while (true)
        {
            var c = l.AcceptTcpClient();
            new Thread(() => Serve(c)) { IsBackground = true }.Start();
        }
    }

    static void Serve(TcpClient client)
    {
        using var _ = client;
        var ns = client.GetStream();
        Session s = null;
        try
        {
            while (true)
            {
                var (type, data) = Read(ns);
                if (data == null) return;
                var o = new TdsOut();
                switch (type)
                {
                    case 0x12: // PRELOGIN: version, encryption not supported
                        o.Raw(new byte[] { 0x00, 0, 11, 0, 6, 0x01, 0, 17, 0, 1, 0xFF, 11, 0, 0x08, 0x34, 0, 0, 2 });
                        break;
                    case 0x10: s = Login(data, o); if (s == null) { Write(ns, o); return; } break;
                    case 0x01: s.Request(o, ctx => s.RunBatch(Encoding.Unicode.GetString(data, Headers(data), data.Length - Headers(data)), ctx), false); break;
                    case 0x03: s.Request(o, ctx => s.Rpc(new TdsIn(data, Headers(data)), ctx), true); break;
                    case 0x0E: Tm(s, new TdsIn(data, Headers(data)), o); break;
                    // The real server cancels the running request on attention; here each
                    // connection runs its requests one at a time on one thread, so this only
                    // answers with a DONE that carries the attention acknowledgement.
                    case 0x06: o.Done(0xFD, 0x20, 0, 0); break;
                    default: o.Error(50000, "Unsupported request type " + type); o.Done(0xFD, 0x02, 0, 0); break;
                }
                Write(ns, o);
            }
        }
        catch (IOException) { }
        catch (Exception e) { Console.Error.WriteLine(e); }
        finally { s?.Db.Dispose(); }
    }

    static int Headers(byte[] d) => d.Length >= 4 && BitConverter.ToInt32(d, 0) is int n && n >= 4 && n <= d.Length && n < 1000 ? n : 0;

    static (int, byte[]) Read(Stream s)
    {
        var ms = new MemoryStream(); int type = 0; var h = new byte[8];
        while (true)
        {
            if (!Fill(s, h)) return (0, null);
            type = h[0];
            var body = new byte[(h[2] << 8 | h[3]) - 8];
            if (!Fill(s, body)) return (0, null);
            ms.Write(body);
            if ((h[1] & 1) != 0) return (type, ms.ToArray());
        }
    }

    static bool Fill(Stream s, byte[] b)
    {
        for (int n = 0; n < b.Length;) { int r = s.Read(b, n, b.Length - n); if (r <= 0) return false; n += r; }
        return true;
    }

    static void Write(Stream s, TdsOut o)
    {
        // Packets are cut at 4096 bytes, and the login reports 4096, whatever packet size the
        // client asked for; the real server uses the negotiated size.
        var d = o.Ms.ToArray(); const int max = 4096 - 8; int id = 1, at = 0;
        do
        {
            int n = Math.Min(max, d.Length - at); bool last = at + n >= d.Length;
            var p = new byte[n + 8];
            p[0] = 0x04; p[1] = (byte)(last ? 1 : 0); p[2] = (byte)((n + 8) >> 8); p[3] = (byte)(n + 8); p[6] = (byte)id++;
            Array.Copy(d, at, p, 8, n); s.Write(p); at += n;
        } while (at < d.Length);
        s.Flush();
    }

    static Session Login(byte[] d, TdsOut o)
    {
        string Str(int off, bool pw = false)
        {
            int at = BitConverter.ToUInt16(d, off), n = BitConverter.ToUInt16(d, off + 2);
            var b = d.Skip(at).Take(n * 2).ToArray();
            if (pw) for (int i = 0; i < b.Length; i++) { int x = b[i] ^ 0xA5; b[i] = (byte)((x << 4 | x >> 4) & 0xFF); }
            return Encoding.Unicode.GetString(b);
        }
        string u = Str(40), p = Str(44, true), db = Str(68);
        // Only the one user and password given on the command line are accepted, unlike the real
        // server's logins.
        if (u != user || p != password)
        {
            o.Error(18456, $"Login failed for user '{u}'.", 14); o.Done(0xFD, 0x02, 0, 0);
            return null;
        }
        // An empty database name opens master here, where the real server uses the login's default
        // database.
        if (db == "") db = "master";
        Session s;
        try { s = new Session(Databases.Open(db), o, db); }
        catch (Exception e) { o.Error(4060, $"Cannot open database \"{db}\" requested by the login. {e.Message}", 11); o.Done(0xFD, 0x02, 0, 0); return null; }
        o.EnvChange(1, db, "master");
        o.CollationChange();
        o.EnvChange(4, "4096", "4096");
        var ack = new TdsOut(); ack.B(1); ack.Raw(new byte[] { 0x74, 0, 0, 4 }); ack.BStr("Microsoft SQL Server"); ack.Raw(new byte[] { 11, 0, 0x08, 0x34 });
        o.B(0xAD); o.U16((int)ack.Ms.Length); o.Raw(ack.Ms.ToArray());
        o.Done(0xFD, 0, 0, 0);
        return s;
    }

    // transaction manager requests: begin (5), commit (7), rollback (8)
    static void Tm(Session s, TdsIn r, TdsOut o)
    {
        int kind = r.U16();
        s.Out = o;
        try
        {
            // Other request kinds, such as save or promote, do nothing here and still report
            // success. Begin, commit and rollback send no transaction ENVCHANGE token, which the
            // real server sends with a transaction descriptor.
            var st = kind switch { 5 => "BEGIN TRAN", 7 => "COMMIT", 8 => "ROLLBACK", _ => null };
            if (st != null) s.RunBatch(st, new Ctx());
            o.Done(0xFD, 0, 0, 0);
        }
        catch (Exception e) { o.Error(50000, e.Message); o.Done(0xFD, 0x02, 0, 0); }
    }
}

sealed partial class Session
{
    public void Request(TdsOut o, Action<Ctx> body, bool isRpc)
    {
        Out = o; rpc = isRpc;
        try { body(new Ctx()); if (!isRpc) o.Done(0xFD, 0, 0, 0); }
        catch (Exception e)
        {
            if (e is not SqlError) Console.Error.WriteLine(e);
            o.Error(e is SqlError se ? se.Number : 50000, e.Message);
            o.Done(isRpc ? 0xFE : 0xFD, 0x02, 0, 0);
        }
    }

    // RPC: a stored procedure by name, or sp_executesql (id 10) with its parameter declaration
    public void Rpc(TdsIn r, Ctx c)
    {
        int len = r.U16();
        string name = len == 0xFFFF ? (r.U16() == 10 ? "sp_executesql" : throw new SqlError("Unsupported RPC procedure id")) : r.Chars(len);
        r.U16();
        var ps = new List<(string name, SqlT type, object value, bool output)>();
        while (r.More)
        {
            if (r.B() is 0x80 or 0xFF) break; r.P--;
            var pn = r.BStr(); int flags = r.B();
            var (t, v) = r.Param();
            ps.Add((pn == "" ? null : pn, t, v, (flags & 1) != 0));
        }
        var bare = name.Split('.').Last().Trim('[', ']');
        int status;
        if (bare.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase))
        {
            var ctx = new Ctx();
            if (ps.Count > 1 && ps[1].value is string decl)
                foreach (var d in Sql.SplitCommas(Sql.Lex(decl)).Where(d => d.Count > 1))
                    ctx.Vars[d[0].S] = new Var { T = SqlT.Parse(Sql.Text(d.Skip(1).Where(x => x.Up is not ("OUTPUT" or "OUT")))) ?? new SqlT(K.Str) };
            for (int k = 2; k < ps.Count; k++)
            {
                if (!ctx.Vars.TryGetValue(ps[k].name, out var v)) ctx.Vars[ps[k].name] = v = new Var { T = ps[k].type };
                v.V = v.T.ToDb(ps[k].value);
            }
            RunBatch((string)ps[0].value, ctx);
            status = 0;
            for (int k = 2; k < ps.Count; k++)
                if (ps[k].output) ps[k] = (ps[k].name, ps[k].type, ps[k].type.FromDb(ctx.Vars[ps[k].name].V), true);
        }
        else status = Call(bare, ps, c);
        Out.B(0x79); Out.I32(status);
        for (int k = 0; k < ps.Count; k++)
            if (ps[k].output) Out.ReturnValue(k, ps[k].name ?? "", ps[k].type, ps[k].value);
        Out.Done(0xFE, 0, 0, 0);
    }
}
