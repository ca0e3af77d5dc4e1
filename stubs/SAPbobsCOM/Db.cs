// Stand-in for the ERP client's data API (SAPbobsCOM): the SQLite company database under it - one
// connection per company, SQL with '?' parameters, column types, values converted as the SDK gives
// them (text, int, double, date) and dates stored as 'yyyy-MM-dd' text.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using Mono.Data.Sqlite;

namespace SAPbobsCOM
{
    /// <summary>
    /// Keeps one SQLite connection for a company database, and every data-API object here reads and
    /// writes through it. Queries bind '?' placeholders in order. Read values are typed by each
    /// column's declared type into text, int, double or date; for a column with no declared type,
    /// the first non-null value decides. Writes pass through ToStored, so dates are kept as
    /// 'yyyy-MM-dd' text and enums and bools as integers. Column lists are cached per table and
    /// dropped after a statement with CREATE, ALTER or DROP at its start or after a semicolon,
    /// after a rolled-back unit and when a transaction ends. Atomic wraps work in a numbered
    /// savepoint that nests inside the company transaction, which End commits or rolls back. A new
    /// or table-less file gets its schema from the embedded SAPbobsCOM.schema.sql.
    /// </summary>
    internal enum ColKind { Text, Int, Double, Date }

    internal sealed class ColumnInfo
    {
        public string Name;
        public string DeclType;
        public ColKind Kind;
    }

    /// <summary>Rows read by a query: names, kinds and raw values (null for NULL).</summary>
    internal sealed class ResultSet
    {
        public List<string> Names = new List<string>();
        public ColKind[] Kinds = new ColKind[0];
        public List<object[]> Rows = new List<object[]>();
        public int RecordsAffected;

        public int IndexOf(string name)
        {
            for (int i = 0; i < Names.Count; i++)
                if (string.Equals(Names[i], name, StringComparison.OrdinalIgnoreCase)) return i;
            return -1;
        }
    }

    internal sealed class Db
    {
        internal static readonly DateTime NullDate = new DateTime(1899, 12, 30);
        readonly SqliteConnection conn;
        readonly Dictionary<string, List<ColumnInfo>> columnCache = new Dictionary<string, List<ColumnInfo>>(StringComparer.OrdinalIgnoreCase);
        int savepoints;

        internal string Path { get; }
        internal bool InTransaction { get; set; }

        internal Db(string path)
        {
            Path = path;
            bool isNew = !File.Exists(path);
            conn = new SqliteConnection("Data Source=" + path + ";Version=3;Journal Mode=WAL");
            conn.Open();
            Exec("PRAGMA busy_timeout = 10000");
            if (isNew || Convert.ToInt64(Scalar("SELECT COUNT(*) FROM sqlite_master WHERE type = 'table'")) == 0)
                CreateSchema();
        }

        void CreateSchema()
        {
            using (var s = typeof(Db).Assembly.GetManifestResourceStream("SAPbobsCOM.schema.sql"))
            using (var r = new StreamReader(s))
            {
                string sql = r.ReadToEnd();
                Atomic(() => Exec(sql));
            }
        }

        internal static ColKind KindOf(string declType)
        {
            string t = (declType ?? "").ToUpperInvariant();
            if (t.Contains("INT")) return ColKind.Int;
            if (t.Contains("CHAR") || t.Contains("TEXT") || t.Contains("CLOB")) return ColKind.Text;
            if (t.Contains("DATE") || t.Contains("TIME")) return ColKind.Date;
            if (t.Contains("REAL") || t.Contains("FLOA") || t.Contains("DOUB") || t.Contains("NUM") || t.Contains("DEC")) return ColKind.Double;
            return ColKind.Text;
        }

        SqliteCommand Command(string sql, object[] args)
        {
            var cmd = conn.CreateCommand();
            cmd.CommandText = sql;
            if (args != null)
                foreach (var a in args)
                    cmd.Parameters.Add(new SqliteParameter { Value = ParamValue(a) });
            return cmd;
        }

