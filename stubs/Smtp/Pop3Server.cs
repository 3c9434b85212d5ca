// Stand-in for a user's incoming mail server (POP3) on 127.0.0.1: one mailbox, the .eml files of a folder
// (those the SMTP stand-in stores, numbered 1.eml, 2.eml...), for one user name and password.
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

public class Pop3Server
{
    readonly TcpListener listener;
    readonly string folder, user, password;

    public Pop3Server(string folder, int port, string user, string password)
    {
        this.folder = folder; this.user = user; this.password = password;
        Directory.CreateDirectory(folder);
        listener = new TcpListener(IPAddress.Loopback, port);
        listener.Start();
        new Thread(Accept) { IsBackground = true }.Start();
    }

    public int Port => ((IPEndPoint)listener.LocalEndpoint).Port;

    public void Stop() => listener.Stop();

    void Accept()
    {
        try { while (true) { var c = listener.AcceptTcpClient(); new Thread(() => Serve(c)) { IsBackground = true }.Start(); } }
        catch (SocketException) { } // stopped
    }

    void Serve(TcpClient client)
    {
        using (client)
        using (var stream = client.GetStream())
        {
            var reader = new StreamReader(stream, Encoding.ASCII);
            var writer = new StreamWriter(stream, new UTF8Encoding(false)) { NewLine = "\r\n", AutoFlush = true };
            writer.WriteLine("+OK POP3 stand-in ready");
            string line, name = null;
            bool signedIn = false;
            byte[][] messages = null;
            while ((line = reader.ReadLine()) != null)
            {
                var parts = line.Split(new[] { ' ' }, 2);
                var verb = parts[0].ToUpperInvariant();
                var arg = parts.Length > 1 ? parts[1] : "";
                int n = int.TryParse(arg, out var i) ? i : 0;
                if (verb == "QUIT") { writer.WriteLine("+OK Bye"); return; }
                if (verb == "CAPA") { writer.Write("+OK\r\nUSER\r\nUIDL\r\n.\r\n"); continue; }
                if (!signedIn)
                {
                    if (verb == "USER") { name = arg; writer.WriteLine("+OK"); }
                    else if (verb == "PASS" && name == user && arg == password)
                    {
                        signedIn = true;
                        messages = Directory.GetFiles(folder, "*.eml").OrderBy(f => int.TryParse(Path.GetFileNameWithoutExtension(f), out var k) ? k : int.MaxValue)
                            .Select(File.ReadAllBytes).ToArray();
                        writer.WriteLine("+OK signed in");
                    }
                    else writer.WriteLine("-ERR sign in first");
                }
                else if (verb == "STAT") writer.WriteLine("+OK " + messages.Length + " " + messages.Sum(m => m.Length));
                else if ((verb == "LIST" || verb == "UIDL") && arg == "")
                {
                    var sb = new StringBuilder("+OK\r\n");
                    for (int k = 1; k <= messages.Length; k++) sb.Append(k + " " + (verb == "LIST" ? messages[k - 1].Length.ToString() : k.ToString()) + "\r\n");
                    writer.Write(sb.Append(".\r\n").ToString());
                }
                else if (n < 1 || n > messages.Length) writer.WriteLine("-ERR no such message");
                else if (verb == "LIST") writer.WriteLine("+OK " + n + " " + messages[n - 1].Length);
                else if (verb == "UIDL") writer.WriteLine("+OK " + n + " " + n);
                else if (verb == "RETR")
                {
                    writer.WriteLine("+OK");
                    foreach (var l in Encoding.UTF8.GetString(messages[n - 1]).Replace("\r\n", "\n").TrimEnd('\n').Split('\n'))
                        writer.WriteLine(l.StartsWith(".") ? "." + l : l);
                    writer.WriteLine(".");
                }
                else writer.WriteLine("-ERR unknown command");
            }
        }
    }
}
