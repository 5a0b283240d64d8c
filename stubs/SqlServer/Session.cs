// Stands in for Microsoft SQL Server: one client connection; runs batches, RPCs, stored procedures
// and transactions on the SQLite file of the current database and writes the reply tokens.
using System.Globalization;
using System.Text;
using Microsoft.Data.Sqlite;
using Microsoft.SqlServer.TransactSql.ScriptDom;

namespace SqlServer
{
    /// <summary>
    /// Holds one SQLite connection per client and turns each request into SQLite work. Batches are
    /// parsed with ScriptDom and run statement by statement. RPCs either run the sp_executesql text
    /// or a stored procedure whose text is kept in a __procs table. Result columns are typed from
    /// declared column types or from the returned values. Batch and Rpc set the shared Tokens
    /// writer, DONE kind and variable map through Start before any statement runs;
    /// TransactionRequest sets only the writer.
    /// </summary>
    public class Session
    {
        SqliteConnection con;
        long tranId, tranSeq;
        Tokens t; byte done; Dictionary<string, object> vars;

        public Session(string db) { con = Engine.Open(db); }

        public void Close() { con?.Dispose(); con = null; }

        public void Reset(Tokens reply)
        {
            // A reset-connection request only rolls back an open transaction here, while SQL
            // Server also clears other session state, such as temporary tables and SET options.
            if (tranId != 0) { Engine.Exec(con, "ROLLBACK"); tranId = 0; }
        }

        // ---- requests ----

        public void Batch(Tokens reply, string sql)
        {
            Start(reply, 0xFD, new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase));
            if (Run(sql)) t.Done(0xFD, 0, 0, 0);
        }

