using System;
using System.Data;
using System.Data.Common;
using System.Data.Odbc;
using System.Data.SqlClient;
using System.Diagnostics;
using SAPbobsCOM;
using VALRABEX.Globals;

namespace VALRABEX.ActiveXProjects
{
    /// <summary>
    /// The company database connection of the pipe controls. HANA is reached through ODBC and any
    /// other server through SqlClient, as DBManagerHanaServer and DBManagerSQLServer do. The
    /// services query through the static GetQueryDT, which uses the connection made last; a data
    /// adapter opens and closes it as needed, so queries also run after CloseConnection.
    /// </summary>
    public class DataBaseConnection
    {
        private static DbConnection mConnection;
        private static BoDataServerTypes mServerType;
        private DbConnection cn;

        public static BoDataServerTypes ServerType
        {
            get { return mServerType; }
        }

        public DataBaseConnection(string pConn, BoDataServerTypes pServerType)
        {
            if (pServerType == BoDataServerTypes.dst_HANADB)
                cn = new OdbcConnection(pConn);
            else
                cn = new SqlConnection(pConn);
            mConnection = cn;
            mServerType = pServerType;
        }

        public bool OpenConnection()
        {
            try
            {
                cn.Open();
                return true;
            }
            catch (Exception ex)
            {
                Logger.WriteEventLogEntry("DataBaseConnection - OpenConnection => " + ex.Message, EventLogEntryType.Error);
                return false;
            }
        }

        public void CloseConnection()
        {
            cn.Close();
        }

        public static DataTable GetQueryDT(string pQuery)
        {
            DataTable dt = new DataTable();
            DbDataAdapter da;
            if (mConnection is OdbcConnection)
                da = new OdbcDataAdapter(pQuery, (OdbcConnection)mConnection);
            else
                da = new SqlDataAdapter(pQuery, (SqlConnection)mConnection);
            using (da)
            {
                da.Fill(dt);
            }
            return dt;
        }
    }
}
