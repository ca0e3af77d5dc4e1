// Stand-in for the ERP client's UI API (SAPbouiCOM): a form's data sources. DataTables run their
// SQL on the company database, DBDataSources hold the rows of a database table in the client's
// string formats, UserDataSources hold one value each.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;

namespace SAPbouiCOM
{
    /// <summary>The client's value formats: dates "yyyyMMdd" in data sources, "yyyy-MM-dd" on screen.</summary>
    internal static class Fmt
    {
        internal static readonly CultureInfo Inv = CultureInfo.InvariantCulture;
        internal const string DisplayDate = "yyyy-MM-dd";
        internal static readonly DateTime NoDate = new DateTime(1899, 12, 30);

        internal static DateTime? ParseDate(object v)
        {
            if (v == null || v is DBNull) return null;
            if (v is DateTime d) return d == NoDate ? (DateTime?)null : d;
            string s = Convert.ToString(v, Inv).Trim();
            if (s == "") return null;
            string[] forms = { "yyyyMMdd", "yyyy-MM-dd", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-dd HH:mm:ss.fff", "dd/MM/yyyy", "MM/dd/yyyy", "MM/dd/yyyy HH:mm:ss", "dd.MM.yyyy" };
            if (DateTime.TryParseExact(s, forms, Inv, DateTimeStyles.None, out d)) return d;
            if (DateTime.TryParse(s, Inv, DateTimeStyles.None, out d)) return d;
            throw new FormatException("Not a date: " + s);
        }

        internal static double ParseNumber(object v)
        {
            if (v == null || v is DBNull) return 0;
            if (v is bool b) return b ? 1 : 0;
            if (v is IConvertible && !(v is string)) return Convert.ToDouble(v, Inv);
            string s = Convert.ToString(v, Inv).Trim();
            if (s == "") return 0;
            return double.Parse(s, NumberStyles.Any, Inv);
        }

        internal static string Number(double d, BoFieldsType t)
        {
            if (t == BoFieldsType.ft_Integer || t == BoFieldsType.ft_ShortNumber) return ((long)Math.Round(d)).ToString(Inv);
            return d.ToString("0.000000", Inv);
        }

        /// <summary>A stored value in the string form a DBDataSource or a UserDataSource gives.</summary>
        internal static string ToSource(object v, BoFieldsType t)
        {
            if (v == null || v is DBNull) return "";
            switch (t)
            {
                case BoFieldsType.ft_Date:
                    var d = ParseDate(v);
                    return d.HasValue ? d.Value.ToString("yyyyMMdd", Inv) : "";
                case BoFieldsType.ft_AlphaNumeric:
                case BoFieldsType.ft_Text:
                case BoFieldsType.ft_NotDefined:
                    return v is DateTime dt ? dt.ToString("yyyyMMdd", Inv) : Convert.ToString(v, Inv);
                default:
                    string s = Convert.ToString(v, Inv).Trim();
                    if (s == "") return "";
                    return Number(ParseNumber(v), t);
            }
        }

        /// <summary>A source string as the typed value written to the database (null for empty).</summary>
        internal static object ToDb(string s, BoFieldsType t)
        {
            s = s ?? "";
            switch (t)
            {
                case BoFieldsType.ft_Date:
                    var d = ParseDate(s);
                    return d.HasValue ? (object)d.Value.ToString("yyyy-MM-dd", Inv) : null;
                case BoFieldsType.ft_Integer:
                case BoFieldsType.ft_ShortNumber:
                    return s.Trim() == "" ? null : (object)(long)Math.Round(ParseNumber(s));
                case BoFieldsType.ft_AlphaNumeric:
                case BoFieldsType.ft_Text:
                case BoFieldsType.ft_NotDefined:
                    return s;
                default:
                    return s.Trim() == "" ? null : (object)ParseNumber(s);
            }
        }

        /// <summary>The column kind of a declared SQLite type.</summary>
        internal static BoFieldsType FromDeclared(string decl)
        {
            decl = (decl ?? "").ToUpperInvariant();
            if (decl.Contains("DATE") || decl.Contains("TIME")) return BoFieldsType.ft_Date;
            if (decl.Contains("INT")) return BoFieldsType.ft_Integer;
            if (decl.Contains("DOUB") || decl.Contains("REAL") || decl.Contains("FLOA") || decl.Contains("NUM") || decl.Contains("DEC")) return BoFieldsType.ft_Float;
            if (decl.Contains("TEXT") && !decl.Contains("CHAR")) return BoFieldsType.ft_Text;
            return BoFieldsType.ft_AlphaNumeric;
        }

        internal static BoFieldsType FromClr(Type t)
        {
            if (t == typeof(DateTime)) return BoFieldsType.ft_Date;
            if (t == typeof(int) || t == typeof(long) || t == typeof(short)) return BoFieldsType.ft_Integer;
            if (t == typeof(double) || t == typeof(decimal) || t == typeof(float)) return BoFieldsType.ft_Float;
            return BoFieldsType.ft_AlphaNumeric;
        }

        internal static BoFieldsType FromDataType(BoDataType t)
        {
            switch (t)
            {
                case BoDataType.dt_DATE: return BoFieldsType.ft_Date;
                case BoDataType.dt_LONG_NUMBER: case BoDataType.dt_SHORT_NUMBER: return BoFieldsType.ft_Integer;
                case BoDataType.dt_LONG_TEXT: return BoFieldsType.ft_Text;
                case BoDataType.dt_SHORT_TEXT: return BoFieldsType.ft_AlphaNumeric;
                default: return BoFieldsType.ft_Float;
            }
        }

        /// <summary>A value typed for a DataTable column.</summary>
        internal static object Typed(object v, BoFieldsType t)
        {
            switch (t)
            {
                case BoFieldsType.ft_Date:
                    return ParseDate(v) ?? NoDate;
                case BoFieldsType.ft_Integer:
                case BoFieldsType.ft_ShortNumber:
                    return (int)Math.Round(ParseNumber(v));
                case BoFieldsType.ft_AlphaNumeric:
                case BoFieldsType.ft_Text:
                case BoFieldsType.ft_NotDefined:
                    if (v == null || v is DBNull) return "";
                    return v is DateTime dt ? dt.ToString("yyyyMMdd", Inv) : Convert.ToString(v, Inv);
                default:
                    return ParseNumber(v);
            }
        }

        /// <summary>The screen form of a source string (dates shown as yyyy-MM-dd).</summary>
        internal static string Display(string s, BoFieldsType t)
        {
            if (t != BoFieldsType.ft_Date) return s;
            var d = ParseDate(s);
            return d.HasValue ? d.Value.ToString(DisplayDate, Inv) : "";
        }

        internal static string Quote(string name) => "\"" + name.Replace("\"", "\"\"") + "\"";
    }

