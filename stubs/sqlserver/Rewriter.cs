// Stand-in for SQL Server: rewrites the T-SQL the applications send into PostgreSQL, statement by statement.
// It parses with ScriptDom and edits the original token stream (targeted rewrites, no re-generation).
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;
using Microsoft.SqlServer.TransactSql.ScriptDom;

namespace SqlServerStandIn;

public enum StmtKind { Sql, Exec, Begin, Commit, Rollback, DateFormat, Ignore }

public sealed class PgStatement
{
    public StmtKind Kind;
    public string Sql;                    // rewritten statement (Kind == Sql)
    public ushort CurCmd = TokenWriter.CmdSelect;
    public Dictionary<string, string> Names = new(StringComparer.OrdinalIgnoreCase); // column spelling from the select list
    public string ProcSchema, ProcName, Name;   // Exec target; DateFormat value
    public List<(string name, string value)> Args = new();
}

public static class Rewriter
{
    static readonly HashSet<string> PgReserved = new(StringComparer.OrdinalIgnoreCase) {
        "all","analyse","analyze","and","any","array","as","asc","asymmetric","both","case","cast","check","collate","column",
        "constraint","create","current_catalog","current_date","current_role","current_time","current_timestamp","current_user",
        "default","deferrable","desc","distinct","do","else","end","except","false","fetch","for","foreign","from","grant","group",
        "having","in","initially","intersect","into","lateral","leading","limit","localtime","localtimestamp","not","null","offset",
        "on","only","or","order","placing","primary","references","returning","select","session_user","some","symmetric","table",
        "then","to","trailing","true","union","unique","user","using","variadic","when","where","window","with" };
    static readonly Regex SimpleIdent = new(@"^[A-Za-z_\u0080-\uFFFF][A-Za-z0-9_$\u0080-\uFFFF]*$");

    /// <summary>Spells a T-SQL identifier for PostgreSQL (unquoted so that it folds like the schema, quoted lower case otherwise).</summary>
    public static string Ident(string name)
    {
        if (SimpleIdent.IsMatch(name) && !PgReserved.Contains(name)) return name;
        return "\"" + name.ToLowerInvariant().Replace("\"", "\"\"") + "\"";
    }

    /// <param name="primaryKey">a table's primary-key columns (PostgreSQL spelling, in key order; empty when it has none)</param>
    public static List<PgStatement> Rewrite(string tsql, IDictionary<string, string> prms, Func<string, string[]> primaryKey = null)
    {
        var parser = new TSql160Parser(false);
        var frag = parser.Parse(new StringReader(tsql), out IList<ParseError> errors);
        var result = new List<PgStatement>();
        if (errors.Count > 0 || frag is not TSqlScript script)
        {
            // Not T-SQL ScriptDom understands: hand it on with token-level rewrites only.
            var toks = parser.GetTokenStream(new StringReader(tsql), out _);
            var ed = new Editor(toks, prms);
            ed.TokenPass(0, toks.Count - 1);
            result.Add(new PgStatement { Sql = ed.Render(0, toks.Count - 1).Trim().TrimEnd(';'), CurCmd = 0 });
            return result;
        }
        foreach (var batch in script.Batches)
            foreach (var st in batch.Statements)
                result.Add(RewriteStatement(st, prms, primaryKey));
        return result;
    }

