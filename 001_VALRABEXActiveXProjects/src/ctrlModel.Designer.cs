namespace VALRABEX.ActiveXProjects
{
    partial class ctrlModel
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.panel1 = new System.Windows.Forms.Panel();
            this.lblSalesPrice = new System.Windows.Forms.Label();
            this.lblPrice = new System.Windows.Forms.Label();
            this.lblSize = new System.Windows.Forms.Label();
            this.lblColor = new System.Windows.Forms.Label();
            this.pcbDocuments = new System.Windows.Forms.PictureBox();
            this.pcbLinkArrowCP = new System.Windows.Forms.PictureBox();
            this.pcbLnkPrj = new System.Windows.Forms.PictureBox();
            this.lblProjectInfo = new System.Windows.Forms.Label();
            this.lblETAInfo = new System.Windows.Forms.Label();
            this.lblPOInfo = new System.Windows.Forms.Label();
            this.lblModelInfo = new System.Windows.Forms.Label();
            this.imgList = new System.Windows.Forms.ImageList(this.components);
            this.btnPrevious = new System.Windows.Forms.Button();
            this.btnNext = new System.Windows.Forms.Button();
            this.pcbImg = new System.Windows.Forms.PictureBox();
            this.panel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pcbDocuments)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pcbLinkArrowCP)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pcbLnkPrj)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pcbImg)).BeginInit();
            this.SuspendLayout();
            // 
            // panel1
            // 
            this.panel1.AutoSize = true;
            this.panel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.panel1.Controls.Add(this.lblSalesPrice);
            this.panel1.Controls.Add(this.lblPrice);
            this.panel1.Controls.Add(this.lblSize);
            this.panel1.Controls.Add(this.lblColor);
            this.panel1.Controls.Add(this.pcbDocuments);
            this.panel1.Controls.Add(this.pcbLinkArrowCP);
            this.panel1.Controls.Add(this.pcbLnkPrj);
            this.panel1.Controls.Add(this.lblProjectInfo);
            this.panel1.Controls.Add(this.lblETAInfo);
            this.panel1.Controls.Add(this.lblPOInfo);
            this.panel1.Controls.Add(this.lblModelInfo);
            this.panel1.Location = new System.Drawing.Point(3, 121);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(254, 113);
            this.panel1.TabIndex = 9;
            this.panel1.Tag = "0";
            // 
            // lblSalesPrice
            // 
            this.lblSalesPrice.AutoSize = true;
            this.lblSalesPrice.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSalesPrice.ForeColor = System.Drawing.Color.FromArgb(38, 38, 38);
            this.lblSalesPrice.Location = new System.Drawing.Point(3, 52);
            this.lblSalesPrice.Name = "lblSalesPrice";
            this.lblSalesPrice.Size = new System.Drawing.Size(165, 13);
            this.lblSalesPrice.TabIndex = 22;
            this.lblSalesPrice.Text = "Default Sales Price List: $ 199.95";
            // 
            // lblPrice
            // 
            this.lblPrice.AutoSize = true;
            this.lblPrice.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblPrice.ForeColor = System.Drawing.Color.FromArgb(38, 38, 38);
            this.lblPrice.Location = new System.Drawing.Point(3, 36);
            this.lblPrice.Name = "lblPrice";
            this.lblPrice.Size = new System.Drawing.Size(140, 13);
            this.lblPrice.TabIndex = 21;
            this.lblPrice.Text = "Default Price List : $ 199.95";
            this.lblPrice.Click += new System.EventHandler(this.label1_Click);
            // 
            // lblSize
            // 
            this.lblSize.AutoSize = true;
            this.lblSize.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSize.ForeColor = System.Drawing.Color.FromArgb(38, 38, 38);
            this.lblSize.Location = new System.Drawing.Point(3, 19);
            this.lblSize.Name = "lblSize";
            this.lblSize.Size = new System.Drawing.Size(56, 13);
            this.lblSize.TabIndex = 20;
            this.lblSize.Text = "Sizes: 18";
            // 
            // lblColor
            // 
            this.lblColor.AutoSize = true;
            this.lblColor.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblColor.ForeColor = System.Drawing.Color.FromArgb(38, 38, 38);
            this.lblColor.Location = new System.Drawing.Point(93, 19);
            this.lblColor.Name = "lblColor";
            this.lblColor.Size = new System.Drawing.Size(62, 13);
            this.lblColor.TabIndex = 19;
            this.lblColor.Text = "Colores: 8";
            // 
            // pcbDocuments
            // 
            this.pcbDocuments.Image = global::VALRABEX.ActiveXProjects.Properties.Resources.linkArrow;
            this.pcbDocuments.Location = new System.Drawing.Point(6, 71);
            this.pcbDocuments.Name = "pcbDocuments";
            this.pcbDocuments.Size = new System.Drawing.Size(12, 9);
            this.pcbDocuments.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.pcbDocuments.TabIndex = 18;
            this.pcbDocuments.TabStop = false;
            this.pcbDocuments.Tag = "1";
            this.pcbDocuments.Click += new System.EventHandler(this.linkArrowClick);
            this.pcbDocuments.MouseLeave += new System.EventHandler(this.effectMouseLeave);
            this.pcbDocuments.MouseHover += new System.EventHandler(this.effectMouseHover);
            // 
            // pcbLinkArrowCP
            // 
            this.pcbLinkArrowCP.Image = global::VALRABEX.ActiveXProjects.Properties.Resources.linkArrow;
            this.pcbLinkArrowCP.Location = new System.Drawing.Point(6, 86);
            this.pcbLinkArrowCP.Name = "pcbLinkArrowCP";
            this.pcbLinkArrowCP.Size = new System.Drawing.Size(12, 9);
            this.pcbLinkArrowCP.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.pcbLinkArrowCP.TabIndex = 17;
            this.pcbLinkArrowCP.TabStop = false;
            this.pcbLinkArrowCP.Tag = "2";
            this.pcbLinkArrowCP.Click += new System.EventHandler(this.linkArrowClick);
            this.pcbLinkArrowCP.MouseLeave += new System.EventHandler(this.effectMouseLeave);
            this.pcbLinkArrowCP.MouseHover += new System.EventHandler(this.effectMouseHover);
            // 
            // pcbLnkPrj
            // 
            this.pcbLnkPrj.Image = global::VALRABEX.ActiveXProjects.Properties.Resources.linkArrow;
            this.pcbLnkPrj.Location = new System.Drawing.Point(6, 101);
            this.pcbLnkPrj.Name = "pcbLnkPrj";
            this.pcbLnkPrj.Size = new System.Drawing.Size(12, 9);
            this.pcbLnkPrj.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.pcbLnkPrj.TabIndex = 16;
            this.pcbLnkPrj.TabStop = false;
            this.pcbLnkPrj.Tag = "3";
            this.pcbLnkPrj.Click += new System.EventHandler(this.linkArrowClick);
            this.pcbLnkPrj.MouseLeave += new System.EventHandler(this.effectMouseLeave);
            this.pcbLnkPrj.MouseHover += new System.EventHandler(this.effectMouseHover);
            // 
            // lblProjectInfo
            // 
            this.lblProjectInfo.AutoSize = true;
            this.lblProjectInfo.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblProjectInfo.ForeColor = System.Drawing.Color.FromArgb(38, 38, 38);
            this.lblProjectInfo.Location = new System.Drawing.Point(24, 99);
            this.lblProjectInfo.Name = "lblProjectInfo";
            this.lblProjectInfo.Size = new System.Drawing.Size(55, 13);
            this.lblProjectInfo.TabIndex = 15;
            this.lblProjectInfo.Tag = "3";
            this.lblProjectInfo.Text = "Tech Pack";
            this.lblProjectInfo.Click += new System.EventHandler(this.lblClick);
            this.lblProjectInfo.MouseLeave += new System.EventHandler(this.effectMouseLeave);
            this.lblProjectInfo.MouseHover += new System.EventHandler(this.effectMouseHover);
            // 
            // lblETAInfo
            // 
            this.lblETAInfo.AutoSize = true;
            this.lblETAInfo.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblETAInfo.ForeColor = System.Drawing.Color.FromArgb(38, 38, 38);
            this.lblETAInfo.Location = new System.Drawing.Point(24, 84);
            this.lblETAInfo.Name = "lblETAInfo";
            this.lblETAInfo.Size = new System.Drawing.Size(113, 13);
            this.lblETAInfo.TabIndex = 14;
            this.lblETAInfo.Tag = "2";
            this.lblETAInfo.Text = "Critical Path Overview";
            this.lblETAInfo.Click += new System.EventHandler(this.lblClick);
            this.lblETAInfo.MouseLeave += new System.EventHandler(this.effectMouseLeave);
            this.lblETAInfo.MouseHover += new System.EventHandler(this.effectMouseHover);
            // 
            // lblPOInfo
            // 
            this.lblPOInfo.AutoSize = true;
            this.lblPOInfo.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblPOInfo.ForeColor = System.Drawing.Color.FromArgb(38, 38, 38);
            this.lblPOInfo.Location = new System.Drawing.Point(24, 69);
            this.lblPOInfo.Name = "lblPOInfo";
            this.lblPOInfo.Size = new System.Drawing.Size(60, 13);
            this.lblPOInfo.TabIndex = 13;
            this.lblPOInfo.Tag = "1";
            this.lblPOInfo.Text = "Documents";
            this.lblPOInfo.Click += new System.EventHandler(this.lblClick);
            this.lblPOInfo.MouseLeave += new System.EventHandler(this.effectMouseLeave);
            this.lblPOInfo.MouseHover += new System.EventHandler(this.effectMouseHover);
            // 
            // lblModelInfo
            // 
            this.lblModelInfo.AutoSize = true;
            this.lblModelInfo.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblModelInfo.ForeColor = System.Drawing.Color.FromArgb(38, 38, 38);
            this.lblModelInfo.Location = new System.Drawing.Point(3, 2);
            this.lblModelInfo.Name = "lblModelInfo";
            this.lblModelInfo.Size = new System.Drawing.Size(248, 14);
            this.lblModelInfo.TabIndex = 9;
            this.lblModelInfo.Tag = "0";
            this.lblModelInfo.Text = "RBJ2014C - Remera Boja Juniors 2014 ";
            this.lblModelInfo.Click += new System.EventHandler(this.lblClick);
            this.lblModelInfo.MouseLeave += new System.EventHandler(this.effectMouseLeave);
            this.lblModelInfo.MouseHover += new System.EventHandler(this.effectMouseHover);
            // 
            // imgList
            // 
            this.imgList.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit;
            this.imgList.ImageSize = new System.Drawing.Size(102, 112);
            this.imgList.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // btnPrevious
            // 
            this.btnPrevious.Location = new System.Drawing.Point(42, 56);
            this.btnPrevious.Name = "btnPrevious";
            this.btnPrevious.Size = new System.Drawing.Size(30, 23);
            this.btnPrevious.TabIndex = 11;
            this.btnPrevious.Text = "<";
            this.btnPrevious.UseVisualStyleBackColor = true;
            this.btnPrevious.ClientSizeChanged += new System.EventHandler(this.button1_ClientSizeChanged);
            this.btnPrevious.Click += new System.EventHandler(this.btnPrevious_Click);
            // 
            // btnNext
            // 
            this.btnNext.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnNext.Location = new System.Drawing.Point(185, 56);
            this.btnNext.Name = "btnNext";
            this.btnNext.Size = new System.Drawing.Size(30, 23);
            this.btnNext.TabIndex = 12;
            this.btnNext.Text = ">";
            this.btnNext.UseVisualStyleBackColor = true;
            this.btnNext.Click += new System.EventHandler(this.btnNext_Click);
            // 
            // pcbImg
            // 
            this.pcbImg.Anchor = System.Windows.Forms.AnchorStyles.Top;
            this.pcbImg.Location = new System.Drawing.Point(78, 3);
            this.pcbImg.Name = "pcbImg";
            this.pcbImg.Size = new System.Drawing.Size(102, 112);
            this.pcbImg.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pcbImg.TabIndex = 10;
            this.pcbImg.TabStop = false;
            this.pcbImg.Click += new System.EventHandler(this.pcbImg_Click);
            this.pcbImg.MouseLeave += new System.EventHandler(this.pcbImg_MouseLeave);
            this.pcbImg.MouseHover += new System.EventHandler(this.pcbImg_MouseHover);
            // 
            // ctrlModel
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoSize = true;
            this.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.BackColor = System.Drawing.Color.White;
            this.Controls.Add(this.btnNext);
            this.Controls.Add(this.btnPrevious);
            this.Controls.Add(this.pcbImg);
            this.Controls.Add(this.panel1);
            this.MaximumSize = new System.Drawing.Size(270, 0);
            this.Name = "ctrlModel";
            this.Size = new System.Drawing.Size(270, 237);
            this.Load += new System.EventHandler(this.ctrlModel_Load);
            this.MouseLeave += new System.EventHandler(this.ctrlModel_MouseLeave);
            this.MouseHover += new System.EventHandler(this.ctrlModel_MouseHover);
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pcbDocuments)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pcbLinkArrowCP)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pcbLnkPrj)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pcbImg)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Label lblProjectInfo;
        private System.Windows.Forms.Label lblETAInfo;
        private System.Windows.Forms.Label lblPOInfo;
        private System.Windows.Forms.Label lblModelInfo;
        private System.Windows.Forms.PictureBox pcbImg;
        private System.Windows.Forms.ImageList imgList;
        private System.Windows.Forms.Button btnPrevious;
        private System.Windows.Forms.Button btnNext;
        private System.Windows.Forms.PictureBox pcbLnkPrj;
        private System.Windows.Forms.PictureBox pcbLinkArrowCP;
        private System.Windows.Forms.PictureBox pcbDocuments;
        private System.Windows.Forms.Label lblColor;
        private System.Windows.Forms.Label lblSize;
        private System.Windows.Forms.Label lblPrice;
        private System.Windows.Forms.Label lblSalesPrice;
    }
}
