// Stand-in for the SQL Server holding Northwind, which can't be had here: a small server on this
// machine (port from App.config) that speaks as much TDS 7.4 as SqlConnection.Open and
// SqlDataAdapter.Fill need (PRELOGIN, LOGIN7, SQL batch), and answers
//     SELECT * | column, ... FROM table [WHERE column = value]
// from the tables in the data files beside it: TABLE.csv, whose first line names the columns as
// Name:int or Name:nvarchar; an empty field is NULL. The files are read when it starts.
using System;
using System.Collections.Generic;
using System.Configuration;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;

namespace SqlServer
{
    class Table
    {
        public string[] Names;
        public bool[] IsInt;
        public List<string[]> Rows = new List<string[]>();
    }

    class SqlError : Exception
    {
        public readonly int Number;
        public SqlError(int number, string message) : base(message) { Number = number; }
    }

    class TdsServer
    {
        const byte PreLogin = 0x12, Login7 = 0x10, SqlBatch = 0x01, TabularResult = 0x04;
        static readonly Dictionary<string, Table> Tables = new Dictionary<string, Table>(StringComparer.OrdinalIgnoreCase);
        static readonly Regex Select = new Regex(
            @"^\s*SELECT\s+(?<columns>\*|\[?\w+\]?(\s*,\s*\[?\w+\]?)*)\s+FROM\s+(\[?\w+\]?\.)*\[?(?<table>\w+)\]?" +
            @"(\s+WHERE\s+\[?(?<column>\w+)\]?\s*=\s*(?<value>'([^']|'')*'|-?\d+))?\s*;?\s*$",
            RegexOptions.IgnoreCase | RegexOptions.Singleline);

        static void Main()
        {
            string folder = AppDomain.CurrentDomain.BaseDirectory;
            foreach (string file in Directory.GetFiles(folder, "*.csv"))
                Tables[Path.GetFileNameWithoutExtension(file)] = Load(file);
            int port = int.Parse(ConfigurationManager.AppSettings["Port"]);
            var listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            Console.WriteLine("SQL Server stand-in on 127.0.0.1:{0}, tables: {1}", port, string.Join(", ", Tables.Keys));
            while (true)
            {
                TcpClient client = listener.AcceptTcpClient();
                new Thread(() => Serve(client)) { IsBackground = true }.Start();
            }
        }

        static Table Load(string file)
        {
            string[] lines = File.ReadAllLines(file).Where(l => l.Trim() != "").ToArray();
            string[][] header = lines[0].Split(',').Select(c => c.Trim().Split(':')).ToArray();
            var table = new Table
            {
                Names = header.Select(h => h[0]).ToArray(),
                IsInt = header.Select(h => h[1] == "int").ToArray()
            };
            foreach (string line in lines.Skip(1))
                table.Rows.Add(line.Split(',').Select(v => v.Trim()).ToArray());
            return table;
        }

        static void Serve(TcpClient client)
        {
            using (client)
            using (NetworkStream stream = client.GetStream())
            {
                byte type;
                byte[] message;
                try
                {
                    while ((message = Receive(stream, out type)) != null)
                    {
                        // Message types other than these three get no answer; SQL Server answers
                        // an attention (cancel) message with a DONE token, so a client that
                        // cancels here keeps waiting.
                        if (type == PreLogin)
                            Send(stream, PreLoginAnswer());
                        else if (type == Login7)
                            Send(stream, LoginAnswer(message));
                        else if (type == SqlBatch)
                            Send(stream, BatchAnswer(message));
                    }
                }
                catch (IOException) { }
            }
        }

        // One message: the payloads of its packets, up to the one marked end of message.
        static byte[] Receive(Stream stream, out byte type)
        {
            var payload = new MemoryStream();
            var header = new byte[8];
            type = 0;
            do
            {
                if (!ReadFull(stream, header)) return null;
                type = header[0];
                var body = new byte[((header[2] << 8) | header[3]) - 8];
                if (!ReadFull(stream, body)) return null;
                payload.Write(body, 0, body.Length);
            } while ((header[1] & 1) == 0);
            return payload.ToArray();
        }