    static PgStatement RewriteStatement(TSqlStatement st, IDictionary<string, string> prms, Func<string, string[]> primaryKey)
    {
        var toks = st.ScriptTokenStream;
        var ed = new Editor(toks, prms);
        string Text() => string.Concat(Enumerable.Range(st.FirstTokenIndex, st.LastTokenIndex - st.FirstTokenIndex + 1).Select(i => toks[i].Text));
        switch (st)
        {
            // SET options such as NOCOUNT or ANSI_NULLS, SET TRANSACTION ISOLATION LEVEL and PRINT
            // are dropped without effect, and any other SET command except DATEFORMAT is ignored
            // below, whereas SQL Server applies them.
            case PredicateSetStatement: case SetTransactionIsolationLevelStatement: case PrintStatement:
                return new PgStatement { Kind = StmtKind.Ignore };
            case SetCommandStatement:
                {
                    var m = Regex.Match(Text(), @"^\s*set\s+dateformat\s+['""]?(\w+)", RegexOptions.IgnoreCase);
                    return m.Success ? new PgStatement { Kind = StmtKind.DateFormat, Name = m.Groups[1].Value.ToLowerInvariant() } : new PgStatement { Kind = StmtKind.Ignore };
                }
            case BeginTransactionStatement: return new PgStatement { Kind = StmtKind.Begin };
            case CommitTransactionStatement: return new PgStatement { Kind = StmtKind.Commit };
            case RollbackTransactionStatement: return new PgStatement { Kind = StmtKind.Rollback };
            // The IF condition is discarded: any IF whose only branch is a DROP TABLE and that has
            // no ELSE becomes DROP TABLE IF EXISTS, so the drop happens whenever the table exists,
            // whatever the condition tests, while SQL Server evaluates the condition first.
            case IfStatement ifs when ifs.ElseStatement == null && ifs.ThenStatement is DropTableStatement drop:
                {
                    var names = drop.Objects.Select(o => string.Join(".", o.Identifiers.Select(i => Ident(i.Value))));
                    return new PgStatement { Sql = "DROP TABLE IF EXISTS " + string.Join(", ", names), CurCmd = 0 };
                }
            case ExecuteStatement ex when ex.ExecuteSpecification.ExecutableEntity is ExecutableProcedureReference pr && pr.ProcedureReference?.ProcedureReference != null:
                {
                    ed.TokenPass(st.FirstTokenIndex, st.LastTokenIndex);
                    var name = pr.ProcedureReference.ProcedureReference.Name;
                    var ps = new PgStatement { Kind = StmtKind.Exec, ProcName = name.BaseIdentifier.Value, ProcSchema = name.SchemaIdentifier?.Value, CurCmd = TokenWriter.CmdExecute };
                    foreach (var p in pr.Parameters)
                    {
                        new RewriteVisitor(ed, ps).VisitFragment(p.ParameterValue);
                        ps.Args.Add((p.Variable?.Name?.TrimStart('@'), ed.Render(p.ParameterValue.FirstTokenIndex, p.ParameterValue.LastTokenIndex)));
                    }
                    return ps;
                }
        }
        var stmt = new PgStatement
        {
            CurCmd = st switch { SelectStatement s when s.Into == null => TokenWriter.CmdSelect, InsertStatement => TokenWriter.CmdInsert, UpdateStatement => TokenWriter.CmdUpdate, DeleteStatement => TokenWriter.CmdDelete, _ => (ushort)0xC1 }
        };
        ed.TokenPass(st.FirstTokenIndex, st.LastTokenIndex);
        var v = new RewriteVisitor(ed, stmt);
        if (primaryKey != null && st is SelectStatement { Into: null, QueryExpression: QuerySpecification plain }) v.KeyOrder = (plain, primaryKey);
        st.Accept(v);
        // select-list spelling of the outermost query
        if (st is SelectStatement sel && sel.QueryExpression is QuerySpecification q)
            foreach (var el in q.SelectElements.OfType<SelectScalarExpression>())
            {
                string n = el.ColumnName?.Value ?? (el.Expression as ColumnReferenceExpression)?.MultiPartIdentifier?.Identifiers.LastOrDefault()?.Value;
                if (n != null) stmt.Names.TryAdd(n, n);
            }
        int last = st.LastTokenIndex;
        while (last > st.FirstTokenIndex && (toks[last].TokenType == TSqlTokenType.Semicolon || toks[last].TokenType == TSqlTokenType.WhiteSpace)) last--;
        stmt.Sql = ed.Render(st.FirstTokenIndex, last).Trim();
        return stmt;
    }

