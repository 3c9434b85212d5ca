// Stand-in for Microsoft SQL Server (TDS 7.4, no encryption, SQL logins, plain batches, stored procedure calls and sp_executesql
// calls, whose parameters go into the statement as literals): each login
// opens the MariaDB DSN "Results" with the login's user and password, each batch runs there and its
// rows come back as nvarchar columns. The catalogue view sys.databases reads MariaDB's schemata, IsNull(a, b) is IFNULL,
// DateAdd is TIMESTAMPADD, CONVERT(varchar(max), x) is CAST(x AS CHAR) and CONVERT(varchar, x, 101) is DATE_FORMAT(x, '%m/%d/%Y');
// a 'mm/dd/yyyy' date literal is 'yyyy-mm-dd', and string literals joined with + are CONCAT.
using System;
using System.Collections.Generic;
using System.Data.Odbc;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;

namespace SqlServerStandIn
{
    public class TdsServer : IDisposable
    {
        const int PacketSize = 4096;
        static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };
        readonly TcpListener listener;
        public readonly int Port;

        public TdsServer(int port)
        {
            listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            Port = ((IPEndPoint)listener.LocalEndpoint).Port;
            new Thread(Accept) { IsBackground = true }.Start();
        }

        // mono SqlServer.exe [port]: serves 127.0.0.1,port (1433 when none is given).
        static void Main(string[] args)
        {
            var server = new TdsServer(args.Length > 0 ? int.Parse(args[0]) : 1433);
            Console.WriteLine("SQL Server stand-in on 127.0.0.1," + server.Port);
            Thread.Sleep(Timeout.Infinite);
        }

        public void Dispose() { listener.Stop(); }

        void Accept()
        {
            try
            {
                while (true)
                {
                    var client = listener.AcceptTcpClient();
                    new Thread(() => Serve(client)) { IsBackground = true }.Start();
                }
            }
            catch (SocketException) { }
            catch (ObjectDisposedException) { }
        }

        void Serve(TcpClient client)
        {
            OdbcConnection db = null;
            try
            {
                using (client)
                using (var stream = client.GetStream())
                {
                    byte type;
                    byte[] message;
                    string rpc;
                    while ((message = Read(stream, out type)) != null)
                    {
                        var reply = new MemoryStream();
                        if (type == 0x12) PreLogin(reply);
                        else if (type == 0x10) db = Login(message, reply);
                        else if (type == 0x01 && db != null) Batch(db, Encoding.Unicode.GetString(message, BitConverter.ToInt32(message, 0), message.Length - BitConverter.ToInt32(message, 0)), reply);
                        else if (type == 0x03 && db != null && (rpc = ExecuteSql(message)) != null) Batch(db, rpc, reply);
                        else if (type == 0x03 && db != null) Rpc(db, message, reply);
                        else if (type == 0x06) Done(reply, 0x20, 0);
                        else Error(reply, 50000, "The SQL Server stand-in takes plain batches only.");
                        Send(stream, reply.ToArray());
                        if (type == 0x10 && db == null) return;
                    }
                }
            }
            catch (IOException) { }
            finally
            {
                if (db != null) db.Dispose();
            }
        }

        static byte[] Read(Stream stream, out byte type)
        {
            var message = new MemoryStream();
            type = 0;
            byte[] header = new byte[8];
            do
            {
                if (!Fill(stream, header)) return null;
                type = header[0];
                var body = new byte[(header[2] << 8 | header[3]) - 8];
                if (!Fill(stream, body)) return null;
                message.Write(body, 0, body.Length);
            } while ((header[1] & 1) == 0);
            return message.ToArray();
        }

        static bool Fill(Stream stream, byte[] buffer)
        {
            for (int read = 0, n; read < buffer.Length; read += n)
            {
                if ((n = stream.Read(buffer, read, buffer.Length - read)) == 0) return false;
            }
            return true;
        }

