// Stand-in for the ERP client's data API (SAPbobsCOM): the metadata objects. They create real tables,
// columns and indexes in the company database and record them in the catalogue tables (OUTB, CUFD,
// UFD1, OUDO, UDO1, UDO2, OUKD, UKD1, OUPT, UPT1) as the client does.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;

namespace SAPbobsCOM
{
    /// <summary>
    /// Metadata objects that keep the catalogue tables in step with the company schema. Each Add
    /// rejects a duplicate before it changes anything. Where the object has a physical form (a "@"
    /// table, a U_ column or an index), Add runs that DDL through company.Db first and then inserts
    /// the catalogue rows. GetByKey reads those rows back into the properties. Every Add, Update
    /// and Remove runs its work inside company.Run. UserFieldsMD must be loaded by GetByKey or a
    /// successful Add before Update or Remove, and its field type stays fixed from then on.
    /// </summary>
    public class UserTablesMDClass : UserTablesMD
    {
        readonly CompanyClass company;

        internal UserTablesMDClass(CompanyClass company) { this.company = company; }

        public string TableName { get; set; } = "";
        public string TableDescription { get; set; } = "";
        public BoUTBTableType TableType { get; set; } = BoUTBTableType.bott_NoObject;

        public bool GetByKey(string TableName)
        {
            var rs = company.Db.Query("SELECT \"TableName\", \"Descr\", \"ObjectType\" FROM \"OUTB\" WHERE \"TableName\" = ?", TableName);
            if (rs.Rows.Count == 0) return false;
            this.TableName = Convert.ToString(rs.Rows[0][0]);
            TableDescription = Convert.ToString(rs.Rows[0][1]) ?? "";
            TableType = (BoUTBTableType)int.Parse(Convert.ToString(rs.Rows[0][2]) ?? "0", CultureInfo.InvariantCulture);
            return true;
        }

        /// <summary>The system columns a user table of each type has.</summary>
        internal static string SystemColumns(BoUTBTableType type)
        {
            switch (type)
            {
                case BoUTBTableType.bott_MasterData:
                    return "\"Code\" NVARCHAR(50) PRIMARY KEY, \"Name\" NVARCHAR(100), \"DocEntry\" INTEGER, \"Canceled\" NVARCHAR(1) DEFAULT 'N', "
                        + "\"Object\" NVARCHAR(20), \"LogInst\" INTEGER, \"UserSign\" INTEGER, \"Transfered\" NVARCHAR(1) DEFAULT 'N', "
                        + "\"CreateDate\" DATE, \"CreateTime\" INTEGER, \"UpdateDate\" DATE, \"UpdateTime\" INTEGER, \"DataSource\" NVARCHAR(1)";
                case BoUTBTableType.bott_MasterDataLines:
                    return "\"Code\" NVARCHAR(50), \"LineId\" INTEGER, \"Object\" NVARCHAR(20), \"LogInst\" INTEGER, PRIMARY KEY (\"Code\", \"LineId\")";
                case BoUTBTableType.bott_Document:
                    return "\"DocEntry\" INTEGER PRIMARY KEY, \"DocNum\" INTEGER, \"Period\" INTEGER, \"Instance\" INTEGER, \"Series\" INTEGER, "
                        + "\"Handwrtten\" NVARCHAR(1) DEFAULT 'N', \"Canceled\" NVARCHAR(1) DEFAULT 'N', \"Object\" NVARCHAR(20), \"LogInst\" INTEGER, "
                        + "\"UserSign\" INTEGER, \"Transfered\" NVARCHAR(1) DEFAULT 'N', \"Status\" NVARCHAR(1) DEFAULT 'O', \"CreateDate\" DATE, "
                        + "\"CreateTime\" INTEGER, \"UpdateDate\" DATE, \"UpdateTime\" INTEGER, \"DataSource\" NVARCHAR(1), \"RequestStatus\" NVARCHAR(1), "
                        + "\"Creator\" NVARCHAR(8), \"Remark\" NTEXT";
                case BoUTBTableType.bott_DocumentLines:
                    return "\"DocEntry\" INTEGER, \"LineId\" INTEGER, \"VisOrder\" INTEGER, \"Object\" NVARCHAR(20), \"LogInst\" INTEGER, "
                        + "PRIMARY KEY (\"DocEntry\", \"LineId\")";
                default:
                    return "\"Code\" NVARCHAR(50) PRIMARY KEY, \"Name\" NVARCHAR(100)";
            }
        }

