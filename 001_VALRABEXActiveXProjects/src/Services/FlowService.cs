/*
 * Reads model data, model images and the attachment folder path from the database, using query
 * texts from ResourceDB. Each method logs any exception to the event log and returns null (or an
 * empty path) instead of throwing.
 */
using System;
using System.Data;

namespace VALRABEX.ActiveXProjects.Services
{
    public class FlowService
    {
        /// <summary>
        /// Builds one query by joining FlowGetModelData, then FlowGetModelDataFilter01 when is_raw
        /// is exactly "N" or FlowGetModelDataFilter02 for any other value, null included, then
        /// FlowGetModelDataFilter with the escaped owner as {0} unless owner is the empty string.
        /// For example, owner "" and is_raw "Y" runs only FlowGetModelData followed by
        /// FlowGetModelDataFilter02. The fragments are joined with no added spaces, so the stored
        /// texts must begin or end in a way that keeps the joined SQL valid.
        /// </summary>
        public DataTable GetModelData(string owner, string is_raw)
        {
            DataTable dtModelData = null;
            try
            {
                if (is_raw != "N")
                {
                    // A null owner is not equal to "", so it still adds the owner filter, but with
                    // an empty value, since EscapeSql returns null and string.Format writes null
                    // as nothing.
                    if (owner != "")
                        dtModelData = DataBaseConnection.GetQueryDT(
                        string.Format(ResourceDB.GetQuery("FlowGetModelData")) +
                         string.Format(ResourceDB.GetQuery("FlowGetModelDataFilter02")) +
                         string.Format(ResourceDB.GetQuery("FlowGetModelDataFilter"), EscapeSql(owner)));
                    else
                        dtModelData = DataBaseConnection.GetQueryDT(
                         string.Format(ResourceDB.GetQuery("FlowGetModelData")) +
                         string.Format(ResourceDB.GetQuery("FlowGetModelDataFilter02")));
                }
                else
                {
                    if (owner != "")
                        dtModelData = DataBaseConnection.GetQueryDT(
                        string.Format(ResourceDB.GetQuery("FlowGetModelData")) +
                         string.Format(ResourceDB.GetQuery("FlowGetModelDataFilter01")) +
                         string.Format(ResourceDB.GetQuery("FlowGetModelDataFilter"), EscapeSql(owner)));
                    else
                        dtModelData = DataBaseConnection.GetQueryDT(
                         string.Format(ResourceDB.GetQuery("FlowGetModelData")) +
                         string.Format(ResourceDB.GetQuery("FlowGetModelDataFilter01")));
                }


            }
            catch (Exception ex)
            {
                Globals.Logger.WriteEventLogEntry("FlowService Service - GetModelData " + ex.Message, System.Diagnostics.EventLogEntryType.Error);
                dtModelData = null;
            }

            return dtModelData;
        }

        public DataTable GetModelDataImages()
        {
            DataTable dtModelData = null;
            try
            {

                dtModelData = DataBaseConnection.GetQueryDT(
                     string.Format(ResourceDB.GetQuery("FlowGetModelDataImages")));

            }
            catch (Exception ex)
            {
                Globals.Logger.WriteEventLogEntry("FlowService Service - GetModelDataImages " + ex.Message, System.Diagnostics.EventLogEntryType.Error);
                dtModelData = null;
            }

            return dtModelData;
        }

        public string GetDestinationFolder()
        {
            DataTable dtModelData = null;
            string path = string.Empty;
            try
            {

                dtModelData = DataBaseConnection.GetQueryDT(
                     string.Format(ResourceDB.GetQuery("GetDestinationFolder")));
                // Only the first row's AttachPath is used; no rows and a failure both give an
                // empty string, so callers cannot tell the two cases apart.
                if (dtModelData.Rows.Count > 0)
                {
                    path = dtModelData.Rows[0]["AttachPath"].ToString();
                }

            }
            catch (Exception ex)
            {
                Globals.Logger.WriteEventLogEntry("FlowService Service - GetDestinationFolder " + ex.Message, System.Diagnostics.EventLogEntryType.Error);
                path = string.Empty;
            }

            return path;
        }

        private static string EscapeSql(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }
    }
}
