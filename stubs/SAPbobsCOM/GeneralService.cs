// Stand-in for the ERP client's data API (SAPbobsCOM): the company service (company and admin info,
// the general service of each user-defined object, the landed-cost service) and the general service,
// which adds, reads, updates, deletes, cancels and closes the rows of a user-defined object's header
// and child tables (as recorded in OUDO/UDO1).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Runtime.InteropServices;

namespace SAPbobsCOM
{
    public class CompanyServiceClass : CompanyService
    {
        readonly CompanyClass company;

        internal CompanyServiceClass(CompanyClass company) { this.company = company; }

        public GeneralService GetGeneralService(string pServiceCode) => new GeneralServiceClass(company, pServiceCode);

        /// <summary>
        /// Only the landed-cost service is handed out in this stub; any other service type throws a
        /// COMException, whereas the SDK's company service supplies many business services.
        /// </summary>
        public object GetBusinessService(ServiceTypes serviceType)
        {
            if (serviceType == ServiceTypes.LandedCostsService) return new LandedCostsServiceClass(company);
            throw new COMException("Service " + serviceType + " is not supported", -2147467263);
        }

        public CompanyInfo GetCompanyInfo() => new CompanyInfoClass(company);
        public AdminInfo GetAdminInfo() => new AdminInfoClass(company);
    }

    public class CompanyInfoClass : CompanyInfo
    {
        /// <summary>
        /// Only two properties are filled here, from the first OADM row, while the SDK's
        /// CompanyInfo carries many more.
        /// </summary>
        internal CompanyInfoClass(CompanyClass company)
        {
            var r = company.Db.Query("SELECT \"CompnyName\", \"Version\" FROM \"OADM\" LIMIT 1").Rows.FirstOrDefault();
            CompanyName = Convert.ToString(r?[0]) ?? "";
            Version = Convert.ToInt32(r?[1] ?? 0);
        }

        public string CompanyName { get; }
        public int Version { get; }
    }

    public class AdminInfoClass : AdminInfo
    {
        internal AdminInfoClass(CompanyClass company)
        {
            var r = company.Db.Query("SELECT \"CompnyName\", \"CompColor\" FROM \"OADM\" LIMIT 1").Rows.FirstOrDefault();
            CompanyName = Convert.ToString(r?[0]) ?? "";
            CompanyColor = Convert.ToInt32(r?[1] ?? 0);
        }

        public string CompanyName { get; }
        public int CompanyColor { get; }
    }

    public class GeneralServiceClass : GeneralService
    {
        readonly CompanyClass company;
        internal readonly string Code;
        internal readonly string Table;          // header table, with '@'
        internal readonly bool IsDocument;
        internal readonly List<string> Children; // child tables, without '@'

        internal GeneralServiceClass(CompanyClass company, string code)
        {
            this.company = company;
            var rs = company.Db.Query("SELECT \"Code\", \"TableName\", \"TYPE\" FROM \"OUDO\" WHERE \"Code\" = ?", code);
            if (rs.Rows.Count == 0) throw new COMException("User-defined object '" + code + "' not found", BobsException.NotFound);
            Code = Convert.ToString(rs.Rows[0][0]);
            Table = "@" + Convert.ToString(rs.Rows[0][1]);
            IsDocument = Convert.ToString(rs.Rows[0][2]) == "3";
            Children = company.Db.Query("SELECT \"TableName\" FROM \"UDO1\" WHERE \"Code\" = ? ORDER BY \"SonNum\"", Code)
                .Rows.Select(r => Convert.ToString(r[0])).ToList();
        }

        internal Db Db => company.Db;
        string KeyColumn => IsDocument ? "DocEntry" : "Code";

        bool Has(string table, string column) => Db.Column(table, column) != null;

        /// <summary>A child row belongs to its header by DocEntry where the child table has one, else by Code.</summary>
        KeyValuePair<string, object> ChildKey(string childTable, IDictionary<string, object> header)
        {
            string col = Has(childTable, "DocEntry") ? "DocEntry" : "Code";
            return new KeyValuePair<string, object>(col, header.TryGetValue(col, out var v) ? v : null);
        }

