// Stand-in for the site's outgoing SMTP server (web.config system.net/mailSettings, 127.0.0.1:2525):
// it speaks enough SMTP for System.Net.Mail.SmtpClient and stores each message as <folder>/<n>.eml.
// Run: mono Smtp.StandIn.exe <folder> [port]
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

public class SmtpServer
{
    readonly TcpListener listener;
    readonly string folder;

    public SmtpServer(string folder, int port)
    {
        this.folder = folder;
        Directory.CreateDirectory(folder);
        listener = new TcpListener(IPAddress.Loopback, port);
        listener.Start();
        new Thread(Accept) { IsBackground = true }.Start();
    }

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
            var reader = new StreamReader(stream, Encoding.UTF8);
            var writer = new StreamWriter(stream, new UTF8Encoding(false)) { NewLine = "\r\n", AutoFlush = true };
            writer.WriteLine("220 127.0.0.1 SMTP stand-in");
            string line;
            while ((line = reader.ReadLine()) != null)
            {
                var verb = line.Split(' ')[0].ToUpperInvariant();
                if (verb == "EHLO" || verb == "HELO") writer.WriteLine("250 127.0.0.1");
                else if (verb == "DATA")
                {
                    writer.WriteLine("354 End data with <CR><LF>.<CR><LF>");
                    var message = new StringBuilder();
                    while ((line = reader.ReadLine()) != null && line != ".")
                        message.Append(line.StartsWith("..") ? line.Substring(1) : line).Append("\r\n");
                    lock (folder)
                        File.WriteAllText(Path.Combine(folder, Directory.GetFiles(folder, "*.eml").Length + 1 + ".eml"), message.ToString());
                    writer.WriteLine("250 OK stored");
                }
                else if (verb == "QUIT") { writer.WriteLine("221 Bye"); return; }
                else writer.WriteLine("250 OK"); // MAIL FROM, RCPT TO, RSET, NOOP
            }
        }
    }

    static void Main(string[] args)
    {
        new SmtpServer(args[0], args.Length > 1 ? int.Parse(args[1]) : 2525);
        Console.WriteLine("Serving SMTP on 127.0.0.1");
        Thread.Sleep(Timeout.Infinite);
    }
}
