// Stands in for a SQL Server session: login, batches run statement by statement, RPC (sp_executesql,
// sp_prepexec, stored procedures by name), transactions, T-SQL control flow, procedures and functions,
// with every data statement handed on to MariaDB.
using System.Collections.Concurrent;
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;
using Microsoft.SqlServer.TransactSql.ScriptDom;
using MySqlConnector;

namespace SqlServerStandIn;

/// <summary>
/// Runs one client's SQL Server session over TDS. A reader thread queues incoming messages and
/// flags attention (cancel) requests, while the main loop handles login, SQL batches, RPC calls and
/// transaction-manager requests one at a time. Statements are walked one by one, with variables,
/// control flow, cursors and procedure calls kept in this process and data statements translated
/// and run on a MariaDB connection.
/// </summary>
sealed class Var { public SqlType Type; public object Value = DBNull.Value; public string Table; }

sealed class Scope
{
    static int nextId;
    public readonly int Id = Interlocked.Increment(ref nextId);
    public readonly Dictionary<string, Var> Vars = new();
    public int Depth; public bool InProc; public int? Return; public SqlError Caught; public int LastError;
    public readonly List<string> TempTables = new();
    public Var Find(string name) => Vars.GetValueOrDefault(Translator.VarKey(name));
    public void Set(string name, SqlType t, object v) => Vars[Translator.VarKey(name)] = new Var { Type = t, Value = Values.Coerce(v, t) };
}

enum Flow { Next, Break, Continue, Return }

sealed class Cancelled : Exception { }

sealed class Session
{
    public const string ProductVersion = "13.0.4001.0";
    static int nextSpid = 51;
    static long nextTran;
    public static string MariaConnectionString;
    public static bool Verbose;

    readonly Stream net; readonly TdsWriter w;
    MySqlConnection db;
    public string User = "", Host = "", App = "", Database = "master";
    string loginDb = "master";
    public readonly int Spid = Interlocked.Increment(ref nextSpid);
    public long RowCount; public object Identity = DBNull.Value; public int TranCount; public int FetchStatus = -1;
    bool noCount; byte[] tranDescriptor;
    readonly object gate = new(); bool busy, attention; MySqlCommand running;
    readonly Dictionary<int, (string sql, string decl)> prepared = new(); int nextHandle = 1;
    readonly Dictionary<string, Cursor> cursors = new(StringComparer.OrdinalIgnoreCase);
    public readonly HashSet<string> TempTables = new(StringComparer.OrdinalIgnoreCase);

    sealed class Cursor { public SelectStatement Query; public Scope Scope; public List<object[]> Rows; public int Pos; }

    public Session(Stream s) { net = s; w = new TdsWriter(s); }

    static void Log(string s) { lock (typeof(Session)) Console.WriteLine($"{DateTime.Now:HH:mm:ss.fff} {s}"); }

    // ================================================================== connection loop
    public void Run()
    {
        var queue = new BlockingCollection<TdsMessage>();
        var reader = new Thread(() =>
        {
            try
            {
                for (var m = Read(); m != null; m = Read())
                {
                    if (m.Type == 6)
                    {
                        lock (gate)
                        {
                            if (busy) { attention = true; try { running?.Cancel(); } catch { } }
                            else { w.Done(0xFD, 0x20, 0, 0); w.End(); }
                        }
                    }
                    else queue.Add(m);
                }
            }
            catch (Exception) { }
            queue.CompleteAdding();
        }) { IsBackground = true };
        reader.Start();
        try
        {
            foreach (var m in queue.GetConsumingEnumerable())
            {
                lock (gate) { busy = true; attention = false; }
                try { Handle(m); }
                catch (IOException) { break; }
                finally
                {
                    lock (gate)
                    {
                        busy = false;
                        if (attention) { attention = false; w.Done(0xFD, 0x20, 0, 0); w.End(); }
                    }
                }
            }
        }
        catch (Exception e) { Log("session ended: " + e.Message); }
        finally { try { db?.Dispose(); } catch { } net.Dispose(); }
    }

    TdsMessage Read()
    {
        var ms = new MemoryStream(); byte type = 0, status0 = 0; bool first = true;
        var hdr = new byte[8];
        while (true)
        {
            if (!ReadExact(hdr)) return null;
            int len = (hdr[2] << 8) | hdr[3];
            var body = new byte[len - 8];
            if (!ReadExact(body)) return null;
            if (first) { type = hdr[0]; status0 = hdr[1]; first = false; }
            ms.Write(body);
            if ((hdr[1] & 1) != 0) break;
        }
        return new TdsMessage { Type = type, Status = status0, Data = ms.ToArray() };
    }
    bool ReadExact(byte[] b)
    {
        int n = 0;
        while (n < b.Length) { int r = net.Read(b, n, b.Length - n); if (r <= 0) return false; n += r; }
        return true;
    }

    void CheckCancel() { if (attention) throw new Cancelled(); }

    void Handle(TdsMessage m)
    {
        // Either reset bit reopens the MariaDB connection, so an open transaction is always lost.
        // SQL Server keeps the transaction when only the reset-skip-transaction bit (0x10) is set.
        if ((m.Status & 0x18) != 0 && db != null) Reset();
        switch (m.Type)
        {
            case 18: PreLogin(); break;
            case 16: Login(m.Data); break;
            case 1:
                {
                    var r = new TdsReader(m.Data); r.SkipAllHeaders();
                    var text = Encoding.Unicode.GetString(m.Data, r.Pos, m.Data.Length - r.Pos);
                    Respond(() => RunBatch(text, new Scope()), false);
                    break;
                }
            case 3:
                {
                    List<RpcCall> calls;
                    try { calls = new TdsReader(m.Data).Rpc(); }
                    catch (Exception e) { Respond(() => throw new SqlError(8009, 16, "The incoming RPC request could not be read: " + e.Message), true); break; }
                    for (int i = 0; i < calls.Count; i++) { var c = calls[i]; Rpc(c, i == calls.Count - 1); }
                    w.End();
                    break;
                }
            case 14: Respond(() => TransactionManager(m.Data), false); break;
            // Any other packet type, such as bulk load data (type 7), is answered with error 40000
            // here, while SQL Server accepts bulk loads.
            default: Respond(() => throw new SqlError(40000, 16, $"TDS message type {m.Type} is not supported by the SQL Server stand-in."), false); break;
        }
    }

    /// <summary>Runs one request and ends its response with a final DONE (or ERROR + DONE).</summary>
    void Respond(Action body, bool rpc)
    {
        int status = 0;
        try { body(); }
        catch (Cancelled) { status = 0x20; }
        catch (Exception e) { Error(e); status = 0x02; }
        if (attention && status != 0x20) status |= 0x20;
        lock (gate) { if ((status & 0x20) != 0) attention = false; }
        w.Done(rpc ? (byte)0xFE : (byte)0xFD, status, 0, 0);
        w.End();
    }

    void Error(Exception e)
    {
        var se = e as SqlError ?? Map(e);
        if (Verbose || se.Number is not (208 or 2714)) Log($"[{Spid}] error {se.Number}: {se.Message}");
        w.Message(true, se.Number, se.State, se.Severity, se.Message, Environment.MachineName, se.Proc, se.Line);
    }

