namespace Editor_x64
{
    partial class frmSyvaTroLegend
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
            this.flpMain = new System.Windows.Forms.FlowLayoutPanel();
            this.lblPlayerName = new System.Windows.Forms.Label();
            this.flpMain.SuspendLayout();
            this.SuspendLayout();
            this.flpMain.AutoScroll = true;
            this.flpMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.flpMain.Name = "flpMain";
            //
            // lblPlayerName
            //
            this.lblPlayerName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblPlayerName.Name = "lblPlayerName";
            this.lblPlayerName.Size = new System.Drawing.Size(250, 30);
            this.flpMain.Controls.Add(this.lblPlayerName);
            this.ForeColor = System.Drawing.Color.White;
            this.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F);
            this.ShowInTaskbar = false;
            //
            // frmSyvaTroLegend
            //
            this.ClientSize = new System.Drawing.Size(260, 40);
            this.Controls.Add(this.flpMain);
            this.Name = "frmSyvaTroLegend";
            this.Text = "Syvatro Legend";
            this.flpMain.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        private System.Windows.Forms.FlowLayoutPanel flpMain;
        internal System.Windows.Forms.Label lblPlayerName;
    }
}