        static bool ReadFull(Stream stream, byte[] buffer)
        {
            for (int done = 0, n; done < buffer.Length; done += n)
                if ((n = stream.Read(buffer, done, buffer.Length - done)) == 0) return false;
            return true;
        }

        // Sends a tabular result in packets of at most 4096 bytes, the default packet size.
        static void Send(Stream stream, byte[] payload)
        {
            // The packet size the client asks for in LOGIN7 is ignored and 4096 is always used;
            // SQL Server agrees on a size with the client and reports it in an ENVCHANGE token.
            const int Room = 4096 - 8;
            byte packet = 1;
            int offset = 0;
            do
            {
                int length = Math.Min(Room, payload.Length - offset);
                bool last = offset + length == payload.Length;
                stream.Write(new byte[] { TabularResult, (byte)(last ? 1 : 0), (byte)((length + 8) >> 8), (byte)(length + 8), 0, 0, packet++, 0 }, 0, 8);
                stream.Write(payload, offset, length);
                offset += length;
            } while (offset < payload.Length);
        }

        // Version 11.0, no encryption, the instance asked for, no MARS.
        static byte[] PreLoginAnswer()
        {
            var w = new MemoryStream();
            byte[][] options = { new byte[] { 11, 0, 0, 0, 0, 0 }, new byte[] { 2 }, new byte[] { 0 }, new byte[] { 0 } };
            int offset = options.Length * 5 + 1;
            byte[] tokens = { 0, 1, 2, 4 };
            for (int i = 0; i < options.Length; i++)
            {
                w.Write(new byte[] { tokens[i], (byte)(offset >> 8), (byte)offset, 0, (byte)options[i].Length }, 0, 5);
                offset += options[i].Length;
            }
            w.WriteByte(0xFF);
            foreach (byte[] option in options) w.Write(option, 0, option.Length);
            return w.ToArray();
        }

        // Any login is taken: the database it names becomes current, then LOGINACK and DONE.
        static byte[] LoginAnswer(byte[] login)
        {
            int offset = BitConverter.ToUInt16(login, 68), length = BitConverter.ToUInt16(login, 70);
            string database = length > 0 ? Encoding.Unicode.GetString(login, offset, length * 2) : "master";
            var w = new BinaryWriter(new MemoryStream(), Encoding.Unicode);
            var change = new BinaryWriter(new MemoryStream(), Encoding.Unicode);
            change.Write((byte)1);
            BVarChar(change, database);
            BVarChar(change, "master");
            // Only the database change is reported; SQL Server also sends ENVCHANGE tokens for
            // language, collation and packet size, and informational messages.
            Token(w, 0xE3, change);
            var ack = new BinaryWriter(new MemoryStream(), Encoding.Unicode);
            ack.Write((byte)1);
            ack.Write(new byte[] { 0x74, 0, 0, 4 });
            BVarChar(ack, "SQL Server stand-in");
            ack.Write(new byte[] { 11, 0, 0, 0 });
            Token(w, 0xAD, ack);
            Done(w, 0, 0, 0);
            return ((MemoryStream)w.BaseStream).ToArray();
        }

        static byte[] BatchAnswer(byte[] batch)
        {
            int headers = BitConverter.ToInt32(batch, 0);
            string sql = Encoding.Unicode.GetString(batch, headers, batch.Length - headers);
            var w = new BinaryWriter(new MemoryStream(), Encoding.Unicode);
            try
            {
                Answer(w, sql);
            }
            catch (SqlError e)
            {
                var error = new BinaryWriter(new MemoryStream(), Encoding.Unicode);
                error.Write(e.Number);
                error.Write((byte)1);
                error.Write((byte)16);
                error.Write((ushort)e.Message.Length);
                error.Write(e.Message.ToCharArray());
                BVarChar(error, "localhost");
                BVarChar(error, "");
                error.Write(1);
                Token(w, 0xAA, error);
                Done(w, 2, 0, 0);
            }
            return ((MemoryStream)w.BaseStream).ToArray();
        }

