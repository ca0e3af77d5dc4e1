// Stand-in for the ERP client's data API (SAPbobsCOM): the company, over a SQLite company database.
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
    }
}