    /// <summary>Edits on a token stream: replaced tokens, text before/after tokens, and spans generated as a whole.</summary>
    public sealed class Editor
    {
        public readonly IList<TSqlParserToken> Toks;
        readonly IDictionary<string, string> prms;
        public readonly Dictionary<int, string> Repl = new();
        public readonly Dictionary<int, List<Func<string>>> Before = new(), After = new();
        public readonly Dictionary<int, (int end, Func<string> gen)> Spans = new();
        public Editor(IList<TSqlParserToken> toks, IDictionary<string, string> prms) { Toks = toks; this.prms = prms; }

        public void AddAfter(int i, Func<string> f) { if (!After.TryGetValue(i, out var l)) After[i] = l = new(); l.Insert(0, f); } // inner edits (visited later) close first
        public void AddBefore(int i, Func<string> f) { if (!Before.TryGetValue(i, out var l)) Before[i] = l = new(); l.Add(f); }
        public void Delete(int a, int b) { for (int i = a; i <= b; i++) Repl[i] = ""; }

        /// <summary>Token-level rewrites: [names], N'..', parameters, COLLATE.</summary>
        public void TokenPass(int a, int b)
        {
            for (int i = a; i <= b; i++)
            {
                var t = Toks[i]; var s = t.Text ?? "";
                switch (t.TokenType)
                {
                    case TSqlTokenType.QuotedIdentifier:
                        Repl[i] = Ident(s.Substring(1, s.Length - 2).Replace("]]", "]").Replace("\"\"", "\""));
                        break;
                    case TSqlTokenType.UnicodeStringLiteral:
                        Repl[i] = s.Substring(1); break;
                    // T-SQL ends a number at a letter ("5and"); PostgreSQL wants a space there.
                    case TSqlTokenType.Integer or TSqlTokenType.Numeric when i < b && char.IsLetter((Toks[i + 1].Text ?? " ")[0]):
                        Repl[i] = s + " "; break;
                    case TSqlTokenType.Variable:
                        if (prms != null && prms.TryGetValue(s.TrimStart('@'), out var lit)) Repl[i] = lit;
                        break;
                    default:
                        // A COLLATE clause is removed together with the collation name after it,
                        // so comparisons and sorting use the column or database collation instead
                        // of the one SQL Server would apply.
                        if (s.Equals("collate", StringComparison.OrdinalIgnoreCase) && t.TokenType != TSqlTokenType.AsciiStringLiteral)
                        {
                            Repl[i] = "";
                            int j = i + 1;
                            while (j <= b && Toks[j].TokenType == TSqlTokenType.WhiteSpace) j++;
                            if (j <= b) { Repl[j] = ""; i = j; }
                        }
                        break;
                }
            }
        }

        public string Render(int a, int b)
        {
            var sb = new StringBuilder();
            for (int i = a; i <= b; i++)
            {
                if (Before.TryGetValue(i, out var bl)) foreach (var f in bl) sb.Append(f());
                if (Spans.TryGetValue(i, out var sp) && sp.end <= b)
                {
                    sb.Append(sp.gen());
                    i = sp.end;
                }
                else sb.Append(Repl.TryGetValue(i, out var r) ? r : Toks[i].Text ?? "");
                if (After.TryGetValue(i, out var al)) foreach (var f in al) sb.Append(f());
            }
            return sb.ToString();
        }

        public string Render(TSqlFragment f) => Render(f.FirstTokenIndex, f.LastTokenIndex);
    }

    /// <summary>
    /// ISNULL becomes coalesce, which in PostgreSQL resolves a common type from both arguments,
    /// while SQL Server's ISNULL returns the type of its first argument.
    /// </summary>
    static readonly Dictionary<string, string> Renames = new(StringComparer.OrdinalIgnoreCase)
    {
        ["isnull"] = "coalesce", ["getdate"] = "tds.getdate", ["str"] = "tds.str",
        ["dateadd"] = "tds.dateadd", ["datediff"] = "tds.datediff",
    };

    sealed class RewriteVisitor : TSqlFragmentVisitor
    {
        readonly Editor ed; readonly PgStatement stmt;
        public RewriteVisitor(Editor e, PgStatement s) { ed = e; stmt = s; }
        public void VisitFragment(TSqlFragment f) => f?.Accept(this);

