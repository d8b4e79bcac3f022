namespace Editor_x64
{
    partial class frmGroupFading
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
            this.lblGroups = new System.Windows.Forms.Label();
            this.lstGroups = new System.Windows.Forms.ListBox();
            this.btnFadeIn = new System.Windows.Forms.Button();
            this.btnFadeOut = new System.Windows.Forms.Button();
            this.btnResetAll = new System.Windows.Forms.Button();
            this.flpMain.SuspendLayout();
            this.SuspendLayout();
            this.flpMain.AutoScroll = true;
            this.flpMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.flpMain.Name = "flpMain";
            //
            // lblGroups
            //
            this.lblGroups.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblGroups.Name = "lblGroups";
            this.lblGroups.Size = new System.Drawing.Size(280, 20);
            this.lblGroups.Text = "Broadcast groups (group,subgroup)";
            this.flpMain.Controls.Add(this.lblGroups);
            //
            // lstGroups
            //
            this.lstGroups.Name = "lstGroups";
            this.lstGroups.Size = new System.Drawing.Size(280, 220);
            this.flpMain.Controls.Add(this.lstGroups);
            //
            // btnFadeIn
            //
            this.btnFadeIn.Name = "btnFadeIn";
            this.btnFadeIn.Size = new System.Drawing.Size(90, 23);
            this.btnFadeIn.Text = "Fade in";
            this.btnFadeIn.Tag = "1";
            this.btnFadeIn.Click += new System.EventHandler(this.GroupControl_Click);
            this.flpMain.Controls.Add(this.btnFadeIn);
            //
            // btnFadeOut
            //
            this.btnFadeOut.Name = "btnFadeOut";
            this.btnFadeOut.Size = new System.Drawing.Size(90, 23);
            this.btnFadeOut.Text = "Fade out";
            this.btnFadeOut.Tag = "2";
            this.btnFadeOut.Click += new System.EventHandler(this.GroupControl_Click);
            this.flpMain.Controls.Add(this.btnFadeOut);
            //
            // btnResetAll
            //
            this.btnResetAll.Name = "btnResetAll";
            this.btnResetAll.Size = new System.Drawing.Size(90, 23);
            this.btnResetAll.Text = "Reset all";
            this.btnResetAll.Tag = "3";
            this.btnResetAll.Click += new System.EventHandler(this.GroupControl_Click);
            this.flpMain.Controls.Add(this.btnResetAll);
            //
            // frmGroupFading
            //
            this.ClientSize = new System.Drawing.Size(300, 330);
            this.Controls.Add(this.flpMain);
            this.Name = "frmGroupFading";
            this.Text = "Broadcast Animation";
            this.flpMain.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        private System.Windows.Forms.FlowLayoutPanel flpMain;
        internal System.Windows.Forms.Label lblGroups;
        internal System.Windows.Forms.ListBox lstGroups;
        internal System.Windows.Forms.Button btnFadeIn;
        internal System.Windows.Forms.Button btnFadeOut;
        internal System.Windows.Forms.Button btnResetAll;
    }
}
