// Stand-in for the ERP client's data API (SAPbobsCOM): the company, over a SQLite company database.
using System;

namespace SAPbobsCOM
{
    public enum BoDataServerTypes
    {
        dst_MSSQL = 1, dst_DB_2 = 2, dst_SYBASE = 3, dst_MSSQL2005 = 4, dst_MAXDB = 5, dst_MSSQL2008 = 6,
        dst_MSSQL2012 = 7, dst_MSSQL2014 = 8, dst_HANADB = 9, dst_MSSQL2016 = 10, dst_MSSQL2017 = 11, dst_MSSQL2019 = 15
    }

    public interface Company
    {
        BoDataServerTypes DbServerType { get; }
        string CompanyDB { get; }
        string CompanyName { get; }
        string Server { get; }
        string DbUserName { get; }
        string UserName { get; }
        bool UseTrusted { get; }
        bool InTransaction { get; }
        UserTables UserTables { get; }
        object GetBusinessObject(BoObjectTypes Object);
        CompanyService GetCompanyService();
        DateTime GetCompanyDate();
        void StartTransaction();
        void EndTransaction(BoWfTransOpt EndType);
        int GetLastErrorCode();
        string GetLastErrorDescription();
        void GetLastError(out int errCode, out string errMsg);
    }
}

namespace SAPbobsCOM
{
    /// <summary>
    /// The company: opens the SQLite file named by SBO_COMPANY_DB (made from schema.sql when it is new
    /// or empty); the user is SBO_USER (default "manager"). Every object of this company writes through
    /// its one connection, so the company's transaction covers them all.
    /// </summary>
    public class CompanyClass : Company
    {
        internal readonly Db Db;
        int lastErrorCode;
        string lastErrorDescription = "";

        public CompanyClass()
        {
            string path = Environment.GetEnvironmentVariable("SBO_COMPANY_DB");
            if (string.IsNullOrWhiteSpace(path))
                throw new InvalidOperationException("The setting SBO_COMPANY_DB (path of the company database) is not set");
            Db = new Db(System.IO.Path.GetFullPath(path));
            // The installer library finds the proxy driver's setup routine beside the driver registry.
            string registry = Environment.GetEnvironmentVariable("ODBCSYSINI");
            if (!string.IsNullOrEmpty(registry) && string.IsNullOrEmpty(Environment.GetEnvironmentVariable("LTDL_LIBRARY_PATH")))
                Environment.SetEnvironmentVariable("LTDL_LIBRARY_PATH", registry);
        }

        public BoDataServerTypes DbServerType => BoDataServerTypes.dst_HANADB;
        public string CompanyDB => Db.Path;
        public string CompanyName => Convert.ToString(Db.Scalar("SELECT \"CompnyName\" FROM \"OADM\" LIMIT 1")) ?? "";
        public string Server => "localhost";
        public string DbUserName => "SYSTEM";
        public string UserName
        {
            get
            {
                string user = Environment.GetEnvironmentVariable("SBO_USER");
                return string.IsNullOrEmpty(user) ? "manager" : user;
            }
        }
        public bool UseTrusted => false;
        public bool InTransaction => Db.InTransaction;
        public UserTables UserTables => new UserTablesClass(this);

        public object GetBusinessObject(BoObjectTypes Object)
        {
            switch (Object)
            {
                case BoObjectTypes.BoRecordset: return new RecordsetClass(this);
                case BoObjectTypes.BoBridge: return new SBObobClass(this);
                case BoObjectTypes.oUserFields: return new UserFieldsMDClass(this);
                case BoObjectTypes.oUserTables: return new UserTablesMDClass(this);
                case BoObjectTypes.oUserObjectsMD: return new UserObjectsMDClass(this);
                case BoObjectTypes.oUserKeysMD: return new UserKeysMDClass(this);
                case BoObjectTypes.oUserPermissionTree: return new UserPermissionTreeClass(this);
                case BoObjectTypes.oOrders:
                case BoObjectTypes.oPurchaseOrders:
                case BoObjectTypes.oDeliveryNotes:
                case BoObjectTypes.oPurchaseDeliveryNotes:
                    return new DocumentsClass(this, Object);
                default:
                    throw new System.Runtime.InteropServices.COMException("Object type " + Object + " is not supported by the company", -2147467263);
            }
        }

        public CompanyService GetCompanyService() => new CompanyServiceClass(this);

        public DateTime GetCompanyDate() => DateTime.Today;

        public void StartTransaction()
        {
            if (Db.InTransaction) throw new System.Runtime.InteropServices.COMException("A transaction is already active", -2147467259);
            Db.Exec("BEGIN IMMEDIATE");
            Db.InTransaction = true;
        }

        public void EndTransaction(BoWfTransOpt EndType)
        {
            if (!Db.InTransaction) throw new System.Runtime.InteropServices.COMException("No transaction is active", -2147467259);
            Db.End(EndType == BoWfTransOpt.wf_Commit);
        }

        public int GetLastErrorCode() => lastErrorCode;
        public string GetLastErrorDescription() => lastErrorDescription;

        public void GetLastError(out int errCode, out string errMsg)
        {
            errCode = lastErrorCode;
            errMsg = lastErrorDescription;
        }

        /// <summary>Runs SQL with '?' placeholders bound to args in order; columns typed string/int/double/DateTime, DBNull for NULL.</summary>
        public System.Data.DataTable Select(string sql, params object[] args) => Db.ToDataTable(Db.Query(sql, args));

        /// <summary>Runs a statement with '?' placeholders bound to args in order; returns the rows changed.</summary>
        public int Execute(string sql, params object[] args) => Db.Exec(sql, args);

        /// <summary>Runs the action as one unit (a savepoint): all of its writes or none.</summary>
        public void Atomic(Action action) => Db.Atomic(action);

        /// <summary>The internal key (OUSR.USERID) of the user, 1 when the user is not in OUSR.</summary>
        internal int UserSign => Convert.ToInt32(Db.Scalar("SELECT \"USERID\" FROM \"OUSR\" WHERE \"USER_CODE\" = ?", UserName) ?? 1);

        internal void SetError(int code, string description)
        {
            lastErrorCode = code;
            lastErrorDescription = description ?? "";
        }

        /// <summary>Runs a write of an API object as one unit; 0 when it succeeds, else the error code (kept as the last error).</summary>
        internal int Run(Action action)
        {
            try
            {
                Db.Atomic(action);
                SetError(0, "");
                return 0;
            }
            catch (BobsException e)
            {
                SetError(e.Code, e.Message);
                return e.Code;
            }
            catch (Exception e)
            {
                SetError(-1, e.Message);
                return -1;
            }
        }
    }

    /// <summary>A refusal of the data API, with the SDK-style error code it returns.</summary>
    internal sealed class BobsException : Exception
    {
        internal const int AlreadyExists = -2035;
        internal const int NotFound = -2028;
        internal const int Invalid = -5002;

        public int Code { get; }
        public BobsException(int code, string message) : base(message) { Code = code; }
    }
}