        public override void Visit(FunctionCall f)
        {
            if (f.CallTarget != null) return;
            var name = f.FunctionName.Value;
            if (Renames.TryGetValue(name, out var to)) ed.Repl[f.FunctionName.FirstTokenIndex] = to;
            if (name.Equals("count", StringComparison.OrdinalIgnoreCase))
            {   // SQL Server's COUNT is int
                ed.AddBefore(f.FirstTokenIndex, () => "CAST(");
                ed.AddAfter(f.LastTokenIndex, () => " AS int)");
            }
            if (name.ToLowerInvariant() is "dateadd" or "datediff" && f.Parameters.Count > 0 && f.Parameters[0] is var part && part is not StringLiteral && part is not VariableReference && part.FirstTokenIndex == part.LastTokenIndex)
            {
                ed.Delete(part.FirstTokenIndex, part.LastTokenIndex);
                ed.Repl[part.FirstTokenIndex] = "'" + ed.Toks[part.FirstTokenIndex].Text.ToLowerInvariant() + "'";
            }
        }

        public override void Visit(ConvertCall c) => Convert(c, c.DataType, c.Parameter, c.Style);
        public override void Visit(CastCall c) => Convert(c, c.DataType, c.Parameter, null);

        void Convert(TSqlFragment call, DataTypeReference dt, ScalarExpression x, ScalarExpression style)
        {
            ed.Spans[call.FirstTokenIndex] = (call.LastTokenIndex, () =>
            {
                var (kind, pg, len) = MapType(dt);
                var xs = ed.Render(x);
                var ss = style == null ? null : ed.Render(style);
                switch (kind)
                {
                    case "char": return $"rpad(tds.tostr({xs}, {ss ?? "0"}), {len})";
                    case "varchar": return len > 0 ? $"left(tds.tostr({xs}, {ss ?? "0"}), {len})" : $"tds.tostr({xs}, {ss ?? "0"})";
                    case "date": return ss != null ? $"CAST(tds.todate(({xs})::text, {ss}) AS {pg})" : $"CAST({xs} AS {pg})";
                    default: return $"CAST({xs} AS {pg})";
                }
            });
        }

        public override void Visit(QuerySpecification q)
        {
            var top = q.TopRowFilter;
            if (top == null) { OrderByKey(q); return; }
            int a = top.FirstTokenIndex;
            // the TOP keyword may not be part of the fragment
            int k = a; while (k > q.FirstTokenIndex && !ed.Toks[k].Text.Equals("top", StringComparison.OrdinalIgnoreCase)) k--;
            if (ed.Toks[k].Text.Equals("top", StringComparison.OrdinalIgnoreCase)) a = k;
            var limit = ed.Render(top.Expression);
            ed.Delete(a, top.LastTokenIndex);
            // TOP n PERCENT is deleted without any LIMIT, so all rows come back, whereas SQL
            // Server returns only that percentage of them.
            if (!top.Percent)
                ed.AddAfter(q.LastTokenIndex, () => " LIMIT " + limit);
            OrderByKey(q); // added after LIMIT, written before it
        }

        public (QuerySpecification q, Func<string, string[]> primaryKey) KeyOrder;

        /// <summary>SQL Server scans a single table in its clustered (primary key) order: a plain select without ORDER BY gets that order.</summary>
        void OrderByKey(QuerySpecification q)
        {
            // SQL Server documents no row order for a query without ORDER BY; here the primary-key
            // order is always added whenever the conditions below hold and primaryKey returns at
            // least one column.
            if (q != KeyOrder.q || q.OrderByClause != null || q.GroupByClause != null || q.HavingClause != null || q.UniqueRowFilter == UniqueRowFilter.Distinct
                || q.FromClause?.TableReferences.Count != 1 || q.FromClause.TableReferences[0] is not NamedTableReference t || HasAggregate(q)) return;
            var keys = KeyOrder.primaryKey(string.Join(".", t.SchemaObject.Identifiers.Select(i => Ident(i.Value))));
            var table = Ident(t.Alias?.Value ?? t.SchemaObject.BaseIdentifier.Value);
            if (keys.Length > 0) ed.AddAfter(q.LastTokenIndex, () => " ORDER BY " + string.Join(", ", keys.Select(c => table + ".\"" + c.Replace("\"", "\"\"") + "\"")));
        }