    public class DataSourcesClass : DataSources
    {
        internal readonly FormClass Form;
        internal DataSourcesClass(FormClass form)
        {
            Form = form;
            DataTables = new DataTablesClass(form);
            DBDataSources = new DBDataSourcesClass(form);
            UserDataSources = new UserDataSourcesClass();
        }
        public DataTables DataTables { get; }
        public DBDataSources DBDataSources { get; }
        public UserDataSources UserDataSources { get; }
        internal DataTablesClass Tables => (DataTablesClass)DataTables;
        internal DBDataSourcesClass DB => (DBDataSourcesClass)DBDataSources;
        internal UserDataSourcesClass User => (UserDataSourcesClass)UserDataSources;
    }

    // ---------------------------------------------------------------- DataTables

    public class DataTablesClass : DataTables
    {
        readonly FormClass form;
        internal readonly List<DataTableClass> List = new List<DataTableClass>();
        internal DataTablesClass(FormClass form) { this.form = form; }
        public int Count => List.Count;
        public DataTable Item(object Index)
        {
            if (Index is string s)
                return List.FirstOrDefault(t => t.UniqueID == s) ?? throw new ArgumentException("Data table not found: " + s);
            return List[Convert.ToInt32(Index)];
        }
        public DataTable Add(string UniqueID)
        {
            if (List.Any(t => t.UniqueID == UniqueID)) throw new ArgumentException("Data table already exists: " + UniqueID);
            var t = new DataTableClass(UniqueID, form);
            List.Add(t);
            return t;
        }
        public IEnumerator GetEnumerator() => List.GetEnumerator();
    }

    public class DataColumnClass : DataColumn
    {
        internal DataColumnClass(string name, BoFieldsType type, int size) { Name = name; Type = type; MaxLength = size; }
        public string Name { get; }
        public BoFieldsType Type { get; }
        public int MaxLength { get; }
    }

    public class DataTableClass : DataTable
    {
        internal readonly FormClass Form;
        internal readonly List<DataColumnClass> Cols = new List<DataColumnClass>();
        internal readonly List<object[]> Data = new List<object[]>();
        /// <summary>Raised when the table's rows or columns change, so grids over it follow.</summary>
        internal event Action Changed;