        public int Add()
        {
            return company.Run(() =>
            {
                string name = (TableName ?? "").Trim().TrimStart('@');
                if (name.Length == 0) throw new BobsException(BobsException.Invalid, "Table name is missing");
                if (company.Db.Query("SELECT 1 FROM \"OUTB\" WHERE \"TableName\" = ?", name).Rows.Count > 0 || company.Db.TableExists("@" + name))
                    throw new BobsException(BobsException.AlreadyExists, "This entry already exists in the following tables (OUTB): @" + name);
                company.Db.Exec("CREATE TABLE " + Db.Quote("@" + name) + " (" + SystemColumns(TableType) + ")");
                int num = Convert.ToInt32(company.Db.Scalar("SELECT COALESCE(MAX(\"TblNum\"), 0) + 1 FROM \"OUTB\""));
                company.Db.Exec("INSERT INTO \"OUTB\" (\"TableName\", \"Descr\", \"TblNum\", \"ObjectType\") VALUES (?, ?, ?, ?)",
                    name, TableDescription ?? "", num, ((int)TableType).ToString(CultureInfo.InvariantCulture));
                TableName = name;
            });
        }
    }

    public class UserFieldsMDClass : UserFieldsMD
    {
        // A user field of the client's marketing documents is one field of every document header (or
        // every document line) table, whichever of them the field is defined on.
        static readonly string[][] DocumentTableGroups =
        {
            new[] { "ORDR", "OPOR", "ODLN", "OPDN" },
            new[] { "RDR1", "POR1", "DLN1", "PDN1" },
        };

        readonly CompanyClass company;
        bool loaded;
        BoFieldTypes loadedType;

        internal UserFieldsMDClass(CompanyClass company) { this.company = company; }

        public string TableName { get; set; } = "";
        public string Name { get; set; } = "";
        public string Description { get; set; } = "";
        public BoFieldTypes Type { get; set; } = BoFieldTypes.db_Alpha;
        public BoFldSubTypes SubType { get; set; } = BoFldSubTypes.st_None;
        public int Size { get; set; }
        public int EditSize { get; set; }
        public string DefaultValue { get; set; } = "";
        public string LinkedTable { get; set; } = "";
        public int FieldID { get; private set; } = -1;
        public ValidValuesMD ValidValues { get; private set; } = new ValidValuesMDClass();

        /// <summary>
        /// A table listed in DocumentTableGroups is widened to the tables of its group that exist.
        /// A field defined on ORDR therefore goes to whichever of ORDR, OPOR, ODLN and OPDN are
        /// present. The client shares a marketing-document field across all of its document header
        /// tables (or all of its line tables), not only these four pairs.
        /// </summary>
        internal static string[] PhysicalTables(Db db, string table)
        {
            var group = DocumentTableGroups.FirstOrDefault(g => g.Contains(table, StringComparer.OrdinalIgnoreCase));
            var tables = group != null ? group.Where(db.TableExists).ToArray() : new[] { table };
            if (tables.Length == 0 || !tables.All(db.TableExists))
                throw new BobsException(BobsException.Invalid, "Table '" + table + "' does not exist");
            return tables;
        }

        static string TypeId(BoFieldTypes t)
        {
            switch (t)
            {
                case BoFieldTypes.db_Memo: return "M";
                case BoFieldTypes.db_Numeric: return "N";
                case BoFieldTypes.db_Date: return "D";
                case BoFieldTypes.db_Float: return "B";
                default: return "A";
            }
        }

        static BoFieldTypes FromTypeId(string id)
        {
            switch (id)
            {
                case "M": return BoFieldTypes.db_Memo;
                case "N": return BoFieldTypes.db_Numeric;
                case "D": return BoFieldTypes.db_Date;
                case "B": return BoFieldTypes.db_Float;
                default: return BoFieldTypes.db_Alpha;
            }
        }