        public override void Visit(SelectScalarExpression e)
        {
            if (e.ColumnName == null) return;
            var alias = e.ColumnName.Value;
            if (alias == null) return;
            stmt.Names.TryAdd(alias, alias);
            if (e.ColumnName.FirstTokenIndex < e.Expression.FirstTokenIndex)
            {
                ed.Delete(e.ColumnName.FirstTokenIndex, e.Expression.FirstTokenIndex - 1);
                // keep the whitespace before the expression
                ed.AddAfter(e.Expression.LastTokenIndex, () => " AS " + Ident(alias));
            }
            else if (ed.Toks[e.ColumnName.FirstTokenIndex].TokenType is TSqlTokenType.AsciiStringLiteral or TSqlTokenType.UnicodeStringLiteral)
            {
                ed.Delete(e.ColumnName.FirstTokenIndex, e.ColumnName.LastTokenIndex);
                ed.Repl[e.ColumnName.FirstTokenIndex] = " AS " + Ident(alias);
            }
        }

        public override void Visit(SelectStatement s)
        {
            if (s.Into == null) return;
            var into = s.Into;
            // A #name temporary table is quoted as an ordinary identifier, so SELECT INTO #t
            // creates a regular table named "#t" that outlives the session and is visible to other
            // sessions, unlike SQL Server's session-local temporary table.
            var name = string.Join(".", into.Identifiers.Select(i => Ident(i.Value)));
            int k = into.FirstTokenIndex - 1;
            while (k > s.FirstTokenIndex && !ed.Toks[k].Text.Equals("into", StringComparison.OrdinalIgnoreCase)) k--;
            ed.Delete(k, into.LastTokenIndex);
            ed.AddBefore(s.FirstTokenIndex, () => "CREATE TABLE " + name + " AS ");
        }

        public override void Visit(DeleteSpecification d)
        {
            int k = d.FirstTokenIndex + 1;
            while (k < d.LastTokenIndex && ed.Toks[k].TokenType == TSqlTokenType.WhiteSpace) k++;
            if (!ed.Toks[k].Text.Equals("from", StringComparison.OrdinalIgnoreCase))
                ed.AddBefore(d.Target.FirstTokenIndex, () => "FROM ");
        }

        public override void Visit(BinaryExpression b)
        {
            // '+' next to a string literal is concatenation
            if (b.BinaryExpressionType != BinaryExpressionType.Add) return;
            // only when both sides are visibly strings; otherwise '+' stays and PostgreSQL picks numeric addition
            // or the tds.+ (text, text) operator by the column types
            if (!IsString(b.FirstExpression) || !IsString(b.SecondExpression)) return;
            for (int i = b.FirstExpression.LastTokenIndex + 1; i < b.SecondExpression.FirstTokenIndex; i++)
                if (ed.Toks[i].TokenType == TSqlTokenType.Plus) { ed.Repl[i] = "||"; break; }
        }

        static readonly HashSet<string> Aggregates = new(StringComparer.OrdinalIgnoreCase) { "count", "count_big", "sum", "min", "max", "avg", "stdev", "stdevp", "var", "varp", "string_agg", "checksum_agg" };
        sealed class AggregateFinder : TSqlFragmentVisitor
        {
            public bool Found;
            public override void Visit(FunctionCall f) { if (f.OverClause == null && Aggregates.Contains(f.FunctionName.Value)) Found = true; }
        }
        static bool HasAggregate(QuerySpecification q)
        {
            var f = new AggregateFinder();
            foreach (var e in q.SelectElements) e.Accept(f);
            return f.Found;
        }

