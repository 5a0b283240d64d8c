// Stands in for Microsoft SQL Server: the databases (one SQLite file each), T-SQL rewritten for
// SQLite, and the SQL Server functions that the rewritten SQL calls.
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;
using Microsoft.Data.Sqlite;
using Microsoft.SqlServer.TransactSql.ScriptDom;

namespace SqlServer
{
    /// <summary>A T-SQL error with SQL Server's number.</summary>
    public class SqlError : Exception
    {
        public int Number; public byte Class;
        public SqlError(int number, string msg, byte cls = 16) : base(msg) { Number = number; Class = cls; }
    }

    public static class Engine
    {
        public static readonly CultureInfo Inv = CultureInfo.InvariantCulture;
        public const string DateFormat = "yyyy-MM-dd HH:mm:ss.fff";

        static string FileOf(string db) => Path.Combine(Program.DataDir, db + ".db");

        /// <summary>The database's name as created, or null; names compare case-insensitively.</summary>
        public static string Find(string db)
        {
            if (db.Equals("master", StringComparison.OrdinalIgnoreCase)) return "master";
            return Databases().FirstOrDefault(n => n.Equals(db, StringComparison.OrdinalIgnoreCase));
        }

        public static List<string> Databases() =>
            Directory.GetFiles(Program.DataDir, "*.db").Select(f => Path.GetFileNameWithoutExtension(f)).ToList();

        public static SqliteConnection Open(string db)
        {
            var con = new SqliteConnection(new SqliteConnectionStringBuilder { DataSource = FileOf(db), Pooling = false, DefaultTimeout = 10 }.ToString());
            con.Open();
            Exec(con, "PRAGMA journal_mode=WAL; CREATE TABLE IF NOT EXISTS __procs(name TEXT PRIMARY KEY COLLATE NOCASE, def TEXT);" +
                "ATTACH ':memory:' AS sys; CREATE TABLE sys.databases(name TEXT COLLATE NOCASE, database_id INT);");
            Functions(con);
            return con;
        }

        public static void Exec(SqliteConnection con, string sql)
        {
            using var cmd = con.CreateCommand();
            cmd.CommandText = sql;
            cmd.ExecuteNonQuery();
        }

        /// <summary>Fills sys.databases before a statement that reads it.</summary>
        public static void RefreshSys(SqliteConnection con)
        {
            var sb = new StringBuilder("DELETE FROM sys.databases;");
            int id = 1;
            foreach (var n in new[] { "master", "tempdb", "model", "msdb" }.Concat(Databases().Where(d => d != "master")))
                sb.Append("INSERT INTO sys.databases VALUES('" + n.Replace("'", "''") + "'," + id++ + ");");
            Exec(con, sb.ToString());
        }

        static object NullIfDBNull(object o) => o is DBNull ? null : o;

        public static bool IsDate(string s) => Regex.IsMatch(s, @"^\d{4}-\d\d-\d\d( \d\d:\d\d(:\d\d(\.\d+)?)?)?$");

        public static DateTime? ToDate(object v)
        {
            if (v is string s && (DateTime.TryParseExact(s.Trim(), new[] { "yyyyMMdd", "yyyyMMdd HH:mm:ss", "yyyyMMdd HH:mm:ss.fff", "yyyyMMdd HH:mm" }, Inv, DateTimeStyles.None, out var d) ||
                DateTime.TryParse(s, Inv, DateTimeStyles.AllowWhiteSpaces, out d))) return d;
            // An integer between 17530101 and 99991231 is read as yyyyMMdd digits in this stub,
            // unlike SQL Server, which converts an int to datetime as a day count from its base
            // date.
            if (v is long l && l >= 17530101 && l <= 99991231) return ToDate(l.ToString());
            if ((v is long || v is double) && Math.Abs(System.Convert.ToDouble(v)) < 2958463) return new DateTime(1900, 1, 1).AddDays(System.Convert.ToDouble(v));
            return null;
        }

        static bool IsNumber(object v, out double d)
        {
            d = 0;
            if (v is long l) { d = l; return true; }
            if (v is double x) { d = x; return true; }
            return v is string s && double.TryParse(s.Trim(), NumberStyles.Float, Inv, out d);
        }

        /// <summary>T-SQL's + : strings concatenate, numbers add.</summary>
        static object Add(object a, object b)
        {
            a = NullIfDBNull(a); b = NullIfDBNull(b);
            if (a == null || b == null) return null;
            if (a is string sa && b is string sb) return sa + sb;
            if (a is string && IsDate((string)a) && IsNumber(b, out var days)) return ToDate(a).Value.AddDays(days).ToString(DateFormat, Inv);
            if (IsNumber(a, out var x) && IsNumber(b, out var y))
            {
                if (a is long la && b is long lb) return la + lb;
                if (a is string || b is string) return (x + y) % 1 == 0 ? (object)(long)(x + y) : x + y;
                return x + y;
            }
            return Str(a) + Str(b);
        }

