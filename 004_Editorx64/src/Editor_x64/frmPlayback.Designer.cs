namespace Editor_x64
{
    partial class frmPlayback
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
            this.lblTracks = new System.Windows.Forms.Label();
            this.lstTracks = new System.Windows.Forms.ListBox();
            this.btnLoadFlyThrough = new System.Windows.Forms.Button();
            this.btnLoadShot = new System.Windows.Forms.Button();
            this.lblStartTime = new System.Windows.Forms.Label();
            this.numStartTime = new System.Windows.Forms.NumericUpDown();
            this.btnPlay = new System.Windows.Forms.Button();
            this.lblSpeed = new System.Windows.Forms.Label();
            this.numSpeed = new System.Windows.Forms.NumericUpDown();
            this.lblTime = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.numStartTime)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numSpeed)).BeginInit();
            this.SuspendLayout();
            //
            // lblTracks
            //
            this.lblTracks.AutoSize = true;
            this.lblTracks.Location = new System.Drawing.Point(12, 9);
            this.lblTracks.Name = "lblTracks";
            this.lblTracks.Text = "Tracks";
            //
            // lstTracks
            //
            this.lstTracks.Location = new System.Drawing.Point(12, 28);
            this.lstTracks.Name = "lstTracks";
            this.lstTracks.Size = new System.Drawing.Size(240, 95);
            this.lstTracks.TabIndex = 0;
            //
            // btnLoadFlyThrough
            //
            this.btnLoadFlyThrough.Location = new System.Drawing.Point(12, 130);
            this.btnLoadFlyThrough.Name = "btnLoadFlyThrough";
            this.btnLoadFlyThrough.Size = new System.Drawing.Size(117, 23);
            this.btnLoadFlyThrough.TabIndex = 1;
            this.btnLoadFlyThrough.Text = "Load fly-through";
            this.btnLoadFlyThrough.UseVisualStyleBackColor = true;
            this.btnLoadFlyThrough.Click += new System.EventHandler(this.btnLoadFlyThrough_Click);
            //
            // btnLoadShot
            //
            this.btnLoadShot.Location = new System.Drawing.Point(135, 130);
            this.btnLoadShot.Name = "btnLoadShot";
            this.btnLoadShot.Size = new System.Drawing.Size(117, 23);
            this.btnLoadShot.TabIndex = 2;
            this.btnLoadShot.Text = "Load shot";
            this.btnLoadShot.UseVisualStyleBackColor = true;
            this.btnLoadShot.Click += new System.EventHandler(this.btnLoadShot_Click);
            //
            // lblStartTime
            //
            this.lblStartTime.AutoSize = true;
            this.lblStartTime.Location = new System.Drawing.Point(12, 166);
            this.lblStartTime.Name = "lblStartTime";
            this.lblStartTime.Text = "Start time";
            //
            // numStartTime
            //
            this.numStartTime.DecimalPlaces = 2;
            this.numStartTime.Increment = new decimal(new int[] { 1, 0, 0, 65536 });
            this.numStartTime.Location = new System.Drawing.Point(80, 164);
            this.numStartTime.Maximum = new decimal(new int[] { 1000, 0, 0, 0 });
            this.numStartTime.Name = "numStartTime";
            this.numStartTime.Size = new System.Drawing.Size(70, 20);
            this.numStartTime.TabIndex = 3;
            //
            // btnPlay
            //
            this.btnPlay.Location = new System.Drawing.Point(160, 162);
            this.btnPlay.Name = "btnPlay";
            this.btnPlay.Size = new System.Drawing.Size(92, 23);
            this.btnPlay.TabIndex = 4;
            this.btnPlay.Text = "Play from";
            this.btnPlay.UseVisualStyleBackColor = true;
            this.btnPlay.Click += new System.EventHandler(this.btnPlay_Click);
            //
            // lblSpeed
            //
            this.lblSpeed.AutoSize = true;
            this.lblSpeed.Location = new System.Drawing.Point(12, 198);
            this.lblSpeed.Name = "lblSpeed";
            this.lblSpeed.Text = "Speed";
            //
            // numSpeed
            //
            this.numSpeed.DecimalPlaces = 1;
            this.numSpeed.Increment = new decimal(new int[] { 1, 0, 0, 65536 });
            this.numSpeed.Location = new System.Drawing.Point(80, 196);
            this.numSpeed.Maximum = new decimal(new int[] { 10, 0, 0, 0 });
            this.numSpeed.Name = "numSpeed";
            this.numSpeed.Size = new System.Drawing.Size(70, 20);
            this.numSpeed.TabIndex = 5;
            this.numSpeed.Value = new decimal(new int[] { 1, 0, 0, 0 });
            //
            // lblTime
            //
            this.lblTime.AutoSize = true;
            this.lblTime.Location = new System.Drawing.Point(160, 198);
            this.lblTime.Name = "lblTime";
            this.lblTime.Text = "Time:";
            //
            // frmPlayback
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(264, 228);
            this.Controls.Add(this.lblTracks);
            this.Controls.Add(this.lstTracks);
            this.Controls.Add(this.btnLoadFlyThrough);
            this.Controls.Add(this.btnLoadShot);
            this.Controls.Add(this.lblStartTime);
            this.Controls.Add(this.numStartTime);
            this.Controls.Add(this.btnPlay);
            this.Controls.Add(this.lblSpeed);
            this.Controls.Add(this.numSpeed);
            this.Controls.Add(this.lblTime);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "frmPlayback";
            this.Text = "Animate Fly-through";
            ((System.ComponentModel.ISupportInitialize)(this.numStartTime)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numSpeed)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.Label lblTracks;
        private System.Windows.Forms.ListBox lstTracks;
        private System.Windows.Forms.Button btnLoadFlyThrough;
        private System.Windows.Forms.Button btnLoadShot;
        private System.Windows.Forms.Label lblStartTime;
        private System.Windows.Forms.NumericUpDown numStartTime;
        private System.Windows.Forms.Button btnPlay;
        private System.Windows.Forms.Label lblSpeed;
        private System.Windows.Forms.NumericUpDown numSpeed;
        private System.Windows.Forms.Label lblTime;
    }
}