        int SizeId()
        {
            switch (Type)
            {
                case BoFieldTypes.db_Alpha: return Size > 0 ? Size : EditSize > 0 ? EditSize : 10;
                case BoFieldTypes.db_Numeric: return 11;
                case BoFieldTypes.db_Date: return 8;
                case BoFieldTypes.db_Float: return 19;
                default: return 64000;
            }
        }

        string SqlType()
        {
            switch (Type)
            {
                case BoFieldTypes.db_Memo: return "NTEXT";
                case BoFieldTypes.db_Numeric: return "INTEGER";
                case BoFieldTypes.db_Date: return "DATE";
                case BoFieldTypes.db_Float: return "DOUBLE";
                default: return "NVARCHAR(" + SizeId() + ")";
            }
        }

        string DefaultClause()
        {
            if (string.IsNullOrEmpty(DefaultValue)) return "";
            object stored = Db.ToStored(DefaultValue, Db.KindOf(SqlType()));
            if (stored == null) return "";
            if (stored is string s) return " DEFAULT '" + s.Replace("'", "''") + "'";
            return " DEFAULT " + Convert.ToString(stored, CultureInfo.InvariantCulture);
        }

        string EditType() => SubType == BoFldSubTypes.st_None ? "" : ((char)(int)SubType).ToString();

        public int Add()
        {
            return company.Run(() =>
            {
                string table = (TableName ?? "").Trim();
                string name = (Name ?? "").Trim();
                if (name.Length == 0) throw new BobsException(BobsException.Invalid, "Field name is missing");
                var tables = PhysicalTables(company.Db, table);
                string column = "U_" + name;
                if (company.Db.Query("SELECT 1 FROM \"CUFD\" WHERE \"TableID\" = ? AND \"AliasID\" = ?", table, name).Rows.Count > 0
                    || company.Db.Column(table, column) != null)
                    throw new BobsException(BobsException.AlreadyExists, "Field '" + name + "' already exists in table '" + table + "'");
                foreach (var t in tables)
                    if (company.Db.Column(t, column) == null)
                        company.Db.Exec("ALTER TABLE " + Db.Quote(t) + " ADD COLUMN " + Db.Quote(column) + " " + SqlType() + DefaultClause());
                // The catalogue describes the field once for every table that got the column.
                foreach (var t in tables)
                {
                    int id = Convert.ToInt32(company.Db.Scalar("SELECT COALESCE(MAX(\"FieldID\") + 1, 0) FROM \"CUFD\" WHERE \"TableID\" = ?", t));
                    company.Db.Exec("INSERT INTO \"CUFD\" (\"TableID\", \"FieldID\", \"AliasID\", \"Descr\", \"TypeID\", \"EditType\", \"SizeID\", \"EditSize\", \"Dflt\", \"NotNull\", \"RTable\") "
                        + "VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, 'N', ?)",
                        t, id, name, Description ?? "", TypeId(Type), EditType(), SizeId(), EditSize > 0 ? EditSize : SizeId(),
                        string.IsNullOrEmpty(DefaultValue) ? null : DefaultValue, string.IsNullOrEmpty(LinkedTable) ? null : LinkedTable);
                    SaveValidValues(t, id);
                    if (string.Equals(t, table, StringComparison.OrdinalIgnoreCase)) FieldID = id;
                }
                loaded = true;
                loadedType = Type;
            });
        }

        void SaveValidValues(string table, int id)
        {
            company.Db.Exec("DELETE FROM \"UFD1\" WHERE \"TableID\" = ? AND \"FieldID\" = ?", table, id);
            int index = 0;
            foreach (var line in ((ValidValuesMDClass)ValidValues).Lines.Items.Where(l => !string.IsNullOrEmpty(l.Value)))
                company.Db.Exec("INSERT INTO \"UFD1\" (\"TableID\", \"FieldID\", \"IndexID\", \"FldValue\", \"Descr\") VALUES (?, ?, ?, ?, ?)",
                    table, id, index++, line.Value, line.Description);
        }