        // Runs the SELECT on its table: column metadata, the rows that meet the WHERE, DONE.
        static void Answer(BinaryWriter w, string sql)
        {
            Match m = Select.Match(sql);
            if (!m.Success) throw new SqlError(102, "Incorrect syntax: only SELECT columns FROM table [WHERE column = value] is understood.");
            Table table;
            // Database and schema prefixes before the table name are matched and dropped, so any
            // prefix reaches the same table; SQL Server resolves them.
            if (!Tables.TryGetValue(m.Groups["table"].Value, out table))
                throw new SqlError(208, "Invalid object name '" + m.Groups["table"].Value + "'.");
            int[] columns = m.Groups["columns"].Value.Trim() == "*"
                ? Enumerable.Range(0, table.Names.Length).ToArray()
                : m.Groups["columns"].Value.Split(',').Select(c => Column(table, c.Trim(' ', '[', ']'))).ToArray();
            IEnumerable<string[]> rows = table.Rows;
            if (m.Groups["column"].Success)
            {
                int where = Column(table, m.Groups["column"].Value);
                string value = m.Groups["value"].Value;
                if (value.StartsWith("'")) value = value.Substring(1, value.Length - 2).Replace("''", "'");
                int number = 0;
                if (table.IsInt[where] && !int.TryParse(value, out number))
                    throw new SqlError(245, "Conversion failed when converting the varchar value '" + value + "' to data type int.");
                // Text values are compared ordinally ignoring case; SQL Server compares by the
                // column's collation and ignores trailing spaces in equality.
                rows = rows.Where(r => r[where] != "" && (table.IsInt[where] ? int.Parse(r[where]) == number : string.Equals(r[where], value, StringComparison.OrdinalIgnoreCase)));
            }

            w.Write((byte)0x81);
            w.Write((ushort)columns.Length);
            foreach (int c in columns)
            {
                w.Write(0);
                w.Write((ushort)1);
                if (table.IsInt[c])
                    w.Write(new byte[] { 0x26, 4 });
                else
                {
                    w.Write((byte)0xE7);
                    // Every text column is declared with a maximum of 8000 bytes, whatever its
                    // data; SQL Server reports each column's declared length.
                    w.Write((ushort)8000);
                    w.Write(new byte[] { 0x09, 0x04, 0xD0, 0x00, 0x34 });
                }
                BVarChar(w, table.Names[c]);
            }
            long count = 0;
            foreach (string[] row in rows)
            {
                w.Write((byte)0xD1);
                foreach (int c in columns)
                {
                    string value = c < row.Length ? row[c] : "";
                    if (table.IsInt[c] && value == "")
                        w.Write((byte)0);
                    else if (table.IsInt[c])
                    {
                        w.Write((byte)4);
                        w.Write(int.Parse(value));
                    }
                    else if (value == "")
                        w.Write((ushort)0xFFFF);
                    else
                    {
                        w.Write((ushort)(value.Length * 2));
                        w.Write(value.ToCharArray());
                    }
                }
                count++;
            }
            Done(w, 0x10, 0xC1, count);
        }

        static int Column(Table table, string name)
        {
            int i = Array.FindIndex(table.Names, n => string.Equals(n, name, StringComparison.OrdinalIgnoreCase));
            if (i < 0) throw new SqlError(207, "Invalid column name '" + name + "'.");
            return i;
        }

        static void Token(BinaryWriter w, byte token, BinaryWriter body)
        {
            byte[] bytes = ((MemoryStream)body.BaseStream).ToArray();
            w.Write(token);
            w.Write((ushort)bytes.Length);
            w.Write(bytes);
        }

        static void BVarChar(BinaryWriter w, string text)
        {
            w.Write((byte)text.Length);
            w.Write(text.ToCharArray());
        }

        static void Done(BinaryWriter w, ushort status, ushort command, long rows)
        {
            w.Write((byte)0xFD);
            w.Write(status);
            w.Write(command);
            w.Write(rows);
        }
    }
}