    static readonly Regex QuotedName = new("'([^']*)'");
    public static SqlError Map(Exception e)
    {
        if (e is SqlError s) return s;
        if (e is MySqlException me)
        {
            var q = QuotedName.Matches(me.Message).Select(x => x.Groups[1].Value).ToList();
            string Q0() => q.Count > 0 ? q[0] : "";
            switch (me.Number)
            {
                case 1146: return new SqlError(208, 16, $"Invalid object name '{Q0().Split('.').Last()}'.");
                case 1054: return new SqlError(207, 16, $"Invalid column name '{Q0().Split('.').Last()}'.");
                case 1062: return new SqlError(2627, 14, $"Violation of PRIMARY KEY or UNIQUE KEY constraint '{(q.Count > 1 ? q[1] : "")}'. Cannot insert duplicate key. The duplicate key value is ({Q0()}).");
                case 1451: return new SqlError(547, 16, "The DELETE statement conflicted with the REFERENCE constraint. " + me.Message);
                case 1452: return new SqlError(547, 16, "The INSERT statement conflicted with the FOREIGN KEY constraint. " + me.Message);
                case 1048: return new SqlError(515, 16, $"Cannot insert the value NULL into column '{Q0()}'; column does not allow nulls. INSERT fails.");
                case 1364: return new SqlError(515, 16, $"Cannot insert the value NULL into column '{Q0()}'; column does not allow nulls. INSERT fails.");
                case 1406: return new SqlError(8152, 16, "String or binary data would be truncated.");
                case 1365: return new SqlError(8134, 16, "Divide by zero error encountered.");
                case 1049: return new SqlError(911, 16, $"Database '{Q0()}' does not exist. Make sure that the name is entered correctly.");
                case 1007: return new SqlError(1801, 16, $"Database '{Q0()}' already exists. Choose a different database name.");
                case 1050: return new SqlError(2714, 16, $"There is already an object named '{Q0()}' in the database.");
                case 1213: return new SqlError(1205, 13, "Transaction was deadlocked on lock resources with another process and has been chosen as the deadlock victim. Rerun the transaction.");
                case 1205: return new SqlError(1222, 16, "Lock request time out period exceeded.");
                case 1366: case 1292: return new SqlError(245, 16, "Conversion failed: " + me.Message);
                case 1264: case 1690: return new SqlError(8115, 16, "Arithmetic overflow error: " + me.Message);
                case 1305:
                    {
                        var fn = me.Message.Split(' ').Skip(1).FirstOrDefault() ?? "";
                        return fn.Split('.').Length > 1 && !fn.StartsWith("master.", StringComparison.OrdinalIgnoreCase) ? new SqlError(4121, 16, $"Cannot find either column \"dbo\" or the user-defined function or aggregate \"dbo.{fn.Split('.').Last()}\", or the name is ambiguous.")
                            : new SqlError(195, 15, $"'{fn.Split('.').Last()}' is not a recognized built-in function name.");
                    }
                case 1051: return new SqlError(3701, 11, $"Cannot drop the table '{Q0().Split('.').Last()}', because it does not exist or you do not have permission.");
                case 1064: return new SqlError(102, 15, "Incorrect syntax (MariaDB: " + me.Message + ")");
            }
            if (me.ErrorCode == MySqlErrorCode.QueryInterrupted) return new SqlError(3980, 16, "The request failed to run because the batch is aborted.");
            // A MariaDB error with no case above, and any other exception, comes back as number
            // 50000, which SQL Server keeps for user-raised messages. Mapped errors carry MariaDB
            // text rather than SQL Server's exact wording and object names.
            return new SqlError(50000, 16, "MariaDB " + me.Number + ": " + me.Message);
        }
        return new SqlError(50000, 16, e.Message);
    }

    // ================================================================== login
    void PreLogin()
    {
        // options: VERSION, ENCRYPTION (ENCRYPT_NOT_SUP), INSTOPT, THREADID, MARS
        var opts = new (byte token, byte[] data)[]
        {
            (0, new byte[] { 13, 0, 0x0F, 0xA1, 0, 0 }), (1, new byte[] { 2 }), (2, new byte[] { 0 }), (3, Array.Empty<byte>()), (4, new byte[] { 0 }),
        };
        int off = opts.Length * 5 + 1;
        foreach (var (t, d) in opts) { w.B(t); w.B((byte)(off >> 8)); w.B((byte)off); w.B((byte)(d.Length >> 8)); w.B((byte)d.Length); off += d.Length; }
        w.B(0xFF);
        foreach (var (_, d) in opts) w.Bytes(d);
        w.End(4);
    }

    void Login(byte[] d)
    {
        string Str(int at) { int o = BitConverter.ToUInt16(d, at), n = BitConverter.ToUInt16(d, at + 2); return n == 0 ? "" : Encoding.Unicode.GetString(d, o, n * 2); }
        uint clientVersion = BitConverter.ToUInt32(d, 4);
        int packetSize = BitConverter.ToInt32(d, 8);
        Host = Str(36); User = Str(40); App = Str(48);
        var dbName = Str(68);
        if (dbName == "") dbName = "master";
        try
        {
            OpenDb();
            // No password is read or checked, so any login name is accepted as long as the
            // requested database exists in MariaDB. SQL Server authenticates the login first.
            if (!DatabaseExists(dbName))
            {
                w.Message(true, 4060, 1, 11, $"Cannot open database \"{dbName}\" requested by the login. The login failed.", Environment.MachineName, "", 1);
                w.Message(true, 18456, 1, 14, $"Login failed for user '{User}'.", Environment.MachineName, "", 1);
                w.Done(0xFD, 0x02, 0, 0); w.End();
                db.Dispose(); db = null;
                return;
            }
            db.ChangeDatabase(dbName);
        }
        catch (Exception e)
        {
            Log("login failed: " + e.Message);
            w.Message(true, 18456, 1, 14, $"Login failed for user '{User}'. ({e.Message})", Environment.MachineName, "", 1);
            w.Done(0xFD, 0x02, 0, 0); w.End();
            return;
        }
        Database = loginDb = dbName;
        if (packetSize < 512 || packetSize > 32767) packetSize = 4096;
        w.EnvChange(1, dbName, "master");
        w.Message(false, 5701, 2, 0, $"Changed database context to '{dbName}'.", Environment.MachineName, "", 1);
        w.EnvChangeBytes(7, TdsWriter.Collation, null);
        w.EnvChange(2, "us_english", "");
        w.Message(false, 5703, 1, 0, "Changed language setting to us_english.", Environment.MachineName, "", 1);
        w.EnvChange(4, packetSize.ToString(CultureInfo.InvariantCulture), "4096");
        uint tds = clientVersion >= 0x74000004u ? 0x74000004u : clientVersion >= 0x730B0003u ? 0x730B0003u : 0x730A0003u;
        // The product name and version 13.0.4001 sent here are fixed, whatever MariaDB version
        // actually runs underneath.
        w.LoginAck(tds, "Microsoft SQL Server", 13, 0, 4001);
        w.Done(0xFD, 0, 0, 0);
        w.End();
        w.PacketSize = packetSize;
        if (Verbose) Log($"[{Spid}] login {User}@{dbName} from {App}");
    }

    void Reset()
    {
        try { db.Dispose(); } catch { }
        OpenDb();
        if (DatabaseExists(loginDb)) db.ChangeDatabase(loginDb);
        Database = loginDb; TranCount = 0; tranDescriptor = null; noCount = false; RowCount = 0; Identity = DBNull.Value;
        prepared.Clear(); cursors.Clear(); TempTables.Clear();
        w.EnvChangeBytes(18, null, null);
    }

    void OpenDb() { db = new MySqlConnection(MariaConnectionString); db.Open(); }

    public bool DatabaseExists(string name) => Scalar("SELECT COUNT(*) FROM information_schema.SCHEMATA WHERE SCHEMA_NAME = @n AND SCHEMA_NAME NOT IN (" + Catalog.Hidden + ")", ("@n", name)) is long n && n > 0;

    // ================================================================== MariaDB helpers
    MySqlCommand Cmd(string sql, IEnumerable<KeyValuePair<string, object>> ps = null)
    {
        var c = new MySqlCommand(sql, db) { CommandTimeout = 0 };
        if (ps != null) foreach (var p in ps) c.Parameters.AddWithValue(p.Key, p.Value ?? DBNull.Value);
        return c;
    }
    static IEnumerable<KeyValuePair<string, object>> P(params (string, object)[] ps) => ps.Select(p => new KeyValuePair<string, object>(p.Item1, p.Item2));

    public object Scalar(string sql, params (string, object)[] ps) { using var c = Cmd(sql, P(ps)); return c.ExecuteScalar(); }
    public int NonQuery(string sql, params (string, object)[] ps)
    {
        if (Verbose) Log($"[{Spid}]   maria: {sql}");
        using var c = Cmd(sql, P(ps)); return c.ExecuteNonQuery();
    }
    public List<object[]> Rows(string sql, params (string, object)[] ps)
    {
        using var c = Cmd(sql, P(ps)); using var r = c.ExecuteReader();
        var list = new List<object[]>();
        while (r.Read()) { var v = new object[r.FieldCount]; r.GetValues(v); list.Add(v); }
        return list;
    }

