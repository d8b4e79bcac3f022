namespace Editor_x64
{
    partial class frmPlayers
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
            this.lblHead = new System.Windows.Forms.Label();
            this.lstPlayers = new System.Windows.Forms.ListBox();
            this.flpMain.SuspendLayout();
            this.SuspendLayout();
            this.flpMain.AutoScroll = true;
            this.flpMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.flpMain.Name = "flpMain";
            //
            // lblHead
            //
            this.lblHead.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblHead.Name = "lblHead";
            this.lblHead.Size = new System.Drawing.Size(280, 20);
            this.lblHead.Text = "ID and short name";
            this.flpMain.Controls.Add(this.lblHead);
            //
            // lstPlayers
            //
            this.lstPlayers.Name = "lstPlayers";
            this.lstPlayers.Size = new System.Drawing.Size(280, 360);
            this.flpMain.Controls.Add(this.lstPlayers);
            //
            // frmPlayers
            //
            this.ClientSize = new System.Drawing.Size(300, 400);
            this.Controls.Add(this.flpMain);
            this.Name = "frmPlayers";
            this.Text = "Players";
            this.flpMain.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        private System.Windows.Forms.FlowLayoutPanel flpMain;
        internal System.Windows.Forms.Label lblHead;
        internal System.Windows.Forms.ListBox lstPlayers;
    }
}