        public bool GetByKey(string TableName, int FieldID)
        {
            var rs = company.Db.Query("SELECT \"AliasID\", \"Descr\", \"TypeID\", \"EditType\", \"SizeID\", \"EditSize\", \"Dflt\", \"RTable\" FROM \"CUFD\" "
                + "WHERE \"TableID\" = ? AND \"FieldID\" = ?", TableName, FieldID);
            if (rs.Rows.Count == 0) return false;
            var r = rs.Rows[0];
            this.TableName = TableName;
            this.FieldID = FieldID;
            Name = Convert.ToString(r[0]) ?? "";
            Description = Convert.ToString(r[1]) ?? "";
            Type = FromTypeId(Convert.ToString(r[2]));
            string edit = Convert.ToString(r[3]) ?? "";
            SubType = edit.Length == 0 || edit == " " ? BoFldSubTypes.st_None : (BoFldSubTypes)edit[0];
            Size = Type == BoFieldTypes.db_Alpha ? Convert.ToInt32(r[4] ?? 0) : 0;
            EditSize = Convert.ToInt32(r[5] ?? 0);
            DefaultValue = Convert.ToString(r[6]) ?? "";
            LinkedTable = Convert.ToString(r[7]) ?? "";
            var vv = new ValidValuesMDClass();
            vv.Lines.Load(company.Db.Query("SELECT \"FldValue\", \"Descr\" FROM \"UFD1\" WHERE \"TableID\" = ? AND \"FieldID\" = ? ORDER BY \"IndexID\"", TableName, FieldID)
                .Rows.Select(x => new ValidValueLine { Value = Convert.ToString(x[0]) ?? "", Description = Convert.ToString(x[1]) ?? "" }));
            ValidValues = vv;
            loaded = true;
            loadedType = Type;
            return true;
        }

        public int Update()
        {
            return company.Run(() =>
            {
                if (!loaded) throw new BobsException(BobsException.NotFound, "The field was not loaded (GetByKey) before Update");
                if (Type != loadedType) throw new BobsException(BobsException.Invalid, "The type of an existing field cannot be changed");
                // The new size and default are written to CUFD only, and no ALTER is run on the U_
                // column. A larger Size is therefore recorded while the column keeps the width it
                // was created with. The client enlarges the column itself when a field's size
                // grows.
                int n = company.Db.Exec("UPDATE \"CUFD\" SET \"Descr\" = ?, \"EditType\" = ?, \"SizeID\" = ?, \"EditSize\" = ?, \"Dflt\" = ?, \"RTable\" = ? "
                    + "WHERE \"TableID\" = ? AND \"FieldID\" = ?",
                    Description ?? "", EditType(), SizeId(), EditSize > 0 ? EditSize : SizeId(), string.IsNullOrEmpty(DefaultValue) ? null : DefaultValue,
                    string.IsNullOrEmpty(LinkedTable) ? null : LinkedTable, TableName, FieldID);
                if (n == 0) throw new BobsException(BobsException.NotFound, "No matching records found (CUFD)");
                SaveValidValues(TableName, FieldID);
            });
        }

        public int Remove()
        {
            return company.Run(() =>
            {
                if (!loaded) throw new BobsException(BobsException.NotFound, "The field was not loaded (GetByKey) before Remove");
                string column = "U_" + Name;
                foreach (var t in PhysicalTables(company.Db, TableName))
                {
                    if (company.Db.Column(t, column) != null)
                        company.Db.Exec("ALTER TABLE " + Db.Quote(t) + " DROP COLUMN " + Db.Quote(column));
                    company.Db.Exec("DELETE FROM \"UFD1\" WHERE \"TableID\" = ? AND \"FieldID\" IN (SELECT \"FieldID\" FROM \"CUFD\" WHERE \"TableID\" = ? AND \"AliasID\" = ?)", t, t, Name);
                    company.Db.Exec("DELETE FROM \"CUFD\" WHERE \"TableID\" = ? AND \"AliasID\" = ?", t, Name);
                }
                loaded = false;
            });
        }
    }

    public class UserObjectsMDClass : UserObjectsMD
    {
        readonly CompanyClass company;

        internal UserObjectsMDClass(CompanyClass company) { this.company = company; }