        /// <summary>Runs a write as one unit; a failure is raised as the SDK's services raise it.</summary>
        void Run(Action action)
        {
            try
            {
                company.Db.Atomic(action);
                company.SetError(0, "");
            }
            catch (BobsException e)
            {
                company.SetError(e.Code, e.Message);
                throw new COMException(e.Message, e.Code);
            }
            catch (COMException) { throw; }
            catch (Exception e)
            {
                company.SetError(-1, e.Message);
                throw new COMException(e.Message, -1);
            }
        }

        public object GetDataInterface(GeneralServiceDataInterfaces Interface)
        {
            if (Interface == GeneralServiceDataInterfaces.gsGeneralDataParams) return new GeneralDataParamsClass();
            return new GeneralDataClass(this, Table, true);
        }

        internal string ChildTable(string name)
        {
            string n = (name ?? "").Trim().TrimStart('@');
            var child = Children.FirstOrDefault(c => string.Equals(c, n, StringComparison.OrdinalIgnoreCase));
            if (child == null) throw new COMException("Child table '" + name + "' is not part of object '" + Code + "'", BobsException.Invalid);
            return child;
        }

        static string Now(out int time)
        {
            var now = DateTime.Now;
            time = now.Hour * 100 + now.Minute;
            return now.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture);
        }

        void SetIfColumn(Dictionary<string, object> row, string column, object value)
        {
            if (Has(Table, column)) row[column] = value;
        }

        public GeneralDataParams Add(GeneralData Data)
        {
            var data = (GeneralDataClass)Data;
            var result = new GeneralDataParamsClass();
            Run(() =>
            {
                var row = new Dictionary<string, object>(data.Values, StringComparer.OrdinalIgnoreCase);
                // The new DocEntry is the table's highest DocEntry plus one. A document whose
                // DocNum is empty takes that same number, not a number from a numbering series as
                // in the SDK.
                int docEntry = Convert.ToInt32(Db.Scalar("SELECT COALESCE(MAX(\"DocEntry\"), 0) + 1 FROM " + Db.Quote(Table)));
                row["DocEntry"] = docEntry;
                string code = row.TryGetValue("Code", out var c) ? Convert.ToString(c) : "";
                if (IsDocument)
                {
                    if (Has(Table, "DocNum") && (!row.TryGetValue("DocNum", out var num) || num == null || Convert.ToString(num) == "" || Convert.ToString(num) == "0"))
                        row["DocNum"] = docEntry;
                    if (Has(Table, "Code") && string.IsNullOrEmpty(code)) row["Code"] = code = docEntry.ToString(CultureInfo.InvariantCulture);
                }
                else if (string.IsNullOrEmpty(code)) throw new BobsException(BobsException.Invalid, "Code is missing");
                if (!string.IsNullOrEmpty(code) && Db.Query("SELECT 1 FROM " + Db.Quote(Table) + " WHERE \"Code\" = ?", code).Rows.Count > 0)
                    throw new BobsException(BobsException.AlreadyExists, "This entry already exists in the following tables (" + Table + "): " + code);
                SetIfColumn(row, "Object", Code);
                SetIfColumn(row, "CreateDate", Now(out int time));
                SetIfColumn(row, "CreateTime", time);
                SetIfColumn(row, "UserSign", company.UserSign);
                Db.Insert(Table, row);
                SaveChildren(data, row);
                foreach (var k in new[] { "DocEntry", "DocNum", "Code" })
                    if (row.ContainsKey(k)) data.Values[k] = row[k];
                result.SetProperty("DocEntry", docEntry);
                if (!IsDocument) result.SetProperty("Code", code);
            });
            return result;
        }