    MySqlCommand Prepare(string sql, Translator tr)
    {
        if (Verbose) Log($"[{Spid}]   maria: {sql}");
        var c = Cmd(sql, tr.Params);
        lock (gate) running = c;
        return c;
    }

    // ================================================================== responses
    List<object[]> capture;   // rows of INSERT ... EXEC, kept instead of sent

    void StmtDone(Scope sc, int curCmd, long count, bool counted = true)
    {
        if (capture != null) return;
        int status = 0x01 | (counted && !noCount ? 0x10 : 0);
        w.Done(sc.InProc ? (byte)0xFF : (byte)0xFD, status, curCmd, count);
    }

    void Info(int number, string text) => w.Message(false, number, 1, 0, text, Environment.MachineName, "", 1);

    static SqlType MapColumn(MySqlDbColumn c)
    {
        int size = c.ColumnSize ?? 0;
        switch (c.ProviderType)
        {
            case MySqlDbType.Bool: case MySqlDbType.Byte: return SqlType.Bit;
            case MySqlDbType.UByte: return new SqlType("tinyint");
            case MySqlDbType.Int16: return new SqlType("smallint");
            case MySqlDbType.UInt16: case MySqlDbType.Int24: case MySqlDbType.UInt24: case MySqlDbType.Int32: return SqlType.Int;
            case MySqlDbType.UInt32: return SqlType.BigInt;
            case MySqlDbType.Int64: return size >= 20 ? SqlType.BigInt : SqlType.Int;
            case MySqlDbType.UInt64: return new SqlType("decimal", 0, 20, 0);
            case MySqlDbType.Bit: return size <= 1 ? SqlType.Bit : SqlType.BigInt;
            case MySqlDbType.Decimal: case MySqlDbType.NewDecimal:
                {
                    int scale = Math.Min(c.NumericScale ?? 0, 38), prec = Math.Min(Math.Max(c.NumericPrecision ?? 38, scale), 38);
                    return new SqlType("decimal", 0, (byte)Math.Max(prec, 1), (byte)scale);
                }
            case MySqlDbType.Double: return SqlType.Float;
            case MySqlDbType.Float: return new SqlType("real");
            case MySqlDbType.DateTime: case MySqlDbType.Timestamp:
                return (c.NumericScale ?? 0) > 3 ? new SqlType("datetime2", 0, 0, 7) : SqlType.DateTime;
            case MySqlDbType.Date: case MySqlDbType.Newdate: return new SqlType("date");
            case MySqlDbType.Time: return new SqlType("time", 0, 0, 7);
            case MySqlDbType.Year: return new SqlType("smallint");
            case MySqlDbType.Guid: return SqlType.Guid;
            case MySqlDbType.Binary: case MySqlDbType.VarBinary: case MySqlDbType.TinyBlob: case MySqlDbType.Blob: case MySqlDbType.MediumBlob: case MySqlDbType.LongBlob:
                return new SqlType("varbinary", size > 0 && size <= 8000 ? size : -1);
            default: return new SqlType("nvarchar", size > 0 && size <= 4000 ? size : -1);
        }
    }

    void SendResults(MySqlCommand cmd, Translator tr, Scope sc)
    {
        using var r = cmd.ExecuteReader();
        do
        {
            if (r.FieldCount == 0) continue;
            if (capture != null)
            {
                while (r.Read()) { CheckCancel(); var row = new object[r.FieldCount]; r.GetValues(row); capture.Add(row); }
                continue;
            }
            var schema = r.GetColumnSchema();
            var cols = new List<Column>();
            for (int i = 0; i < r.FieldCount; i++)
            {
                var mc = (MySqlDbColumn)schema[i];
                cols.Add(new Column { Name = tr.Unnamed.Contains(i) ? "" : r.GetName(i), Type = MapColumn(mc) });
            }
            w.ColMetadata(cols);
            long n = 0; var vals = new object[cols.Count];
            while (r.Read())
            {
                CheckCancel();
                for (int i = 0; i < cols.Count; i++)
                {
                    object v;
                    try { v = r.IsDBNull(i) ? DBNull.Value : r.GetValue(i); }
                    catch (InvalidCastException) { v = r.GetString(i); }
                    Values.CheckRange(cols[i].Type, v);
                    vals[i] = v;
                }
                w.Row(cols, vals); n++;
            }
            RowCount = n;
            StmtDone(sc, 0xC1, n);
        } while (r.NextResult());
    }

    // ================================================================== requests
    static readonly ConcurrentDictionary<string, TSqlScript> parsed = new();

    public static TSqlScript Parse(string text)
    {
        if (parsed.TryGetValue(text, out var cached)) return cached;
        var parser = new TSql160Parser(true);
        var f = (TSqlScript)parser.Parse(new StringReader(text), out var errs);
        if (errs.Count > 0)
        {
            var e = errs[0];
            throw new SqlError(102, 15, e.Message) { Line = e.Line };
        }
        if (parsed.Count > 2000) parsed.Clear();
        parsed[text] = f;
        return f;
    }

    void RunBatch(string text, Scope sc)
    {
        if (Verbose) Log($"[{Spid}] batch: {text.Trim()}");
        var script = Parse(text);
        try
        {
            foreach (var b in script.Batches)
                if (ExecList(b.Statements, sc) == Flow.Return) break;
        }
        finally { DropScopeTables(sc); }
    }

    void DropScopeTables(Scope sc)
    {
        foreach (var t in sc.TempTables) { try { NonQuery("DROP TEMPORARY TABLE IF EXISTS " + Translator.Q(t)); } catch { } TempTables.Remove(t); }
        sc.TempTables.Clear();
    }

    void Rpc(RpcCall c, bool last)
    {
        int status = 0; int ret = 0;
        var outputs = new List<(int ordinal, RpcParam p, object value)>();
        try
        {
            // Only the sp_executesql and prepare/execute RPC ids get names. Other ids, such as SQL
            // Server's sp_cursor family (ids 1 to 9), become a name like proc2, which then fails
            // as an unknown stored procedure.
            var name = c.Name ?? c.ProcId switch { 10 => "sp_executesql", 11 => "sp_prepare", 12 => "sp_execute", 13 => "sp_prepexec", 15 => "sp_unprepare", _ => "proc" + c.ProcId };
            if (Verbose) Log($"[{Spid}] rpc {name} " + string.Join(", ", c.Params.Select(p => $"{p.Name}={Values.ToText(p.Value)}")));
            var bare = name.Split('.').Last().Trim('[', ']').ToLowerInvariant();
            switch (bare)
            {
                case "sp_executesql":
                    {
                        var sql = Values.ToText(c.Params[0].Value);
                        var decl = c.Params.Count > 1 && c.Params[1].Name is "" or "@params" && c.Params[1].Type.IsString ? Values.ToText(c.Params[1].Value) : "";
                        var args = c.Params.Skip(decl == "" && c.Params.Count > 1 && c.Params[1].Name is "" ? 1 : 2).ToList();
                        var sc = DynamicScope(decl, args.Select(p => (p.Name, p.Value, p.Type)).ToList(), 1);
                        RunBatch(sql, sc);
                        for (int i = 0; i < c.Params.Count; i++) if (c.Params[i].Output) outputs.Add((i, c.Params[i], sc.Find(c.Params[i].Name)?.Value));
                        break;
                    }
                case "sp_prepare": case "sp_prepexec":
                    {
                        int h = nextHandle++;
                        var decl = Values.IsNull(c.Params[1].Value) ? "" : Values.ToText(c.Params[1].Value);
                        var sql = Values.ToText(c.Params[2].Value);
                        prepared[h] = (sql, decl);
                        outputs.Add((0, c.Params[0], h));
                        if (bare == "sp_prepexec")
                        {
                            var args = c.Params.Skip(3).ToList();
                            var sc = DynamicScope(decl, args.Select(p => (p.Name, p.Value, p.Type)).ToList(), 1);
                            RunBatch(sql, sc);
                            for (int i = 3; i < c.Params.Count; i++) if (c.Params[i].Output) outputs.Add((i, c.Params[i], sc.Find(c.Params[i].Name)?.Value));
                        }
                        break;
                    }
                case "sp_execute":
                    {
                        var h = Convert.ToInt32(c.Params[0].Value);
                        if (!prepared.TryGetValue(h, out var pr)) throw new SqlError(8179, 16, $"Could not find prepared statement with handle {h}.");
                        var args = c.Params.Skip(1).ToList();
                        var sc = DynamicScope(pr.decl, args.Select(p => (p.Name, p.Value, p.Type)).ToList(), 1);
                        RunBatch(pr.sql, sc);
                        for (int i = 1; i < c.Params.Count; i++) if (c.Params[i].Output) outputs.Add((i, c.Params[i], sc.Find(c.Params[i].Name)?.Value));
                        break;
                    }
                case "sp_unprepare": prepared.Remove(Convert.ToInt32(c.Params[0].Value)); break;
                default:
                    {
                        var args = c.Params.Select(p => new Arg { Name = p.Name, Value = p.Value, Type = p.Type, Output = p.Output }).ToList();
                        ret = CallProcedure(name, args, new Scope { InProc = true });
                        for (int i = 0; i < c.Params.Count; i++) if (c.Params[i].Output) outputs.Add((i, c.Params[i], args[i].Value));
                        break;
                    }
            }
        }
        catch (Cancelled) { status = 0x20; lock (gate) attention = false; }
        catch (Exception e) { Error(e); status = 0x02; }
        w.ReturnStatus(ret);
        foreach (var (ordinal, p, value) in outputs)
            w.ReturnValue(ordinal, p.Name, p.Type, Values.Coerce(value, p.Type));
        w.Done(0xFE, status | (last ? 0 : 0x01), 0, 0);
    }

