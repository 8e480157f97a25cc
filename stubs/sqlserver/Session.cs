// Stand-in for SQL Server: one client session (a TDS connection) bridged to one PostgreSQL connection:
// login, batches, sp_executesql and procedure RPCs, transactions, result sets, row counts and errors.
using System.Net.Sockets;
using System.Text;
using Npgsql;

namespace SqlServerStandIn;

public sealed class Session
{
    readonly TdsConnection tds;
    NpgsqlConnection pg;
    bool inTx; long txId; byte[] txDesc = new byte[8];
    string database = "selvoto";
    readonly Dictionary<string, ProcInfo> procs = new(StringComparer.OrdinalIgnoreCase);
    readonly Dictionary<string, string[]> keys = new();

    sealed class ProcInfo { public string Schema, Name, RetType; public char Kind; public bool RetSet; public string[] ArgNames, ArgTypes; public int Defaults; }
    sealed class ResultSet { public List<TdsColumn> Cols; public List<object[]> Rows; }

    public Session(NetworkStream s) { tds = new TdsConnection(s); }

    public void Run()
    {
        try
        {
            while (true)
            {
                var msg = tds.ReadMessage();
                var w = new TokenWriter();
                switch (msg.Type)
                {
                    case PacketType.PreLogin: w.PreLoginResponse(); break;
                    case PacketType.Login7: if (!Login(msg, w)) { tds.Send(PacketType.Reply, w.ToArray()); return; } break;
                    case PacketType.Attention: w.Done(TokenWriter.DoneAttn, 0, 0); break;
                    default:
                        if (msg.ResetConnection) Reset(w);
                        try
                        {
                            if (msg.Type == PacketType.SqlBatch) RunBatch(TdsReader.ParseBatch(msg.Data), null, w, false);
                            else if (msg.Type == PacketType.Rpc) RunRpc(msg.Data, w);
                            else if (msg.Type == PacketType.TransactionManager) RunTm(msg.Data, w);
                            else w.Done(0, 0, 0);
                        }
                        catch (Exception ex) when (ex is not IOException && ex is not SocketException)
                        {
                            w.Info(50000, ex.Message, true);
                            w.Done(TokenWriter.DoneError, 0, 0);
                        }
                        break;
                }
                tds.Send(PacketType.Reply, w.ToArray());
                if (pendingPacketSize > 0) { tds.PacketSize = pendingPacketSize; pendingPacketSize = 0; }
            }
        }
        catch (EndOfStreamException) { }
        catch (IOException) { }
        catch (SocketException) { }
        finally { pg?.Dispose(); }
    }

    bool Login(TdsMessage msg, TokenWriter w)
    {
        // Only the TDS version, the packet size and the database are read from the login packet.
        // The user name and password are never looked at, so any credentials log in, whereas SQL
        // Server checks them and fails a bad login with error 18456.
        var (version, packetSize, db) = TdsReader.ParseLogin(msg.Data);
        var csb = new NpgsqlConnectionStringBuilder(Program.PgConn);
        if (!string.IsNullOrEmpty(db)) csb.Database = db;
        csb.IncludeErrorDetail = true;
        database = csb.Database ?? "selvoto";
        try
        {
            pg = new NpgsqlConnection(csb.ConnectionString);
            pg.Open();
            InitPg();
        }
        catch (Exception ex)
        {
            w.Info(4060, $"Cannot open database \"{database}\" requested by the login. The login failed. ({ex.Message})", true);
            w.Done(TokenWriter.DoneError, 0, 0);
            return false;
        }
        uint ack = version >= 0x74000004u ? 0x74000004u : version >= 0x730B0003u ? 0x730B0003u : 0x72090002u;
        w.EnvChange(1, database, "master");
        w.EnvChangeBytes(7, TokenWriter.Collation, Array.Empty<byte>());
        w.EnvChange(2, "us_english", "");
        w.LoginAck(ack);
        if (packetSize >= 512 && packetSize <= 32767) { w.EnvChange(4, packetSize.ToString(), "4096"); }
        w.Done(0, 0, 0);
        if (packetSize >= 512 && packetSize <= 32767) pendingPacketSize = packetSize;
        return true;
    }
    int pendingPacketSize;

