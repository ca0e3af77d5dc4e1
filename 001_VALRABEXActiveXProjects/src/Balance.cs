/*
 * A COM-visible WinForms user control that reads the rows for the p_cuttic value from a database
 * and lays them out in a grid: a caption row, one row per model, and one column per operation,
 * each cell holding a small table of per-size quantities colored by progress. The host sets the
 * connection, language and width properties and then calls ctrlBalanceLoad, which queues
 * LoadDataSQLServer when p_connectiontype is "S" and LoadDataHana otherwise. Each loader first
 * calls InstanciateLang and InstanciateDBResource, which choose the resource sets for captions
 * (read through Ftrans) and for the query texts Q1 to Q5. It then runs Q1 and Q2 into DataSets,
 * and Q3, Q4 and Q5 for each model while it adds controls to tblp_balance. The two loaders run the
 * same steps, one with SqlClient types and one with Odbc types. The constructor also registers a
 * TCP remoting channel.
 */
using System;
using System.Text;
using System.Data;
using System.Drawing;
using System.Collections;
using System.Windows.Forms;
using System.ComponentModel;
using VALRABEX.ActiveXProjects.Utilities;
using System.Runtime.InteropServices;
using System.Resources;

namespace VALRABEX.ActiveXProjects
{
    /// <summary>
    /// AutoDual generates a class interface that exposes the public members through both IDispatch
    /// and a vtable. COM clients create the control through the ProgId, and they reach its
    /// properties and ctrlBalanceLoad the same way.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("VALRABEX.ActiveXProjects.BalanceActiveX")]
    public class Balance : UserControl, IBalance
    {
        /// <summary>
        /// Caption resource set chosen by InstanciateLang from p_idlang and read through Ftrans. It
        /// stays null until a load runs with p_idlang set to 1, 2 or 3.
        /// </summary>
        public ResourceManager GRes;
        /// <summary>
        /// Query resource set chosen by InstanciateDBResource from p_connectiontype. The loaders
        /// read the keys Q1 to Q5 from it and fill each text's placeholders with string.Format
        /// before running it.
        /// </summary>
        public ResourceManager DbRes;
        /// <summary>
        /// Backing field of p_connectionstring. Each load hands it to the DB manager's
        /// SetConnectionString before opening the connection.
        /// </summary>
        private string a_connectionstring;
        private Int32 a_idlang;
        /// <summary>
        /// Placed as argument {0} into the texts of Q1, Q2 and Q5 after conversion with
        /// Convert.ToString.
        /// </summary>
        private Int64 a_cuttic;
        /// <summary>
        /// A load queries and builds the grid only when this value is above zero. It also sets the
        /// panel's final width to this value minus 50.
        /// </summary>
        private Int32 a_fwith;
        /// <summary>
        /// "S" selects the SQL Server loader and the SQL query set, and "H" selects the HANA query
        /// set. Any other value, null included, still goes to the HANA loader in ctrlBalanceLoad.
        /// </summary>
        private string a_connectiontype;

        /// <summary>
        /// Parameterless void signature shared by both loaders, so either one can be wrapped and
        /// queued through BeginInvoke.
        /// </summary>
        delegate void Balance_Load();

        /// <summary>
        /// Entry point for the host once the properties are set. BeginInvoke queues the chosen
        /// loader on the thread that owns the control's window handle and returns at once, so the
        /// grid is built later on the UI thread. The handle must already exist, otherwise
        /// BeginInvoke throws InvalidOperationException.
        /// </summary>
        public void ctrlBalanceLoad()
        {
            // Exact, case-sensitive comparison: "s" or " S" also falls through to the HANA loader.
            if (a_connectiontype == "S")
            {
                this.BeginInvoke(new Balance_Load(this.LoadDataSQLServer));
            }
            else
            {
                this.BeginInvoke(new Balance_Load(this.LoadDataHana));
            }
        }

        #region Propiedades
        /// <summary>
        /// These properties are plain read/write wrappers over the fields above. Setting them
        /// validates and loads nothing, so a change takes effect only on the next ctrlBalanceLoad.
        /// </summary>
        [ComVisible(true)]
        public string p_connectionstring
        {
            get { return a_connectionstring; }
            set { a_connectionstring = value; }
        }

        [ComVisible(true)]
        public Int32 p_idlang
        {
            get { return a_idlang; }
            set { a_idlang = value; }
        }

        [ComVisible(true)]
        public Int64 p_cuttic
        {
            get { return a_cuttic; }
            set { a_cuttic = value; }
        }

        [ComVisible(true)]
        public Int32 p_fwith
        {
            get { return a_fwith; }
            set { a_fwith = value; }
        }

        /// <summary>
        /// Read both by ctrlBalanceLoad, to pick the loader, and by InstanciateDBResource, to pick
        /// the query set. Set it before ctrlBalanceLoad is called.
        /// </summary>
        public string p_connectiontype
        {
            get { return a_connectiontype; }
            set { a_connectiontype = value; }
        }

        #endregion      

