// Stand-in for the ERP's SQL Server (catalog ERP), which can't be had on these machines.
// A small TDS 7.4 server on a loopback address for System.Data.SqlClient (Mono, managed SNI):
// PRELOGIN without encryption, LOGIN7 (user and password checked), SQL batches, RPC sp_executesql
// with typed parameters, transactions, and the RPC sp_pvtValesNpInsAutoBloqueante with its three
// table-valued parameters. Data lives in an in-memory SQLite database loaded from the schema file
// (003_AlveRa/db/schema.sql) and optional sample rows; T-SQL is translated where SQLite differs.
// Run: dotnet run --project stubs/SqlServer -- [--host 127.0.0.1] [--port 1433] [--user sa]
//      [--password alvera] [--schema 003_AlveRa/db/schema.sql] [--data stubs/SqlServer/sample.sql]
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Numerics;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using Microsoft.Data.Sqlite;

static class Program
{
    internal static SqliteConnection Db;
    internal static string User = "sa", Password = "alvera";

    static void Main(string[] args)
    {
        string host = "127.0.0.1", schema = "003_AlveRa/db/schema.sql", data = null;
        int port = 1433;
        for (int i = 0; i + 1 < args.Length; i += 2)
        {
            switch (args[i])
            {
                case "--host": host = args[i + 1]; break;
                case "--port": port = int.Parse(args[i + 1]); break;
                case "--user": User = args[i + 1]; break;
                case "--password": Password = args[i + 1]; break;
                case "--schema": schema = args[i + 1]; break;
                case "--data": data = args[i + 1]; break;
            }
        }
        Db = new SqliteConnection("Data Source=:memory:");
        Db.Open();
        // The database lives only in memory, so every row written through this server is gone when
        // the process ends, unlike SQL Server, which keeps its data on disk.
        foreach (var file in new[] { schema, data }.Where(f => f != null))
            using (var cmd = new SqliteCommand(File.ReadAllText(file), Db)) cmd.ExecuteNonQuery();

        var listener = new TcpListener(IPAddress.Parse(host), port);
        listener.Start();
        Console.WriteLine($"SQL Server stand-in listening on {host},{port}");
        while (true)
        {
            var client = listener.AcceptTcpClient();
            new Thread(() => new TdsSession(client).Run()) { IsBackground = true }.Start();
        }
    }
}

