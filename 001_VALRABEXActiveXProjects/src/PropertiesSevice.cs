/*
 * Loads tree-setup property data from the database, using SQL texts looked up by key in ResourceDB
 * and run through DataBaseConnection.GetQueryDT. GetActiveProperties and GetVisibleProperties
 * return per-user property codes with an order or a visibility flag. GetAllNodeList turns one
 * property number into the list of nodes (code and name) for that property. The private query
 * pickers map a property number to a resource key, with separate numberings for the raw and
 * non-raw case. Each public method logs exceptions to the event log and returns null instead of
 * throwing, and user text goes through EscapeSql before it is formatted into a query.
 */
using System;
using System.Collections.Generic;
using System.Data;
using VALRABEX.ActiveXProjects.Entities;


namespace VALRABEX.ActiveXProjects
{
    public class PropertiesSevice
    {
        /// <summary>
        /// Picks the query by as_israw: exactly "N" uses GetQueryString (TreeSetupProperties
        /// numbering), and any other value, null included, uses GetQueryStringRaw, which also knows
        /// RawType. Each result row becomes one entNode whose PropertyCode and Name are the row's
        /// Code and Name as text, while NodeType and VisualOrder are copied from the arguments, so
        /// every node from one call shares them. Returns an empty list when there are no rows and
        /// null when anything throws, so callers must treat null as failure.
        /// </summary>
        public List<entNode> GetAllNodeList(int pProperty, int pVisualOrder, string as_israw)
        {
            List<entNode> lNodeList;
            try
            {
                entNode oNode;
                DataTable dtProperties;
                if (as_israw == "N")
                {
                    dtProperties = DataBaseConnection.GetQueryDT(GetQueryString(pProperty));
                }
                else
                {
                    dtProperties = DataBaseConnection.GetQueryDT(GetQueryStringRaw(pProperty));
                }
                lNodeList = new List<entNode>();

                if (dtProperties.Rows.Count > 0)
                {
                    for (int i = 0; i < dtProperties.Rows.Count; i++)
                    {
                        oNode = new entNode();
                        oNode.PropertyCode = dtProperties.Rows[i]["Code"].ToString();
                        oNode.Name = dtProperties.Rows[i]["Name"].ToString();
                        oNode.NodeType = pProperty;
                        oNode.VisualOrder = pVisualOrder;
                        lNodeList.Add(oNode);
                    }
                }

            }
            catch (Exception ex)
            {
                // The exception is swallowed after logging, and only its message is kept, not the
                // stack trace.
                Globals.Logger.WriteEventLogEntry("Properties Service - GetAllNodeList " + ex.Message, System.Diagnostics.EventLogEntryType.Error);
                lNodeList = null;
            }

            return lNodeList;
        }

        /// <summary>
        /// Formats the SQLOrderList query with the escaped user as {0} and isRaw (default "N") as
        /// {1}. It then reads each row's U_PropCode and U_Order as integers into TreeProperty
        /// items, in the order the query returns them.
        /// </summary>
        public List<TreeProperty> GetActiveProperties(string pUser, string isRaw = "N")
        {
            List<TreeProperty> lProperties;
            try
            {
                TreeProperty oProperty;
                DataTable dtProperties = DataBaseConnection.GetQueryDT(string.Format(ResourceDB.GetQuery("SQLOrderList"), EscapeSql(pUser), EscapeSql(isRaw)));
                lProperties = new List<TreeProperty>();

                if (dtProperties.Rows.Count > 0)
                    for (int i = 0; i < dtProperties.Rows.Count; i++)
                    {
                        oProperty = new TreeProperty();
                        // Convert.ToInt32 throws on a DBNull or non-numeric value, which sends
                        // control to the catch, so one bad row makes the whole call return null
                        // instead of a partial list.
                        oProperty.PropertyCode = Convert.ToInt32(dtProperties.Rows[i]["U_PropCode"]);
                        oProperty.VisualOrder = Convert.ToInt32(dtProperties.Rows[i]["U_Order"]);
                        lProperties.Add(oProperty);
                    }
            }
            catch (Exception ex)
            {
                Globals.Logger.WriteEventLogEntry("Properties Service - GetActiveProperties " + ex.Message, System.Diagnostics.EventLogEntryType.Error);
                lProperties = null;
            }

            return lProperties;
        }