        #region Constructors
        /// <summary>
        /// Builds the designer controls and then registers a remoting channel. Any exception in
        /// these steps is shown in a message box instead of being thrown, so a failed registration
        /// still leaves a constructed control.
        /// </summary>
        public Balance()
        {
            try
            {
                // Runs first so that tblp_balance exists before anything else touches it.
                InitializeComponent();
                // The server formatter sink provider sets how incoming remoting messages on this
                // channel are deserialized. Its TypeFilterLevel is set to Low before the channel
                // is built with it.
                System.Runtime.Remoting.Channels.BinaryServerFormatterSinkProvider provider = new System.Runtime.Remoting.Channels.BinaryServerFormatterSinkProvider();
                provider.TypeFilterLevel = System.Runtime.Serialization.Formatters.TypeFilterLevel.Low;
                IDictionary props = new Hashtable();
                // Port 0 lets the system choose any free port for the channel instead of a fixed
                // one.
                props["port"] = 0;
                // Channel names must be unique in the application domain. The name is the current
                // UTC time as text, so if it matches a channel already registered, RegisterChannel
                // throws and the catch below shows the message.
                props["name"] = DateTime.UtcNow.ToString();
                System.Runtime.Remoting.Channels.Tcp.TcpChannel channel = new System.Runtime.Remoting.Channels.Tcp.TcpChannel(props, null, provider);
                // The channel is registered process-wide, not for this control only, and it is
                // never unregistered by the code shown here.
                System.Runtime.Remoting.Channels.ChannelServices.RegisterChannel(channel, false);
            }
            catch (System.Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        #endregion

        /// <summary>
        /// This attribute attaches to InstanciateLang below. The region directive between them does
        /// not change which member it marks.
        /// </summary>
        [System.ComponentModel.DataObjectMethodAttribute(System.ComponentModel.DataObjectMethodType.Select)]
        #region Procedures
        public void InstanciateLang()
        {
            try
            {
                // Ids 1, 2 and 3 map to the ENG, SPA and POR base names. Any other id leaves GRes
                // as it was, which on a fresh control is null, and then the first Ftrans call in a
                // loader throws and lands in the loader's outer catch.
                switch (a_idlang)
                {
                    case 1:
                        // The ResourceManager constructor does not look up any resources. A wrong
                        // base name only surfaces as MissingManifestResourceException on the first
                        // GetString, outside this try.
                        this.GRes = new ResourceManager("VALRABEX.ActiveXProjects.Utilities.Language.ENG", this.GetType().Assembly);
                        break;
                    case 2:
                        this.GRes = new ResourceManager("VALRABEX.ActiveXProjects.Utilities.Language.SPA", this.GetType().Assembly);
                        break;
                    case 3:
                        this.GRes = new ResourceManager("VALRABEX.ActiveXProjects.Utilities.Language.POR", this.GetType().Assembly);
                        break;
                    default:
                        break;
                }
            }
            catch (System.Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        [System.ComponentModel.DataObjectMethodAttribute(System.ComponentModel.DataObjectMethodType.Select)]
        public void InstanciateDBResource()
        {
            try
            {
                // Only the exact strings "H" and "S" match. Any other value keeps the previous
                // DbRes, so the loader's first DbRes.GetString fails on a fresh control.
                switch (a_connectiontype)
                {
                    case "H": //Hana
                        this.DbRes = new ResourceManager("VALRABEX.ActiveXProjects.DBResource.HANA", this.GetType().Assembly);
                        break;
                    case "S": //SQL
                        this.DbRes = new ResourceManager("VALRABEX.ActiveXProjects.DBResource.SQL", this.GetType().Assembly);
                        break;
                    default:
                        break;
                }
            }
            catch (System.Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Looks up a caption key in GRes. GetString returns null for a key missing from an
        /// existing resource set, and the loaders' string concatenations then show that caption as
        /// empty text.
        /// </summary>
        public string Ftrans(string pID)
        {
            return GRes.GetString(pID);
        }

        /// <summary>
        /// Rebuilds tblp_balance from SQL Server. The data is read in two protected phases (models
        /// through Q1, operations through Q2), after which the cells are built, running Q3, Q4 and
        /// Q5 for each model. A failure in a phase closes the reader and connection, shows the
        /// message and returns with the panel hidden. The outer catch handles failures during the
        /// build, and the finally releases the local references.
        /// </summary>
        [System.ComponentModel.DataObjectMethodAttribute(System.ComponentModel.DataObjectMethodType.Select)]
        private void LoadDataSQLServer()
        {
            DBManagerSQLServer dbms = new DBManagerSQLServer();
            System.Data.SqlClient.SqlCommand scmd = new System.Data.SqlClient.SqlCommand();
            System.Data.SqlClient.SqlDataReader sdr = null;
            DataSet ds_Models = new DataSet();
            DataSet ds_Operations = new DataSet();
            Int64 op_cnt = 0;
            Int32 m = 0;
            Int32 r = 0;
            Int32 k = 0;
            Int32 qty_rec = 0;
            Int32 qty_rej = 0;
            Int32 qty_planned;
            Int32 txtv = 0;
            object oQty = null;
            Int32 qtysize = 0;
            Int32 c = 0;
            string qtys = null;
            string clr = null;
            Double adv_p = 0;
            // Running total of the Q3 values over all models. After the model loop it sets the
            // panel height.
            Int64 hgt = 0;

            try
            {
                // Both resource sets are chosen again on every load, so a changed p_idlang or
                // p_connectiontype applies without creating a new control.
                InstanciateLang();
                InstanciateDBResource();
                // The panel is hidden while it is rebuilt. It stays hidden when p_fwith is not
                // positive or when one of the query phases fails and returns early.
                this.tblp_balance.Visible = false;
                if (a_fwith > 0)
                {
                    dbms.SetConnectionString(a_connectionstring);
                    // A CommandTimeout of 0 means waiting with no limit. The same command object
                    // is reused for all five queries, and only its CommandText changes.
                    scmd.CommandTimeout = 0;
                    // Clearing controls and both style collections drops the previous load's cells
                    // and the designer's percent styles. Row style 0 and column styles 0 and up
                    // then line up with the styles added below.
                    tblp_balance.Controls.Clear();
                    tblp_balance.RowStyles.Clear();
                    tblp_balance.ColumnStyles.Clear();
                    try
                    {
                        // The Models columns mirror what Q1 returns. image_path is always set to
                        // empty text here, and the picture comes from Q4 instead.
                        ds_Models.Tables.Add("Models");
                        ds_Models.Tables["Models"].Columns.Add("model", typeof(string));
                        ds_Models.Tables["Models"].Columns.Add("model_desc", typeof(string));
                        ds_Models.Tables["Models"].Columns.Add("image_path", typeof(string));
                        ds_Models.Tables["Models"].Columns.Add("season", typeof(string));
                        ds_Models.Tables["Models"].Columns.Add("collection", typeof(string));
                        ds_Models.Tables["Models"].Columns.Add("qty_planed", typeof(Int32));
                        ds_Models.Tables["Models"].Columns.Add("qty_rec", typeof(Int32));
                        ds_Models.Tables["Models"].Columns.Add("qty_rej", typeof(Int32));
                        ds_Models.Tables["Models"].Columns.Add("advance_percent", typeof(Double));
                        // One connection is opened here and stays open through every query until
                        // CloseConecction at the end or in a catch.
                        dbms.OpenConecction();
                        scmd.CommandType = System.Data.CommandType.Text;
                        scmd.CommandText = string.Format(DbRes.GetString("Q1"), Convert.ToString(a_cuttic));
                        // ExecuteCommandRE hands back the reader that this loop reads to its end.
                        sdr = dbms.ExecuteCommandRE(scmd);
                        DataRow MyRow;
                        while (sdr.Read())
                        {
                            MyRow = ds_Models.Tables["Models"].NewRow();
                            MyRow["model"] = sdr["U_VALRABEX_MOD"];
                            MyRow["model_desc"] = sdr["U_ModDesc"];
                            MyRow["image_path"] = "";
                            MyRow["season"] = sdr["season"];
                            MyRow["collection"] = sdr["collection"];
                            MyRow["qty_planed"] = sdr["PlannedQty"];
                            MyRow["qty_rec"] = sdr["CmpltQty"];
                            MyRow["qty_rej"] = sdr["RjctQty"];
                            qty_rec = Convert.ToInt32(sdr["CmpltQty"]);
                            qty_rej = Convert.ToInt32(sdr["RjctQty"]);
                            qty_planned = Convert.ToInt32(sdr["PlannedQty"]);
                            // Progress counts rejected units as done and is 0 when nothing is
                            // planned. Example: planned 200, received 150, rejected 10 gives 160 *
                            // 100.0 / 200 = 80.0. The 100.0 makes the division floating point, so
                            // 1 of 3 yields 33.33... rather than 33.
                            adv_p = qty_planned == 0 ? 0 : (qty_rec + qty_rej) * 100.0 / qty_planned;
                            MyRow["advance_percent"] = adv_p;
                            ds_Models.Tables["Models"].Rows.Add(MyRow);
                        }

                        // The reader is closed before the next command runs on the same
                        // connection, because a SqlConnection allows only one open reader at a
                        // time unless multiple active result sets are enabled.
                        sdr.Close();
                    }
                    catch (Exception ex)
                    {
                        // Closes the reader only if it exists and is still open, so the error path
                        // works whether the failure came before, during or after ExecuteCommandRE.
                        if (!(sdr == null))
                        {
                            if (!(sdr.IsClosed))
                            {
                                sdr.Close();
                            }
                        }
                        dbms.CloseConecction();
                        MessageBox.Show(ex.Message);
                        // Returning here still runs the outer finally, but the outer catch is
                        // skipped, and the control keeps the cleared, hidden panel.
                        return;
                    }
                    try
                    {
                        ds_Operations.Tables.Add("Operations");
                        ds_Operations.Tables["Operations"].Columns.Add("OperCode", typeof(string));
                        ds_Operations.Tables["Operations"].Columns.Add("OperDesc", typeof(string));
                        scmd.CommandType = System.Data.CommandType.Text;
                        // Operations for the same p_cuttic value. Their row order becomes the
                        // left-to-right order of the operation columns.
                        scmd.CommandText = string.Format(DbRes.GetString("Q2"), Convert.ToString(a_cuttic));
                        sdr = dbms.ExecuteCommandRE(scmd);
                        DataRow MyRow;
                        while (sdr.Read())
                        {
                            MyRow = ds_Operations.Tables["Operations"].NewRow();
                            MyRow["OperCode"] = sdr["U_ItemCode"];
                            MyRow["OperDesc"] = sdr["U_ItemName"];
                            ds_Operations.Tables["Operations"].Rows.Add(MyRow);
                        }
                        sdr.Close();
                        op_cnt = ds_Operations.Tables["Operations"].Rows.Count;
                    }
                    catch (Exception ex)
                    {
                        if (!(sdr == null))
                        {
                            if (!(sdr.IsClosed))
                            {
                                sdr.Close();
                            }
                        }
                        dbms.CloseConecction();
                        MessageBox.Show(ex.Message);
                        return;
                    }

                    // Row 0 is the caption row with a fixed height of 22 pixels. Column 0, 170
                    // pixels wide, holds the model caption.
                    tblp_balance.RowStyles.Add(new RowStyle(SizeType.Absolute, 22));
                    tblp_balance.RowStyles[0].Height=22;
                    tblp_balance.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 170));
                    TextBox txtModel = new TextBox();
                    txtModel.Text = this.Ftrans("model");
                    txtModel.Font = new System.Drawing.Font("Tahoma", 7, System.Drawing.FontStyle.Regular);
                    txtModel.Width = 170; txtModel.Height = 21;
                    txtModel.TextAlign = HorizontalAlignment.Center;
                    txtModel.Margin = new Padding(0);
                    txtModel.BackColor = System.Drawing.Color.FromArgb(234, 241, 246);
                    txtModel.Anchor = AnchorStyles.None;
                    tblp_balance.Controls.Add(txtModel, 0, 0);

                    // Column 1, also 170 pixels wide, holds the image caption. Operation columns
                    // start at index 2.
                    tblp_balance.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 170));
                    TextBox txtImg = new TextBox();
                    txtImg.Text = this.Ftrans("image");
                    txtImg.Font = new System.Drawing.Font("Tahoma", 7, System.Drawing.FontStyle.Regular);
                    txtImg.Width = 170; txtImg.Height = 21;
                    txtImg.Margin = new Padding(0);
                    txtImg.TextAlign = HorizontalAlignment.Center;
                    txtImg.BackColor = System.Drawing.Color.FromArgb(234, 241, 246);
                    txtImg.Anchor = AnchorStyles.None;
                    tblp_balance.Controls.Add(txtImg, 1, 0);

                    // The condition !(m > Count - 1) is the same as m < Count. With no operations,
                    // only the two fixed caption columns are created.
                    for (m = 0; !(m > ds_Operations.Tables["Operations"].Rows.Count - 1); m++)
                    {
                        tblp_balance.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 200));
                        
                        TextBox txtOper = new TextBox();
                        txtOper.Name = "txtOper" + Convert.ToString(m);
                        // Shows the code, " - ", then the upper-cased description. Example: code
                        // "C01" with description "cut" shows "C01 - CUT".
                        txtOper.Text = Convert.ToString(ds_Operations.Tables["Operations"].Rows[m]["OperCode"] +" - "+ ds_Operations.Tables["Operations"].Rows[m]["OperDesc"].ToString().ToUpper());
                        txtOper.Font = new System.Drawing.Font("Tahoma", 7, System.Drawing.FontStyle.Regular);
                        txtOper.Width = 200; txtOper.Height = 21;
                        txtOper.Margin = new Padding(0);
                        txtOper.TextAlign = HorizontalAlignment.Center;
                        txtOper.BackColor = System.Drawing.Color.FromArgb(234, 241, 246);
                        txtOper.Anchor = AnchorStyles.None;
                        tblp_balance.Controls.Add(txtOper, m + 2, 0);
                    }

                    // Model r fills grid row r + 1, below the caption row.
                    for (r = 0; !(r > ds_Models.Tables["Models"].Rows.Count - 1); r++)
                    {
                        scmd.CommandType = System.Data.CommandType.Text;
                        scmd.CommandText = string.Format(DbRes.GetString("Q3"), ds_Models.Tables["Models"].Rows[r]["model"]);
                        // The Q3 result is converted to int. A null result gives 0, while DBNull
                        // throws InvalidCastException, which reaches the outer catch with the
                        // panel still hidden.
                        oQty = dbms.ExecuteCommandSC(scmd);
                        qtysize = Convert.ToInt32(oQty);
                        // Allows 18 pixels per Q3 unit plus 28, and uses 180 below 170. Example: 5
                        // gives 5*18+28 = 118, so the row is 180 pixels high. 10 gives 208, which
                        // is used as is.
                        if (qtysize * 18 + 28 < 170)
                        {
                            tblp_balance.RowStyles.Add(new RowStyle(SizeType.Absolute, 180));
                        }
                        else
                        {
                            tblp_balance.RowStyles.Add(new RowStyle(SizeType.Absolute, qtysize * 18 + 28));
                        }

                        Label txtModelInfo = new Label();
                        // Multi-line summary of the model: code and description, then season,
                        // collection, planned, received, rejected and progress, each behind its
                        // translated caption.
                        txtModelInfo.Text = this.Ftrans("model") + ": " + ds_Models.Tables["Models"].Rows[r]["model"] + " - " + ds_Models.Tables["Models"].Rows[r]["model_desc"] +"\n\n"+ this.Ftrans("season") + ": " + ds_Models.Tables["Models"].Rows[r]["season"] + "\n" + this.Ftrans("collection") + ": " + ds_Models.Tables["Models"].Rows[r]["collection"] + "\n" + this.Ftrans("tot_planed") + ": " + ds_Models.Tables["Models"].Rows[r]["qty_planed"] + "\n" + this.Ftrans("tot_rec") + ": " + ds_Models.Tables["Models"].Rows[r]["qty_rec"] + "\n" + this.Ftrans("tot_rej") + ": " + ds_Models.Tables["Models"].Rows[r]["qty_rej"] + "\n\n" + this.Ftrans("adv_percent") + ": " + ds_Models.Tables["Models"].Rows[r]["advance_percent"];
                        txtModelInfo.Font = new System.Drawing.Font("Tahoma", 7, System.Drawing.FontStyle.Bold);
                        // AutoSize lets the label grow to the height of its several lines instead
                        // of clipping them.
                        txtModelInfo.AutoSize = true;
                        tblp_balance.Controls.Add(txtModelInfo, 0, r + 1);
                        // A picture box is created for every model, but it enters the grid only
                        // when Q4 yields a non-empty path.
                        PictureBox picImg = new PictureBox();

                        string txtImgR = "";
                        scmd.CommandType = System.Data.CommandType.Text;
                        scmd.CommandText = string.Format(DbRes.GetString("Q4"), ds_Models.Tables["Models"].Rows[r]["model"]);
                        sdr = dbms.ExecuteCommandRE(scmd);
                        // When Q4 returns several rows, the last U_Pic read wins. With no rows,
                        // txtImgR stays empty and no picture is shown.
                        while (sdr.Read())
                        {
                            txtImgR = Convert.ToString(sdr["U_Pic"]);
                        }
                        sdr.Close();
                        if (txtImgR != "")
                        {
                            try
                            {
                                // Bitmap loads the file at that path. On failure the message is
                                // prefixed with the "imgpath" caption, and the box is still
                                // placed, without an image.
                                picImg.Image = new Bitmap(txtImgR);
                            }
                            catch (Exception ex)
                            {
                                MessageBox.Show(this.Ftrans("imgpath") + ex.Message);
                            }
                            picImg.Anchor = AnchorStyles.None;
                            picImg.SizeMode = PictureBoxSizeMode.StretchImage;
                            picImg.Height = 170;
                            picImg.Width = 160;
                            picImg.Visible = true;
                            picImg.Anchor = AnchorStyles.Top;
                            picImg.Show();
                            // The picture goes in column 1 of the model's row. StretchImage scales
                            // any image to 160 by 170 pixels.
                            tblp_balance.Controls.Add(picImg, 1, r + 1);
                        }

                        if (ds_Operations.Tables["Operations"].Rows.Count > 0)
                        {
                            // For each operation k, builds a nested three-column table of size,
                            // variable and quantities and puts it at column k + 2 of the model's
                            // row.
                            for (k = 0; !(k > ds_Operations.Tables["Operations"].Rows.Count - 1); k++)
                            {
                                TableLayoutPanel tblopers = new TableLayoutPanel();
                                tblopers.Name = "tblopers" + Convert.ToString(k);
                                // Header row of the nested table: 20 pixels high, with the
                                // captions "size", "variable" and "qtys" in columns 35, 50 and 105
                                // pixels wide.
                                tblopers.RowStyles.Add(new RowStyle(SizeType.Absolute, 20));
                                tblopers.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 35));
                                Label txtS0 = new Label();
                                txtS0.Name = "txtsize" + Convert.ToString(k) + "0";
                                txtS0.Text = this.Ftrans("size");
                                txtS0.Font = new System.Drawing.Font("Tahoma", 7, System.Drawing.FontStyle.Regular);
                                txtS0.Width = 35; txtS0.Height = 20;
                                txtS0.BackColor = Color.White;
                                txtS0.Anchor = AnchorStyles.None;
                                tblopers.Controls.Add(txtS0, 0, 0);
                                tblopers.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 50));
                                Label txtV0 = new Label();
                                txtV0.Name = "txtvariable" + Convert.ToString(k) + "0";
                                txtV0.Text = this.Ftrans("variable");
                                txtV0.Font = new System.Drawing.Font("Tahoma", 7, System.Drawing.FontStyle.Regular);
                                txtV0.Width = 50; txtV0.Height = 20;
                                txtV0.BackColor = Color.White;
                                txtV0.Anchor = AnchorStyles.None;
                                tblopers.Controls.Add(txtV0, 1, 0);
                                tblopers.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 105));
                                Label txtQ0 = new Label();
                                txtQ0.Name = "txtqtys" + Convert.ToString(k) + "0";
                                txtQ0.Text = this.Ftrans("qtys");
                                txtQ0.Font = new System.Drawing.Font("Tahoma", 7, System.Drawing.FontStyle.Regular);
                                txtQ0.Width = 105; txtQ0.Height = 20;
                                txtQ0.BackColor = Color.White;
                                txtQ0.Anchor = AnchorStyles.None;
                                tblopers.Controls.Add(txtQ0, 2, 0);