        bool IsString(ScalarExpression e) => e switch
        {
            StringLiteral => true,
            VariableReference v => ed.Repl.TryGetValue(v.FirstTokenIndex, out var r) && r.StartsWith('\''),
            ParenthesisExpression p => IsString(p.Expression),
            BinaryExpression { BinaryExpressionType: BinaryExpressionType.Add } b => IsString(b.FirstExpression) && IsString(b.SecondExpression),
            _ => false,
        };
    }

    /// <summary>T-SQL type → (kind, PostgreSQL type, length).</summary>
    static (string kind, string pg, int len) MapType(DataTypeReference dt)
    {
        if (dt is not SqlDataTypeReference s) return ("other", dt.Name.BaseIdentifier.Value, 0);
        int P(int i, int def) => s.Parameters.Count > i && int.TryParse(s.Parameters[i].Value, out var v) ? v : (s.Parameters.Count > i ? 0 : def);
        switch (s.SqlDataTypeOption)
        {
            case SqlDataTypeOption.Char: case SqlDataTypeOption.NChar: return ("char", "text", P(0, 30));
            case SqlDataTypeOption.VarChar: case SqlDataTypeOption.NVarChar: return ("varchar", "text", P(0, 30));
            case SqlDataTypeOption.Text: case SqlDataTypeOption.NText: return ("varchar", "text", 0);
            case SqlDataTypeOption.Int: return ("num", "integer", 0);
            case SqlDataTypeOption.BigInt: return ("num", "bigint", 0);
            case SqlDataTypeOption.SmallInt: case SqlDataTypeOption.TinyInt: return ("num", "smallint", 0);
            // bit maps to integer, so CAST(5 AS bit) yields 5 here, while SQL Server turns any
            // nonzero value into 1.
            case SqlDataTypeOption.Bit: return ("num", "integer", 0);
            case SqlDataTypeOption.Decimal: case SqlDataTypeOption.Numeric: return ("num", $"numeric({P(0, 18)},{P(1, 0)})", 0);
            case SqlDataTypeOption.Money: return ("num", "numeric(19,4)", 0);
            case SqlDataTypeOption.SmallMoney: return ("num", "numeric(10,4)", 0);
            case SqlDataTypeOption.Float: return ("num", "double precision", 0);
            case SqlDataTypeOption.Real: return ("num", "real", 0);
            // SMALLDATETIME and DATETIME2 both become timestamp(3): SQL Server keeps only minute
            // accuracy for smalldatetime and up to seven fractional digits for datetime2, and it
            // rounds datetime to .000, .003 or .007 seconds.
            case SqlDataTypeOption.DateTime: case SqlDataTypeOption.SmallDateTime: case SqlDataTypeOption.DateTime2: return ("date", "timestamp(3)", 0);
            case SqlDataTypeOption.Date: return ("date", "date", 0);
            case SqlDataTypeOption.Time: return ("num", "time", 0);
            case SqlDataTypeOption.UniqueIdentifier: return ("num", "uuid", 0);
            default: return ("num", "text", 0);
        }
    }

    /// <summary>An RPC/sp_executesql parameter value as a SQL literal.</summary>
    public static string Literal(object v) => v switch
    {
        null or DBNull => "NULL",
        string s => "'" + s.Replace("'", "''") + "'",
        bool b => b ? "1" : "0",
        DateTime d => "TIMESTAMP '" + d.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture) + "'",
        TimeSpan t => "'" + t.ToString("c", CultureInfo.InvariantCulture) + "'",
        byte[] b => "'\\x" + Convert.ToHexString(b) + "'::bytea",
        Guid g => "'" + g + "'",
        double f => Num(f.ToString("R", CultureInfo.InvariantCulture)),
        decimal m => Num(m.ToString(CultureInfo.InvariantCulture)),
        IFormattable f => Num(f.ToString(null, CultureInfo.InvariantCulture)),
        _ => "'" + v.ToString().Replace("'", "''") + "'",
    };
    static string Num(string s) => s.StartsWith('-') ? "(" + s + ")" : s;
}