        /// <summary>
        /// Follows the same pattern as GetActiveProperties but uses the SqlVisibleProperty query,
        /// which takes only the escaped user as {0}; each row gives a property code and a visible
        /// flag.
        /// </summary>
        public List<TreeProperty> GetVisibleProperties(string pUser)
        {
            List<TreeProperty> lProperties;
            try
            {
                TreeProperty oProperty;
                DataTable dtProperties = DataBaseConnection.GetQueryDT(string.Format(ResourceDB.GetQuery("SqlVisibleProperty"), EscapeSql(pUser)));
                lProperties = new List<TreeProperty>();

                if (dtProperties.Rows.Count > 0)
                    for (int i = 0; i < dtProperties.Rows.Count; i++)
                    {
                        oProperty = new TreeProperty();
                        oProperty.PropertyCode = Convert.ToInt32(dtProperties.Rows[i]["U_PropCode"]);
                        // Only the exact text "Y" counts as visible; "y", "N" or a DBNull (which
                        // ToString turns into an empty string) all give false.
                        oProperty.IsActive = dtProperties.Rows[i]["U_Visible"].ToString() == "Y" ? true : false;
                        lProperties.Add(oProperty);
                    }
            }
            catch (Exception ex)
            {
                Globals.Logger.WriteEventLogEntry("Properties Service - GetVisibleProperties " + ex.Message, System.Diagnostics.EventLogEntryType.Error);
                lProperties = null;
            }

            return lProperties;
        }

        /// <summary>
        /// Maps a TreeSetupPropertiesRaw value to its resource query key, for example season to
        /// SQLSeason, and unlike GetQueryString it also handles RawType. A number that matches no
        /// case returns an empty string, which GetAllNodeList still passes on to GetQueryDT.
        /// </summary>
        private string GetQueryStringRaw(int pProperty)
        {
            string sqlQuery = string.Empty;
            switch (pProperty)
            {
                case (int)Globals.GlobalEnum.TreeSetupPropertiesRaw.season:
                    // string.Format with no arguments still parses the text, so a doubled brace in
                    // the stored query collapses to one and a {0} placeholder would throw
                    // FormatException.
                    sqlQuery = string.Format(ResourceDB.GetQuery("SQLSeason"));
                    break;
                case (int)Globals.GlobalEnum.TreeSetupPropertiesRaw.collection:
                    sqlQuery = string.Format(ResourceDB.GetQuery("SQLColl"));

                    break;
                case (int)Globals.GlobalEnum.TreeSetupPropertiesRaw.SubCollection:
                    sqlQuery = string.Format(ResourceDB.GetQuery("SQLSubColl"));
                    break;
                case (int)Globals.GlobalEnum.TreeSetupPropertiesRaw.brand:
                    sqlQuery = string.Format(ResourceDB.GetQuery("SQLBrand"));
                    break;
                case (int)Globals.GlobalEnum.TreeSetupPropertiesRaw.division:
                    sqlQuery = string.Format(ResourceDB.GetQuery("SQLDIV"));
                    break;
                case (int)Globals.GlobalEnum.TreeSetupPropertiesRaw.productline:
                    sqlQuery = string.Format(ResourceDB.GetQuery("SQLProdLine"));
                    break;
                case (int)Globals.GlobalEnum.TreeSetupPropertiesRaw.stylestatus:
                    sqlQuery = string.Format(ResourceDB.GetQuery("SQLStyleStatus"));
                    break;
                case (int)Globals.GlobalEnum.TreeSetupPropertiesRaw.designer:
                    sqlQuery = string.Format(ResourceDB.GetQuery("SQLDesigner"));
                    break;
                case (int)Globals.GlobalEnum.TreeSetupPropertiesRaw.year:
                    sqlQuery = string.Format(ResourceDB.GetQuery("SQLYear"));
                    break;
                case (int)Globals.GlobalEnum.TreeSetupPropertiesRaw.customer:
                    sqlQuery = string.Format(ResourceDB.GetQuery("SQLCusomer"));
                    break;
                case (int)Globals.GlobalEnum.TreeSetupPropertiesRaw.vendor:
                    sqlQuery = string.Format(ResourceDB.GetQuery("SQLVendor"));
                    break;
                case (int)Globals.GlobalEnum.TreeSetupPropertiesRaw.Drop:
                    sqlQuery = string.Format(ResourceDB.GetQuery("SQLDrop"));
                    break;
                case (int)Globals.GlobalEnum.TreeSetupPropertiesRaw.owner:
                    sqlQuery = string.Format(ResourceDB.GetQuery("SQLOwner"));
                    break;
                case (int)Globals.GlobalEnum.TreeSetupPropertiesRaw.stylegroup:
                    sqlQuery = string.Format(ResourceDB.GetQuery("SQLProdGroup"));
                    break;
                case (int)Globals.GlobalEnum.TreeSetupPropertiesRaw.RawType:
                    sqlQuery = string.Format(ResourceDB.GetQuery("SQLRawType"));

                    break;
                default:
                    break;
            }
            return sqlQuery;
        }