    static readonly object helperLock = new();
    void InitPg()
    {
        Exec("SET search_path = dbo, public, tds");
        lock (helperLock)
        {
            var have = Scalar($"select count(*) from pg_proc p join pg_namespace n on n.oid = p.pronamespace where n.nspname = 'tds' and p.proname = '{PgHelpers.Marker}'");
            if (Convert.ToInt64(have) == 0)
            {
                Exec("select pg_advisory_lock(741953)");
                try { Exec(PgHelpers.Script); } finally { Exec("select pg_advisory_unlock(741953)"); }
            }
        }
        SetDateFormat(Program.DateFormat);
    }

    void SetDateFormat(string f)
    {
        var style = f switch { "mdy" => "MDY", "ymd" or "ydm" => "YMD", _ => "DMY" };
        Exec($"SET DateStyle = 'ISO, {style}'");
    }

    void Exec(string sql) { using var c = new NpgsqlCommand(sql, pg); c.ExecuteNonQuery(); }
    object Scalar(string sql) { using var c = new NpgsqlCommand(sql, pg); return c.ExecuteScalar(); }

    void Reset(TokenWriter w)
    {
        try
        {
            // Either reset flag ends an open transaction here. SQL Server instead keeps the
            // transaction when the client asks for a reset that leaves transaction state alone
            // (status bit 0x10).
            if (inTx) { Exec("ROLLBACK"); inTx = false; }
            SetDateFormat(Program.DateFormat);
        }
        catch { }
        w.EnvChangeBytes(18, Array.Empty<byte>(), Array.Empty<byte>());
    }

    // ---- transactions ----
    void Begin(TokenWriter w)
    {
        if (inTx) return; // nested BEGIN: SQL Server only counts it
        Exec("BEGIN");
        inTx = true;
        txDesc = BitConverter.GetBytes(++txId);
        w.EnvChangeBytes(8, txDesc, Array.Empty<byte>());
    }
    void Commit(TokenWriter w)
    {
        // A single COMMIT commits at once, even after nested BEGINs. In SQL Server only the COMMIT
        // that brings @@TRANCOUNT back to zero commits. A COMMIT with no open transaction does
        // nothing here, where SQL Server raises error 3902.
        if (!inTx) return;
        inTx = false;
        Exec("COMMIT");
        w.EnvChangeBytes(9, Array.Empty<byte>(), txDesc);
    }
    void Rollback(TokenWriter w)
    {
        // A ROLLBACK with no open transaction does nothing here, where SQL Server raises error
        // 3903.
        if (!inTx) return;
        inTx = false;
        Exec("ROLLBACK");
        w.EnvChangeBytes(10, Array.Empty<byte>(), txDesc);
    }

    void RunTm(byte[] data, TokenWriter w)
    {
        var type = TdsReader.ParseTm(data);
        // Any other request type, such as a savepoint (9), gets only a DONE token here, where SQL
        // Server acts on it.
        switch (type)
        {
            case 5: Begin(w); break;
            case 7: Commit(w); break;
            case 8: Rollback(w); break;
        }
        w.Done(0, 0, 0);
    }