/// <summary>One client connection: reads TDS messages and answers them.</summary>
class TdsSession
{
    const int PacketSize = 4096;
    static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 }; // SQL_Latin1_General_CP1_CI_AS
    readonly TcpClient client;
    readonly NetworkStream net;
    bool loggedIn;
    SqliteTransaction tran;

    public TdsSession(TcpClient client) { this.client = client; net = client.GetStream(); }

    public void Run()
    {
        try
        {
            while (ReadMessage(out byte type, out byte[] body))
            {
                var w = new Tokens();
                // All sessions share one lock on the one SQLite connection, so requests from
                // different clients run one after another, unlike SQL Server, which runs sessions
                // concurrently.
                lock (Program.Db)
                {
                    switch (type)
                    {
                        case 0x12: PreLogin(w); break;
                        case 0x10: Login(body, w); break;
                        case 0x01: if (Check(w)) Batch(body, w); break;
                        case 0x03: if (Check(w)) Rpc(body, w); break;
                        case 0x0E: if (Check(w)) Transaction(body, w); break;
                        case 0x06: w.Done(0x0020, 0, 0); break; // attention: acknowledge
                        default: w.Error(4002, 20, "Unsupported TDS message type " + type); w.Done(0x0002, 0, 0); break;
                    }
                }
                Send(w.ToArray());
            }
        }
        catch (IOException) { }
        finally { tran?.Rollback(); client.Close(); }
    }

    bool Check(Tokens w)
    {
        if (loggedIn) return true;
        w.Error(18456, 14, "Login required."); w.Done(0x0002, 0, 0);
        return false;
    }

    // ---- packets ----
    bool ReadMessage(out byte type, out byte[] body)
    {
        var ms = new MemoryStream();
        type = 0; body = null;
        var head = new byte[8];
        while (true)
        {
            if (!ReadFull(head)) return false;
            type = head[0];
            var part = new byte[((head[2] << 8) | head[3]) - 8];
            if (!ReadFull(part)) return false;
            ms.Write(part, 0, part.Length);
            if ((head[1] & 0x01) != 0) break;
        }
        body = ms.ToArray();
        return true;
    }

    bool ReadFull(byte[] buf)
    {
        for (int n = 0, r; n < buf.Length; n += r)
            if ((r = net.Read(buf, n, buf.Length - n)) == 0) return false;
        return true;
    }

    void Send(byte[] data)
    {
        byte id = 1;
        for (int pos = 0; pos < data.Length || pos == 0; id++)
        {
            int len = Math.Min(PacketSize - 8, data.Length - pos);
            bool last = pos + len >= data.Length;
            net.Write(new byte[] { 0x04, (byte)(last ? 1 : 0), (byte)((len + 8) >> 8), (byte)(len + 8), 0, 0, id, 0 }, 0, 8);
            net.Write(data, pos, len);
            pos += len;
            if (last) break;
        }
    }

    // ---- pre-login and login ----
    void PreLogin(Tokens w)
    {
        // Options: VERSION, ENCRYPTION (2 = not supported), INSTOPT, THREADID, MARS; then their data.
        byte[][] values = { new byte[] { 15, 0, 0x07, 0xD0, 0, 0 }, new byte[] { 2 }, new byte[] { 0 }, new byte[0], new byte[] { 0 } };
        int offset = values.Length * 5 + 1;
        for (int i = 0; i < values.Length; i++)
        {
            w.B.Write((byte)i); w.B.Write((byte)(offset >> 8)); w.B.Write((byte)offset);
            w.B.Write((byte)(values[i].Length >> 8)); w.B.Write((byte)values[i].Length);
            offset += values[i].Length;
        }
        w.B.Write((byte)0xFF);
        foreach (var v in values) w.B.Write(v);
    }

    void Login(byte[] body, Tokens w)
    {
        string Field(int at, bool password = false)
        {
            int off = BitConverter.ToUInt16(body, at), len = BitConverter.ToUInt16(body, at + 2) * 2;
            var bytes = body.Skip(off).Take(len).ToArray();
            if (password)
                for (int i = 0; i < bytes.Length; i++) { int b = bytes[i] ^ 0xA5; bytes[i] = (byte)((b >> 4) | ((b & 0x0F) << 4)); }
            return Encoding.Unicode.GetString(bytes);
        }
        string user = Field(40), password = Field(44, true), database = Field(68);
        if (!string.Equals(user, Program.User, StringComparison.OrdinalIgnoreCase) || password != Program.Password)
        {
            w.Error(18456, 14, $"Login failed for user '{user}'.");
            w.Done(0x0002, 0, 0);
            return;
        }
        loggedIn = true;
        // Only the user name and password are checked; any database name from LOGIN7 is echoed
        // back as current, unlike SQL Server, which refuses a login to a database that does not
        // exist.
        w.EnvChange(1, database == "" ? "ERP" : database, "master");
        w.EnvChangeBytes(7, Collation, new byte[0]);
        // The packet size is always 4096 whatever the client asked for, unlike SQL Server, which
        // grants the size the client requests within its limits.
        w.EnvChange(4, PacketSize.ToString(), PacketSize.ToString());
        var ack = new Tokens();
        ack.B.Write((byte)1); ack.B.Write(new byte[] { 0x74, 0, 0, 0x04 });
        ack.BVarChar("Microsoft SQL Server"); ack.B.Write(new byte[] { 15, 0, 0x07, 0xD0 });
        var a = ack.ToArray();
        w.B.Write((byte)0xAD); w.B.Write((ushort)a.Length); w.B.Write(a);
        w.Done(0, 0, 0);
    }

    // ---- requests ----
    static void SkipHeaders(BinaryReader r) => r.ReadBytes(r.ReadInt32() - 4);

    void Batch(byte[] body, Tokens w)
    {
        var r = new BinaryReader(new MemoryStream(body));
        SkipHeaders(r);
        var sql = Encoding.Unicode.GetString(r.ReadBytes(body.Length - (int)r.BaseStream.Position));
        Execute(sql, new List<Param>(), w, false);
    }

    void Rpc(byte[] body, Tokens w)
    {
        var r = new BinaryReader(new MemoryStream(body));
        SkipHeaders(r);
        int nameLen = r.ReadUInt16();
        // Only procedure id 10 is mapped to a name; any other id becomes "?" and ends in the
        // not-found error below, unlike SQL Server, which serves the other special procedures by
        // id.
        string proc = nameLen == 0xFFFF ? (r.ReadUInt16() == 10 ? "sp_executesql" : "?") : Encoding.Unicode.GetString(r.ReadBytes(nameLen * 2));
        r.ReadUInt16(); // option flags
        var ps = new List<Param>();
        while (r.BaseStream.Position < body.Length)
        {
            var p = new Param { Name = Tds.ReadBVarChar(r) };
            r.ReadByte(); // status flags
            var t = Tds.ReadTypeInfo(r);
            p.Value = Tds.ReadValue(r, t);
            ps.Add(p);
        }
        if (proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase))
            Execute((string)ps[0].Value, ps.Skip(2).ToList(), w, true);
        else if (proc.EndsWith("sp_pvtValesNpInsAutoBloqueante", StringComparison.OrdinalIgnoreCase))
            ValesNp(ps, w);
        else
        {
            w.Error(2812, 16, $"Could not find stored procedure '{proc}'.");
            w.Done(0x0002, 0, 0, proc: true);
        }
    }

    void Transaction(byte[] body, Tokens w)
    {
        var r = new BinaryReader(new MemoryStream(body));
        SkipHeaders(r);
        // Every transaction gets the same 8-byte descriptor, and the isolation level and name in
        // the request are not read, unlike SQL Server, which issues a new descriptor for each
        // transaction and applies the requested isolation level.
        var descriptor = BitConverter.GetBytes(1L);
        switch (r.ReadUInt16())
        {
            case 5: tran = Program.Db.BeginTransaction(); w.EnvChangeBytes(8, descriptor, new byte[0]); break;
            case 7: tran?.Commit(); tran = null; w.EnvChangeBytes(9, new byte[0], descriptor); break;
            case 8: tran?.Rollback(); tran = null; w.EnvChangeBytes(10, new byte[0], descriptor); break;
        }
        w.Done(0, 0, 0);
    }

    /// <summary>Runs T-SQL (translated for SQLite) and writes its result sets, row counts or error.</summary>
    void Execute(string sql, List<Param> ps, Tokens w, bool proc)
    {
        try
        {
            using var cmd = new SqliteCommand(Translate(sql), Program.Db, tran);
            foreach (var p in ps) cmd.Parameters.AddWithValue(p.Name, Tds.ToSqlite(p.Value));
            if (cmd.CommandText.Trim() == "") { w.Finish(0, 0, 0, proc); return; }
            using var reader = cmd.ExecuteReader();
            bool any = false;
            do
            {
                if (reader.FieldCount == 0) continue;
                if (any) w.Done(0x0011, 0xC1, 0, proc, more: true);
                any = true;
                w.ResultSet(reader);
            } while (reader.NextResult());
            if (any) w.Finish(0x0010, 0xC1, w.LastRows, proc);
            else w.Finish(reader.RecordsAffected >= 0 ? 0x0010 : 0, 0xC3, Math.Max(reader.RecordsAffected, 0), proc);
        }
        catch (Exception e)
        {
            // Every failure is reported as error 50000, class 16, with SQLite's own message text,
            // unlike SQL Server, whose errors carry their own numbers, severities and wording.
            w.Error(50000, 16, e.Message);
            w.Done(0x0002, 0, 0, proc);
        }
    }

    static string Translate(string sql)
    {
        // Only the constructs below are rewritten; any other T-SQL reaches SQLite unchanged and
        // either means what SQLite makes of it or fails. GETDATE becomes local time as text with
        // seconds, not SQL Server's datetime.
        sql = Regex.Replace(sql, @"\bGETDATE\s*\(\s*\)", "datetime('now','localtime')", RegexOptions.IgnoreCase);
        sql = Regex.Replace(sql, @"\bISNULL\s*\(", "IFNULL(", RegexOptions.IgnoreCase);
        sql = Regex.Replace(sql, @"\bLEN\s*\(", "LENGTH(", RegexOptions.IgnoreCase);
        sql = Regex.Replace(sql, @"\bdbo\.|\bWITH\s*\(\s*NOLOCK\s*\)", "", RegexOptions.IgnoreCase);
        sql = Regex.Replace(sql, @"(?<![\w'])N'", "'");
        sql = Regex.Replace(sql, @"^\s*SET\s+\w+\s+(ON|OFF)\s*;?", "", RegexOptions.IgnoreCase | RegexOptions.Multiline);
        // Only the first SELECT TOP in the text is rewritten, and its count becomes a LIMIT at the
        // very end of the whole batch, unlike SQL Server, where TOP limits the rows of its own
        // SELECT.
        var top = Regex.Match(sql, @"\bSELECT\s+(DISTINCT\s+)?TOP\s*\(?\s*(\d+|@\w+)\s*\)?", RegexOptions.IgnoreCase);
        if (top.Success)
            sql = sql.Remove(top.Index, top.Length).Insert(top.Index, "SELECT " + top.Groups[1].Value).TrimEnd().TrimEnd(';')
                + " LIMIT " + top.Groups[2].Value;
        return sql;
    }

    /// <summary>
    /// sp_pvtValesNpInsAutoBloqueante(@encabezado, @detalles, @vale): stores the order note with its
    /// lines and the voucher; answers the new note's number, or 0 when the voucher (codloc, idBalanza,
    /// nroVale) is already stored. Table columns are positional (gaps-vb.md 7.2).
    /// </summary>
    void ValesNp(List<Param> ps, Tokens w)
    {
        List<object[]> Table(string name) => (List<object[]>)ps.First(p => p.Name.Equals(name, StringComparison.OrdinalIgnoreCase)).Value;
        long Run(string sql, params object[] values)
        {
            using var cmd = new SqliteCommand(sql, Program.Db, tran);
            for (int i = 0; i < values.Length; i++) cmd.Parameters.AddWithValue("@p" + i, Tds.ToSqlite(values[i]));
            return Convert.ToInt64(cmd.ExecuteScalar() ?? 0L);
        }
        try
        {
            var enc = Table("@encabezado")[0];
            var vale = Table("@vale")[0];
            long result = 0;
            if (Run("SELECT COUNT(*) FROM venValesBalanza WHERE codloc = @p0 AND idBalanza = @p1 AND nroVale = @p2", vale[3], vale[4], vale[0]) == 0)
            {
                result = Run("SELECT IFNULL(MAX(nronp), 0) + 1 FROM venNotasPedido");
                Run("INSERT INTO venNotasPedido VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12, @p13)",
                    new object[] { result }.Concat(enc).ToArray());
                foreach (var d in Table("@detalles"))
                    Run("INSERT INTO venNotasPedidoDetalle VALUES (@p0, @p1, @p2, @p3, @p4, @p5)", new object[] { result }.Concat(d).ToArray());
                Run("INSERT INTO venValesBalanza VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7)",
                    vale[3], vale[4], vale[0], vale[1], vale[2], vale[5], vale[6], result);
            }
            w.Scalar((int)result);
            w.Finish(0x0010, 0xC1, 1, true);
        }
        catch (Exception e)
        {
            w.Error(50000, 16, e.Message);
            w.Done(0x0002, 0, 0, proc: true);
        }
    }
}

