namespace Editor_x64
{
    partial class frmMySideMenu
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
            this.button1 = new System.Windows.Forms.Button();
            this.btnAddTees = new System.Windows.Forms.Button();
            this.btnTreePlacement = new System.Windows.Forms.Button();
            this.btnManualTreePlacement = new System.Windows.Forms.Button();
            this.btnLoadAerial = new System.Windows.Forms.Button();
            this.chkEditorUI = new System.Windows.Forms.CheckBox();
            this.btnLoadSRTMAerial = new System.Windows.Forms.Button();
            this.btnLoadSRTMterrain = new System.Windows.Forms.Button();
            this.btnAnimate = new System.Windows.Forms.Button();
            this.btnDefineCam = new System.Windows.Forms.Button();
            this.radioEditor = new System.Windows.Forms.RadioButton();
            this.radioPlay = new System.Windows.Forms.RadioButton();
            this.panelEditor = new System.Windows.Forms.Panel();
            this.btnAddPins = new System.Windows.Forms.Button();
            this.btnTweak = new System.Windows.Forms.Button();
            this.panelPlay = new System.Windows.Forms.Panel();
            this.chkMouseClicks = new System.Windows.Forms.CheckBox();
            this.btnSyvaTro = new System.Windows.Forms.Button();
            this.button2 = new System.Windows.Forms.Button();
            this.btnPutt = new System.Windows.Forms.Button();
            this.btnGame = new System.Windows.Forms.Button();
            this.btnPlayers = new System.Windows.Forms.Button();
            this.btnDynamicObjects = new System.Windows.Forms.Button();
            this.myJoystick = new TestBedControl.ctlJoystick();
            this.panelEditor.SuspendLayout();
            this.panelPlay.SuspendLayout();
            this.SuspendLayout();
            // 
            // button1
            // 
            this.button1.BackColor = System.Drawing.Color.Gray;
            this.button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.button1.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.button1.Location = new System.Drawing.Point(6, 2);
            this.button1.Name = "button1";
            this.button1.Size = new System.Drawing.Size(133, 30);
            this.button1.TabIndex = 0;
            this.button1.Text = "Initialise World";
            this.button1.UseVisualStyleBackColor = false;
            this.button1.Click += new System.EventHandler(this.button1_Click);
            // 
            // btnAddTees
            // 
            this.btnAddTees.BackColor = System.Drawing.Color.Gray;
            this.btnAddTees.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnAddTees.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.btnAddTees.Location = new System.Drawing.Point(6, 189);
            this.btnAddTees.Name = "btnAddTees";
            this.btnAddTees.Size = new System.Drawing.Size(133, 30);
            this.btnAddTees.TabIndex = 1;
            this.btnAddTees.Text = "Add Cameras";
            this.btnAddTees.UseVisualStyleBackColor = false;
            this.btnAddTees.Click += new System.EventHandler(this.btnAddTees_Click);
            // 
            // btnTreePlacement
            // 
            this.btnTreePlacement.BackColor = System.Drawing.Color.Gray;
            this.btnTreePlacement.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnTreePlacement.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.btnTreePlacement.Location = new System.Drawing.Point(6, 296);
            this.btnTreePlacement.Name = "btnTreePlacement";
            this.btnTreePlacement.Size = new System.Drawing.Size(133, 30);
            this.btnTreePlacement.TabIndex = 2;
            this.btnTreePlacement.Text = "Batch Tree Placement";
            this.btnTreePlacement.UseVisualStyleBackColor = false;
            this.btnTreePlacement.Click += new System.EventHandler(this.btnTreePlacement_Click);
            // 
            // btnManualTreePlacement
            // 
            this.btnManualTreePlacement.BackColor = System.Drawing.Color.Gray;
            this.btnManualTreePlacement.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnManualTreePlacement.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.btnManualTreePlacement.Location = new System.Drawing.Point(6, 225);
            this.btnManualTreePlacement.Name = "btnManualTreePlacement";
            this.btnManualTreePlacement.Size = new System.Drawing.Size(133, 30);
            this.btnManualTreePlacement.TabIndex = 3;
            this.btnManualTreePlacement.Text = "Tree Placement";
            this.btnManualTreePlacement.UseVisualStyleBackColor = false;
            this.btnManualTreePlacement.Click += new System.EventHandler(this.btnManualTreePlacement_Click);
            // 
            // btnLoadAerial
            // 
            this.btnLoadAerial.BackColor = System.Drawing.Color.Gray;
            this.btnLoadAerial.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnLoadAerial.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.btnLoadAerial.Location = new System.Drawing.Point(6, 38);
            this.btnLoadAerial.Name = "btnLoadAerial";
            this.btnLoadAerial.Size = new System.Drawing.Size(133, 30);
            this.btnLoadAerial.TabIndex = 4;
            this.btnLoadAerial.Text = "Load Aerial";
            this.btnLoadAerial.UseVisualStyleBackColor = false;
            this.btnLoadAerial.Click += new System.EventHandler(this.btnLoadAerial_Click);
            // 
            // chkEditorUI
            // 
            this.chkEditorUI.CheckAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.chkEditorUI.Checked = true;
            this.chkEditorUI.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkEditorUI.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.chkEditorUI.Location = new System.Drawing.Point(12, 12);
            this.chkEditorUI.Name = "chkEditorUI";
            this.chkEditorUI.Size = new System.Drawing.Size(133, 17);
            this.chkEditorUI.TabIndex = 5;
            this.chkEditorUI.Text = "Display Editor UI";
            this.chkEditorUI.UseVisualStyleBackColor = true;
            this.chkEditorUI.CheckedChanged += new System.EventHandler(this.chkEditorUI_CheckedChanged);
            // 
            // btnLoadSRTMAerial
            // 
            this.btnLoadSRTMAerial.BackColor = System.Drawing.Color.Gray;
            this.btnLoadSRTMAerial.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnLoadSRTMAerial.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.btnLoadSRTMAerial.Location = new System.Drawing.Point(6, 110);
            this.btnLoadSRTMAerial.Name = "btnLoadSRTMAerial";
            this.btnLoadSRTMAerial.Size = new System.Drawing.Size(133, 30);
            this.btnLoadSRTMAerial.TabIndex = 7;
            this.btnLoadSRTMAerial.Text = "Load SRTM Meshes";
            this.btnLoadSRTMAerial.UseVisualStyleBackColor = false;
            this.btnLoadSRTMAerial.Click += new System.EventHandler(this.btnLoadSRTMAerial_Click);
            // 
            // btnLoadSRTMterrain
            // 
            this.btnLoadSRTMterrain.BackColor = System.Drawing.Color.Gray;
            this.btnLoadSRTMterrain.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnLoadSRTMterrain.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.btnLoadSRTMterrain.Location = new System.Drawing.Point(6, 74);
            this.btnLoadSRTMterrain.Name = "btnLoadSRTMterrain";
            this.btnLoadSRTMterrain.Size = new System.Drawing.Size(133, 30);
            this.btnLoadSRTMterrain.TabIndex = 6;
            this.btnLoadSRTMterrain.Text = "Load SRTM Materials";
            this.btnLoadSRTMterrain.UseVisualStyleBackColor = false;
            this.btnLoadSRTMterrain.Click += new System.EventHandler(this.btnLoadSRTMterrain_Click);
            // 
            // btnAnimate
            // 
            this.btnAnimate.BackColor = System.Drawing.Color.Gray;
            this.btnAnimate.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnAnimate.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.btnAnimate.Location = new System.Drawing.Point(6, 188);
            this.btnAnimate.Name = "btnAnimate";
            this.btnAnimate.Size = new System.Drawing.Size(133, 30);
            this.btnAnimate.TabIndex = 9;
            this.btnAnimate.Text = "Animate Fly-through";
            this.btnAnimate.UseVisualStyleBackColor = false;
            this.btnAnimate.Click += new System.EventHandler(this.btnAnimate_Click);
            // 
            // btnDefineCam
            // 
            this.btnDefineCam.BackColor = System.Drawing.Color.Gray;
            this.btnDefineCam.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnDefineCam.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.btnDefineCam.Location = new System.Drawing.Point(6, 152);
            this.btnDefineCam.Name = "btnDefineCam";
            this.btnDefineCam.Size = new System.Drawing.Size(133, 30);
            this.btnDefineCam.TabIndex = 10;
            this.btnDefineCam.Text = "Fly-through Director";
            this.btnDefineCam.UseVisualStyleBackColor = false;
            this.btnDefineCam.Click += new System.EventHandler(this.btnDefineCam_Click);
            // 
            // radioEditor
            // 
            this.radioEditor.AutoSize = true;
            this.radioEditor.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.radioEditor.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.radioEditor.Location = new System.Drawing.Point(12, 33);
            this.radioEditor.Name = "radioEditor";
            this.radioEditor.Size = new System.Drawing.Size(51, 17);
            this.radioEditor.TabIndex = 12;
            this.radioEditor.Text = "Editor";
            this.radioEditor.UseVisualStyleBackColor = true;
            this.radioEditor.CheckedChanged += new System.EventHandler(this.radioEditor_CheckedChanged);
            // 
            // radioPlay
            // 
            this.radioPlay.AutoSize = true;
            this.radioPlay.Checked = true;
            this.radioPlay.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.radioPlay.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.radioPlay.Location = new System.Drawing.Point(83, 33);
            this.radioPlay.Name = "radioPlay";
            this.radioPlay.Size = new System.Drawing.Size(56, 17);
            this.radioPlay.TabIndex = 13;
            this.radioPlay.TabStop = true;
            this.radioPlay.Text = "In-Play";
            this.radioPlay.UseVisualStyleBackColor = true;
            this.radioPlay.CheckedChanged += new System.EventHandler(this.radioPlay_CheckedChanged);
            // 
            // panelEditor
            // 
            this.panelEditor.Controls.Add(this.btnAddPins);
            this.panelEditor.Controls.Add(this.btnTweak);
            this.panelEditor.Controls.Add(this.button1);
            this.panelEditor.Controls.Add(this.btnAddTees);
            this.panelEditor.Controls.Add(this.btnManualTreePlacement);
            this.panelEditor.Controls.Add(this.btnLoadAerial);
            this.panelEditor.Controls.Add(this.btnLoadSRTMterrain);
            this.panelEditor.Controls.Add(this.btnLoadSRTMAerial);
            this.panelEditor.Controls.Add(this.btnTreePlacement);
            this.panelEditor.Location = new System.Drawing.Point(6, 55);
            this.panelEditor.Name = "panelEditor";
            this.panelEditor.Size = new System.Drawing.Size(147, 331);
            this.panelEditor.TabIndex = 14;
            // 
            // btnAddPins
            // 
            this.btnAddPins.BackColor = System.Drawing.Color.Gray;
            this.btnAddPins.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnAddPins.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.btnAddPins.Location = new System.Drawing.Point(7, 153);
            this.btnAddPins.Name = "btnAddPins";
            this.btnAddPins.Size = new System.Drawing.Size(133, 30);
            this.btnAddPins.TabIndex = 10;
            this.btnAddPins.Text = "Update Tees && Pins";
            this.btnAddPins.UseVisualStyleBackColor = false;
            this.btnAddPins.Click += new System.EventHandler(this.btnAddPins_Click);
            // 
            // btnTweak
            // 
            this.btnTweak.BackColor = System.Drawing.Color.Gray;
            this.btnTweak.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnTweak.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.btnTweak.Location = new System.Drawing.Point(6, 261);
            this.btnTweak.Name = "btnTweak";
            this.btnTweak.Size = new System.Drawing.Size(133, 30);
            this.btnTweak.TabIndex = 9;
            this.btnTweak.Text = "Node Tweak";
            this.btnTweak.UseVisualStyleBackColor = false;
            this.btnTweak.Click += new System.EventHandler(this.btnTweak_Click);
            // 
            // panelPlay
            // 
            this.panelPlay.Controls.Add(this.chkMouseClicks);
            this.panelPlay.Controls.Add(this.btnSyvaTro);
            this.panelPlay.Controls.Add(this.button2);
            this.panelPlay.Controls.Add(this.btnPutt);
            this.panelPlay.Controls.Add(this.btnGame);
            this.panelPlay.Controls.Add(this.btnPlayers);
            this.panelPlay.Controls.Add(this.btnAnimate);
            this.panelPlay.Controls.Add(this.btnDefineCam);
            this.panelPlay.Location = new System.Drawing.Point(159, 56);
            this.panelPlay.Name = "panelPlay";
            this.panelPlay.Size = new System.Drawing.Size(147, 330);
            this.panelPlay.TabIndex = 15;
            this.panelPlay.Visible = false;
            // 
            // chkMouseClicks
            // 
            this.chkMouseClicks.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.chkMouseClicks.CheckAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.chkMouseClicks.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.chkMouseClicks.Location = new System.Drawing.Point(6, 306);
            this.chkMouseClicks.Name = "chkMouseClicks";
            this.chkMouseClicks.Size = new System.Drawing.Size(133, 17);
            this.chkMouseClicks.TabIndex = 19;
            this.chkMouseClicks.Text = "Mouse Clicks";
            this.chkMouseClicks.UseVisualStyleBackColor = true;
            this.chkMouseClicks.CheckedChanged += new System.EventHandler(this.chkMouseClicks_CheckedChanged);
            // 
            // btnSyvaTro
            // 
            this.btnSyvaTro.BackColor = System.Drawing.Color.Gray;
            this.btnSyvaTro.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnSyvaTro.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.btnSyvaTro.Location = new System.Drawing.Point(6, 110);
            this.btnSyvaTro.Name = "btnSyvaTro";
            this.btnSyvaTro.Size = new System.Drawing.Size(133, 30);
            this.btnSyvaTro.TabIndex = 18;
            this.btnSyvaTro.Text = "In-Play Syvatro";
            this.btnSyvaTro.UseVisualStyleBackColor = false;
            this.btnSyvaTro.Click += new System.EventHandler(this.btnSyvaTro_Click);
            // 
            // button2
            // 
            this.button2.BackColor = System.Drawing.Color.Gray;
            this.button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.button2.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.button2.Location = new System.Drawing.Point(6, 224);
            this.button2.Name = "button2";
            this.button2.Size = new System.Drawing.Size(133, 30);
            this.button2.TabIndex = 17;
            this.button2.Text = "Broadcast Animation";
            this.button2.UseVisualStyleBackColor = false;
            this.button2.Click += new System.EventHandler(this.button2_Click);
            // 
            // btnPutt
            // 
            this.btnPutt.BackColor = System.Drawing.Color.Gray;
            this.btnPutt.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnPutt.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.btnPutt.Location = new System.Drawing.Point(6, 74);
            this.btnPutt.Name = "btnPutt";
            this.btnPutt.Size = new System.Drawing.Size(133, 30);
            this.btnPutt.TabIndex = 16;
            this.btnPutt.Text = "In-Play Putting";
            this.btnPutt.UseVisualStyleBackColor = false;
            this.btnPutt.Click += new System.EventHandler(this.btnPutt_Click);
            // 
            // btnGame
            // 
            this.btnGame.BackColor = System.Drawing.Color.Gray;
            this.btnGame.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnGame.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.btnGame.Location = new System.Drawing.Point(6, 38);
            this.btnGame.Name = "btnGame";
            this.btnGame.Size = new System.Drawing.Size(133, 30);
            this.btnGame.TabIndex = 15;
            this.btnGame.Text = "In-Play Game";
            this.btnGame.UseVisualStyleBackColor = false;
            this.btnGame.Click += new System.EventHandler(this.btnGame_Click);
            // 
            // btnPlayers
            // 
            this.btnPlayers.BackColor = System.Drawing.Color.Gray;
            this.btnPlayers.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnPlayers.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.btnPlayers.Location = new System.Drawing.Point(6, 2);
            this.btnPlayers.Name = "btnPlayers";
            this.btnPlayers.Size = new System.Drawing.Size(133, 30);
            this.btnPlayers.TabIndex = 14;
            this.btnPlayers.Text = "Players";
            this.btnPlayers.UseVisualStyleBackColor = false;
            this.btnPlayers.Click += new System.EventHandler(this.btnPlayers_Click);
            // 
            // btnDynamicObjects
            // 
            this.btnDynamicObjects.BackColor = System.Drawing.Color.Gray;
            this.btnDynamicObjects.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnDynamicObjects.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.btnDynamicObjects.Location = new System.Drawing.Point(162, 437);
            this.btnDynamicObjects.Name = "btnDynamicObjects";
            this.btnDynamicObjects.Size = new System.Drawing.Size(133, 30);
            this.btnDynamicObjects.TabIndex = 13;
            this.btnDynamicObjects.Text = "Fade";
            this.btnDynamicObjects.UseVisualStyleBackColor = false;
            this.btnDynamicObjects.Visible = false;
            this.btnDynamicObjects.Click += new System.EventHandler(this.btnDynamicObjects_Click);
            // 
            // myJoystick
            // 
            this.myJoystick.Location = new System.Drawing.Point(6, 380);
            this.myJoystick.Name = "myJoystick";
            this.myJoystick.Size = new System.Drawing.Size(139, 114);
            this.myJoystick.TabIndex = 16;
            this.myJoystick.Visible = false;
            // 
            // frmMySideMenu
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(64)))), ((int)(((byte)(64)))), ((int)(((byte)(64)))));
            this.ClientSize = new System.Drawing.Size(490, 487);
            this.ControlBox = false;
            this.Controls.Add(this.myJoystick);
            this.Controls.Add(this.panelPlay);
            this.Controls.Add(this.panelEditor);
            this.Controls.Add(this.radioPlay);
            this.Controls.Add(this.btnDynamicObjects);
            this.Controls.Add(this.radioEditor);
            this.Controls.Add(this.chkEditorUI);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow;
            this.Name = "frmMySideMenu";
            this.Text = "PinPoint Main Menu";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmMySideMenu_FormClosing);
            this.Load += new System.EventHandler(this.frmMySideMenu_Load);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frmMySideMenu_KeyDown);
            this.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.frmMySideMenu_KeyPress);
            this.panelEditor.ResumeLayout(false);
            this.panelPlay.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        private System.Windows.Forms.Button button1;
        private System.Windows.Forms.Button btnAddTees;
        private System.Windows.Forms.Button btnTreePlacement;
        private System.Windows.Forms.Button btnManualTreePlacement;
        private System.Windows.Forms.Button btnLoadAerial;
        private System.Windows.Forms.CheckBox chkEditorUI;
        private System.Windows.Forms.Button btnLoadSRTMAerial;
        private System.Windows.Forms.Button btnLoadSRTMterrain;
        private System.Windows.Forms.Button btnAnimate;
        private System.Windows.Forms.Button btnDefineCam;
        private System.Windows.Forms.RadioButton radioEditor;
        private System.Windows.Forms.RadioButton radioPlay;
        private System.Windows.Forms.Panel panelEditor;
        private System.Windows.Forms.Panel panelPlay;
        private System.Windows.Forms.Button btnDynamicObjects;
        private System.Windows.Forms.Button btnGame;
        private System.Windows.Forms.Button btnPlayers;
        private System.Windows.Forms.Button btnTweak;
        private System.Windows.Forms.Button btnPutt;
        internal TestBedControl.ctlJoystick myJoystick;
        private System.Windows.Forms.Button button2;
        private System.Windows.Forms.Button btnAddPins;
        private System.Windows.Forms.Button btnSyvaTro;
        private System.Windows.Forms.CheckBox chkMouseClicks;
    }
}
