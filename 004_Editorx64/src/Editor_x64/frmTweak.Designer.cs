namespace Editor_x64
{
    partial class frmTweak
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
            this.lblName = new System.Windows.Forms.Label();
            this.txtName = new System.Windows.Forms.TextBox();
            this.lblX = new System.Windows.Forms.Label();
            this.txtX = new System.Windows.Forms.TextBox();
            this.lblY = new System.Windows.Forms.Label();
            this.txtY = new System.Windows.Forms.TextBox();
            this.lblZ = new System.Windows.Forms.Label();
            this.txtZ = new System.Windows.Forms.TextBox();
            this.lblScale = new System.Windows.Forms.Label();
            this.txtScale = new System.Windows.Forms.TextBox();
            this.btnMove = new System.Windows.Forms.Button();
            this.btnDrop = new System.Windows.Forms.Button();
            this.SuspendLayout();
            //
            // lblName
            //
            this.lblName.AutoSize = true;
            this.lblName.Location = new System.Drawing.Point(12, 15);
            this.lblName.Name = "lblName";
            this.lblName.Text = "Name";
            //
            // txtName
            //
            this.txtName.Location = new System.Drawing.Point(60, 12);
            this.txtName.Name = "txtName";
            this.txtName.Size = new System.Drawing.Size(170, 20);
            this.txtName.TabIndex = 0;
            this.txtName.ReadOnly = true;
            //
            // lblX
            //
            this.lblX.AutoSize = true;
            this.lblX.Location = new System.Drawing.Point(12, 41);
            this.lblX.Name = "lblX";
            this.lblX.Text = "X";
            //
            // txtX
            //
            this.txtX.Location = new System.Drawing.Point(60, 38);
            this.txtX.Name = "txtX";
            this.txtX.Size = new System.Drawing.Size(170, 20);
            this.txtX.TabIndex = 1;
            //
            // lblY
            //
            this.lblY.AutoSize = true;
            this.lblY.Location = new System.Drawing.Point(12, 67);
            this.lblY.Name = "lblY";
            this.lblY.Text = "Y";
            //
            // txtY
            //
            this.txtY.Location = new System.Drawing.Point(60, 64);
            this.txtY.Name = "txtY";
            this.txtY.Size = new System.Drawing.Size(170, 20);
            this.txtY.TabIndex = 2;
            //
            // lblZ
            //
            this.lblZ.AutoSize = true;
            this.lblZ.Location = new System.Drawing.Point(12, 93);
            this.lblZ.Name = "lblZ";
            this.lblZ.Text = "Z";
            //
            // txtZ
            //
            this.txtZ.Location = new System.Drawing.Point(60, 90);
            this.txtZ.Name = "txtZ";
            this.txtZ.Size = new System.Drawing.Size(170, 20);
            this.txtZ.TabIndex = 3;
            //
            // lblScale
            //
            this.lblScale.AutoSize = true;
            this.lblScale.Location = new System.Drawing.Point(12, 119);
            this.lblScale.Name = "lblScale";
            this.lblScale.Text = "Scale";
            //
            // txtScale
            //
            this.txtScale.Location = new System.Drawing.Point(60, 116);
            this.txtScale.Name = "txtScale";
            this.txtScale.Size = new System.Drawing.Size(170, 20);
            this.txtScale.TabIndex = 4;
            this.txtScale.ReadOnly = true;
            //
            // btnMove
            //
            this.btnMove.Location = new System.Drawing.Point(12, 146);
            this.btnMove.Name = "btnMove";
            this.btnMove.Size = new System.Drawing.Size(105, 23);
            this.btnMove.TabIndex = 5;
            this.btnMove.Text = "Move";
            this.btnMove.UseVisualStyleBackColor = true;
            this.btnMove.Click += new System.EventHandler(this.btnMove_Click);
            //
            // btnDrop
            //
            this.btnDrop.Location = new System.Drawing.Point(125, 146);
            this.btnDrop.Name = "btnDrop";
            this.btnDrop.Size = new System.Drawing.Size(105, 23);
            this.btnDrop.TabIndex = 6;
            this.btnDrop.Text = "Drop to ground";
            this.btnDrop.UseVisualStyleBackColor = true;
            this.btnDrop.Click += new System.EventHandler(this.btnDrop_Click);
            //
            // frmTweak
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(244, 182);
            this.Controls.Add(this.lblName);
            this.Controls.Add(this.txtName);
            this.Controls.Add(this.lblX);
            this.Controls.Add(this.txtX);
            this.Controls.Add(this.lblY);
            this.Controls.Add(this.txtY);
            this.Controls.Add(this.lblZ);
            this.Controls.Add(this.txtZ);
            this.Controls.Add(this.lblScale);
            this.Controls.Add(this.txtScale);
            this.Controls.Add(this.btnMove);
            this.Controls.Add(this.btnDrop);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "frmTweak";
            this.Text = "Node Tweak";
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.Label lblName;
        private System.Windows.Forms.TextBox txtName;
        private System.Windows.Forms.Label lblX;
        private System.Windows.Forms.TextBox txtX;
        private System.Windows.Forms.Label lblY;
        private System.Windows.Forms.TextBox txtY;
        private System.Windows.Forms.Label lblZ;
        private System.Windows.Forms.TextBox txtZ;
        private System.Windows.Forms.Label lblScale;
        private System.Windows.Forms.TextBox txtScale;
        private System.Windows.Forms.Button btnMove;
        private System.Windows.Forms.Button btnDrop;
    }
}