        static string Str(object v) => v switch
        {
            null => null,
            double d => d.ToString("0.############", Inv),
            byte[] b => "0x" + System.Convert.ToHexString(b),
            _ => System.Convert.ToString(v, Inv),
        };

        static string Style0(DateTime d) =>
            d.ToString("MMM", Inv) + d.Day.ToString().PadLeft(3) + " " + d.Year + " " + (d.Hour % 12 == 0 ? 12 : d.Hour % 12).ToString().PadLeft(2) +
            ":" + d.ToString("mm", Inv) + (d.Hour < 12 ? "AM" : "PM");

        /// <summary>CONVERT(type, value[, style]) and CAST(value AS type).</summary>
        static object Convert(string type, object v, object style)
        {
            v = NullIfDBNull(v);
            if (v == null) return null;
            var m = Regex.Match(type.ToLowerInvariant(), @"^(\w+)\s*(?:\(\s*(\w+)\s*(?:,\s*(\d+))?\))?");
            string t = m.Groups[1].Value, len = m.Groups[2].Value;
            int st = style == null || style is DBNull ? 0 : System.Convert.ToInt32(style);
            switch (t)
            {
                case "char": case "varchar": case "nchar": case "nvarchar": case "text": case "ntext": case "sysname":
                    string s;
                    if (v is string vs && IsDate(vs) && ToDate(vs) is DateTime d)
                        s = st switch
                        {
                            101 => d.ToString("MM/dd/yyyy", Inv), 103 => d.ToString("dd/MM/yyyy", Inv), 111 => d.ToString("yyyy/MM/dd", Inv),
                            112 => d.ToString("yyyyMMdd", Inv), 23 => d.ToString("yyyy-MM-dd", Inv), 108 => d.ToString("HH:mm:ss", Inv),
                            120 => d.ToString("yyyy-MM-dd HH:mm:ss", Inv), 121 => d.ToString(DateFormat, Inv), _ => Style0(d),
                        };
                    else s = Str(v);
                    int n = len == "" ? 30 : len == "max" ? int.MaxValue : int.Parse(len);
                    return s.Length > n ? s.Substring(0, n) : s;
                case "int": case "bigint": case "smallint": case "tinyint":
                    if (v is string si && si.Trim().Length == 0) return 0L;
                    if (!IsNumber(v, out var i)) throw new SqlError(245, "Conversion failed when converting the value '" + v + "' to data type " + t + ".");
                    return (long)Math.Truncate(i);
                case "bit":
                    if (v is string sb2 && bool.TryParse(sb2, out var bv)) return bv ? 1L : 0L;
                    return IsNumber(v, out var b) ? (b != 0 ? 1L : 0L) : throw new SqlError(245, "Conversion failed when converting the value '" + v + "' to data type bit.");
                case "decimal": case "numeric": case "money": case "smallmoney": case "float": case "real":
                    if (!IsNumber(v, out var f)) throw new SqlError(8114, "Error converting data type " + v.GetType().Name + " to " + t + ".");
                    int scale = t == "decimal" || t == "numeric" ? (m.Groups[3].Success ? int.Parse(m.Groups[3].Value) : 0) : t.EndsWith("money") ? 4 : -1;
                    return scale >= 0 ? Math.Round(f, scale, MidpointRounding.AwayFromZero) : f;
                case "date":
                    // The date type keeps a midnight time part in this stub's text form, unlike
                    // SQL Server, whose date values have no time part.
                    return ToDate(v)?.Date.ToString(DateFormat, Inv);
                case "datetime": case "smalldatetime": case "datetime2":
                    // Every datetime type comes back as text to the millisecond in this stub,
                    // unlike SQL Server, where smalldatetime keeps only minutes and datetime2
                    // keeps finer fractions of a second.
                    return ToDate(v)?.ToString(DateFormat, Inv) ?? throw new SqlError(241, "Conversion failed when converting date and/or time from character string.");
                // Any other type name returns the value unchanged in this stub, with none of the
                // conversion or conversion errors that SQL Server applies.
                default: return v;
            }
        }

        static void Functions(SqliteConnection con)
        {
            con.CreateFunction<object, object, object>("tsql_add", Add, true);
            con.CreateFunction<string, object, object>("tsql_convert", (t, v) => Convert(t, v, null), true);
            con.CreateFunction<string, object, object, object>("tsql_convert", Convert, true);
        }
    }

    /// <summary>Rewrites one T-SQL fragment into SQLite's dialect by replacing parts of its text.</summary>
    public class Rewriter : TSqlFragmentVisitor
    {
        readonly string script; readonly TSqlFragment skipTop;
        readonly List<(int s, int e, string x)> edits = new();

        Rewriter(string script, TSqlFragment skipTop) { this.script = script; this.skipTop = skipTop; }

        public static int End(TSqlFragment f) => f.StartOffset + f.FragmentLength;
        public static string Text(TSqlFragment f, string script) => script.Substring(f.StartOffset, f.FragmentLength);
        public static string Quote(string name) => "\"" + name.Replace("\"", "\"\"") + "\"";