class Param { public string Name; public object Value; }

class TypeInfo { public byte Type; public int Len; public byte Prec, Scale; public List<TypeInfo> Columns; }

/// <summary>Decoding of TYPE_INFO and values sent by the client (RPC parameters and TVP rows).</summary>
static class Tds
{
    static readonly DateTime Base = new DateTime(1900, 1, 1);

    public static string ReadBVarChar(BinaryReader r) => Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2));

    public static TypeInfo ReadTypeInfo(BinaryReader r)
    {
        var t = new TypeInfo { Type = r.ReadByte() };
        switch (t.Type)
        {
            case 0x24: case 0x26: case 0x68: case 0x6D: case 0x6E: case 0x6F: t.Len = r.ReadByte(); break;
            case 0x6A: case 0x6C: t.Len = r.ReadByte(); t.Prec = r.ReadByte(); t.Scale = r.ReadByte(); break;
            case 0x29: case 0x2A: case 0x2B: t.Scale = r.ReadByte(); break;
            case 0xA5: case 0xAD: t.Len = r.ReadUInt16(); break;
            case 0xA7: case 0xAF: case 0xE7: case 0xEF: t.Len = r.ReadUInt16(); r.ReadBytes(5); break;
            case 0x22: t.Len = r.ReadInt32(); break;
            case 0x23: case 0x63: t.Len = r.ReadInt32(); r.ReadBytes(5); break;
            case 0xF3: // table-valued parameter: type name parts, column metadata, optional ordering tokens
                ReadBVarChar(r); ReadBVarChar(r); ReadBVarChar(r);
                int count = r.ReadUInt16();
                t.Columns = new List<TypeInfo>();
                for (int i = 0; count != 0xFFFF && i < count; i++)
                {
                    r.ReadUInt32(); r.ReadUInt16(); // user type, flags
                    t.Columns.Add(ReadTypeInfo(r));
                    ReadBVarChar(r);
                }
                for (byte token; (token = r.ReadByte()) != 0;)
                    r.ReadBytes(token == 0x10 ? r.ReadUInt16() * 2 : r.ReadUInt16() * 3);
                break;
        }
        return t;
    }

    public static object ReadValue(BinaryReader r, TypeInfo t)
    {
        switch (t.Type)
        {
            case 0x1F: return DBNull.Value;
            case 0x30: return (int)r.ReadByte();
            case 0x32: return r.ReadByte() != 0;
            case 0x34: return (int)r.ReadInt16();
            case 0x38: return r.ReadInt32();
            case 0x7F: return r.ReadInt64();
            case 0x3E: return r.ReadDouble();
            case 0x3B: return (double)r.ReadSingle();
            case 0x3D: return DateTimeOf(r.ReadInt32(), r.ReadUInt32());
            case 0xF3:
                var rows = new List<object[]>();
                while (r.ReadByte() == 0x01) rows.Add(t.Columns.Select(c => ReadValue(r, c)).ToArray());
                return rows;
        }
        byte[] data;
        if ((t.Type == 0xA5 || t.Type == 0xA7 || t.Type == 0xAD || t.Type == 0xAF || t.Type == 0xE7 || t.Type == 0xEF) && t.Len == 0xFFFF)
        {
            if (r.ReadUInt64() == ulong.MaxValue) return DBNull.Value;
            var ms = new MemoryStream();
            for (int n; (n = r.ReadInt32()) != 0;) ms.Write(r.ReadBytes(n));
            data = ms.ToArray();
        }
        else if (t.Type >= 0xA5)
        {
            int n = r.ReadUInt16();
            if (n == 0xFFFF) return DBNull.Value;
            data = r.ReadBytes(n);
        }
        else if (t.Type == 0x22 || t.Type == 0x23 || t.Type == 0x63)
        {
            int n = r.ReadInt32();
            if (n == -1) return DBNull.Value;
            data = r.ReadBytes(n);
        }
        else
        {
            int n = r.ReadByte();
            if (n == 0) return DBNull.Value;
            data = r.ReadBytes(n);
        }
        switch (t.Type)
        {
            case 0xE7: case 0xEF: case 0x63: return Encoding.Unicode.GetString(data);
            case 0xA7: case 0xAF: case 0x23: return Encoding.Latin1.GetString(data);
            case 0x26: return data.Length switch { 1 => (object)(int)data[0], 2 => (int)BitConverter.ToInt16(data), 4 => BitConverter.ToInt32(data), _ => BitConverter.ToInt64(data) };
            case 0x68: return data[0] != 0;
            case 0x6D: return data.Length == 4 ? BitConverter.ToSingle(data) : BitConverter.ToDouble(data);
            case 0x6E: return (data.Length == 4 ? BitConverter.ToInt32(data) : ((long)BitConverter.ToInt32(data) << 32) | BitConverter.ToUInt32(data, 4)) / 10000m;
            case 0x6F: return data.Length == 4 ? Base.AddDays(BitConverter.ToUInt16(data)).AddMinutes(BitConverter.ToUInt16(data, 2))
                                               : DateTimeOf(BitConverter.ToInt32(data), BitConverter.ToUInt32(data, 4));
            case 0x6A: case 0x6C:
                var mag = new BigInteger(data.Skip(1).Concat(new byte[] { 0 }).ToArray());
                var dec = (decimal)mag / (decimal)BigInteger.Pow(10, t.Scale);
                return data[0] == 1 ? dec : -dec;
            case 0x24: return new Guid(data).ToString();
            case 0x28: case 0x29: case 0x2A: case 0x2B: return DateTime2Of(t.Type, t.Scale, data);
            default: return data;
        }
    }

    static DateTime DateTimeOf(int days, uint ticks) => Base.AddDays(days).AddMilliseconds(Math.Round(ticks * 10 / 3.0));

    static DateTime DateTime2Of(byte type, byte scale, byte[] d)
    {
        int timeLen = type == 0x28 ? 0 : d.Length - (type == 0x29 ? 0 : 3) - (type == 0x2B ? 2 : 0);
        long time = 0;
        for (int i = timeLen - 1; i >= 0; i--) time = (time << 8) | d[i];
        var result = new DateTime(1, 1, 1).AddTicks(time * (long)Math.Pow(10, 7 - scale));
        if (type != 0x29) result = result.AddDays(d[timeLen] | (d[timeLen + 1] << 8) | (d[timeLen + 2] << 16));
        return result;
    }

    /// <summary>Value as SQLite stores it: dates as ISO text, decimals as doubles, booleans as 0/1.</summary>
    public static object ToSqlite(object v) => v switch
    {
        DateTime d => d.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture),
        decimal m => (double)m,
        bool b => b ? 1L : 0L,
        null => DBNull.Value,
        _ => v
    };
}

