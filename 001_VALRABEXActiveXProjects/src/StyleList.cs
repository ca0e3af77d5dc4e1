/*
 * Displays a COM-visible grid of model thumbnails read from the "Models" table of a
 * caller-supplied DataSet and records which one the user clicks. A host sets the width, height,
 * application path and dataset properties, then either calls LoadData directly or calls
 * runctrlStyleList, which posts the dataset and language to the UI thread and loads from there.
 * LoadData builds one cell per table row, holding a caption label above a clickable picture whose
 * image Tag carries that row's model value. The click handler copies that Tag into p_sel_model and
 * the selected-style label.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using System.Data;
using System.Drawing;
using System.IO;

namespace VALRABEX.ActiveXProjects
{
    [System.Runtime.InteropServices.ProgId("VALRABEX.ActiveXProjects.StyleList")]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]


    public partial class StyleList : UserControl, IStyleList
    {
        private int a_idlang;
        [System.Runtime.InteropServices.ComVisible(true)]
        public int p_idlang
        {
            set { a_idlang = value; }
            get { return a_idlang; }
        }

        /// <summary>
        /// LoadData reads these: the width sets how many cells fit in a row and the height sizes
        /// the scrolling grid, so both should be set before loading.
        /// </summary>
        private int a_Height;
        private int a_Width;
        [System.Runtime.InteropServices.ComVisible(true)]
        public int p_Width
        {
            set { a_Width = value; }
            get { return a_Width; }
        }

        [System.Runtime.InteropServices.ComVisible(true)]
        public int p_Height
        {
            set { a_Height = value; }
            get { return a_Height; }
        }

        private DataSet a_ds_models;
        [System.Runtime.InteropServices.ComVisible(true)]
        public DataSet p_ds_models
        {
            set { a_ds_models = value; }
            get { return a_ds_models; }
        }

        private string a_sel_model;
        [System.Runtime.InteropServices.ComVisible(true)]
        public string p_sel_model
        {
            set { a_sel_model = value; }
            get { return a_sel_model; }
        }

        /// <summary>
        /// Folder in which LoadData looks for the no_image_available.jpg fallback picture.
        /// </summary>
        private string a_app_path;

        [System.Runtime.InteropServices.ComVisible(true)]
        public string p_app_path
        {
            set { a_app_path = value; }
            get { return a_app_path; }
        }

        /// <summary>
        /// The picture selected last, kept so its border can be removed when another image is
        /// clicked.
        /// </summary>
        PictureBox a_image_control;

        public StyleList()
        {
            try
            {
                InitializeComponent();
                this.Size = new System.Drawing.Size(a_Width, a_Height);
            }
            catch (Exception err)
            {
                MessageBox.Show(err.Message);
            }
        }
        [System.ComponentModel.DataObjectMethod(System.ComponentModel.DataObjectMethodType.Select, false)]
        public void LoadData()
        {
            int modelIndex = 0;
            int i = 0;
            int j = 0;
            int colSize;
            int rowSize = 1;
            FileStream fs = null;
            // Integer division gives the column threshold, for example a_Width 650 gives 650 / 200
            // = 3.
            colSize = Convert.ToInt16(a_Width / 200);
            // The panel stays hidden while its cells, row styles and column styles are cleared and
            // rebuilt, and it is shown again only after sizing.
            this.tblp_styleslist.Visible = false;
            this.tblp_styleslist.Controls.Clear();
            this.tblp_styleslist.RowStyles.Clear();
            this.tblp_styleslist.ColumnStyles.Clear();
            //Start Calules Grid Table Layout
            try
            {
                this.tblp_styleslist.RowStyles.Add(new RowStyle(SizeType.Absolute, 170F));
                tblp_styleslist.RowStyles[i].Height = 170F;
                this.tblp_styleslist.BackColor = System.Drawing.Color.White;
                string path = "";
                for (modelIndex = 0; !(modelIndex > (a_ds_models.Tables["Models"].Rows.Count - 1)); modelIndex++)
                {

                    // A new row starts only once j exceeds colSize, so each row takes colSize + 1
                    // cells; with colSize 3 the fifth model, reaching j = 4, goes to column 0 of
                    // the next row.
                    if (j > colSize)
                    {
                        this.tblp_styleslist.RowStyles.Add(new RowStyle(SizeType.Absolute, 170F));
                        tblp_styleslist.RowStyles[i].Height = 170F;
                        i++;
                        rowSize++;
                        j = 0;
                    }
                    PictureBox imgImage = new PictureBox();
                    // Each model adds another 180-pixel column style, whether or not it starts a
                    // new row.
                    tblp_styleslist.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 180F));

                    path = Convert.ToString(a_ds_models.Tables["Models"].Rows[modelIndex]["image_path"]);
                    if (path != null)
                    {
                        try
                        {
                            // FileShare.ReadWrite lets the file be opened even while another
                            // process has it open for writing.
                            fs = new FileStream(path, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite);
                            using (Image loaded = Image.FromStream(fs))
                            {
                                // The decoded image is copied into a new Bitmap so the result no
                                // longer depends on the stream, which lets the temporary image be
                                // disposed and the stream closed.
                                imgImage.Image = new Bitmap(loaded);
                            }
                            // imgImage_Click reads this Tag back as the selected model.
                            imgImage.Image.Tag = a_ds_models.Tables["Models"].Rows[modelIndex]["model"];
                            fs.Close();
                        }
                        catch
                        {
                            // A missing or unreadable image file falls back to the placeholder
                            // from a_app_path; if that also fails, the exception reaches the outer
                            // handler, the remaining models are skipped and the panel stays
                            // hidden.
                            path = Path.Combine(a_app_path, "no_image_available.jpg");
                            imgImage.ImageLocation = path;
                            imgImage.Load();
                            imgImage.Image.Tag = a_ds_models.Tables["Models"].Rows[modelIndex]["model"];
                        }
                    }
                    else
                    {
                        path = Path.Combine(a_app_path, "no_image_available.jpg");
                        imgImage.ImageLocation = path;
                        imgImage.Load();
                        imgImage.Image.Tag = a_ds_models.Tables["Models"].Rows[modelIndex]["model"];
                    }
                    imgImage.SizeMode = PictureBoxSizeMode.StretchImage;
                    imgImage.Height = 110;
                    imgImage.Width = 100;
                    imgImage.Visible = true;
                    imgImage.Anchor = AnchorStyles.Top;
                    imgImage.Click += new EventHandler(imgImage_Click);

                    Label lblmodel = new Label();
                    lblmodel.Text = Convert.ToString(a_ds_models.Tables["Models"].Rows[modelIndex]["model"]) + " - " + Convert.ToString(a_ds_models.Tables["Models"].Rows[modelIndex]["model_desc"]);
                    lblmodel.Width = 180;
                    lblmodel.ForeColor = System.Drawing.Color.DimGray;
                    lblmodel.Font = new System.Drawing.Font("Arial", 8F, FontStyle.Bold);
                    lblmodel.BackColor = System.Drawing.Color.White;

                    TableLayoutPanel innerLayout = new TableLayoutPanel();
                    innerLayout.RowCount = 2;
                    innerLayout.ColumnCount = 1;
                    innerLayout.Width = 183;
                    innerLayout.Height = 168;
                    innerLayout.BackColor = System.Drawing.Color.White;
                    innerLayout.Controls.Add(lblmodel, 0, 0);
                    innerLayout.Controls.Add(imgImage, 0, 1);
                    // The cell goes to column j of row i, with j counting positions within the
                    // current row.
                    this.tblp_styleslist.Controls.Add(innerLayout, j, i);
                    j++;
                }

                this.tblp_styleslist.BackColor = System.Drawing.Color.FromArgb(234, 241, 246);
                this.tblp_styleslist.CellBorderStyle = TableLayoutPanelCellBorderStyle.Single;
                this.tblp_styleslist.ColumnCount = colSize;
                this.tblp_styleslist.Location = new System.Drawing.Point(8, 23);
                this.tblp_styleslist.RowCount = i;
                // Width is 180 pixels per colSize column; height is the control height minus 80,
                // so a_Height 400 gives 320, and AutoScroll lets further rows be scrolled into
                // view.
                this.tblp_styleslist.Width = 180 * colSize;
                this.tblp_styleslist.Height = this.a_Height - 80;
                this.tblp_styleslist.AutoScroll = true;
                this.tblp_styleslist.Visible = true;
            }
            catch (Exception err)
            {
                MessageBox.Show(err.Message);
            }
            finally
            {
                // The dataset reference is dropped after every load, successful or not, so
                // p_ds_models must be set again before the next LoadData, or the Tables access
                // throws and the error appears in a message box.
                this.a_ds_models = null;
            }
        }

        void imgImage_Click(object sender, EventArgs e)
        {
            try
            {
                // The clicked picture gets a single border and the previous selection loses its
                // border; clicking the current selection again leaves it selected but without a
                // border, because the same control is cleared right after being marked.
                PictureBox getPikImage = (PictureBox)sender;
                getPikImage.BorderStyle = BorderStyle.FixedSingle;
                this.a_sel_model = getPikImage.Image.Tag.ToString();
                this.l_sel_style.Text = this.a_sel_model;
                if (this.a_image_control != null)
                {
                    a_image_control.BorderStyle = BorderStyle.None;
                }
                a_image_control = getPikImage;

            }
            catch
            {
                // Any failure, such as a picture with no image or Tag, leaves the selection empty.
                this.a_sel_model = "";
            }
        }

        /// <summary>
        /// Matches InitializeCtrol so it can be passed to BeginInvoke.
        /// </summary>
        public delegate void InitCtrl(DataSet ds, int language);

        public void runctrlStyleList(DataSet ds, int language)
        {
            // BeginInvoke queues the work on the thread that owns the control's handle and returns
            // without waiting, so the grid is not yet loaded when this method returns; the handle
            // must already exist.
            this.BeginInvoke(new InitCtrl(InitializeCtrol), new object[] { ds, language });
        }
        private void InitializeCtrol(DataSet ds, int language)
        {
            // The dataset is assigned first because LoadData reads it and then clears it.
            this.p_ds_models = ds;
            languageCtrol(language);
            LoadData();
        }

        private void languageCtrol (int idLanguage)
        {
            Utilities.Language.utiLanguage language = new Utilities.Language.utiLanguage();
            language.p_language = idLanguage;
        }

        private void StyleList_Load(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Explicit interface implementation that forwards to Control.Show, so callers holding only
        /// IStyleList can display the control.
        /// </summary>
        void IStyleList.Show()
        {
            this.Show();
        }
    }
}
