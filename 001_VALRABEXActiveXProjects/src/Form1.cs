/*
 * The form builds all its controls in code, points each of the four pipe controls' private
 * pipeProxy field at itself, and on Load fills the flow, the tree, Balance, the critical path, the
 * style list and the mood board in turn, stepping the bottom progress bar after each stage.
 * Choosing a tree node sets the flow's filter and goes back to page one. GetModelsCount turns a
 * style count into the page count that the arrow buttons move through. A half-second timer copies
 * the COM controls' output properties into labels.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using SAPbobsCOM;
using VALRABEX.ActiveXProjects.Controls;
using VALRABEX.Globals;

namespace VALRABEX.ActiveXProjects
{
    /// <summary>
    /// The part's example: hosts the controls and does the host's part on the example data in the
    /// current folder (see README). The company database is the SQLite file named by the setting
    /// SBO_COMPANY_DB, reached through the client's ODBC proxy driver name. Mono has no duplex
    /// named pipes, so the host makes its calls on the pipe controls directly, and the form, as the
    /// host's service, takes the place of each control's pipe proxy to receive the controls' calls.
    /// </summary>
    public class Form1 : Form, IAXTreeViewService, IAXFlowService, IAXDragDropService, IAXColorPickerService
    {
        private const string User = "manager";
        private const int PageSize = 2;

        private string mConn;
        private string mFilter = "";
        private int mPage = 1;
        /// <summary>
        /// Page count, at least 1; set by GetModelsCount and used to enable btnNext.
        /// </summary>
        private int mPages = 1;

        private TabControl tabs;
        private ctrlTreeView treeView;
        private ctrlFlow flow;
        private Button btnPrevious;
        private Button btnNext;
        private Label lblStyles;
        private Balance balance;
        private CriticalPathOverview criticalPath;
        private Label lblCriticalPath;
        private StyleList styleList;
        private Label lblStyleList;
        private ctrlDragDrop dragDrop;
        private Button btnMoodImages;
        private Label lblMoodImages;
        private ctrlColorPicker colorPicker;
        private Button btnPickColor;
        private Panel pnlColor;
        private Timer tmrRead;
        private ctrlProgress progress;

        public Form1()
        {
            InitializeComponent();
            // Runs after InitializeComponent, because the controls whose field is set must exist
            // first.
            Connect(treeView, this);
            Connect(flow, this);
            Connect(dragDrop, this);
            Connect(colorPicker, this);
            mConn = "Driver={B1CRHPROXY};DATABASE=" + Environment.GetEnvironmentVariable("SBO_COMPANY_DB");
        }

        private static void Connect(Control control, object service)
        {
            // Throws NullReferenceException if a control's type has no private instance field
            // named pipeProxy; that field must accept the form, which implements all four service
            // interfaces.
            control.GetType().GetField("pipeProxy", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(control, service);
        }

        private void Form1_Load(object sender, EventArgs e)
        {
            string folder = Environment.CurrentDirectory;
            // One step for each of the five stages below.
            progress.ctrlPgb.Maximum = 5;

            flow.LoadAllDataModel(mConn, BoDataServerTypes.dst_HANADB, User, 1, "", "N");
            treeView.SetTreeView(mConn, BoDataServerTypes.dst_HANADB, User);
            progress.ctrlPgb.Value++;

            // Balance, CriticalPathOverview and StyleList are driven through their COM interfaces.
            IBalance iBalance = balance;
            iBalance.p_connectionstring = mConn;
            iBalance.p_connectiontype = "H";
            iBalance.p_cuttic = 1;
            iBalance.p_idlang = 1;
            // Takes the control's width at Load time, after docking has sized it.
            iBalance.p_fwith = balance.Width;
            iBalance.ctrlBalanceLoad();
            progress.ctrlPgb.Value++;

            DataSet dsCriticalPath = new DataSet();
            // ReadXml throws if cpo.xml is missing from the working folder; the rest of Load and
            // its progress steps are then skipped.
            dsCriticalPath.ReadXml(Path.Combine(folder, "cpo.xml"));
            ((ICriticalPathOverview)criticalPath).runctrlCPO(dsCriticalPath, 1);
            progress.ctrlPgb.Value++;

            DataSet dsStyles = new DataSet();
            dsStyles.ReadXml(Path.Combine(folder, "styles.xml"));
            IStyleList iStyleList = styleList;
            iStyleList.p_Width = styleList.Width;
            iStyleList.p_Height = styleList.Height;
            iStyleList.p_app_path = folder;
            iStyleList.runctrlStyleList(dsStyles, 1);
            progress.ctrlPgb.Value++;

            dragDrop.SetImagePath(Path.Combine(folder, "pictures"));
            progress.ctrlPgb.Value++;
        }

        /// <summary>The host reads the outputs that the COM controls only expose as properties.</summary>
        private void tmrRead_Tick(object sender, EventArgs e)
        {
            ICriticalPathOverview iCriticalPath = criticalPath;
            // Polled on each 500 ms tick, so a label can lag a change by up to half a second.
            lblCriticalPath.Text = "Activity: " + iCriticalPath.p_dataCellAct + "   Sales order: " + iCriticalPath.p_dataCellSO + "   " + iCriticalPath.p_query;
            lblStyleList.Text = "Selected style: " + ((IStyleList)styleList).p_sel_model;
        }

        private void ShowPage()
        {
            // Previous stops at page 1 and Next at the last page counted so far.
            btnPrevious.Enabled = mPage > 1;
            btnNext.Enabled = mPage < mPages;
            flow.SetModel(mFilter, true, mPage, PageSize);
        }

        private void btnPrevious_Click(object sender, EventArgs e)
        {
            mPage--;
            ShowPage();
        }

        private void btnNext_Click(object sender, EventArgs e)
        {
            mPage++;
            ShowPage();
        }

        #region The host's services

        /// <summary>
        /// Nothing to register, since each control's pipeProxy is the form itself.
        /// </summary>
        public void SetCallBack()
        {
        }

        public void SelectedNode(string prmNode)
        {
            mFilter = prmNode;
            // A new filter starts again at page 1, because the old page number may not exist under
            // it.
            mPage = 1;
            ShowPage();
        }

        public void SetCallBackFlow()
        {
        }

        public void GetModelsCount(int pPageCount)
        {
            // Ceiling division by PageSize, at least 1: 5 styles give (5 + 2 - 1) / 2 = 3 pages,
            // and 0 styles give max(1, 1 / 2 = 0) = 1.
            mPages = Math.Max(1, (pPageCount + PageSize - 1) / PageSize);
            // Only Next is updated here; Previous keeps the state that ShowPage gave it.
            btnNext.Enabled = mPage < mPages;
            lblStyles.Text = pPageCount + " styles, page " + mPage + " of " + mPages + "   " + mFilter;
        }

        public void ClickedObject(string prmNode, enLinkArrowObjects laObject)
        {
            lblStyles.Text = "Clicked " + prmNode + ": " + laObject;
        }

        public void SetCallBackDD()
        {
        }

        public void SelectedDDImages(List<dtoMoodBoard> lstImages)
        {
            // Each image's file name and quoted description, separated by three spaces; an empty
            // list clears the label.
            lblMoodImages.Text = string.Join("   ", lstImages.Select(i => Path.GetFileName(i.Picture) + " \"" + i.Description + "\""));
        }

        public void SetCallBackColorPicker()
        {
        }

        /// <summary>
        /// The colour picker's overload of ClickedObject: alpha, red, green and blue, each of which
        /// must be 0 to 255, since Color.FromArgb throws otherwise.
        /// </summary>
        public void ClickedObject(int a, int r, int g, int b)
        {
            pnlColor.BackColor = Color.FromArgb(a, r, g, b);
        }

        #endregion

        private void InitializeComponent()
        {
            this.tabs = new TabControl();
            this.treeView = new ctrlTreeView();
            this.flow = new ctrlFlow();
            this.btnPrevious = new Button();
            this.btnNext = new Button();
            this.lblStyles = new Label();
            this.balance = new Balance();
            this.criticalPath = new CriticalPathOverview();
            this.lblCriticalPath = new Label();
            this.styleList = new StyleList();
            this.lblStyleList = new Label();
            this.dragDrop = new ctrlDragDrop();
            this.btnMoodImages = new Button();
            this.lblMoodImages = new Label();
            this.colorPicker = new ctrlColorPicker();
            this.btnPickColor = new Button();
            this.pnlColor = new Panel();
            this.tmrRead = new Timer();
            this.progress = new ctrlProgress { Dock = DockStyle.Bottom };

            TabPage pgStyles = new TabPage("Styles");
            this.treeView.Dock = DockStyle.Left;
            this.treeView.Width = 220;
            this.flow.Dock = DockStyle.Fill;
            Panel pnlPaging = new Panel { Dock = DockStyle.Bottom, Height = 30 };
            this.btnPrevious.Text = "<";
            this.btnPrevious.SetBounds(4, 3, 30, 24);
            this.btnPrevious.Click += new EventHandler(this.btnPrevious_Click);
            this.btnNext.Text = ">";
            this.btnNext.SetBounds(38, 3, 30, 24);
            this.btnNext.Click += new EventHandler(this.btnNext_Click);
            this.lblStyles.SetBounds(76, 7, 900, 20);
            pnlPaging.Controls.AddRange(new Control[] { this.btnPrevious, this.btnNext, this.lblStyles });
            pgStyles.Controls.AddRange(new Control[] { this.flow, this.treeView, pnlPaging });

            TabPage pgBalance = new TabPage("Balance");
            this.balance.Dock = DockStyle.Fill;
            pgBalance.Controls.Add(this.balance);

            TabPage pgCriticalPath = new TabPage("Critical path");
            this.criticalPath.Dock = DockStyle.Fill;
            this.criticalPath.AutoSize = false;
            this.lblCriticalPath.Dock = DockStyle.Bottom;
            pgCriticalPath.Controls.AddRange(new Control[] { this.criticalPath, this.lblCriticalPath });

            TabPage pgStyleList = new TabPage("Style list");
            this.styleList.Dock = DockStyle.Fill;
            this.lblStyleList.Dock = DockStyle.Bottom;
            pgStyleList.Controls.AddRange(new Control[] { this.styleList, this.lblStyleList });

            TabPage pgMoodBoard = new TabPage("Mood board");
            this.dragDrop.Dock = DockStyle.Fill;
            Panel pnlMood = new Panel { Dock = DockStyle.Bottom, Height = 30 };
            this.btnMoodImages.Text = "Send selection";
            this.btnMoodImages.SetBounds(4, 3, 110, 24);
            this.btnMoodImages.Click += (s, e) => this.dragDrop.GetMoodImages();
            this.lblMoodImages.SetBounds(120, 7, 860, 20);
            pnlMood.Controls.AddRange(new Control[] { this.btnMoodImages, this.lblMoodImages });
            pgMoodBoard.Controls.AddRange(new Control[] { this.dragDrop, pnlMood });

            TabPage pgColor = new TabPage("Colour");
            this.btnPickColor.Text = "Pick a colour";
            this.btnPickColor.SetBounds(10, 10, 110, 24);
            this.btnPickColor.Click += (s, e) => this.colorPicker.RunCtrlDialogPicker();
            this.pnlColor.SetBounds(130, 10, 60, 24);
            this.pnlColor.BorderStyle = BorderStyle.FixedSingle;
            pgColor.Controls.AddRange(new Control[] { this.colorPicker, this.btnPickColor, this.pnlColor });

            this.tabs.Dock = DockStyle.Fill;
            this.tabs.TabPages.AddRange(new TabPage[] { pgStyles, pgBalance, pgCriticalPath, pgStyleList, pgMoodBoard, pgColor });

            this.tmrRead.Interval = 500;
            this.tmrRead.Tick += new EventHandler(this.tmrRead_Tick);
            this.tmrRead.Enabled = true;

            this.ClientSize = new Size(1200, 700);
            this.Controls.AddRange(new Control[] { this.tabs, this.progress });
            this.Name = "Form1";
            this.Text = "VALRABEX ActiveX controls";
            this.Load += new EventHandler(this.Form1_Load);
        }
    }
}