    // ---- batches and RPCs ----
    void RunRpc(byte[] data, TokenWriter w)
    {
        foreach (var rpc in TdsReader.ParseRpc(data))
        {
            string procName = rpc.ProcName;
            if (rpc.ProcId == 10 || (procName != null && procName.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase)))
            {
                var sql = rpc.Params.Count > 0 ? rpc.Params[0].Value as string ?? "" : "";
                var prms = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
                foreach (var p in rpc.Params.Skip(2)) prms[p.Name.TrimStart('@')] = Rewriter.Literal(p.Value);
                RunBatch(sql, prms, w, true);
            }
            else if (procName == null || rpc.ProcId != 0)
            {
                // Any other numbered system procedure, such as sp_prepare or sp_execute, gets only
                // a return status of 0 with no result and no handle, unlike SQL Server, which runs
                // it.
                w.ReturnStatus(0); w.DoneProc(0, 0);
            }
            else
            {
                var dot = procName.Replace("[", "").Replace("]", "").Split('.');
                var st = new PgStatement { Kind = StmtKind.Exec, ProcName = dot[^1], ProcSchema = dot.Length > 1 ? dot[^2] : null, CurCmd = TokenWriter.CmdExecute };
                // Output parameters are passed in like any other argument, and no RETURNVALUE
                // token is ever sent back. The return status is always 0, whereas SQL Server sends
                // back the output values and the procedure's own RETURN value.
                foreach (var p in rpc.Params) st.Args.Add((p.Name.TrimStart('@'), Rewriter.Literal(p.Value)));
                RunStatements(new List<PgStatement> { st }, w, true);
            }
        }
    }

    void RunBatch(string sql, Dictionary<string, string> prms, TokenWriter w, bool inProc)
    {
        List<PgStatement> stmts;
        try { stmts = Rewriter.Rewrite(sql, prms, PrimaryKey); }
        catch (Exception ex)
        {
            w.Info(102, "Incorrect syntax: " + ex.Message, true);
            if (inProc) { w.ReturnStatus(0); w.DoneProc(TokenWriter.DoneError, 0); } else w.Done(TokenWriter.DoneError, 0, 0);
            return;
        }
        RunStatements(stmts, w, inProc);
    }

    void RunStatements(List<PgStatement> stmts, TokenWriter w, bool inProc)
    {
        void Done(ushort status, ushort cmd, long count)
        {
            if (inProc) w.DoneInProc((ushort)(status | TokenWriter.DoneMore), cmd, count);
            else w.Done(status, cmd, count);
        }
        for (int i = 0; i < stmts.Count; i++)
        {
            var st = stmts[i];
            ushort more = (ushort)(i < stmts.Count - 1 ? TokenWriter.DoneMore : 0);
            try
            {
                switch (st.Kind)
                {
                    case StmtKind.Ignore: Done(more, 0, 0); continue;
                    case StmtKind.DateFormat: SetDateFormat(st.Name); Done(more, 0, 0); continue;
                    case StmtKind.Begin: Begin(w); Done(more, 0, 0); continue;
                    case StmtKind.Commit: Commit(w); Done(more, 0, 0); continue;
                    case StmtKind.Rollback: Rollback(w); Done(more, 0, 0); continue;
                }
                var (sql, asCount) = st.Kind == StmtKind.Exec ? BuildExec(st) : (st.Sql, false);
                if (string.IsNullOrWhiteSpace(sql)) { Done(more, 0, 0); continue; }
                var (rs, affected) = Guarded(() => Query(sql, st.Names));
                if (asCount)
                {
                    long n = rs != null && rs.Rows.Count > 0 && rs.Rows[0][0] is not DBNull and not null ? Convert.ToInt64(rs.Rows[0][0]) : -1;
                    if (n >= 0) Done((ushort)(more | TokenWriter.DoneCount), TokenWriter.CmdUpdate, n); else Done(more, st.CurCmd, 0);
                }
                else if (rs != null)
                {
                    w.ColMetadata(rs.Cols);
                    foreach (var r in rs.Rows) w.Row(rs.Cols, r);
                    Done((ushort)(more | TokenWriter.DoneCount), TokenWriter.CmdSelect, rs.Rows.Count);
                }
                else if (affected >= 0) Done((ushort)(more | TokenWriter.DoneCount), st.CurCmd == TokenWriter.CmdSelect ? TokenWriter.CmdInsert : st.CurCmd, affected);
                else Done(more, st.CurCmd, 0);
            }
            catch (Exception ex) when (ex is not IOException && ex is not SocketException)
            {
                var (num, text) = ErrorOf(ex);
                w.Info(num, text, true);
                if (inProc) { w.DoneInProc((ushort)(TokenWriter.DoneError | TokenWriter.DoneMore), 0, 0); w.ReturnStatus(0); w.DoneProc(TokenWriter.DoneError, 0); }
                else w.Done(TokenWriter.DoneError, 0, 0);
                // Any error stops the rest of the batch. SQL Server goes on with the next
                // statement after statement-level errors such as a key violation (2627).
                return;
            }
        }
        if (stmts.Count == 0 && !inProc) w.Done(0, 0, 0);
        if (inProc) { w.ReturnStatus(0); w.DoneProc(0, 0); }
    }

    static (int, string) ErrorOf(Exception ex)
    {
        if (ex is PostgresException p)
        {
            int n = p.SqlState switch
            {
                "23505" => 2627, "23503" => 547, "23502" => 515, "42P01" => 208, "42703" => 207, "42883" => 195,
                "22012" => 8134, "22P02" => 245, "22008" => 242, "22007" => 241, "22001" => 8152, "42601" => 102, "40P01" => 1205,
                _ => 50000,
            };
            return (n, p.MessageText + (string.IsNullOrEmpty(p.Detail) ? "" : " " + p.Detail));
        }
        return (50000, ex.Message);
    }

    /// <summary>Runs a statement; inside an explicit transaction under a savepoint so that an error leaves the transaction usable.</summary>
    T Guarded<T>(Func<T> f)
    {
        if (!inTx) return f();
        Exec("SAVEPOINT tds_stmt");
        try { var r = f(); Exec("RELEASE SAVEPOINT tds_stmt"); return r; }
        catch (PostgresException) { Exec("ROLLBACK TO SAVEPOINT tds_stmt"); Exec("RELEASE SAVEPOINT tds_stmt"); throw; }
    }

    (ResultSet, int) Query(string sql, Dictionary<string, string> names)
    {
        using var cmd = new NpgsqlCommand(sql, pg) { CommandTimeout = 0 };
        using var r = cmd.ExecuteReader();
        ResultSet rs = null;
        if (r.FieldCount > 0)
        {
            rs = new ResultSet { Cols = new(), Rows = new() };
            var kinds = new string[r.FieldCount];
            for (int i = 0; i < r.FieldCount; i++)
            {
                kinds[i] = r.GetDataTypeName(i).ToLowerInvariant();
                rs.Cols.Add(new TdsColumn { Name = ColumnName(r.GetName(i), names) });
            }
            if (kinds.Length == 1 && kinds[0] == "void") { while (r.Read()) { } rs = null; }
            else
            {
                while (r.Read())
                {
                    var row = new object[r.FieldCount];
                    for (int i = 0; i < row.Length; i++) row[i] = ReadValue(r, i, kinds[i]);
                    rs.Rows.Add(row);
                }
                for (int i = 0; i < kinds.Length; i++) Describe(rs.Cols[i], kinds[i], rs.Rows, i);
            }
        }
        while (r.NextResult()) { }
        return (rs, r.RecordsAffected);
    }

    static object ReadValue(NpgsqlDataReader r, int i, string kind)
    {
        if (r.IsDBNull(i)) return null;
        object v;
        try { v = r.GetValue(i); }
        catch (Exception) { return r.GetFieldValue<string>(i); }
        return v switch
        {
            string or int or long or short or decimal or double or bool or DateTime => v is short s ? (int)s : v,
            float f => (double)f,
            DateOnly d => d.ToDateTime(TimeOnly.MinValue),
            DateTimeOffset o => o.LocalDateTime,
            TimeSpan t => t.ToString(@"hh\:mm\:ss"),
            TimeOnly t => t.ToString("HH:mm:ss"),
            byte[] b => Convert.ToHexString(b),
            byte b => (int)b,
            _ => v.ToString(),
        };
    }

    static void Describe(TdsColumn c, string kind, List<object[]> rows, int i)
    {
        if (kind is "integer" or "smallint" or "int4" or "int2") { c.Type = 0x26; c.Length = 4; return; }
        if (kind is "bigint" or "int8") { c.Type = 0x26; c.Length = 8; return; }
        if (kind is "boolean" or "bool") { c.Type = 0x68; return; }
        if (kind is "double precision" or "real" or "float8" or "float4") { c.Type = 0x6D; return; }
        if (kind.StartsWith("timestamp") || kind == "date") { c.Type = 0x6F; return; }
        if (kind.StartsWith("numeric") || kind == "money")
        {
            c.Type = 0x6A; c.Precision = 38;
            int scale = 0;
            var m = System.Text.RegularExpressions.Regex.Match(kind, @"numeric\(\d+,(\d+)\)");
            if (m.Success) scale = int.Parse(m.Groups[1].Value);
            else if (kind == "money") scale = 2;
            foreach (var row in rows) if (row[i] is decimal d) scale = Math.Max(scale, d.Scale);
            int intDigits = 1;
            foreach (var row in rows) if (row[i] is decimal d) intDigits = Math.Max(intDigits, decimal.Truncate(Math.Abs(d)).ToString().Length);
            c.Scale = (byte)Math.Min(scale, 38 - intDigits);
            return;
        }
        // everything else travels as text
        foreach (var row in rows) if (row[i] != null && row[i] is not string) row[i] = row[i].ToString();
        c.Type = rows.Any(row => row[i] is string s && s.Length > 4000) ? (byte)0x63 : (byte)0xE7;
    }

    static string ColumnName(string pgName, Dictionary<string, string> names)
    {
        if (pgName == "?column?") return "";
        if (names != null && names.TryGetValue(pgName, out var n)) return n;
        if (Program.SchemaNames.TryGetValue(pgName, out n)) return n;
        return pgName;
    }

    // ---- procedures (PostgreSQL functions) ----
    ProcInfo FindProc(string schema, string name)
    {
        var key = (schema ?? "") + "." + name;
        if (procs.TryGetValue(key, out var pi)) return pi;
        const string q = @"select n.nspname, p.proname, p.prokind, p.proretset, format_type(p.prorettype, null),
                coalesce(p.proargnames, '{}'::text[]), array(select format_type(t, null) from unnest(p.proargtypes) t), p.pronargdefaults,
                coalesce(array_position(current_schemas(false), n.nspname::name), 99) as pos
            from pg_proc p join pg_namespace n on n.oid = p.pronamespace
            where lower(p.proname) = lower(@name) and (lower(n.nspname) = lower(@schema) or n.nspname = any(current_schemas(false)))
            order by (lower(n.nspname) = lower(@schema)) desc, pos limit 1";
        using var cmd = new NpgsqlCommand(q, pg);
        cmd.Parameters.AddWithValue("name", name);
        cmd.Parameters.AddWithValue("schema", schema ?? "");
        using (var r = cmd.ExecuteReader())
        {
            if (!r.Read()) throw new ProcNotFound(name);
            pi = new ProcInfo
            {
                Schema = r.GetString(0), Name = r.GetString(1), Kind = r.GetChar(2), RetSet = r.GetBoolean(3), RetType = r.GetString(4),
                ArgNames = r.GetFieldValue<string[]>(5), ArgTypes = r.GetFieldValue<string[]>(6), Defaults = r.GetInt16(7),
            };
        }
        procs[key] = pi;
        return pi;
    }

    /// <summary>A table's primary-key columns in key order (none for a table without one or an unknown name), looked up once.</summary>
    string[] PrimaryKey(string table)
    {
        if (keys.TryGetValue(table, out var k)) return k;
        const string q = @"select array(select a.attname::text from pg_index i cross join unnest(i.indkey) with ordinality u(n, o)
                join pg_attribute a on a.attrelid = i.indrelid and a.attnum = u.n
            where i.indrelid = to_regclass(@t) and i.indisprimary order by u.o)";
        using var cmd = new NpgsqlCommand(q, pg);
        cmd.Parameters.AddWithValue("t", table);
        return keys[table] = (string[])cmd.ExecuteScalar();
    }

    sealed class ProcNotFound : Exception { public ProcNotFound(string n) : base($"Could not find stored procedure '{n}'.") { } }

    /// <summary>EXEC proc args → SELECT * FROM f(args) for a set, SELECT f(args) for a count, CALL for a procedure.</summary>
    (string sql, bool asCount) BuildExec(PgStatement st)
    {
        var pi = FindProc(st.ProcSchema, st.ProcName);
        var args = new List<string>();
        int pos = 0;
        foreach (var (name, value) in st.Args)
        {
            int idx = name == null ? pos : Array.FindIndex(pi.ArgNames, a => a.Equals(name, StringComparison.OrdinalIgnoreCase));
            pos++;
            if (idx < 0) continue; // parameter the function does not take
            var v = idx < pi.ArgTypes.Length ? $"CAST({value} AS {pi.ArgTypes[idx]})" : value;
            args.Add(name != null && idx < pi.ArgNames.Length && pi.ArgNames[idx] != "" ? $"\"{pi.ArgNames[idx]}\" => {v}" : v);
        }
        var call = $"\"{pi.Schema}\".\"{pi.Name}\"({string.Join(", ", args)})";
        if (pi.Kind == 'p') return ("CALL " + call, false);
        if (pi.RetSet || pi.RetType == "record" || !IsScalar(pi.RetType)) return ("SELECT * FROM " + call, false);
        if (pi.RetType == "void") return ("SELECT " + call, false);
        if (pi.RetType is "integer" or "bigint" or "smallint") return ("SELECT " + call, true);
        return ("SELECT " + call, false);
    }

    bool IsScalar(string t)
    {
        var v = Scalar($"select typtype from pg_type where oid = '{t.Replace("'", "''")}'::regtype");
        return !(v is char c && c == 'c');
    }
}