        public string Code { get; set; } = "";
        public string Name { get; set; } = "";
        public string TableName { get; set; } = "";
        public BoUDOObjType ObjectType { get; set; } = BoUDOObjType.boud_MasterData;
        public BoYesNoEnum CanCancel { get; set; }
        public BoYesNoEnum CanClose { get; set; }
        public BoYesNoEnum CanCreateDefaultForm { get; set; }
        public BoYesNoEnum CanDelete { get; set; }
        public BoYesNoEnum CanFind { get; set; }
        public BoYesNoEnum CanLog { get; set; }
        public BoYesNoEnum CanYearTransfer { get; set; }
        public UserObjectMD_FindColumns FindColumns { get; private set; } = new UserObjectMD_FindColumnsClass();
        public UserObjectMD_ChildTables ChildTables { get; private set; } = new UserObjectMD_ChildTablesClass();

        static string YN(BoYesNoEnum v) => v == BoYesNoEnum.tYES ? "Y" : "N";
        static BoYesNoEnum YN(object v) => Convert.ToString(v) == "Y" ? BoYesNoEnum.tYES : BoYesNoEnum.tNO;

        public bool GetByKey(string Code)
        {
            var rs = company.Db.Query("SELECT \"Name\", \"TableName\", \"TYPE\", \"CanCancel\", \"CanClose\", \"CanDefForm\", \"CanDelete\", \"CanFind\", \"CanLog\", \"CanYrTrnsf\" "
                + "FROM \"OUDO\" WHERE \"Code\" = ?", Code);
            if (rs.Rows.Count == 0) return false;
            var r = rs.Rows[0];
            this.Code = Code;
            Name = Convert.ToString(r[0]) ?? "";
            TableName = Convert.ToString(r[1]) ?? "";
            ObjectType = Convert.ToString(r[2]) == "3" ? BoUDOObjType.boud_Document : BoUDOObjType.boud_MasterData;
            CanCancel = YN(r[3]); CanClose = YN(r[4]); CanCreateDefaultForm = YN(r[5]); CanDelete = YN(r[6]);
            CanFind = YN(r[7]); CanLog = YN(r[8]); CanYearTransfer = YN(r[9]);
            var children = new UserObjectMD_ChildTablesClass();
            children.Lines.Load(company.Db.Query("SELECT \"TableName\" FROM \"UDO1\" WHERE \"Code\" = ? ORDER BY \"SonNum\"", Code)
                .Rows.Select(x => new ChildTableLine { TableName = Convert.ToString(x[0]) ?? "" }));
            ChildTables = children;
            var find = new UserObjectMD_FindColumnsClass();
            find.Lines.Load(company.Db.Query("SELECT \"ColAlias\", \"ColumnDesc\" FROM \"UDO2\" WHERE \"Code\" = ? ORDER BY \"ColumnNum\"", Code)
                .Rows.Select(x => new FindColumnLine { ColumnAlias = Convert.ToString(x[0]) ?? "", ColumnDescription = Convert.ToString(x[1]) ?? "" }));
            FindColumns = find;
            return true;
        }

        void SaveLines()
        {
            company.Db.Exec("DELETE FROM \"UDO1\" WHERE \"Code\" = ?", Code);
            company.Db.Exec("DELETE FROM \"UDO2\" WHERE \"Code\" = ?", Code);
            int son = 1;
            foreach (var c in ((UserObjectMD_ChildTablesClass)ChildTables).Lines.Items.Where(x => x.TableName.Trim().Length > 0))
            {
                string child = c.TableName.Trim().TrimStart('@');
                if (!company.Db.TableExists("@" + child))
                    throw new BobsException(BobsException.Invalid, "Child table '@" + child + "' does not exist");
                company.Db.Exec("INSERT INTO \"UDO1\" (\"Code\", \"SonNum\", \"TableName\") VALUES (?, ?, ?)", Code, son++, child);
            }
            int num = 1;
            foreach (var f in ((UserObjectMD_FindColumnsClass)FindColumns).Lines.Items.Where(x => x.ColumnAlias.Trim().Length > 0))
                company.Db.Exec("INSERT INTO \"UDO2\" (\"Code\", \"ColumnNum\", \"ColAlias\", \"ColumnDesc\") VALUES (?, ?, ?, ?)",
                    Code, num++, f.ColumnAlias, f.ColumnDescription);
        }

