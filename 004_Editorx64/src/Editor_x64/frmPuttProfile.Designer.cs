namespace Editor_x64
{
    partial class frmPuttProfile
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
            this.MyProfileView = new TestBedControl.ctlProfileView();
            this.SuspendLayout();
            //
            // MyProfileView
            //
            this.MyProfileView.Dock = System.Windows.Forms.DockStyle.Fill;
            this.MyProfileView.Name = "MyProfileView";
            //
            // frmPuttProfile
            //
            this.ClientSize = new System.Drawing.Size(1400, 256);
            this.Controls.Add(this.MyProfileView);
            this.Name = "frmPuttProfile";
            this.ShowInTaskbar = false;
            this.Text = "Putt Profile";
            this.ResumeLayout(false);

        }

        public TestBedControl.ctlProfileView MyProfileView;
    }
}