        public static string Rw(TSqlFragment f, string script, TSqlFragment skipTop = null)
        {
            var r = new Rewriter(script, skipTop);
            if (skipTop is QuerySpecification q) r.Rep(q.TopRowFilter.StartOffset, End(q.TopRowFilter), "");
            f.Accept(r);
            var sb = new StringBuilder();
            int at = f.StartOffset;
            foreach (var e in r.edits.OrderBy(e => e.s).ThenByDescending(e => e.e))
            {
                if (e.s < at) continue;
                sb.Append(script, at, e.s - at).Append(e.x);
                at = e.e;
            }
            return sb.Append(script, at, End(f) - at).ToString();
        }

        string Rw(TSqlFragment f) => Rw(f, script);
        void Rep(int s, int e, string x) => edits.Add((s, e, x.Length > 0 ? " " + x + " " : x));
        void Rep(TSqlFragment f, string x) => Rep(f.StartOffset, End(f), x);

        readonly HashSet<Identifier> functionNames = new();

        public override void Visit(Identifier n)
        {
            if (!functionNames.Contains(n) && !n.Value.StartsWith("@")) Rep(n, Quote(n.Value));
        }

        /// <summary>A date literal in one of SQL Server's unambiguous forms, in the stored form.</summary>
        static string DateLiteral(ScalarExpression e) =>
            e is StringLiteral l && Regex.IsMatch(l.Value, @"^(\d{8}|\d{4}[-/]\d\d?[-/]\d\d?)([ T]\d\d?:\d\d(:\d\d(\.\d+)?)?)?$") && Engine.ToDate(l.Value) is DateTime d
                ? "'" + d.ToString(Engine.DateFormat, Engine.Inv) + "'" : null;

        public override void Visit(StringLiteral n)
        {
            if (n.IsNational) Rep(n.StartOffset, n.StartOffset + 1, "");
        }

        public override void Visit(SchemaObjectName n)
        {
            var schema = n.SchemaIdentifier?.Value?.ToLowerInvariant();
            // Database and schema prefixes other than sys are dropped, so in this stub every
            // schema and any three-part name reach the same tables of the open file, unlike SQL
            // Server, where they name separate objects.
            if (n.BaseIdentifier != null && (n.DatabaseIdentifier != null || schema != null) && schema != "sys")
                Rep(n.StartOffset, n.BaseIdentifier.StartOffset, "");
        }

        public override void Visit(BooleanComparisonExpression n)
        {
            foreach (var side in new[] { n.FirstExpression, n.SecondExpression })
                if (side is StringLiteral l && (l.Value.Equals("true", StringComparison.OrdinalIgnoreCase) || l.Value.Equals("false", StringComparison.OrdinalIgnoreCase)))
                    Rep(l, l.Value.Equals("true", StringComparison.OrdinalIgnoreCase) ? "1" : "0");
                else if (!(n.FirstExpression is Literal && n.SecondExpression is Literal) && DateLiteral(side) is string x) Rep(side, x);
        }

        public override void Visit(BinaryExpression n)
        {
            if (n.BinaryExpressionType == BinaryExpressionType.Add)
                Rep(n, "tsql_add(" + Rw(n.FirstExpression) + ", " + Rw(n.SecondExpression) + ")");
        }

        public override void Visit(ConvertCall n) =>
            Rep(n, "tsql_convert('" + Text(n.DataType, script) + "', " + Rw(n.Parameter) + (n.Style != null ? ", " + Rw(n.Style) : "") + ")");
        public override void Visit(CastCall n) => Rep(n, "tsql_convert('" + Text(n.DataType, script) + "', " + Rw(n.Parameter) + ")");

        public override void Visit(FunctionCall n)
        {
            functionNames.Add(n.FunctionName);
            // ISNULL becomes SQLite's ifnull, which keeps each argument's own type, unlike SQL
            // Server's ISNULL, which returns the first argument's type.
            if (n.FunctionName.Value.Equals("ISNULL", StringComparison.OrdinalIgnoreCase)) Rep(n.FunctionName, "ifnull");
        }

        public override void Visit(QuerySpecification n)
        {
            // Only the TOP expression is kept, so TOP n PERCENT and WITH TIES both become a plain
            // LIMIT of n rows in this stub, unlike SQL Server.
            if (n.TopRowFilter != null && n != skipTop)
                Rep(n, Rw(n, script, n) + " LIMIT " + Rw(n.TopRowFilter.Expression));
        }

        public override void Visit(DeleteSpecification n)
        {
            var toks = n.ScriptTokenStream;
            int i = n.FirstTokenIndex + 1;
            while (i <= n.LastTokenIndex && (toks[i].TokenType == TSqlTokenType.WhiteSpace || toks[i].TokenType.ToString().Contains("Comment"))) i++;
            if (toks[i].TokenType != TSqlTokenType.From)
                Rep(toks[n.FirstTokenIndex].Offset, toks[n.FirstTokenIndex].Offset + 6, "DELETE FROM");
        }
    }
}