/// <summary>Builds the server's token stream (little-endian).</summary>
class Tokens
{
    enum Kind { Int, BigInt, Bit, Decimal, Float, NVarChar, NVarCharMax, DateTime }
    readonly MemoryStream ms = new MemoryStream();
    public readonly BinaryWriter B;
    public long LastRows;

    public Tokens() { B = new BinaryWriter(ms, Encoding.Unicode); }
    public byte[] ToArray() { B.Flush(); return ms.ToArray(); }

    public void BVarChar(string s) { B.Write((byte)s.Length); B.Write(Encoding.Unicode.GetBytes(s)); }
    void UsVarChar(string s) { B.Write((ushort)s.Length); B.Write(Encoding.Unicode.GetBytes(s)); }

    public void Done(int status, int cmd, long rows, bool proc = false, bool more = false)
    {
        B.Write((byte)(proc ? (more ? 0xFF : 0xFE) : 0xFD));
        B.Write((ushort)(status | (more ? 1 : 0))); B.Write((ushort)cmd); B.Write(rows);
    }

    public void Error(int number, byte cls, string message)
    {
        var t = new Tokens();
        t.B.Write(number); t.B.Write((byte)1); t.B.Write(cls); t.UsVarChar(message); t.BVarChar("ERP"); t.BVarChar(""); t.B.Write(1);
        var a = t.ToArray();
        B.Write((byte)0xAA); B.Write((ushort)a.Length); B.Write(a);
    }

