namespace Editor_x64
{
    partial class frmTrackRecord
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
            this.lblCamera = new System.Windows.Forms.Label();
            this.MyTimeLine1 = new TestBedControl.ctlTimeLine();
            this.lblFocus = new System.Windows.Forms.Label();
            this.MyTimeLine2 = new TestBedControl.ctlTimeLine();
            this.chkShowFocalTarget = new System.Windows.Forms.CheckBox();
            this.lblTrackName = new System.Windows.Forms.Label();
            this.txtTrackName = new System.Windows.Forms.TextBox();
            this.btnSave = new System.Windows.Forms.Button();
            this.SuspendLayout();
            //
            // lblCamera
            //
            this.lblCamera.AutoSize = true;
            this.lblCamera.Location = new System.Drawing.Point(12, 9);
            this.lblCamera.Name = "lblCamera";
            this.lblCamera.Text = "Camera location (click the sky: mode 0)";
            //
            // MyTimeLine1
            //
            this.MyTimeLine1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(64)))), ((int)(((byte)(64)))), ((int)(((byte)(64)))));
            this.MyTimeLine1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.MyTimeLine1.Location = new System.Drawing.Point(12, 28);
            this.MyTimeLine1.Name = "MyTimeLine1";
            this.MyTimeLine1.Size = new System.Drawing.Size(922, 74);
            this.MyTimeLine1.TabIndex = 0;
            //
            // lblFocus
            //
            this.lblFocus.AutoSize = true;
            this.lblFocus.Location = new System.Drawing.Point(12, 107);
            this.lblFocus.Name = "lblFocus";
            this.lblFocus.Text = "Camera focal point (click the terrain: mode 1)";
            //
            // MyTimeLine2
            //
            this.MyTimeLine2.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(64)))), ((int)(((byte)(64)))), ((int)(((byte)(64)))));
            this.MyTimeLine2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.MyTimeLine2.Location = new System.Drawing.Point(12, 126);
            this.MyTimeLine2.Name = "MyTimeLine2";
            this.MyTimeLine2.Size = new System.Drawing.Size(922, 74);
            this.MyTimeLine2.TabIndex = 1;
            //
            // chkShowFocalTarget
            //
            this.chkShowFocalTarget.AutoSize = true;
            this.chkShowFocalTarget.Location = new System.Drawing.Point(12, 212);
            this.chkShowFocalTarget.Name = "chkShowFocalTarget";
            this.chkShowFocalTarget.TabIndex = 2;
            this.chkShowFocalTarget.Text = "Show focal target";
            this.chkShowFocalTarget.UseVisualStyleBackColor = true;
            this.chkShowFocalTarget.CheckedChanged += new System.EventHandler(this.chkShowFocalTarget_CheckedChanged);
            //
            // lblTrackName
            //
            this.lblTrackName.AutoSize = true;
            this.lblTrackName.Location = new System.Drawing.Point(560, 215);
            this.lblTrackName.Name = "lblTrackName";
            this.lblTrackName.Text = "Track name";
            //
            // txtTrackName
            //
            this.txtTrackName.Location = new System.Drawing.Point(640, 212);
            this.txtTrackName.Name = "txtTrackName";
            this.txtTrackName.Size = new System.Drawing.Size(180, 20);
            this.txtTrackName.TabIndex = 3;
            this.txtTrackName.Text = "DynamicFlyThrough";
            //
            // btnSave
            //
            this.btnSave.Location = new System.Drawing.Point(834, 210);
            this.btnSave.Name = "btnSave";
            this.btnSave.Size = new System.Drawing.Size(100, 23);
            this.btnSave.TabIndex = 4;
            this.btnSave.Text = "Save track";
            this.btnSave.UseVisualStyleBackColor = true;
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            //
            // frmTrackRecord
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(946, 245);
            this.Controls.Add(this.lblCamera);
            this.Controls.Add(this.MyTimeLine1);
            this.Controls.Add(this.lblFocus);
            this.Controls.Add(this.MyTimeLine2);
            this.Controls.Add(this.chkShowFocalTarget);
            this.Controls.Add(this.lblTrackName);
            this.Controls.Add(this.txtTrackName);
            this.Controls.Add(this.btnSave);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "frmTrackRecord";
            this.Text = "Fly-through Director";
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.Label lblCamera;
        private TestBedControl.ctlTimeLine MyTimeLine1;
        private System.Windows.Forms.Label lblFocus;
        private TestBedControl.ctlTimeLine MyTimeLine2;
        private System.Windows.Forms.CheckBox chkShowFocalTarget;
        private System.Windows.Forms.Label lblTrackName;
        private System.Windows.Forms.TextBox txtTrackName;
        private System.Windows.Forms.Button btnSave;
    }
}
