// Stands in for Microsoft SQL Server, which can't be had here. A TDS server on 127.0.0.1 that
// System.Data.SqlClient reaches with Encrypt=false: it keeps each database (the connection's
// Initial Catalog) as one SQLite file, <folder>/<name>.db, through Microsoft.Data.Sqlite, and
// hands each statement on to it with the few rewrites the program's T-SQL needs.
// Usage: SqlServer <data folder> [port, default 14330] [-v: print each batch]
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using Microsoft.Data.Sqlite;

namespace SqlServerStandIn
{
    static class Program
    {
        static void Main(string[] args)
        {
            var plain = args.Where(a => a != "-v").ToArray();
            if (plain.Length < 1)
            {
                Console.Error.WriteLine("usage: SqlServer <data folder> [port] [-v]");
                Environment.Exit(2);
            }
            string folder = Path.GetFullPath(plain[0]);
            int port = plain.Length > 1 ? int.Parse(plain[1]) : 14330;
            Session.Verbose = args.Contains("-v");
            Directory.CreateDirectory(folder);
            var listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            Console.WriteLine($"SQL Server stand-in listening on 127.0.0.1:{port}, databases in {folder}");
            int spid = 50;
            while (true)
            {
                var session = new Session(listener.AcceptTcpClient(), folder, (ushort)Interlocked.Increment(ref spid));
                new Thread(session.Run) { IsBackground = true }.Start();
            }
        }
    }

    /// <summary>An error that goes back to the client as a TDS ERROR token, so SqlClient throws SqlException.</summary>
    sealed class SqlError : Exception
    {
        public readonly int Number;
        public SqlError(int number, string message) : base(message) { Number = number; }
    }

    /// <summary>One client connection: its packets, its login, and its current database.</summary>
    sealed class Session
    {
        public static bool Verbose;
        static readonly CultureInfo Inv = CultureInfo.InvariantCulture;
        static readonly DateTime Epoch = new DateTime(1900, 1, 1);
        static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 }; // SQL_Latin1_General_CP1_CI_AS

        readonly TcpClient client;
        readonly NetworkStream net;
        readonly string folder;
        readonly ushort spid;
        int packetSize = 4096;
        byte packetId;
        SqliteConnection db;
        bool fmtOnly, browse; // SET FMTONLY (metadata only) and SET NO_BROWSETABLE (key information)

        public Session(TcpClient client, string folder, ushort spid)
        {
            this.client = client;
            net = client.GetStream();
            this.folder = folder;
            this.spid = spid;
        }

        public void Run()
        {
            try
            {
                using (client)
                    while (Receive(out byte type, out byte[] message))
                    {
                        var t = new Tds();
                        switch (type)
                        {
                            case 0x12: PreLogin(t); break;
                            case 0x10: Login(message, t); break;
                            case 0x01: Batch(message, t); break;
                            case 0x03: Rpc(message, t); break;
                            case 0x06: t.Done(0xFD, 0x20, 0, 0); break; // attention: acknowledged
                            // Any other request type gets an error here. That includes the
                            // transaction manager requests SqlClient sends for BeginTransaction,
                            // which SQL Server carries out.
                            default: t.Error(new SqlError(0, $"Request type {type} is not supported.")); t.Done(0xFD, 2, 0, 0); break;
                        }
                        Send(t.ToArray());
                    }
            }
            catch (IOException) { }
            finally { db?.Dispose(); }
        }

        bool Receive(out byte type, out byte[] message)
        {
            var body = new MemoryStream();
            var head = new byte[8];
            type = 0;
            message = null;
            do
            {
                if (!ReadFull(head)) return false;
                type = head[0];
                var part = new byte[(head[2] << 8 | head[3]) - 8];
                if (!ReadFull(part)) return false;
                body.Write(part);
            } while ((head[1] & 1) == 0);
            message = body.ToArray();
            return true;
        }

        bool ReadFull(byte[] buffer)
        {
            for (int n = 0, r; n < buffer.Length; n += r)
                if ((r = net.Read(buffer, n, buffer.Length - n)) == 0) return false;
            return true;
        }

