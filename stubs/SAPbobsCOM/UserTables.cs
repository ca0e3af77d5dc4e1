// Stand-in for the ERP client's data API (SAPbobsCOM): user tables as objects (UserTables, UserTable)
// over the real "@NAME" tables, and the user fields (U_ columns) of any object.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;

namespace SAPbobsCOM
{
    /// <summary>
    /// UserTableClass keeps the U_ values of one row in a dictionary. GetByKey replaces that
    /// dictionary, and Add and Update copy it, together with Code and Name, into the row they
    /// write. UserFieldsClass.Over exposes those values as fields whose getters convert each value
    /// to its column's kind. Update and Remove find the row by the Code of the last GetByKey, Add
    /// or Update, so Update can also change Code.
    /// </summary>
    public class UserFieldsClass : UserFields
    {
        internal UserFieldsClass(Fields fields) { Fields = fields; }

        public Fields Fields { get; }

        /// <summary>The U_ columns of a table, over the values an object holds for them.</summary>
        internal static UserFieldsClass Over(Db db, string table, Func<Dictionary<string, object>> values)
        {
            var list = new List<FieldClass>();
            foreach (var col in db.Columns(table).Where(c => c.Name.StartsWith("U_", StringComparison.OrdinalIgnoreCase)))
            {
                var c = col;
                list.Add(new FieldClass(c.Name,
                    () => values().TryGetValue(c.Name, out var v) && v != null ? Db.Normalize(Db.ToStored(v, c.Kind), c.Kind) ?? Db.NullValue(c.Kind) : Db.NullValue(c.Kind),
                    v => values()[c.Name] = v));
            }
            return new UserFieldsClass(new FieldsClass(list));
        }
    }

    public class UserTablesClass : UserTables
    {
        readonly CompanyClass company;

        internal UserTablesClass(CompanyClass company) { this.company = company; }

        public UserTable Item(object Index)
        {
            string name = Convert.ToString(Index).Trim().TrimStart('@');
            if (!company.Db.TableExists("@" + name)) throw new COMException("Item - User table not found: " + name, -2147352565);
            return new UserTableClass(company, name);
        }
    }

    public class UserTableClass : UserTable
    {
        readonly CompanyClass company;
        readonly string table;
        Dictionary<string, object> values = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        string loadedCode;
        UserFieldsClass userFields;

        internal UserTableClass(CompanyClass company, string name)
        {
            this.company = company;
            TableName = name;
            table = "@" + name;
        }

        public string TableName { get; }
        public string Code { get; set; } = "";
        public string Name { get; set; } = "";
        public UserFields UserFields => userFields ?? (userFields = UserFieldsClass.Over(company.Db, table, () => values));

        public bool GetByKey(string Code)
        {
            var rs = company.Db.Query("SELECT * FROM " + Db.Quote(table) + " WHERE \"Code\" = ?", Code);
            if (rs.Rows.Count == 0) return false;
            var row = rs.Rows[0];
            var loaded = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            for (int i = 0; i < rs.Names.Count; i++)
                if (rs.Names[i].StartsWith("U_", StringComparison.OrdinalIgnoreCase)) loaded[rs.Names[i]] = row[i];
            values = loaded;
            this.Code = Convert.ToString(row[rs.IndexOf("Code")]) ?? "";
            Name = Convert.ToString(row[rs.IndexOf("Name")]) ?? "";
            loadedCode = this.Code;
            return true;
        }

        bool AutoIncrement => Convert.ToString(company.Db.Scalar("SELECT \"ObjectType\" FROM \"OUTB\" WHERE \"TableName\" = ?", TableName)) == "5";

        public int Add()
        {
            return company.Run(() =>
            {
                if (AutoIncrement)
                {
                    // The client numbers the rows of an auto-increment table itself, on every Add.
                    Code = Convert.ToString(company.Db.Scalar("SELECT COALESCE(MAX(CAST(\"Code\" AS INTEGER)), 0) + 1 FROM " + Db.Quote(table)));
                    Name = Code;
                }
                if (string.IsNullOrEmpty(Code)) throw new BobsException(BobsException.Invalid, "Code is missing");
                if (company.Db.Query("SELECT 1 FROM " + Db.Quote(table) + " WHERE \"Code\" = ?", Code).Rows.Count > 0)
                    throw new BobsException(BobsException.AlreadyExists, "This entry already exists in the following tables (" + table + "): " + Code);
                var row = new Dictionary<string, object>(values, StringComparer.OrdinalIgnoreCase) { ["Code"] = Code, ["Name"] = Name ?? "" };
                company.Db.Insert(table, row);
                loadedCode = Code;
            });
        }

        public int Update()
        {
            return company.Run(() =>
            {
                string key = loadedCode ?? Code;
                var row = new Dictionary<string, object>(values, StringComparer.OrdinalIgnoreCase) { ["Code"] = Code, ["Name"] = Name ?? "" };
                if (company.Db.Update(table, row, new Dictionary<string, object> { ["Code"] = key }) == 0)
                    throw new BobsException(BobsException.NotFound, "No matching records found (" + table + "): " + key);
                loadedCode = Code;
            });
        }

        public int Remove()
        {
            return company.Run(() =>
            {
                string key = loadedCode ?? Code;
                if (company.Db.Exec("DELETE FROM " + Db.Quote(table) + " WHERE \"Code\" = ?", key) == 0)
                    throw new BobsException(BobsException.NotFound, "No matching records found (" + table + "): " + key);
                loadedCode = null;
            });
        }
    }

    public class SBObobClass : SBObob
    {
        readonly CompanyClass company;

        internal SBObobClass(CompanyClass company) { this.company = company; }

        public Recordset GetLocalCurrency()
        {
            var rs = new RecordsetClass(company);
            rs.DoQuery("SELECT \"MainCurncy\" FROM \"OADM\"");
            return rs;
        }

        public Recordset Format_StringToDate(string Date)
        {
            var parsed = Db.ParseDate(Date);
            if (!parsed.HasValue && DateTime.TryParse(Date, out DateTime local)) parsed = local;
            if (!parsed.HasValue) throw new COMException("Invalid date: " + Date, -2147024809);
            var result = new ResultSet { Kinds = new[] { ColKind.Date } };
            result.Names.Add("Date");
            result.Rows.Add(new object[] { parsed.Value.Date });
            var rs = new RecordsetClass(company);
            rs.Load(result);
            return rs;
        }
    }
}
