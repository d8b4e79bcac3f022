namespace Editor_x64
{
    partial class lnkFullClearAll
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
            this.lblHole = new System.Windows.Forms.Label();
            this.cboHole = new System.Windows.Forms.ComboBox();
            this.lblPlayer = new System.Windows.Forms.Label();
            this.cboPlayer = new System.Windows.Forms.ComboBox();
            this.lblPutts = new System.Windows.Forms.Label();
            this.lstPutts = new System.Windows.Forms.ListBox();
            this.btnPrepareHidden = new System.Windows.Forms.Button();
            this.btnPrepareShown = new System.Windows.Forms.Button();
            this.lblPutt2 = new System.Windows.Forms.Label();
            this.cboPutt2 = new System.Windows.Forms.ComboBox();
            this.btnSecondHidden = new System.Windows.Forms.Button();
            this.btnSecondShown = new System.Windows.Forms.Button();
            this.lblTrack = new System.Windows.Forms.Label();
            this.chkPlay = new System.Windows.Forms.CheckBox();
            this.lblSpeed = new System.Windows.Forms.Label();
            this.nudSpeed = new System.Windows.Forms.NumericUpDown();
            this.btnLineOn = new System.Windows.Forms.Button();
            this.chkMoveBall = new System.Windows.Forms.CheckBox();
            this.chkPuttBall = new System.Windows.Forms.CheckBox();
            this.chkPuttBill = new System.Windows.Forms.CheckBox();
            this.btnPuttBill = new System.Windows.Forms.Button();
            this.btnRemoveMats = new System.Windows.Forms.Button();
            this.btnFlag = new System.Windows.Forms.Button();
            this.btnAllFlags = new System.Windows.Forms.Button();
            this.lblAim = new System.Windows.Forms.Label();
            this.txtAimPoint = new System.Windows.Forms.TextBox();
            this.chkAimPoint = new System.Windows.Forms.CheckBox();
            this.chkAimLine = new System.Windows.Forms.CheckBox();
            this.btnRing = new System.Windows.Forms.Button();
            this.lblCam = new System.Windows.Forms.Label();
            this.nudCamHeight = new System.Windows.Forms.NumericUpDown();
            this.btnCamHeight = new System.Windows.Forms.Button();
            this.chkMarkerFade = new System.Windows.Forms.CheckBox();
            this.lblMarker = new System.Windows.Forms.Label();
            this.nudMarkerShift = new System.Windows.Forms.NumericUpDown();
            this.btnMarkerPlane = new System.Windows.Forms.Button();
            this.chkProfile = new System.Windows.Forms.CheckBox();
            this.btnHideProfile = new System.Windows.Forms.Button();
            this.btnResetProfile = new System.Windows.Forms.Button();
            this.lblVScale = new System.Windows.Forms.Label();
            this.nudVScale = new System.Windows.Forms.NumericUpDown();
            this.lblSmooth = new System.Windows.Forms.Label();
            this.nudSmooth = new System.Windows.Forms.NumericUpDown();
            this.btnProfileSettings = new System.Windows.Forms.Button();
            this.btnFlightSettings = new System.Windows.Forms.Button();
            this.lblGroup = new System.Windows.Forms.Label();
            this.cboGroup = new System.Windows.Forms.ComboBox();
            this.btnGroup = new System.Windows.Forms.Button();
            this.btnRandomPath = new System.Windows.Forms.Button();
            this.flpMain.SuspendLayout();
            this.SuspendLayout();
            this.flpMain.AutoScroll = true;
            this.flpMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.flpMain.Name = "flpMain";
            //
            // lblHole
            //
            this.lblHole.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblHole.Name = "lblHole";
            this.lblHole.Size = new System.Drawing.Size(60, 23);
            this.lblHole.Text = "Putt hole";
            this.flpMain.Controls.Add(this.lblHole);
            //
            // cboHole
            //
            this.cboHole.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboHole.Name = "cboHole";
            this.cboHole.Size = new System.Drawing.Size(100, 23);
            this.cboHole.Tag = "42";
            this.cboHole.SelectedIndexChanged += new System.EventHandler(this.cboHole_SelectedIndexChanged);
            this.flpMain.Controls.Add(this.cboHole);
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
            // lblPutts
            //
            this.lblPutts.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblPutts.Name = "lblPutts";
            this.lblPutts.Size = new System.Drawing.Size(410, 20);
            this.lblPutts.Text = "Putts of the hole";
            this.flpMain.Controls.Add(this.lblPutts);
            //
            // lstPutts
            //
            this.lstPutts.Name = "lstPutts";
            this.lstPutts.Size = new System.Drawing.Size(410, 70);
            this.flpMain.Controls.Add(this.lstPutts);
            //
            // btnPrepareHidden
            //
            this.btnPrepareHidden.Name = "btnPrepareHidden";
            this.btnPrepareHidden.Size = new System.Drawing.Size(200, 23);
            this.btnPrepareHidden.Text = "Prepare putt (hidden)";
            this.btnPrepareHidden.Tag = "1";
            this.btnPrepareHidden.Click += new System.EventHandler(this.PuttControl_Click);
            this.flpMain.Controls.Add(this.btnPrepareHidden);
            //
            // btnPrepareShown
            //
            this.btnPrepareShown.Name = "btnPrepareShown";
            this.btnPrepareShown.Size = new System.Drawing.Size(200, 23);
            this.btnPrepareShown.Text = "Prepare putt (shown)";
            this.btnPrepareShown.Tag = "31";
            this.btnPrepareShown.Click += new System.EventHandler(this.PuttControl_Click);
            this.flpMain.Controls.Add(this.btnPrepareShown);
            //
            // lblPutt2
            //
            this.lblPutt2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblPutt2.Name = "lblPutt2";
            this.lblPutt2.Size = new System.Drawing.Size(80, 23);
            this.lblPutt2.Text = "Second putt";
            this.flpMain.Controls.Add(this.lblPutt2);
            //
            // cboPutt2
            //
            this.cboPutt2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboPutt2.Name = "cboPutt2";
            this.cboPutt2.Size = new System.Drawing.Size(320, 23);
            this.flpMain.Controls.Add(this.cboPutt2);
            //
            // btnSecondHidden
            //
            this.btnSecondHidden.Name = "btnSecondHidden";
            this.btnSecondHidden.Size = new System.Drawing.Size(200, 23);
            this.btnSecondHidden.Text = "Prepare second putt (hidden)";
            this.btnSecondHidden.Tag = "101";
            this.btnSecondHidden.Click += new System.EventHandler(this.PuttControl_Click);
            this.flpMain.Controls.Add(this.btnSecondHidden);
            //
            // btnSecondShown
            //
            this.btnSecondShown.Name = "btnSecondShown";
            this.btnSecondShown.Size = new System.Drawing.Size(200, 23);
            this.btnSecondShown.Text = "Prepare second putt (shown)";
            this.btnSecondShown.Tag = "131";
            this.btnSecondShown.Click += new System.EventHandler(this.PuttControl_Click);
            this.flpMain.Controls.Add(this.btnSecondShown);
            //
            // lblTrack
            //
            this.lblTrack.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblTrack.Name = "lblTrack";
            this.lblTrack.Size = new System.Drawing.Size(410, 20);
            this.lblTrack.Text = "Putt track: -";
            this.flpMain.Controls.Add(this.lblTrack);
            //
            // chkPlay
            //
            this.chkPlay.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.chkPlay.Name = "chkPlay";
            this.chkPlay.Size = new System.Drawing.Size(100, 23);
            this.chkPlay.Text = "Play putt";
            this.chkPlay.Tag = "2";
            this.chkPlay.CheckedChanged += new System.EventHandler(this.PuttControl_CheckedChanged);
            this.flpMain.Controls.Add(this.chkPlay);
            //
            // lblSpeed
            //
            this.lblSpeed.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblSpeed.Name = "lblSpeed";
            this.lblSpeed.Size = new System.Drawing.Size(70, 23);
            this.lblSpeed.Text = "Putt speed";
            this.flpMain.Controls.Add(this.lblSpeed);
            //
            // nudSpeed
            //
            this.nudSpeed.Name = "nudSpeed";
            this.nudSpeed.Size = new System.Drawing.Size(60, 23);
            this.nudSpeed.Tag = "12";
            this.nudSpeed.ValueChanged += new System.EventHandler(this.PuttControl_ValueChanged);
            this.flpMain.Controls.Add(this.nudSpeed);
            //
            // btnLineOn
            //
            this.btnLineOn.Name = "btnLineOn";
            this.btnLineOn.Size = new System.Drawing.Size(150, 23);
            this.btnLineOn.Text = "Putt line on";
            this.btnLineOn.Tag = "18";
            this.btnLineOn.Click += new System.EventHandler(this.PuttControl_Click);
            this.flpMain.Controls.Add(this.btnLineOn);
            //
            // chkMoveBall
            //
            this.chkMoveBall.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.chkMoveBall.Name = "chkMoveBall";
            this.chkMoveBall.Size = new System.Drawing.Size(140, 23);
            this.chkMoveBall.Text = "Move ball with putt";
            this.chkMoveBall.Tag = "40";
            this.chkMoveBall.CheckedChanged += new System.EventHandler(this.PuttControl_CheckedChanged);
            this.flpMain.Controls.Add(this.chkMoveBall);
            //
            // chkPuttBall
            //
            this.chkPuttBall.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.chkPuttBall.Name = "chkPuttBall";
            this.chkPuttBall.Size = new System.Drawing.Size(120, 23);
            this.chkPuttBall.Text = "Putt ball shown";
            this.chkPuttBall.Tag = "6";
            this.chkPuttBall.CheckedChanged += new System.EventHandler(this.PuttControl_CheckedChanged);
            this.flpMain.Controls.Add(this.chkPuttBall);
            //
            // chkPuttBill
            //
            this.chkPuttBill.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.chkPuttBill.Name = "chkPuttBill";
            this.chkPuttBill.Size = new System.Drawing.Size(120, 23);
            this.chkPuttBill.Text = "Billboard shown";
            this.chkPuttBill.Tag = "8";
            this.chkPuttBill.CheckedChanged += new System.EventHandler(this.PuttControl_CheckedChanged);
            this.flpMain.Controls.Add(this.chkPuttBill);
            //
            // btnPuttBill
            //
            this.btnPuttBill.Name = "btnPuttBill";
            this.btnPuttBill.Size = new System.Drawing.Size(200, 23);
            this.btnPuttBill.Text = "Ball and billboard at putt start";
            this.btnPuttBill.Tag = "7";
            this.btnPuttBill.Click += new System.EventHandler(this.PuttControl_Click);
            this.flpMain.Controls.Add(this.btnPuttBill);
            //
            // btnRemoveMats
            //
            this.btnRemoveMats.Name = "btnRemoveMats";
            this.btnRemoveMats.Size = new System.Drawing.Size(200, 23);
            this.btnRemoveMats.Text = "Remove putting materials";
            this.btnRemoveMats.Tag = "19";
            this.btnRemoveMats.Click += new System.EventHandler(this.PuttControl_Click);
            this.flpMain.Controls.Add(this.btnRemoveMats);
            //
            // btnFlag
            //
            this.btnFlag.Name = "btnFlag";
            this.btnFlag.Size = new System.Drawing.Size(200, 23);
            this.btnFlag.Text = "Move flag to putt end";
            this.btnFlag.Tag = "20";
            this.btnFlag.Click += new System.EventHandler(this.PuttControl_Click);
            this.flpMain.Controls.Add(this.btnFlag);
            //
            // btnAllFlags
            //
            this.btnAllFlags.Name = "btnAllFlags";
            this.btnAllFlags.Size = new System.Drawing.Size(200, 23);
            this.btnAllFlags.Text = "Move all flags";
            this.btnAllFlags.Tag = "20";
            this.btnAllFlags.Click += new System.EventHandler(this.PuttControl_Click);
            this.flpMain.Controls.Add(this.btnAllFlags);
            //
            // lblAim
            //
            this.lblAim.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblAim.Name = "lblAim";
            this.lblAim.Size = new System.Drawing.Size(90, 23);
            this.lblAim.Text = "Aim point x,y";
            this.flpMain.Controls.Add(this.lblAim);
            //
            // txtAimPoint
            //
            this.txtAimPoint.Name = "txtAimPoint";
            this.txtAimPoint.Size = new System.Drawing.Size(150, 23);
            this.flpMain.Controls.Add(this.txtAimPoint);
            //
            // chkAimPoint
            //
            this.chkAimPoint.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.chkAimPoint.Name = "chkAimPoint";
            this.chkAimPoint.Size = new System.Drawing.Size(150, 23);
            this.chkAimPoint.Text = "Aim point shown";
            this.chkAimPoint.Tag = "16";
            this.chkAimPoint.CheckedChanged += new System.EventHandler(this.PuttControl_CheckedChanged);
            this.flpMain.Controls.Add(this.chkAimPoint);
            //
            // chkAimLine
            //
            this.chkAimLine.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.chkAimLine.Name = "chkAimLine";
            this.chkAimLine.Size = new System.Drawing.Size(150, 23);
            this.chkAimLine.Text = "Aim line shown";
            this.chkAimLine.Tag = "17";
            this.chkAimLine.CheckedChanged += new System.EventHandler(this.PuttControl_CheckedChanged);
            this.flpMain.Controls.Add(this.chkAimLine);
            //
            // btnRing
            //
            this.btnRing.Name = "btnRing";
            this.btnRing.Size = new System.Drawing.Size(200, 23);
            this.btnRing.Text = "Rotating ring at pin";
            this.btnRing.Tag = "41";
            this.btnRing.Click += new System.EventHandler(this.PuttControl_Click);
            this.flpMain.Controls.Add(this.btnRing);
            //
            // lblCam
            //
            this.lblCam.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblCam.Name = "lblCam";
            this.lblCam.Size = new System.Drawing.Size(130, 23);
            this.lblCam.Text = "Camera height change";
            this.flpMain.Controls.Add(this.lblCam);
            //
            // nudCamHeight
            //
            this.nudCamHeight.Name = "nudCamHeight";
            this.nudCamHeight.Size = new System.Drawing.Size(60, 23);
            this.flpMain.Controls.Add(this.nudCamHeight);
            //
            // btnCamHeight
            //
            this.btnCamHeight.Name = "btnCamHeight";
            this.btnCamHeight.Size = new System.Drawing.Size(200, 23);
            this.btnCamHeight.Text = "Change putt camera height";
            this.btnCamHeight.Tag = "50";
            this.btnCamHeight.Click += new System.EventHandler(this.PuttControl_Click);
            this.flpMain.Controls.Add(this.btnCamHeight);
            //
            // chkMarkerFade
            //
            this.chkMarkerFade.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.chkMarkerFade.Name = "chkMarkerFade";
            this.chkMarkerFade.Size = new System.Drawing.Size(200, 23);
            this.chkMarkerFade.Text = "Fade distance marker";
            this.chkMarkerFade.Tag = "51";
            this.chkMarkerFade.CheckedChanged += new System.EventHandler(this.PuttControl_CheckedChanged);
            this.flpMain.Controls.Add(this.chkMarkerFade);
            //
            // lblMarker
            //
            this.lblMarker.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblMarker.Name = "lblMarker";
            this.lblMarker.Size = new System.Drawing.Size(130, 23);
            this.lblMarker.Text = "Marker plane shift";
            this.flpMain.Controls.Add(this.lblMarker);
            //
            // nudMarkerShift
            //
            this.nudMarkerShift.Name = "nudMarkerShift";
            this.nudMarkerShift.Size = new System.Drawing.Size(60, 23);
            this.flpMain.Controls.Add(this.nudMarkerShift);
            //
            // btnMarkerPlane
            //
            this.btnMarkerPlane.Name = "btnMarkerPlane";
            this.btnMarkerPlane.Size = new System.Drawing.Size(200, 23);
            this.btnMarkerPlane.Text = "Shift marker plane";
            this.btnMarkerPlane.Tag = "52";
            this.btnMarkerPlane.Click += new System.EventHandler(this.PuttControl_Click);
            this.flpMain.Controls.Add(this.btnMarkerPlane);
            //
            // chkProfile
            //
            this.chkProfile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.chkProfile.Name = "chkProfile";
            this.chkProfile.Size = new System.Drawing.Size(120, 23);
            this.chkProfile.Text = "Profile shown";
            this.chkProfile.Tag = "4";
            this.chkProfile.CheckedChanged += new System.EventHandler(this.PuttControl_CheckedChanged);
            this.flpMain.Controls.Add(this.chkProfile);
            //
            // btnHideProfile
            //
            this.btnHideProfile.Name = "btnHideProfile";
            this.btnHideProfile.Size = new System.Drawing.Size(130, 23);
            this.btnHideProfile.Text = "Hide profile";
            this.btnHideProfile.Tag = "9";
            this.btnHideProfile.Click += new System.EventHandler(this.PuttControl_Click);
            this.flpMain.Controls.Add(this.btnHideProfile);
            //
            // btnResetProfile
            //
            this.btnResetProfile.Name = "btnResetProfile";
            this.btnResetProfile.Size = new System.Drawing.Size(130, 23);
            this.btnResetProfile.Text = "Reset profile";
            this.btnResetProfile.Tag = "11";
            this.btnResetProfile.Click += new System.EventHandler(this.PuttControl_Click);
            this.flpMain.Controls.Add(this.btnResetProfile);
            //
            // lblVScale
            //
            this.lblVScale.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblVScale.Name = "lblVScale";
            this.lblVScale.Size = new System.Drawing.Size(130, 23);
            this.lblVScale.Text = "Profile vertical scale";
            this.flpMain.Controls.Add(this.lblVScale);
            //
            // nudVScale
            //
            this.nudVScale.Name = "nudVScale";
            this.nudVScale.Size = new System.Drawing.Size(60, 23);
            this.nudVScale.Tag = "14";
            this.nudVScale.ValueChanged += new System.EventHandler(this.PuttControl_ValueChanged);
            this.flpMain.Controls.Add(this.nudVScale);
            //
            // lblSmooth
            //
            this.lblSmooth.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblSmooth.Name = "lblSmooth";
            this.lblSmooth.Size = new System.Drawing.Size(130, 23);
            this.lblSmooth.Text = "Profile smoothing";
            this.flpMain.Controls.Add(this.lblSmooth);
            //
            // nudSmooth
            //
            this.nudSmooth.Name = "nudSmooth";
            this.nudSmooth.Size = new System.Drawing.Size(60, 23);
            this.nudSmooth.Tag = "15";
            this.nudSmooth.ValueChanged += new System.EventHandler(this.PuttControl_ValueChanged);
            this.flpMain.Controls.Add(this.nudSmooth);
            //
            // btnProfileSettings
            //
            this.btnProfileSettings.Name = "btnProfileSettings";
            this.btnProfileSettings.Size = new System.Drawing.Size(200, 23);
            this.btnProfileSettings.Text = "Profile settings";
            this.btnProfileSettings.Tag = "5";
            this.btnProfileSettings.Click += new System.EventHandler(this.PuttControl_Click);
            this.flpMain.Controls.Add(this.btnProfileSettings);
            //
            // btnFlightSettings
            //
            this.btnFlightSettings.Name = "btnFlightSettings";
            this.btnFlightSettings.Size = new System.Drawing.Size(200, 23);
            this.btnFlightSettings.Text = "Flight settings";
            this.btnFlightSettings.Tag = "10";
            this.btnFlightSettings.Click += new System.EventHandler(this.PuttControl_Click);
            this.flpMain.Controls.Add(this.btnFlightSettings);
            //
            // lblGroup
            //
            this.lblGroup.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblGroup.Name = "lblGroup";
            this.lblGroup.Size = new System.Drawing.Size(90, 23);
            this.lblGroup.Text = "Profile group";
            this.flpMain.Controls.Add(this.lblGroup);
            //
            // cboGroup
            //
            this.cboGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboGroup.Name = "cboGroup";
            this.cboGroup.Size = new System.Drawing.Size(110, 23);
            this.flpMain.Controls.Add(this.cboGroup);
            //
            // btnGroup
            //
            this.btnGroup.Name = "btnGroup";
            this.btnGroup.Size = new System.Drawing.Size(200, 23);
            this.btnGroup.Text = "Apply profile group";
            this.btnGroup.Tag = "21";
            this.btnGroup.Click += new System.EventHandler(this.PuttControl_Click);
            this.flpMain.Controls.Add(this.btnGroup);
            //
            // btnRandomPath
            //
            this.btnRandomPath.Name = "btnRandomPath";
            this.btnRandomPath.Size = new System.Drawing.Size(200, 23);
            this.btnRandomPath.Text = "Fly-through of a random path";
            this.btnRandomPath.Tag = "3";
            this.btnRandomPath.Click += new System.EventHandler(this.PuttControl_Click);
            this.flpMain.Controls.Add(this.btnRandomPath);
            this.nudSpeed.DecimalPlaces = 1;
            this.nudSpeed.Increment = new decimal(new int[] { 1, 0, 0, 65536 });
            this.nudSpeed.Minimum = new decimal(new int[] { 1, 0, 0, 65536 });
            this.nudCamHeight.DecimalPlaces = 1;
            this.nudCamHeight.Minimum = new decimal(new int[] { 50, 0, 0, -2147483648 });
            this.nudCamHeight.Value = new decimal(new int[] { 1, 0, 0, 0 });
            this.nudMarkerShift.DecimalPlaces = 2;
            this.nudMarkerShift.Increment = new decimal(new int[] { 1, 0, 0, 65536 });
            this.nudMarkerShift.Maximum = new decimal(new int[] { 1000, 0, 0, 0 });
            this.nudMarkerShift.Minimum = new decimal(new int[] { 1000, 0, 0, -2147483648 });
            this.nudMarkerShift.Value = new decimal(new int[] { 1, 0, 0, 65536 });
            this.nudVScale.DecimalPlaces = 1;
            this.nudVScale.Increment = new decimal(new int[] { 1, 0, 0, 65536 });
            this.nudVScale.Minimum = new decimal(new int[] { 1, 0, 0, 65536 });
            this.nudSmooth.DecimalPlaces = 1;
            this.nudSmooth.Increment = new decimal(new int[] { 1, 0, 0, 65536 });
            this.nudSmooth.Minimum = new decimal(new int[] { 1, 0, 0, 65536 });
            this.nudSpeed.Value = new decimal(new int[] { 1, 0, 0, 0 });
            this.nudVScale.Value = new decimal(new int[] { 1, 0, 0, 0 });
            this.nudSmooth.Value = new decimal(new int[] { 1, 0, 0, 0 });
            this.chkMarkerFade.Checked = true;
            this.chkProfile.Checked = true;
            //
            // lnkFullClearAll
            //
            this.ClientSize = new System.Drawing.Size(440, 680);
            this.Controls.Add(this.flpMain);
            this.Name = "lnkFullClearAll";
            this.Text = "Putting";
            this.flpMain.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        private System.Windows.Forms.FlowLayoutPanel flpMain;
        internal System.Windows.Forms.Label lblHole;
        internal System.Windows.Forms.ComboBox cboHole;
        internal System.Windows.Forms.Label lblPlayer;
        internal System.Windows.Forms.ComboBox cboPlayer;
        internal System.Windows.Forms.Label lblPutts;
        internal System.Windows.Forms.ListBox lstPutts;
        internal System.Windows.Forms.Button btnPrepareHidden;
        internal System.Windows.Forms.Button btnPrepareShown;
        internal System.Windows.Forms.Label lblPutt2;
        internal System.Windows.Forms.ComboBox cboPutt2;
        internal System.Windows.Forms.Button btnSecondHidden;
        internal System.Windows.Forms.Button btnSecondShown;
        internal System.Windows.Forms.Label lblTrack;
        internal System.Windows.Forms.CheckBox chkPlay;
        internal System.Windows.Forms.Label lblSpeed;
        internal System.Windows.Forms.NumericUpDown nudSpeed;
        internal System.Windows.Forms.Button btnLineOn;
        internal System.Windows.Forms.CheckBox chkMoveBall;
        internal System.Windows.Forms.CheckBox chkPuttBall;
        internal System.Windows.Forms.CheckBox chkPuttBill;
        internal System.Windows.Forms.Button btnPuttBill;
        internal System.Windows.Forms.Button btnRemoveMats;
        internal System.Windows.Forms.Button btnFlag;
        internal System.Windows.Forms.Button btnAllFlags;
        internal System.Windows.Forms.Label lblAim;
        internal System.Windows.Forms.TextBox txtAimPoint;
        internal System.Windows.Forms.CheckBox chkAimPoint;
        internal System.Windows.Forms.CheckBox chkAimLine;
        internal System.Windows.Forms.Button btnRing;
        internal System.Windows.Forms.Label lblCam;
        internal System.Windows.Forms.NumericUpDown nudCamHeight;
        internal System.Windows.Forms.Button btnCamHeight;
        internal System.Windows.Forms.CheckBox chkMarkerFade;
        internal System.Windows.Forms.Label lblMarker;
        internal System.Windows.Forms.NumericUpDown nudMarkerShift;
        internal System.Windows.Forms.Button btnMarkerPlane;
        internal System.Windows.Forms.CheckBox chkProfile;
        internal System.Windows.Forms.Button btnHideProfile;
        internal System.Windows.Forms.Button btnResetProfile;
        internal System.Windows.Forms.Label lblVScale;
        internal System.Windows.Forms.NumericUpDown nudVScale;
        internal System.Windows.Forms.Label lblSmooth;
        internal System.Windows.Forms.NumericUpDown nudSmooth;
        internal System.Windows.Forms.Button btnProfileSettings;
        internal System.Windows.Forms.Button btnFlightSettings;
        internal System.Windows.Forms.Label lblGroup;
        internal System.Windows.Forms.ComboBox cboGroup;
        internal System.Windows.Forms.Button btnGroup;
        internal System.Windows.Forms.Button btnRandomPath;
    }
}