    public void EnvChange(byte type, string newValue, string oldValue)
    {
        B.Write((byte)0xE3); B.Write((ushort)(3 + 2 * (newValue.Length + oldValue.Length)));
        B.Write(type); BVarChar(newValue); BVarChar(oldValue);
    }

    public void EnvChangeBytes(byte type, byte[] newValue, byte[] oldValue)
    {
        B.Write((byte)0xE3); B.Write((ushort)(3 + newValue.Length + oldValue.Length));
        B.Write(type); B.Write((byte)newValue.Length); B.Write(newValue); B.Write((byte)oldValue.Length); B.Write(oldValue);
    }

    /// <summary>Ends a request; an RPC's counts go in DONEINPROC, then its return status and DONEPROC.</summary>
    public void Finish(int status, int cmd, long rows, bool proc)
    {
        if (!proc) { Done(status, cmd, rows); return; }
        Done(status, cmd, rows, true, more: true);
        B.Write((byte)0x79); B.Write(0);
        Done(0, 0, 0, true);
    }

    public void Scalar(int value)
    {
        Metadata(new[] { ("", Kind.Int, 0, 0) });
        B.Write((byte)0xD1); Value(Kind.Int, 0, value);
    }

    /// <summary>Writes one result set; column types come from the declared SQLite type, else from the values.</summary>
    public void ResultSet(SqliteDataReader reader)
    {
        var rows = new List<object[]>();
        var decl = new string[reader.FieldCount];
        for (int i = 0; i < decl.Length; i++) try { decl[i] = reader.GetDataTypeName(i).ToUpperInvariant(); } catch (Exception) { decl[i] = ""; }
        while (reader.Read())
        {
            var row = new object[reader.FieldCount];
            reader.GetValues(row);
            rows.Add(row);
        }
        // Column types are guessed from SQLite's declared type or from the returned values, unlike
        // SQL Server, which reports the real column types. For example, an expression column with
        // no rows becomes nvarchar.
        var cols = Enumerable.Range(0, decl.Length).Select(i => Describe(reader.GetName(i), decl[i], rows.Select(r => r[i]).Where(v => v != DBNull.Value).ToList())).ToArray();
        Metadata(cols);
        foreach (var row in rows)
        {
            B.Write((byte)0xD1);
            for (int i = 0; i < cols.Length; i++) Value(cols[i].kind, cols[i].scale, row[i]);
        }
        LastRows = rows.Count;
    }