        void Send(byte[] data)
        {
            int off = 0;
            do
            {
                int n = Math.Min(packetSize - 8, data.Length - off);
                var p = new byte[n + 8];
                p[0] = 4; // tabular result
                p[1] = (byte)(off + n == data.Length ? 1 : 0);
                p[2] = (byte)((n + 8) >> 8); p[3] = (byte)(n + 8);
                p[4] = (byte)(spid >> 8); p[5] = (byte)spid;
                p[6] = ++packetId;
                Buffer.BlockCopy(data, off, p, 8, n);
                net.Write(p, 0, p.Length);
                off += n;
            } while (off < data.Length);
        }

        static void PreLogin(Tds t)
        {
            // VERSION, ENCRYPTION (2: not supported), INSTOPT, THREADID, MARS (off)
            byte[][] options = { new byte[] { 16, 0, 0, 0, 0, 0 }, new byte[] { 2 }, new byte[] { 0 }, new byte[4], new byte[] { 0 } };
            int off = options.Length * 5 + 1;
            for (int i = 0; i < options.Length; i++)
            {
                t.Byte(i).UShortBE(off).UShortBE(options[i].Length);
                off += options[i].Length;
            }
            t.Byte(0xFF);
            foreach (var o in options) t.Bytes(o);
        }

        void Login(byte[] m, Tds t)
        {
            // The login's user name and password are never read, so every login to an existing
            // database succeeds. SQL Server checks them and fails a bad login with error 18456.
            packetSize = Math.Clamp(BitConverter.ToInt32(m, 8), 512, 32767);
            string name = Encoding.Unicode.GetString(m, BitConverter.ToUInt16(m, 68), BitConverter.ToUInt16(m, 70) * 2);
            if (name == "") name = "master";
            string file = DatabaseFile(name);
            if (file == null || !File.Exists(file) && !name.Equals("master", StringComparison.OrdinalIgnoreCase))
            {
                t.Error(new SqlError(4060, $"Cannot open database \"{name}\" requested by the login. The login failed."));
                t.Done(0xFD, 2, 0, 0);
                return;
            }
            db = new SqliteConnection(new SqliteConnectionStringBuilder { DataSource = file }.ToString());
            db.Open();
            t.Token(0xE3, b => b.Byte(1).BVarChar(name).BVarChar("master"));
            t.Token(0xE3, b => b.Byte(7).Byte(Collation.Length).Bytes(Collation).Byte(0));
            t.Token(0xAD, b => b.Byte(1).Bytes(new byte[] { 0x74, 0, 0, 4 }).BVarChar("SQL Server stand-in").Bytes(new byte[] { 16, 0, 0, 0 }));
            t.Token(0xE3, b => b.Byte(4).BVarChar(packetSize.ToString(Inv)).BVarChar("4096"));
            t.Done(0xFD, 0, 0, 0);
        }

        string DatabaseFile(string name) =>
            Regex.IsMatch(name, @"^[\w\- ]+$") ? Path.Combine(folder, name + ".db") : null;

        void Batch(byte[] m, Tds t)
        {
            int start = BitConverter.ToInt32(m, 0); // past ALL_HEADERS
            Run(Encoding.Unicode.GetString(m, start, m.Length - start), new List<(string, object)>(), t, false);
        }

