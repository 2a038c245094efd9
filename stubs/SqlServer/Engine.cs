// STAND-IN: part of the small SQL Server replacement (see Program.cs). This file hands the T-SQL it
// receives to SQLite (Mono.Data.Sqlite): one database file per catalog, stored procedures kept in a
// table of each database, the T-SQL the project's scripts and given SQL use turned into SQLite's
// dialect, and SQLite's errors turned into SQL Server's numbers and messages. Every result comes
// from SQLite running the statement.
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace SqlServerStandIn
{
    public class SqlError : Exception
    {
        public readonly int Number;
        public readonly byte State = 1, Class = 16;
        public string Procedure;
        public SqlError(int number, string message, byte cls = 16) : base(message) { Number = number; Class = cls; }
    }

    public enum ColumnKind { Int, Bit, Float, DateTime, Text, Binary }

    public class Column
    {
        public string Name;
        public ColumnKind Kind;
        public int Size;  // bytes for Int/Float; for Text 8000 or 0 for (max)
    }

    public class Result
    {
        public List<Column> Columns;  // null: a statement without a result set
        public List<object[]> Rows = new List<object[]>();
        public long RowsAffected;
    }

    public class Engine
    {
        private const string TypePrefix = "tsql_";
        private readonly string dataFolder;
        private readonly Dictionary<string, SqliteConnection> catalogs = new Dictionary<string, SqliteConnection>(StringComparer.OrdinalIgnoreCase);
        private readonly object gate = new object();

        public Engine(string dataFolder)
        {
            this.dataFolder = dataFolder;
            Directory.CreateDirectory(dataFolder);
        }

        /// <summary>Creates the catalog when its file is new and runs its schema scripts (T-SQL, batches split on GO).</summary>
        public void CreateCatalog(string name, IEnumerable<string> scripts)
        {
            string file = Path.Combine(dataFolder, name + ".sqlite");
            if (File.Exists(file)) return;
            OpenCatalog(name);
            foreach (string script in scripts)
                foreach (string batch in Regex.Split(File.ReadAllText(script), @"^\s*GO\s*$", RegexOptions.Multiline | RegexOptions.IgnoreCase))
                    if (batch.Trim().Length > 0) ExecuteBatch(name, batch, new List<SqlValue>());
        }

        public SqliteConnection OpenCatalog(string name)
        {
            lock (gate)
            {
                SqliteConnection c;
                if (catalogs.TryGetValue(name, out c)) return c;
                if (name.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0)
                    throw new SqlError(4060, "Cannot open database \"" + name + "\" requested by the login. The login failed.", 11);
                // Any name without invalid file-name characters opens its own database file,
                // creating it if needed. A catalog that was never created therefore comes back as
                // an empty database, unlike SQL Server, which fails the login with error 4060 when
                // the database does not exist.
                c = new SqliteConnection("Data Source=" + Path.Combine(dataFolder, name + ".sqlite"));
                c.Open();
                Run(c, "CREATE TABLE IF NOT EXISTS __procs (name TEXT PRIMARY KEY COLLATE NOCASE, params TEXT, body TEXT)", null);
                catalogs[name] = c;
                return c;
            }
        }

        // ---------- batches ----------

        public List<Result> ExecuteBatch(string catalog, string sql, List<SqlValue> args)
        {
            // One lock guards every catalog, so batches and procedure calls run strictly one at a
            // time, unlike SQL Server, which runs separate sessions concurrently.
            lock (gate)
            {
                var c = OpenCatalog(catalog);
                var vars = args.Where(a => a.Name.Length > 0).ToDictionary(a => a.Name.StartsWith("@") ? a.Name : "@" + a.Name, a => a.Value, StringComparer.OrdinalIgnoreCase);
                var m = Regex.Match(sql, @"^\s*CREATE\s+PROC(EDURE)?\s+([\[\]\w\.]+)\s*(.*?)\bAS\b(.*)$", RegexOptions.Singleline | RegexOptions.IgnoreCase);
                if (m.Success)
                {
                    string body = Regex.Replace(m.Groups[4].Value.Trim(), @"^BEGIN\b(.*)\bEND\s*;?$", "$1", RegexOptions.Singleline | RegexOptions.IgnoreCase);
                    // A procedure of the same name is silently replaced, unlike SQL Server, which
                    // rejects a second CREATE PROCEDURE with error 2714. The body is stored as
                    // text without being parsed, so its syntax errors only appear when it is
                    // called, whereas SQL Server reports them at CREATE time.
                    Run(c, "INSERT OR REPLACE INTO __procs (name, params, body) VALUES (@n, @p, @b)",
                        new Dictionary<string, object> { { "@n", Unqualify(m.Groups[2].Value) }, { "@p", Regex.Replace(m.Groups[3].Value.Trim(), @"^\((.*)\)$", "$1", RegexOptions.Singleline) }, { "@b", body } });
                    return new List<Result>();
                }
                var results = new List<Result>();
                foreach (string statement in SplitStatements(sql))
                {
                    var call = ProcedureCall(c, statement);
                    if (call != null) results.AddRange(CallProcedure(c, call.Item1, call.Item2, vars));
                    else
                    {
                        var r = Execute(c, statement, vars);
                        if (r != null) results.Add(r);
                    }
                }
                return results;
            }
        }

        /// <summary>An RPC call of a stored procedure, arguments by name or by position.</summary>
        public List<Result> CallProcedure(string catalog, string name, List<SqlValue> args)
        {
            lock (gate)
            {
                var c = OpenCatalog(catalog);
                var list = args.Select(a => Tuple.Create(a.Name.Length == 0 ? null : (a.Name.StartsWith("@") ? a.Name : "@" + a.Name), (object)a)).ToList();
                return CallProcedure(c, Unqualify(name), list, new Dictionary<string, object>());
            }
        }

        /// <summary>"[EXEC] name arg, @named = arg, ..." where the name is a stored procedure; null otherwise.</summary>
        private static Tuple<string, List<Tuple<string, object>>> ProcedureCall(SqliteConnection c, string statement)
        {
            var m = Regex.Match(statement, @"^\s*(EXEC(UTE)?\s+)?([\[\]\w\.]+)(\s+(.*))?$", RegexOptions.Singleline | RegexOptions.IgnoreCase);
            if (!m.Success) return null;
            string name = Unqualify(m.Groups[3].Value);
            // Without EXEC, a statement counts as a call when its first word names a stored
            // procedure, wherever it stands in the batch; SQL Server accepts the EXEC-less form
            // only as the first statement of a batch.
            if (!m.Groups[1].Success && Scalar(c, "SELECT COUNT(*) FROM __procs WHERE name = @n", name) == 0) return null;
            var args = new List<Tuple<string, object>>();
            foreach (string raw in SplitTopLevel(m.Groups[5].Value, ','))
            {
                string a = raw.Trim();
                if (a.Length == 0) continue;
                var named = Regex.Match(a, @"^(@\w+)\s*=\s*(.*)$", RegexOptions.Singleline);
                args.Add(named.Success ? Tuple.Create(named.Groups[1].Value, (object)new Literal(named.Groups[2].Value)) : Tuple.Create((string)null, (object)new Literal(a)));
            }
            return Tuple.Create(name, args);
        }

        private class Literal { public readonly string Text; public Literal(string t) { Text = t.Trim(); } }

        private List<Result> CallProcedure(SqliteConnection c, string name, List<Tuple<string, object>> args, Dictionary<string, object> vars)
        {
            string paramText = null, body = null;
            using (var cmd = new SqliteCommand("SELECT params, body FROM __procs WHERE name = @n", c))
            {
                cmd.Parameters.AddWithValue("@n", name);
                using (var r = cmd.ExecuteReader())
                    if (r.Read()) { paramText = r.GetString(0); body = r.GetString(1); }
            }
            if (body == null) throw new SqlError(2812, "Could not find stored procedure '" + name + "'.");
            var declared = SplitTopLevel(paramText, ',').Where(s => s.Trim().Length > 0).Select(s =>
                Regex.Match(s.Trim(), @"^(@\w+)\s+(?:AS\s+)?([\w]+(?:\s*\([^)]*\))?)(?:\s*=\s*(.*?))?(\s+OUT(PUT)?)?$", RegexOptions.IgnoreCase | RegexOptions.Singleline)).ToList();
            var values = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            for (int i = 0; i < args.Count; i++)
            {
                string target = args[i].Item1;
                if (target == null)
                {
                    if (i >= declared.Count) throw new SqlError(8144, "Procedure or function " + name + " has too many arguments specified.");
                    target = declared[i].Groups[1].Value;
                }
                var d = declared.FirstOrDefault(x => string.Equals(x.Groups[1].Value, target, StringComparison.OrdinalIgnoreCase));
                if (d == null) throw new SqlError(8145, target + " is not a parameter for procedure " + name + ".");
                object raw = args[i].Item2;
                object value = raw is Literal ? Evaluate(((Literal)raw).Text, vars) : ((SqlValue)raw).Value;
                values[target] = Coerce(value, d.Groups[2].Value, raw is SqlValue ? ((SqlValue)raw).TypeName : "nvarchar");
            }
            foreach (var d in declared)
            {
                string p = d.Groups[1].Value;
                if (values.ContainsKey(p)) continue;
                if (!d.Groups[3].Success)
                    throw new SqlError(201, "Procedure or function '" + name + "' expects parameter '" + p + "', which was not supplied.") { Procedure = name };
                values[p] = Coerce(Evaluate(d.Groups[3].Value.Trim(), vars), d.Groups[2].Value, "nvarchar");
            }
            Result last = null;
            long affected = 0;
            try
            {
                foreach (string statement in SplitStatements(body))
                {
                    var r = Execute(c, statement, values);
                    if (r == null) continue;
                    if (r.Columns != null) last = r;
                    else affected += r.RowsAffected;
                }
            }
            catch (SqlError e)
            {
                // the first error ends the procedure and rolls back the transaction it began (SET XACT_ABORT ON)
                e.Procedure = name;
                try { Run(c, "ROLLBACK", null); } catch (SqliteException) { }
                throw;
            }
            // Only the last result set of the body is returned, and the values of OUTPUT
            // parameters are never sent back. SQL Server returns every result set a procedure
            // produces and the final values of its OUTPUT parameters.
            return new List<Result> { last ?? new Result { RowsAffected = affected } };
        }

        private static object Evaluate(string literal, Dictionary<string, object> vars)
        {
            if (literal.StartsWith("@"))
            {
                object v;
                if (!vars.TryGetValue(literal, out v)) throw new SqlError(137, "Must declare the scalar variable \"" + literal + "\".", 15);
                return v;
            }
            if (Regex.IsMatch(literal, @"^N?'", RegexOptions.IgnoreCase))
                return literal.Substring(literal.IndexOf('\'') + 1, literal.Length - literal.IndexOf('\'') - 2).Replace("''", "'");
            if (string.Equals(literal, "NULL", StringComparison.OrdinalIgnoreCase)) return null;
            long l;
            if (long.TryParse(literal, NumberStyles.Integer, CultureInfo.InvariantCulture, out l)) return l;
            double d;
            if (double.TryParse(literal, NumberStyles.Float, CultureInfo.InvariantCulture, out d)) return d;
            throw new SqlError(102, "Incorrect syntax near '" + literal + "'.", 15);
        }

        /// <summary>Converts an argument to the declared parameter type, as SQL Server does on the call.</summary>
        private static object Coerce(object value, string type, string fromType)
        {
            if (value == null || value is DBNull) return null;
            string t = Regex.Replace(type.ToLowerInvariant(), @"\s*\(.*$", "");
            string s = value as string;
            try
            {
                switch (t)
                {
                    case "int": case "smallint": case "tinyint": case "bigint":
                        if (s != null) return s.Trim().Length == 0 ? 0L : long.Parse(s.Trim(), CultureInfo.InvariantCulture);
                        return Convert.ToInt64(Math.Truncate(Convert.ToDouble(value, CultureInfo.InvariantCulture)));
                    case "bit":
                        if (s != null) return string.Equals(s.Trim(), "true", StringComparison.OrdinalIgnoreCase) ? 1L : string.Equals(s.Trim(), "false", StringComparison.OrdinalIgnoreCase) ? 0L : (double.Parse(s, CultureInfo.InvariantCulture) != 0 ? 1L : 0L);
                        return Convert.ToDouble(value, CultureInfo.InvariantCulture) != 0 ? 1L : 0L;
                    case "real": case "float": case "decimal": case "numeric": case "money":
                        return s != null ? double.Parse(s.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture) : Convert.ToDouble(value, CultureInfo.InvariantCulture);
                    case "datetime": case "smalldatetime": case "date":
                        return ToDbValue(s != null ? ParseDate(s) : (DateTime)value);
                    case "varbinary": case "binary": case "image":
                        return value as byte[] ?? Encoding.UTF8.GetBytes(Convert.ToString(value, CultureInfo.InvariantCulture));
                    default:
                        return value is byte[] ? value : Convert.ToString(ToDbValue(value), CultureInfo.InvariantCulture);
                }
            }
            catch (FormatException)
            {
                throw new SqlError(8114, "Error converting data type " + fromType + " to " + t + ".");
            }
            catch (OverflowException)
            {
                throw new SqlError(8115, "Arithmetic overflow error converting " + fromType + " to data type " + t + ".");
            }
        }

        private static DateTime ParseDate(string s)
        {
            DateTime d;
            if (DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, out d) || DateTime.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.None, out d)) return d;
            throw new FormatException();
        }

        private static object ToDbValue(object v)
        {
            if (v == null) return DBNull.Value;
            if (v is DateTime) return ((DateTime)v).ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture);
            return v;
        }

        // ---------- one statement ----------

        private Result Execute(SqliteConnection c, string statement, Dictionary<string, object> vars)
        {
            string sql = Translate(statement);
            if (sql == null) return null;
            using (var cmd = new SqliteCommand(sql, c))
            {
                foreach (Match p in Regex.Matches(StripStrings(sql), @"@\w+"))
                {
                    if (cmd.Parameters.Contains(p.Value)) continue;
                    object v;
                    if (!vars.TryGetValue(p.Value, out v)) throw new SqlError(137, "Must declare the scalar variable \"" + p.Value + "\".", 15);
                    cmd.Parameters.AddWithValue(p.Value, ToDbValue(v));
                }
                try
                {
                    using (var r = cmd.ExecuteReader())
                    {
                        if (r.FieldCount == 0) return new Result { RowsAffected = Math.Max(0, r.RecordsAffected) };
                        var result = new Result();
                        var declared = Enumerable.Range(0, r.FieldCount).Select(i => r.GetDataTypeName(i) ?? "").ToArray();
                        while (r.Read())
                        {
                            var row = new object[r.FieldCount];
                            for (int i = 0; i < row.Length; i++) row[i] = r.IsDBNull(i) ? null : r.GetValue(i);
                            result.Rows.Add(row);
                        }
                        bool select = Regex.IsMatch(sql, @"^\s*(SELECT|WITH|VALUES)\b", RegexOptions.IgnoreCase);
                        if (!select) return new Result { RowsAffected = Math.Max(0, r.RecordsAffected) };
                        result.Columns = Enumerable.Range(0, r.FieldCount).Select(i => Describe(r.GetName(i), declared[i], result.Rows, i)).ToList();
                        return result;
                    }
                }
                catch (SqliteException e)
                {
                    throw Map(c, e);
                }
            }
        }

        /// <summary>The SQL Server type of a result column: from the declared T-SQL type, else from the values.</summary>
        private static Column Describe(string name, string declared, List<object[]> rows, int i)
        {
            var col = new Column { Name = name };
            string t = declared.ToLowerInvariant();
            t = t.StartsWith(TypePrefix) ? Regex.Replace(t.Substring(TypePrefix.Length), @"\s*\(.*$", "") : t == "integer" ? "int" : "";
            var values = rows.Select(r => r[i]).Where(v => v != null).ToList();
            // A column with no declared type, such as an expression, takes its type from the
            // values returned: all whole numbers give bigint, whole numbers mixed with fractions
            // give float, and anything else gives nvarchar, so an empty or all-null result reports
            // nvarchar. SQL Server instead derives the type from the expression itself.
            if (t.Length == 0)
            {
                if (values.Count > 0 && values.All(v => v is long)) t = "bigint";
                else if (values.Count > 0 && values.All(v => v is long || v is double)) t = "float";
                else if (values.Count > 0 && values.All(v => v is byte[])) t = "varbinary";
                else t = "nvarchar";
            }
            switch (t)
            {
                case "tinyint": col.Kind = ColumnKind.Int; col.Size = 1; break;
                case "smallint": col.Kind = ColumnKind.Int; col.Size = 2; break;
                case "int": case "bigint":
                    col.Kind = ColumnKind.Int;
                    col.Size = t == "int" || values.All(v => { long l; return v is long && (l = (long)v) >= int.MinValue && l <= int.MaxValue; }) ? 4 : 8;
                    break;
                case "bit": col.Kind = ColumnKind.Bit; break;
                case "real": col.Kind = ColumnKind.Float; col.Size = 4; break;
                case "float": case "decimal": case "numeric": case "money": col.Kind = ColumnKind.Float; col.Size = 8; break;
                case "datetime": case "smalldatetime": case "date":
                    col.Kind = ColumnKind.DateTime;
                    foreach (var row in rows)
                    {
                        if (row[i] == null || row[i] is DateTime) continue;
                        DateTime d;
                        if (DateTime.TryParse(Convert.ToString(row[i], CultureInfo.InvariantCulture), CultureInfo.InvariantCulture, DateTimeStyles.None, out d)) row[i] = d;
                        else { col.Kind = ColumnKind.Text; col.Size = 0; return col; }
                    }
                    break;
                case "varbinary": case "binary": case "image": col.Kind = ColumnKind.Binary; break;
                default:
                    col.Kind = ColumnKind.Text;
                    // The text size comes from the values returned, not from the column's declared
                    // length: any value longer than 4000 characters reports (max), otherwise 8000.
                    // SQL Server reports the column's declared type and length.
                    col.Size = values.Any(v => Convert.ToString(v, CultureInfo.InvariantCulture).Length > 4000) ? 0 : 8000;
                    break;
            }
            if (col.Kind == ColumnKind.Int || col.Kind == ColumnKind.Float || col.Kind == ColumnKind.Bit)
            {
                foreach (var row in rows)
                {
                    if (row[i] is string)
                    {
                        double d;
                        if (!double.TryParse((string)row[i], NumberStyles.Float, CultureInfo.InvariantCulture, out d))
                            throw new SqlError(245, "Conversion failed when converting the nvarchar value '" + row[i] + "' to data type " + t + ".");
                        row[i] = d;
                    }
                }
            }
            return col;
        }

        /// <summary>SQLite's errors as SQL Server reports them.</summary>
        private static SqlError Map(SqliteConnection c, SqliteException e)
        {
            string msg = e.Message;
            var m = Regex.Match(msg, @"UNIQUE constraint failed: (\w+)\.([\w, .]+)");
            if (m.Success)
            {
                string table = m.Groups[1].Value;
                var columns = m.Groups[2].Value.Split(',').Select(x => x.Trim().Split('.').Last()).ToList();
                string tableSql = Convert.ToString(ScalarObject(c, "SELECT sql FROM sqlite_master WHERE type = 'table' AND name = @n", table)) ?? "";
                foreach (Match k in Regex.Matches(tableSql, @"CONSTRAINT\s+\[?(\w+)\]?\s+(UNIQUE|PRIMARY\s+KEY)\s*\(([^)]*)\)", RegexOptions.IgnoreCase))
                {
                    var keyColumns = k.Groups[3].Value.Split(',').Select(x => x.Trim().Trim('[', ']').Split(' ')[0]).ToList();
                    if (keyColumns.Count == columns.Count && keyColumns.All(x => columns.Contains(x, StringComparer.OrdinalIgnoreCase)))
                        return new SqlError(2627, "Violation of " + (k.Groups[2].Value.ToUpperInvariant().StartsWith("UNIQUE") ? "UNIQUE KEY" : "PRIMARY KEY") +
                            " constraint '" + k.Groups[1].Value + "'. Cannot insert duplicate key in object 'dbo." + table + "'.", 14);
                }
                string index = Convert.ToString(ScalarObject(c, "SELECT name FROM sqlite_master WHERE type = 'index' AND tbl_name = @n AND sql IS NOT NULL", table));
                if (!string.IsNullOrEmpty(index))
                    return new SqlError(2601, "Cannot insert duplicate key row in object 'dbo." + table + "' with unique index '" + index + "'.", 14);
                return new SqlError(2627, "Violation of PRIMARY KEY constraint 'PK_" + table + "'. Cannot insert duplicate key in object 'dbo." + table + "'.", 14);
            }
            m = Regex.Match(msg, @"NOT NULL constraint failed: (\w+)\.(\w+)");
            if (m.Success)
                return new SqlError(515, "Cannot insert the value NULL into column '" + m.Groups[2].Value + "', table 'dbo." + m.Groups[1].Value + "'; column does not allow nulls. INSERT fails.");
            m = Regex.Match(msg, @"no such table: (\w+)");
            if (m.Success) return new SqlError(208, "Invalid object name '" + m.Groups[1].Value + "'.");
            m = Regex.Match(msg, @"no such column: ([\w.]+)");
            if (m.Success) return new SqlError(207, "Invalid column name '" + m.Groups[1].Value.Split('.').Last() + "'.");
            m = Regex.Match(msg, @"near ""([^""]*)"": syntax error");
            if (m.Success) return new SqlError(102, "Incorrect syntax near '" + m.Groups[1].Value + "'.", 15);
            // Any other SQLite error comes back as error 50000 carrying SQLite's own message,
            // where SQL Server would give its own error number and text.
            return new SqlError(50000, msg.Replace("\r", " ").Replace("\n", " "));
        }

        // ---------- T-SQL to SQLite ----------

        /// <summary>The SQLite form of one T-SQL statement; null for a statement with no effect here.</summary>
        private static string Translate(string statement)
        {
            string s = statement.Trim().TrimEnd(';').Trim();
            // SET NOCOUNT, ANSI_ options, QUOTED_IDENTIFIER and XACT_ABORT are dropped without
            // effect, so row counts are still reported under NOCOUNT ON, unlike SQL Server, where
            // these options change the session's behaviour.
            if (s.Length == 0 || Regex.IsMatch(s, @"^SET\s+(NOCOUNT|ANSI_\w+|QUOTED_IDENTIFIER|XACT_ABORT)\b", RegexOptions.IgnoreCase)) return null;
            var tran = Regex.Match(s, @"^(BEGIN|COMMIT|ROLLBACK)\s+TRAN(SACTION)?\b", RegexOptions.IgnoreCase);
            if (tran.Success) return tran.Groups[1].Value.ToUpperInvariant();
            s = Regex.Replace(s, @"\[dbo\]\.|\bdbo\.", "", RegexOptions.IgnoreCase);
            s = Regex.Replace(s, @"(?<![\w'])N'", "'");
            s = Regex.Replace(s, @"\bISNULL\s*\(", "IFNULL(", RegexOptions.IgnoreCase);
            s = Regex.Replace(s, @"\bGETDATE\s*\(\s*\)", "datetime('now','localtime')", RegexOptions.IgnoreCase);
            if (Regex.IsMatch(s, @"^CREATE\s+TABLE\b", RegexOptions.IgnoreCase))
            {
                s = Regex.Replace(s, @"\b(big)?int\s+IDENTITY\s*(\(\s*\d+\s*,\s*\d+\s*\))?(\s+NOT\s+NULL)?\s+PRIMARY\s+KEY(\s+(NON)?CLUSTERED)?", "INTEGER PRIMARY KEY AUTOINCREMENT", RegexOptions.IgnoreCase);
                s = Regex.Replace(s, @"\b(NON)?CLUSTERED\b", "", RegexOptions.IgnoreCase);
                s = Regex.Replace(s, @"(?<=[\s\]\(,])(n?varchar|n?char|n?text|varbinary|binary|image|bit|tinyint|smallint|int|bigint|real|float|decimal|numeric|money|datetime|smalldatetime|date|uniqueidentifier)\b(\s*\(\s*(\d+\s*(,\s*\d+\s*)?|max)\))?",
                    x => TypePrefix + x.Groups[1].Value.ToLowerInvariant() + (Regex.IsMatch(x.Groups[1].Value, "char|text", RegexOptions.IgnoreCase) ? " COLLATE NOCASE" : ""), RegexOptions.IgnoreCase);
            }
            return s;
        }

        private static string Unqualify(string name)
        {
            return name.Replace("[", "").Replace("]", "").Split('.').Last();
        }

        private static string StripStrings(string sql)
        {
            return Regex.Replace(sql, @"'([^']|'')*'", "''");
        }

        private static IEnumerable<string> SplitStatements(string sql)
        {
            return SplitTopLevel(Regex.Replace(sql, @"--[^\n]*", ""), ';').Where(s => s.Trim().Length > 0);
        }

        /// <summary>Splits on a separator outside quotes and brackets.</summary>
        private static List<string> SplitTopLevel(string text, char separator)
        {
            var parts = new List<string>();
            var current = new StringBuilder();
            int depth = 0;
            bool quoted = false;
            foreach (char ch in text)
            {
                if (ch == '\'') quoted = !quoted;
                else if (!quoted && ch == '(') depth++;
                else if (!quoted && ch == ')') depth--;
                if (ch == separator && !quoted && depth == 0) { parts.Add(current.ToString()); current.Clear(); }
                else current.Append(ch);
            }
            parts.Add(current.ToString());
            return parts;
        }

        private static void Run(SqliteConnection c, string sql, Dictionary<string, object> args)
        {
            using (var cmd = new SqliteCommand(sql, c))
            {
                if (args != null) foreach (var a in args) cmd.Parameters.AddWithValue(a.Key, a.Value);
                cmd.ExecuteNonQuery();
            }
        }

        private static long Scalar(SqliteConnection c, string sql, string name)
        {
            return Convert.ToInt64(ScalarObject(c, sql, name));
        }

        private static object ScalarObject(SqliteConnection c, string sql, string name)
        {
            using (var cmd = new SqliteCommand(sql, c))
            {
                cmd.Parameters.AddWithValue("@n", name);
                var v = cmd.ExecuteScalar();
                return v is DBNull ? null : v;
            }
        }
    }
}
