/*
 * Turns the flat rows of two DataSets into nested entity lists for display, and can fill a DataSet
 * from a SQL query. The data sets and the model list sit in static fields behind instance
 * properties, so every instance shares them. A caller first assigns p_dataSetCPO or
 * p_dataSetTaskManager, then calls the matching filter method, which reads table 0 of that set.
 * filterProyect builds one overview per project code, filterModel builds models holding projects
 * holding phases, and filterDataTaskManager builds season, collection, sub-collection, product
 * type, model, project and phase levels. filterModel also stores its result in p_listaModel.
 */
#region "using..."
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using VALRABEX.ActiveXProjects.Entities;
using VALRABEX.ActiveXProjects.Utilities.Language;
using System.Windows.Forms;
#endregion

namespace VALRABEX.ActiveXProjects.Utilities
{
    public class utiDataAccess
    {
        #region" Variables
        /// <summary>
        /// Static, so a DataSet assigned through one instance's p_dataSetCPO is the one
        /// filterProyect and filterModel read on every other instance; only its first table is
        /// used.
        /// </summary>
        private static DataSet a_dataSetCPO;
        /// <summary>
        /// Also static and shared by all instances; only table 0 is read, by filterDataTaskManager,
        /// which needs columns such as season, collection, sub-collection, product, model, proyect
        /// and activity.
        /// </summary>
        private static DataSet a_dataSetTaskManager;
        /// <summary>
        /// Overwritten at the end of every filterModel call, including one that stopped on an
        /// error, so it can hold only the models built before the failure.
        /// </summary>
        private static List<entModel> a_listModel;
        #endregion

        #region" Propiedades
        /// <summary>
        /// Propiedades a_dataSetCPO
        /// </summary>
        public DataSet p_dataSetCPO
        {
            get { return a_dataSetCPO; }
            // Stores the reference itself, so rows changed in the caller's DataSet afterwards are
            // seen by the next filter call.
            set { a_dataSetCPO = value; }
        }
        /// <summary>
        /// Propiedades a_dataSetTaskManager
        /// </summary>
        public DataSet p_dataSetTaskManager
        {
            get { return a_dataSetTaskManager; }
            set { a_dataSetTaskManager = value; }
        }
        /// <summary>
        /// Propiedades a_listModel
        /// </summary>
        public List<entModel> p_listaModel
        {
            get { return a_listModel; }
            set { a_listModel = value; }
        }
        #endregion

        #region" Métodos Privados
        /// <summary>
        /// Copies each column value by position from oldDr into newDr and returns that same newDr
        /// object. newDr needs at least as many columns as oldDr, or the indexer throws; for
        /// example, a five-column source and a four-column target fail at index 4.
        /// </summary>
        private DataRow dataRowClone(ref DataRow newDr, DataRow oldDr)
        {
            // The bound comes from the source row, so extra trailing columns in newDr keep their
            // values.
            for (int i = 0; i < oldDr.ItemArray.Length; i++)
            {
                newDr[i] = oldDr[i];
            }
            return newDr;
        }
        #endregion