    /// <summary>A new scope holding the parameters an sp_executesql parameter list declares.</summary>
    Scope DynamicScope(string decl, List<(string name, object value, SqlType type)> args, int depth)
    {
        var sc = new Scope { InProc = true, Depth = depth };
        var ps = ParseParams(decl);
        for (int i = 0; i < ps.Count; i++)
        {
            var p = ps[i]; var key = Translator.VarKey(p.VariableName.Value);
            var t = Translator.TypeOf(p.DataType);
            int idx = args.FindIndex(a => a.name != "" && Translator.VarKey(a.name) == key);
            if (idx < 0 && i < args.Count && args[i].name == "") idx = i;
            object v = idx >= 0 ? args[idx].value : p.Value != null ? Evaluate(p.Value, sc) : throw new SqlError(8178, 16, $"The parameterized query expects the parameter '{p.VariableName.Value}', which was not supplied.");
            sc.Set(p.VariableName.Value, t, v);
        }
        return sc;
    }

    static readonly ConcurrentDictionary<string, IList<ProcedureParameter>> paramCache = new();
    static IList<ProcedureParameter> ParseParams(string decl)
    {
        if (string.IsNullOrWhiteSpace(decl)) return Array.Empty<ProcedureParameter>();
        return paramCache.GetOrAdd(decl, d =>
        {
            var script = Parse("CREATE PROCEDURE __p " + d + " AS RETURN");
            return ((ProcedureStatementBody)script.Batches[0].Statements[0]).Parameters;
        });
    }

    void TransactionManager(byte[] data)
    {
        var r = new TdsReader(data); r.SkipAllHeaders();
        int type = r.UShort();
        switch (type)
        {
            case 5:
                {
                    int iso = r.Byte();
                    // Isolation value 5 (snapshot) is ignored and 0 keeps the current level, while
                    // SQL Server would switch to SNAPSHOT.
                    if (iso > 0 && iso < 5) NonQuery("SET TRANSACTION ISOLATION LEVEL " + new[] { "", "READ UNCOMMITTED", "READ COMMITTED", "REPEATABLE READ", "SERIALIZABLE" }[iso]);
                    BeginTran();
                    break;
                }
            case 7: Commit(); break;
            case 8:
                {
                    var name = r.More ? r.BVarChar() : "";
                    if (name != "" && TranCount > 0 && savepoints.Contains(name)) NonQuery("ROLLBACK TO SAVEPOINT " + Translator.Q(name));
                    else Rollback();
                    break;
                }
            case 9: { var name = r.BVarChar(); NonQuery("SAVEPOINT " + Translator.Q(name)); savepoints.Add(name); break; }
            case 0: case 1: case 6: throw new SqlError(8509, 16, "Distributed transactions are not supported by the SQL Server stand-in.");
        }
    }

    readonly HashSet<string> savepoints = new(StringComparer.OrdinalIgnoreCase);
    void BeginTran()
    {
        if (TranCount == 0)
        {
            NonQuery("START TRANSACTION");
            tranDescriptor = BitConverter.GetBytes(Interlocked.Increment(ref nextTran));
            w.EnvChangeBytes(8, tranDescriptor, null);
        }
        TranCount++;
    }
    void Commit()
    {
        if (TranCount == 0) throw new SqlError(3902, 16, "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.");
        if (--TranCount == 0)
        {
            NonQuery("COMMIT"); savepoints.Clear();
            w.EnvChangeBytes(9, null, tranDescriptor); tranDescriptor = null;
        }
    }
    void Rollback()
    {
        if (TranCount == 0) throw new SqlError(3903, 16, "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.");
        NonQuery("ROLLBACK"); TranCount = 0; savepoints.Clear();
        w.EnvChangeBytes(10, null, tranDescriptor); tranDescriptor = null;
    }

    // ================================================================== statements
    Flow ExecList(IList<TSqlStatement> list, Scope sc)
    {
        foreach (var st in list)
        {
            var f = Exec(st, sc);
            if (f != Flow.Next) return f;
        }
        return Flow.Next;
    }

    Translator T(Scope sc, TSqlFragment f = null) => new Translator(this, sc).Scan(f);

    public object Evaluate(ScalarExpression e, Scope sc)
    {
        switch (e)
        {
            case IntegerLiteral il: return long.TryParse(il.Value, out var l) ? (l is >= int.MinValue and <= int.MaxValue ? (object)(int)l : l) : decimal.Parse(il.Value, CultureInfo.InvariantCulture);
            case StringLiteral sl: return sl.Value;
            case NullLiteral: return DBNull.Value;
            case NumericLiteral nl: return decimal.Parse(nl.Value, CultureInfo.InvariantCulture);
            case VariableReference v: return (sc.Find(v.Name) ?? throw new SqlError(137, 15, $"Must declare the scalar variable \"{v.Name}\".")).Value;
            case ParenthesisExpression p: return Evaluate(p.Expression, sc);
            case UnaryExpression { UnaryExpressionType: UnaryExpressionType.Negative, Expression: IntegerLiteral or NumericLiteral } u:
                return Evaluate(u.Expression, sc) switch { int i => -i, long i => -i, decimal d => -d, var o => o };
        }
        var tr = T(sc, e);
        var sql = "SELECT " + tr.Gen(e);
        using var c = Prepare(sql, tr);
        using var r = c.ExecuteReader();
        return r.Read() ? (r.IsDBNull(0) ? DBNull.Value : r.GetValue(0)) : DBNull.Value;
    }

    bool Truth(BooleanExpression b, Scope sc)
    {
        var tr = T(sc, b);
        using var c = Prepare("SELECT CASE WHEN " + tr.Gen(b) + " THEN 1 ELSE 0 END", tr);
        return Convert.ToInt32(c.ExecuteScalar()) == 1;
    }

