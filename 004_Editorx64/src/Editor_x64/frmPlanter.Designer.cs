namespace Editor_x64
{
    partial class frmPlanter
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
            this.lblTrees = new System.Windows.Forms.Label();
            this.lstTrees = new System.Windows.Forms.ListBox();
            this.lblScale = new System.Windows.Forms.Label();
            this.numScale = new System.Windows.Forms.NumericUpDown();
            this.lblRotation = new System.Windows.Forms.Label();
            this.numRotation = new System.Windows.Forms.NumericUpDown();
            ((System.ComponentModel.ISupportInitialize)(this.numScale)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numRotation)).BeginInit();
            this.SuspendLayout();
            //
            // lblTrees
            //
            this.lblTrees.AutoSize = true;
            this.lblTrees.Location = new System.Drawing.Point(12, 9);
            this.lblTrees.Name = "lblTrees";
            this.lblTrees.Text = "Tree (click the terrain to plant)";
            //
            // lstTrees
            //
            this.lstTrees.Location = new System.Drawing.Point(12, 28);
            this.lstTrees.Name = "lstTrees";
            this.lstTrees.Size = new System.Drawing.Size(220, 108);
            this.lstTrees.TabIndex = 0;
            //
            // lblScale
            //
            this.lblScale.AutoSize = true;
            this.lblScale.Location = new System.Drawing.Point(12, 148);
            this.lblScale.Name = "lblScale";
            this.lblScale.Text = "Scale";
            //
            // numScale
            //
            this.numScale.DecimalPlaces = 2;
            this.numScale.Increment = new decimal(new int[] { 1, 0, 0, 65536 });
            this.numScale.Location = new System.Drawing.Point(112, 146);
            this.numScale.Maximum = new decimal(new int[] { 100, 0, 0, 0 });
            this.numScale.Minimum = new decimal(new int[] { 1, 0, 0, 131072 });
            this.numScale.Name = "numScale";
            this.numScale.Size = new System.Drawing.Size(120, 20);
            this.numScale.TabIndex = 1;
            this.numScale.Value = new decimal(new int[] { 1, 0, 0, 0 });
            //
            // lblRotation
            //
            this.lblRotation.AutoSize = true;
            this.lblRotation.Location = new System.Drawing.Point(12, 176);
            this.lblRotation.Name = "lblRotation";
            this.lblRotation.Text = "Rotation (degrees)";
            //
            // numRotation
            //
            this.numRotation.Location = new System.Drawing.Point(112, 174);
            this.numRotation.Maximum = new decimal(new int[] { 360, 0, 0, 0 });
            this.numRotation.Name = "numRotation";
            this.numRotation.Size = new System.Drawing.Size(120, 20);
            this.numRotation.TabIndex = 2;
            //
            // frmPlanter
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(244, 206);
            this.Controls.Add(this.lblTrees);
            this.Controls.Add(this.lstTrees);
            this.Controls.Add(this.lblScale);
            this.Controls.Add(this.numScale);
            this.Controls.Add(this.lblRotation);
            this.Controls.Add(this.numRotation);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "frmPlanter";
            this.Text = "Tree Placement";
            ((System.ComponentModel.ISupportInitialize)(this.numScale)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numRotation)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.Label lblTrees;
        private System.Windows.Forms.ListBox lstTrees;
        private System.Windows.Forms.Label lblScale;
        private System.Windows.Forms.NumericUpDown numScale;
        private System.Windows.Forms.Label lblRotation;
        private System.Windows.Forms.NumericUpDown numRotation;
    }
}