        void SaveChildren(GeneralDataClass data, IDictionary<string, object> header)
        {
            foreach (var kv in data.Collections)
            {
                string table = "@" + kv.Key;
                var key = ChildKey(table, header);
                Db.Exec("DELETE FROM " + Db.Quote(table) + " WHERE " + Db.Quote(key.Key) + " = ?", key.Value);
                int next = kv.Value.Rows.Select(r => r.Values.TryGetValue("LineId", out var id) && id != null ? Convert.ToInt32(id) : 0).DefaultIfEmpty(0).Max() + 1;
                int visOrder = 0;
                foreach (var child in kv.Value.Rows)
                {
                    var row = new Dictionary<string, object>(child.Values, StringComparer.OrdinalIgnoreCase);
                    if (!row.TryGetValue("LineId", out var id) || id == null || Convert.ToInt32(id) <= 0) row["LineId"] = next++;
                    row[key.Key] = key.Value;
                    if (Has(table, "Object")) row["Object"] = Code;
                    if (Has(table, "VisOrder")) row["VisOrder"] = visOrder;
                    visOrder++;
                    Db.Insert(table, row);
                    child.Values["LineId"] = row["LineId"];
                }
            }
        }

        object KeyOf(GeneralDataParamsClass p)
        {
            if (!IsDocument && p.Values.TryGetValue("Code", out var code) && code != null) return Convert.ToString(code);
            if (p.Values.TryGetValue("DocEntry", out var entry) && entry != null)
            {
                if (IsDocument) return Convert.ToInt32(Db.ToStored(entry, ColKind.Int));
                return Convert.ToString(Db.Scalar("SELECT \"Code\" FROM " + Db.Quote(Table) + " WHERE \"DocEntry\" = ?", Db.ToStored(entry, ColKind.Int)));
            }
            throw new COMException("The key (" + KeyColumn + ") is missing", BobsException.Invalid);
        }

        /// <summary>The header row's key columns (DocEntry, Code), as its children refer to it.</summary>
        Dictionary<string, object> HeaderKeys(object key)
        {
            var rs = Db.Query("SELECT * FROM " + Db.Quote(Table) + " WHERE " + Db.Quote(KeyColumn) + " = ?", key);
            if (rs.Rows.Count == 0) throw new BobsException(BobsException.NotFound, "No matching records found (" + Table + "): " + key);
            var keys = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            foreach (var k in new[] { "DocEntry", "Code" })
                if (rs.IndexOf(k) >= 0) keys[k] = rs.Rows[0][rs.IndexOf(k)];
            return keys;
        }

        public GeneralData GetByParams(GeneralDataParams DataParams)
        {
            object key = KeyOf((GeneralDataParamsClass)DataParams);
            var rs = Db.Query("SELECT * FROM " + Db.Quote(Table) + " WHERE " + Db.Quote(KeyColumn) + " = ?", key);
            if (rs.Rows.Count == 0) throw new COMException("No matching records found (" + Table + "): " + key, BobsException.NotFound);
            var data = new GeneralDataClass(this, Table, true);
            for (int i = 0; i < rs.Names.Count; i++) data.Values[rs.Names[i]] = rs.Rows[0][i];
            foreach (var child in Children)
            {
                var coll = data.Collection(child);
                var ck = ChildKey("@" + child, data.Values);
                var crs = Db.Query("SELECT * FROM " + Db.Quote("@" + child) + " WHERE " + Db.Quote(ck.Key) + " = ? ORDER BY \"LineId\"", ck.Value);
                foreach (var r in crs.Rows)
                {
                    var line = new GeneralDataClass(this, "@" + child, false);
                    for (int i = 0; i < crs.Names.Count; i++) line.Values[crs.Names[i]] = r[i];
                    coll.Rows.Add(line);
                }
            }
            return data;
        }

        public void Update(GeneralData Data)
        {
            var data = (GeneralDataClass)Data;
            Run(() =>
            {
                object key = IsDocument
                    ? (object)Convert.ToInt32(Db.ToStored(data.Values.TryGetValue("DocEntry", out var e) ? e : null, ColKind.Int) ?? 0L)
                    : (data.Values.TryGetValue("Code", out var c) ? Convert.ToString(c) : "");
                var header = HeaderKeys(key);
                var row = data.Values.Where(v => data.Changed.Contains(v.Key) && !header.ContainsKey(v.Key))
                    .ToDictionary(v => v.Key, v => v.Value, StringComparer.OrdinalIgnoreCase);
                SetIfColumn(row, "UpdateDate", Now(out int time));
                SetIfColumn(row, "UpdateTime", time);
                Db.Update(Table, row, new Dictionary<string, object> { [KeyColumn] = key });
                SaveChildren(data, header);
            });
        }