    Flow Exec(TSqlStatement st, Scope sc)
    {
        CheckCancel();
        if (Verbose && st is not (BeginEndBlockStatement or IfStatement or WhileStatement or TryCatchStatement))
            Log($"[{Spid}]  stmt: {Text(st)}");
        try
        {
            // Any error leaves the statement list and, unless a TRY block catches it, ends the
            // whole request. In SQL Server, many errors, such as a key violation or RAISERROR at
            // severity 16, end only the failing statement, and the batch goes on.
            var f = Exec2(st, sc);
            sc.LastError = 0;
            return f;
        }
        catch (SqlError e) { sc.LastError = e.Number; throw; }
        catch (MySqlException e)
        {
            var m = Map(e); sc.LastError = m.Number;
            if (m.Number == 208 && !(st is BeginEndBlockStatement or IfStatement or WhileStatement or TryCatchStatement))
            {
                var v = new NameCollector(); st.Accept(v);
                var bad = m.Message.Split('\'')[1];
                var hit = v.Names.FirstOrDefault(n => n.BaseIdentifier.Value.Equals(bad, StringComparison.OrdinalIgnoreCase));
                if (hit != null) m = new SqlError(208, 16, $"Invalid object name '{string.Join(".", hit.Identifiers.Select(i => i.Value))}'.");
            }
            if (Verbose) Log($"[{Spid}]  failed: {e.Message}");
            throw m;
        }
    }

    sealed class NameCollector : TSqlFragmentVisitor
    {
        public List<SchemaObjectName> Names = new();
        public override void Visit(SchemaObjectName node) => Names.Add(node);
    }

    static string Text(TSqlFragment f) => f.FirstTokenIndex < 0 ? "" : string.Concat(Enumerable.Range(f.FirstTokenIndex, f.LastTokenIndex - f.FirstTokenIndex + 1).Select(i => f.ScriptTokenStream[i].Text));

