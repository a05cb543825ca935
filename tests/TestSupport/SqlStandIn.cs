// Test helper: starts the SQL Server stand-in (stubs/SqlServer) once per test process and
// hands out connection strings to it.
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace TestSupport
{
    public static class SqlStandIn
    {
        /// <summary>
        /// Start runs only under Gate, so tests running in parallel cannot start two servers at
        /// once or see the fields half updated.
        /// </summary>
        static readonly object Gate = new object();
        static Process server;
        /// <summary>
        /// Full paths of the schema folders the running server was given. It is null until the
        /// first start, which is also when the exit handlers are added.
        /// </summary>
        static string[] started;
        static string root, data;
        static int port;

        public static string RepoRoot
        {
            get
            {
                if (root != null) return root;
                // the test runner may shadow-copy assemblies: CodeBase keeps the original place
                var starts = new[] { new Uri(typeof(SqlStandIn).Assembly.CodeBase).LocalPath, AppDomain.CurrentDomain.BaseDirectory, Environment.CurrentDirectory };
                // Each starting place is walked up one parent at a time until a folder holding
                // All.slnx is found. The first hit is cached in root for later calls.
                foreach (var start in starts)
                    for (var dir = Path.GetDirectoryName(start); dir != null; dir = Path.GetDirectoryName(dir))
                        if (File.Exists(Path.Combine(dir, "All.slnx"))) return root = dir;
                throw new InvalidOperationException("All.slnx not found above the test assembly");
            }
        }

        /// <summary>
        /// Port passes no schema folders, so it starts the server when none is running but never
        /// restarts one that is.
        /// </summary>
        public static int Port { get { lock (Gate) { Start(new string[0]); return port; } } }

        public static string ConnectionString(string database, params string[] schemaDirs)
        {
            lock (Gate) Start(schemaDirs);
            // Pooling=false makes each SqlConnection open its own connection, so closing it really
            // ends that connection on the server.
            return "Data Source=127.0.0.1," + port + ";Initial Catalog=" + database + ";User ID=sa;Password=StandIn-1;Pooling=false";
        }

        static void Start(string[] schemaDirs)
        {
            var dirs = schemaDirs.Select(d => Path.GetFullPath(Path.Combine(RepoRoot, d))).ToArray();
            if (server != null && !server.HasExited)
            {
                // A test asking for schema folders the running stand-in was not given restarts it.
                if (dirs.All(started.Contains)) return;
                // The union keeps the earlier folders: a server running with A that is asked for B
                // restarts with A and B.
                dirs = started.Concat(dirs).Distinct().ToArray();
                Stop();
            }
            // The server is built in Release only when its dll is not there yet; Run throws if the
            // build fails.
            var dll = Path.Combine(RepoRoot, "stubs", "SqlServer", "bin", "Release", "net10.0", "SqlServer.dll");
            if (!File.Exists(dll))
                Run("dotnet", "build -c Release \"" + Path.Combine(RepoRoot, "stubs", "SqlServer", "SqlServer.csproj") + "\"");
            // Binding to port 0 lets the system pick a free port, which is read and released so
            // the server can take it.
            var l = new TcpListener(IPAddress.Loopback, 0);
            l.Start();
            port = ((IPEndPoint)l.LocalEndpoint).Port;
            l.Stop();
            // Databases already created survive a restart: the data folder is kept for the process.
            data = data ?? Path.Combine(Path.GetTempPath(), "sqlstandin-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(data);
            var args = "\"" + dll + "\" --port " + port + " --data \"" + data + "\"" +
                string.Concat(dirs.Select(d => " --schema \"" + d + "\"")) + " --user sa --password StandIn-1";
            server = Process.Start(new ProcessStartInfo("dotnet", args) { UseShellExecute = false });
            // Handlers are added only on the first start, when started is still null. Clean stops
            // the server and deletes the data folder.
            if (started == null)
            {
                AppDomain.CurrentDomain.ProcessExit += (s, e) => Clean();
                AppDomain.CurrentDomain.DomainUnload += (s, e) => Clean();
            }
            started = dirs;
            // This makes up to 300 tries 100 ms apart, about 30 seconds. If the process has
            // already exited, the loop stops early and falls through to the exception.
            for (var i = 0; i < 300; i++)
            {
                try { using (var c = new TcpClient()) { c.Connect(IPAddress.Loopback, port); return; } }
                catch (SocketException) { if (server.HasExited) break; Thread.Sleep(100); }
            }
            throw new InvalidOperationException("SQL Server stand-in did not start on port " + port);
        }

        static void Clean()
        {
            Stop();
            // A failed delete is ignored so that the exit handlers do not throw.
            try { Directory.Delete(data, true); } catch { }
        }

        static void Stop()
        {
            // Kill is followed by a wait of up to 5 seconds; any error is swallowed.
            try { if (server != null && !server.HasExited) { server.Kill(); server.WaitForExit(5000); } } catch { }
        }

        /// <summary>
        /// Run blocks until the process ends and throws when its exit code is not 0.
        /// </summary>
        static void Run(string file, string args)
        {
            using (var p = Process.Start(new ProcessStartInfo(file, args) { UseShellExecute = false }))
            {
                p.WaitForExit();
                if (p.ExitCode != 0) throw new InvalidOperationException(file + " " + args + " failed");
            }
        }
    }
}
