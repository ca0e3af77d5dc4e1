namespace VALRABEX.ActiveXProjects
{
    partial class ctrlDragDrop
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
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.flpImages = new System.Windows.Forms.FlowLayoutPanel();
            this.flpSelectedImages = new System.Windows.Forms.FlowLayoutPanel();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).BeginInit();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            this.SuspendLayout();
            // 
            // splitContainer1
            // 
            this.splitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.splitContainer1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer1.Location = new System.Drawing.Point(0, 0);
            this.splitContainer1.Margin = new System.Windows.Forms.Padding(0);
            this.splitContainer1.Name = "splitContainer1";
            // 
            // splitContainer1.Panel1
            // 
            this.splitContainer1.Panel1.Controls.Add(this.flpImages);
            // 
            // splitContainer1.Panel2
            // 
            this.splitContainer1.Panel2.Controls.Add(this.flpSelectedImages);
            this.splitContainer1.Size = new System.Drawing.Size(0, 0);
            this.splitContainer1.TabIndex = 0;
            // 
            // flpImages
            // 
            this.flpImages.AllowDrop = true;
            this.flpImages.AutoScroll = true;
            this.flpImages.AutoSize = true;
            this.flpImages.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.flpImages.Dock = System.Windows.Forms.DockStyle.Fill;
            this.flpImages.Location = new System.Drawing.Point(0, 0);
            this.flpImages.Name = "flpImages";
            this.flpImages.Size = new System.Drawing.Size(48, 98);
            this.flpImages.TabIndex = 0;
            this.flpImages.DragDrop += new System.Windows.Forms.DragEventHandler(this.flpImages_DragDrop);
            this.flpImages.DragEnter += new System.Windows.Forms.DragEventHandler(this.flpImages_DragEnter);
            // 
            // flpSelectedImages
            // 
            this.flpSelectedImages.AllowDrop = true;
            this.flpSelectedImages.AutoScroll = true;
            this.flpSelectedImages.AutoSize = true;
            this.flpSelectedImages.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.flpSelectedImages.Dock = System.Windows.Forms.DockStyle.Fill;
            this.flpSelectedImages.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft;
            this.flpSelectedImages.Location = new System.Drawing.Point(0, 0);
            this.flpSelectedImages.Name = "flpSelectedImages";
            this.flpSelectedImages.Size = new System.Drawing.Size(94, 98);
            this.flpSelectedImages.TabIndex = 0;
            this.flpSelectedImages.DragDrop += new System.Windows.Forms.DragEventHandler(this.flpSelectedImages_DragDrop);
            this.flpSelectedImages.DragEnter += new System.Windows.Forms.DragEventHandler(this.flpSelectedImages_DragEnter);
            // 
            // ctrlDragDrop
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoSize = true;
            this.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.Controls.Add(this.splitContainer1);
            this.Name = "ctrlDragDrop";
            this.Size = new System.Drawing.Size(0, 0);
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel1.PerformLayout();
            this.splitContainer1.Panel2.ResumeLayout(false);
            this.splitContainer1.Panel2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).EndInit();
            this.splitContainer1.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.SplitContainer splitContainer1;
        private System.Windows.Forms.FlowLayoutPanel flpImages;
        private System.Windows.Forms.FlowLayoutPanel flpSelectedImages;
    }
}
