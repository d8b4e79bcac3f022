namespace Editor_x64
{
    partial class frmSyvatro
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
            this.lblPoint = new System.Windows.Forms.Label();
            this.txtPoint = new System.Windows.Forms.TextBox();
            this.btnInitPipes = new System.Windows.Forms.Button();
            this.btnRefresh = new System.Windows.Forms.Button();
            this.lblTraj = new System.Windows.Forms.Label();
            this.lstTraj = new System.Windows.Forms.ListBox();
            this.btnSendTraj = new System.Windows.Forms.Button();
            this.chkLive = new System.Windows.Forms.CheckBox();
            this.btnSpeed = new System.Windows.Forms.Button();
            this.lblCarry = new System.Windows.Forms.Label();
            this.chkArcs = new System.Windows.Forms.CheckBox();
            this.btnRemove = new System.Windows.Forms.Button();
            this.chkTarget = new System.Windows.Forms.CheckBox();
            this.chkStart = new System.Windows.Forms.CheckBox();
            this.chkPro = new System.Windows.Forms.CheckBox();
            this.btnResetFlight = new System.Windows.Forms.Button();
            this.lblArc = new System.Windows.Forms.Label();
            this.nudArc = new System.Windows.Forms.NumericUpDown();
            this.lblColor = new System.Windows.Forms.Label();
            this.pnlColor = new System.Windows.Forms.Panel();
            this.btnArcColor = new System.Windows.Forms.Button();
            this.lblValue = new System.Windows.Forms.Label();
            this.txtValue = new System.Windows.Forms.TextBox();
            this.btnArcThick = new System.Windows.Forms.Button();
            this.chkStats = new System.Windows.Forms.CheckBox();
            this.btnAutoHide = new System.Windows.Forms.Button();
            this.btnResetStats = new System.Windows.Forms.Button();
            this.chkLegend = new System.Windows.Forms.CheckBox();
            this.lblHistory = new System.Windows.Forms.Label();
            this.lstHistory = new System.Windows.Forms.ListBox();
            this.btnReplay = new System.Windows.Forms.Button();
            this.btnInitListener = new System.Windows.Forms.Button();
            this.lblGame = new System.Windows.Forms.Label();
            this.chkBall = new System.Windows.Forms.CheckBox();
            this.chkBill = new System.Windows.Forms.CheckBox();
            this.chkPlayer = new System.Windows.Forms.CheckBox();
            this.btnPrepareArc = new System.Windows.Forms.Button();
            this.btnPlaceBall = new System.Windows.Forms.Button();
            this.btnReset = new System.Windows.Forms.Button();
            this.btnAskZ = new System.Windows.Forms.Button();
            this.btnLabelSize = new System.Windows.Forms.Button();
            this.btnLabelHeight = new System.Windows.Forms.Button();
            this.btnBillSize = new System.Windows.Forms.Button();
            this.btnBillHeight = new System.Windows.Forms.Button();
            this.btnBallColor = new System.Windows.Forms.Button();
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
            this.btnJumpCam.Click += new System.EventHandler(this.SyvaTroControl_Click);
            this.flpMain.Controls.Add(this.btnJumpCam);
            //
            // btnClickMode
            //
            this.btnClickMode.Name = "btnClickMode";
            this.btnClickMode.Size = new System.Drawing.Size(200, 23);
            this.btnClickMode.Text = "Terrain clicks give the point";
            this.btnClickMode.Tag = "2";
            this.btnClickMode.Click += new System.EventHandler(this.SyvaTroControl_Click);
            this.flpMain.Controls.Add(this.btnClickMode);
            //
            // lblPoint
            //
            this.lblPoint.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblPoint.Name = "lblPoint";
            this.lblPoint.Size = new System.Drawing.Size(90, 23);
            this.lblPoint.Text = "Point x,y,z";
            this.flpMain.Controls.Add(this.lblPoint);
            //
            // txtPoint
            //
            this.txtPoint.Name = "txtPoint";
            this.txtPoint.Size = new System.Drawing.Size(310, 23);
            this.flpMain.Controls.Add(this.txtPoint);
            //
            // btnInitPipes
            //
            this.btnInitPipes.Name = "btnInitPipes";
            this.btnInitPipes.Size = new System.Drawing.Size(200, 23);
            this.btnInitPipes.Text = "Init pipe pool";
            this.btnInitPipes.Tag = "22";
            this.btnInitPipes.Click += new System.EventHandler(this.SyvaTroControl_Click);
            this.flpMain.Controls.Add(this.btnInitPipes);
            //
            // btnRefresh
            //
            this.btnRefresh.Name = "btnRefresh";
            this.btnRefresh.Size = new System.Drawing.Size(200, 23);
            this.btnRefresh.Text = "Refresh files";
            this.btnRefresh.Click += new System.EventHandler(this.btnRefresh_Click);
            this.flpMain.Controls.Add(this.btnRefresh);
            //
            // lblTraj
            //
            this.lblTraj.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblTraj.Name = "lblTraj";
            this.lblTraj.Size = new System.Drawing.Size(410, 20);
            this.lblTraj.Text = "Trajectory files of data\\SyvaTro";
            this.flpMain.Controls.Add(this.lblTraj);
            //
            // lstTraj
            //
            this.lstTraj.Name = "lstTraj";
            this.lstTraj.Size = new System.Drawing.Size(410, 70);
            this.flpMain.Controls.Add(this.lstTraj);
            //
            // btnSendTraj
            //
            this.btnSendTraj.Name = "btnSendTraj";
            this.btnSendTraj.Size = new System.Drawing.Size(200, 23);
            this.btnSendTraj.Text = "Send trajectory";
            this.btnSendTraj.Tag = "21";
            this.btnSendTraj.Click += new System.EventHandler(this.SyvaTroControl_Click);
            this.flpMain.Controls.Add(this.btnSendTraj);
            //
            // chkLive
            //
            this.chkLive.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.chkLive.Name = "chkLive";
            this.chkLive.Size = new System.Drawing.Size(200, 23);
            this.chkLive.Text = "Send new files as they come";
            this.chkLive.CheckedChanged += new System.EventHandler(this.chkLive_CheckedChanged);
            this.flpMain.Controls.Add(this.chkLive);
            //
            // btnSpeed
            //
            this.btnSpeed.Name = "btnSpeed";
            this.btnSpeed.Size = new System.Drawing.Size(200, 23);
            this.btnSpeed.Text = "Its ball speed to the stats";
            this.btnSpeed.Tag = "29";
            this.btnSpeed.Click += new System.EventHandler(this.SyvaTroControl_Click);
            this.flpMain.Controls.Add(this.btnSpeed);
            //
            // lblCarry
            //
            this.lblCarry.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblCarry.Name = "lblCarry";
            this.lblCarry.Size = new System.Drawing.Size(200, 23);
            this.lblCarry.Text = "Carry: -";
            this.flpMain.Controls.Add(this.lblCarry);
            //
            // chkArcs
            //
            this.chkArcs.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.chkArcs.Name = "chkArcs";
            this.chkArcs.Size = new System.Drawing.Size(200, 23);
            this.chkArcs.Text = "Syvatro arcs shown";
            this.chkArcs.Tag = "3";
            this.chkArcs.CheckedChanged += new System.EventHandler(this.SyvaTroControl_CheckedChanged);
            this.flpMain.Controls.Add(this.chkArcs);
            //
            // btnRemove
            //
            this.btnRemove.Name = "btnRemove";
            this.btnRemove.Size = new System.Drawing.Size(200, 23);
            this.btnRemove.Text = "Remove arcs at once";
            this.btnRemove.Tag = "23";
            this.btnRemove.Click += new System.EventHandler(this.SyvaTroControl_Click);
            this.flpMain.Controls.Add(this.btnRemove);
            //
            // chkTarget
            //
            this.chkTarget.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.chkTarget.Name = "chkTarget";
            this.chkTarget.Size = new System.Drawing.Size(200, 23);
            this.chkTarget.Text = "Target at the point";
            this.chkTarget.Tag = "24";
            this.chkTarget.CheckedChanged += new System.EventHandler(this.SyvaTroControl_CheckedChanged);
            this.flpMain.Controls.Add(this.chkTarget);
            //
            // chkStart
            //
            this.chkStart.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.chkStart.Name = "chkStart";
            this.chkStart.Size = new System.Drawing.Size(200, 23);
            this.chkStart.Text = "Start marker at the point";
            this.chkStart.Tag = "26";
            this.chkStart.CheckedChanged += new System.EventHandler(this.SyvaTroControl_CheckedChanged);
            this.flpMain.Controls.Add(this.chkStart);
            //
            // chkPro
            //
            this.chkPro.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.chkPro.Name = "chkPro";
            this.chkPro.Size = new System.Drawing.Size(200, 23);
            this.chkPro.Text = "Pro tracer mode";
            this.chkPro.Tag = "27";
            this.chkPro.CheckedChanged += new System.EventHandler(this.SyvaTroControl_CheckedChanged);
            this.flpMain.Controls.Add(this.chkPro);
            //
            // btnResetFlight
            //
            this.btnResetFlight.Name = "btnResetFlight";
            this.btnResetFlight.Size = new System.Drawing.Size(200, 23);
            this.btnResetFlight.Text = "Reset and redraw flight path";
            this.btnResetFlight.Tag = "25";
            this.btnResetFlight.Click += new System.EventHandler(this.SyvaTroControl_Click);
            this.flpMain.Controls.Add(this.btnResetFlight);
            //
            // lblArc
            //
            this.lblArc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblArc.Name = "lblArc";
            this.lblArc.Size = new System.Drawing.Size(60, 23);
            this.lblArc.Text = "Arc";
            this.flpMain.Controls.Add(this.lblArc);
            //
            // nudArc
            //
            this.nudArc.Name = "nudArc";
            this.nudArc.Size = new System.Drawing.Size(60, 23);
            this.flpMain.Controls.Add(this.nudArc);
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
            // btnArcColor
            //
            this.btnArcColor.Name = "btnArcColor";
            this.btnArcColor.Size = new System.Drawing.Size(200, 23);
            this.btnArcColor.Text = "Syvatro arc colour = colour";
            this.btnArcColor.Tag = "19";
            this.btnArcColor.Click += new System.EventHandler(this.SyvaTroControl_Click);
            this.flpMain.Controls.Add(this.btnArcColor);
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
            this.txtValue.Size = new System.Drawing.Size(120, 23);
            this.txtValue.Text = "1";
            this.flpMain.Controls.Add(this.txtValue);
            //
            // btnArcThick
            //
            this.btnArcThick.Name = "btnArcThick";
            this.btnArcThick.Size = new System.Drawing.Size(200, 23);
            this.btnArcThick.Text = "Arc thickness = value";
            this.btnArcThick.Tag = "20";
            this.btnArcThick.Click += new System.EventHandler(this.SyvaTroControl_Click);
            this.flpMain.Controls.Add(this.btnArcThick);
            //
            // chkStats
            //
            this.chkStats.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.chkStats.Name = "chkStats";
            this.chkStats.Size = new System.Drawing.Size(200, 23);
            this.chkStats.Text = "Stats window shown";
            this.chkStats.Tag = "28";
            this.chkStats.CheckedChanged += new System.EventHandler(this.SyvaTroControl_CheckedChanged);
            this.flpMain.Controls.Add(this.chkStats);
            //
            // btnAutoHide
            //
            this.btnAutoHide.Name = "btnAutoHide";
            this.btnAutoHide.Size = new System.Drawing.Size(200, 23);
            this.btnAutoHide.Text = "Stats auto-hide";
            this.btnAutoHide.Tag = "28";
            this.btnAutoHide.Click += new System.EventHandler(this.SyvaTroControl_Click);
            this.flpMain.Controls.Add(this.btnAutoHide);
            //
            // btnResetStats
            //
            this.btnResetStats.Name = "btnResetStats";
            this.btnResetStats.Size = new System.Drawing.Size(200, 23);
            this.btnResetStats.Text = "Reset stats";
            this.btnResetStats.Tag = "30";
            this.btnResetStats.Click += new System.EventHandler(this.SyvaTroControl_Click);
            this.flpMain.Controls.Add(this.btnResetStats);
            //
            // chkLegend
            //
            this.chkLegend.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.chkLegend.Name = "chkLegend";
            this.chkLegend.Size = new System.Drawing.Size(200, 23);
            this.chkLegend.Text = "Legend with player's name";
            this.chkLegend.Tag = "31";
            this.chkLegend.CheckedChanged += new System.EventHandler(this.SyvaTroControl_CheckedChanged);
            this.flpMain.Controls.Add(this.chkLegend);
            //
            // lblHistory
            //
            this.lblHistory.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblHistory.Name = "lblHistory";
            this.lblHistory.Size = new System.Drawing.Size(410, 20);
            this.lblHistory.Text = "Shot history of the active hole";
            this.flpMain.Controls.Add(this.lblHistory);
            //
            // lstHistory
            //
            this.lstHistory.Name = "lstHistory";
            this.lstHistory.Size = new System.Drawing.Size(410, 60);
            this.flpMain.Controls.Add(this.lstHistory);
            //
            // btnReplay
            //
            this.btnReplay.Name = "btnReplay";
            this.btnReplay.Size = new System.Drawing.Size(200, 23);
            this.btnReplay.Text = "Replay shot (PLAY)";
            this.btnReplay.Click += new System.EventHandler(this.btnReplay_Click);
            this.flpMain.Controls.Add(this.btnReplay);
            //
            // btnInitListener
            //
            this.btnInitListener.Name = "btnInitListener";
            this.btnInitListener.Size = new System.Drawing.Size(200, 23);
            this.btnInitListener.Text = "Init listener (INIT)";
            this.btnInitListener.Click += new System.EventHandler(this.btnInitListener_Click);
            this.flpMain.Controls.Add(this.btnInitListener);
            //
            // lblGame
            //
            this.lblGame.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblGame.Name = "lblGame";
            this.lblGame.Size = new System.Drawing.Size(410, 20);
            this.lblGame.Text = "Player ball, billboard and arc";
            this.flpMain.Controls.Add(this.lblGame);
            //
            // chkBall
            //
            this.chkBall.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.chkBall.Name = "chkBall";
            this.chkBall.Size = new System.Drawing.Size(100, 23);
            this.chkBall.Text = "Ball shown";
            this.chkBall.Tag = "4";
            this.chkBall.CheckedChanged += new System.EventHandler(this.SyvaTroControl_CheckedChanged);
            this.flpMain.Controls.Add(this.chkBall);
            //
            // chkBill
            //
            this.chkBill.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.chkBill.Name = "chkBill";
            this.chkBill.Size = new System.Drawing.Size(110, 23);
            this.chkBill.Text = "Billboard shown";
            this.chkBill.Tag = "5";
            this.chkBill.CheckedChanged += new System.EventHandler(this.SyvaTroControl_CheckedChanged);
            this.flpMain.Controls.Add(this.chkBill);
            //
            // chkPlayer
            //
            this.chkPlayer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.chkPlayer.Name = "chkPlayer";
            this.chkPlayer.Size = new System.Drawing.Size(100, 23);
            this.chkPlayer.Text = "Player shown";
            this.chkPlayer.Tag = "10";
            this.chkPlayer.CheckedChanged += new System.EventHandler(this.SyvaTroControl_CheckedChanged);
            this.flpMain.Controls.Add(this.chkPlayer);
            //
            // btnPrepareArc
            //
            this.btnPrepareArc.Name = "btnPrepareArc";
            this.btnPrepareArc.Size = new System.Drawing.Size(200, 23);
            this.btnPrepareArc.Text = "Player arc from trajectory";
            this.btnPrepareArc.Tag = "7";
            this.btnPrepareArc.Click += new System.EventHandler(this.SyvaTroControl_Click);
            this.flpMain.Controls.Add(this.btnPrepareArc);
            //
            // btnPlaceBall
            //
            this.btnPlaceBall.Name = "btnPlaceBall";
            this.btnPlaceBall.Size = new System.Drawing.Size(200, 23);
            this.btnPlaceBall.Text = "Ball and billboard at the point";
            this.btnPlaceBall.Tag = "8";
            this.btnPlaceBall.Click += new System.EventHandler(this.SyvaTroControl_Click);
            this.flpMain.Controls.Add(this.btnPlaceBall);
            //
            // btnReset
            //
            this.btnReset.Name = "btnReset";
            this.btnReset.Size = new System.Drawing.Size(200, 23);
            this.btnReset.Text = "Reset balls and bills";
            this.btnReset.Tag = "9";
            this.btnReset.Click += new System.EventHandler(this.SyvaTroControl_Click);
            this.flpMain.Controls.Add(this.btnReset);
            //
            // btnAskZ
            //
            this.btnAskZ.Name = "btnAskZ";
            this.btnAskZ.Size = new System.Drawing.Size(200, 23);
            this.btnAskZ.Text = "Terrain height (Game window)";
            this.btnAskZ.Tag = "14";
            this.btnAskZ.Click += new System.EventHandler(this.SyvaTroControl_Click);
            this.flpMain.Controls.Add(this.btnAskZ);
            //
            // btnLabelSize
            //
            this.btnLabelSize.Name = "btnLabelSize";
            this.btnLabelSize.Size = new System.Drawing.Size(200, 23);
            this.btnLabelSize.Text = "Label size factor = value";
            this.btnLabelSize.Tag = "11";
            this.btnLabelSize.Click += new System.EventHandler(this.SyvaTroControl_Click);
            this.flpMain.Controls.Add(this.btnLabelSize);
            //
            // btnLabelHeight
            //
            this.btnLabelHeight.Name = "btnLabelHeight";
            this.btnLabelHeight.Size = new System.Drawing.Size(200, 23);
            this.btnLabelHeight.Text = "Label height factor = value";
            this.btnLabelHeight.Tag = "16";
            this.btnLabelHeight.Click += new System.EventHandler(this.SyvaTroControl_Click);
            this.flpMain.Controls.Add(this.btnLabelHeight);
            //
            // btnBillSize
            //
            this.btnBillSize.Name = "btnBillSize";
            this.btnBillSize.Size = new System.Drawing.Size(200, 23);
            this.btnBillSize.Text = "Billboard size tweak = value";
            this.btnBillSize.Tag = "15";
            this.btnBillSize.Click += new System.EventHandler(this.SyvaTroControl_Click);
            this.flpMain.Controls.Add(this.btnBillSize);
            //
            // btnBillHeight
            //
            this.btnBillHeight.Name = "btnBillHeight";
            this.btnBillHeight.Size = new System.Drawing.Size(200, 23);
            this.btnBillHeight.Text = "Billboard height tweak = value";
            this.btnBillHeight.Tag = "17";
            this.btnBillHeight.Click += new System.EventHandler(this.SyvaTroControl_Click);
            this.flpMain.Controls.Add(this.btnBillHeight);
            //
            // btnBallColor
            //
            this.btnBallColor.Name = "btnBallColor";
            this.btnBallColor.Size = new System.Drawing.Size(200, 23);
            this.btnBallColor.Text = "Ball colour = colour";
            this.btnBallColor.Tag = "18";
            this.btnBallColor.Click += new System.EventHandler(this.SyvaTroControl_Click);
            this.flpMain.Controls.Add(this.btnBallColor);
            this.pnlColor.BackColor = System.Drawing.Color.Red;
            this.nudArc.Maximum = new decimal(new int[] { 4, 0, 0, 0 });
            this.nudArc.Minimum = new decimal(new int[] { 1, 0, 0, 0 });
            this.components = new System.ComponentModel.Container();
            this.timerLive = new System.Windows.Forms.Timer(this.components);
            this.timerLive.Interval = 200;
            this.timerLive.Tick += new System.EventHandler(this.timerLive_Tick);
            //
            // frmSyvatro
            //
            this.ClientSize = new System.Drawing.Size(440, 700);
            this.Controls.Add(this.flpMain);
            this.Name = "frmSyvatro";
            this.Text = "Syvatro";
            this.flpMain.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        private System.Windows.Forms.FlowLayoutPanel flpMain;
        private System.Windows.Forms.Timer timerLive;
        internal System.Windows.Forms.Label lblPlayer;
        internal System.Windows.Forms.ComboBox cboPlayer;
        internal System.Windows.Forms.Label lblHole;
        internal System.Windows.Forms.ComboBox cboHole;
        internal System.Windows.Forms.Button btnJumpCam;
        internal System.Windows.Forms.Button btnClickMode;
        internal System.Windows.Forms.Label lblPoint;
        internal System.Windows.Forms.TextBox txtPoint;
        internal System.Windows.Forms.Button btnInitPipes;
        internal System.Windows.Forms.Button btnRefresh;
        internal System.Windows.Forms.Label lblTraj;
        internal System.Windows.Forms.ListBox lstTraj;
        internal System.Windows.Forms.Button btnSendTraj;
        internal System.Windows.Forms.CheckBox chkLive;
        internal System.Windows.Forms.Button btnSpeed;
        internal System.Windows.Forms.Label lblCarry;
        internal System.Windows.Forms.CheckBox chkArcs;
        internal System.Windows.Forms.Button btnRemove;
        internal System.Windows.Forms.CheckBox chkTarget;
        internal System.Windows.Forms.CheckBox chkStart;
        internal System.Windows.Forms.CheckBox chkPro;
        internal System.Windows.Forms.Button btnResetFlight;
        internal System.Windows.Forms.Label lblArc;
        internal System.Windows.Forms.NumericUpDown nudArc;
        internal System.Windows.Forms.Label lblColor;
        internal System.Windows.Forms.Panel pnlColor;
        internal System.Windows.Forms.Button btnArcColor;
        internal System.Windows.Forms.Label lblValue;
        internal System.Windows.Forms.TextBox txtValue;
        internal System.Windows.Forms.Button btnArcThick;
        internal System.Windows.Forms.CheckBox chkStats;
        internal System.Windows.Forms.Button btnAutoHide;
        internal System.Windows.Forms.Button btnResetStats;
        internal System.Windows.Forms.CheckBox chkLegend;
        internal System.Windows.Forms.Label lblHistory;
        internal System.Windows.Forms.ListBox lstHistory;
        internal System.Windows.Forms.Button btnReplay;
        internal System.Windows.Forms.Button btnInitListener;
        internal System.Windows.Forms.Label lblGame;
        internal System.Windows.Forms.CheckBox chkBall;
        internal System.Windows.Forms.CheckBox chkBill;
        internal System.Windows.Forms.CheckBox chkPlayer;
        internal System.Windows.Forms.Button btnPrepareArc;
        internal System.Windows.Forms.Button btnPlaceBall;
        internal System.Windows.Forms.Button btnReset;
        internal System.Windows.Forms.Button btnAskZ;
        internal System.Windows.Forms.Button btnLabelSize;
        internal System.Windows.Forms.Button btnLabelHeight;
        internal System.Windows.Forms.Button btnBillSize;
        internal System.Windows.Forms.Button btnBillHeight;
        internal System.Windows.Forms.Button btnBallColor;
    }
}