        #region" Métodos Publicos
        /// <summary>
        /// Groups CPO rows by project code and returns one entCriticalPathOverview per project,
        /// with header and document data from the project's first row and one entPhase per row.
        /// Rows whose code is "NoProject" each become a separate overview with no phases attached.
        /// There is no try block, so any conversion or column error reaches the caller.
        /// </summary>
        public List<entCriticalPathOverview> filterProyect()
        {
            entCriticalPathOverview l_criticalPathOverview = null;
            entPhase l_entPhase;
            entSalesOrder l_entSalesOrder;


            // With no data set assigned, a_dataSetCPO is null and the NullReferenceException is
            // thrown here, before any grouping.
            var rows = from row in a_dataSetCPO.Tables[0].AsEnumerable()
                       select row;
            // The grouping is deferred and runs when the foreach starts. Field<string> throws
            // InvalidCastException if proyCode is not a string column, and maps DBNull to a null
            // key, which the empty-key check then skips.
            var subgroups = from row in rows
                            group row by row.Field<string>("proyCode")
                                into newRow
                                select newRow;


            subgroups = subgroups.Distinct();

            bool l_headerFilled = false;
            List<entCriticalPathOverview> l_listCriticalPathOverview = new List<entCriticalPathOverview>();
            List<entPhase> l_listPhase = null;
            utiLanguage l_language = new utiLanguage();

            foreach (IGrouping<string, DataRow> key in subgroups)
            {
                // Rows with a null or empty project code are left out of the result entirely.
                if (!string.IsNullOrEmpty(key.Key))
                {
                    l_headerFilled = false;
                    l_criticalPathOverview = new entCriticalPathOverview();
                    l_listPhase = new List<entPhase>();
                    // The first row of the group is trimmed before comparing, so a code stored as
                    // "NoProject  " also takes this branch.
                    if (key.ElementAt(0)["proyCode"].ToString().Trim() == "NoProject")
                    {
                        // Each unassigned row is kept apart rather than merged, because rows
                        // without a project share no header. Three NoProject rows give three
                        // overview entries.
                        for (int j = 0; j < key.ToArray().Length; j++)
                        {
                            l_criticalPathOverview = new entCriticalPathOverview();
                            // Convert.ToInt32 on the text throws FormatException for a blank or
                            // non-numeric id, and that ends the whole call.
                            l_criticalPathOverview.pId = Convert.ToInt32(key.ElementAt(j)["id"].ToString());
                            l_criticalPathOverview.pModel = key.ElementAt(j)["model"].ToString();
                            l_criticalPathOverview.pProyCode = key.ElementAt(j)["proyCode"].ToString();
                            l_criticalPathOverview.pProyName = key.ElementAt(j)["proyName"].ToString();
                            l_criticalPathOverview.pSeason = key.ElementAt(j)["season"].ToString();
                            l_criticalPathOverview.pCollection = key.ElementAt(j)["collection"].ToString();
                            l_criticalPathOverview.pSubCollection = key.ElementAt(j)["sub-collection"].ToString();
                            l_criticalPathOverview.pModelDesc = key.ElementAt(j)["desc"].ToString();
                            l_criticalPathOverview.pModelGroup = key.ElementAt(j)["group"].ToString();
                            l_criticalPathOverview.pModelImage = key.ElementAt(j)["image"].ToString();

                            l_entSalesOrder = new entSalesOrder();
                            // The comparison with "SO" is exact and case-sensitive after trimming,
                            // so "so" takes the purchase-order path.
                            l_entSalesOrder.pDocType = key.ElementAt(j)["documenttype"].ToString().Trim();
                            if (l_entSalesOrder.pDocType == "SO")
                            {
                                // The stored type becomes a display label, "SO-" followed by the
                                // translated text for the saleso key, and no longer holds the raw
                                // code.
                                l_entSalesOrder.pDocType = "SO-" + l_language.Ftrans("saleso");
                                l_entSalesOrder.pIdSalesO = Convert.ToInt32(key.ElementAt(j)["saleso"].ToString());
                                l_entSalesOrder.pCustReference = key.ElementAt(j)["custref"].ToString();
                                l_entSalesOrder.pDocDate = key.ElementAt(j)["docdate"].ToString();
                                l_entSalesOrder.pDeliveryDate = key.ElementAt(j)["docduedate"].ToString();
                                l_entSalesOrder.pStatus = key.ElementAt(j)["salesstatus"].ToString();
                                l_entSalesOrder.pTotalPrice = key.ElementAt(j)["totalprice"].ToString();
                                l_entSalesOrder.pTotalQty = key.ElementAt(j)["qty"].ToString();
                                l_entSalesOrder.pCardName = key.ElementAt(j)["cardname"].ToString();
                              
                            }
                            else
                            {
                                // Any other non-empty type is labelled as a purchase order. An
                                // empty type gets the sales-order label but still reads the
                                // po-prefixed columns below, so those columns must exist in the
                                // table either way.
                                if (!string.IsNullOrEmpty(l_entSalesOrder.pDocType))
                                {
                                    l_entSalesOrder.pDocType = "PO-" + l_language.Ftrans("purchaseo");
                                }
                                else
                                {
                                    l_entSalesOrder.pDocType = "SO-" + l_language.Ftrans("saleso");
                                }
                                // ponum must be integer text, or Convert.ToInt32 throws
                                // FormatException.
                                l_entSalesOrder.pIdSalesO = Convert.ToInt32(key.ElementAt(j)["ponum"].ToString());
                                l_entSalesOrder.pCustReference = key.ElementAt(j)["pocustref"].ToString();
                                l_entSalesOrder.pDocDate = key.ElementAt(j)["podocdate"].ToString();
                                l_entSalesOrder.pDeliveryDate = key.ElementAt(j)["podocduedate"].ToString();
                                l_entSalesOrder.pStatus = key.ElementAt(j)["postatus"].ToString();
                                l_entSalesOrder.pTotalPrice = key.ElementAt(j)["pototalprice"].ToString();
                                l_entSalesOrder.pTotalQty = key.ElementAt(j)["poqty"].ToString();
                                l_entSalesOrder.pCardName = key.ElementAt(j)["pocardname"].ToString();
                            }
                           

                            l_criticalPathOverview.pSalesOrder = l_entSalesOrder;
                            // One entry per row is added inside the loop, unlike the project
                            // branch, which adds once after all rows.
                            l_listCriticalPathOverview.Add(l_criticalPathOverview);
                        }
                    }
                    else
                    {
                        // In a real project group every row adds a phase, but only the first row
                        // fills the header and sales order.
                        foreach (DataRow row in key)
                        {
                            // l_headerFilled is reset for each group, so the first row of each
                            // project supplies the model, season, image and document data, and
                            // later rows that differ in these columns are ignored.
                            if (!l_headerFilled)
                            {
                                l_criticalPathOverview.pId = Convert.ToInt32(row["id"].ToString());
                                l_criticalPathOverview.pModel = row["model"].ToString();
                                l_criticalPathOverview.pProyCode = row["proyCode"].ToString();
                                l_criticalPathOverview.pProyName = row["proyName"].ToString();
                                l_criticalPathOverview.pSeason = row["season"].ToString();
                                l_criticalPathOverview.pCollection = row["collection"].ToString();
                                l_criticalPathOverview.pSubCollection = row["sub-collection"].ToString();
                                l_criticalPathOverview.pModelDesc = row["desc"].ToString();
                                l_criticalPathOverview.pModelGroup = row["group"].ToString();
                                l_criticalPathOverview.pModelImage = row["image"].ToString();

                                l_entSalesOrder = new entSalesOrder();
                                l_entSalesOrder.pDocType = row["documenttype"].ToString().Trim();
                                if (l_entSalesOrder.pDocType == "SO")
                                {
                                    l_entSalesOrder.pDocType = "SO-" + l_language.Ftrans("saleso");
                                    l_entSalesOrder.pIdSalesO = Convert.ToInt32(row["saleso"].ToString());
                                    l_entSalesOrder.pCustReference = row["custref"].ToString();
                                    l_entSalesOrder.pDocDate = row["docdate"].ToString();
                                    l_entSalesOrder.pDeliveryDate = row["docduedate"].ToString();
                                    l_entSalesOrder.pStatus = row["salesstatus"].ToString();
                                    l_entSalesOrder.pTotalPrice = row["totalprice"].ToString();
                                    l_entSalesOrder.pTotalQty = row["qty"].ToString();
                                    l_entSalesOrder.pCardName = row["cardname"].ToString();
                                }
                                else
                                {
                                    if (!string.IsNullOrEmpty(l_entSalesOrder.pDocType))
                                    {
                                        l_entSalesOrder.pDocType = "PO-" + l_language.Ftrans("purchaseo");
                                    }
                                    else
                                    {
                                        l_entSalesOrder.pDocType = "SO-" + l_language.Ftrans("saleso");
                                    }
                                    l_entSalesOrder.pIdSalesO = Convert.ToInt32(row["ponum"].ToString());
                                    l_entSalesOrder.pCustReference = row["pocustref"].ToString();
                                    l_entSalesOrder.pDocDate = row["podocdate"].ToString();
                                    l_entSalesOrder.pDeliveryDate = row["podocduedate"].ToString();
                                    l_entSalesOrder.pStatus = row["postatus"].ToString();
                                    l_entSalesOrder.pTotalPrice = row["pototalprice"].ToString();
                                    l_entSalesOrder.pTotalQty = row["poqty"].ToString();
                                    l_entSalesOrder.pCardName = row["pocardname"].ToString();
                                }

                                l_criticalPathOverview.pSalesOrder = l_entSalesOrder;
                                // Once set, this block is skipped for the rest of the group's
                                // rows.
                                l_headerFilled = true;
                            }
                            // The phase id comes from the same id column as the overview id, so
                            // the first phase and the overview share a value.
                            l_entPhase = new entPhase();
                            l_entPhase.pIdPhase = Convert.ToInt32(row["id"].ToString());
                            // The raw phase text is normalised by validateNameFase: numbers gain
                            // an F_ prefix and invalid names become "Error".
                            l_entPhase.pPhase = validateNameFase(row["phase"].ToString());
                            l_entPhase.pPhaseDesc = row["phaseDesc"].ToString();
                            l_entPhase.pAssignedTo = row["assignedTo"].ToString();
                            // sapActivityNumber must be integer text in every row, or the call
                            // fails with FormatException.
                            l_entPhase.pSapActivityCode = Convert.ToInt32(row["sapActivityNumber"].ToString());
                            l_entPhase.pSapActivityDesc = row["descriptions"].ToString();
                            l_entPhase.pSapActivityDocType = row["docType"].ToString();
                            l_entPhase.pSapActivityDocSap = row["docSap"].ToString();
                            l_entPhase.pBpCode = row["bpCode"].ToString();
                            l_entPhase.pCrPathStartTime = row["startTime"].ToString();
                            l_entPhase.pCrPathEndTime = row["endTime"].ToString();
                            l_entPhase.pSapActivityClosed = row["closed"].ToString().Trim();
                            l_entPhase.pSapActivityClosedDate = row["closeddate"].ToString().Trim();
                            l_entPhase.pCrPathPlannedStartTime = row["plannedfrom"].ToString();
                            l_entPhase.pCrPathPlannedEndTime = row["plannedto"].ToString();
                            l_entPhase.pSapActivityStatus = row["sapactstatus"].ToString();
                            l_entPhase.pCrPathEndTimeic = row["endTimeic"].ToString();
                            l_entPhase.pSapActivityClosedDateic = row["closeddateic"].ToString();

                            l_listPhase.Add(l_entPhase);
                        }
                        // The phase list was created fresh for this group, so projects never share
                        // phase lists.
                        l_criticalPathOverview.pListEntPhase = l_listPhase;
                        l_listCriticalPathOverview.Add(l_criticalPathOverview);
                    }
                }
            }
            return l_listCriticalPathOverview;
        }