        public void Delete(GeneralDataParams DataParams)
        {
            Run(() =>
            {
                object key = KeyOf((GeneralDataParamsClass)DataParams);
                var header = HeaderKeys(key);
                foreach (var child in Children)
                {
                    var ck = ChildKey("@" + child, header);
                    Db.Exec("DELETE FROM " + Db.Quote("@" + child) + " WHERE " + Db.Quote(ck.Key) + " = ?", ck.Value);
                }
                Db.Exec("DELETE FROM " + Db.Quote(Table) + " WHERE " + Db.Quote(KeyColumn) + " = ?", key);
            });
        }

        void SetHeader(GeneralDataParams p, string column, string value)
        {
            Run(() =>
            {
                object key = KeyOf((GeneralDataParamsClass)p);
                HeaderKeys(key);
                if (!Has(Table, column)) throw new BobsException(BobsException.Invalid, "Table " + Table + " has no " + column + " column");
                Db.Update(Table, new Dictionary<string, object> { [column] = value }, new Dictionary<string, object> { [KeyColumn] = key });
            });
        }

        public void Cancel(GeneralDataParams DataParams) => SetHeader(DataParams, "Canceled", "Y");
        public void Close(GeneralDataParams DataParams) => SetHeader(DataParams, "Status", "C");
    }

    public class GeneralDataClass : GeneralData
    {
        readonly GeneralServiceClass service;
        readonly string table;
        readonly bool isHeader;
        internal readonly Dictionary<string, object> Values = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        internal readonly HashSet<string> Changed = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
        internal readonly Dictionary<string, GeneralDataCollectionClass> Collections = new Dictionary<string, GeneralDataCollectionClass>(StringComparer.OrdinalIgnoreCase);

        internal GeneralDataClass(GeneralServiceClass service, string table, bool isHeader)
        {
            this.service = service;
            this.table = table;
            this.isHeader = isHeader;
        }

        ColumnInfo ColumnOf(string name)
        {
            var col = service.Db.Column(table, name);
            if (col == null) throw new COMException("Invalid field name '" + name + "' in table '" + table + "'", BobsException.Invalid);
            return col;
        }

        public void SetProperty(string Name, object Value)
        {
            var col = ColumnOf(Name);
            Values[col.Name] = Value;
            Changed.Add(col.Name);
        }

        public GeneralDataCollection Child(string Name)
        {
            if (!isHeader) throw new COMException("Child tables belong to the header", BobsException.Invalid);
            return Collection(service.ChildTable(Name));
        }

        internal GeneralDataCollectionClass Collection(string child)
        {
            if (!Collections.TryGetValue(child, out var coll))
                Collections[child] = coll = new GeneralDataCollectionClass(service, "@" + child);
            return coll;
        }
    }

    public class GeneralDataCollectionClass : GeneralDataCollection
    {
        readonly GeneralServiceClass service;
        readonly string table;
        internal readonly List<GeneralDataClass> Rows = new List<GeneralDataClass>();

        internal GeneralDataCollectionClass(GeneralServiceClass service, string table)
        {
            this.service = service;
            this.table = table;
        }

        public int Count => Rows.Count;

        public GeneralData Add()
        {
            var row = new GeneralDataClass(service, table, false);
            Rows.Add(row);
            return row;
        }

        public GeneralData Item(object Index)
        {
            int i = Convert.ToInt32(Index);
            if (i < 0 || i >= Rows.Count) throw new COMException("Item - Invalid index: " + i, -2147352565);
            return Rows[i];
        }

        public void Remove(object Index)
        {
            int i = Convert.ToInt32(Index);
            if (i < 0 || i >= Rows.Count) throw new COMException("Remove - Invalid index: " + i, -2147352565);
            Rows.RemoveAt(i);
        }
    }

    public class GeneralDataParamsClass : GeneralDataParams
    {
        internal readonly Dictionary<string, object> Values = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);

        public void SetProperty(string Name, object Value) => Values[Name] = Value;
    }
}
