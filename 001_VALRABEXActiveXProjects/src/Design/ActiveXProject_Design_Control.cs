/*
 * Sets up DevExpress TreeList layouts and builds the XML data for a critical-path overview, and
 * defines the entity classes they read. desTreeList has three layouts, and each acts only when the
 * tree has no columns yet. The task-manager layout has fixed columns and loads its own rows. The
 * overview layout has four fixed columns plus one column per phase of an entCriticalPathOverview.
 * The multi-model layout loads Gantt title rows. desDesignXML turns the same
 * entCriticalPathOverview into a one-row XML document with an inline schema, using each trimmed
 * phase code both as an element name and as the FieldName of the matching overview column, so both
 * must come from the same phase list.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data.SqlClient;
using System.Data;
using System.Windows.Forms;
using DevExpress.XtraTreeList.Columns;
using System.Xml;
using System.Xml.Schema;
using System.Drawing;
using DevExpress.XtraEditors.Repository;
using VALRABEX.ActiveXProjects.Entities;
using DevExpress.XtraTreeList;
using VALRABEX.ActiveXProjects.Utilities;
using VALRABEX.ActiveXProjects.Utilities.Language;


namespace VALRABEX.ActiveXProjects.Design
{
    /// <summary>
    /// Holds no state: every method works only on the TreeList and repository editors passed to it,
    /// so one instance can serve any number of trees.
    /// </summary>
    public class desTreeList
    {


        /// <summary>
        /// Builds the 16-column task-manager layout, applies styleTreeList, then fills the tree
        /// through utiTreeList.loadTaskManager. The memo editor is attached to the style column and
        /// the picture editor to the photo column.
        /// </summary>
        public void desingTreeTaskManager(ref DevExpress.XtraTreeList.TreeList treeList1, ref RepositoryItemPictureEdit repositoryItemPictureEdit1, ref DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit repositoryItemMemoEdit1)
        {
            // A tree that already has columns is left untouched, and the data load at the end is
            // skipped too, so calling this again does not duplicate columns or reload rows.
            if (treeList1.Columns.Count == 0)
            {
                // Captions go through Ftrans by key, for example "season", while FieldName and
                // Name keep the untranslated data field names.
                utiLanguage oLangVisor = new utiLanguage();
                // Formateo General del treeList
                treeList1.Appearance.Empty.BackColor = System.Drawing.Color.GhostWhite;
                treeList1.Appearance.Empty.Options.UseBackColor = true;
                // With AutoWidth off, the fixed widths set below are kept and the automatic
                // horizontal scrollbar appears when the columns are wider than the control.
                treeList1.OptionsView.AutoWidth = false;

                treeList1.BestFitColumns();
                treeList1.HorzScrollVisibility = DevExpress.XtraTreeList.ScrollVisibility.Auto;
                treeList1.HorzScrollStep = 5;
                treeList1.VertScrollVisibility = DevExpress.XtraTreeList.ScrollVisibility.Auto;

                // Creacion de las Columnas del treeList
                TreeListColumn[] tllstClumns = new TreeListColumn[16];
                // Each column's array slot and VisibleIndex are kept equal, so the screen order
                // follows the array. The variable numbers do not give the position: col7 sits at
                // slot 6, col9 at 7 and col6 at 8.
                TreeListColumn col0 = new TreeListColumn();
                col0.Caption = oLangVisor.Ftrans("season");
                col0.FieldName = "season";
                col0.Name = "season";
                col0.Width = 120;
                col0.VisibleIndex = 0;
                tllstClumns.SetValue(col0, 0);

                TreeListColumn col1 = new TreeListColumn();
                col1.Caption = oLangVisor.Ftrans("collection");
                col1.FieldName = "collection";
                col1.Name = "collection";
                col1.Width = 120;
                col1.VisibleIndex = 1;
                tllstClumns.SetValue(col1, 1);

                TreeListColumn col2 = new TreeListColumn();
                col2.Caption = oLangVisor.Ftrans("subcollection");
                col2.FieldName = "subCollection";
                col2.Name = "subCollection";
                col2.Width = 120;
                col2.VisibleIndex = 2;
                tllstClumns.SetValue(col2, 2);

                TreeListColumn col3 = new TreeListColumn();
                col3.Caption =  oLangVisor.Ftrans("producttype");
                col3.FieldName = "productType";
                col3.Name = "productType";
                col3.Width = 120;
                col3.VisibleIndex = 3;
                tllstClumns.SetValue(col3, 3);

                TreeListColumn col4 = new TreeListColumn();
                col4.Caption =  oLangVisor.Ftrans("qty");
                col4.FieldName = "quantity";
                col4.Name = "quantity";
                col4.Width = 80;
                col4.VisibleIndex = 4;
                tllstClumns.SetValue(col4, 4);

                TreeListColumn col5 = new TreeListColumn();
                col5.Caption =  oLangVisor.Ftrans("qtyproduction");
                col5.FieldName = "quantityActual";
                col5.Name = "quantityActual";
                col5.Width = 80;
                col5.VisibleIndex = 5;
                tllstClumns.SetValue(col5, 5);

                TreeListColumn col7 = new TreeListColumn();
                col7.Caption = oLangVisor.Ftrans("styles");
                col7.FieldName = "style";
                col7.Name = "style";
                col7.Width = 250;
                // The memo editor shows the style text as multi-line content inside the 250-pixel
                // cell.
                col7.ColumnEdit = repositoryItemMemoEdit1;
                col7.VisibleIndex = 6;
                tllstClumns.SetValue(col7, 6);

                TreeListColumn col9 = new TreeListColumn();
                col9.Caption = oLangVisor.Ftrans("photo");
                col9.FieldName = "image";
                col9.Name = "image";
                // The picture editor draws the image field's value as a picture instead of text.
                col9.ColumnEdit = repositoryItemPictureEdit1;
                col9.Width = 100;
                col9.VisibleIndex = 7;
                tllstClumns.SetValue(col9, 7);

                TreeListColumn col6 = new TreeListColumn();
                col6.Caption = oLangVisor.Ftrans("project");
                col6.FieldName = "project";
                col6.Name = "project";
                col6.Width = 80;
                col6.VisibleIndex = 8;
                tllstClumns.SetValue(col6, 8);

                TreeListColumn col10 = new TreeListColumn();
                col10.Caption = oLangVisor.Ftrans("phase");
                col10.FieldName = "phase";
                col10.Name = "phase";
                col10.Width = 120;
                col10.VisibleIndex = 9;
                tllstClumns.SetValue(col10, 9);

                TreeListColumn col8 = new TreeListColumn();
                col8.Caption = oLangVisor.Ftrans("activitycode");
                col8.FieldName = "activity";
                col8.Name = "activity";
                col8.Width = 90;
                col8.VisibleIndex = 10;
                tllstClumns.SetValue(col8, 10);

                TreeListColumn col11 = new TreeListColumn();
                col11.Caption = oLangVisor.Ftrans("assigned");
                col11.FieldName = "assignedTo";
                col11.Name = "assignedTo";
                col11.Width = 80;
                col11.VisibleIndex = 11;
                tllstClumns.SetValue(col11, 11);

                TreeListColumn col12 = new TreeListColumn();
                col12.Caption = oLangVisor.Ftrans("starttime");
                col12.FieldName = "beginDate";
                col12.Name = "beginDate";
                col12.Width = 80;
                col12.VisibleIndex = 12;
                tllstClumns.SetValue(col12, 12);

                TreeListColumn col13 = new TreeListColumn();
                col13.Caption =  oLangVisor.Ftrans("endtime");
                col13.FieldName = "endTime";
                col13.Name = "endTime";
                col13.Width = 80;
                col13.VisibleIndex = 13;
                tllstClumns.SetValue(col13, 13);

                TreeListColumn col14 = new TreeListColumn();
                col14.Caption = oLangVisor.Ftrans("status");
                col14.FieldName = "state";
                col14.Name = "state";
                col14.Width = 60;
                // The state column and pathImage below are created hidden and get no VisibleIndex;
                // they stay on the tree without taking screen space.
                col14.Visible = false;
                tllstClumns.SetValue(col14, 14);


                TreeListColumn col15 = new TreeListColumn();
                col15.Caption = "pathImage";
                col15.FieldName = "pathImage";
                col15.Name = "pathImage";
                col15.Width = 250;
                col15.Visible = false;
                tllstClumns.SetValue(col15, 15);

                //Agrego las columnas al arbol
                treeList1.Columns.AddRange(tllstClumns);

                // Formateo General de las columnas
                styleTreeList(ref treeList1);

                // Cargo Gattlt completo
                utiTreeList util = new utiTreeList();
                // Rows are loaded only after the columns have been added and styled.
                util.loadTaskManager(ref treeList1);


            }
        }

        /// <summary>
        /// Builds the overview layout for one entCriticalPathOverview: four fixed columns (id,
        /// model, image, sales), then one column per entry of pListEntPhase in list order. It loads
        /// no rows itself; its field names match the elements that designXMLcpo writes for the same
        /// object.
        /// </summary>
        public void desingTreeTaskManagerCPOverview(entCriticalPathOverview oCPO, ref DevExpress.XtraTreeList.TreeList treeList1, ref RepositoryItemPictureEdit repositoryItemPictureEdit1, ref DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit repositoryItemMemoEdit1)
        {

            utiImage oUtiIma = new  utiImage();
            utiLanguage oLangVisor = new utiLanguage();
            
            // Because of this guard, a tree first laid out for one phase list keeps those phase
            // columns even when it is called later with a different oCPO.
            if (treeList1.Columns.Count == 0)
            {

                // Formateo General del treeList
                treeList1.Appearance.Empty.BackColor = System.Drawing.Color.GhostWhite;
                treeList1.Appearance.Empty.Options.UseBackColor = true;
                treeList1.OptionsView.AutoWidth = false;

                treeList1.BestFitColumns();
                treeList1.HorzScrollVisibility = DevExpress.XtraTreeList.ScrollVisibility.Auto;
                treeList1.HorzScrollStep = 5;
                treeList1.VertScrollVisibility = DevExpress.XtraTreeList.ScrollVisibility.Auto;


                // Creacion de las Columnas Fijas del treeList
                TreeListColumn[] tllstClumns = new TreeListColumn[oCPO.pListEntPhase.Count + 4];

                // The array holds the phase count plus the four fixed slots 0 to 3; with 5 phases
                // it holds 9 columns. The id column at slot 0 is hidden and has no VisibleIndex,
                // so the visible order starts at 1.
                TreeListColumn colDoc0 = new TreeListColumn();
                colDoc0.Caption = "ID";
                colDoc0.FieldName = "id";
                colDoc0.Name = "id";
                colDoc0.Width = 250;
                colDoc0.Visible = false;
                tllstClumns.SetValue(colDoc0, 0);

                TreeListColumn colDoc2 = new TreeListColumn();
                colDoc2.Caption = oLangVisor.Ftrans("model");
                colDoc2.FieldName = "model";
                colDoc2.Name = "model";
                colDoc2.Width = 250;
                colDoc2.ColumnEdit = repositoryItemMemoEdit1;
                colDoc2.VisibleIndex = 1;
                tllstClumns.SetValue(colDoc2, 1);

                TreeListColumn colDoc3 = new TreeListColumn();
                colDoc3.Caption = oLangVisor.Ftrans("photo");
                colDoc3.FieldName = "image";
                colDoc3.Name = "image";
                colDoc3.ColumnEdit = repositoryItemPictureEdit1;
                // UnboundType Bound marks this as a data-bound column, so its values come from the
                // image field of the data source.
                colDoc3.UnboundType = DevExpress.XtraTreeList.Data.UnboundColumnType.Bound;
                colDoc3.Width = 100;
                colDoc3.VisibleIndex = 2;
                tllstClumns.SetValue(colDoc3, 2);

                TreeListColumn colDoc4 = new TreeListColumn();
                colDoc4.Caption = oLangVisor.Ftrans("document");
                colDoc4.FieldName = "sales";
                colDoc4.Name = "sales";
                colDoc4.Width = 250;
                colDoc4.ColumnEdit = repositoryItemMemoEdit1;
                colDoc4.VisibleIndex = 3;
                tllstClumns.SetValue(colDoc4, 3);


                // Creacion de las Columnas dinamicas de las phases del treeList



                string phase = "";


                // Each phase goes to slot and VisibleIndex 4 + i, right after the fixed columns.
                // For pPhase " F_CUT " with pPhaseDesc "Cutting", the caption is "CUT - Cutting"
                // and FieldName and Name are "F_CUT". Replace removes every "F_" in the code, not
                // only a leading one, and only the caption uses the stripped text.
                for (int i = 0; i < oCPO.pListEntPhase.Count; i++)
                {
                    TreeListColumn colPhase = new TreeListColumn();
                    phase = oCPO.pListEntPhase[i].pPhase.Trim().Replace("F_", "");
                    colPhase.Caption = phase + " - " + oCPO.pListEntPhase[i].pPhaseDesc.ToString().Trim();
                    // FieldName keeps the full trimmed code, the same string that designXMLcpo and
                    // createXmlElementSchema use as element names; changing it here alone breaks
                    // the match between column and data.
                    colPhase.FieldName = oCPO.pListEntPhase[i].pPhase.Trim();
                    colPhase.Name = oCPO.pListEntPhase[i].pPhase.Trim();
                    colPhase.Width = 260;
                    colPhase.ColumnEdit = repositoryItemMemoEdit1;
                    colPhase.VisibleIndex = 4 + i;
                    tllstClumns.SetValue(colPhase, 4 + i);

                }
                //Agrego las columnas al arbol
                treeList1.Columns.AddRange(tllstClumns);

                // Formateo General de las columnas
                styleTreeList(ref treeList1);

            }
        }


        /// <summary>
        /// Formats whatever columns the tree has: every column gets centered header text and
        /// read-only cells. The tree-wide settings inside the loop (print and view AutoWidth off,
        /// bold 8-point Tahoma header font) are set again on every pass, so with zero columns none
        /// of them, not even the header font, is applied.
        /// </summary>
        public void styleTreeList(ref DevExpress.XtraTreeList.TreeList treeList1)
        {

            System.Drawing.Font fontText = new System.Drawing.Font("Tahoma", 8, System.Drawing.FontStyle.Bold);

            //  Formateo General
            for (int i = 0; i < treeList1.Columns.Count; i++)
            {
                //Algunas propiedades generales a las columns 
                treeList1.Columns[i].AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center;
                // AllowEdit false makes every column read-only, memo and picture columns included,
                // so their editors only display values.
                treeList1.Columns[i].OptionsColumn.AllowEdit = false;
                treeList1.OptionsPrint.AutoWidth = false;

                // Propiedades Generales del treeList
                treeList1.OptionsView.AutoWidth = false;
                treeList1.Appearance.HeaderPanel.Font = fontText;
            }
        }


        /// <summary>
        /// Builds the nine-column multi-model layout, then loads Gantt title rows through
        /// utiTreeList.loadAllGanttTittle. It does not call styleTreeList. Instead, sorting is
        /// turned off on each column except path and photo.
        /// </summary>
        public void desingTreeMultiModel(ref DevExpress.XtraTreeList.TreeList treeList1, ref RepositoryItemPictureEdit repositoryItemPictureEdit1)
        {
            if (treeList1.Columns.Count == 0)
            {

                utiLanguage oLangVisor = new utiLanguage();
                
                // Formateo General del treeList
                treeList1.Appearance.Empty.BackColor = System.Drawing.Color.GhostWhite;
                treeList1.Appearance.Empty.Options.UseBackColor = true;
                treeList1.OptionsView.AutoWidth = false;

                treeList1.BestFitColumns();
                treeList1.HorzScrollVisibility = DevExpress.XtraTreeList.ScrollVisibility.Auto;
                treeList1.HorzScrollStep = 5;
                treeList1.VertScrollVisibility = DevExpress.XtraTreeList.ScrollVisibility.Auto;

                treeList1.Columns.Clear();

                // Nine slots. Path (slot 1) and Act (slot 8) are hidden, so the visible order is
                // model, photo, description, project, phase, start and end.
                TreeListColumn[] tllstClumns = new TreeListColumn[9];
                TreeListColumn colModel = new TreeListColumn();
                colModel.Caption = oLangVisor.Ftrans("model");
                colModel.FieldName = "model";
                colModel.Name = "model";
                colModel.Width = 100;
                colModel.OptionsColumn.AllowSort = false;
                colModel.VisibleIndex = 0;
                tllstClumns.SetValue(colModel, 0);

                TreeListColumn colImg = new TreeListColumn();
                colImg.Caption = "Path";
                colImg.FieldName = "path";
                colImg.Name = "path";
                // The hidden path column and the visible 30-pixel photo column share the same
                // picture editor.
                colImg.ColumnEdit = repositoryItemPictureEdit1;
                colImg.Width = 120;
                colImg.Visible = false;
                tllstClumns.SetValue(colImg, 1);

                TreeListColumn col9 = new TreeListColumn();
                col9.Caption = oLangVisor.Ftrans("photo");
                col9.FieldName = "image";
                col9.Name = "image";
                col9.ColumnEdit = repositoryItemPictureEdit1;
                col9.Width = 30;
                col9.VisibleIndex = 2;
                tllstClumns.SetValue(col9, 2);

                TreeListColumn col10 = new TreeListColumn();
                col10.Caption = oLangVisor.Ftrans("description");
                col10.FieldName = "desc";
                col10.Name = "desc";
                col10.Width = 120;
                col10.OptionsColumn.AllowSort = false;
                col10.VisibleIndex = 3;
                tllstClumns.SetValue(col10, 3);

                TreeListColumn col6 = new TreeListColumn();
                col6.Caption = oLangVisor.Ftrans("project");
                col6.FieldName = "codeProject";
                col6.Name = "codeProject";
                col6.Width = 80;
                col6.OptionsColumn.AllowSort = false;
                col6.VisibleIndex = 4;
                tllstClumns.SetValue(col6, 4);

                TreeListColumn col8 = new TreeListColumn();
                col8.Caption = oLangVisor.Ftrans("phase");
                col8.FieldName = "phase";
                col8.Name = "phase";
                col8.Width = 120;
                col8.OptionsColumn.AllowSort = false;
                col8.VisibleIndex = 5;
                tllstClumns.SetValue(col8, 5);

                TreeListColumn col12 = new TreeListColumn();
                col12.Caption = oLangVisor.Ftrans("starttime");
                col12.FieldName = "startProject";
                col12.Name = "startProject";
                col12.Width = 80;
                col12.OptionsColumn.AllowSort = false;
                col12.VisibleIndex = 6;
                tllstClumns.SetValue(col12, 6);

                TreeListColumn col13 = new TreeListColumn();
                col13.Caption = oLangVisor.Ftrans("endtime");
                col13.FieldName = "endProject";
                col13.Name = "endProject";
                col13.Width = 80;
                col13.OptionsColumn.AllowSort = false;
                col13.VisibleIndex = 7;
                tllstClumns.SetValue(col13, 7);

                TreeListColumn col14 = new TreeListColumn();
                col14.Caption = "Act";
                col14.FieldName = "sapActivityNumber";
                col14.Name = "sapActivityNumber";
                col14.Width = 80;
                col14.OptionsColumn.AllowSort = false;
                col14.Visible = false;
                col14.VisibleIndex = 8;
                tllstClumns.SetValue(col14, 8);

                //Agrego las columnas al arbol
                treeList1.Columns.AddRange(tllstClumns);

                // Loading comes after the columns are added; RowHeight is then set to 21 for the
                // rows of this tree.
                utiTreeList util = new utiTreeList();
                util.loadAllGanttTittle(ref treeList1);
                treeList1.RowHeight = 21;


            }
        }

      
    }




    /// <summary>
    /// Produces XML strings for the critical-path overview and keeps nothing between calls.
    /// </summary>
    public class desDesignXML
    {

        #region "Diseñador de XML"
        /// <summary>
        /// Builds a DataSet-style XML string for one entCriticalPathOverview: a declaration, a
        /// NewDataSet root holding the inline xs:schema, then a single Table row. The row's
        /// elements follow the schema's sequence: id, model, image, sales, then one element per
        /// phase. Any exception is shown in a message box, and whatever had been built up to that
        /// point is still returned, so a caller can get a document that lacks later elements.
        /// </summary>
        public string designXMLcpo(entCriticalPathOverview oCPO)
        {
            utiImage oUtilImg = new utiImage();

            // Se crear un XmlSchema vacío.
            XmlSchema esquemaXSD = new XmlSchema();
            // Se crea un XmlDocument.
            XmlDocument doc = new XmlDocument();

            // Exceptions here include a phase code that is not a legal XML name, since
            // CreateElement throws XmlException for it, and any error from the helper calls. None
            // of them leave this method.
            try
            {
                // Se crea la declaración del documento XML.
                XmlNode CPOxml = doc.CreateXmlDeclaration("1.0", "", "yes");
                doc.AppendChild(CPOxml);

                XmlNode CPO_RootNode;
                CPO_RootNode = doc.CreateElement("NewDataSet");
                doc.AppendChild(CPO_RootNode);

                // The schema is appended under the root before any Table element, so the inline
                // schema comes ahead of the row.
                CPO_RootNode.AppendChild(createXmlElementSchema(ref doc, oCPO));

                XmlNode newTableNode;
                newTableNode = doc.CreateElement("Table");
                CPO_RootNode.AppendChild(newTableNode);

                // Agregamos datos al nuevo Nodo.
                XmlNode idItemNode = doc.CreateElement("id");
                // id is written as trimmed text; the schema declares it as xs:string and as the
                // key of the Table rows.
                XmlText idItemNodeText = doc.CreateTextNode(oCPO.pId.ToString().Trim());
                idItemNode.AppendChild(idItemNodeText);
                newTableNode.AppendChild(idItemNode);

                XmlNode styleNode = doc.CreateElement("model");
                // strModel supplies the multi-line label block that the overview tree shows in its
                // memo-edited model column.
                XmlText styleNodeText = doc.CreateTextNode(oCPO.strModel());
                styleNode.AppendChild(styleNodeText);
                newTableNode.AppendChild(styleNode);


                XmlNode imageNode = doc.CreateElement("image");
                // utiImage encodes the image named by pModelImage into text for the element that
                // the schema declares as xs:base64Binary.
                XmlText imageNodeText = doc.CreateTextNode(oUtilImg.codificarImagenTobase64Binary(oCPO.pModelImage.Trim()));
                imageNode.AppendChild(imageNodeText);
                newTableNode.AppendChild(imageNode);

                XmlNode salesNode = doc.CreateElement("sales");
                // The sales text comes from the entSalesOrder and fills the column captioned with
                // the "document" key.
                XmlText salesNodeText = doc.CreateTextNode(oCPO.pSalesOrder.StrSalesOrder());
                salesNode.AppendChild(salesNodeText);
                newTableNode.AppendChild(salesNode);

                entPhase oEntPhase = null;
                // One element per phase, in list order, named by the trimmed phase code, for
                // example "F_CUT". Duplicate codes give repeated elements with the same name.
                for (int i = 0; i < oCPO.pListEntPhase.Count; i++)
                {
                    oEntPhase = oCPO.pListEntPhase[i];
                    // Agregamos datos al nuevo Nodo.
                    XmlNode phaseNode = doc.CreateElement(oEntPhase.pPhase.Trim());
                    // strPhase supplies the trimmed cell text; the phase code appears only as the
                    // element name.
                    XmlText phaseNodeText = doc.CreateTextNode(oEntPhase.strPhase().Trim());
                    phaseNode.AppendChild(phaseNodeText);

                    XmlAttribute attribute = doc.CreateAttribute("status");
                    // The status attribute carries the phase's trimmed pSapActivityClosed value;
                    // the schema declares no attribute for it.
                    attribute.Value = oEntPhase.pSapActivityClosed.Trim();
                    phaseNode.Attributes.Append(attribute);


                    newTableNode.AppendChild(phaseNode);

                }




            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
            // InnerXml serializes the whole document, declaration and schema included, and it is
            // returned even after a caught exception.
            return doc.InnerXml;
        }

        /// <summary>
        /// Builds the inline schema as plain XmlElements in the XML Schema namespace. It describes
        /// NewDataSet as a DataSet (msdata:IsDataSet) whose repeating Table element holds optional
        /// fields: id, model, image, sales and one string element per phase. It also declares
        /// Constraint1, a unique key on Table/id marked msdata:PrimaryKey. The phase loop must walk
        /// the same list as designXMLcpo, so that schema names and row element names agree.
        /// </summary>
        private XmlElement createXmlElementSchema(ref XmlDocument doc, entCriticalPathOverview oCPO)
        {
            // create an schema element node
            XmlElement schemaNode = doc.CreateElement("xs", "schema", "http://www.w3.org/2001/XMLSchema");
            // Declares the msdata prefix used by the IsDataSet and PrimaryKey attributes set
            // below.
            schemaNode.SetAttribute("id", "NewDataSet");
            schemaNode.SetAttribute("xmlns:msdata", "urn:schemas-microsoft-com:xml-msdata");
            schemaNode.SetAttribute("xmlns", "");

            // create an schema element node
            XmlElement schemaElementNode = doc.CreateElement("xs", "element", "http://www.w3.org/2001/XMLSchema");
            schemaElementNode.SetAttribute("name", "NewDataSet");
            schemaElementNode.SetAttribute("IsDataSet", "urn:schemas-microsoft-com:xml-msdata", "true");
            schemaNode.AppendChild(schemaElementNode);

            // create element
            XmlElement schemaElementItem = doc.CreateElement("xs", "element", "http://www.w3.org/2001/XMLSchema");
            schemaElementItem.SetAttribute("name", "Table");
            // Table is first placed directly under schema, then moved: AppendChild on a node that
            // already has a parent removes it from there, so in the final tree Table sits only
            // inside the choice.
            schemaNode.AppendChild(schemaElementItem);

            // create sequence node
            XmlElement schemaElementSequence = doc.CreateElement("xs", "sequence", "http://www.w3.org/2001/XMLSchema");

            //// sequence child nodes
            // element id
            XmlElement schemaElementId = doc.CreateElement("xs", "element", "http://www.w3.org/2001/XMLSchema");
            schemaElementId.SetAttribute("name", "id");
            schemaElementId.SetAttribute("type", "xs:string");
            schemaElementId.SetAttribute("minOccurs", "0");
            schemaElementSequence.AppendChild(schemaElementId);

            // element model
            XmlElement schemaElementModel = doc.CreateElement("xs", "element", "http://www.w3.org/2001/XMLSchema");
            schemaElementModel.SetAttribute("name", "model");
            schemaElementModel.SetAttribute("type", "xs:string");
            schemaElementModel.SetAttribute("minOccurs", "0");
            schemaElementSequence.AppendChild(schemaElementModel);


            // element image
            XmlElement schemaElementImage = doc.CreateElement("xs", "element", "http://www.w3.org/2001/XMLSchema");
            schemaElementImage.SetAttribute("name", "image");
            schemaElementImage.SetAttribute("type", "xs:base64Binary");
            schemaElementImage.SetAttribute("minOccurs", "0");
            schemaElementSequence.AppendChild(schemaElementImage);

            // element Sales
            XmlElement schemaElementSales = doc.CreateElement("xs", "element", "http://www.w3.org/2001/XMLSchema");
            schemaElementSales.SetAttribute("name", "sales");
            schemaElementSales.SetAttribute("type", "xs:string");
            schemaElementSales.SetAttribute("minOccurs", "0");
            schemaElementSequence.AppendChild(schemaElementSales);

            // One optional xs:string entry per phase, named by the trimmed code, in the same order
            // designXMLcpo writes the phase elements.
            for (int i = 0; i < oCPO.pListEntPhase.Count; i++)
            {
                // element phase
                XmlElement schemaElementPhase = doc.CreateElement("xs", "element", "http://www.w3.org/2001/XMLSchema");
                schemaElementPhase.SetAttribute("name", oCPO.pListEntPhase[i].pPhase.Trim());
                schemaElementPhase.SetAttribute("type", "xs:string");
                schemaElementPhase.SetAttribute("minOccurs", "0");
                schemaElementSequence.AppendChild(schemaElementPhase);
            }


            // complex type nodes
            XmlElement schemaElementComplexType = doc.CreateElement("xs", "complexType", "http://www.w3.org/2001/XMLSchema");
            // The nesting is built inside out. The sequence goes into Table's complexType, Table
            // into an unbounded choice, and the choice into NewDataSet's complexType, giving
            // NewDataSet > complexType > choice > Table > complexType > sequence.
            schemaElementComplexType.AppendChild(schemaElementSequence);

            schemaElementItem.AppendChild(schemaElementComplexType);

            // add a variable child
            XmlElement schemaElementChoice = doc.CreateElement("xs", "choice", "http://www.w3.org/2001/XMLSchema");
            schemaElementChoice.SetAttribute("maxOccurs", "unbounded");
            schemaElementChoice.AppendChild(schemaElementItem);

            //// variable child nodes
            XmlElement schemaElementChoiceComplexType = doc.CreateElement("xs", "complexType", "http://www.w3.org/2001/XMLSchema");
            schemaElementChoiceComplexType.AppendChild(schemaElementChoice);

            schemaElementNode.AppendChild(schemaElementChoiceComplexType);

            //// add unique child
            XmlElement schemaElementUnique = doc.CreateElement("xs", "unique", "http://www.w3.org/2001/XMLSchema");
            schemaElementUnique.SetAttribute("name", "Constraint1");
            // The PrimaryKey flag tells a DataSet reader to make id the table's primary key; the
            // selector .//Table and the field id name the rows and the key column.
            schemaElementUnique.SetAttribute("PrimaryKey", "urn:schemas-microsoft-com:xml-msdata", "true");

            //// unique element
            XmlElement schemaElementSelector = doc.CreateElement("xs", "selector", "http://www.w3.org/2001/XMLSchema");
            schemaElementSelector.SetAttribute("xpath", ".//Table");
            schemaElementUnique.AppendChild(schemaElementSelector);

            // unique element
            XmlElement schemaElementField = doc.CreateElement("xs", "field", "http://www.w3.org/2001/XMLSchema");
            schemaElementField.SetAttribute("xpath", "id");
            schemaElementUnique.AppendChild(schemaElementField);

            schemaElementNode.AppendChild(schemaElementUnique);

            // designXMLcpo appends the returned element directly under NewDataSet.
            return schemaNode;
        }

        /// <summary>
        /// Builds a comparable schema through the System.Xml.Schema object model and returns an
        /// XmlSchema instead of a node. It covers only id, model and image, with no sales or phase
        /// elements, and its unique constraint has no PrimaryKey marker.
        /// </summary>
        private XmlSchema createXmlSchema()
        {
            // Se crear un XmlSchema vacío.
            XmlSchema esquemaXSD = new XmlSchema();

            // Se le da el id al Schema.
            esquemaXSD.Id = "NewDataSet";

            // Se crea el elemento <NewDataSet>
            XmlSchemaElement NewDataSet = new XmlSchemaElement();
            esquemaXSD.Items.Add(NewDataSet);

            // Se le da el nombre al elemento.
            NewDataSet.Name = "NewDataSet";

            // Se crea un tipo complejo.
            XmlSchemaComplexType complexTypeNewDataSet = new XmlSchemaComplexType();
            NewDataSet.SchemaType = complexTypeNewDataSet;

            // Se crea el elemento choice.
            //<xs:choice maxOccurs="unbounded">
            XmlSchemaChoice xmlSchemaChoiceNewDataSet = new XmlSchemaChoice();
            // "unbounded" allows any number of Table rows, the same as maxOccurs on the raw choice
            // element.
            xmlSchemaChoiceNewDataSet.MaxOccursString = "unbounded";
            complexTypeNewDataSet.Particle = xmlSchemaChoiceNewDataSet;

            // Se crea elemento hijo de <choice>, en este caso el elemento Table.
            XmlSchemaElement xmlSchemaElementTable = new XmlSchemaElement();
            xmlSchemaElementTable.Name = "Table";
            xmlSchemaChoiceNewDataSet.Items.Add(xmlSchemaElementTable);

            // Se crea el tipo complejo para el elemento hijo.
            XmlSchemaComplexType xmlSchemaComplexTypeTable = new XmlSchemaComplexType();
            xmlSchemaElementTable.SchemaType = xmlSchemaComplexTypeTable;

            XmlSchemaSequence xmlSchemaSequenceTable = new XmlSchemaSequence();
            xmlSchemaComplexTypeTable.Particle = xmlSchemaSequenceTable;

            // <xs:element name="id" type="xs:string" minOccurs="0" / >
            XmlSchemaElement xmlSchemaElementId = new XmlSchemaElement();
            xmlSchemaElementId.Name = "id";
            xmlSchemaElementId.MinOccurs = 0;
            // Types are qualified names in the XML Schema namespace: string here, base64Binary for
            // image below.
            xmlSchemaElementId.SchemaTypeName = new XmlQualifiedName("string", "http://www.w3.org/2001/XMLSchema");
            xmlSchemaSequenceTable.Items.Add(xmlSchemaElementId);


            // <xs:element name="model" type="xs:string" minOccurs="0" / >
            XmlSchemaElement xmlSchemaElementModel = new XmlSchemaElement();
            xmlSchemaElementModel.Name = "model";
            xmlSchemaElementModel.MinOccurs = 0;
            xmlSchemaElementModel.SchemaTypeName = new XmlQualifiedName("string", "http://www.w3.org/2001/XMLSchema");
            xmlSchemaSequenceTable.Items.Add(xmlSchemaElementModel);


            //<xs:element name="image" type="xs:base64Binary" minOccurs="0" />
            XmlSchemaElement xmlSchemaElementImage = new XmlSchemaElement();
            xmlSchemaElementImage.Name = "image";
            xmlSchemaElementImage.MinOccurs = 0;
            xmlSchemaElementImage.SchemaTypeName = new XmlQualifiedName("base64Binary", "http://www.w3.org/2001/XMLSchema");
            xmlSchemaSequenceTable.Items.Add(xmlSchemaElementImage);

            // add unique child
            // <xs:unique name="Constraint1">
            XmlSchemaUnique xmlSchemaUnique = new XmlSchemaUnique();
            xmlSchemaUnique.Name = "Constraint1";
            xmlSchemaUnique.Selector = new XmlSchemaXPath();
            xmlSchemaUnique.Selector.XPath = ".//Table";
            XmlSchemaXPath xmlSchemaXPath = new XmlSchemaXPath();
            xmlSchemaXPath.XPath = "id";
            xmlSchemaUnique.Fields.Add(xmlSchemaXPath);

            // The constraint is attached to the NewDataSet element, so id must be unique across
            // the Table rows of one data set.
            NewDataSet.Constraints.Add(xmlSchemaUnique);

            return esquemaXSD;
        }
        #endregion

    }



}

#region "Clases"

namespace VALRABEX.ActiveXProjects.Entities
{
    /// <summary>
    /// A collection record with id, code, description and sub-collections. The constructor starts
    /// it with 0, empty strings and an empty list.
    /// </summary>
    public class entCollection
    {

        private Int32 idCollection;
        private String codeCollection;
        private String descriptionCollection;
        private List<entSubCollection> listEntSubCollection;

        //GET y SET public properties
        public Int32 pIdCollection
        {
            get { return this.idCollection; }
            set { this.idCollection = value; }
        }

        public String pCodeCollection
        {
            get { return this.codeCollection; }
            set { this.codeCollection = value; }
        }

        public String pDescriptionCollection
        {
            get { return this.descriptionCollection; }
            set { this.descriptionCollection = value; }
        }


        /// <summary>
        /// The getter returns the stored list itself, so adding to what it returns changes this
        /// object's contents.
        /// </summary>
        public List<entSubCollection> pListEntSubCollection
        {
            get { return this.listEntSubCollection; }
            set
            {
                if (listEntSubCollection == null) listEntSubCollection = new List<entSubCollection>();
                this.listEntSubCollection = value;
            }
        }

        //Constructor sin parametros
        public entCollection()
        {
            this.idCollection = 0;
            this.codeCollection = "";
            this.descriptionCollection = "";
            listEntSubCollection = new List<entSubCollection>();
        }
    }



    /// <summary>
    /// Data for one model in the critical-path overview: identity and descriptive strings, an image
    /// reference, a sales order, and the ordered phase list that drives both the overview columns
    /// and the XML phase elements. The default constructor leaves no field null.
    /// </summary>
    public class entCriticalPathOverview
    {
        private Int32 aId;
        private String aModel;
        private String aProyCode;
        private String aProyName;
        private String aSeason;
        private String aCollection;
        private String aSubCollection;
        private String aModelDesc;
        private String aModelGroup;
        private string aModelImage;
        private List<entPhase> aListEntPhase;
        private entSalesOrder aSalesOrder;

        public entCriticalPathOverview()
        {
            this.aId = 0;
            this.aModel = "";
            this.aProyCode = "";
            this.aProyName = "";
            this.aSeason = "";
            this.aCollection = "";
            this.aSubCollection = "";
            this.aModelDesc = "";
            this.aModelGroup = "";
            this.aModelImage = "";
            this.aListEntPhase = new List<entPhase>();
            this.aSalesOrder = new entSalesOrder();

        }


        /// <summary>
        /// Copies each value through the source's public properties. The phase list is assigned by
        /// reference, so copy and source share one List, and adding or removing phases on either
        /// shows in both. Passing null throws at the first property read.
        /// </summary>
        public entCriticalPathOverview(entCriticalPathOverview entCPO)
        {
            this.aId = entCPO.pId;
            this.aModel = entCPO.pModel;
            this.aProyCode = entCPO.pProyCode;
            this.aProyName = entCPO.pProyName;
            this.aSeason = entCPO.pSeason;
            this.aCollection = entCPO.pCollection;
            this.aSubCollection = entCPO.pSubCollection;
            this.aModelDesc = entCPO.pModelDesc;
            this.aModelGroup = entCPO.pModelGroup;
            this.aModelImage = entCPO.pModelImage;
            this.aListEntPhase = entCPO.pListEntPhase;
            this.aSalesOrder = entCPO.pSalesOrder;
        }

        public Int32 pId
        {
            get { return this.aId; }
            set { this.aId = value; }
        }
        public string pModel
        {
            get { return this.aModel; }
            set { this.aModel = value; }
        }
        public string pProyCode
        {
            get { return this.aProyCode; }
            set { this.aProyCode = value; }
        }
        public string pProyName
        {
            get { return this.aProyName; }
            set { this.aProyName = value; }
        }
        public string pSeason
        {
            get { return this.aSeason; }
            set { this.aSeason = value; }
        }
        public string pCollection
        {
            get { return this.aCollection; }
            set { this.aCollection = value; }
        }
        public string pSubCollection
        {
            get { return this.aSubCollection; }
            set { this.aSubCollection = value; }
        }
        public string pModelDesc
        {
            get { return this.aModelDesc; }
            set { this.aModelDesc = value; }
        }

        public string pModelGroup
        {
            get { return this.aModelGroup; }
            set { this.aModelGroup = value; }
        }
        public string pModelImage
        {
            get { return this.aModelImage; }
            set { this.aModelImage = value; }
        }
        /// <summary>
        /// The order of this list sets the order of the phase columns in
        /// desingTreeTaskManagerCPOverview and of the phase elements in designXMLcpo.
        /// </summary>
        public List<entPhase> pListEntPhase
        {
            get { return this.aListEntPhase; }
            set { if (this.aListEntPhase == null) this.aListEntPhase = new List<entPhase>(); this.aListEntPhase = value; }
        }

        public entSalesOrder pSalesOrder
        {
            get { return this.aSalesOrder; }
            set { if (this.aSalesOrder == null) this.aSalesOrder = new entSalesOrder(); this.aSalesOrder = value; }
        }
       

        /// <summary>
        /// Builds the model cell caption: seven lines joined by "\n" with no trailing newline, each
        /// made of a translated label, ": " and a value. With pModel "M1" and pModelDesc "Shirt",
        /// the first line is the model label followed by ": M1 - Shirt". Empty fields still give
        /// their line, with nothing after ": ".
        /// </summary>
        public string strModel()
        {
            // Each label is looked up by key through Ftrans on every call.
            utiLanguage oLangVisor = new utiLanguage();
            return oLangVisor.Ftrans("model") + ": " + pModel + " - " + pModelDesc + "\n" + oLangVisor.Ftrans("projectcode") + ": " + pProyCode + "\n" + oLangVisor.Ftrans("projectname") + ": " + pProyName + "\n" + oLangVisor.Ftrans("season") + ": " + pSeason + "\n" +oLangVisor.Ftrans("collection") + ": " + pCollection + "\n" + oLangVisor.Ftrans("subcollection") + ": " + pSubCollection + "\n" + oLangVisor.Ftrans("modelgroup") + ": " + pModelGroup; }
    }

    

}
#endregion