        /// <summary>
        /// Normalises a phase name. Numeric text gets the prefix F_, for example "10" becomes
        /// "F_10". Other text is kept trimmed if validateName accepts it, so "Cutting" stays
        /// "Cutting", and becomes "Error" if it does not, so "Cut 1" becomes "Error" because of its
        /// inner space.
        /// </summary>
        private string validateNameFase(string strName)
        {
            utiNumber l_utiNumber = new utiNumber();
            string strResult = "";

            // Numeric detection is left to utiNumber.IsNumeric on the trimmed text; only a false
            // result reaches the name rules.
            if (!(l_utiNumber.IsNumeric(strName.Trim())))
            {
                if (validateName(strName.Trim()))
                    strResult = strName.Trim();
                else
                    strResult = "Error";
            }
            else
            {
                // Prefixing guarantees a letter at the start of the value, which the name rules
                // would otherwise not require of digit-only text.
                strResult = "F_" + strName.Trim();
            }

            return strResult;
        }

        /// <summary>
        /// Valida si el nombre de la columna es valido.
        /// </summary>
        /// <param name="strName">Nombre de la columna</param>
        /// <returns>Devuelve true, si el nombre es correcto</returns>
        private bool validateName(string strName)
        {
            bool l_bResutl = false;
            try
            {
                // The pattern is not anchored, so IsMatch succeeds when any single letter or
                // underscore appears anywhere. "#1a" passes, while "###" and "12-3" fail.
                string strRegex = "[A-Za-z_]";

                if (System.Text.RegularExpressions.Regex.IsMatch(strName, strRegex))
                {
                    // A space anywhere rejects the name even when letters are present, so "Phase
                    // A" returns false.
                    if (strName.Contains(" "))
                        l_bResutl = false;
                    else
                        l_bResutl = true;
                }
                else
                {
                    l_bResutl = false;
                }
            }
            catch
            {
                // Any exception from the regex call, such as a null name, yields false instead of
                // propagating.
                l_bResutl = false;
            }
            return l_bResutl;
        }