        public int Add()
        {
            return company.Run(() =>
            {
                if (string.IsNullOrWhiteSpace(Code)) throw new BobsException(BobsException.Invalid, "Object code is missing");
                if (company.Db.Query("SELECT 1 FROM \"OUDO\" WHERE \"Code\" = ?", Code).Rows.Count > 0)
                    throw new BobsException(BobsException.AlreadyExists, "This entry already exists in the following tables (OUDO): " + Code);
                string table = (TableName ?? "").Trim().TrimStart('@');
                if (!company.Db.TableExists("@" + table))
                    throw new BobsException(BobsException.Invalid, "Table '@" + table + "' does not exist");
                company.Db.Exec("INSERT INTO \"OUDO\" (\"Code\", \"Name\", \"TableName\", \"TYPE\", \"CanCancel\", \"CanClose\", \"CanDelete\", \"CanFind\", \"CanLog\", \"CanYrTrnsf\", \"CanDefForm\") "
                    + "VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)",
                    Code, Name ?? "", table, ObjectType == BoUDOObjType.boud_Document ? "3" : "1", YN(CanCancel), YN(CanClose), YN(CanDelete),
                    YN(CanFind), YN(CanLog), YN(CanYearTransfer), YN(CanCreateDefaultForm));
                SaveLines();
            });
        }

        public int Update()
        {
            return company.Run(() =>
            {
                int n = company.Db.Exec("UPDATE \"OUDO\" SET \"Name\" = ?, \"CanCancel\" = ?, \"CanClose\" = ?, \"CanDelete\" = ?, \"CanFind\" = ?, \"CanLog\" = ?, "
                    + "\"CanYrTrnsf\" = ?, \"CanDefForm\" = ? WHERE \"Code\" = ?",
                    Name ?? "", YN(CanCancel), YN(CanClose), YN(CanDelete), YN(CanFind), YN(CanLog), YN(CanYearTransfer), YN(CanCreateDefaultForm), Code);
                if (n == 0) throw new BobsException(BobsException.NotFound, "No matching records found (OUDO): " + Code);
                SaveLines();
            });
        }
    }

    public class UserKeysMDClass : UserKeysMD
    {
        readonly CompanyClass company;

        internal UserKeysMDClass(CompanyClass company) { this.company = company; }

        public string TableName { get; set; } = "";
        public string KeyName { get; set; } = "";
        public BoYesNoEnum Unique { get; set; } = BoYesNoEnum.tNO;
        public UserKeysMD_Elements Elements { get; } = new UserKeysMD_ElementsClass();

        public int Add()
        {
            return company.Run(() =>
            {
                var db = company.Db;
                string name = (TableName ?? "").Trim();
                string table = db.TableExists("@" + name.TrimStart('@')) ? "@" + name.TrimStart('@') : name;
                if (!db.TableExists(table)) throw new BobsException(BobsException.Invalid, "Table '" + name + "' does not exist");
                if (string.IsNullOrWhiteSpace(KeyName)) throw new BobsException(BobsException.Invalid, "Key name is missing");
                var aliases = ((UserKeysMD_ElementsClass)Elements).Lines.Items.Select(e => e.ColumnAlias.Trim()).Where(a => a.Length > 0).ToList();
                if (aliases.Count == 0) throw new BobsException(BobsException.Invalid, "The key has no columns");
                var columns = new List<string>();
                foreach (var a in aliases)
                {
                    var col = db.Column(table, "U_" + a) ?? db.Column(table, a);
                    if (col == null) throw new BobsException(BobsException.Invalid, "Field '" + a + "' does not exist in table '" + table + "'");
                    columns.Add(Db.Quote(col.Name));
                }
                if (db.Query("SELECT 1 FROM \"OUKD\" WHERE \"TableName\" = ? AND \"KeyName\" = ?", table, KeyName).Rows.Count > 0)
                    throw new BobsException(BobsException.AlreadyExists, "This entry already exists in the following tables (OUKD): " + table + "." + KeyName);
                db.Exec("CREATE " + (Unique == BoYesNoEnum.tYES ? "UNIQUE " : "") + "INDEX " + Db.Quote(table + "_" + KeyName) + " ON " + Db.Quote(table)
                    + " (" + string.Join(", ", columns) + ")");
                int id = Convert.ToInt32(db.Scalar("SELECT COALESCE(MAX(\"KeyId\") + 1, 1) FROM \"OUKD\" WHERE \"TableName\" = ?", table));
                db.Exec("INSERT INTO \"OUKD\" (\"TableName\", \"KeyId\", \"KeyName\", \"UniqueKey\") VALUES (?, ?, ?, ?)",
                    table, id, KeyName, Unique == BoYesNoEnum.tYES ? "Y" : "N");
                for (int i = 0; i < aliases.Count; i++)
                    db.Exec("INSERT INTO \"UKD1\" (\"TableName\", \"KeyId\", \"ElmntId\", \"ColAlias\") VALUES (?, ?, ?, ?)", table, id, i, aliases[i]);
            });
        }
    }

