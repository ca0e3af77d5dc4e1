namespace VALRABEX.ActiveXProjects
{
    partial class ctrlMoodBoard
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
            this.pcb1 = new System.Windows.Forms.PictureBox();
            this.txtComment = new System.Windows.Forms.TextBox();
            ((System.ComponentModel.ISupportInitialize)(this.pcb1)).BeginInit();
            this.SuspendLayout();
            // 
            // pcb1
            // 
            this.pcb1.Location = new System.Drawing.Point(0, 0);
            this.pcb1.Margin = new System.Windows.Forms.Padding(0);
            this.pcb1.Name = "pcb1";
            this.pcb1.Size = new System.Drawing.Size(200, 200);
            this.pcb1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.pcb1.TabIndex = 0;
            this.pcb1.TabStop = false;
            // 
            // txtComment
            // 
            this.txtComment.Location = new System.Drawing.Point(5, 205);
            this.txtComment.Margin = new System.Windows.Forms.Padding(5);
            this.txtComment.Multiline = true;
            this.txtComment.Name = "txtComment";
            this.txtComment.Size = new System.Drawing.Size(190, 40);
            this.txtComment.TabIndex = 1;
            // 
            // ctrlMoodBoard
            // 
            this.AllowDrop = true;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.Controls.Add(this.txtComment);
            this.Controls.Add(this.pcb1);
            this.Name = "ctrlMoodBoard";
            this.Size = new System.Drawing.Size(200, 250);
            ((System.ComponentModel.ISupportInitialize)(this.pcb1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        public System.Windows.Forms.PictureBox pcb1;
        public System.Windows.Forms.TextBox txtComment;
    }
}