        /// <summary>
        /// Applies the same key mapping to the TreeSetupProperties numbering but has no RawType
        /// case, so any number outside its cases yields an empty query string.
        /// </summary>
        private string GetQueryString(int pProperty)
        {
            string sqlQuery = string.Empty;
            switch (pProperty)
            {
                case (int)Globals.GlobalEnum.TreeSetupProperties.season:
                    sqlQuery = string.Format(ResourceDB.GetQuery("SQLSeason"));
                    break;
                case (int)Globals.GlobalEnum.TreeSetupProperties.collection:
                    sqlQuery = string.Format(ResourceDB.GetQuery("SQLColl"));
                  
                    break;
                case (int)Globals.GlobalEnum.TreeSetupProperties.SubCollection:
                    sqlQuery = string.Format(ResourceDB.GetQuery("SQLSubColl"));
                    break;
                case (int)Globals.GlobalEnum.TreeSetupProperties.brand:
                    sqlQuery = string.Format(ResourceDB.GetQuery("SQLBrand"));
                    break;
                case (int)Globals.GlobalEnum.TreeSetupProperties.division:
                    sqlQuery = string.Format(ResourceDB.GetQuery("SQLDIV"));
                    break;
                case (int)Globals.GlobalEnum.TreeSetupProperties.productline:
                    sqlQuery = string.Format(ResourceDB.GetQuery("SQLProdLine"));
                    break;
                case (int)Globals.GlobalEnum.TreeSetupProperties.stylestatus:
                    sqlQuery = string.Format(ResourceDB.GetQuery("SQLStyleStatus"));
                    break;
                case (int)Globals.GlobalEnum.TreeSetupProperties.designer:
                    sqlQuery = string.Format(ResourceDB.GetQuery("SQLDesigner"));
                    break;
                case (int)Globals.GlobalEnum.TreeSetupProperties.year:
                    sqlQuery = string.Format(ResourceDB.GetQuery("SQLYear"));
                    break;
                case (int)Globals.GlobalEnum.TreeSetupProperties.customer:
                    sqlQuery = string.Format(ResourceDB.GetQuery("SQLCusomer"));
                    break;
                case (int)Globals.GlobalEnum.TreeSetupProperties.vendor:
                    sqlQuery = string.Format(ResourceDB.GetQuery("SQLVendor"));
                    break;
                case (int)Globals.GlobalEnum.TreeSetupProperties.Drop:
                    sqlQuery = string.Format(ResourceDB.GetQuery("SQLDrop"));
                    break;
                case (int)Globals.GlobalEnum.TreeSetupProperties.owner:
                    sqlQuery = string.Format(ResourceDB.GetQuery("SQLOwner"));
                    break;
                case (int)Globals.GlobalEnum.TreeSetupProperties.stylegroup:
                    sqlQuery = string.Format(ResourceDB.GetQuery("SQLProdGroup"));
                    break;
                default:
                    break;
            }
            return sqlQuery;
        }

        /// <summary>
        /// Doubles every single quote so the value can sit inside a quoted SQL literal; for example
        /// it's becomes it''s. Null comes back as null, which string.Format then writes as an empty
        /// string.
        /// </summary>
        private static string EscapeSql(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }
    }
}