    Flow Exec2(TSqlStatement st, Scope sc)
    {
        switch (st)
        {
            case BeginEndBlockStatement b: return ExecList(b.StatementList.Statements, sc);
            case IfStatement i:
                return Truth(i.Predicate, sc) ? Exec(i.ThenStatement, sc) : i.ElseStatement != null ? Exec(i.ElseStatement, sc) : Flow.Next;
            case WhileStatement wh:
                while (Truth(wh.Predicate, sc))
                {
                    var f = wh.Statement == null ? Flow.Next : Exec(wh.Statement, sc);
                    if (f == Flow.Break) break;
                    if (f == Flow.Return) return f;
                }
                return Flow.Next;
            case BreakStatement: return Flow.Break;
            case ContinueStatement: return Flow.Continue;
            case ReturnStatement r:
                sc.Return = r.Expression == null ? 0 : Convert.ToInt32(Values.Coerce(Evaluate(r.Expression, sc), SqlType.Int) is int x ? x : 0);
                return Flow.Return;
            case DeclareVariableStatement d:
                foreach (var e in d.Declarations)
                {
                    var t = Translator.TypeOf(e.DataType);
                    if (e.DataType is SqlDataTypeReference { SqlDataTypeOption: SqlDataTypeOption.Cursor }) throw new SqlError(40000, 16, "Cursor variables are not supported by the SQL Server stand-in.");
                    sc.Set(e.VariableName.Value, t, e.Value != null ? Evaluate(e.Value, sc) : DBNull.Value);
                }
                return Flow.Next;
            case DeclareTableVariableStatement dt:
                {
                    var name = $"@{Spid}_{sc.Depth}_{Translator.VarKey(dt.Body.VariableName.Value)}";
                    NonQuery("DROP TEMPORARY TABLE IF EXISTS " + Translator.Q(name));
                    NonQuery(Ddl.CreateTable(this, sc, Translator.Q(name), dt.Body.Definition, true, out _));
                    sc.Vars[Translator.VarKey(dt.Body.VariableName.Value)] = new Var { Table = name };
                    sc.TempTables.Add(name);
                    return Flow.Next;
                }
            case SetVariableStatement sv:
                {
                    if (sv.CursorDefinition != null) throw new SqlError(40000, 16, "Cursor variables are not supported by the SQL Server stand-in.");
                    var v = sc.Find(sv.Variable.Name) ?? throw new SqlError(137, 15, $"Must declare the scalar variable \"{sv.Variable.Name}\".");
                    object val;
                    if (sv.AssignmentKind == AssignmentKind.Equals) val = Evaluate(sv.Expression, sc);
                    else
                    {
                        var op = sv.AssignmentKind switch { AssignmentKind.AddEquals => BinaryExpressionType.Add, AssignmentKind.SubtractEquals => BinaryExpressionType.Subtract, AssignmentKind.MultiplyEquals => BinaryExpressionType.Multiply, AssignmentKind.DivideEquals => BinaryExpressionType.Divide, AssignmentKind.ModEquals => BinaryExpressionType.Modulo, _ => BinaryExpressionType.Add };
                        val = Evaluate(new BinaryExpression { FirstExpression = sv.Variable, SecondExpression = sv.Expression, BinaryExpressionType = op }, sc);
                    }
                    v.Value = Values.Coerce(val, v.Type);
                    return Flow.Next;
                }
            case SelectStatement sel: Select(sel, sc); return Flow.Next;
            case InsertStatement { InsertSpecification.InsertSource: ExecuteInsertSource eis } ins:
                {
                    var rows = new List<object[]>(); var prev = capture; capture = rows;
                    try { Execute(new ExecuteStatement { ExecuteSpecification = eis.Execute }, sc); }
                    finally { capture = prev; }
                    var head = T(sc).InsertHead(ins.InsertSpecification);
                    foreach (var row in rows)
                        NonQuery(head + " VALUES (" + string.Join(", ", row.Select((_, i) => "@c" + i)) + ")", row.Select((v, i) => ("@c" + i, v)).ToArray());
                    RowCount = rows.Count;
                    StmtDone(sc, 0xC3, rows.Count);
                    return Flow.Next;
                }
            case InsertStatement or UpdateStatement or DeleteStatement:
                {
                    var tr = T(sc, st);
                    var sql = tr.Gen(st);
                    using var c = Prepare(sql, tr);
                    long n = c.ExecuteNonQuery();
                    RowCount = n;
                    if (st is InsertStatement && c.LastInsertedId > 0) Identity = (decimal)(c.LastInsertedId + Math.Max(0, n - 1));
                    StmtDone(sc, st is InsertStatement ? 0xC3 : st is UpdateStatement ? 0xC5 : 0xC4, n);
                    return Flow.Next;
                }
            case TruncateTableStatement tt:
                NonQuery("TRUNCATE TABLE " + T(sc).TableName(tt.TableName)); StmtDone(sc, 0, 0, false); return Flow.Next;
            case ExecuteStatement ex: Execute(ex, sc); return Flow.Next;
            case PrintStatement p: Info(0, Values.ToText(Evaluate(p.Expression, sc))); return Flow.Next;
            case RaiseErrorStatement re:
                {
                    var msgVal = Evaluate(re.FirstParameter, sc);
                    var args = re.OptionalParameters.Select(x => Evaluate(x, sc)).ToList();
                    var msg = Printf(Values.ToText(msgVal), args);
                    int sev = Convert.ToInt32(Evaluate(re.SecondParameter, sc)), state = Convert.ToInt32(Evaluate(re.ThirdParameter, sc));
                    // A numeric first argument becomes the error number, but the message text is
                    // then just that number as text. SQL Server would look the number up in
                    // sys.messages for its text.
                    int number = msgVal is int mn ? mn : 50000;
                    if (sev >= 11) throw new SqlError(number, (byte)sev, msg) { State = (byte)state };
                    w.Message(false, number, (byte)state, (byte)sev, msg, Environment.MachineName, "", 1);
                    return Flow.Next;
                }
            case ThrowStatement th:
                if (th.ErrorNumber == null) throw sc.Caught ?? new SqlError(10704, 16, "To rethrow an error, a THROW statement must be used inside a CATCH block.");
                throw new SqlError(Convert.ToInt32(Evaluate(th.ErrorNumber, sc)), 16, Values.ToText(Evaluate(th.Message, sc))) { State = Convert.ToByte(Evaluate(th.State, sc)) };
            case TryCatchStatement tc:
                try { return ExecList(tc.TryStatements.Statements, sc); }
                catch (Exception e) when (e is SqlError or MySqlException)
                {
                    var prev = sc.Caught; sc.Caught = Map(e);
                    try { return ExecList(tc.CatchStatements.Statements, sc); }
                    finally { sc.Caught = prev; }
                }
            case BeginTransactionStatement: BeginTran(); return Flow.Next;
            case CommitTransactionStatement: Commit(); return Flow.Next;
            case RollbackTransactionStatement rb:
                {
                    var name = rb.Name?.Identifier?.Value;
                    if (name != null && savepoints.Contains(name)) NonQuery("ROLLBACK TO SAVEPOINT " + Translator.Q(name)); else Rollback();
                    return Flow.Next;
                }
            case SaveTransactionStatement sv2:
                {
                    var name = sv2.Name?.Identifier?.Value ?? "sp"; NonQuery("SAVEPOINT " + Translator.Q(name)); savepoints.Add(name); return Flow.Next;
                }
            case UseStatement u: Use(u.DatabaseName.Value); return Flow.Next;
            case PredicateSetStatement ps:
                if ((ps.Options & SetOptions.NoCount) != 0) noCount = ps.IsOn;
                return Flow.Next;
            case SetTransactionIsolationLevelStatement iso:
                {
                    var level = iso.Level switch { IsolationLevel.ReadUncommitted => "READ UNCOMMITTED", IsolationLevel.RepeatableRead => "REPEATABLE READ", IsolationLevel.Serializable => "SERIALIZABLE", _ => "READ COMMITTED" };
                    NonQuery("SET SESSION TRANSACTION ISOLATION LEVEL " + level); return Flow.Next;
                }
            // These statements succeed without doing anything, so permissions, users, roles,
            // schemas, SET IDENTITY_INSERT, SET ROWCOUNT and database settings have no effect
            // here. SQL Server applies them.
            case SetIdentityInsertStatement or SetCommandStatement or SetRowCountStatement or SetStatisticsStatement or SetTextSizeStatement or SetErrorLevelStatement
                or SetOnOffStatement or AlterTableConstraintModificationStatement or AlterTableSetStatement or AlterTableTriggerModificationStatement
                or CreateUserStatement or AlterUserStatement or DropUserStatement or AlterServerRoleStatement or AlterRoleStatement or CreateRoleStatement
                or GrantStatement or DenyStatement or RevokeStatement or AlterAuthorizationStatement or AlterLoginStatement or CheckpointStatement
                or AlterDatabaseSetStatement or AlterDatabaseModifyFileStatement or AlterDatabaseCollateStatement or AlterDatabaseModifyNameStatement
                or AlterDatabaseScopedConfigurationSetStatement or AlterDatabaseScopedConfigurationClearStatement or CreateSchemaStatement or ReconfigureStatement:
                return Flow.Next;
            case CreateLoginStatement cl:
                {
                    if (Convert.ToInt64(Scalar("SELECT COUNT(*) FROM `__tsql`.`logins` WHERE name = @n", ("@n", cl.Name.Value))) > 0)
                        throw new SqlError(15025, 16, $"The server principal '{cl.Name.Value}' already exists.");
                    NonQuery("INSERT INTO `__tsql`.`logins` (name, created) VALUES (@n, NOW(3))", ("@n", cl.Name.Value));
                    return Flow.Next;
                }
            case DropLoginStatement dl: NonQuery("DELETE FROM `__tsql`.`logins` WHERE name = @n", ("@n", dl.Name.Value)); return Flow.Next;
            case CreateDatabaseStatement cd: CreateDatabase(cd); return Flow.Next;
            case DropDatabaseStatement dd: foreach (var n in dd.Databases) DropDatabase(n.Value, dd.IsIfExists); return Flow.Next;
            case BackupDatabaseStatement or BackupTransactionLogStatement:
                throw new SqlError(3013, 16, "BACKUP DATABASE is terminating abnormally. (BACKUP is not supported by the SQL Server stand-in.)");
            case RestoreStatement:
                throw new SqlError(3013, 16, "RESTORE DATABASE is terminating abnormally. (RESTORE is not supported by the SQL Server stand-in.)");
            case DeclareCursorStatement dc:
                cursors[dc.Name.Value] = new Cursor { Query = dc.CursorDefinition.Select, Scope = sc }; return Flow.Next;
            case OpenCursorStatement oc:
                {
                    var cur = cursors.GetValueOrDefault(oc.Cursor.Name.Value) ?? throw new SqlError(16916, 16, $"A cursor with the name '{oc.Cursor.Name.Value}' does not exist.");
                    var tr = T(sc, cur.Query);
                    using var c = Prepare(tr.Select(cur.Query), tr); using var r = c.ExecuteReader();
                    // All rows are read when the cursor opens, so later changes to the table are
                    // never seen through it. FETCH below also ignores its direction: PRIOR, FIRST,
                    // LAST and ABSOLUTE all take the next row. SQL Server honours the direction,
                    // and dynamic cursors there see later changes.
                    cur.Rows = new(); cur.Pos = 0;
                    while (r.Read()) { var v = new object[r.FieldCount]; r.GetValues(v); cur.Rows.Add(v); }
                    return Flow.Next;
                }
            case FetchCursorStatement fc:
                {
                    var cur = cursors.GetValueOrDefault(fc.Cursor.Name.Value) ?? throw new SqlError(16916, 16, $"A cursor with the name '{fc.Cursor.Name.Value}' does not exist.");
                    if (cur.Rows == null) throw new SqlError(16917, 16, "Cursor is not open.");
                    if (cur.Pos >= cur.Rows.Count) { FetchStatus = -1; return Flow.Next; }
                    var row = cur.Rows[cur.Pos++]; FetchStatus = 0;
                    for (int i = 0; i < fc.IntoVariables.Count && i < row.Length; i++)
                    {
                        var v = sc.Find(fc.IntoVariables[i].Name) ?? throw new SqlError(137, 15, $"Must declare the scalar variable \"{fc.IntoVariables[i].Name}\".");
                        v.Value = Values.Coerce(row[i], v.Type);
                    }
                    return Flow.Next;
                }
            case CloseCursorStatement cc: if (cursors.TryGetValue(cc.Cursor.Name.Value, out var cl2)) cl2.Rows = null; return Flow.Next;
            case DeallocateCursorStatement dc2: cursors.Remove(dc2.Cursor.Name.Value); return Flow.Next;
            case WaitForStatement wf:
                {
                    var v = Values.ToText(Evaluate(wf.Parameter, sc));
                    // Only WAITFOR DELAY waits, checking for a cancel every 50 ms. WAITFOR TIME
                    // returns at once here, whereas SQL Server waits until that time of day.
                    if (wf.WaitForOption == WaitForOption.Delay && TimeSpan.TryParse(v, CultureInfo.InvariantCulture, out var ts))
                        for (var end = DateTime.UtcNow + ts; DateTime.UtcNow < end; Thread.Sleep(50)) CheckCancel();
                    return Flow.Next;
                }
            case DbccStatement dbcc:
                // Only DBCC CHECKIDENT with a reseed value does anything. Reseeding to 10 sets
                // MariaDB's AUTO_INCREMENT to 11, so the next row gets 11. Every other DBCC
                // command is accepted and does nothing, unlike SQL Server.
                if (dbcc.Command == DbccCommand.CheckIdent && dbcc.Literals.Count > 0)
                {
                    var table = Values.ToText(Evaluate(dbcc.Literals[0].Value, sc)).Split('.').Last().Trim('[', ']');
                    if (dbcc.Literals.Count > 2)
                        NonQuery($"ALTER TABLE {Translator.Q(table)} AUTO_INCREMENT = {Convert.ToInt64(Evaluate(dbcc.Literals[2].Value, sc)) + 1}");
                }
                return Flow.Next;
            case ProcedureStatementBody or FunctionStatementBody or ViewStatementBody or CreateTableStatement or AlterTableStatement or CreateIndexStatement
                or DropObjectsStatement or DropIndexStatement:
                Ddl.Run(this, st, sc, Text(st));
                Catalog.Invalidate(Database);
                return Flow.Next;
        }
        throw new SqlError(40000, 16, $"{st.GetType().Name.Replace("Statement", "")} statements are not supported by the SQL Server stand-in.");
    }

    static string Printf(string fmt, List<object> args)
    {
        int ai = 0;
        // Each format specifier is replaced by the plain text of the next argument, so width,
        // precision and flags have no effect: %5d is not padded and %x prints decimal, unlike
        // RAISERROR in SQL Server.
        return Regex.Replace(fmt, @"%[-+ #0]*\d*(\.\d+)?(I64)?[sdiuxXo]", m => ai < args.Count ? Values.ToText(args[ai++]) : "(null)").Replace("%%", "%");
    }