    static (string, Kind kind, int prec, int scale) Describe(string name, string decl, List<object> values)
    {
        bool IsInt(object v) => v is long || v is string s && long.TryParse(s, out _);
        bool Big() => values.Any(v => IsInt(v) && Math.Abs(Convert.ToInt64(v)) > int.MaxValue);
        if (decl.Contains("BIGINT")) return (name, Kind.BigInt, 0, 0);
        if (decl.Contains("BIT")) return (name, Kind.Bit, 0, 0);
        var m = Regex.Match(decl, @"^(DEC|NUMERIC|MONEY)\w*(\((\d+)\s*,\s*(\d+)\))?");
        // Without a precision and scale, DECIMAL, NUMERIC and MONEY are all sent as decimal(18,2),
        // unlike SQL Server, where decimal and numeric default to (18,0) and money is (19,4).
        if (m.Success) return (name, Kind.Decimal, m.Groups[3].Success ? int.Parse(m.Groups[3].Value) : 18, m.Groups[4].Success ? int.Parse(m.Groups[4].Value) : 2);
        if (decl.Contains("DATE") || decl.Contains("TIME")) return (name, Kind.DateTime, 0, 0);
        // INTEGER, REAL, TEXT, BLOB: no declared type (an expression), so the values decide, as SQL Server's
        // type precedence would: integers with digit strings (UNION of '0' and an INT column) are int.
        if (decl != "INTEGER" && decl.Contains("INT") && values.All(IsInt)) return (name, Big() ? Kind.BigInt : Kind.Int, 0, 0);
        if (!decl.Contains("CHAR") && values.Count > 0 && values.All(v => v is string s && Regex.IsMatch(s, @"^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d")))
            return (name, Kind.DateTime, 0, 0); // GETDATE() and other date expressions
        if (decl.Contains("CHAR") || decl == "CLOB" || values.Count == 0 || values.Any(v => !IsInt(v) && !(v is double)) || values.All(v => v is string))
            return (name, values.Any(v => v.ToString().Length > 4000) ? Kind.NVarCharMax : Kind.NVarChar, 0, 0);
        if (values.All(IsInt)) return (name, Big() ? Kind.BigInt : Kind.Int, 0, 0);
        return (name, Kind.Float, 0, 0);
    }