        /// <summary>
        /// Filtra la informacion para el Critical Path.
        /// </summary>
        /// <returns>Devuelve el critical path</returns>
        public List<entModel> filterModel()
        {
            // This query and the null data set access run before the try block, so a missing data
            // set throws to the caller rather than showing a message.
            var rows = from row in a_dataSetCPO.Tables[0].AsEnumerable()
                       select row;
            var subgroups = from row in rows
                            group row by row.Field<string>("model")
                                into newRow
                                select newRow;

            subgroups = subgroups.Distinct();

            entModel l_entModel = null;
            entProject l_entProyect = null;
            entPhase l_entPhase =null;


            List<entModel> l_listEntModel = new List<entModel>();
            List<entProject> l_listProyect = null;
            Hashtable l_tableProyect = null;


            // Conversion errors and the deferred grouping both happen inside this block, so they
            // end the loop, show a message, and still return the models added so far.
            try
            {

                foreach (IGrouping<string, DataRow> key in subgroups)
                {
                    if (!string.IsNullOrEmpty(key.Key))
                    {
                        l_entModel = new entModel();
                        // Model-level fields come only from the first row of the group and are
                        // trimmed; later rows of the same model do not change them.
                        l_entModel.pIdModel = Convert.ToInt32(key.ElementAt(0)["id"].ToString().Trim());
                        l_entModel.pCodeModel = key.ElementAt(0)["model"].ToString().Trim();
                        l_entModel.pDescriptionModel = key.ElementAt(0)["desc"].ToString().Trim();
                        l_entModel.pImageModel = key.ElementAt(0)["image"].ToString().Trim();
                        l_entModel.pSeason = key.ElementAt(0)["season"].ToString().Trim();
                        l_entModel.pCollection = key.ElementAt(0)["collection"].ToString().Trim();
                        l_entModel.pSubCollection = key.ElementAt(0)["sub-collection"].ToString().Trim();

                        l_listProyect = new List<entProject>();
                        // Keyed by trimmed project code, so rows of one model that share a code
                        // merge into a single entProject even when they are not adjacent.
                        l_tableProyect = new Hashtable();

                        foreach (DataRow row in key)
                        {
                            l_entProyect = new entProject();
                            l_entProyect.pIdProject = Convert.ToInt32(row["id"].ToString());
                            l_entProyect.pCodeProject = row["proyCode"].ToString();

                            l_entPhase = new entPhase();
                            l_entPhase.pIdPhase = Convert.ToInt32(row["id"].ToString());
                            l_entPhase.pPhase = validateNameFase(row["phase"].ToString());
                            l_entPhase.pPhaseDesc = row["phaseDesc"].ToString();
                            l_entPhase.pAssignedTo = row["assignedTo"].ToString();
                            l_entPhase.pSapActivityCode = Convert.ToInt32(row["sapActivityNumber"].ToString());
                            l_entPhase.pSapActivityDesc = row["descriptions"].ToString();
                            l_entPhase.pSapActivityDocType = row["docType"].ToString();
                            l_entPhase.pSapActivityDocSap = row["docSap"].ToString();
                            l_entPhase.pBpCode = row["bpCode"].ToString();
                            l_entPhase.pCrPathStartTime = row["startTime"].ToString();
                            l_entPhase.pCrPathEndTime = row["endTime"].ToString();
                            l_entPhase.pSapActivityClosed = row["closed"].ToString().Trim();
                            l_entPhase.pSapActivityClosedDate = row["closeddate"].ToString().Trim();
                            l_entPhase.pCrPathPlannedStartTime = row["plannedfrom"].ToString();
                            l_entPhase.pCrPathPlannedEndTime = row["plannedto"].ToString();

                            // Only the first row for each code adds its project object; the
                            // entProject built for a later row with the same code is dropped after
                            // the lookup below.
                            if (!l_tableProyect.Contains(row["proyCode"].ToString().Trim()))
                            {
                                l_listProyect.Add(l_entProyect);
                                l_tableProyect.Add(row["proyCode"].ToString().Trim(), l_entProyect);

                            }

                            // The lookup returns the stored first project for that code, so every
                            // row's phase is appended to one list. Rows "P1, P1, P2" give P1 two
                            // phases and P2 one. Appending assumes entProject starts with a
                            // non-null phase list.
                            l_entProyect = (entProject)l_tableProyect[row["proyCode"].ToString().Trim()];
                            if (l_entProyect != null) l_entProyect.pListEntPhase.Add(l_entPhase);

                        }
                        l_entModel.pListEntProject = l_listProyect;
                        l_listEntModel.Add(l_entModel);
                    }
                }
            }
            catch (Exception e)
            {
                // The error is reported through a modal message box and not rethrown, so the
                // caller cannot tell a partial result from a complete one.
                MessageBox.Show("Error filterModel: " + e.Message);
            }
          

            // Kept in the shared static field so that p_listaModel returns the latest result on
            // any instance.
            a_listModel = l_listEntModel;
            return l_listEntModel;
        }
        /// <summary>
        /// Filtra la información para el TaskManager
        /// </summary>
        public List<entSeason> filterDataTaskManager()
        {
            // As in filterModel, a null task-manager data set throws here, outside the try block.
            var rows = from row in a_dataSetTaskManager.Tables[0].AsEnumerable()
                       select row;
            var subgroups = from row in rows
                            group row by row.Field<string>("season")
                                into newRow
                                select newRow;

            subgroups = subgroups.Distinct();

            entSeason l_entSeason = null;
            entCollection l_entCollection = null;
            entSubCollection l_entSubCollection = null;
            entProductType l_entProductType = null;
            entModel l_entModel = null;
            entProject l_entProyect = null;
            entPhase l_entPhase = null;

            List<entSeason> l_listSesons = new List<entSeason>();
            List<entCollection> l_listCollection = null;
            // One list and one Hashtable pair per level. A child pair is replaced only when its
            // parent key is first seen, so rows must arrive ordered by collection, sub-collection,
            // product, model and project for each child to land under the right parent.
            Hashtable l_tableCollection = null;

            List<entSubCollection> l_listSubCollection = null;
            Hashtable l_tableSubCollection = null;

            List<entProductType> l_listProductType = null;
            Hashtable l_tableProductType = null;

            List<entModel> l_listEntModel = null;
            Hashtable l_tableEntModel = null;

            List<entProject> l_listProyect = null;
            Hashtable l_tableProyect = null;

            List<entPhase> l_listPhase = null;
            Hashtable l_tablePhase = null;

            try
            {
                // One entSeason per non-empty season key. Each season starts a new collection
                // table, so its first row always opens fresh lists at every lower level.
                foreach (IGrouping<string, DataRow> key in subgroups)
                {
                    if (!string.IsNullOrEmpty(key.Key))
                    {
                        l_entSeason = new entSeason();
                        l_entSeason.pCodeSeason = key.ElementAt(0)["season"].ToString().Trim();

                        l_listCollection = new List<entCollection>();
                        l_tableCollection = new Hashtable();

                        foreach (DataRow row in key)
                        {
                            l_entCollection = new entCollection();
                            l_entCollection.pCodeCollection = row["collection"].ToString().Trim();
                           
                            l_entSubCollection = new entSubCollection();
                            l_entSubCollection.pCodeSubCollection = row["sub-collection"].ToString().Trim();

                            l_entProductType = new entProductType();
                            l_entProductType.pCodeProductType = row["product"].ToString().Trim();

                            // Blank quantities become 0. Other text is parsed as a double with the
                            // current culture and rounded by Convert.ToInt32, which rounds halves
                            // to even: "2.5" gives 2, "3.5" gives 4 and "7.6" gives 8. Only the
                            // first row for a product in the current sub-collection sets these
                            // values.
                            l_entProductType.pQuantityProductType = row["quantity"].ToString().Trim().Equals("") ? 0 : Convert.ToInt32(Convert.ToDouble(row["quantity"].ToString().Trim()));
                            l_entProductType.pQuantityActual = row["quantityActual"].ToString().Trim().Equals("") ? 0 : Convert.ToInt32(Convert.ToDouble(row["quantityActual"].ToString().Trim()));

                            l_entModel = new entModel();
                            l_entModel.pCodeModel = row["model"].ToString().Trim();
                            l_entModel.pDescriptionModel = row["modDesc"].ToString().Trim();
                            l_entModel.pImageModel = row["image"].ToString().Trim();

                            l_entProyect = new entProject();
                            l_entProyect.pCodeProject = row["proyect"].ToString().Trim();

                            l_entPhase = new entPhase();

                            l_entPhase.pPhase = row["workflow"].ToString().Trim();
                            // Blank activity gives code 0. The untrimmed text is passed to
                            // Convert.ToInt32, which accepts surrounding spaces, so " 12 " gives
                            // 12.
                            l_entPhase.pSapActivityCode = row["activity"].ToString().Trim().Equals("") ? 0 : Convert.ToInt32(row["activity"].ToString());
                            l_entPhase.pAssignedTo = row["assignedTo"].ToString().Trim();
                            l_entPhase.pCrPathStartTime = row["beginDate"].ToString().Trim();
                            l_entPhase.pCrPathEndTime = row["endTime"].ToString().Trim();
                            l_entPhase.pSapActivityClosed = row["state"].ToString().Trim();
                            l_entPhase.pCrPathPlannedStartTime = row["plannedfrom"].ToString();
                            l_entPhase.pCrPathPlannedEndTime = row["plannedto"].ToString();

                            // A new collection key adds the collection and resets the
                            // sub-collection working list, and each later level below does the
                            // same for its own children.
                            if (!l_tableCollection.Contains(row["collection"].ToString().Trim()))
                            {
                                l_listCollection.Add(l_entCollection);
                                l_tableCollection.Add(row["collection"].ToString().Trim(), l_entCollection);

                                l_listSubCollection = new List<entSubCollection>();
                                l_tableSubCollection = new Hashtable();
                            }
                            // Sub-collection keys are checked only against the current working
                            // table, so the same sub-collection name under two collections yields
                            // two separate objects.
                            if (!l_tableSubCollection.Contains(row["sub-collection"].ToString().Trim()))
                            {
                                l_listSubCollection.Add(l_entSubCollection);
                                l_tableSubCollection.Add(row["sub-collection"].ToString().Trim(), l_entSubCollection);

                                l_listProductType = new List<entProductType>();
                                l_tableProductType = new Hashtable();
                            }
                            if (!l_tableProductType.Contains(row["product"].ToString().Trim()))
                            {
                                l_listProductType.Add(l_entProductType);
                                l_tableProductType.Add(row["product"].ToString().Trim(), l_entProductType);

                                l_listEntModel = new List<entModel>();
                                l_tableEntModel = new Hashtable();
                            }
                            if (!l_tableEntModel.Contains(row["model"].ToString().Trim()))
                            {
                                l_listEntModel.Add(l_entModel);
                                l_tableEntModel.Add(row["model"].ToString().Trim(), l_entModel);

                                l_listProyect = new List<entProject>();
                                l_tableProyect = new Hashtable();
                            }
                            if (!l_tableProyect.Contains(row["proyect"].ToString().Trim()))
                            {
                                l_listProyect.Add(l_entProyect);
                                l_tableProyect.Add(row["proyect"].ToString().Trim(), l_entProyect);

                                l_listPhase = new List<entPhase>();
                                l_tablePhase = new Hashtable();
                            }

                            // Phases are deduplicated by trimmed activity text within the current
                            // project. A repeated activity keeps the first row's values, and all
                            // rows with a blank activity collapse into one phase under key "".
                            if (!l_tablePhase.Contains(row["activity"].ToString().Trim()))
                            {
                                l_listPhase.Add(l_entPhase);
                                l_tablePhase.Add(row["activity"].ToString().Trim(), l_entPhase);
                            }

                            // The lookup always finds an entry, because the activity was just
                            // added if it was missing, so this is either the new phase or the
                            // earlier one.
                            l_entPhase = (entPhase)l_tablePhase[row["activity"].ToString().Trim()];

                            l_entProyect = (entProject)l_tableProyect[row["proyect"].ToString().Trim()];
                            if (l_entProyect != null)
                            {
                                // The stored project's list is replaced with the working list only
                                // when it lacks this phase. After the first row the project
                                // already holds that same list, so later phases, added to it
                                // above, are already in it.
                                if (!l_entProyect.pListEntPhase.Contains(l_entPhase))
                                    l_entProyect.pListEntPhase = l_listPhase;
                            }

                            l_entModel = (entModel)l_tableEntModel[row["model"].ToString().Trim()];
                            if (l_entModel != null)
                            {
                                // Same linking step one level up: the model takes the working
                                // project list the first time it lacks the current project.
                                if (!l_entModel.pListEntProject.Contains(l_entProyect))
                                    l_entModel.pListEntProject = l_listProyect;
                            }

                            l_entProductType = (entProductType)l_tableProductType[row["product"].ToString().Trim()];
                            if (l_entProductType != null)
                            {
                                if (!l_entProductType.pListEntModel.Contains(l_entModel))
                                    l_entProductType.pListEntModel = l_listEntModel;
                            }

                            l_entSubCollection = (entSubCollection)l_tableSubCollection[row["sub-collection"].ToString().Trim()];
                            if (l_entSubCollection != null)
                            {
                                if (!l_entSubCollection.pListEntProductType.Contains(l_entProductType))
                                    l_entSubCollection.pListEntProductType = l_listProductType;
                            }

                            // The links are made bottom-up on every row, so by the last row each
                            // stored parent points at the working list its children were added to.
                            l_entCollection = (entCollection)l_tableCollection[row["collection"].ToString().Trim()];
                            if (l_entCollection != null)
                            {
                                if (!l_entCollection.pListEntSubCollection.Contains(l_entSubCollection))
                                    l_entCollection.pListEntSubCollection = l_listSubCollection;
                            }
                        }
                        // Collections are attached to the season only after all its rows are
                        // processed; a season whose rows fail mid-way is not added.
                        l_entSeason.pListEntCollection = l_listCollection;
                        l_listSesons.Add(l_entSeason);

                    }
                }

            }
            catch (Exception ex)
            {
                // Shows the full exception text, including the stack, and then returns the seasons
                // finished before the error.
                MessageBox.Show("Error filterDataTaskManager: " + ex.ToString());
            }

            return l_listSesons;
        }