    public class UserPermissionTreeClass : UserPermissionTree
    {
        readonly CompanyClass company;

        internal UserPermissionTreeClass(CompanyClass company) { this.company = company; }

        public string PermissionID { get; set; } = "";
        public string Name { get; set; } = "";
        public BoUPTOptions Options { get; set; } = BoUPTOptions.bou_FullNone;
        public string ParentID { get; set; } = "";
        public UserPermissionForms UserPermissionForms { get; private set; } = new UserPermissionFormsClass();

        public bool GetByKey(string PermissionID)
        {
            var rs = company.Db.Query("SELECT \"Name\", \"Options\", \"FatherPerm\" FROM \"OUPT\" WHERE \"PermId\" = ?", PermissionID);
            if (rs.Rows.Count == 0) return false;
            this.PermissionID = PermissionID;
            Name = Convert.ToString(rs.Rows[0][0]) ?? "";
            Options = (BoUPTOptions)Convert.ToInt32(rs.Rows[0][1] ?? 0);
            ParentID = Convert.ToString(rs.Rows[0][2]) ?? "";
            var forms = new UserPermissionFormsClass();
            forms.Lines.Load(company.Db.Query("SELECT \"FormId\" FROM \"UPT1\" WHERE \"PermId\" = ? ORDER BY \"VisOrder\"", PermissionID)
                .Rows.Select(x => new PermissionFormLine { FormType = Convert.ToString(x[0]) ?? "" }));
            UserPermissionForms = forms;
            return true;
        }

        public int Add()
        {
            return company.Run(() =>
            {
                var db = company.Db;
                if (string.IsNullOrWhiteSpace(PermissionID)) throw new BobsException(BobsException.Invalid, "PermissionID is missing");
                if (db.Query("SELECT 1 FROM \"OUPT\" WHERE \"PermId\" = ?", PermissionID).Rows.Count > 0)
                    throw new BobsException(BobsException.AlreadyExists, "This entry already exists in the following tables (OUPT): " + PermissionID);
                int level = 1;
                if (!string.IsNullOrEmpty(ParentID))
                {
                    object parentLevel = db.Scalar("SELECT \"Levels\" FROM \"OUPT\" WHERE \"PermId\" = ?", ParentID);
                    if (parentLevel == null) throw new BobsException(BobsException.Invalid, "Parent permission '" + ParentID + "' does not exist");
                    level = Convert.ToInt32(parentLevel) + 1;
                }
                db.Exec("INSERT INTO \"OUPT\" (\"PermId\", \"Name\", \"Options\", \"FatherPerm\", \"Levels\") VALUES (?, ?, ?, ?, ?)",
                    PermissionID, Name ?? "", (int)Options, string.IsNullOrEmpty(ParentID) ? null : ParentID, level);
                int order = 1;
                foreach (var f in ((UserPermissionFormsClass)UserPermissionForms).Lines.Items.Where(x => x.FormType.Trim().Length > 0))
                    db.Exec("INSERT INTO \"UPT1\" (\"PermId\", \"FormId\", \"VisOrder\") VALUES (?, ?, ?)", PermissionID, f.FormType, order++);
            });
        }
    }
}