        internal DataTableClass(string uid, FormClass form)
        {
            UniqueID = uid;
            Form = form;
            Rows = new DataRowsClass(this);
            Columns = new DataColumnsClass(this);
        }

        public string UniqueID { get; }
        public DataRows Rows { get; }
        public DataColumns Columns { get; }

        internal int ColIndex(object column)
        {
            if (column is string s)
            {
                int i = Cols.FindIndex(c => c.Name == s);
                if (i < 0) i = Cols.FindIndex(c => string.Equals(c.Name, s, StringComparison.OrdinalIgnoreCase));
                if (i < 0) throw new ArgumentException("Column not found: " + s + " in data table " + UniqueID);
                return i;
            }
            int n = Convert.ToInt32(column);
            if (n < 0 || n >= Cols.Count) throw new ArgumentOutOfRangeException("column", "Column index out of range: " + n);
            return n;
        }

        void CheckRow(int row)
        {
            if (row < 0 || row >= Data.Count) throw new ArgumentOutOfRangeException("rowIndex", "Row index out of range: " + row + " in data table " + UniqueID);
        }

        public object GetValue(object Column, int rowIndex)
        {
            int c = ColIndex(Column);
            CheckRow(rowIndex);
            return Data[rowIndex][c];
        }

        public void SetValue(object Column, int rowIndex, object Value)
        {
            int c = ColIndex(Column);
            CheckRow(rowIndex);
            Data[rowIndex][c] = Fmt.Typed(Value, Cols[c].Type);
            OnChanged();
        }

        public void ExecuteQuery(string QueryStr)
        {
            var result = ApplicationClass.Current.DI.Select(QueryStr);
            Cols.Clear();
            Data.Clear();
            foreach (System.Data.DataColumn dc in result.Columns)
                Cols.Add(new DataColumnClass(dc.ColumnName, Fmt.FromClr(dc.DataType), 254));
            foreach (System.Data.DataRow dr in result.Rows)
                Data.Add(Cols.Select((c, i) => Fmt.Typed(dr[i], c.Type)).ToArray());
            OnChanged();
        }

        public void Clear()
        {
            Cols.Clear();
            Data.Clear();
            OnChanged();
        }

        public void CopyFrom(DataTable DataTable)
        {
            var other = (DataTableClass)DataTable;
            Cols.Clear();
            Data.Clear();
            Cols.AddRange(other.Cols.Select(c => new DataColumnClass(c.Name, c.Type, c.MaxLength)));
            Data.AddRange(other.Data.Select(r => (object[])r.Clone()));
            OnChanged();
        }

        internal object[] NewRow() => Cols.Select(c => Fmt.Typed(null, c.Type)).ToArray();
        internal void OnChanged() => Changed?.Invoke();
    }

    public class DataRowsClass : DataRows
    {
        readonly DataTableClass t;
        internal DataRowsClass(DataTableClass t) { this.t = t; }
        public int Count => t.Data.Count;
        public void Add(int Count = 1)
        {
            for (int i = 0; i < Count; i++) t.Data.Add(t.NewRow());
            t.OnChanged();
        }
        public void Clear() { t.Data.Clear(); t.OnChanged(); }
        public void Remove(int RowIndex) { t.Data.RemoveAt(RowIndex); t.OnChanged(); }
    }

    public class DataColumnsClass : DataColumns
    {
        readonly DataTableClass t;
        internal DataColumnsClass(DataTableClass t) { this.t = t; }
        public int Count => t.Cols.Count;
        public DataColumn Item(object Index) => t.Cols[t.ColIndex(Index)];
        public DataColumn Add(string UniqueID, BoFieldsType ColFieldType, int MaxLength = 0)
        {
            if (t.Cols.Any(c => c.Name == UniqueID)) throw new ArgumentException("Column already exists: " + UniqueID);
            var col = new DataColumnClass(UniqueID, ColFieldType, MaxLength);
            t.Cols.Add(col);
            for (int i = 0; i < t.Data.Count; i++)
            {
                var r = t.Data[i];
                Array.Resize(ref r, t.Cols.Count);
                r[r.Length - 1] = Fmt.Typed(null, ColFieldType);
                t.Data[i] = r;
            }
            t.OnChanged();
            return col;
        }
        public IEnumerator GetEnumerator() => t.Cols.GetEnumerator();
    }

    // ---------------------------------------------------------------- DBDataSources