    void Metadata((string name, Kind kind, int prec, int scale)[] cols)
    {
        B.Write((byte)0x81); B.Write((ushort)cols.Length);
        foreach (var c in cols)
        {
            B.Write(0); B.Write((ushort)0x0001); // user type, flags (nullable)
            switch (c.kind)
            {
                case Kind.Int: B.Write((byte)0x26); B.Write((byte)4); break;
                case Kind.BigInt: B.Write((byte)0x26); B.Write((byte)8); break;
                case Kind.Bit: B.Write((byte)0x68); B.Write((byte)1); break;
                // Decimals are always sent with a 17-byte length, unlike SQL Server, which uses 5,
                // 9, 13 or 17 bytes depending on the precision.
                case Kind.Decimal: B.Write((byte)0x6A); B.Write((byte)17); B.Write((byte)c.prec); B.Write((byte)c.scale); break;
                case Kind.Float: B.Write((byte)0x6D); B.Write((byte)8); break;
                case Kind.DateTime: B.Write((byte)0x6F); B.Write((byte)8); break;
                // Every text column is described as nvarchar(4000), or as nvarchar(max) when a
                // value is longer than 4000 characters, whatever length the schema declares,
                // unlike SQL Server, which reports the declared length.
                default: B.Write((byte)0xE7); B.Write((ushort)(c.kind == Kind.NVarChar ? 8000 : 0xFFFF)); B.Write(new byte[] { 0x09, 0x04, 0xD0, 0x00, 0x34 }); break;
            }
            BVarChar(c.name);
        }
    }