        static object ParamValue(object a)
        {
            if (a == null || a is DBNull) return DBNull.Value;
            if (a is DateTime d) return d.TimeOfDay == TimeSpan.Zero ? d.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture) : d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);
            if (a is Enum) return Convert.ToInt32(a);
            if (a is bool b) return b ? 1 : 0;
            return a;
        }

        internal int Exec(string sql, params object[] args)
        {
            using (var cmd = Command(sql, args))
            {
                int n = cmd.ExecuteNonQuery();
                if (IsDdl(sql)) columnCache.Clear();
                return n;
            }
        }

        static readonly System.Text.RegularExpressions.Regex Ddl =
            new System.Text.RegularExpressions.Regex(@"(^|;)\s*(CREATE|ALTER|DROP)\b", System.Text.RegularExpressions.RegexOptions.IgnoreCase);

        static bool IsDdl(string sql) => Ddl.IsMatch(sql ?? "");

        internal object Scalar(string sql, params object[] args)
        {
            using (var cmd = Command(sql, args))
            {
                var v = cmd.ExecuteScalar();
                return v is DBNull ? null : v;
            }
        }

        internal ResultSet Query(string sql, params object[] args)
        {
            var rs = new ResultSet();
            using (var cmd = Command(sql, args))
            using (var r = cmd.ExecuteReader())
            {
                int n = r.FieldCount;
                var decl = new string[n];
                for (int i = 0; i < n; i++)
                {
                    rs.Names.Add(r.GetName(i));
                    decl[i] = SafeDecl(r, i);
                }
                while (r.Read())
                {
                    var row = new object[n];
                    for (int i = 0; i < n; i++) row[i] = RawValue(r, i, decl[i]);
                    rs.Rows.Add(row);
                }
                rs.RecordsAffected = r.RecordsAffected;
                rs.Kinds = new ColKind[n];
                for (int i = 0; i < n; i++)
                {
                    if (!string.IsNullOrEmpty(decl[i])) { rs.Kinds[i] = KindOf(decl[i]); continue; }
                    var first = rs.Rows.Select(x => x[i]).FirstOrDefault(x => x != null);
                    rs.Kinds[i] = first is long || first is int ? ColKind.Int : first is double ? ColKind.Double : first is DateTime ? ColKind.Date : ColKind.Text;
                }
                if (IsDdl(sql)) columnCache.Clear();
            }
            for (int i = 0; i < rs.Names.Count; i++)
                foreach (var row in rs.Rows) row[i] = Normalize(row[i], rs.Kinds[i]);
            return rs;
        }

        static string SafeDecl(SqliteDataReader r, int i)
        {
            try { return r.GetDataTypeName(i) ?? ""; } catch { return ""; }
        }

        static object RawValue(SqliteDataReader r, int i, string decl)
        {
            object v;
            try { v = r.GetValue(i); }
            catch (Exception)
            {
                try { v = r.GetString(i); } catch (Exception) { v = null; }
            }
            return v is DBNull ? null : v;
        }

        /// <summary>Raw SQLite value to the type the column kind gives (null stays null).</summary>
        internal static object Normalize(object v, ColKind kind)
        {
            if (v == null) return null;
            switch (kind)
            {
                case ColKind.Int:
                    if (v is long l) return l >= int.MinValue && l <= int.MaxValue ? (object)(int)l : l;
                    if (v is double d) return d;
                    if (v is string s && int.TryParse(s, NumberStyles.Integer, CultureInfo.InvariantCulture, out int si)) return si;
                    return v;
                case ColKind.Double:
                    if (v is long l2) return (double)l2;
                    if (v is string s2 && double.TryParse(s2, NumberStyles.Float, CultureInfo.InvariantCulture, out double sd)) return sd;
                    return v;
                case ColKind.Date:
                    if (v is DateTime dt) return dt;
                    if (v is string s3) return ParseDate(s3) ?? (object)null;
                    return v;
                default:
                    if (v is string) return v;
                    if (v is DateTime dt2) return dt2.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture);
                    return Convert.ToString(v, CultureInfo.InvariantCulture);
            }
        }

        /// <summary>The SDK's value for a NULL of this kind.</summary>
        internal static object NullValue(ColKind kind)
        {
            switch (kind)
            {
                case ColKind.Int: return 0;
                case ColKind.Double: return 0.0;
                case ColKind.Date: return NullDate;
                default: return "";
            }
        }

        internal static DateTime? ParseDate(string s)
        {
            s = (s ?? "").Trim();
            if (s.Length == 0) return null;
            string[] formats = { "yyyy-MM-dd", "yyyyMMdd", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-dd HH:mm:ss.fff", "yyyy-MM-dd HH:mm" };
            if (DateTime.TryParseExact(s, formats, CultureInfo.InvariantCulture, DateTimeStyles.None, out DateTime d)) return d;
            if (DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, out d)) return d;
            return null;
        }

        /// <summary>A value written by the API into a column of this kind, as it is stored.</summary>
        internal static object ToStored(object v, ColKind kind)
        {
            if (v == null || v is DBNull) return null;
            if (v is Enum) v = Convert.ToInt32(v);
            switch (kind)
            {
                case ColKind.Date:
                    if (v is DateTime d) return d.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture);
                    var pd = ParseDate(Convert.ToString(v, CultureInfo.InvariantCulture));
                    return pd.HasValue ? pd.Value.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture) : null;
                case ColKind.Int:
                    if (v is string s)
                    {
                        s = s.Trim();
                        if (s.Length == 0) return null;
                        if (long.TryParse(s, NumberStyles.Integer, CultureInfo.InvariantCulture, out long l)) return l;
                        if (double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, out double dd)) return (long)Math.Round(dd);
                        return s;
                    }
                    if (v is bool b) return b ? 1L : 0L;
                    if (v is double || v is float || v is decimal) return (long)Math.Round(Convert.ToDouble(v));
                    return Convert.ToInt64(v);
                case ColKind.Double:
                    if (v is string s2)
                    {
                        s2 = s2.Trim();
                        if (s2.Length == 0) return null;
                        if (double.TryParse(s2, NumberStyles.Float, CultureInfo.InvariantCulture, out double d2)) return d2;
                        if (double.TryParse(s2, NumberStyles.Float, CultureInfo.CurrentCulture, out d2)) return d2;
                        return s2;
                    }
                    if (v is bool b2) return b2 ? 1.0 : 0.0;
                    return Convert.ToDouble(v, CultureInfo.InvariantCulture);
                default:
                    if (v is DateTime dt) return dt.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture);
                    return Convert.ToString(v, CultureInfo.InvariantCulture);
            }
        }

        internal bool TableExists(string table)
        {
            return Convert.ToInt64(Scalar("SELECT COUNT(*) FROM sqlite_master WHERE type = 'table' AND name = ? COLLATE NOCASE", table)) > 0;
        }

        internal List<ColumnInfo> Columns(string table)
        {
            if (columnCache.TryGetValue(table, out var cols)) return cols;
            cols = new List<ColumnInfo>();
            foreach (var row in Query("PRAGMA table_info(" + Quote(table) + ")").Rows)
            {
                string decl = Convert.ToString(row[2]);
                cols.Add(new ColumnInfo { Name = Convert.ToString(row[1]), DeclType = decl, Kind = KindOf(decl) });
            }
            columnCache[table] = cols;
            return cols;
        }

        internal ColumnInfo Column(string table, string name)
        {
            return Columns(table).FirstOrDefault(c => string.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase));
        }

        internal static string Quote(string name) => "\"" + (name ?? "").Replace("\"", "\"\"") + "\"";

        /// <summary>Inserts a row: values are converted to the columns' kinds.</summary>
        internal void Insert(string table, IDictionary<string, object> values)
        {
            var names = new List<string>();
            var args = new List<object>();
            foreach (var kv in values)
            {
                var col = Column(table, kv.Key);
                if (col == null) throw new InvalidOperationException("Invalid field name '" + kv.Key + "' in table '" + table + "'");
                names.Add(Quote(col.Name));
                args.Add(ToStored(kv.Value, col.Kind));
            }
            Exec("INSERT INTO " + Quote(table) + " (" + string.Join(", ", names) + ") VALUES (" + string.Join(", ", names.Select(n => "?")) + ")", args.ToArray());
        }

        /// <summary>Updates the rows whose key columns have the given values.</summary>
        internal int Update(string table, IDictionary<string, object> values, IDictionary<string, object> keys)
        {
            if (values.Count == 0) return 0;
            var sets = new List<string>();
            var args = new List<object>();
            foreach (var kv in values)
            {
                var col = Column(table, kv.Key);
                if (col == null) throw new InvalidOperationException("Invalid field name '" + kv.Key + "' in table '" + table + "'");
                sets.Add(Quote(col.Name) + " = ?");
                args.Add(ToStored(kv.Value, col.Kind));
            }
            var where = new List<string>();
            foreach (var kv in keys)
            {
                var col = Column(table, kv.Key);
                where.Add(Quote(col.Name) + " = ?");
                args.Add(ToStored(kv.Value, col.Kind));
            }
            return Exec("UPDATE " + Quote(table) + " SET " + string.Join(", ", sets) + " WHERE " + string.Join(" AND ", where), args.ToArray());
        }

        /// <summary>Runs the action as one unit (a savepoint), inside or outside the company's transaction.</summary>
        internal void Atomic(Action action)
        {
            string sp = "bobs_sp" + (++savepoints);
            Exec("SAVEPOINT " + sp);
            try
            {
                action();
                Exec("RELEASE " + sp);
            }
            catch
            {
                Exec("ROLLBACK TO " + sp);
                Exec("RELEASE " + sp);
                columnCache.Clear();
                throw;
            }
            finally { savepoints--; }
        }

        internal void End(bool commit)
        {
            InTransaction = false;
            Exec(commit ? "COMMIT" : "ROLLBACK");
            columnCache.Clear();
        }

        internal System.Data.DataTable ToDataTable(ResultSet rs)
        {
            var dt = new System.Data.DataTable();
            for (int i = 0; i < rs.Names.Count; i++)
            {
                Type t = rs.Kinds[i] == ColKind.Int ? typeof(int) : rs.Kinds[i] == ColKind.Double ? typeof(double) : rs.Kinds[i] == ColKind.Date ? typeof(DateTime) : typeof(string);
                if (t == typeof(int) && rs.Rows.Any(r => r[i] != null && !(r[i] is int))) t = rs.Rows.All(r => r[i] == null || r[i] is int || r[i] is long) ? typeof(long) : typeof(object);
                if (t != typeof(object) && t != typeof(long) && rs.Rows.Any(r => r[i] != null && r[i].GetType() != t)) t = typeof(object);
                string name = rs.Names[i];
                int n = 1;
                while (dt.Columns.Contains(name)) name = rs.Names[i] + (n++);
                dt.Columns.Add(name, t);
            }
            foreach (var row in rs.Rows)
                dt.Rows.Add(row.Select(v => v ?? (object)DBNull.Value).ToArray());
            return dt;
        }
    }
}