        static void Send(Stream stream, byte[] message)
        {
            int offset = 0;
            byte id = 1;
            do
            {
                int size = Math.Min(PacketSize - 8, message.Length - offset);
                bool last = offset + size == message.Length;
                stream.Write(new byte[] { 0x04, (byte)(last ? 1 : 0), (byte)((size + 8) >> 8), (byte)(size + 8), 0, 0, id++, 0 }, 0, 8);
                stream.Write(message, offset, size);
                offset += size;
            } while (offset < message.Length);
        }

        // Version 15.0, encryption not supported, no instance, no MARS.
        static void PreLogin(MemoryStream reply)
        {
            byte[][] options = { new byte[] { 15, 0, 0x07, 0xD0, 0, 0 }, new byte[] { 2 }, new byte[] { 0 }, new byte[] { 0 } };
            byte[] tokens = { 0, 1, 2, 4 };
            int offset = options.Length * 5 + 1;
            for (int i = 0; i < options.Length; i++)
            {
                reply.Write(new byte[] { tokens[i], (byte)(offset >> 8), (byte)offset, 0, (byte)options[i].Length }, 0, 5);
                offset += options[i].Length;
            }
            reply.WriteByte(0xFF);
            foreach (var option in options) reply.Write(option, 0, option.Length);
        }

        static string Field(byte[] login, int at)
        {
            return Encoding.Unicode.GetString(login, BitConverter.ToUInt16(login, at), BitConverter.ToUInt16(login, at + 2) * 2);
        }

        static OdbcConnection Login(byte[] login, MemoryStream reply)
        {
            string user = Field(login, 40), database = Field(login, 68);
            byte[] password = Encoding.Unicode.GetBytes(Field(login, 44));
            for (int i = 0; i < password.Length; i++)
            {
                int b = password[i] ^ 0xA5;
                password[i] = (byte)(b << 4 | b >> 4);
            }
            var db = new OdbcConnection("DSN=Results;UID={" + user + "};PWD={" + Encoding.Unicode.GetString(password) + "}" + (database == "" ? "" : ";DATABASE={" + database + "}"));
            try
            {
                db.Open();
            }
            catch (OdbcException)
            {
                db.Dispose();
                Error(reply, 18456, "Login failed for user '" + user + "'.");
                return null;
            }
            EnvChange(reply, 1, Text(db.Database), Text(""));
            EnvChange(reply, 7, Bytes(Collation), new byte[] { 0 });
            EnvChange(reply, 4, Text(PacketSize.ToString()), Text(""));
            var ack = new MemoryStream();
            ack.Write(new byte[] { 1, 0x74, 0, 0, 4 }, 0, 5);
            var name = Text("Microsoft SQL Server");
            ack.Write(name, 0, name.Length);
            ack.Write(new byte[] { 15, 0, 0x07, 0xD0 }, 0, 4);
            Token(reply, 0xAD, ack.ToArray());
            Done(reply, 0, 0);
            return db;
        }

        // RPC: a stored procedure by name with NVARCHAR parameters, run as CALL name(?, ...).
        static void Rpc(OdbcConnection db, byte[] m, MemoryStream reply)
        {
            int p = BitConverter.ToInt32(m, 0), n = BitConverter.ToUInt16(m, p);
            var name = Encoding.Unicode.GetString(m, p + 2, n * 2);
            var args = new List<string>();
            for (p += 4 + n * 2; p < m.Length && m[p + 1 + m[p] * 2 + 1] == 0xE7; )
            {
                p += 1 + m[p] * 2 + 1 + 8;              // name, status, NVARCHAR, max length, collation
                n = BitConverter.ToUInt16(m, p);
                args.Add(n == 0xFFFF ? null : Encoding.Unicode.GetString(m, p + 2, n));
                p += 2 + (n == 0xFFFF ? 0 : n);
            }
            Batch(db, "CALL " + name + "(" + string.Join(", ", args.ConvertAll(a => "?")) + ")", reply, args.ToArray());
        }

        static OdbcCommand Command(OdbcConnection db, string sql, string[] args)
        {
            var command = new OdbcCommand(sql, db);
            foreach (var a in args) command.Parameters.AddWithValue("", (object)a ?? DBNull.Value);
            return command;
        }

