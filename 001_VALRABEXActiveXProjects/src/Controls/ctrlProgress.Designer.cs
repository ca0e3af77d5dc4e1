namespace VALRABEX.ActiveXProjects.Controls
{
    partial class ctrlProgress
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
            this.ctrlPgb = new System.Windows.Forms.ProgressBar();
            this.SuspendLayout();
            // 
            // ctrlPgb
            // 
            this.ctrlPgb.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ctrlPgb.Location = new System.Drawing.Point(0, 0);
            this.ctrlPgb.Name = "ctrlPgb";
            this.ctrlPgb.Size = new System.Drawing.Size(150, 31);
            this.ctrlPgb.TabIndex = 0;
            // 
            // ctrlProgress
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.ctrlPgb);
            this.Name = "ctrlProgress";
            this.Size = new System.Drawing.Size(150, 31);
            this.ResumeLayout(false);
        }

        public System.Windows.Forms.ProgressBar ctrlPgb;
    }
}