        /// <summary>
        /// Runs the given text as a SQL command and returns a new DataSet with one table per result
        /// set. The connection string is fixed and uses Windows integrated security, so the query
        /// runs as the current Windows account.
        /// </summary>
        public DataSet conexionSQLParaTest(string query)
        {
            DataSet l_dataSetProyect = new DataSet();
            System.Data.SqlClient.SqlConnection l_sqlConnection = new System.Data.SqlClient.SqlConnection();
            System.Data.SqlClient.SqlCommand l_sqlCommand = new System.Data.SqlClient.SqlCommand();

            // The server and catalog are fixed here; the query text is the only input.
            l_sqlConnection.ConnectionString = "Data Source=sqlserver.example;Initial Catalog=ApparelDemo;Integrated Security=True";
            l_sqlCommand.Connection = l_sqlConnection;
            l_sqlCommand.CommandType = System.Data.CommandType.Text;
            l_sqlCommand.CommandText = query;

            System.Data.SqlClient.SqlDataAdapter l_sqlDataAdapter = new System.Data.SqlClient.SqlDataAdapter(l_sqlCommand);
            // SqlDataAdapter.Fill opens the closed connection itself and closes it again when
            // done, which is why there is no explicit Open call.
            l_sqlDataAdapter.Fill(l_dataSetProyect);

            // Close then Dispose releases the connection; the command is disposed last, after the
            // adapter has finished with it.
            l_sqlConnection.Close();
            l_sqlConnection.Dispose();
            l_sqlCommand.Dispose();

            return l_dataSetProyect;
        }
        #endregion
    }
}
