/*
 * Shows critical-path data as a COM-hosted Windows Forms control, with one DevExpress tree list
 * per project. A host calls runctrlCPO with a DataSet and a language id. The call is posted to the
 * control's thread, where InitializeCtrol hands the data to utiDataAccess, sets the language and
 * runs loadCtrol. loadCtrol builds and binds a tree for each project filter and composes a WHERE
 * clause of project codes, which p_query exposes. Cell clicks fill p_dataCellAct or p_dataCellSO
 * for the host to read, and the cell-style handler colours each phase cell by its due date, actual
 * date and closed flag.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Data;
using System.Windows.Forms;
using DevExpress.XtraTreeList;
using VALRABEX.ActiveXProjects.Entities;
using VALRABEX.ActiveXProjects.Utilities;
using VALRABEX.ActiveXProjects.Design;
using System.Text;

using System.Runtime.InteropServices;
using System.Data.SqlClient;

namespace VALRABEX.ActiveXProjects
{
    /// <summary>
    /// COM clients create the control through this ProgId, and AutoDual exposes its public members
    /// through a dual class interface.
    /// </summary>
    [ProgId("VALRABEX.ActiveXProjects.CritcalPathOverview")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class CriticalPathOverview : System.Windows.Forms.UserControl, ICriticalPathOverview
    {
        #region globalVariables
        /// <summary>
        /// The activity value from the last click on a phase cell. It is reset to empty on every
        /// click.
        /// </summary>
        private string a_dataCellAct;
        /// <summary>
        /// The sales order number from the last click on a "sales" cell. It is reset to empty on
        /// every click.
        /// </summary>
        private string a_dataCellSO;
        /// <summary>
        /// The WHERE clause built by loadCtrol. It stays null until the first load has run.
        /// </summary>
        private string a_query;
        /// <summary>
        /// Limits error message boxes to one per load. InitializeCtrol resets it.
        /// </summary>
        private bool a_errorShown;
       
       #endregion

        #region constructor

        public  CriticalPathOverview():base()
        {
            InitializeComponent();
        }

        #endregion

        #region properties

        [ComVisible(true)]
        public string p_dataCellAct { 
            get { return a_dataCellAct; } 
            set { this.a_dataCellAct = value; } 
        }

        [ComVisible(true)]
        public string p_dataCellSO
        {
            get { return a_dataCellSO; }
            set { this.a_dataCellSO = value; }
        }

        /// <summary>
        /// Read-only for the host. Its value changes only when loadCtrol runs.
        /// </summary>
        [ComVisible(true)]
        public string p_query {
            get { return a_query; }
        }
        #endregion


        /// <summary>
        /// Matches InitializeCtrol's signature so runctrlCPO can post it through BeginInvoke.
        /// </summary>
        public delegate void InitCtrl(DataSet ds, int language);



        #region eventos de controles
              
        /// <summary>
        /// Handles clicks on every tree that loadCtrol creates, as well as on the designer tree.
        /// Only one of the two exposed values is left non-empty after a click.
        /// </summary>
        private void treeList1_Click(object sender, EventArgs e)
        {
            Object[] arrPhase = new Object[16];

            TreeList tlist = sender as TreeList;

            DevExpress.XtraTreeList.TreeListHitInfo hitInfo = tlist.CalcHitInfo(tlist.PointToClient(Control.MousePosition));

            // Both values are cleared first. A click on a header, on empty space or on an excluded
            // column therefore leaves the host with empty strings.
            a_dataCellAct = string.Empty;
            a_dataCellSO = string.Empty;

            // The model and image columns, and columns with no name, never yield a value.
            if (hitInfo.Column != null && hitInfo.Column.Name != "model" && hitInfo.Column.Name != "image" && hitInfo.Column.Name != "")
            {
                if (hitInfo.HitInfoType == DevExpress.XtraTreeList.HitInfoType.Cell)
                {
                    if (hitInfo.Column.Name == "sales")
                    {
                        a_dataCellSO = DataSalesOrder(hitInfo.Node[hitInfo.Column].ToString().Trim());
                    }
                    else
                    {
                      arrPhase = dataPhase(hitInfo.Node[hitInfo.Column].ToString().Trim());
                       // Index 2 of the phase array is the value exposed as p_dataCellAct. Filtered
                       // text gives nulls, and Convert.ToString turns null into an empty string.
                       a_dataCellAct = Convert.ToString(arrPhase[2]).Trim();
                    }
                    
                }
            }
            
        }

        /// <summary>
        /// This runs for each painted cell, so any exception is caught rather than allowed to break
        /// painting. The closed flag "N" with a due day before today gives red. With the flag "Y",
        /// an actual day later than the due day gives red, and any other case gives green,
        /// including an empty actual date. An empty flag gives yellow.
        /// </summary>
        private void treeList1_NodeCellStyle(object sender, DevExpress.XtraTreeList.GetCustomNodeCellStyleEventArgs e)
        {
            Object[] arrPhase = new Object[16];
          
            String close = "";
            String fecha = "";
            String fechaAct = "";
            
            try
            {

                if (e.Column.Name != "model" && e.Column.Name != "image" && e.Column.Name != "sales" && e.Node[e.Column.Name] != null)
                {
                    // Any further checks are skipped when the phase array has fewer than 16
                    // entries. This includes the 13-element null array that dataPhase returns for
                    // filtered text.
                    arrPhase = dataPhase(e.Node[e.Column.Name].ToString());
                    if (arrPhase.Length < 16)
                        return;
                    // Index 11 holds the closed flag, index 14 the due date and index 15 the
                    // actual date.
                    close = arrPhase[11].ToString();
                    fecha = arrPhase[14].ToString();
                    fechaAct = arrPhase[15].ToString();


                    // For example, a phase due yesterday that is still "N" turns red. One due
                    // today stays uncoloured by this test.
                    if ((!String.IsNullOrEmpty(fecha)) && System.Convert.ToDateTime(fecha).Date < DateTime.Today.Date && close == "N")
                    {
                        e.Appearance.BackColor = Color.FromArgb(230, 50, 50);
                        e.Appearance.ForeColor = Color.White;
                    }

                    if (close == "Y")
                    {
                        if (!String.IsNullOrEmpty(fechaAct) && System.Convert.ToDateTime(fecha).Date < System.Convert.ToDateTime(fechaAct).Date)
                        {
                            e.Appearance.BackColor = Color.FromArgb(230, 50, 50);
                            e.Appearance.ForeColor = Color.White;
                        }
                        else
                        {
                            e.Appearance.BackColor = Color.FromArgb(0, 255, 102);
                            e.Appearance.ForeColor = Color.Black;
                        }

                    }


                    if (close == "")
                    {
                        e.Appearance.BackColor = Color.FromArgb(255, 255, 153);
                        e.Appearance.ForeColor = Color.Black;
                    }
                }
            }
            catch (Exception ex)
            {
                // Only the first exception here, such as a date string that cannot be converted,
                // opens a message box, because this handler runs for every painted cell.
                if (!a_errorShown)
                {
                    a_errorShown = true;
                    System.Windows.Forms.MessageBox.Show(ex.Message);
                }
            }
        }
        #endregion


        #region metodos

        /// <summary>
        /// BeginInvoke returns at once, so p_query and the trees are not updated until the posted
        /// call runs on the control's thread. It needs the control's window handle to exist.
        /// </summary>
        public void runctrlCPO(DataSet ds, int language)
        {
            this.BeginInvoke(new InitCtrl(InitializeCtrol), new object[] { ds, language });
        }

        /// <summary>
        /// Text that contains "MODEL" or "System.Byte[]" is skipped. "System.Byte[]" is what a byte
        /// array's ToString gives. Skipped text returns 13 null entries, and all other text is
        /// parsed by entPhase.
        /// </summary>
        private Object[] dataPhase(string cadena)
        {
            Object[] arrPhase = new Object[13];

            if (cadena.Contains("MODEL") == false && cadena.Contains("System.Byte[]") == false)
           {
                entPhase objPhase = new entPhase();
                arrPhase = objPhase.arrObjPhase(cadena);
            }
            
            return arrPhase;
        }

        /// <summary>
        /// Returns an empty string for the same filtered text that dataPhase skips.
        /// </summary>
        private String DataSalesOrder(string pCadena)
        {
            String salesOrderNum = string.Empty;

           if (pCadena.Contains("MODEL") == false && pCadena.Contains("System.Byte[]") == false)
           {
                entSalesOrder objSalesOrder = new entSalesOrder();
                salesOrderNum = objSalesOrder.SalesOrderNum(pCadena);
            }

            return salesOrderNum;
        }

        private void languageCtrol(int idLanguage)
        {
            // The instance is dropped when the method ends, so only what the p_language setter
            // does remains.
            VALRABEX.ActiveXProjects.Utilities.Language.utiLanguage ctrolLanguage = new Utilities.Language.utiLanguage();

            ctrolLanguage.p_language = idLanguage;
         }
        
        private void InitializeCtrol(DataSet ds, int language)
        {
            utiDataAccess objCPO = new utiDataAccess();

            objCPO.p_dataSetCPO = ds;
            // Allows one new error message box for the data being loaded.
            a_errorShown = false;

            languageCtrol(language);

            loadCtrol();
            

        }


        /// <summary>
        /// Rebuilds the panel with one row per project filter and composes a_query. With no filters
        /// the panel is empty and a_query becomes an empty string.
        /// </summary>
        private void loadCtrol()
        {
            List<entCriticalPathOverview> filters = new List<entCriticalPathOverview>();
            ActiveXController controller = new ActiveXController();
            utiDataAccess utilitie = new utiDataAccess();
            desDesignXML objDesignXML = new desDesignXML();
            DataSet result = null;
            StringBuilder objStr = new StringBuilder();

            filters = utilitie.filterProyect();

           System.Drawing.Point point = new Point(4, 10);
           tableLayoutPanel1.Controls.Clear();
           tableLayoutPanel1.Visible = true;
           tableLayoutPanel1.RowStyles.Clear();
           tableLayoutPanel1.Location = point;
           tableLayoutPanel1.RowCount = filters.Count;
           // The designer tree is emptied and hidden, so only the per-project trees are shown.
           treeList1.ClearNodes();
           treeList1.Visible = false;

           for (int i = 0; i < filters.Count; i++)
           {
               TreeList tree = new TreeList();

              //tabla nueva. 
              tree.Location = new System.Drawing.Point(8, 431);
              tree.Name = "treeList" + i.ToString().Trim();
              tree.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
              tree.TabIndex = i;
              tree.ToolTipController = this.toolTipController1;
              // Every generated tree shares the same handlers, which read the sender to find the
              // clicked tree.
              tree.Click += new System.EventHandler(this.treeList1_Click);
              tree.NodeCellStyle += new DevExpress.XtraTreeList.GetCustomNodeCellStyleEventHandler(this.treeList1_NodeCellStyle);
              tree.Visible = true;
               // The tree and the shared editors are passed by ref, so designXMLcpo may replace
               // them. The data it returns is bound to the tree through its first table's default
               // view.
               result = controller.designXMLcpo(filters[i], ref tree, ref repositoryItemPictureEdit1, ref repositoryItemMemoEdit1);
               tree.DataSource = result.Tables[0].DefaultView;
           
               tree.RowHeight =200; 
               tree.Height = 245; 
               // The tooltip controller is shared, so turning it off here turns tooltips off for
               // every tree.
               tree.ToolTipController.Active = false;
                tableLayoutPanel1.Controls.Add(tree, 0, i);
     
               if (i == 0)
               {
                   // Single quotes in each code are doubled. For the codes A and B'X, the result
                   // is "WHERE crPath."U_ProyCode"='A' or crPath."U_ProyCode"='B''X' ".
                   objStr.Append("WHERE ");
                   objStr.Append("crPath.\"U_ProyCode\"='" + filters[i].pProyCode.Trim().Replace("'", "''") + "' ");
               }
               else
                   objStr.Append("or crPath.\"U_ProyCode\"='" + filters[i].pProyCode.Trim().Replace("'", "''") + "' ");
           }
            a_query = objStr.ToString();
             
        }

        /// <summary>
        /// Returns the test data set. Nulls are replaced with '', 0 or 'NoProject'. Dates are cut
        /// to yyyy-mm-dd by CONVERT style 120. Sales and purchase orders are both matched on
        /// U_SalesO cast to int. Rows are ordered by project code, then by the generated id.
        /// </summary>
        public DataSet LoadControlTest()
        {
            utiDataAccess utilitie = new utiDataAccess();
            
            String sql = "SELECT ROW_NUMBER() over (order by model.Code desc) As id , isnull(model.U_ModCode,'') As 'model', isnull(crPath.U_ProyCode,'NoProject') As 'proyCode', isnull(crPath.U_DocType,'') As 'documenttype', isnull(sea.Code + '( ' + sea.Name + ' )','') As 'season', isnull(model.U_CollCode,'') As 'collection', isnull(model.U_AmbCode,'') As 'sub-Collection', isnull(model.U_ModDesc,'') As 'desc', isnull(model.U_ModGrp,'') As 'group', isnull(model.U_Pic,'') As 'image', isnull(crPathAct.U_PhaseId,'') As 'phase', isnull(crPathAct.U_Desc,'') As 'phaseDesc', isnull(usr.U_NAME,'') As 'assignedTo', isnull(act.ClgCode,0) As 'sapActivityNumber', isnull(act.Details,'') As 'descriptions',isnull(ocrd.CardType,'') As 'bpCode', isnull(CONVERT (char(10), crPathAct.U_SDate, 120),'') As 'startTime', isnull(CONVERT (char(10), crPathAct.U_CDate, 120),'') As 'endTime', isnull(act.DocType,'') As 'docType', isnull(act.DocNum,'') As 'docSap', isnull(act.Closed,'') As 'closed', isnull(ORDR.DocNum,'') As 'SalesO', ISNULL(ORDR.DocEntry,0) AS 'DocEntry', isnull(ORDR.NumAtCard,'') As 'CustRef' , isnull(CONVERT (char(10), ORDR.DocDate, 120),'') As 'DocDate', isnull(CONVERT (char(10), ORDR.DocDueDate, 120),'') As 'DocDueDate', (CASE ORDR.DocStatus WHEN 'O' THEN 'Open' ELSE 'Close' END) AS 'SalesStatus', (ISNULL(Cast(dbo.ORDR.DocTotal AS VARCHAR),'') + ISNULL (dbo.ORDR.DocCur,'')) AS 'TotalPrice', ISNULL((SELECT SUM(dbo.RDR1.Quantity) FROM dbo.RDR1 WHERE dbo.RDR1.DocEntry= ORDR.DocEntry),0)\tAS 'Qty', ISNULL((dbo.ORDR.CardCode + ' - ' + dbo.ORDR.CardName),'') AS 'CardName',  isnull(OPOR.DocNum,'') As 'PONum', ISNULL(OPOR.DocEntry,0) AS 'PODocEntry', isnull(OPOR.NumAtCard,'') As 'POCustRef' , isnull(CONVERT (char(10), OPOR.DocDate, 120),'') As 'PODocDate', isnull(CONVERT (char(10), OPOR.DocDueDate, 120),'') As 'PODocDueDate', (CASE OPOR.DocStatus WHEN 'O' THEN 'Open' ELSE 'Close' END) AS 'POStatus', (ISNULL(Cast(dbo.OPOR.DocTotal AS VARCHAR),'') + ISNULL (dbo.OPOR.DocCur,'')) AS 'POTotalPrice', ISNULL((SELECT SUM(dbo.POR1.Quantity) FROM dbo.POR1 WHERE dbo.POR1.DocEntry= OPOR.DocEntry),0)\tAS 'POQty', ISNULL((dbo.OPOR.CardCode + ' - ' + dbo.OPOR.CardName),'') AS 'POCardName' FROM [@VALRABEX_MODEL] as model " +
                          "LEFT JOIN [@VALRABEX_SEASON] sea ON sea.Code = model.U_Season LEFT JOIN [@VALRABEX_CRPATH] crPath ON model.U_ModCode = crPath.U_Model LEFT JOIN [@VALRABEX_CRPATHACT] crPathAct ON crPath.Code = crPathAct.Code LEFT JOIN [OCLG] act ON crPathAct.U_ActSAP = act.ClgCode LEFT JOIN [OCRD] ocrd ON act.CardCode = ocrd.CardCode LEFT JOIN [OUSR] usr ON act.AttendUser = usr.userid LEFT JOIN [ORDR] ON [ORDR].DocNum= CAST(crPath.U_SalesO AS INT) LEFT JOIN [OPOR] ON [OPOR].DocNum= CAST(crPath.U_SalesO AS INT) ORDER BY 'proyCode',1";


            return utilitie.conexionSQLParaTest(sql);
        }       

        #endregion

        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private IContainer components = null;

        /// <summary>
        /// The designer-created tree. It stays hidden and empty once loadCtrol has run.
        /// </summary>
        private DevExpress.XtraTreeList.TreeList treeList1;
        /// <summary>
        /// The picture and memo editors are shared with every generated tree through designXMLcpo.
        /// </summary>
        private DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit repositoryItemPictureEdit1;
        private DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit repositoryItemMemoEdit1;
        private DevExpress.Utils.ToolTipController toolTipController1;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
       
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.treeList1 = new DevExpress.XtraTreeList.TreeList();
            this.toolTipController1 = new DevExpress.Utils.ToolTipController(this.components);
            this.repositoryItemPictureEdit1 = new DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit();
            this.repositoryItemMemoEdit1 = new DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit();
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            ((System.ComponentModel.ISupportInitialize)(this.treeList1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.repositoryItemPictureEdit1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.repositoryItemMemoEdit1)).BeginInit();
            this.SuspendLayout();
            // 
            // treeList1
            // 
            this.treeList1.Location = new System.Drawing.Point(5, 544);
            this.treeList1.Name = "treeList1";
            this.treeList1.Size = new System.Drawing.Size(1173, 23);
            this.treeList1.TabIndex = 0;
            this.treeList1.ToolTipController = this.toolTipController1;
            this.treeList1.Visible = false;
            this.treeList1.NodeCellStyle += new DevExpress.XtraTreeList.GetCustomNodeCellStyleEventHandler(this.treeList1_NodeCellStyle);
            this.treeList1.Click += new System.EventHandler(this.treeList1_Click);
            // 
            // repositoryItemPictureEdit1
            // 
            this.repositoryItemPictureEdit1.AllowFocused = false;
            this.repositoryItemPictureEdit1.Name = "repositoryItemPictureEdit1";
            this.repositoryItemPictureEdit1.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze;
            // 
            // repositoryItemMemoEdit1
            // 
            this.repositoryItemMemoEdit1.Name = "repositoryItemMemoEdit1";
            // 
            // tableLayoutPanel1
            // 
            this.tableLayoutPanel1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tableLayoutPanel1.AutoScroll = true;
            this.tableLayoutPanel1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(234)))), ((int)(((byte)(241)))), ((int)(((byte)(246)))));
            this.tableLayoutPanel1.ColumnCount = 1;
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tableLayoutPanel1.Location = new System.Drawing.Point(5, 7);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            this.tableLayoutPanel1.RowCount = 1;
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tableLayoutPanel1.Size = new System.Drawing.Size(1173, 564);
            this.tableLayoutPanel1.TabIndex = 12;
            // 
            // CriticalPathOverview
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoSize = true;
            this.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(234)))), ((int)(((byte)(241)))), ((int)(((byte)(246)))));
            this.Controls.Add(this.treeList1);
            this.Controls.Add(this.tableLayoutPanel1);
            this.Name = "CriticalPathOverview";
            this.Size = new System.Drawing.Size(1185, 575);
            ((System.ComponentModel.ISupportInitialize)(this.treeList1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.repositoryItemPictureEdit1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.repositoryItemMemoEdit1)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion
    }
}