        static void Batch(OdbcConnection db, string sql, MemoryStream reply, params string[] args)
        {
            sql = Regex.Replace(sql, @"\bIsNull\s*\(", "IFNULL(", RegexOptions.IgnoreCase); // T-SQL's two-argument IsNull
            sql = Regex.Replace(sql, @"\bDateAdd\s*\(", "TIMESTAMPADD(", RegexOptions.IgnoreCase); // same arguments: unit, count, date
            sql = Regex.Replace(sql, @"\bCONVERT\s*\(\s*n?varchar\s*\(\s*max\s*\)\s*,\s*([^()]+?)\)", "CAST($1 AS CHAR)", RegexOptions.IgnoreCase);
            sql = Regex.Replace(sql, @"\bCONVERT\s*\(\s*varchar\s*,\s*([\w.]+)\s*,\s*101\s*\)", "DATE_FORMAT($1, '%m/%d/%Y')", RegexOptions.IgnoreCase); // style 101: mm/dd/yyyy
            sql = Regex.Replace(sql, @"'(\d{1,2})/(\d{1,2})/(\d{4})'", "'$3-$1-$2'"); // a date as VB prints it (mm/dd/yyyy)
            for (string was = null; was != sql; )   // + joins strings on SQL Server: 'a' + 'b' + 'c' is CONCAT(CONCAT('a', 'b'), 'c')
                sql = Regex.Replace(was = sql, @"((?:CONCAT\()*'(?:[^']|'')*'(?:, '(?:[^']|'')*'\))*)\s*\+\s*('(?:[^']|'')*')", "CONCAT($1, $2)");
            sql = Regex.Replace(sql, @"\bsys\.databases\b", "(SELECT SCHEMA_NAME AS name FROM information_schema.SCHEMATA) sysdatabases", RegexOptions.IgnoreCase);
            try
            {
                using (var command = Command(db, sql, args))
                using (var reader = command.ExecuteReader())
                {
                    do
                    {
                        if (reader.FieldCount == 0) continue;
                        reply.WriteByte(0x81);
                        Write(reply, (ushort)reader.FieldCount);
                        for (int i = 0; i < reader.FieldCount; i++)
                        {
                            reply.Write(new byte[] { 0, 0, 0, 0, 1, 0, 0xE7, 0x40, 0x1F }, 0, 9);
                            reply.Write(Collation, 0, Collation.Length);
                            var column = Text(reader.GetName(i));
                            reply.Write(column, 0, column.Length);
                        }
                        long rows = 0;
                        for (; reader.Read(); rows++)
                        {
                            reply.WriteByte(0xD1);
                            for (int i = 0; i < reader.FieldCount; i++)
                            {
                                if (reader.IsDBNull(i)) { Write(reply, (ushort)0xFFFF); continue; }
                                var value = Encoding.Unicode.GetBytes(Convert.ToString(reader.GetValue(i)));
                                Write(reply, (ushort)value.Length);
                                reply.Write(value, 0, value.Length);
                            }
                        }
                        Done(reply, 0x11, rows);
                    } while (reader.NextResult());
                    Done(reply, 0x10, Math.Max(reader.RecordsAffected, 0));
                }
            }
            catch (OdbcException e)
            {
                Error(reply, 50000, e.Errors.Count > 0 ? e.Errors[0].Message : e.Message);
            }
        }