    public class DBDataSourcesClass : DBDataSources
    {
        readonly FormClass form;
        internal readonly List<DBDataSourceClass> List = new List<DBDataSourceClass>();
        internal DBDataSourcesClass(FormClass form) { this.form = form; }
        public int Count => List.Count;
        public DBDataSource Item(object Index)
        {
            if (Index is string s)
                return Find(s) ?? throw new ArgumentException("Data source not found: " + s);
            return List[Convert.ToInt32(Index)];
        }
        internal DBDataSourceClass Find(string table) =>
            List.FirstOrDefault(d => string.Equals(d.TableName, table, StringComparison.OrdinalIgnoreCase));
        public DBDataSource Add(string TableName)
        {
            var existing = Find(TableName);
            if (existing != null) return existing;
            var d = new DBDataSourceClass(TableName, form);
            List.Add(d);
            return d;
        }
        public IEnumerator GetEnumerator() => List.GetEnumerator();
    }

    public class FieldClass : Field
    {
        internal FieldClass(string name, BoFieldsType type, int size) { Name = name; Type = type; Size = size; }
        public string Name { get; }
        public BoFieldsType Type { get; }
        public int Size { get; }
    }

    public class FieldsClass : Fields
    {
        readonly List<FieldClass> list;
        internal FieldsClass(List<FieldClass> list) { this.list = list; }
        public int Count => list.Count;
        public Field Item(object Index)
        {
            if (Index is string s) return list.FirstOrDefault(f => f.Name == s) ?? throw new ArgumentException("Field not found: " + s);
            return list[Convert.ToInt32(Index)];
        }
        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    public class DBDataSourceClass : DBDataSource
    {
        internal readonly FormClass Form;
        internal readonly List<FieldClass> FieldList = new List<FieldClass>();
        internal readonly Dictionary<string, string> Defaults = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        internal readonly List<string[]> Rows = new List<string[]>();
        internal int offset;

        internal DBDataSourceClass(string table, FormClass form)
        {
            TableName = table;
            Form = form;
            var info = ApplicationClass.Current.DI.Select("PRAGMA table_info(" + Fmt.Quote(table) + ")");
            if (info.Rows.Count == 0) throw new ArgumentException("Table not found: " + table);
            foreach (System.Data.DataRow r in info.Rows)
            {
                string name = Convert.ToString(r["name"]);
                string decl = Convert.ToString(r["type"]);
                int size = 0;
                int p = decl.IndexOf('(');
                if (p > 0) int.TryParse(decl.Substring(p + 1).TrimEnd(')', ' ').Split(',')[0], out size);
                var kind = Fmt.FromDeclared(decl);
                FieldList.Add(new FieldClass(name, kind, size));
                if (!(r["dflt_value"] is DBNull))
                    Defaults[name] = Fmt.ToSource(Convert.ToString(r["dflt_value"]).Trim('\'', '"'), kind);
            }
            Fields = new FieldsClass(FieldList);
        }

        public string TableName { get; }
        public Fields Fields { get; }
        public int Size => Rows.Count;

        internal int FieldIndex(object index)
        {
            if (index is string s)
            {
                int i = FieldList.FindIndex(f => string.Equals(f.Name, s.Trim(), StringComparison.OrdinalIgnoreCase));
                if (i < 0) throw new ArgumentException("Field not found: " + s + " in " + TableName);
                return i;
            }
            return Convert.ToInt32(index);
        }

        internal bool HasField(string name) => FieldList.Any(f => string.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase));

        void CheckRow(int row)
        {
            if (row < 0 || row >= Rows.Count) throw new ArgumentOutOfRangeException("RecordNumber", "Record out of range: " + row + " in " + TableName);
        }

        public string GetValue(object Index, int RecordNumber)
        {
            int f = FieldIndex(Index);
            CheckRow(RecordNumber);
            return Rows[RecordNumber][f] ?? "";
        }

        public void SetValue(object Index, int RecordNumber, string NewVal)
        {
            int f = FieldIndex(Index);
            CheckRow(RecordNumber);
            Rows[RecordNumber][f] = Fmt.ToSource(NewVal, FieldList[f].Type);
        }

        internal string[] EmptyRow(bool withDefaults)
        {
            var r = new string[FieldList.Count];
            for (int i = 0; i < r.Length; i++)
                r[i] = withDefaults && Defaults.TryGetValue(FieldList[i].Name, out var d) ? d : "";
            return r;
        }

        public void InsertRecord(int RecordNumber)
        {
            if (RecordNumber < 0 || RecordNumber > Rows.Count) RecordNumber = Rows.Count;
            Rows.Insert(RecordNumber, EmptyRow(true));
        }