    void Select(SelectStatement sel, Scope sc)
    {
        var tr = T(sc, sel);
        if (sel.Into != null)
        {
            var target = tr.TableName(sel.Into);
            // A name starting with ## also counts as temporary here and becomes a MariaDB
            // temporary table, which only this connection can see. In SQL Server, a ## table is
            // global and visible to other sessions.
            var temp = sel.Into.BaseIdentifier.Value.StartsWith('#');
            var query = tr.Select(sel);
            using var c = Prepare($"CREATE {(temp ? "TEMPORARY " : "")}TABLE {target} AS {query}", tr);
            c.ExecuteNonQuery();
            RowCount = Convert.ToInt64(Scalar($"SELECT COUNT(*) FROM {target}"));
            if (temp) { TempTables.Add(sel.Into.BaseIdentifier.Value); if (sc.Depth > 0) sc.TempTables.Add(sel.Into.BaseIdentifier.Value); }
            else Ddl.RememberName(this, Database, sel.Into.BaseIdentifier.Value);
            StmtDone(sc, 0xC1, RowCount);
            return;
        }
        if (sel.QueryExpression is QuerySpecification q && q.SelectElements.Any(e => e is SelectSetVariable))
        {
            var sql = tr.Select(sel);
            using var c = Prepare(sql, tr); using var r = c.ExecuteReader();
            long n = 0;
            var els = q.SelectElements.Cast<SelectSetVariable>().ToList();
            while (r.Read())
            {
                n++;
                for (int i = 0; i < els.Count; i++)
                {
                    var v = sc.Find(els[i].Variable.Name) ?? throw new SqlError(137, 15, $"Must declare the scalar variable \"{els[i].Variable.Name}\".");
                    var val = r.IsDBNull(i) ? DBNull.Value : r.GetValue(i);
                    if (els[i].AssignmentKind == AssignmentKind.AddEquals && !Values.IsNull(v.Value))
                        val = v.Type.IsString ? Values.ToText(v.Value) + Values.ToText(val) : Convert.ToDecimal(v.Value) + Convert.ToDecimal(val);
                    v.Value = Values.Coerce(val, v.Type);
                }
            }
            RowCount = n;
            StmtDone(sc, 0xC1, n);
            return;
        }
        using (var c = Prepare(tr.Select(sel), tr)) SendResults(c, tr, sc);
    }

    // ================================================================== EXEC
    sealed class Arg { public string Name; public object Value; public SqlType Type; public bool Output; public VariableReference Target; }

    void Execute(ExecuteStatement ex, Scope sc)
    {
        var spec = ex.ExecuteSpecification;
        switch (spec.ExecutableEntity)
        {
            case ExecutableStringList sl:
                {
                    var text = string.Concat(sl.Strings.Select(x => Values.ToText(Evaluate(x, sc))));
                    RunBatch(text, new Scope { InProc = sc.InProc, Depth = sc.Depth + 1 });
                    return;
                }
            case ExecutableProcedureReference pr:
                {
                    string name;
                    if (pr.ProcedureReference.ProcedureVariable != null) name = Values.ToText(Evaluate(pr.ProcedureReference.ProcedureVariable, sc));
                    else
                    {
                        var n = pr.ProcedureReference.ProcedureReference.Name;
                        name = (n.DatabaseIdentifier != null ? n.DatabaseIdentifier.Value + "." : "") + n.BaseIdentifier.Value;
                    }
                    var args = pr.Parameters.Select(p => new Arg
                    {
                        Name = p.Variable?.Name ?? "",
                        Value = p.ParameterValue is DefaultLiteral ? null : Evaluate(p.ParameterValue, sc),
                        Type = p.ParameterValue is VariableReference vr ? sc.Find(vr.Name)?.Type : null,
                        Output = p.IsOutput,
                        Target = p.IsOutput ? p.ParameterValue as VariableReference : null,
                    }).ToList();
                    int ret;
                    if (name.Split('.').Last().Equals("sp_executesql", StringComparison.OrdinalIgnoreCase))
                    {
                        var sql = Values.ToText(args[0].Value);
                        var decl = args.Count > 1 && args[1].Name is "" or "@params" ? Values.ToText(args[1].Value) : "";
                        var rest = args.Skip(decl == "" ? 1 : 2).ToList();
                        var dsc = DynamicScope(decl, rest.Select(a => (a.Name, a.Value, a.Type)).ToList(), sc.Depth + 1);
                        dsc.InProc = sc.InProc;
                        RunBatch(sql, dsc);
                        foreach (var a in rest.Where(a => a.Output)) a.Value = dsc.Find(a.Name)?.Value;
                        ret = 0;
                    }
                    else ret = CallProcedure(name, args, sc);
                    foreach (var a in args.Where(a => a.Output && a.Target != null))
                    {
                        var v = sc.Find(a.Target.Name); if (v != null) v.Value = Values.Coerce(a.Value, v.Type);
                    }
                    if (spec.Variable != null) { var v = sc.Find(spec.Variable.Name); if (v != null) v.Value = Values.Coerce(ret, v.Type); }
                    return;
                }
        }
        throw new SqlError(40000, 16, "This EXEC form is not supported by the SQL Server stand-in.");
    }

    static readonly HashSet<string> NoEffectProcs = new(StringComparer.OrdinalIgnoreCase)
    {
        "sp_addsrvrolemember", "sp_dropsrvrolemember", "sp_addrolemember", "sp_droprolemember", "sp_addlogin", "sp_grantlogin", "sp_grantdbaccess", "sp_defaultdb",
        "sp_changedbowner", "sp_dboption", "sp_configure", "xp_instance_regwrite", "xp_regwrite", "sp_set_session_context", "sp_getapplock", "sp_releaseapplock",
        "sp_updatestats", "sp_recompile", "sp_refreshview", "sp_addextendedproperty", "sp_updateextendedproperty", "sp_dropextendedproperty", "sp_reset_connection",
    };

    readonly Dictionary<string, (string def, ProcedureStatementBody body)> procCache = new(StringComparer.OrdinalIgnoreCase);

