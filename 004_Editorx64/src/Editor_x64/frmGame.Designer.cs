namespace Editor_x64
{
    partial class frmGame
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
            this.lblPlayer = new System.Windows.Forms.Label();
            this.cboPlayer = new System.Windows.Forms.ComboBox();
            this.lblHole = new System.Windows.Forms.Label();
            this.cboHole = new System.Windows.Forms.ComboBox();
            this.btnJumpCam = new System.Windows.Forms.Button();
            this.btnClickMode = new System.Windows.Forms.Button();
            this.lblPoints = new System.Windows.Forms.Label();
            this.txtPoints = new System.Windows.Forms.TextBox();
            this.chkArc = new System.Windows.Forms.CheckBox();
            this.chkBall = new System.Windows.Forms.CheckBox();
            this.chkBill = new System.Windows.Forms.CheckBox();
            this.chkPlayer = new System.Windows.Forms.CheckBox();
            this.btnPrepareArc = new System.Windows.Forms.Button();
            this.btnPlaceBall = new System.Windows.Forms.Button();
            this.btnReset = new System.Windows.Forms.Button();
            this.btnAskZ = new System.Windows.Forms.Button();
            this.lblHeight = new System.Windows.Forms.Label();
            this.lblValue = new System.Windows.Forms.Label();
            this.txtValue = new System.Windows.Forms.TextBox();
            this.lblColor = new System.Windows.Forms.Label();
            this.pnlColor = new System.Windows.Forms.Panel();
            this.btnLabelSize = new System.Windows.Forms.Button();
            this.btnLabelHeight = new System.Windows.Forms.Button();
            this.btnBillSize = new System.Windows.Forms.Button();
            this.btnBillHeight = new System.Windows.Forms.Button();
            this.btnArcThick = new System.Windows.Forms.Button();
            this.btnBallColor = new System.Windows.Forms.Button();
            this.btnArcColor = new System.Windows.Forms.Button();
            this.flpMain.SuspendLayout();
            this.SuspendLayout();
            this.flpMain.AutoScroll = true;
            this.flpMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.flpMain.Name = "flpMain";
            //
            // lblPlayer
            //
            this.lblPlayer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblPlayer.Name = "lblPlayer";
            this.lblPlayer.Size = new System.Drawing.Size(60, 23);
            this.lblPlayer.Text = "Player";
            this.flpMain.Controls.Add(this.lblPlayer);
            //
            // cboPlayer
            //
            this.cboPlayer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboPlayer.Name = "cboPlayer";
            this.cboPlayer.Size = new System.Drawing.Size(140, 23);
            this.flpMain.Controls.Add(this.cboPlayer);
            //
            // lblHole
            //
            this.lblHole.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblHole.Name = "lblHole";
            this.lblHole.Size = new System.Drawing.Size(60, 23);
            this.lblHole.Text = "Hole";
            this.flpMain.Controls.Add(this.lblHole);
            //
            // cboHole
            //
            this.cboHole.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboHole.Name = "cboHole";
            this.cboHole.Size = new System.Drawing.Size(100, 23);
            this.flpMain.Controls.Add(this.cboHole);
            //
            // btnJumpCam
            //
            this.btnJumpCam.Name = "btnJumpCam";
            this.btnJumpCam.Size = new System.Drawing.Size(200, 23);
            this.btnJumpCam.Text = "Jump to hole camera";
            this.btnJumpCam.Tag = "1";
            this.btnJumpCam.Click += new System.EventHandler(this.GameControl_Click);
            this.flpMain.Controls.Add(this.btnJumpCam);
            //
            // btnClickMode
            //
            this.btnClickMode.Name = "btnClickMode";
            this.btnClickMode.Size = new System.Drawing.Size(200, 23);
            this.btnClickMode.Text = "Terrain clicks give points";
            this.btnClickMode.Tag = "2";
            this.btnClickMode.Click += new System.EventHandler(this.GameControl_Click);
            this.flpMain.Controls.Add(this.btnClickMode);
            //
            // lblPoints
            //
            this.lblPoints.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblPoints.Name = "lblPoints";
            this.lblPoints.Size = new System.Drawing.Size(410, 20);
            this.lblPoints.Text = "Points x,y,z (one a line; terrain clicks add them)";
            this.flpMain.Controls.Add(this.lblPoints);
            //
            // txtPoints
            //
            this.txtPoints.AcceptsReturn = true;
            this.txtPoints.Multiline = true;
            this.txtPoints.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txtPoints.Name = "txtPoints";
            this.txtPoints.Size = new System.Drawing.Size(410, 70);
            this.flpMain.Controls.Add(this.txtPoints);
            //
            // chkArc
            //
            this.chkArc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.chkArc.Name = "chkArc";
            this.chkArc.Size = new System.Drawing.Size(100, 23);
            this.chkArc.Text = "Arc shown";
            this.chkArc.Tag = "3";
            this.chkArc.CheckedChanged += new System.EventHandler(this.GameControl_CheckedChanged);
            this.flpMain.Controls.Add(this.chkArc);
            //
            // chkBall
            //
            this.chkBall.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.chkBall.Name = "chkBall";
            this.chkBall.Size = new System.Drawing.Size(100, 23);
            this.chkBall.Text = "Ball shown";
            this.chkBall.Tag = "4";
            this.chkBall.CheckedChanged += new System.EventHandler(this.GameControl_CheckedChanged);
            this.flpMain.Controls.Add(this.chkBall);
            //
            // chkBill
            //
            this.chkBill.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.chkBill.Name = "chkBill";
            this.chkBill.Size = new System.Drawing.Size(110, 23);
            this.chkBill.Text = "Billboard shown";
            this.chkBill.Tag = "5";
            this.chkBill.CheckedChanged += new System.EventHandler(this.GameControl_CheckedChanged);
            this.flpMain.Controls.Add(this.chkBill);
            //
            // chkPlayer
            //
            this.chkPlayer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.chkPlayer.Name = "chkPlayer";
            this.chkPlayer.Size = new System.Drawing.Size(100, 23);
            this.chkPlayer.Text = "Player shown";
            this.chkPlayer.Tag = "10";
            this.chkPlayer.CheckedChanged += new System.EventHandler(this.GameControl_CheckedChanged);
            this.flpMain.Controls.Add(this.chkPlayer);
            //
            // btnPrepareArc
            //
            this.btnPrepareArc.Name = "btnPrepareArc";
            this.btnPrepareArc.Size = new System.Drawing.Size(200, 23);
            this.btnPrepareArc.Text = "Prepare arc through the points";
            this.btnPrepareArc.Tag = "7";
            this.btnPrepareArc.Click += new System.EventHandler(this.GameControl_Click);
            this.flpMain.Controls.Add(this.btnPrepareArc);
            //
            // btnPlaceBall
            //
            this.btnPlaceBall.Name = "btnPlaceBall";
            this.btnPlaceBall.Size = new System.Drawing.Size(200, 23);
            this.btnPlaceBall.Text = "Ball and billboard at last point";
            this.btnPlaceBall.Tag = "8";
            this.btnPlaceBall.Click += new System.EventHandler(this.GameControl_Click);
            this.flpMain.Controls.Add(this.btnPlaceBall);
            //
            // btnReset
            //
            this.btnReset.Name = "btnReset";
            this.btnReset.Size = new System.Drawing.Size(200, 23);
            this.btnReset.Text = "Reset balls and bills";
            this.btnReset.Tag = "9";
            this.btnReset.Click += new System.EventHandler(this.GameControl_Click);
            this.flpMain.Controls.Add(this.btnReset);
            //
            // btnAskZ
            //
            this.btnAskZ.Name = "btnAskZ";
            this.btnAskZ.Size = new System.Drawing.Size(200, 23);
            this.btnAskZ.Text = "Terrain height at last point";
            this.btnAskZ.Tag = "14";
            this.btnAskZ.Click += new System.EventHandler(this.GameControl_Click);
            this.flpMain.Controls.Add(this.btnAskZ);
            //
            // lblHeight
            //
            this.lblHeight.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblHeight.Name = "lblHeight";
            this.lblHeight.Size = new System.Drawing.Size(410, 20);
            this.lblHeight.Text = "Terrain height: -";
            this.flpMain.Controls.Add(this.lblHeight);
            //
            // lblValue
            //
            this.lblValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblValue.Name = "lblValue";
            this.lblValue.Size = new System.Drawing.Size(60, 23);
            this.lblValue.Text = "Value";
            this.flpMain.Controls.Add(this.lblValue);
            //
            // txtValue
            //
            this.txtValue.Name = "txtValue";
            this.txtValue.Size = new System.Drawing.Size(100, 23);
            this.txtValue.Text = "1";
            this.flpMain.Controls.Add(this.txtValue);
            //
            // lblColor
            //
            this.lblColor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblColor.Name = "lblColor";
            this.lblColor.Size = new System.Drawing.Size(90, 23);
            this.lblColor.Text = "Colour (click)";
            this.flpMain.Controls.Add(this.lblColor);
            //
            // pnlColor
            //
            this.pnlColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pnlColor.Name = "pnlColor";
            this.pnlColor.Size = new System.Drawing.Size(60, 23);
            this.pnlColor.Click += new System.EventHandler(this.pnlColor_Click);
            this.flpMain.Controls.Add(this.pnlColor);
            //
            // btnLabelSize
            //
            this.btnLabelSize.Name = "btnLabelSize";
            this.btnLabelSize.Size = new System.Drawing.Size(200, 23);
            this.btnLabelSize.Text = "Label size factor = value";
            this.btnLabelSize.Tag = "11";
            this.btnLabelSize.Click += new System.EventHandler(this.GameControl_Click);
            this.flpMain.Controls.Add(this.btnLabelSize);
            //
            // btnLabelHeight
            //
            this.btnLabelHeight.Name = "btnLabelHeight";
            this.btnLabelHeight.Size = new System.Drawing.Size(200, 23);
            this.btnLabelHeight.Text = "Label height factor = value";
            this.btnLabelHeight.Tag = "16";
            this.btnLabelHeight.Click += new System.EventHandler(this.GameControl_Click);
            this.flpMain.Controls.Add(this.btnLabelHeight);
            //
            // btnBillSize
            //
            this.btnBillSize.Name = "btnBillSize";
            this.btnBillSize.Size = new System.Drawing.Size(200, 23);
            this.btnBillSize.Text = "Billboard size tweak = value";
            this.btnBillSize.Tag = "15";
            this.btnBillSize.Click += new System.EventHandler(this.GameControl_Click);
            this.flpMain.Controls.Add(this.btnBillSize);
            //
            // btnBillHeight
            //
            this.btnBillHeight.Name = "btnBillHeight";
            this.btnBillHeight.Size = new System.Drawing.Size(200, 23);
            this.btnBillHeight.Text = "Billboard height tweak = value";
            this.btnBillHeight.Tag = "17";
            this.btnBillHeight.Click += new System.EventHandler(this.GameControl_Click);
            this.flpMain.Controls.Add(this.btnBillHeight);
            //
            // btnArcThick
            //
            this.btnArcThick.Name = "btnArcThick";
            this.btnArcThick.Size = new System.Drawing.Size(200, 23);
            this.btnArcThick.Text = "Arc thickness = value";
            this.btnArcThick.Tag = "20";
            this.btnArcThick.Click += new System.EventHandler(this.GameControl_Click);
            this.flpMain.Controls.Add(this.btnArcThick);
            //
            // btnBallColor
            //
            this.btnBallColor.Name = "btnBallColor";
            this.btnBallColor.Size = new System.Drawing.Size(200, 23);
            this.btnBallColor.Text = "Ball colour = colour";
            this.btnBallColor.Tag = "18";
            this.btnBallColor.Click += new System.EventHandler(this.GameControl_Click);
            this.flpMain.Controls.Add(this.btnBallColor);
            //
            // btnArcColor
            //
            this.btnArcColor.Name = "btnArcColor";
            this.btnArcColor.Size = new System.Drawing.Size(200, 23);
            this.btnArcColor.Text = "Arc colour = colour";
            this.btnArcColor.Tag = "19";
            this.btnArcColor.Click += new System.EventHandler(this.GameControl_Click);
            this.flpMain.Controls.Add(this.btnArcColor);
            this.pnlColor.BackColor = System.Drawing.Color.Yellow;
            //
            // frmGame
            //
            this.ClientSize = new System.Drawing.Size(440, 560);
            this.Controls.Add(this.flpMain);
            this.Name = "frmGame";
            this.Text = "Game";
            this.flpMain.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        private System.Windows.Forms.FlowLayoutPanel flpMain;
        internal System.Windows.Forms.Label lblPlayer;
        internal System.Windows.Forms.ComboBox cboPlayer;
        internal System.Windows.Forms.Label lblHole;
        internal System.Windows.Forms.ComboBox cboHole;
        internal System.Windows.Forms.Button btnJumpCam;
        internal System.Windows.Forms.Button btnClickMode;
        internal System.Windows.Forms.Label lblPoints;
        internal System.Windows.Forms.TextBox txtPoints;
        internal System.Windows.Forms.CheckBox chkArc;
        internal System.Windows.Forms.CheckBox chkBall;
        internal System.Windows.Forms.CheckBox chkBill;
        internal System.Windows.Forms.CheckBox chkPlayer;
        internal System.Windows.Forms.Button btnPrepareArc;
        internal System.Windows.Forms.Button btnPlaceBall;
        internal System.Windows.Forms.Button btnReset;
        internal System.Windows.Forms.Button btnAskZ;
        internal System.Windows.Forms.Label lblHeight;
        internal System.Windows.Forms.Label lblValue;
        internal System.Windows.Forms.TextBox txtValue;
        internal System.Windows.Forms.Label lblColor;
        internal System.Windows.Forms.Panel pnlColor;
        internal System.Windows.Forms.Button btnLabelSize;
        internal System.Windows.Forms.Button btnLabelHeight;
        internal System.Windows.Forms.Button btnBillSize;
        internal System.Windows.Forms.Button btnBillHeight;
        internal System.Windows.Forms.Button btnArcThick;
        internal System.Windows.Forms.Button btnBallColor;
        internal System.Windows.Forms.Button btnArcColor;
    }
}
