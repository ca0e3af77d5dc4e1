/*
 * Card that shows one model: a picture carousel fed by addImage, labels for price, sizes, colors
 * and links, and one empty label per property visible to the user. The two-argument constructor
 * builds the designer layout and then stacks the property labels under the last link row. The Load
 * event fixes the image count and shows the first image, and the Previous and Next buttons walk
 * that list. Clicks on the picture, the title and the link labels or arrows go to the parent
 * ctrlFlow with ModelCode, and each control's Tag gives the link kind. Hover handlers change the
 * cursor and background to mark clickable areas.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using VALRABEX.ActiveXProjects.Utilities;
using VALRABEX.Globals;

namespace VALRABEX.ActiveXProjects
{
    /// <summary>
    /// Cuando el componente es llamado desde una aplicación ActiveX se debe registrar usando RegAsm
    /// </summary>
    [ComVisible(true)]
    [ProgId("VALRABEX.ActiveXProjects.ctrlModel")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [Guid("1DFE52C4-B96D-4FF6-B3EE-E1D728319F85")]
    public partial class ctrlModel : UserControl, IAXModelServiceCallBack
    {
        /// <summary>
        /// Supplies the visible properties read in AddLabelList; like ParentControl, it is set only
        /// by the two-argument constructor.
        /// </summary>
        PropertiesSevice mPropService;
        /// <summary>
        /// Number of images in imgList, read once in the Load event; images added after Load are
        /// beyond the range the Next button walks.
        /// </summary>
        int imgCount;
        /// <summary>
        /// Index of the image now shown in pcbImg, kept between 0 and imgCount - 1 by the
        /// navigation handlers.
        /// </summary>
        int actualImg;
        private string _modelCode;
        
        //Referencia al proyecto
        private ctrlFlow ParentControl;



        /// <summary>
        /// Identifies this model to the parent in every ClickedObject call; it is only stored here
        /// and never taken from the labels.
        /// </summary>
        public string ModelCode
        {
            get { return _modelCode; }
            set { _modelCode = value; }
        }


        /// <summary>
        /// Texto del Label de Información del Modelo
        /// </summary>
        public string ModelInfo
        {
            get
            {
                return lblModelInfo.Text;
            }
            set
            {
                lblModelInfo.Text = value;
            }
        }

        /// <summary>
        /// Like the other text properties, this passes straight through to a label's Text, so the
        /// caller supplies the full wording, such as the price prefix.
        /// </summary>
        public string ModelPrice
        {
            get
            {
                return lblPrice.Text;
            }
            set
            {
                lblPrice.Text = value;
            }
        }

        public string ModelSalesPrice
        {
            get
            {
                return lblSalesPrice.Text;
            }
            set
            {
                lblSalesPrice.Text = value;
            }
        }

        /// <summary>
        /// Texto del Label de Información de las ETA
        /// </summary>
        public string ETAInfo
        {
            get
            {
                return lblETAInfo.Text;
            }
            set
            {
                lblETAInfo.Text = value;
            }
        }

        /// <summary>
        /// Replaces the Tech Pack link text only; the label's Tag of 3 and its click forwarding
        /// stay the same.
        /// </summary>
        public string ProjectInfor
        {
            get
            {
                return lblProjectInfo.Text;
            }
            set
            {
                lblProjectInfo.Text = value;
            }
        }

        /// <summary>
        /// Texto del Label de Información de Tallas
        /// </summary>
        public string SizeCount
        {
            get
            {
                return lblSize.Text;
            }
            set
            {
                lblSize.Text = value;
            }
        }


        /// <summary>
        /// Texto del Label de Información del POInfo
        /// </summary>
        public string POInfo
        {
            get
            {
                return lblPOInfo.Text;
            }
            set
            {
                lblPOInfo.Text = value;
            }
        }


        

        /// <summary>
        /// Texto del Label de Información de Colores
        /// </summary>
        public string ColorCount
        {
             get
            {
                return lblColor.Text;
            }
            set
            {
                lblColor.Text = value;
            }
        }

        /// <summary>
        /// Constructor por defecto
        /// </summary>
        public ctrlModel()
        {
            // This constructor sets neither mPropService nor ParentControl, so no property labels
            // are added, and click forwarding needs the two-argument constructor.
            InitializeComponent();
        }

        public ctrlModel(ctrlFlow prmParent, string pUser)
        {
            // The service must exist and InitializeComponent must have run before AddLabelList,
            // because that method reads lblProjectInfo's position and adds controls to panel1.
            this.mPropService = new PropertiesSevice();
            this.ParentControl = prmParent;
            this.InitializeComponent();
            this.AddLabelList(pUser);
        }

        private void AddLabelList(string pUser) 
        {
            Label pLabel;
            // Rows start 20 px below the Tech Pack label; with its designer Top of 99, two visible
            // properties give labels at 119 and 139, and panel1 grows to fit them through AutoSize
            // GrowAndShrink.
            int labelTop = this.lblProjectInfo.Top + 20;
            int labelLeft = 6;
            int labelCount = 0;
            
           
           foreach(TreeProperty  property in this.mPropService.GetVisibleProperties(pUser))
            {
                labelCount++;
                pLabel = new Label();
                pLabel.AutoSize = true;
                // Named by the property code with empty text; these labels get no Tag and no click
                // handler, so they do not forward clicks the way the link labels do.
                pLabel.Name = property.PropertyCode.ToString();
                pLabel.Size = new System.Drawing.Size(35, 13);
                pLabel.TabIndex = 19;
                pLabel.Text = "";
                // Keeps the default font size but uses the Tahoma face to match the designer
                // labels.
                pLabel.Font = new Font("Tahoma", pLabel.Font.Size);
                pLabel.ForeColor = Color.FromArgb(38,38,38);
                pLabel.Location = new System.Drawing.Point(labelLeft, labelTop);
                this.panel1.Controls.Add(pLabel);
                labelTop = labelTop + 20;
            }
            
        }

        /// <summary>
        /// Evento Load do control, carga las imagenes del modelo
        /// </summary>
        private void ctrlModel_Load(object sender, EventArgs e)
        {
            // Resets the carousel; imgCount is captured here, so addImage must run before the
            // control loads for every image to be reachable.
            actualImg = 0;
            imgCount = imgList.Images.Count;
            if (imgList.Images.Count > 0)
            {
                // With exactly one image both arrows are disabled; with none, pcbImg stays empty
                // and both arrows stay enabled.
                if (imgList.Images.Count == 1)
                {
                    btnNext.Enabled = false;
                    btnPrevious.Enabled = false;
                }
                pcbImg.Image = imgList.Images[0];
            }
        }

        /// <summary>
        /// Evento Click del Botón btnNext, recorre la lista de imagenes
        /// </summary>
        private void btnNext_Click(object sender, EventArgs e)
        {
            // Advances while another image remains; with 3 images, clicks move 0 to 1 to 2, and
            // the next click at 2 disables Next and enables Previous instead of moving.
            if (actualImg < imgCount - 1)
            {
                actualImg++;
                pcbImg.Image = imgList.Images[actualImg];
            }
            else
            {
                btnNext.Enabled = false;
                btnPrevious.Enabled = true;
            }

        }

        private void button1_ClientSizeChanged(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Evento Click del Botón btnPrevious, recorre la lista de imagenes
        /// </summary>
        private void btnPrevious_Click(object sender, EventArgs e)
        {
            // Mirrors btnNext_Click: it steps back while actualImg is at least 1, and a click at 0
            // disables Previous and enables Next.
            if (actualImg >= 1)
            {
                actualImg--;
                pcbImg.Image = imgList.Images[actualImg];
            }
            else
            {
                btnPrevious.Enabled = false;
                btnNext.Enabled = true;
            }
        }

        private void lblClick(object sender, EventArgs e)
        {
            // The designer sets Tags as the strings "0" to "3" (title, Documents, Critical Path
            // Overview, Tech Pack); Convert.ToInt32 parses the Tag and the number is cast to
            // enLinkArrowObjects.
            this.ParentControl.ClickedObject(this.ModelCode, (enLinkArrowObjects)Convert.ToInt32(((Label)sender).Tag));
        }


        private void effectMouseHover(object sender, EventArgs e)
        {
            // Sets the cursor on the whole card, not on the sender, so leaving any hooked control
            // restores the default cursor for all of it.
            this.Cursor = Cursors.Hand;
        }

        private void effectMouseLeave(object sender, EventArgs e)
        {
            this.Cursor = Cursors.Default;
        }

        /// <summary>
        /// Recibe un objeto de Modelo
        /// </summary>
        /// <param name="ModelInfo">Información del Modelo</param>
        public void SetModel(List<dtoModel> ModelInfo)
        {
            
            
        }

        private void ctrlModel_MouseHover(object sender, EventArgs e)
        {
           // Light grey hover tint; ctrlModel_MouseLeave and pcbImg_MouseLeave both reset it to
           // the designer's white.
           this.BackColor = Color.FromArgb(247,247,247);
        }

        private void ctrlModel_MouseLeave(object sender, EventArgs e)
        {
            this.BackColor = Color.White;
        }

        private void pcbImg_MouseHover(object sender, EventArgs e)
        {
            // The picture repeats the card's tint because hovering a child control raises
            // MouseHover on the child, not on the card.
            this.BackColor = Color.FromArgb(247, 247, 247);
            this.Cursor = Cursors.Hand;
        }

  

        private void pcbImg_MouseLeave(object sender, EventArgs e)
        {
            this.BackColor = Color.White;
            this.Cursor = Cursors.Default;
        }

        private void pcbImg_Click(object sender, EventArgs e)
        {
            // Clicking the picture always reports enLinkArrowObjects.Model, since pcbImg has no
            // Tag.
            this.ParentControl.ClickedObject(this.ModelCode, enLinkArrowObjects.Model);
        }

        private void linkArrowClick(object sender, EventArgs e)
        {
            // Each arrow has the same Tag (1, 2 or 3) as the label beside it, so clicking either
            // one reports the same link kind.
            this.ParentControl.ClickedObject(this.ModelCode, (enLinkArrowObjects)Convert.ToInt32(((PictureBox)sender).Tag));
        }

        /// <summary>
        /// Carga las imagenes de los modelos
        /// </summary>
        /// <param name="imgModel">Lista con las direcciones de las imagenes</param>
        public void addImage(List<string> imgModel)
        {
            // Each path is loaded through utiImage; an exception swaps in the placeholder, a null
            // result is skipped, and imgList scales each image to its 102 x 112 size.
            utiImage _utiIMage = new utiImage();

            Image imgtoADD;


            // A null list still adds one placeholder image, so a later Load shows it with both
            // arrows disabled.
            if (imgModel != null)
            {
                foreach (string _img in imgModel)
                {
                    try
                    {
                        imgtoADD = _utiIMage.GetImageFromStream(_img);
                    }
                    catch (Exception)
                    {
                        imgtoADD = global::VALRABEX.ActiveXProjects.Properties.Resources.no_image_available;
                    }

                    if (imgtoADD != null)
                    {
                        imgList.Images.Add(imgtoADD);
                    }
                }
            }
            else
            {
                imgtoADD =  global::VALRABEX.ActiveXProjects.Properties.Resources.no_image_available;
                imgList.Images.Add(imgtoADD);
            }
        }

        private void label1_Click(object sender, EventArgs e)
        {

        }
    }
}
