namespace Editor_x64
{
    partial class frmSyvatroStats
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
            this.lblSpeed = new System.Windows.Forms.Label();
            this.lblCarry = new System.Windows.Forms.Label();
            this.lblHeight = new System.Windows.Forms.Label();
            this.chkHideOnRest = new System.Windows.Forms.CheckBox();
            this.flpMain.SuspendLayout();
            this.SuspendLayout();
            this.flpMain.AutoScroll = true;
            this.flpMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.flpMain.Name = "flpMain";
            //
            // lblSpeed
            //
            this.lblSpeed.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblSpeed.Name = "lblSpeed";
            this.lblSpeed.Size = new System.Drawing.Size(190, 24);
            this.lblSpeed.Text = "Speed -";
            this.flpMain.Controls.Add(this.lblSpeed);
            //
            // lblCarry
            //
            this.lblCarry.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblCarry.Name = "lblCarry";
            this.lblCarry.Size = new System.Drawing.Size(190, 24);
            this.lblCarry.Text = "Carry -";
            this.flpMain.Controls.Add(this.lblCarry);
            //
            // lblHeight
            //
            this.lblHeight.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblHeight.Name = "lblHeight";
            this.lblHeight.Size = new System.Drawing.Size(190, 24);
            this.lblHeight.Text = "Height -";
            this.flpMain.Controls.Add(this.lblHeight);
            //
            // chkHideOnRest
            //
            this.chkHideOnRest.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.chkHideOnRest.Name = "chkHideOnRest";
            this.chkHideOnRest.Size = new System.Drawing.Size(190, 24);
            this.chkHideOnRest.Text = "Hide at rest";
            this.chkHideOnRest.CheckedChanged += new System.EventHandler(this.chkHideOnRest_CheckedChanged);
            this.flpMain.Controls.Add(this.chkHideOnRest);
            this.ForeColor = System.Drawing.Color.White;
            this.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F);
            this.ShowInTaskbar = false;
            //
            // frmSyvatroStats
            //
            this.ClientSize = new System.Drawing.Size(200, 130);
            this.Controls.Add(this.flpMain);
            this.Name = "frmSyvatroStats";
            this.Text = "Syvatro Stats";
            this.flpMain.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        private System.Windows.Forms.FlowLayoutPanel flpMain;
        internal System.Windows.Forms.Label lblSpeed;
        internal System.Windows.Forms.Label lblCarry;
        internal System.Windows.Forms.Label lblHeight;
        internal System.Windows.Forms.CheckBox chkHideOnRest;
    }
}
