// Starts the web site the way its README does (src/Starts/Mitetor/host/start.sh: nginx in front of
// fastcgi-mono-server4) on free ports, over a database of the SQL Server stand-in of its own with
// the site's schema, enters the rows the tests read, and talks HTTP to it keeping the session cookie.
using System;
using System.Data.SqlClient;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using TestSupport;

namespace Web.Tests
{
    /// <summary>
    /// One site per fixture: the constructor makes a new database, enters the rows, then starts the
    /// site through bash; Dispose stops it, and clients reach it on Port over loopback.
    /// </summary>
    public sealed class SiteHost : IDisposable
    {
        /// <summary>
        /// Db is a connection string, not a database name; Insert and Scalar open a new connection
        /// with it on each call.
        /// </summary>
        public readonly string Db;
        /// <summary>
        /// run is a new temp folder handed to the script at start and at stop, and deleted on
        /// Dispose.
        /// </summary>
        readonly string run, script;
        public readonly int Port;

        public SiteHost()
        {
            // Eight hex characters of a new GUID give each host a database name of its own, so
            // fixtures don't share rows.
            var db = "Web" + Guid.NewGuid().ToString("N").Substring(0, 8);   // a database of its own for each test class's site
            Db = SqlStandIn.ConnectionString(db, "src/Starts/Mitetor/Database");
            var sqlPort = SqlStandIn.Port;
            run = Path.Combine(Path.GetTempPath(), "webtests-" + Guid.NewGuid().ToString("N"));
            script = Path.Combine(SqlStandIn.RepoRoot, "src/Starts/Mitetor/host/start.sh");
            Port = FreePort();
            // Rows go in before the site starts, so its first request already finds them.
            Seed();
            // Two free ports: Port for HTTP and another for FastCGI; the script also gets the
            // database port and name.
            Sh($"\"{script}\" --port {Port} --fcgi-port {FreePort()} --sql-port {sqlPort} --db {db} --run \"{run}\"");
        }

        static int FreePort()
        {
            // Port 0 lets the OS pick a free port; stopping the listener right away frees it for
            // the site to bind.
            var l = new TcpListener(IPAddress.Loopback, 0);
            l.Start();
            var p = ((IPEndPoint)l.LocalEndpoint).Port;
            l.Stop();
            return p;
        }

        static void Sh(string args)
        {
            // Runs bash directly, without shell execute, on the quoted script and its arguments,
            // and waits for it to return.
            var p = Process.Start(new ProcessStartInfo("bash", args) { UseShellExecute = false });
            p.WaitForExit();
            // A nonzero exit aborts the constructor, so the fixture fails before any test sends a
            // request.
            if (p.ExitCode != 0) throw new InvalidOperationException("start.sh failed: " + p.ExitCode);
        }

        public void Dispose()
        {
            // Each cleanup step swallows its own error, so a failed stop still lets the folder be
            // removed.
            try { Sh($"\"{script}\" stop --run \"{run}\""); } catch { }
            try { Directory.Delete(run, true); } catch { }
        }

        /// <summary>INSERT INTO table (cols) with the values as parameters.</summary>
        public void Insert(string table, string cols, params object[] values)
        {
            using (var c = new SqlConnection(Db))
            {
                c.Open();
                var names = cols.Split(',');
                // Placeholders @p0, @p1 and so on follow the column count, and values bind to them
                // by position.
                var cmd = new SqlCommand("INSERT INTO " + table + " (" + cols + ") VALUES (" +
                    string.Join(",", names.Select((n, i) => "@p" + i)) + ")", c);
                // A null value becomes DBNull.Value, which is how a SQL NULL is passed as a
                // parameter.
                for (var i = 0; i < values.Length; i++) cmd.Parameters.AddWithValue("@p" + i, values[i] ?? DBNull.Value);
                cmd.ExecuteNonQuery();
            }
        }

        public object Scalar(string sql)
        {
            // ExecuteScalar gives the first column of the first row, or null when there is no row.
            using (var c = new SqlConnection(Db)) { c.Open(); return new SqlCommand(sql, c).ExecuteScalar(); }
        }