        public void Rpc(Tokens reply, RpcReader r)
        {
            Start(reply, 0xFF, new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase));
            try
            {
                var name = r.ProcName();
                var ps = new List<(string name, object value)>();
                while (!r.End) { var p = r.Param(); ps.Add((p.name, p.value)); }
                bool ok;
                if (name == "sp_executesql")
                {
                    foreach (var p in ps.Skip(2)) vars[p.name] = p.value;
                    ok = Run((string)ps[0].value);
                }
                else ok = Call(name, ps);
                // The return status is always 0 here, and no output parameter values are sent
                // back, whereas SQL Server returns the procedure's RETURN value and its OUTPUT
                // parameters.
                if (ok) { t.ReturnStatus(0); t.Done(0xFE, 0, 0, 0); }
            }
            catch (SqlError e) { Fail(e.Number, e.Class, e.Message); }
            catch (Exception e) when (!(e is IOException)) { Fail(50000, 16, e.Message); }
        }

        public void TransactionRequest(Tokens reply, byte[] d, int pos)
        {
            t = reply;
            try
            {
                switch (BitConverter.ToUInt16(d, pos))
                {
                    case 5: Begin(); break;
                    case 7: EndTran("COMMIT", 9); break;
                    case 8: EndTran("ROLLBACK", 10); break;
                }
                t.Done(0xFD, 0, 0, 0);
            }
            catch (SqlError e) { t.Error(e.Number, e.Class, e.Message); t.Done(0xFD, Tokens.HasError, 0, 0); }
        }

        void Begin()
        {
            if (tranId != 0) return;
            Engine.Exec(con, "BEGIN IMMEDIATE");
            tranId = ++tranSeq;
            t.EnvChangeBytes(8, BitConverter.GetBytes(tranId), new byte[0]);
        }

        void EndTran(string sql, byte kind)
        {
            // COMMIT and ROLLBACK both give error 3902 here, while SQL Server reports 3903 for a
            // ROLLBACK without a matching BEGIN.
            if (tranId == 0) throw new SqlError(3902, "The " + sql + " TRANSACTION request has no corresponding BEGIN TRANSACTION.");
            try { Engine.Exec(con, sql); }
            finally { t.EnvChangeBytes(kind, new byte[0], BitConverter.GetBytes(tranId)); tranId = 0; }
        }

        void Start(Tokens reply, byte doneToken, Dictionary<string, object> v) { t = reply; done = doneToken; vars = v; }

        string last = "";

        void Fail(int number, byte cls, string msg)
        {
            Console.WriteLine("error " + number + " " + msg + " in: " + (last.Length > 300 ? last.Substring(0, 300) : last));
            t.Error(number, cls, msg);
            t.Done(done == 0xFF ? (byte)0xFE : (byte)0xFD, Tokens.HasError, 0, 0);
        }

        /// <summary>Runs a batch's statements; false when it stopped on an error (already written).</summary>
        bool Run(string sql)
        {
            last = sql;
            var parser = new TSql160Parser(true);
            var script = parser.Parse(new StringReader(sql), out var errors) as TSqlScript;
            if (errors.Count > 0) { Fail(102, 15, "Incorrect syntax near '" + Near(sql, errors[0].Offset) + "'."); return false; }
            // The first failing statement ends the whole batch here, even for errors after which
            // SQL Server would end only that statement and run the rest of the batch.
            try
            {
                foreach (var b in script.Batches)
                    foreach (var st in b.Statements) Statement(st, sql);
            }
            catch (SqlError e) { Fail(e.Number, e.Class, e.Message); return false; }
            catch (SqliteException e) { var (n, m) = Map(e); Fail(n, 16, m); return false; }
            catch (Exception e) when (!(e is IOException)) { Fail(50000, 16, e.Message); return false; }
            return true;
        }

        static string Near(string sql, int at)
        {
            var rest = sql.Substring(Math.Min(at, sql.Length)).TrimStart();
            return rest.Split(new[] { ' ', '\n', '\r', '\t' }, 2)[0];
        }

        static (int, string) Map(SqliteException e)
        {
            var m = e.Message;
            int i = m.IndexOf("'"); if (i >= 0) m = m.Substring(i + 1).TrimEnd('.', '\'');
            string Tail(string p) => m.Substring(m.IndexOf(p) + p.Length).Trim();
            if (m.Contains("no such table:")) return (208, "Invalid object name '" + Tail("no such table:").Replace("main.", "") + "'.");
            if (m.Contains("no such column:")) return (207, "Invalid column name '" + Tail("no such column:") + "'.");
            // Any SQLite uniqueness failure is reported as a PRIMARY KEY violation with no
            // constraint name, while SQL Server names the violated constraint and says UNIQUE KEY
            // for unique constraints.
            if (m.Contains("UNIQUE constraint failed")) return (2627, "Violation of PRIMARY KEY constraint. Cannot insert duplicate key (" + Tail("failed:") + "). The statement has been terminated.");
            if (m.Contains("NOT NULL constraint failed"))
            {
                var p = Tail("failed:").Split('.');
                return (515, "Cannot insert the value NULL into column '" + p.Last() + "', table '" + p[0] + "'; column does not allow nulls. The statement has been terminated.");
            }
            if (m.Contains("already exists")) return (2714, "There is already an object named '" + m.Split(' ').Reverse().Skip(2).FirstOrDefault()?.Trim('"') + "' in the database.");
            if (m.Contains("Must add values for the following parameters:")) return (137, "Must declare the scalar variable \"" + Tail("parameters:") + "\".");
            if (m.Contains("syntax error")) return (102, "Incorrect syntax: " + m);
            return (50000, m);
        }

        // ---- statements ----

        void Statement(TSqlStatement st, string sql)
        {
            string Rw(TSqlFragment f) => Rewriter.Rw(f, sql);
            switch (st)
            {
                case SelectStatement s: Result(Rw(s), Unnamed(s)); break;
                case InsertStatement: NonQuery(Rw(st), 0xC3); break;
                case UpdateStatement: NonQuery(Rw(st), 0xC5); break;
                case DeleteStatement: NonQuery(Rw(st), 0xC4); break;
                case CreateTableStatement ct: CreateTable(ct, sql); break;
                case ViewStatementBody v:
                    {
                        var name = Rewriter.Quote(v.SchemaObjectName.BaseIdentifier.Value);
                        var cols = v.Columns.Count > 0 ? "(" + string.Join(", ", v.Columns.Select(c => Rewriter.Quote(c.Value))) + ")" : "";
                        Engine.Exec(con, "CREATE VIEW " + name + cols + " AS " + Rw(v.SelectStatement));
                        Done(0);
                        break;
                    }
                case ProcedureStatementBody p:
                    {
                        var name = p.ProcedureReference.Name.BaseIdentifier.Value;
                        if (p is CreateProcedureStatement && Proc(name) != null) throw new SqlError(2714, "There is already an object named '" + name + "' in the database.");
                        Exec("INSERT OR REPLACE INTO __procs VALUES(@n, @d)", ("@n", name), ("@d", Rewriter.Text(p, sql)));
                        Done(0);
                        break;
                    }
                case IfStatement i:
                    if (Equals(Eval("CASE WHEN " + Rw(i.Predicate) + " THEN 1 ELSE 0 END"), 1L)) Statement(i.ThenStatement, sql);
                    else if (i.ElseStatement != null) Statement(i.ElseStatement, sql);
                    break;
                case CreateDatabaseStatement cd:
                    {
                        var name = cd.DatabaseName.Value;
                        if (Engine.Find(name) != null) throw new SqlError(1801, "Database '" + name + "' already exists. Choose a different database name.");
                        if (name.IndexOfAny(new[] { '/', '\\', ':' }) >= 0) throw new SqlError(102, "Incorrect syntax near '" + name + "'.");
                        Engine.Open(name).Dispose();
                        Done(0);
                        break;
                    }
                // ALTER DATABASE only reports success here and changes nothing, unlike SQL Server,
                // which applies the options.
                case AlterDatabaseStatement: Done(0); break;
                case BackupDatabaseStatement bk:
                    {
                        var name = bk.DatabaseName.Identifier?.Value ?? Convert.ToString(Eval(bk.DatabaseName.ValueExpression, sql));
                        var found = Engine.Find(name) ?? throw new SqlError(911, "Database '" + name + "' does not exist. Make sure that the name is entered correctly.");
                        var path = Convert.ToString(Eval(bk.Devices[0].PhysicalDevice, sql)).Replace('\\', '/');
                        try
                        {
                            if (File.Exists(path)) File.Delete(path);
                            using var c = Engine.Open(found);
                            using var cmd = c.CreateCommand();
                            cmd.CommandText = "VACUUM INTO @p";
                            cmd.Parameters.AddWithValue("@p", path);
                            cmd.ExecuteNonQuery();
                        }
                        catch (Exception ex) when (ex is SqliteException || ex is IOException || ex is UnauthorizedAccessException)
                        {
                            // Every failure is reported here as operating system error 3, path not
                            // found, whereas SQL Server reports the actual OS error.
                            t.Error(3201, 16, "Cannot open backup device '" + path + "'. Operating system error 3(The system cannot find the path specified.).");
                            throw new SqlError(3013, "BACKUP DATABASE is terminating abnormally.");
                        }
                        Done(0);
                        break;
                    }
                // SET options such as NOCOUNT are ignored here, so they have no effect; in SQL
                // Server, SET NOCOUNT ON stops the row-count messages.
                case PredicateSetStatement: break;
                default: NonQuery(Rw(st), 0); break;
            }
        }

        // ---- DDL ----

        static readonly string[] Texts = { "char", "varchar", "nchar", "nvarchar", "text", "ntext", "sysname", "uniqueidentifier" };

        string ColumnDef(ColumnDefinition c, string sql, out bool identity)
        {
            identity = c.IdentityOptions != null;
            var sb = new StringBuilder(Rewriter.Quote(c.ColumnIdentifier.Value) + " ");
            var type = System.Text.RegularExpressions.Regex.Replace(Rewriter.Text(c.DataType, sql).Replace("[", "").Replace("]", ""), @"\(\s*max\s*\)", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase);
            sb.Append(type);
            if (IsDateType(c)) sb.Append(" TEXT");
            if (Texts.Any(x => type.StartsWith(x, StringComparison.OrdinalIgnoreCase) && (type.Length == x.Length || !char.IsLetter(type[x.Length]))))
                sb.Append(" COLLATE NOCASE");
            return sb.ToString();
        }

        static bool IsDateType(ColumnDefinition c) =>
            (c.DataType as SqlDataTypeReference)?.SqlDataTypeOption is SqlDataTypeOption.DateTime or SqlDataTypeOption.Date or SqlDataTypeOption.SmallDateTime or SqlDataTypeOption.DateTime2;

        static bool IsBit(ColumnDefinition c) => (c.DataType as SqlDataTypeReference)?.SqlDataTypeOption == SqlDataTypeOption.Bit;

        /// <summary>Datetime values are kept as text in one sortable form, bits as 0/1; these triggers
        /// bring values written in other forms ('20260110', '2026/1/10', 'True') into it, as SQL
        /// Server converts them on write.</summary>
        static IEnumerable<string> WriteTriggers(ColumnDefinition cd, string table)
        {
            string col = cd.ColumnIdentifier.Value, t = Rewriter.Quote(table), c = Rewriter.Quote(col);
            string when = IsDateType(cd) ? "typeof(NEW." + c + ") = 'text' AND NEW." + c + " NOT GLOB '[0-9][0-9][0-9][0-9]-[0-9][0-9]-[0-9][0-9] [0-9][0-9]:[0-9][0-9]:[0-9][0-9].[0-9][0-9][0-9]'"
                : IsBit(cd) ? "typeof(NEW." + c + ") = 'text'" : null;
            if (when == null) yield break;
            foreach (var ev in new[] { "INSERT", "UPDATE OF " + c })
                yield return "CREATE TRIGGER " + Rewriter.Quote(table + "_" + col + "_" + ev.Split(' ')[0].ToLowerInvariant()) + " AFTER " + ev + " ON " + t +
                    " WHEN " + when + " BEGIN UPDATE " + t + " SET " + c + " = tsql_convert('" + (IsBit(cd) ? "bit" : "datetime") + "', NEW." + c + ") WHERE rowid = NEW.rowid; END";
        }

        void CreateTable(CreateTableStatement ct, string sql)
        {
            var name = ct.SchemaObjectName.BaseIdentifier.Value;
            var defs = ct.Definition;
            var pk = defs.TableConstraints.OfType<UniqueConstraintDefinition>().FirstOrDefault(u => u.IsPrimaryKey)?
                .Columns.Select(c => c.Column.MultiPartIdentifier.Identifiers.Last().Value).ToList() ?? new List<string>();
            foreach (var c in defs.ColumnDefinitions)
                if (c.Constraints.OfType<UniqueConstraintDefinition>().Any(u => u.IsPrimaryKey)) pk = new List<string> { c.ColumnIdentifier.Value };
            var parts = new List<string>(); var triggers = new List<string>();
            foreach (var c in defs.ColumnDefinitions)
            {
                var def = ColumnDef(c, sql, out bool identity);
                var col = c.ColumnIdentifier.Value;
                if (identity && pk.Count == 1 && pk[0].Equals(col, StringComparison.OrdinalIgnoreCase))
                {
                    def = Rewriter.Quote(col) + " INTEGER PRIMARY KEY AUTOINCREMENT";
                    pk.Clear();
                }
                parts.Add(def);
                triggers.AddRange(WriteTriggers(c, name));
            }
            if (pk.Count > 0) parts.Add("PRIMARY KEY (" + string.Join(", ", pk.Select(Rewriter.Quote)) + ")");
            Engine.Exec(con, "CREATE TABLE " + Rewriter.Quote(name) + " (" + string.Join(", ", parts) + ")");
            foreach (var tr in triggers) Engine.Exec(con, tr);
            Done(0);
        }

        // ---- procedures ----

        string Proc(string name)
        {
            using var cmd = con.CreateCommand();
            cmd.CommandText = "SELECT def FROM __procs WHERE name=@n";
            cmd.Parameters.AddWithValue("@n", name);
            return cmd.ExecuteScalar() as string;
        }

        /// <summary>Runs a stored procedure that is the request itself (its reply ends with RETURNSTATUS and DONEPROC).</summary>
        bool Call(string name, List<(string name, object value)> args)
        {
            name = name.Replace("[", "").Replace("]", "").Split('.').Last();
            var def = Proc(name) ?? throw new SqlError(2812, "Could not find stored procedure '" + name + "'.");
            var script = new TSql160Parser(true).Parse(new StringReader(def), out _) as TSqlScript;
            var p = script.Batches[0].Statements[0] as ProcedureStatementBody;
            for (int i = 0; i < p.Parameters.Count; i++)
            {
                var pn = p.Parameters[i].VariableName.Value;
                var a = args.FirstOrDefault(x => pn.Equals(x.name, StringComparison.OrdinalIgnoreCase));
                if (a.name == null && i < args.Count && args[i].name == null) a = args[i];
                if (a.name == null && a.value == null && !(i < args.Count && args[i].name == null))
                    vars[pn] = p.Parameters[i].Value != null ? Eval(p.Parameters[i].Value, def) : null;
                else vars[pn] = a.value;
            }
            try { foreach (var st in p.StatementList.Statements) Statement(st, def); }
            catch (SqliteException e) { var (n, m) = Map(e); Fail(n, 16, m); return false; }
            return true;
        }

        // ---- running SQL on SQLite ----

        SqliteCommand Command(string sql)
        {
            if (System.Text.RegularExpressions.Regex.IsMatch(sql, @"\bsys""?\s*\.", System.Text.RegularExpressions.RegexOptions.IgnoreCase)) Engine.RefreshSys(con);
            var cmd = con.CreateCommand();
            cmd.CommandText = sql;
            foreach (System.Text.RegularExpressions.Match m in System.Text.RegularExpressions.Regex.Matches(sql, @"(?<![@\w])@\w+"))
                if (vars.TryGetValue(m.Value, out var v) && !cmd.Parameters.Contains(m.Value)) cmd.Parameters.AddWithValue(m.Value, Bind(v));
            return cmd;
        }

        /// <summary>
        /// Decimals are bound as doubles, so digits beyond double precision are lost, unlike SQL
        /// Server's exact decimal storage.
        /// </summary>
        static object Bind(object v) => v switch
        {
            null => DBNull.Value,
            bool b => b ? 1L : 0L,
            decimal d => (double)d,
            DateTime d => d.ToString(Engine.DateFormat, Engine.Inv),
            _ => v,
        };

        int Exec(string sql, params (string, object)[] ps)
        {
            using var cmd = con.CreateCommand();
            cmd.CommandText = sql;
            foreach (var (n, v) in ps) cmd.Parameters.AddWithValue(n, v);
            return cmd.ExecuteNonQuery();
        }

        object Eval(ScalarExpression e, string sql) => Eval(Rewriter.Rw(e, sql));

        object Eval(string expr)
        {
            var rows = Query("SELECT " + expr).rows;
            return rows.Count > 0 ? rows[0][0] : null;
        }

        (List<(string name, string decl)> cols, List<object[]> rows) Query(string sql)
        {
            using var cmd = Command(sql);
            using var r = cmd.ExecuteReader();
            var cols = new List<(string, string)>();
            for (int i = 0; i < r.FieldCount; i++)
            {
                string decl = "";
                try { decl = r.GetDataTypeName(i); } catch (InvalidOperationException) { }
                cols.Add((r.GetName(i), decl.Split(' ')[0].ToLowerInvariant()));
            }
            var rows = new List<object[]>();
            while (r.Read())
            {
                var row = new object[r.FieldCount];
                for (int i = 0; i < row.Length; i++) row[i] = r.IsDBNull(i) ? null : r.GetValue(i);
                rows.Add(row);
            }
            return (cols, rows);
        }

        void NonQuery(string sql, ushort cmdType)
        {
            using var cmd = Command(sql);
            using var r = cmd.ExecuteReader();
            if (r.FieldCount > 0) { r.Close(); Result(sql); return; }
            int n = r.RecordsAffected;
            if (cmdType == 0) Done(0); else DoneCount(cmdType, n);
        }

        void Done(ushort cmdType) => t.Done(done, Tokens.More, cmdType, 0);
        void DoneCount(ushort cmdType, long n) => t.Done(done, Tokens.More | Tokens.Count, cmdType, n);

        static readonly string[] IntTypes = { "int", "smallint", "tinyint" };

        /// <summary>Per result column: whether SQL Server leaves it unnamed (an expression without an
        /// alias), and its type as far as the expression shows it (used when no row shows it).</summary>
        static (bool unnamed, Col? hint)[] Unnamed(SelectStatement s)
        {
            var q = s.QueryExpression;
            while (q is BinaryQueryExpression bq) q = bq.FirstQueryExpression;
            while (q is QueryParenthesisExpression pq) q = pq.QueryExpression;
            if (!(q is QuerySpecification qs) || qs.SelectElements.Any(e => !(e is SelectScalarExpression))) return null;
            return qs.SelectElements.Cast<SelectScalarExpression>().Select(e => (e.ColumnName == null && !(e.Expression is ColumnReferenceExpression), Hint(e.Expression))).ToArray();
        }

        static Col? TypeHint(DataTypeReference d)
        {
            var n = (d as SqlDataTypeReference)?.SqlDataTypeOption.ToString().ToLowerInvariant() ?? "";
            return n.Contains("char") || n.Contains("text") ? Col.NVarChar : n.Contains("date") ? Col.DateTime : n is "decimal" or "numeric" or "money" ? Col.Decimal :
                n is "float" or "real" ? Col.Float : n == "bit" ? Col.Bit : n == "bigint" ? Col.BigInt : n.Contains("int") ? Col.Int : null;
        }

        static Col? Hint(ScalarExpression e) => e switch
        {
            StringLiteral => Col.NVarChar,
            ConvertCall c => TypeHint(c.DataType),
            CastCall c => TypeHint(c.DataType),
            ParenthesisExpression p => Hint(p.Expression),
            BinaryExpression b when b.BinaryExpressionType == BinaryExpressionType.Add =>
                Hint(b.FirstExpression) == Col.NVarChar || Hint(b.SecondExpression) == Col.NVarChar ? Col.NVarChar : null,
            SearchedCaseExpression c => Hint(c.WhenClauses[0].ThenExpression) ?? (c.ElseExpression != null ? Hint(c.ElseExpression) : null),
            FunctionCall f when f.Parameters.Count > 0 && f.FunctionName.Value.ToLowerInvariant() is "isnull" or "coalesce" => Hint(f.Parameters[0]),
            _ => null,
        };

        void Result(string sql, (bool unnamed, Col? hint)[] info = null)
        {
            var (cols, rows) = Query(sql);
            var meta = new List<(string name, Col type, byte scale, bool big)>();
            for (int i = 0; i < cols.Count; i++)
            {
                var values = rows.Select(r => r[i]).Where(v => v != null).ToList();
                var decl = cols[i].decl;
                Col type;
                if (IntTypes.Contains(decl)) type = values.All(v => !(v is long l) || (l >= int.MinValue && l <= int.MaxValue)) ? Col.Int : Col.BigInt;
                else if (decl == "bigint") type = Col.BigInt;
                else if (decl == "bit") type = Col.Bit;
                else if (decl is "decimal" or "numeric" or "money" or "smallmoney") type = Col.Decimal;
                else if (decl is "float" or "double") type = Col.Float;
                else if (decl is "datetime" or "date" or "smalldatetime" or "datetime2" or "datetimeoffset") type = Col.DateTime;
                else if (decl is "char" or "varchar" or "nchar" or "nvarchar" or "ntext" or "sysname" or "uniqueidentifier" or "xml") type = Col.NVarChar;
                else if (decl is "image" or "varbinary" or "binary") type = Col.Binary;
                else if (values.Count == 0) type = info != null && i < info.Length && info[i].hint != null ? info[i].hint.Value : decl == "text" ? Col.NVarChar : Col.Int;
                else if (values.All(v => v is string s && s.Length == 23 && Engine.IsDate(s))) type = Col.DateTime;
                else if (values.Any(v => v is string)) type = Col.NVarChar;
                else if (values.Any(v => v is byte[])) type = Col.Binary;
                else if (values.Any(v => v is double)) type = Col.Float;
                else type = values.All(v => (long)v >= int.MinValue && (long)v <= int.MaxValue) ? Col.Int : Col.BigInt;
                byte scale = 0;
                var conv = values.Select(v => To(type, v)).ToList();
                // The decimal scale comes from the returned values and is capped at 10, while SQL
                // Server sends the column's declared scale.
                if (type == Col.Decimal)
                    foreach (decimal d in conv.Where(v => v != null))
                        scale = (byte)Math.Min(10, Math.Max(scale, (decimal.GetBits(d / 1.0000000000000000000000000000m)[3] >> 16) & 0xFF));
                bool big = (type == Col.NVarChar || type == Col.Binary) && values.Any(v => (v is string s ? s.Length * 2 : v is byte[] b ? b.Length : 0) > 8000);
                if (type == Col.Binary) big = true;
                meta.Add((info != null && i < info.Length && info[i].unnamed ? "" : cols[i].name, type, scale, big));
            }
            t.ColMetaData(meta);
            foreach (var row in rows)
            {
                t.W.Write((byte)0xD1);
                for (int i = 0; i < meta.Count; i++) t.Value(meta[i].type, meta[i].scale, meta[i].big, To(meta[i].type, row[i]));
            }
            DoneCount(0xC1, rows.Count);
        }

        /// <summary>A SQLite value as the .NET type that the column is sent as.</summary>
        static object To(Col type, object v)
        {
            if (v == null) return null;
            var inv = Engine.Inv;
            switch (type)
            {
                case Col.Int: return v is string s1 ? (int.TryParse(s1, out var i) ? i : null) : Convert.ToInt32(v, inv);
                case Col.BigInt: return v is string s2 ? (long.TryParse(s2, out var l) ? l : null) : Convert.ToInt64(v, inv);
                case Col.Bit: return v is string s3 ? (s3 == "1" || s3.Equals("true", StringComparison.OrdinalIgnoreCase)) : Convert.ToDouble(v, inv) != 0;
                case Col.Float: return v is string s4 ? (double.TryParse(s4, NumberStyles.Float, inv, out var f) ? f : null) : Convert.ToDouble(v, inv);
                case Col.Decimal:
                    if (v is string s5) return decimal.TryParse(s5, NumberStyles.Float, inv, out var m) ? m : null;
                    if (v is double dd) return (decimal)dd;
                    return Convert.ToDecimal(v, inv);
                case Col.DateTime: return Engine.ToDate(v);
                case Col.NVarChar: return v is double x ? x.ToString("0.############", inv) : v is byte[] b ? Encoding.UTF8.GetString(b) : Convert.ToString(v, inv);
                default: return v is string s6 ? Encoding.UTF8.GetBytes(s6) : v as byte[];
            }
        }
    }
}