    void Value(Kind kind, int scale, object v)
    {
        bool isNull = v == null || v == DBNull.Value;
        switch (kind)
        {
            case Kind.Int: if (isNull) B.Write((byte)0); else { B.Write((byte)4); B.Write(Convert.ToInt32(v)); } break;
            case Kind.BigInt: if (isNull) B.Write((byte)0); else { B.Write((byte)8); B.Write(Convert.ToInt64(v)); } break;
            case Kind.Bit: if (isNull) B.Write((byte)0); else { B.Write((byte)1); B.Write((byte)(Convert.ToInt64(v) != 0 ? 1 : 0)); } break;
            case Kind.Float: if (isNull) B.Write((byte)0); else { B.Write((byte)8); B.Write(Convert.ToDouble(v)); } break;
            case Kind.Decimal:
                if (isNull) { B.Write((byte)0); break; }
                var d = Math.Round(Convert.ToDecimal(v, CultureInfo.InvariantCulture), scale);
                var mag = new BigInteger(Math.Abs(d) * (decimal)BigInteger.Pow(10, scale)).ToByteArray();
                B.Write((byte)17); B.Write((byte)(d < 0 ? 0 : 1)); B.Write(mag.Concat(new byte[16]).Take(16).ToArray());
                break;
            case Kind.DateTime:
                if (isNull) { B.Write((byte)0); break; }
                var t = v is DateTime dt ? dt : DateTime.Parse(v.ToString(), CultureInfo.InvariantCulture);
                B.Write((byte)8); B.Write((t.Date - new DateTime(1900, 1, 1)).Days);
                B.Write((uint)Math.Min(Math.Round(t.TimeOfDay.TotalMilliseconds * 0.3), 25919999));
                break;
            case Kind.NVarChar:
                if (isNull) { B.Write((ushort)0xFFFF); break; }
                var s = Encoding.Unicode.GetBytes(Convert.ToString(v, CultureInfo.InvariantCulture));
                B.Write((ushort)s.Length); B.Write(s);
                break;
            default:
                if (isNull) { B.Write(ulong.MaxValue); break; }
                var l = Encoding.Unicode.GetBytes(Convert.ToString(v, CultureInfo.InvariantCulture));
                B.Write((ulong)l.Length); if (l.Length > 0) { B.Write(l.Length); B.Write(l); } B.Write(0);
                break;
        }
    }
}