        /// <summary>An RPC request: sp_executesql with its statement, its parameter list and the parameters.</summary>
        void Rpc(byte[] m, Tds t)
        {
            var r = new BinaryReader(new MemoryStream(m));
            r.BaseStream.Position = r.ReadInt32();
            int nameLength = r.ReadUInt16();
            string proc = nameLength == 0xFFFF ? (r.ReadUInt16() == 10 ? "sp_executesql" : "") : Encoding.Unicode.GetString(r.ReadBytes(nameLength * 2));
            r.ReadUInt16(); // option flags
            var ps = new List<(string, object)>();
            while (r.BaseStream.Position < m.Length)
            {
                string name = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2));
                r.ReadByte(); // status flags
                ps.Add((name, ReadValue(r)));
            }
            // Only sp_executesql is run. Any other procedure, system or user-defined, gets error
            // 2812 here, whereas SQL Server runs the procedures it has.
            if (!proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) || ps.Count == 0)
            {
                t.Error(new SqlError(2812, $"Could not find stored procedure '{proc}'."));
                t.Done(0xFE, 2, 0, 0);
                return;
            }
            // The second parameter, the declaration list, is skipped. Values are bound with the
            // types SqlClient sent them in, with no check or conversion against the declared types
            // as SQL Server does.
            Run((string)ps[0].Item2, ps.Skip(2).ToList(), t, true);
        }

        /// <summary>Runs each statement of a batch; the first error ends it and goes back as an ERROR token.</summary>
        void Run(string sql, List<(string Name, object Value)> ps, Tds t, bool inProc)
        {
            if (Verbose) Console.WriteLine(sql + string.Concat(ps.Select(p => $" {p.Name}={Convert.ToString(p.Value ?? "NULL", Inv).PadRight(40).Substring(0, 40).Trim()}")));
            int status = 0;
            foreach (string statement in Split(sql))
            {
                int mark = t.Length;
                try { Execute(statement, ps, t, inProc ? (byte)0xFF : (byte)0xFD); }
                catch (Exception ex) when (ex is not IOException)
                {
                    if (Verbose) Console.WriteLine("error: " + ex.Message);
                    t.Truncate(mark);
                    // For a SQLite failure, the error number is SQLite's own result code and the
                    // message is SQLite's text. Code that tests SqlException.Number for SQL
                    // Server's numbers sees other values.
                    t.Error(ex as SqlError ?? new SqlError(ex is SqliteException se ? se.SqliteErrorCode : 50000, ex.Message));
                    status = 2;
                    break;
                }
            }
            if (inProc) t.Byte(0x79).Int(status == 0 ? 0 : 1); // return status
            t.Done(inProc ? (byte)0xFE : (byte)0xFD, status, 0, 0);
        }

        void Execute(string statement, List<(string Name, object Value)> ps, Tds t, byte doneToken)
        {
            string verb = Regex.Match(statement, @"^\w+").Value.ToUpperInvariant();
            var set = Regex.Match(statement, @"^SET\s+(\w+)\s+(ON|OFF)$", RegexOptions.IgnoreCase);
            // Only FMTONLY and NO_BROWSETABLE change anything, and every other SET option is
            // accepted and ignored. Under SET NOCOUNT ON, DONE tokens still carry row counts,
            // whereas SQL Server leaves them out.
            if (set.Success)
            {
                bool on = set.Groups[2].Value.Equals("ON", StringComparison.OrdinalIgnoreCase);
                string option = set.Groups[1].Value.ToUpperInvariant();
                if (option == "FMTONLY") fmtOnly = on;
                if (option == "NO_BROWSETABLE") browse = on;
                return;
            }
            var create = Regex.Match(statement, @"^CREATE\s+DATABASE\s+\[?([^\]]+?)\]?$", RegexOptions.IgnoreCase);
            if (create.Success)
            {
                string file = DatabaseFile(create.Groups[1].Value) ?? throw new SqlError(1801, $"'{create.Groups[1].Value}' is not a valid database name.");
                if (File.Exists(file)) throw new SqlError(1801, $"Database '{create.Groups[1].Value}' already exists. Choose a different database name.");
                File.WriteAllBytes(file, Array.Empty<byte>()); // an empty file is an empty SQLite database
                t.Done(doneToken, 1, 0, 0);
                return;
            }
            // sys.databases: the database files of the data folder, by name
            statement = Regex.Replace(statement, @"\bsys\.databases\b", m => "(SELECT column1 AS name FROM (VALUES " + string.Join(", ", Directory.GetFiles(folder, "*.db").Select(f => "('" + Path.GetFileNameWithoutExtension(f).Replace("'", "''") + "')")) + "))", RegexOptions.IgnoreCase);
            bool query = verb == "SELECT" || verb == "WITH";
            if (fmtOnly && !query) return;
            using var cmd = db.CreateCommand();
            cmd.CommandText = Rewrite(statement);
            foreach (var p in ps) cmd.Parameters.AddWithValue(p.Name, ToSqlite(p.Value));
            using var reader = cmd.ExecuteReader();
            int command = verb switch { "SELECT" => 0xC1, "INSERT" => 0xC3, "DELETE" => 0xC4, "UPDATE" => 0xC5, _ => 0 };
            if (reader.FieldCount == 0)
            {
                t.Done(doneToken, command != 0 ? 0x11 : 1, command, command != 0 ? reader.RecordsAffected : 0);
                return;
            }
            var columns = Columns(reader);
            t.ColumnMetadata(columns);
            if (browse) t.BrowseInfo(columns);
            long rows = 0;
            if (!fmtOnly)
                for (; reader.Read(); rows++) t.Row(columns, reader);
            t.Done(doneToken, 0x11, 0xC1, rows);
        }

        /// <summary>Splits a batch at the semicolons outside quotes, brackets and comments.</summary>
        static IEnumerable<string> Split(string sql)
        {
            var sb = new StringBuilder();
            for (int i = 0; i < sql.Length; i++)
            {
                char c = sql[i];
                if (c == '\'' || c == '"' || c == '[')
                {
                    char end = c == '[' ? ']' : c;
                    int j = sql.IndexOf(end, i + 1);
                    while (j >= 0 && j + 1 < sql.Length && sql[j + 1] == end) j = sql.IndexOf(end, j + 2);
                    if (j < 0) j = sql.Length - 1;
                    sb.Append(sql, i, j - i + 1);
                    i = j;
                }
                else if (c == '-' && i + 1 < sql.Length && sql[i + 1] == '-')
                {
                    while (i + 1 < sql.Length && sql[i + 1] != '\n') i++;
                }
                else if (c == '/' && i + 1 < sql.Length && sql[i + 1] == '*')
                {
                    int j = sql.IndexOf("*/", i + 2, StringComparison.Ordinal);
                    i = j < 0 ? sql.Length : j + 1;
                }
                else if (c == ';')
                {
                    foreach (string s in Statements(sb.ToString())) yield return s;
                    sb.Clear();
                }
                else sb.Append(c);
            }
            foreach (string s in Statements(sb.ToString())) yield return s;
        }

        /// <summary>SqlClient ends a batch with "SET NO_BROWSETABLE OFF" and no semicolon before it.</summary>
        static IEnumerable<string> Statements(string text)
        {
            var m = Regex.Match(text.Trim(), @"^(.*?)\s*(SET\s+(?:FMTONLY|NO_BROWSETABLE)\s+(?:ON|OFF))$", RegexOptions.IgnoreCase | RegexOptions.Singleline);
            var parts = m.Success ? new[] { m.Groups[1].Value, m.Groups[2].Value } : new[] { text.Trim() };
            return parts.Where(s => s != "");
        }

        /// <summary>The T-SQL the program and its schema use that SQLite reads otherwise: SELECT TOP n
        /// becomes LIMIT n, the dbo. schema goes, NVARCHAR(MAX) loses its (MAX), [name ] is [name].</summary>
        static string Rewrite(string statement)
        {
            var top = Regex.Match(statement, @"^SELECT\s+(DISTINCT\s+)?TOP\s*\(?\s*(\d+)\s*\)?\s+", RegexOptions.IgnoreCase);
            if (top.Success)
                statement = "SELECT " + top.Groups[1].Value + statement.Substring(top.Length) + " LIMIT " + top.Groups[2].Value;
            var parts = Regex.Split(statement, "('(?:[^']|'')*')"); // odd parts are string literals
            for (int i = 0; i < parts.Length; i += 2)
            {
                parts[i] = Regex.Replace(parts[i], @"\[dbo\]\.|\bdbo\.", "", RegexOptions.IgnoreCase);
                parts[i] = Regex.Replace(parts[i], @"\(\s*MAX\s*\)", "", RegexOptions.IgnoreCase);
                parts[i] = Regex.Replace(parts[i], @"\[([^\]]*?)\s+\]", "[$1]"); // SQL Server ignores trailing spaces in names
            }
            return string.Concat(parts);
        }

        static object ToSqlite(object v) => v switch
        {
            null => DBNull.Value,
            bool b => b ? 1 : 0,
            DateTime d => d.ToString("yyyy-MM-dd HH:mm:ss.fff", Inv),
            Guid g => g.ToString(),
            float f => (double)f,
            _ => v,
        };

        /// <summary>Reads one RPC parameter: its TYPE_INFO and its value, in the types SqlClient sends.</summary>
        static object ReadValue(BinaryReader r)
        {
            byte type = r.ReadByte();
            switch (type)
            {
                case 0x26: case 0x68: case 0x6D: case 0x6F: case 0x24: // INTN, BITN, FLTN, DATETIMN, GUID
                    r.ReadByte();
                    int n = r.ReadByte();
                    if (n == 0) return null;
                    var b = r.ReadBytes(n);
                    switch (type)
                    {
                        case 0x26: return n == 1 ? b[0] : n == 2 ? BitConverter.ToInt16(b) : n == 4 ? BitConverter.ToInt32(b) : BitConverter.ToInt64(b);
                        case 0x68: return b[0] != 0;
                        case 0x6D: return n == 4 ? BitConverter.ToSingle(b) : BitConverter.ToDouble(b);
                        case 0x6F:
                            return n == 4 ? Epoch.AddDays(BitConverter.ToUInt16(b)).AddMinutes(BitConverter.ToUInt16(b, 2))
                                          : Epoch.AddDays(BitConverter.ToInt32(b)).AddTicks(BitConverter.ToUInt32(b, 4) * 100000L / 3);
                        default: return new Guid(b);
                    }
                case 0xE7: case 0xEF: case 0xA7: case 0xAF: case 0xA5: case 0xAD: // N/VARCHAR, N/CHAR, VARBINARY, BINARY
                    int max = r.ReadUInt16();
                    bool text = type != 0xA5 && type != 0xAD;
                    if (text) r.ReadBytes(5); // collation
                    byte[] data;
                    if (max == 0xFFFF) // PLP: total length, then chunks up to a zero-length one
                    {
                        if (r.ReadUInt64() == ulong.MaxValue) return null;
                        var ms = new MemoryStream();
                        for (uint c; (c = r.ReadUInt32()) != 0;) ms.Write(r.ReadBytes((int)c));
                        data = ms.ToArray();
                    }
                    else
                    {
                        int length = r.ReadUInt16();
                        if (length == 0xFFFF) return null;
                        data = r.ReadBytes(length);
                    }
                    if (!text) return data;
                    return type == 0xE7 || type == 0xEF ? Encoding.Unicode.GetString(data) : Encoding.Latin1.GetString(data);
                default:
                    throw new SqlError(8016, $"Parameter type 0x{type:X2} is not supported.");
            }
        }

        /// <summary>A result column as TDS describes it: kind i(nt), b(it), f(loat), d(atetime),
        /// s(tring) or x (binary), its size (-1: MAX), and where it comes from.</summary>
        public sealed record Column(string Name, char Kind, int Size, bool Nullable, bool Key, bool Identity, string Table, string BaseName);

        List<Column> Columns(SqliteDataReader reader)
        {
            var schema = reader.GetSchemaTable();
            var list = new List<Column>();
            using var declared = db.CreateCommand(); // the declared type with its length, which GetDataTypeName leaves out
            declared.CommandText = "SELECT type FROM pragma_table_info(@t) WHERE name = @c";
            for (int i = 0; i < reader.FieldCount; i++)
            {
                DataRow s = schema.Rows[i];
                string table = s["BaseTableName"] as string, baseName = s["BaseColumnName"] as string;
                bool expression = string.IsNullOrEmpty(table), key = s["IsKey"] is true;
                string type = reader.GetDataTypeName(i);
                if (!expression)
                {
                    declared.Parameters.Clear();
                    declared.Parameters.AddWithValue("@t", table);
                    declared.Parameters.AddWithValue("@c", baseName);
                    type = declared.ExecuteScalar() as string ?? type;
                }
                var (kind, size) = TypeOf(type, expression);
                // SQLite names a repeated column of a join "name:1"; SQL Server sends the name itself again.
                string name = reader.GetName(i);
                var dup = Regex.Match(name, @"^(.+):\d+$");
                if (dup.Success && dup.Groups[1].Value == baseName) name = baseName;
                list.Add(new Column(name, kind, size, !(s["AllowDBNull"] is false) && !key, key,
                    s["IsAutoIncrement"] is true, expression ? null : table, baseName));
            }
            return list;
        }

        /// <summary>The TDS type for a declared SQLite type, or for the storage class of an expression.</summary>
        static (char, int) TypeOf(string declared, bool expression)
        {
            string d = declared.ToUpperInvariant();
            var m = Regex.Match(d, @"\((\d+)");
            int length = m.Success ? int.Parse(m.Groups[1].Value, Inv) : -1;
            if (d == "INTEGER") return ('i', expression ? 4 : 8); // COUNT(...) is an int, as in SQL Server
            if (d.Contains("BIGINT")) return ('i', 8);
            if (d.Contains("TINYINT")) return ('i', 1);
            if (d.Contains("SMALLINT")) return ('i', 2);
            if (d.Contains("INT")) return ('i', 4);
            if (d.Contains("BIT") || d.Contains("BOOL")) return ('b', 1);
            if (d.Contains("DATE") || d.Contains("TIME")) return ('d', 8);
            if (d.Contains("CHAR") || d.Contains("TEXT") || d.Contains("CLOB") || d.Contains("XML") || d.Contains("UNIQUEIDENTIFIER"))
                return ('s', length > 0 && length <= 4000 ? length : -1);
            if (d.Contains("BINARY") || d.Contains("IMAGE") || d == "BLOB" && !expression)
                return ('x', length > 0 && length <= 8000 ? length : -1);
            if (d == "BLOB") return ('s', -1); // an expression whose first value is NULL
            // DECIMAL, NUMERIC and MONEY columns go out as 8-byte floats, so a reader gets a
            // double. SQL Server sends them as decimal or money, which SqlClient reads as decimal.
            return ('f', 8); // FLOAT, REAL, DOUBLE, DECIMAL, NUMERIC, MONEY
        }
    }

    /// <summary>Writes TDS tokens into a buffer.</summary>
    sealed class Tds
    {
        static readonly CultureInfo Inv = CultureInfo.InvariantCulture;
        static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };
        readonly MemoryStream ms = new MemoryStream();
        public int Length => (int)ms.Length;
        public byte[] ToArray() => ms.ToArray();
        public void Truncate(int length) => ms.SetLength(length);
        public Tds Byte(int v) { ms.WriteByte((byte)v); return this; }
        public Tds Bytes(byte[] v) { ms.Write(v); return this; }
        public Tds UShort(int v) => Bytes(BitConverter.GetBytes((ushort)v));
        public Tds UShortBE(int v) => Byte(v >> 8).Byte(v);
        public Tds Int(int v) => Bytes(BitConverter.GetBytes(v));
        public Tds Long(long v) => Bytes(BitConverter.GetBytes(v));
        public Tds BVarChar(string s) => Byte(s.Length).Bytes(Encoding.Unicode.GetBytes(s));
        public Tds UsVarChar(string s) => UShort(s.Length).Bytes(Encoding.Unicode.GetBytes(s));

        /// <summary>A token whose body is preceded by its 2-byte length.</summary>
        public void Token(byte token, Action<Tds> body)
        {
            var b = new Tds();
            body(b);
            Byte(token).UShort(b.Length).Bytes(b.ToArray());
        }

        /// <summary>DONE (0xFD), DONEPROC (0xFE) or DONEINPROC (0xFF): status 1 more, 2 error, 0x10 count.</summary>
        public void Done(byte token, int status, int command, long count) => Byte(token).UShort(status).UShort(command).Long(count);

        public void Error(SqlError e) =>
            Token(0xAA, b => b.Int(e.Number).Byte(1).Byte(16).UsVarChar(e.Message).BVarChar("SQL Server stand-in").BVarChar("").Int(1));

        public void ColumnMetadata(List<Session.Column> columns)
        {
            Byte(0x81).UShort(columns.Count);
            foreach (var c in columns)
            {
                // user type, flags (0x08: updatable); Mono's SqlClient reads the fixed-size N types only when flagged nullable
                Int(0).UShort((c.Nullable || c.Kind != 's' && c.Kind != 'x' ? 1 : 0) | (c.Identity ? 0x10 : 0x08));
                switch (c.Kind)
                {
                    case 'i': Byte(0x26).Byte(c.Size); break;
                    case 'b': Byte(0x68).Byte(1); break;
                    case 'f': Byte(0x6D).Byte(8); break;
                    case 'd': Byte(0x6F).Byte(8); break;
                    // Every text column is sent as NVARCHAR, so VARCHAR and CHAR columns come back
                    // as nvarchar. SQL Server sends the column's declared type.
                    case 's': Byte(0xE7).UShort(c.Size < 0 ? 0xFFFF : c.Size * 2).Bytes(Collation); break;
                    default: Byte(0xA5).UShort(c.Size < 0 ? 0xFFFF : c.Size); break;
                }
                BVarChar(c.Name);
            }
        }

        /// <summary>TABNAME and COLINFO, sent in browse mode (SET NO_BROWSETABLE ON): each column's base
        /// table and column, and which columns are keys or expressions.</summary>
        public void BrowseInfo(List<Session.Column> columns)
        {
            var tables = columns.Where(c => c.Table != null).Select(c => c.Table).Distinct(StringComparer.OrdinalIgnoreCase).ToList();
            Token(0xA4, b => tables.ForEach(name => b.Byte(1).UsVarChar(name)));
            Token(0xA5, b =>
            {
                for (int i = 0; i < columns.Count; i++)
                {
                    var c = columns[i];
                    bool renamed = c.Table != null && c.BaseName != c.Name;
                    b.Byte(i + 1).Byte(c.Table == null ? 0 : tables.FindIndex(x => x.Equals(c.Table, StringComparison.OrdinalIgnoreCase)) + 1);
                    b.Byte((c.Table == null ? 0x04 : 0) | (c.Key ? 0x08 : 0) | (renamed ? 0x20 : 0));
                    if (renamed) b.BVarChar(c.BaseName);
                }
            });
        }

        public void Row(List<Session.Column> columns, SqliteDataReader r)
        {
            Byte(0xD1);
            for (int i = 0; i < columns.Count; i++)
            {
                var c = columns[i];
                object v = r.IsDBNull(i) ? null : r.GetValue(i);
                switch (c.Kind)
                {
                    case 'i':
                        if (v == null) { Byte(0); break; }
                        Byte(c.Size).Bytes(c.Size switch
                        {
                            1 => new[] { Convert.ToByte(v, Inv) },
                            2 => BitConverter.GetBytes(Convert.ToInt16(v, Inv)),
                            4 => BitConverter.GetBytes(Convert.ToInt32(v, Inv)),
                            _ => BitConverter.GetBytes(Convert.ToInt64(v, Inv)),
                        });
                        break;
                    case 'b':
                        if (v == null) Byte(0);
                        else Byte(1).Byte((v is string s ? bool.Parse(s) : Convert.ToDouble(v, Inv) != 0) ? 1 : 0);
                        break;
                    case 'f':
                        if (v == null) Byte(0); else Byte(8).Bytes(BitConverter.GetBytes(Convert.ToDouble(v, Inv)));
                        break;
                    case 'd':
                        if (v == null) { Byte(0); break; }
                        var d = v is string text ? DateTime.Parse(text, Inv) : Convert.ToDateTime(v, Inv);
                        Byte(8).Int((d.Date - new DateTime(1900, 1, 1)).Days).Int((int)Math.Round(d.TimeOfDay.Ticks * 3 / 100000.0));
                        break;
                    default:
                        byte[] data = v == null ? null : c.Kind == 's' ? Encoding.Unicode.GetBytes(Convert.ToString(v, Inv)) : (byte[])v;
                        if (c.Size >= 0) { if (data == null) UShort(0xFFFF); else UShort(data.Length).Bytes(data); }
                        else if (data == null) Long(-1); // PLP: NULL
                        else { Long(data.Length); if (data.Length > 0) Int(data.Length).Bytes(data); Int(0); }
                        break;
                }
            }
        }
    }
}