    int CallProcedure(string name, List<Arg> args, Scope caller)
    {
        var parts = name.Split('.').Select(p => p.Trim('[', ']')).ToList();
        var bare = parts[^1];
        var procDb = parts.Count >= 3 && parts[0] != "" ? parts[0] : Database;
        // Procedures in NoEffectProcs return 0 without acting, so sp_getapplock grants no lock and
        // sp_configure or sp_addrolemember change nothing, unlike SQL Server. Only
        // sp_addsrvrolemember checks that its login exists.
        if (NoEffectProcs.Contains(bare)) { if (bare.Equals("sp_addsrvrolemember", StringComparison.OrdinalIgnoreCase)) CheckLogin(args); return 0; }
        if (bare.Equals("sp_rename", StringComparison.OrdinalIgnoreCase)) { Ddl.Rename(this, args.Select(a => a.Value).ToList()); return 0; }
        var def = Scalar("SELECT definition FROM `__tsql`.`routines` WHERE db = @d AND name = @n AND type = 'P'", ("@d", procDb), ("@n", bare)) as string
            ?? throw new SqlError(2812, 16, $"Could not find stored procedure '{bare}'.");
        var key = procDb + "." + bare;
        if (!procCache.TryGetValue(key, out var cached) || cached.def != def)
            procCache[key] = cached = (def, (ProcedureStatementBody)Parse(def).Batches[0].Statements[0]);
        var body = cached.body;
        var sc = new Scope { InProc = true, Depth = caller.Depth + 1 };
        if (sc.Depth > 32) throw new SqlError(217, 16, "Maximum stored procedure, function, trigger, or view nesting level exceeded (limit 32).");
        var bound = new bool[args.Count];
        for (int i = 0; i < body.Parameters.Count; i++)
        {
            var p = body.Parameters[i]; var key2 = Translator.VarKey(p.VariableName.Value);
            var t = Translator.TypeOf(p.DataType);
            int idx = args.FindIndex(a => a.Name != "" && Translator.VarKey(a.Name) == key2);
            if (idx < 0 && i < args.Count && args[i].Name == "") idx = i;
            object v;
            if (idx >= 0 && args[idx].Value != null) { v = args[idx].Value; bound[idx] = true; }
            else if (p.Value != null) { v = Evaluate(p.Value, sc); if (idx >= 0) bound[idx] = true; }
            else if (idx >= 0 && args[idx].Output) { v = DBNull.Value; bound[idx] = true; }
            else throw new SqlError(201, 16, $"Procedure or function '{bare}' expects parameter '{p.VariableName.Value}', which was not supplied.") { Proc = bare };
            sc.Set(p.VariableName.Value, t, v);
        }
        for (int i = 0; i < args.Count; i++)
            if (!bound[i] && args[i].Name != "" && !args[i].Name.Equals("@RETURN_VALUE", StringComparison.OrdinalIgnoreCase))
                throw new SqlError(8145, 16, $"{args[i].Name} is not a parameter for procedure {bare}.") { Proc = bare };
        var oldDb = Database; var oldNoCount = noCount;
        if (!procDb.Equals(Database, StringComparison.OrdinalIgnoreCase)) { db.ChangeDatabase(procDb); Database = procDb; }
        try
        {
            ExecList(body.StatementList?.Statements ?? new List<TSqlStatement>(), sc);
        }
        catch (SqlError e) { e.Proc ??= bare; throw; }
        finally
        {
            DropScopeTables(sc);
            noCount = oldNoCount;
            if (Database != oldDb) { db.ChangeDatabase(oldDb); Database = oldDb; }
        }
        foreach (var p in body.Parameters.Where(p => p.Modifier == ParameterModifier.Output))
        {
            var key2 = Translator.VarKey(p.VariableName.Value);
            int idx = args.FindIndex(a => a.Name != "" && Translator.VarKey(a.Name) == key2);
            if (idx < 0) idx = body.Parameters.IndexOf(p) < args.Count && args[body.Parameters.IndexOf(p)].Name == "" ? body.Parameters.IndexOf(p) : -1;
            if (idx >= 0 && args[idx].Output) args[idx].Value = sc.Find(p.VariableName.Value).Value;
        }
        return sc.Return ?? 0;
    }

    void CheckLogin(List<Arg> args)
    {
        var login = args.Count > 0 ? Values.ToText(args[0].Value) : "";
        if (Convert.ToInt64(Scalar("SELECT COUNT(*) FROM `__tsql`.`logins` WHERE name = @n", ("@n", login))) == 0)
            throw new SqlError(15007, 16, $"'{login}' is not a valid login or you do not have permission.");
    }

    // ================================================================== databases
    void Use(string name)
    {
        if (!DatabaseExists(name)) throw new SqlError(911, 16, $"Database '{name}' does not exist. Make sure that the name is entered correctly.");
        var old = Database;
        db.ChangeDatabase(name);
        Database = name;
        w.EnvChange(1, name, old);
        Info(5701, $"Changed database context to '{name}'.");
    }

    static string LocalPath(string p) => p.Replace('\\', '/');

    void CreateDatabase(CreateDatabaseStatement cd)
    {
        var name = cd.DatabaseName.Value;
        // Table data stays in MariaDB. The FILENAME paths only get empty placeholder files,
        // created here and deleted by DropDatabase, whereas SQL Server writes real data and log
        // files there.
        if (DatabaseExists(name) || Catalog.Hidden.Contains("'" + name.ToLowerInvariant() + "'"))
            throw new SqlError(1801, 16, $"Database '{name}' already exists. Choose a different database name.");
        var files = cd.FileGroups.SelectMany(g => g.FileDeclarations).Concat(cd.LogOn)
            .SelectMany(f => f.Options.OfType<FileNameFileDeclarationOption>()).Select(o => LocalPath(o.OSFileName.Value)).ToList();
        var mdf = files.FirstOrDefault(); var ldf = cd.LogOn.SelectMany(f => f.Options.OfType<FileNameFileDeclarationOption>()).Select(o => LocalPath(o.OSFileName.Value)).FirstOrDefault();
        NonQuery($"CREATE DATABASE {Translator.Q(name)} CHARACTER SET utf8mb4 COLLATE utf8mb4_unicode_ci");
        foreach (var f in files)
        {
            try
            {
                var dir = Path.GetDirectoryName(f);
                if (!string.IsNullOrEmpty(dir)) Directory.CreateDirectory(dir);
                File.WriteAllBytes(f, Array.Empty<byte>());
            }
            catch (Exception e)
            {
                NonQuery($"DROP DATABASE {Translator.Q(name)}");
                throw new SqlError(5123, 16, $"CREATE FILE encountered operating system error while attempting to open or create the physical file '{f}'. ({e.Message})");
            }
        }
        NonQuery("REPLACE INTO `__tsql`.`databases` (name, mdf, ldf, created) VALUES (@n, @m, @l, NOW(3))", ("@n", name), ("@m", mdf), ("@l", ldf));
    }

    void DropDatabase(string name, bool ifExists)
    {
        if (!DatabaseExists(name))
        {
            if (ifExists) return;
            throw new SqlError(3701, 11, $"Cannot drop the database '{name}', because it does not exist or you do not have permission.");
        }
        // Only this session's current database and master are checked here. SQL Server also
        // refuses while any other session is using the database.
        if (name.Equals(Database, StringComparison.OrdinalIgnoreCase) || name.Equals("master", StringComparison.OrdinalIgnoreCase))
            throw new SqlError(3702, 16, $"Cannot drop database \"{name}\" because it is currently in use.");
        foreach (var r in Rows("SELECT mdf, ldf FROM `__tsql`.`databases` WHERE name = @n", ("@n", name)))
            foreach (var f in r) if (f is string path && path != "") try { File.Delete(path); } catch { }
        NonQuery($"DROP DATABASE {Translator.Q(name)}");
        foreach (var t in new[] { "databases` WHERE name", "routines` WHERE db", "names` WHERE db", "constraints` WHERE db" })
            NonQuery($"DELETE FROM `__tsql`.`{t} = @n", ("@n", name));
        Catalog.Invalidate(name);
    }

    // ================================================================== procedures and inline functions used by the translator
    readonly Dictionary<string, SqlType> udfTypes = new(StringComparer.OrdinalIgnoreCase);
    public SqlType UdfType(string fnDb, string name)
    {
        var key = fnDb + "." + name;
        if (udfTypes.TryGetValue(key, out var t)) return t;
        var def = Scalar("SELECT definition FROM `__tsql`.`routines` WHERE db = @d AND name = @n AND type = 'FN'", ("@d", fnDb), ("@n", name)) as string;
        if (def != null && Parse(def).Batches[0].Statements[0] is FunctionStatementBody { ReturnType: ScalarFunctionReturnType r }) t = Translator.TypeOf(r.DataType);
        return udfTypes[key] = t;
    }

    /// <summary>The SELECT of an inline table-valued function with its parameters bound, for FROM dbo.fn(...).</summary>
    public (SelectStatement select, Scope scope) InlineFunction(string fnDb, string name, IList<ScalarExpression> args, Scope caller)
    {
        var def = Scalar("SELECT definition FROM `__tsql`.`routines` WHERE db = @d AND name = @n AND type = 'IF'", ("@d", fnDb), ("@n", name)) as string
            ?? throw new SqlError(208, 16, $"Invalid object name '{name}'.");
        var body = (FunctionStatementBody)Parse(def).Batches[0].Statements[0];
        var sc = new Scope { InProc = true, Depth = caller.Depth + 1 };
        for (int i = 0; i < body.Parameters.Count; i++)
        {
            var p = body.Parameters[i];
            object v = i < args.Count && args[i] is not DefaultLiteral ? Evaluate(args[i], caller) : p.Value != null ? Evaluate(p.Value, sc) : DBNull.Value;
            sc.Set(p.VariableName.Value, Translator.TypeOf(p.DataType), v);
        }
        return (((SelectFunctionReturnType)body.ReturnType).SelectStatement, sc);
    }
}