        public void RemoveRecord(int RecordNumber)
        {
            CheckRow(RecordNumber);
            Rows.RemoveAt(RecordNumber);
            if (offset >= Rows.Count) offset = Math.Max(0, Rows.Count - 1);
        }

        public void Clear()
        {
            Rows.Clear();
            offset = 0;
        }

        /// <summary>
        /// Rows are read with a plain SELECT on the local database, replacing all rows and
        /// resetting the offset to 0. The stub keeps no link to the form's bound items or its mode.
        /// </summary>
        public void Query(Conditions Conditions = null)
        {
            var args = new List<object>();
            string where = Conditions == null ? "" : Conditions.ToSql(args);
            string sql = "SELECT * FROM " + Fmt.Quote(TableName) + (where == "" ? "" : " WHERE " + where);
            Load(ApplicationClass.Current.DI.Select(sql, args.ToArray()));
        }

        /// <summary>Replaces the rows with a query result (columns matched by name).</summary>
        internal void Load(System.Data.DataTable result)
        {
            Rows.Clear();
            foreach (System.Data.DataRow dr in result.Rows)
            {
                var r = EmptyRow(false);
                for (int i = 0; i < FieldList.Count; i++)
                    if (result.Columns.Contains(FieldList[i].Name))
                        r[i] = Fmt.ToSource(dr[FieldList[i].Name], FieldList[i].Type);
                Rows.Add(r);
            }
            offset = 0;
        }

        /// <summary>The value at the current offset, "" when there is no row.</summary>
        internal string Current(string field) => Rows.Count == 0 ? "" : GetValue(field, Math.Min(offset, Rows.Count - 1));

        internal void SetCurrent(string field, string value)
        {
            if (Rows.Count == 0) Rows.Add(EmptyRow(true));
            SetValue(field, Math.Min(offset, Rows.Count - 1), value);
        }

        internal BoFieldsType KindOf(string field) => FieldList[FieldIndex(field)].Type;
    }

    // ---------------------------------------------------------------- UserDataSources

    public class UserDataSourcesClass : UserDataSources
    {
        internal readonly List<UserDataSourceClass> List = new List<UserDataSourceClass>();
        public int Count => List.Count;
        public UserDataSource Item(object Index)
        {
            if (Index is string s)
                return Find(s) ?? throw new ArgumentException("User data source not found: " + s);
            return List[Convert.ToInt32(Index)];
        }
        internal UserDataSourceClass Find(string uid) => List.FirstOrDefault(u => u.UID == uid);
        public UserDataSource Add(string UID, BoDataType DataType, int Length = 0)
        {
            if (Find(UID) != null) throw new ArgumentException("User data source already exists: " + UID);
            var u = new UserDataSourceClass(UID, DataType, Length);
            List.Add(u);
            return u;
        }
        public IEnumerator GetEnumerator() => List.GetEnumerator();
    }

    public class UserDataSourceClass : UserDataSource
    {
        string value = "";
        internal UserDataSourceClass(string uid, BoDataType type, int length) { UID = uid; DataType = type; Length = length; }
        public string UID { get; }
        public BoDataType DataType { get; }
        public int Length { get; }
        internal BoFieldsType Kind => Fmt.FromDataType(DataType);
        /// <summary>The value as the client shows it.</summary>
        public string Value
        {
            // The date format is fixed at yyyy-MM-dd in this stub, whatever the user's settings.
            // The client shows dates in the format set in its general settings.
            get => Fmt.Display(value, Kind);
            set => this.value = Fmt.ToSource(value, Kind);
        }
        /// <summary>The value in the client's neutral format (dates yyyyMMdd).</summary>
        public string ValueEx
        {
            get => value;
            set => this.value = Fmt.ToSource(value, Kind);
        }
    }

    // ---------------------------------------------------------------- Conditions

    /// <summary>A query condition list, created with New as the client's API allows.</summary>
    public class Conditions
    {
        internal readonly List<Condition> List = new List<Condition>();
        public Condition Add() { var c = new Condition(); List.Add(c); return c; }

        /// <summary>The conditions as a SQL boolean expression with ? parameters (each an equality, all of them to hold).</summary>
        internal string ToSql(List<object> args)
        {
            args.AddRange(List.Select(c => (object)c.CondVal));
            return string.Join(" AND ", List.Select(c => Fmt.Quote(c.Alias) + " = ?"));
        }
    }

    public class Condition
    {
        public string Alias { get; set; } = "";
        public BoConditionOperation Operation { get; set; } = BoConditionOperation.co_EQUAL;
        public string CondVal { get; set; } = "";
    }
}