        void Seed()
        {
            Insert("M_PREFECTURE", "N_PREFECTURE_ID,S_PREFECTURE_NAME", 13, "東京都");
            Insert("M_PREFECTURE", "N_PREFECTURE_ID,S_PREFECTURE_NAME", 14, "神奈川県");
            Insert("M_AREA", "N_AREA_ID,N_PREFECTURE_ID,S_AREA_NAME", 1, 13, "新宿");
            Insert("M_AREA", "N_AREA_ID,N_PREFECTURE_ID,S_AREA_NAME", 2, 13, "銀座");
            Insert("M_AREA", "N_AREA_ID,N_PREFECTURE_ID,S_AREA_NAME", 3, 14, "箱根");
            const string fc = "N_FACILITY_ID,S_FACILITY_NAME,N_AREA_ID,N_SITE_CATEGORY,S_ADMIN_CATEGORY,S_FACILITY_SUB_TITLE,S_FACILITY_INTRODUCTION,B_PUBLISH";
            Insert("M_FACILITY", fc, 12, "ホテル新宿", 1, 1, "H", "夜景の見えるホテル", "新宿駅から徒歩5分", true);
            Insert("M_FACILITY", fc, 13, "ホテル銀座", 2, 1, "H", "", "", true);
            Insert("M_FACILITY", fc, 14, "ホテル西新宿", 1, 1, "H", "", "", true);
            Insert("M_FACILITY", fc, 20, "箱根の湯", 3, 2, "O", "", "", true);
            // Each triple is site category, rank and facility id.
            foreach (var r in new[] { new[] { 1, 1, 14 }, new[] { 1, 2, 12 }, new[] { 2, 1, 20 } })
                Insert("T_RANKING", "N_SITE_CATEGORY,N_RANK,N_FACILITY_ID", r[0], r[1], r[2]);
            // Each pair is facility and plan category: hotel 12 gets categories 0, 4 and 5, hotel
            // 13 only 0.
            foreach (var r in new[] { new[] { 12, 0 }, new[] { 12, 4 }, new[] { 12, 5 }, new[] { 13, 0 } })
                Insert("RLT_FACILITY_PLAN_CATEGORY", "N_FACILITY_ID,N_PLAN_CATEGORY_ID", r[0], r[1]);
            Insert("M_PLAN_TYPE", "N_PLAN_TYPE_ID,S_PLAN_TYPE_NAME", 1, "素泊り");
            Insert("M_PLAN_TYPE", "N_PLAN_TYPE_ID,S_PLAN_TYPE_NAME", 2, "朝食付");
            Insert("M_ROOM_CLASS", "N_ROOM_CLASS_ID,S_ROOM_CLASS_NAME", 1, "スタンダード");
            Insert("M_ROOM_TYPE", "N_ROOM_TYPE_ID,N_ROOM_CLASS_ID,S_ROOM_TYPE_NAME", 1, 1, "ツイン");
            const string pc = "N_PLAN_ID,N_FACILITY_ID,N_PLAN_CATEGORY_ID,S_PLAN_NAME,S_PLAN_MAIN,N_PLAN_TYPE_ID,N_ROOM_TYPE_ID,N_LODGING_MIN_NUMBER,N_LODGING_MAX_NUMBER,N_NORMAL_PRICE,N_BASE_PRICE,N_DISP_PRICE,B_PUBLISH";
            Insert("T_PLAN", pc, 101, 12, 5, "限定ツインプラン", "", 1, 1, 2, 2, 20000, 12000, 13000, true);
            Insert("T_PLAN", pc, 102, 12, 5, "限定ひとり旅", "", 2, 1, 1, 1, 15000, 9000, 9500, true);
            Insert("T_PLAN", pc, 103, 12, 4, "ガールズステイ", "女子会におすすめ", 1, 1, 3, 3, 15000, 7000, 7800, true);
            // Plan 104 is the only plan entered here with B_PUBLISH false.
            Insert("T_PLAN", pc, 104, 12, 0, "8800円ステイ", "夜景のツイン", 1, 1, 2, 2, 18000, 8000, 8800, false);
            Insert("T_INSTITUTION", "N_FACILITY_ID,S_KIND,S_INSTITUTION_NAME,S_INSTITUTION_DETAIL,B_PUBLISH", 12, "2", "スカイレストラン", "最上階", true);
        }

        public sealed class Client
        {
            readonly SiteHost host;
            /// <summary>
            /// One cookie container per client keeps its session across Get and Post; a new Client
            /// starts a new session.
            /// </summary>
            readonly CookieContainer cookies = new CookieContainer();
            public HttpStatusCode Status;
            /// <summary>
            /// These hold the last response; Location is null when it had no Location header.
            /// </summary>
            public string Location, Body;
            public Client(SiteHost host) { this.host = host; }

            public string Get(string path) { return Send("GET", path, null); }
            public string Post(string path, string form) { return Send("POST", path, form); }

            string Send(string method, string path, string form)
            {
                // The path is appended to the loopback address and Port, so callers pass a path
                // with its query, not a full URL.
                var req = (HttpWebRequest)WebRequest.Create("http://127.0.0.1:" + host.Port + path);
                req.Method = method;
                req.CookieContainer = cookies;
                // Redirects are not followed, so tests see the status and Location of the answer
                // itself.
                req.AllowAutoRedirect = false;
                req.Timeout = 120000;
                if (form != null)
                {
                    var b = Encoding.UTF8.GetBytes(form);
                    req.ContentType = "application/x-www-form-urlencoded";
                    using (var s = req.GetRequestStream()) s.Write(b, 0, b.Length);
                }
                HttpWebResponse res;
                // Error statuses throw a WebException carrying the response, which is read like
                // any other so tests can check those pages too.
                try { res = (HttpWebResponse)req.GetResponse(); }
                catch (WebException e) when (e.Response != null) { res = (HttpWebResponse)e.Response; }
                using (res)
                using (var r = new StreamReader(res.GetResponseStream(), Encoding.UTF8))
                {
                    Status = res.StatusCode;
                    Location = res.Headers["Location"];
                    // The body is decoded as UTF-8, kept in Body and returned.
                    return Body = r.ReadToEnd();
                }
            }
        }
    }
}
