/*
 * Serves SQL text by key from one of two embedded resource sets, HANA or SQL Server, chosen by
 * DataBaseConnection.ServerType.
 */
using System.Resources;
using SAPbobsCOM;

namespace VALRABEX.ActiveXProjects
{
    static class ResourceDB
    {
        public static ResourceManager GRes=null;

        public static void InstanciateResource()
        {
            if (DataBaseConnection.ServerType == BoDataServerTypes.dst_HANADB) 
            {
                GRes = new ResourceManager("VALRABEX.ActiveXProjects.DBResource.HANA", typeof(DBResource.HANA).Assembly);
            }
            else
            {
                GRes = new ResourceManager("VALRABEX.ActiveXProjects.DBResource.SQL", typeof(DBResource.SQL).Assembly);
            }
        }

        public static string GetQuery(string pID)
        {
            // The set is chosen on the first lookup and then reused, so the server type must be
            // set before that call; a missing key makes GetString return null.
            if (GRes == null) 
            {
                InstanciateResource();
            }
           return GRes.GetString(pID);
        }
    }
}
