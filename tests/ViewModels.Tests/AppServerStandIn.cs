// Test helper: starts the application server stand-in (stubs/AppServer) once per test process
// on a free port with a fresh SQLite file and points DataAccess.DataRequest at it.
using DataAccess;
using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using TestSupport;

namespace ViewModels.Tests
{
    /// <summary>
    /// Starts one server process per test process and points DataRequest.Server at it; Start may be
    /// called from every test, because Gate and the server field make every later call return at
    /// once.
    /// </summary>
    public static class AppServerStandIn
    {
        static readonly object Gate = new object();
        static Process server;

        public static void Start()
        {
            lock (Gate)
            {
                if (server != null) return;
                string root = SqlStandIn.RepoRoot;
                string project = Path.Combine(root, "stubs", "AppServer", "AppServer.csproj");
                string dll = Path.Combine(root, "stubs", "AppServer", "bin", "Release", "net10.0", "AppServer.dll");
                // The build runs only when the DLL is missing; an existing DLL is started as it
                // is.
                if (!File.Exists(dll))
                    using (var b = Process.Start(new ProcessStartInfo("dotnet", "build -c Release \"" + project + "\"") { UseShellExecute = false }))
                        b.WaitForExit();
                // Port 0 lets the OS pick a free loopback port; the listener is stopped again so
                // the server process can bind that number.
                var l = new TcpListener(IPAddress.Loopback, 0);
                l.Start();
                int port = ((IPEndPoint)l.LocalEndpoint).Port;
                l.Stop();
                string db = Path.Combine(Path.GetTempPath(), "appserver-" + Guid.NewGuid().ToString("N") + ".sqlite");
                string schema = Path.Combine(root, "src", "User", "ViewModels", "Database");
                server = Process.Start(new ProcessStartInfo("dotnet", "\"" + dll + "\" --port " + port + " --db \"" + db + "\" --schema \"" + schema + "\"") { UseShellExecute = false });
                // On process exit the server is killed and its database file deleted; any error
                // there is ignored.
                AppDomain.CurrentDomain.ProcessExit += (s, e) => { try { server.Kill(); File.Delete(db); } catch { } };
                // Polls up to 300 times with 100 ms sleeps, about 30 seconds, until a TCP connect
                // succeeds; a server that has exited ends the wait with an exception.
                for (int i = 0; i < 300; i++)
                {
                    try { using (var c = new TcpClient()) { c.Connect(IPAddress.Loopback, port); break; } }
                    catch (SocketException) { if (server.HasExited) throw new InvalidOperationException("stand-in exited"); Thread.Sleep(100); }
                }
                DataRequest.Server = "http://127.0.0.1:" + port + "/";
            }
        }
    }
}