                                scmd.CommandType = System.Data.CommandType.Text;
                                // Q5 takes {0} the p_cuttic value, {1} this operation's code and
                                // {2} this model's code.
                                scmd.CommandText = string.Format(DbRes.GetString("Q5"), Convert.ToString(a_cuttic), ds_Operations.Tables["Operations"].Rows[k]["OperCode"], ds_Models.Tables["Models"].Rows[r]["model"]);
                                sdr = dbms.ExecuteCommandRE(scmd);
                                // c counts the data rows of this nested table. Data row c sits in
                                // nested row c + 1, under the header.
                                c = 0;
                                while (sdr.Read())
                                {
                                    // Quantities text "planned - received - rejected". Example:
                                    // planned 10, received 8, rejected 2 shows "10 - 8 - 2".
                                    qtys = (sdr["U_PlanQty"] + " - " + sdr["U_RecQty"] + " - " + sdr["U_BadQty"]);
                                    qty_rec = Convert.ToInt32(sdr["U_RecQty"]);
                                    qty_rej = Convert.ToInt32(sdr["U_BadQty"]);
                                    qty_planned = Convert.ToInt32(sdr["U_PlanQty"]);
                                    // The color is green when received plus rejected equals
                                    // planned, red when nothing is received or rejected, and
                                    // yellow otherwise. Examples: 10/8/2 is green, 10/0/0 is red,
                                    // 10/4/1 is yellow, and 0/0/0 is green because the first test
                                    // matches. A total above planned is yellow.
                                    if (qty_planned == (qty_rec + qty_rej))
                                    {
                                        clr = "green";
                                    }
                                    else if ((qty_rec + qty_rej) == 0)
                                    {
                                        clr = "red";
                                    }
                                    else
                                    {
                                        clr = "yellow";
                                    }
                                    tblopers.RowStyles.Add(new RowStyle(SizeType.Absolute, 18));
                                    // Index c + 1 always names the style just added, because the
                                    // header style sits at index 0 and each pass adds exactly one
                                    // row style.
                                    tblopers.RowStyles[c + 1].Height = 18;
                                    tblopers.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 35));
                                    Label txtSize = new Label();
                                    txtSize.BorderStyle = BorderStyle.None;
                                    txtSize.Name = "txtsizel" + Convert.ToString(k) + Convert.ToString(qtysize + 1);
                                    txtSize.Text = Convert.ToString(sdr["U_VALRABEX_SIZE"]);
                                    txtSize.Font = new System.Drawing.Font("Tahoma", 7, System.Drawing.FontStyle.Regular);
                                    txtSize.Width = 35; txtSize.Height = 17;
                                    txtSize.Margin = new Padding(0);
                                    txtSize.BackColor = Color.White;
                                    txtSize.Anchor = AnchorStyles.None;
                                    tblopers.Controls.Add(txtSize, 0, c + 1);
                                    tblopers.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 50));
                                    Label txtVar = new Label();
                                    txtVar.BorderStyle = BorderStyle.None;
                                    txtVar.Name = "txtvariablel" + Convert.ToString(k) + Convert.ToString(c + 1);
                                    txtVar.Text = Convert.ToString(sdr["U_VALRABEX_VAR"]);
                                    txtVar.Font = new System.Drawing.Font("Tahoma", 7, System.Drawing.FontStyle.Regular);
                                    txtVar.Width = 50; txtVar.Height = 17;
                                    txtVar.Margin = new Padding(0);
                                    txtVar.BackColor = Color.White;
                                    txtVar.Anchor = AnchorStyles.None;
                                    tblopers.Controls.Add(txtVar, 1, c + 1);
                                    tblopers.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 105));
                                    Label txtQtys = new Label();
                                    txtQtys.BorderStyle = BorderStyle.None;
                                    txtQtys.Name = "txtqtysl" + Convert.ToString(k) + Convert.ToString(c + 1);
                                    txtQtys.Text = qtys;
                                    // When U_VALRABEX_SIZEVO is 0, the quantities are bold on
                                    // white and the computed color is not used. When it is
                                    // non-zero, the text is regular and colored. A DBNull value
                                    // throws InvalidCastException into the outer catch.
                                    txtv = Convert.ToInt32(sdr["U_VALRABEX_SIZEVO"]);
                                    if (txtv == 0)
                                    {
                                        txtQtys.Font = new System.Drawing.Font("Tahoma", 7, System.Drawing.FontStyle.Bold);
                                    }
                                    else
                                    {
                                        txtQtys.Font = new System.Drawing.Font("Tahoma", 7, System.Drawing.FontStyle.Regular);
                                    }                                   
                                    txtQtys.Width = 105; txtQtys.Height = 17;
                                    txtQtys.Margin = new Padding(0);
                                    if (txtv == 0)
                                    {
                                        txtQtys.BackColor = Color.White;
                                    }
                                    else
                                    {
                                        // clr is always set to one of the three values above, so
                                        // exactly one case applies.
                                        switch(clr)
                                        {
                                            case "red": txtQtys.BackColor = Color.Red;
                                                break;
                                            case "green": txtQtys.BackColor = Color.LightGreen;
                                                break;
                                            case "yellow": txtQtys.BackColor = Color.Yellow;
                                                break;
                                        }
                                    }                                    
                                    txtQtys.Anchor = AnchorStyles.None;
                                    tblopers.Controls.Add(txtQtys, 2, c + 1);
                                    adv_p = 0;
                                    c++;
                                }
                                sdr.Close();
                                tblopers.Anchor = AnchorStyles.None;
                                tblopers.BackColor = Color.White;
                                tblopers.CellBorderStyle = TableLayoutPanelCellBorderStyle.Single;
                                tblopers.ColumnCount = 3;
                                // The nested table is 20 pixels per data row plus 20 for the
                                // header. Example: 4 sizes give 4*20+20 = 100 pixels.
                                tblopers.Height = (c * 20) + 20;
                                tblopers.Width = 192;
                                tblopers.Anchor = AnchorStyles.Top;
                                tblp_balance.RowCount = c + 1;
                                // The nested table is placed only when Q3 gave at least 1.
                                // Otherwise the Q5 rows were still read, but the table is
                                // discarded.
                                if (!(qtysize < 1))
                                {
                                    tblp_balance.Controls.Add(tblopers, k + 2, r + 1);
                                }
                            }
                        }
                        // Adds this model's Q3 value to the total used for the final panel height.
                        hgt = hgt + qtysize;
                    }                   
                    this.tblp_balance.BackColor = System.Drawing.Color.FromArgb(234, 241, 246);
                    this.tblp_balance.CellBorderStyle = TableLayoutPanelCellBorderStyle.Single;
                    // The grid ends up with the two fixed columns plus one per operation, and the
                    // caption row plus one row per model.
                    this.tblp_balance.ColumnCount = ds_Operations.Tables["Operations"].Rows.Count+2;
                    this.tblp_balance.Location = new Point(0, 27);
                    this.tblp_balance.RowCount = ds_Models.Tables["Models"].Rows.Count+1;
                    this.tblp_balance.Width = 192 * (ds_Operations.Tables["Operations"].Rows.Count + 2);
                    // The panel height is 20 pixels per Q3 unit times the model count, and at
                    // least 230. Example: a total of 12 over 2 models gives 480, so 560 with the
                    // extra 80. A total of 5 with 2 models gives 200, below 210, so 230.
                    if (hgt * 20 * ds_Models.Tables["Models"].Rows.Count < 210)
                    {
                        this.tblp_balance.Height = 230;
                    }
                    else
                    {
                        this.tblp_balance.Height = Convert.ToInt32(hgt * 20 * ds_Models.Tables["Models"].Rows.Count) + 80;
                    }
                    this.tblp_balance.AutoScroll = true;
                    // The last width assignment is the one that stays. Example: p_fwith 1000 gives
                    // a width of 950.
                    this.tblp_balance.Width = (a_fwith - 50);
                    this.tblp_balance.Visible = true;
                    // Closes the connection only on the path that completed the whole build.
                    dbms.CloseConecction();
                }
            }
            catch (Exception ex)
            {
                // Handles failures during the build phase (Q3 to Q5, pictures, captions). It
                // closes the connection only while its state is Open, then shows the message, and
                // the panel stays hidden.
                if (dbms.cn.State == System.Data.ConnectionState.Open)
                {
                    dbms.CloseConecction();
                }
                MessageBox.Show(ex.Message);
            }
            finally
            {
                // Runs on every exit, including the early returns from the two query phases. The
                // references are only dropped here, and nothing is closed or disposed.
                dbms = null;
                scmd = null;
                sdr = null;
                ds_Models = null;
                ds_Operations = null;
            }
        }

        /// <summary>
        /// HANA counterpart of LoadDataSQLServer. It runs the same steps and layout through
        /// DBManagerHanaServer with OdbcCommand and OdbcDataReader, and takes its query texts from
        /// the HANA resource set.
        /// </summary>
        private void LoadDataHana()
        {
            // Queries go through ODBC, so the HANA query texts must be in a syntax that the ODBC
            // driver in the connection string accepts.
            DBManagerHanaServer dbms = new DBManagerHanaServer();
            System.Data.Odbc.OdbcCommand scmd = new System.Data.Odbc.OdbcCommand();
            System.Data.Odbc.OdbcDataReader sdr = null;
            DataSet ds_Models = new DataSet();
            DataSet ds_Operations = new DataSet();
            Int64 op_cnt = 0;
            Int32 m = 0;
            Int32 r = 0;
            Int32 k = 0;
            Int32 qty_rec = 0;
            Int32 qty_rej = 0;
            Int32 qty_planned;
            Int32 txtv = 0;
            object oQty = null;
            Int32 qtysize = 0;
            Int32 c = 0;
            string qtys = null;
            string clr = null;
            Double adv_p = 0;
            Int64 hgt = 0;

            try
            {
                InstanciateLang();
                // This loader also runs when p_connectiontype is neither "S" nor "H". DbRes then
                // keeps its previous value, so on a fresh control the first DbRes.GetString below
                // fails inside the first phase's catch.
                InstanciateDBResource();
                this.tblp_balance.Visible = false;
                if (a_fwith > 0)
                {
                    dbms.SetConnectionString(a_connectionstring);
                    // For an OdbcCommand, a CommandTimeout of 0 also means no time limit. The one
                    // command object carries all five queries.
                    scmd.CommandTimeout = 0;
                    tblp_balance.Controls.Clear();
                    tblp_balance.RowStyles.Clear();
                    tblp_balance.ColumnStyles.Clear();
                    try
                    {
                        ds_Models.Tables.Add("Models");
                        ds_Models.Tables["Models"].Columns.Add("model", typeof(string));
                        ds_Models.Tables["Models"].Columns.Add("model_desc", typeof(string));
                        ds_Models.Tables["Models"].Columns.Add("image_path", typeof(string));
                        ds_Models.Tables["Models"].Columns.Add("season", typeof(string));
                        ds_Models.Tables["Models"].Columns.Add("collection", typeof(string));
                        ds_Models.Tables["Models"].Columns.Add("qty_planed", typeof(Int32));
                        ds_Models.Tables["Models"].Columns.Add("qty_rec", typeof(Int32));
                        ds_Models.Tables["Models"].Columns.Add("qty_rej", typeof(Int32));
                        ds_Models.Tables["Models"].Columns.Add("advance_percent", typeof(Double));
                        dbms.OpenConecction();
                        scmd.CommandType = System.Data.CommandType.Text;
                        // The first query runs only after the connection is opened above, and it
                        // uses the p_cuttic value as argument {0}.
                        scmd.CommandText = string.Format(DbRes.GetString("Q1"), Convert.ToString(a_cuttic));
                        sdr = dbms.ExecuteCommandRE(scmd);
                        DataRow MyRow;
                        while (sdr.Read())
                        {
                            MyRow = ds_Models.Tables["Models"].NewRow();
                            MyRow["model"] = sdr["U_VALRABEX_MOD"];
                            MyRow["model_desc"] = sdr["U_ModDesc"];
                            MyRow["image_path"] = "";
                            MyRow["season"] = sdr["season"];
                            MyRow["collection"] = sdr["collection"];
                            MyRow["qty_planed"] = sdr["PlannedQty"];
                            MyRow["qty_rec"] = sdr["CmpltQty"];
                            MyRow["qty_rej"] = sdr["RjctQty"];
                            qty_rec = Convert.ToInt32(sdr["CmpltQty"]);
                            qty_rej = Convert.ToInt32(sdr["RjctQty"]);
                            qty_planned = Convert.ToInt32(sdr["PlannedQty"]);
                            // The same progress formula as the SQL Server path. Example: planned
                            // 50, received 20, rejected 5 gives 25 * 100.0 / 50 = 50.0.
                            adv_p = qty_planned == 0 ? 0 : (qty_rec + qty_rej) * 100.0 / qty_planned;
                            MyRow["advance_percent"] = adv_p;
                            ds_Models.Tables["Models"].Rows.Add(MyRow);
                        }

                        // The reader is closed here so the Q2 command can run on the same ODBC
                        // connection.
                        sdr.Close();
                    }
                    catch (Exception ex)
                    {
                        // A null reader means the failure happened before ExecuteCommandRE
                        // returned, and only the connection is closed.
                        if (!(sdr == null))
                        {
                            if (!(sdr.IsClosed))
                            {
                                sdr.Close();
                            }
                        }
                        dbms.CloseConecction();
                        MessageBox.Show(ex.Message);
                        // The early return leaves the panel hidden and cleared. The finally below
                        // still runs.
                        return;
                    }
                    try
                    {
                        ds_Operations.Tables.Add("Operations");
                        ds_Operations.Tables["Operations"].Columns.Add("OperCode", typeof(string));
                        ds_Operations.Tables["Operations"].Columns.Add("OperDesc", typeof(string));
                        scmd.CommandType = System.Data.CommandType.Text;
                        // Q2 also uses the p_cuttic value. Its rows decide how many operation
                        // columns follow the two fixed ones.
                        scmd.CommandText = string.Format(DbRes.GetString("Q2"), Convert.ToString(a_cuttic));
                        sdr = dbms.ExecuteCommandRE(scmd);
                        DataRow MyRow;
                        while (sdr.Read())
                        {
                            MyRow = ds_Operations.Tables["Operations"].NewRow();
                            MyRow["OperCode"] = sdr["U_ItemCode"];
                            MyRow["OperDesc"] = sdr["U_ItemName"];
                            ds_Operations.Tables["Operations"].Rows.Add(MyRow);
                        }
                        sdr.Close();
                        op_cnt = ds_Operations.Tables["Operations"].Rows.Count;
                    }
                    catch (Exception ex)
                    {
                        if (!(sdr == null))
                        {
                            if (!(sdr.IsClosed))
                            {
                                sdr.Close();
                            }
                        }
                        dbms.CloseConecction();
                        MessageBox.Show(ex.Message);
                        return;
                    }

                    // The layout below matches the SQL Server path pixel for pixel: a 22-pixel
                    // caption row and two 170-pixel leading columns.
                    tblp_balance.RowStyles.Add(new RowStyle(SizeType.Absolute, 22));
                    tblp_balance.RowStyles[0].Height = 22;
                    tblp_balance.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 170));
                    TextBox txtModel = new TextBox();
                    txtModel.Text = this.Ftrans("model");
                    txtModel.Font = new System.Drawing.Font("Tahoma", 7, System.Drawing.FontStyle.Regular);
                    txtModel.Width = 170; txtModel.Height = 21;
                    txtModel.TextAlign = HorizontalAlignment.Center;
                    txtModel.Margin = new Padding(0);
                    txtModel.BackColor = System.Drawing.Color.FromArgb(234, 241, 246);
                    txtModel.Anchor = AnchorStyles.None;
                    tblp_balance.Controls.Add(txtModel, 0, 0);

                    tblp_balance.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 170));
                    TextBox txtImg = new TextBox();
                    txtImg.Text = this.Ftrans("image");
                    txtImg.Font = new System.Drawing.Font("Tahoma", 7, System.Drawing.FontStyle.Regular);
                    txtImg.Width = 170; txtImg.Height = 21;
                    txtImg.Margin = new Padding(0);
                    txtImg.TextAlign = HorizontalAlignment.Center;
                    txtImg.BackColor = System.Drawing.Color.FromArgb(234, 241, 246);
                    txtImg.Anchor = AnchorStyles.None;
                    tblp_balance.Controls.Add(txtImg, 1, 0);

                    // One 200-pixel column per operation, at index m + 2, in Q2 row order.
                    for (m = 0; !(m > ds_Operations.Tables["Operations"].Rows.Count - 1); m++)
                    {
                        tblp_balance.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 200));

                        TextBox txtOper = new TextBox();
                        txtOper.Name = "txtOper" + Convert.ToString(m);
                        txtOper.Text = Convert.ToString(ds_Operations.Tables["Operations"].Rows[m]["OperCode"] + " - " + ds_Operations.Tables["Operations"].Rows[m]["OperDesc"].ToString().ToUpper());
                        txtOper.Font = new System.Drawing.Font("Tahoma", 7, System.Drawing.FontStyle.Regular);
                        txtOper.Width = 200; txtOper.Height = 21;
                        txtOper.Margin = new Padding(0);
                        txtOper.TextAlign = HorizontalAlignment.Center;
                        txtOper.BackColor = System.Drawing.Color.FromArgb(234, 241, 246);
                        txtOper.Anchor = AnchorStyles.None;
                        tblp_balance.Controls.Add(txtOper, m + 2, 0);
                    }

                    // One grid row per model from Q1, starting at row 1.
                    for (r = 0; !(r > ds_Models.Tables["Models"].Rows.Count - 1); r++)
                    {
                        scmd.CommandType = System.Data.CommandType.Text;
                        scmd.CommandText = string.Format(DbRes.GetString("Q3"), ds_Models.Tables["Models"].Rows[r]["model"]);
                        // Convert.ToInt32 on the ODBC result gives 0 for null and throws for
                        // DBNull, which ends the load in the outer catch.
                        oQty = dbms.ExecuteCommandSC(scmd);
                        qtysize = Convert.ToInt32(oQty);
                        // Example: 8 gives 8*18+28 = 172, which is not below 170, so the row is
                        // 172 pixels high.
                        if (qtysize * 18 + 28 < 170)
                        {
                            tblp_balance.RowStyles.Add(new RowStyle(SizeType.Absolute, 180));
                        }
                        else
                        {
                            tblp_balance.RowStyles.Add(new RowStyle(SizeType.Absolute, qtysize * 18 + 28));
                        }

                        Label txtModelInfo = new Label();
                        // Caption keys "model", "season", "collection", "tot_planed", "tot_rec",
                        // "tot_rej" and "adv_percent" must exist in the chosen language resource,
                        // or their captions show as empty.
                        txtModelInfo.Text = this.Ftrans("model") + ": " + ds_Models.Tables["Models"].Rows[r]["model"] + " - " + ds_Models.Tables["Models"].Rows[r]["model_desc"] + "\n\n" + this.Ftrans("season") + ": " + ds_Models.Tables["Models"].Rows[r]["season"] + "\n" + this.Ftrans("collection") + ": " + ds_Models.Tables["Models"].Rows[r]["collection"] + "\n" + this.Ftrans("tot_planed") + ": " + ds_Models.Tables["Models"].Rows[r]["qty_planed"] + "\n" + this.Ftrans("tot_rec") + ": " + ds_Models.Tables["Models"].Rows[r]["qty_rec"] + "\n" + this.Ftrans("tot_rej") + ": " + ds_Models.Tables["Models"].Rows[r]["qty_rej"] + "\n\n" + this.Ftrans("adv_percent") + ": " + ds_Models.Tables["Models"].Rows[r]["advance_percent"];
                        txtModelInfo.Font = new System.Drawing.Font("Tahoma", 7, System.Drawing.FontStyle.Bold);
                        txtModelInfo.AutoSize = true;
                        tblp_balance.Controls.Add(txtModelInfo, 0, r + 1);
                        PictureBox picImg = new PictureBox();

                        string txtImgR = "";
                        scmd.CommandType = System.Data.CommandType.Text;
                        // Q4 gets the model code as {0}. Only its U_Pic column is read.
                        scmd.CommandText = string.Format(DbRes.GetString("Q4"), ds_Models.Tables["Models"].Rows[r]["model"]);
                        sdr = dbms.ExecuteCommandRE(scmd);
                        while (sdr.Read())
                        {
                            txtImgR = Convert.ToString(sdr["U_Pic"]);
                        }
                        sdr.Close();
                        if (txtImgR != "")
                        {
                            try
                            {
                                // A path that cannot be opened as an image shows a message and
                                // leaves the picture box empty but placed in column 1.
                                picImg.Image = new Bitmap(txtImgR);
                            }
                            catch (Exception ex)
                            {
                                MessageBox.Show(this.Ftrans("imgpath") + ex.Message);
                            }
                            picImg.Anchor = AnchorStyles.None;
                            picImg.SizeMode = PictureBoxSizeMode.StretchImage;
                            picImg.Height = 170;
                            picImg.Width = 160;
                            picImg.Visible = true;
                            picImg.Anchor = AnchorStyles.Top;
                            picImg.Show();
                            tblp_balance.Controls.Add(picImg, 1, r + 1);
                        }

                        if (ds_Operations.Tables["Operations"].Rows.Count > 0)
                        {
                            // Builds one nested quantities table per operation. It is only added
                            // to the grid when this model's Q3 value is at least 1.
                            for (k = 0; !(k > ds_Operations.Tables["Operations"].Rows.Count - 1); k++)
                            {
                                TableLayoutPanel tblopers = new TableLayoutPanel();
                                tblopers.Name = "tblopers" + Convert.ToString(k);
                                tblopers.RowStyles.Add(new RowStyle(SizeType.Absolute, 20));
                                tblopers.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 35));
                                Label txtS0 = new Label();
                                txtS0.Name = "txtsize" + Convert.ToString(k) + "0";
                                txtS0.Text = this.Ftrans("size");
                                txtS0.Font = new System.Drawing.Font("Tahoma", 7, System.Drawing.FontStyle.Regular);
                                txtS0.Width = 35; txtS0.Height = 20;
                                txtS0.BackColor = Color.White;
                                txtS0.Anchor = AnchorStyles.None;
                                tblopers.Controls.Add(txtS0, 0, 0);
                                tblopers.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 50));
                                Label txtV0 = new Label();
                                txtV0.Name = "txtvariable" + Convert.ToString(k) + "0";
                                txtV0.Text = this.Ftrans("variable");
                                txtV0.Font = new System.Drawing.Font("Tahoma", 7, System.Drawing.FontStyle.Regular);
                                txtV0.Width = 50; txtV0.Height = 20;
                                txtV0.BackColor = Color.White;
                                txtV0.Anchor = AnchorStyles.None;
                                tblopers.Controls.Add(txtV0, 1, 0);
                                tblopers.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 105));
                                Label txtQ0 = new Label();
                                txtQ0.Name = "txtqtys" + Convert.ToString(k) + "0";
                                txtQ0.Text = this.Ftrans("qtys");
                                txtQ0.Font = new System.Drawing.Font("Tahoma", 7, System.Drawing.FontStyle.Regular);
                                txtQ0.Width = 105; txtQ0.Height = 20;
                                txtQ0.BackColor = Color.White;
                                txtQ0.Anchor = AnchorStyles.None;
                                tblopers.Controls.Add(txtQ0, 2, 0);

                                scmd.CommandType = System.Data.CommandType.Text;
                                // Q5 gets {0} the p_cuttic value, {1} the operation code and {2}
                                // the model code, as in the SQL Server path.
                                scmd.CommandText = string.Format(DbRes.GetString("Q5"), Convert.ToString(a_cuttic), ds_Operations.Tables["Operations"].Rows[k]["OperCode"], ds_Models.Tables["Models"].Rows[r]["model"]);
                                sdr = dbms.ExecuteCommandRE(scmd);
                                c = 0;
                                while (sdr.Read())
                                {
                                    qtys = (sdr["U_PlanQty"] + " - " + sdr["U_RecQty"] + " - " + sdr["U_BadQty"]);
                                    qty_rec = Convert.ToInt32(sdr["U_RecQty"]);
                                    qty_rej = Convert.ToInt32(sdr["U_BadQty"]);
                                    qty_planned = Convert.ToInt32(sdr["U_PlanQty"]);
                                    // Same three-way color rule. Example: planned 12, received 0,
                                    // rejected 0 gives red, and planned 12, received 12, rejected
                                    // 0 gives green.
                                    if (qty_planned == (qty_rec + qty_rej))
                                    {
                                        clr = "green";
                                    }
                                    else if ((qty_rec + qty_rej) == 0)
                                    {
                                        clr = "red";
                                    }
                                    else
                                    {
                                        clr = "yellow";
                                    }
                                    tblopers.RowStyles.Add(new RowStyle(SizeType.Absolute, 18));
                                    // Sets the height of the row style just added at index c + 1,
                                    // under the 20-pixel header at index 0.
                                    tblopers.RowStyles[c + 1].Height = 18;
                                    tblopers.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 35));
                                    Label txtSize = new Label();
                                    txtSize.BorderStyle = BorderStyle.None;
                                    txtSize.Name = "txtsizel" + Convert.ToString(k) + Convert.ToString(qtysize + 1);
                                    txtSize.Text = Convert.ToString(sdr["U_VALRABEX_SIZE"]);
                                    txtSize.Font = new System.Drawing.Font("Tahoma", 7, System.Drawing.FontStyle.Regular);
                                    txtSize.Width = 35; txtSize.Height = 17;
                                    txtSize.Margin = new Padding(0);
                                    txtSize.BackColor = Color.White;
                                    txtSize.Anchor = AnchorStyles.None;
                                    tblopers.Controls.Add(txtSize, 0, c + 1);
                                    tblopers.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 50));
                                    Label txtVar = new Label();
                                    txtVar.BorderStyle = BorderStyle.None;
                                    txtVar.Name = "txtvariablel" + Convert.ToString(k) + Convert.ToString(c + 1);
                                    txtVar.Text = Convert.ToString(sdr["U_VALRABEX_VAR"]);
                                    txtVar.Font = new System.Drawing.Font("Tahoma", 7, System.Drawing.FontStyle.Regular);
                                    txtVar.Width = 50; txtVar.Height = 17;
                                    txtVar.Margin = new Padding(0);
                                    txtVar.BackColor = Color.White;
                                    txtVar.Anchor = AnchorStyles.None;
                                    tblopers.Controls.Add(txtVar, 1, c + 1);
                                    tblopers.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 105));
                                    Label txtQtys = new Label();
                                    txtQtys.BorderStyle = BorderStyle.None;
                                    txtQtys.Name = "txtqtysl" + Convert.ToString(k) + Convert.ToString(c + 1);
                                    txtQtys.Text = qtys;
                                    // A SIZEVO of 0 forces bold text on a white background. Any
                                    // other value applies the red, light green or yellow chosen
                                    // above.
                                    txtv = Convert.ToInt32(sdr["U_VALRABEX_SIZEVO"]);
                                    if (txtv == 0)
                                    {
                                        txtQtys.Font = new System.Drawing.Font("Tahoma", 7, System.Drawing.FontStyle.Bold);
                                    }
                                    else
                                    {
                                        txtQtys.Font = new System.Drawing.Font("Tahoma", 7, System.Drawing.FontStyle.Regular);
                                    }
                                    txtQtys.Width = 105; txtQtys.Height = 17;
                                    txtQtys.Margin = new Padding(0);
                                    if (txtv == 0)
                                    {
                                        txtQtys.BackColor = Color.White;
                                    }
                                    else
                                    {
                                        switch (clr)
                                        {
                                            case "red":
                                                txtQtys.BackColor = Color.Red;
                                                break;
                                            case "green":
                                                txtQtys.BackColor = Color.LightGreen;
                                                break;
                                            case "yellow":
                                                txtQtys.BackColor = Color.Yellow;
                                                break;
                                        }
                                    }
                                    txtQtys.Anchor = AnchorStyles.None;
                                    tblopers.Controls.Add(txtQtys, 2, c + 1);
                                    adv_p = 0;
                                    c++;
                                }
                                sdr.Close();
                                tblopers.Anchor = AnchorStyles.None;
                                tblopers.BackColor = Color.White;
                                tblopers.CellBorderStyle = TableLayoutPanelCellBorderStyle.Single;
                                tblopers.ColumnCount = 3;
                                // Example: 6 data rows give 6*20+20 = 140 pixels.
                                tblopers.Height = (c * 20) + 20;
                                tblopers.Width = 192;
                                tblopers.Anchor = AnchorStyles.Top;
                                tblp_balance.RowCount = c + 1;
                                // A Q3 value below 1 keeps the nested table out of the grid even
                                // when Q5 returned rows.
                                if (!(qtysize < 1))
                                {
                                    tblp_balance.Controls.Add(tblopers, k + 2, r + 1);
                                }
                            }
                        }
                        // The running total grows by this model's Q3 value and feeds the height
                        // formula after the loop.
                        hgt = hgt + qtysize;
                    }
                    this.tblp_balance.BackColor = System.Drawing.Color.FromArgb(234, 241, 246);
                    this.tblp_balance.CellBorderStyle = TableLayoutPanelCellBorderStyle.Single;
                    this.tblp_balance.ColumnCount = ds_Operations.Tables["Operations"].Rows.Count + 2;
                    this.tblp_balance.Location = new Point(0, 27);
                    this.tblp_balance.RowCount = ds_Models.Tables["Models"].Rows.Count + 1;
                    this.tblp_balance.Width = 192 * (ds_Operations.Tables["Operations"].Rows.Count + 2);
                    // Example: a total of 30 with 3 models gives 1800 + 80 = 1880 pixels. Any
                    // total of 0 gives 230.
                    if (hgt * 20 * ds_Models.Tables["Models"].Rows.Count < 210)
                    {
                        this.tblp_balance.Height = 230;
                    }
                    else
                    {
                        this.tblp_balance.Height = Convert.ToInt32(hgt * 20 * ds_Models.Tables["Models"].Rows.Count) + 80;
                    }
                    this.tblp_balance.AutoScroll = true;
                    // The width follows p_fwith minus 50, and AutoScroll set just above lets
                    // content wider or taller than the panel be scrolled.
                    this.tblp_balance.Width = (a_fwith - 50);
                    this.tblp_balance.Visible = true;
                    // The success path ends by closing the ODBC connection. The panel was made
                    // visible just before.
                    dbms.CloseConecction();
                }
            }
            catch (Exception ex)
            {
                // dbms.cn is checked so that CloseConecction runs only on a connection that is
                // still Open.
                if (dbms.cn.State == System.Data.ConnectionState.Open)
                {
                    dbms.CloseConecction();
                }
                MessageBox.Show(ex.Message);
            }
            finally
            {
                // The finally only clears the local variables. It does not close the reader or the
                // connection.
                dbms = null;
                scmd = null;
                sdr = null;
                ds_Models = null;
                ds_Operations = null;
            }
        }
        #endregion

        #region Basic Control Methods

        /// <summary>
        /// Designer component container, disposed with the control when it is non-null.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// Limpiar los recursos que se estén utilizando.
        /// </summary>
        /// <param name="disposing">true si los recursos administrados se deben eliminar; false en caso contrario, false.</param>
        protected override void Dispose(bool disposing)
        {
            // Managed components are released only on an explicit Dispose, not from the finalizer
            // path.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            // The base Dispose also disposes the child controls, so tblp_balance and the controls
            // built by the last load that are still children go with it.
            base.Dispose(disposing);
        }

        #region Código generado por el Diseñador de componentes
        /// <summary> 
        /// Método necesario para admitir el Diseñador. No se puede modificar 
        /// el contenido de este método con el editor de código.
        /// </summary>
        
        private System.Windows.Forms.TableLayoutPanel tblp_balance;

        /// <summary>
        /// Creates tblp_balance docked to fill the control and hidden until a load finishes. It has
        /// GrowStyle AddColumns and two percent rows and columns, which each load clears and
        /// replaces. The control starts at 777 by 401 pixels, and SuspendLayout and ResumeLayout
        /// batch these settings into one layout pass.
        /// </summary>
        private void InitializeComponent()
        {
            this.tblp_balance = new System.Windows.Forms.TableLayoutPanel();
            this.SuspendLayout();
            // 
            // tblp_balance
            // 
            this.tblp_balance.AutoSize = true;
            this.tblp_balance.BackColor = System.Drawing.Color.FromArgb(234, 241, 246);
            this.tblp_balance.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.Single;
            this.tblp_balance.ColumnCount = 1;
            this.tblp_balance.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tblp_balance.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tblp_balance.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tblp_balance.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.AddColumns;
            this.tblp_balance.Location = new System.Drawing.Point(0, 0);
            this.tblp_balance.Margin = new System.Windows.Forms.Padding(0);
            this.tblp_balance.Name = "tblp_balance";
            this.tblp_balance.RowCount = 1;
            this.tblp_balance.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tblp_balance.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tblp_balance.Size = new System.Drawing.Size(777, 401);
            this.tblp_balance.TabIndex = 2;
            this.tblp_balance.Visible = false;
            // 
            // Balance
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.BackColor = System.Drawing.Color.FromArgb(234, 241, 246);
            this.Controls.Add(this.tblp_balance);
            this.Name = "Balance";
            this.Size = new System.Drawing.Size(777, 401);
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion

        #endregion
    }
}
