namespace VALRABEX.ActiveXProjects
{
    partial class StyleList
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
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
            this.tblp_styleslist = new System.Windows.Forms.TableLayoutPanel();
            this.label1 = new System.Windows.Forms.Label();
            this.l_sel_style = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // tblp_styleslist
            // 
            this.tblp_styleslist.ColumnCount = 1;
            this.tblp_styleslist.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tblp_styleslist.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tblp_styleslist.Location = new System.Drawing.Point(8, 23);
            this.tblp_styleslist.Name = "tblp_styleslist";
            this.tblp_styleslist.RowCount = 1;
            this.tblp_styleslist.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tblp_styleslist.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tblp_styleslist.Size = new System.Drawing.Size(200, 100);
            this.tblp_styleslist.TabIndex = 0;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.BackColor = System.Drawing.Color.Transparent;
            this.label1.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label1.ForeColor = System.Drawing.Color.DimGray;
            this.label1.Location = new System.Drawing.Point(2, 4);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(91, 15);
            this.label1.TabIndex = 1;
            this.label1.Text = "Selected Style:";
            // 
            // l_sel_style
            // 
            this.l_sel_style.AutoSize = true;
            this.l_sel_style.BackColor = System.Drawing.Color.Transparent;
            this.l_sel_style.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.l_sel_style.ForeColor = System.Drawing.Color.DimGray;
            this.l_sel_style.Location = new System.Drawing.Point(94, 4);
            this.l_sel_style.Name = "l_sel_style";
            this.l_sel_style.Size = new System.Drawing.Size(0, 15);
            this.l_sel_style.TabIndex = 2;
            // 
            // StyleList
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(234)))), ((int)(((byte)(241)))), ((int)(((byte)(246)))));
            this.Controls.Add(this.l_sel_style);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.tblp_styleslist);
            this.Name = "StyleList";
            this.Size = new System.Drawing.Size(482, 350);
            this.Load += new System.EventHandler(this.StyleList_Load);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.TableLayoutPanel tblp_styleslist;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label l_sel_style;

    }
}
