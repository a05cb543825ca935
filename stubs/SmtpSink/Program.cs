// Stand-in for the SMTP server that the contacts manager sends its mail through (DataActivity1):
// listens on 127.0.0.1, accepts every sender, recipient and login, and stores each message as an .eml file.
// Start: dotnet SmtpSink.dll --port 2525 --dir <folder for the .eml files>
using System.Net;
using System.Net.Sockets;
using System.Text;

int port = 2525;
string dir = "mail";
for (int i = 0; i + 1 < args.Length; i += 2)
{
    if (args[i] == "--port") port = int.Parse(args[i + 1]);
    else if (args[i] == "--dir") dir = args[i + 1];
}
Directory.CreateDirectory(dir);
var listener = new TcpListener(IPAddress.Loopback, port);
listener.Start();
Console.WriteLine("SMTP sink on 127.0.0.1:" + port + ", mail into " + Path.GetFullPath(dir));
int count = 0;
while (true)
{
    var client = await listener.AcceptTcpClientAsync();
    _ = Task.Run(() => Session(client));
}

async Task Session(TcpClient client)
{
    using (client)
    {
        var stream = client.GetStream();
        var reader = new StreamReader(stream, Encoding.Latin1);
        var writer = new StreamWriter(stream, Encoding.Latin1) { NewLine = "\r\n", AutoFlush = true };
        await writer.WriteLineAsync("220 127.0.0.1 SMTP sink ready");
        string from = "";
        var to = new List<string>();
        string line;
        while ((line = await reader.ReadLineAsync()) != null)
        {
            string cmd = line.Length >= 4 ? line.Substring(0, 4).ToUpperInvariant() : line.ToUpperInvariant();
            if (cmd == "EHLO") await writer.WriteAsync("250-127.0.0.1\r\n250-AUTH LOGIN PLAIN\r\n250 OK\r\n");
            else if (cmd == "HELO") await writer.WriteLineAsync("250 127.0.0.1");
            else if (cmd == "AUTH")
            {
                string[] parts = line.Split(' ');
                if (parts.Length > 1 && parts[1].ToUpperInvariant() == "LOGIN")
                {
                    if (parts.Length < 3) { await writer.WriteLineAsync("334 VXNlcm5hbWU6"); await reader.ReadLineAsync(); }
                    await writer.WriteLineAsync("334 UGFzc3dvcmQ6"); await reader.ReadLineAsync();
                }
                else if (parts.Length < 3) { await writer.WriteLineAsync("334 "); await reader.ReadLineAsync(); }
                await writer.WriteLineAsync("235 Authentication successful");
            }
            else if (cmd == "MAIL") { from = Address(line); to.Clear(); await writer.WriteLineAsync("250 OK"); }
            else if (cmd == "RCPT") { to.Add(Address(line)); await writer.WriteLineAsync("250 OK"); }
            else if (cmd == "DATA")
            {
                await writer.WriteLineAsync("354 End data with <CR><LF>.<CR><LF>");
                var body = new StringBuilder();
                while ((line = await reader.ReadLineAsync()) != null && line != ".")
                    body.Append(line.StartsWith("..") ? line.Substring(1) : line).Append("\r\n");
                // The file name joins local time to one counter that all sessions share through
                // Interlocked, so two messages stored within the same second still get distinct
                // names.
                string name = Path.Combine(dir, DateTime.Now.ToString("yyyyMMdd-HHmmss") + "-" + Interlocked.Increment(ref count) + ".eml");
                File.WriteAllText(name, "X-Sink-From: " + from + "\r\nX-Sink-To: " + string.Join(", ", to) + "\r\n" + body, Encoding.Latin1);
                Console.WriteLine("stored " + name);
                await writer.WriteLineAsync("250 OK stored");
            }
            else if (cmd == "RSET") { from = ""; to.Clear(); await writer.WriteLineAsync("250 OK"); }
            else if (cmd == "NOOP") await writer.WriteLineAsync("250 OK");
            else if (cmd == "QUIT") { await writer.WriteLineAsync("221 Bye"); break; }
            else await writer.WriteLineAsync("502 Command not implemented");
        }
    }
}

static string Address(string line)
{
    int a = line.IndexOf('<'), b = line.IndexOf('>');
    return a >= 0 && b > a ? line.Substring(a + 1, b - a - 1) : line.Substring(line.IndexOf(':') + 1).Trim();
}