        // An RPC request of sp_executesql (id 10): the statement, the declarations, then each parameter, whose value
        // (nvarchar, varchar or int) replaces its @name in the statement as a literal.
        static string ExecuteSql(byte[] m)
        {
            int at = BitConverter.ToInt32(m, 0);
            if (BitConverter.ToUInt16(m, at) != 0xFFFF || BitConverter.ToUInt16(m, at + 2) != 10) return null;
            at += 6;
            string sql = null;
            var values = new List<KeyValuePair<string, string>>();
            for (int n = 0; at < m.Length; n++)
            {
                string name = Encoding.Unicode.GetString(m, at + 1, m[at] * 2);
                at += 1 + m[at] * 2 + 1;
                byte type = m[at++];
                string value;
                if (type == 0x26) { at++; value = m[at] == 0 ? "NULL" : m[at] == 8 ? BitConverter.ToInt64(m, at + 1).ToString() : m[at] == 2 ? BitConverter.ToInt16(m, at + 1).ToString() : m[at] == 1 ? m[at + 1].ToString() : BitConverter.ToInt32(m, at + 1).ToString(); at += 1 + (m[at] == 0xFF ? 0 : m[at]); }
                else
                {
                    bool max = BitConverter.ToUInt16(m, at) == 0xFFFF;
                    at += 2 + 5;
                    var bytes = new MemoryStream();
                    if (max)
                    {
                        bool isNull = BitConverter.ToUInt64(m, at) == ulong.MaxValue;
                        at += 8;
                        for (int len; !isNull && (len = BitConverter.ToInt32(m, at)) > 0; at += 4 + len) bytes.Write(m, at + 4, len);
                        at += isNull ? 0 : 4;
                        value = isNull ? null : "";
                    }
                    else
                    {
                        int len = BitConverter.ToUInt16(m, at);
                        value = len == 0xFFFF ? null : "";
                        if (len != 0xFFFF) bytes.Write(m, at + 2, len);
                        at += 2 + (len == 0xFFFF ? 0 : len);
                    }
                    if (value != null) value = (type == 0xE7 ? Encoding.Unicode : Encoding.Default).GetString(bytes.ToArray());
                    if (n == 0) { sql = value; continue; }
                    value = value == null ? "NULL" : "'" + value.Replace("\\", "\\\\").Replace("'", "''") + "'";
                }
                if (n > 1) values.Add(new KeyValuePair<string, string>(name, value));
            }
            foreach (var v in values) sql = Regex.Replace(sql, Regex.Escape(v.Key) + @"\b", v.Value.Replace("$", "$$"), RegexOptions.IgnoreCase);
            return sql;
        }

        // B_VARCHAR: a length in characters, then UCS-2.
        static byte[] Text(string s)
        {
            var bytes = Encoding.Unicode.GetBytes(s);
            var text = new byte[bytes.Length + 1];
            text[0] = (byte)s.Length;
            bytes.CopyTo(text, 1);
            return text;
        }

        static byte[] Bytes(byte[] b)
        {
            var bytes = new byte[b.Length + 1];
            bytes[0] = (byte)b.Length;
            b.CopyTo(bytes, 1);
            return bytes;
        }

        static void Write(MemoryStream s, ushort value) { s.Write(BitConverter.GetBytes(value), 0, 2); }

        static void Token(MemoryStream reply, byte token, byte[] data)
        {
            reply.WriteByte(token);
            Write(reply, (ushort)data.Length);
            reply.Write(data, 0, data.Length);
        }

        static void EnvChange(MemoryStream reply, byte type, byte[] now, byte[] before)
        {
            var data = new MemoryStream();
            data.WriteByte(type);
            data.Write(now, 0, now.Length);
            data.Write(before, 0, before.Length);
            Token(reply, 0xE3, data.ToArray());
        }

        // DONE: status (0x01 more, 0x02 error, 0x10 count, 0x20 attention), command, row count.
        static void Done(MemoryStream reply, ushort status, long rows)
        {
            reply.WriteByte(0xFD);
            Write(reply, status);
            Write(reply, 0);
            reply.Write(BitConverter.GetBytes(rows), 0, 8);
        }

        static void Error(MemoryStream reply, int number, string message)
        {
            var data = new MemoryStream();
            data.Write(BitConverter.GetBytes(number), 0, 4);
            data.Write(new byte[] { 1, 16 }, 0, 2);
            var text = Encoding.Unicode.GetBytes(message);
            Write(data, (ushort)message.Length);
            data.Write(text, 0, text.Length);
            var server = Text("127.0.0.1");
            data.Write(server, 0, server.Length);
            data.WriteByte(0);
            data.Write(BitConverter.GetBytes(1), 0, 4);
            Token(reply, 0xAA, data.ToArray());
            Done(reply, 0x02, 0);
        }
    }
}
