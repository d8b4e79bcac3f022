/*
 * Acts as the side menu between a host and many tool windows, turning button clicks and
 * child-window events into numeric function codes that all leave through the single
 * myMainMenuEvent. Most child windows sit in static fields and are created only when first asked
 * for; most are created again once the user has closed them. Every child window's myInit gets the
 * data folder saved by myInit here, so myInit must run before any button is used. Public methods
 * let the host push values into whichever child window is open, and most report false when it is
 * not. Two radio buttons choose which of two stacked panels is visible.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using pelrito;
using static TestBedControl.ctlJoystick;

namespace Editor_x64
{
    public partial class frmMySideMenu : Form
    {
        /// <summary>
        /// Shown in the title bar after myInit as "PinPoint Main Menu v2.0.4".
        /// </summary>
        static string sVer = "2.0.4";
        /// <summary>
        /// Child window references are static, so every instance of this menu shares the same
        /// windows; a reference left by one menu is reused by the next.
        /// </summary>
        static frmPlanter _frmPlanter = null;
        static frmTweak _frmTweak = null;
        static frmTrackRecord _frmTrackDirector = null;
        static frmPlayback _frmPlayBack = null;
        static frmPlayers _frmPlayers = null;
        static frmGame _frmGame = null;
        static frmSyvatro _frmSyvatro = null;
        static lnkFullClearAll _frmPutt = null;
        static frmPuttProfile _frmPuttProfile = null;
        static frmGroupFading _frmGroupControl = null;
        static frmSyvatroStats _frmSyvaTroStats = null;
        static frmSyvaTroLegend _frmSyvaTroLegend = null;
        /// <summary>
        /// Stays empty until myInit runs; after that it is the base folder for every child window's
        /// myInit and for CourseSettings.TXT.
        /// </summary>
        static string _sDataFolder = "";

        /// <summary>
        /// The host's only channel from this menu; the payload is a myMainMenuEventEventArgs
        /// carrying an integer code (iFunction) and a string argument (sParams).
        /// </summary>
        public event EventHandler myMainMenuEvent;

        public frmMySideMenu()
        {
            InitializeComponent();
        }

        public void myInit(string sDataFolder)
        {
            _sDataFolder = sDataFolder;
            // Narrows the form to a single panel column: 6 + 147 + 20 gives a width of 173, down
            // from the 490 client width in the designer, because ShowAppropropiatePanel stacks the
            // play panel on the editor panel.
            this.Width = panelEditor.Left + panelEditor.Width + 20;

            // Reads back the position that frmMySideMenu_FormClosing saves to the same settings
            // file.
            pelritoUtils.RestoreWindowLocation(this, _sDataFolder + @"\CourseSettings.TXT");
            ShowAppropropiatePanel();
            DB.myInit(sDataFolder);

            this.Text = "PinPoint Main Menu v" + sVer;

            // Setting Checked raises chkMouseClicks_CheckedChanged, which sends code 96 "ON" at
            // once if a subscriber is already attached.
            if (!sDataFolder.Contains("unigineApp"))
            {
                chkMouseClicks.Checked = true; // default to allowing click on simulator
            }
        }

        /// <summary>
        /// When nothing is subscribed the code and argument are dropped with no error, so clicks
        /// before the host subscribes have no effect.
        /// </summary>
        private void RaiseMenuEvent(object sender, int iFunc, string sParam)
        {
            if (myMainMenuEvent != null)
            {
                myMainMenuEventEventArgs e = new myMainMenuEventEventArgs();
                e.iFunction = iFunc;
                e.sParams = sParam;
                myMainMenuEvent(sender, e);
            }
         }
     

        private void button1_Click(object sender, EventArgs e)
        {
            RaiseMenuEvent(sender, 1, "");
        }

        private void btnAddTees_Click(object sender, EventArgs e)
        {
            RaiseMenuEvent(sender, 2, "");
        }

        private void btnTreePlacement_Click(object sender, EventArgs e)
        {
            RaiseMenuEvent(sender, 3, "");
        }

        private void btnManualTreePlacement_Click(object sender, EventArgs e)
        {
            // Closing a child window disposes it, so a disposed reference is cleared here and the
            // next click builds a fresh window and calls myInit on it again; earlier settings in
            // that window are lost.
            if (_frmPlanter != null)
            {
                if (_frmPlanter.IsDisposed) _frmPlanter = null;
            }
            if (_frmPlanter == null)
            {
                _frmPlanter = new frmPlanter();
                _frmPlanter.myInit(_sDataFolder);
            }
            _frmPlanter.Show(this);

            // Code 4 is raised on every click, even when the planter window was already open.
            RaiseMenuEvent(sender, 4, "");
        }

        /// <summary>
        /// iMode becomes 0 when no live planter window exists, and the ref values sNODE, dScale and
        /// dRot are then left as the caller passed them; with the window open, iMode is 1 and the
        /// three values come from the window.
        /// </summary>
        public void GetTreeParamaters(ref int iMode, ref string sNODE, ref double dScale, ref double dRot)
        {
            if (_frmPlanter != null)
            {
                if (_frmPlanter.IsDisposed) _frmPlanter = null;
            }
            if (_frmPlanter == null)
                iMode = 0;
            else
            {
                iMode = 1;
                _frmPlanter.GetTreeParamaters(ref sNODE, ref dScale, ref dRot);
            }
        }

        /// <summary>
        /// Returns false when the track director was never opened or is hidden, so the caller can
        /// tell that the point was not taken; it returns true only after the point was handed over.
        /// </summary>
        public bool AddTrackPoint(int iType, float x, float y, float z, bool bSmooth)
        {
            if (_frmTrackDirector == null) return false;
            if (!_frmTrackDirector.Visible) return false;
            _frmTrackDirector.AddTrackPoint(iType, x, y, z, bSmooth);
            return true;

        }

        /// <summary>
        /// Same rule as AddTrackPoint, for the game window: the ball location is taken only while
        /// that window exists and is visible.
        /// </summary>
        public bool AddManualBallLocation(float x, float y, float z)
        {
            if (_frmGame == null) return false;
            if (!_frmGame.Visible) return false;
            _frmGame.AddManualBallLocation(x, y, z);
            return true;

        }

        /// <summary>
        /// Same rule again, for the Syvatro window rather than the game window.
        /// </summary>
        public bool AddManualBallLocationForSyvaTro(float x, float y, float z)
        {
            if (_frmSyvatro == null) return false;
            if (!_frmSyvatro.Visible) return false;
            _frmSyvatro.AddManualBallLocation(x, y, z);
            return true;

        }

        /// <summary>
        /// Forwards to the game window only while it exists and is visible, and returns false
        /// otherwise.
        /// </summary>
        public bool SetDecreyptedZ(float x, float y, float z)
        {
            if (_frmGame == null) return false;
            if (!_frmGame.Visible) return false;
            _frmGame.SetDecreyptedZ(x, y, z);
            return true;

        }

        /// <summary>
        /// The tweak window takes the node name, position and scale only while it exists and is
        /// visible.
        /// </summary>
        public bool SetNodeForTweak(string sName, float fX, float fY, float fz, float fScale)
        {
            if (_frmTweak == null) return false;
            if (!_frmTweak.Visible) return false;
            _frmTweak.SetNodeForTweak(sName, fX, fY, fz, fScale);
            return true;
        }

        public void SendCarryDistBack(double dCarry, double dHgt)
        {
            // This assumes the Syvatro window has been opened at least once, because only the
            // stats window is null-checked.
            _frmSyvatro.SendCarryDistBack(dCarry);
            // The stats window is refreshed only once it has been created by
            // CreateSyvatroStatsForm.
            if (_frmSyvaTroStats != null)
                _frmSyvaTroStats.myRefresh(dCarry, dHgt);

        }

 

        private void frmMySideMenu_Load(object sender, EventArgs e)
        {

        }

        private void frmMySideMenu_KeyPress(object sender, KeyPressEventArgs e)
        {

        }

        private void frmMySideMenu_KeyDown(object sender, KeyEventArgs e)
        {
           
        }

        private void btnLoadAerial_Click(object sender, EventArgs e)
        {
            RaiseMenuEvent(sender, 5, "");
        }

        /// <summary>
        /// The check box maps to a pair of codes: 6 when ticked, 7 when cleared. Unticking and
        /// ticking again sends 7 and then 6.
        /// </summary>
        private void chkEditorUI_CheckedChanged(object sender, EventArgs e)
        {
            if (chkEditorUI.Checked)
                RaiseMenuEvent(sender, 6, "");
            else
                RaiseMenuEvent(sender, 7, "");

        }

        private void btnLoadSRTMterrain_Click(object sender, EventArgs e)
        {
            RaiseMenuEvent(sender, 8, "");
        }

        private void btnLoadSRTMAerial_Click(object sender, EventArgs e)
        {
            RaiseMenuEvent(sender, 9, "");
        }

        /// <summary>
        /// Sends code 10 with argument "1", the same host code that game and Syvatro events with
        /// code 1 are turned into.
        /// </summary>
        private void btnShowCamera_Click(object sender, EventArgs e)
        {
            RaiseMenuEvent(sender, 10, "1");
        }

        /// <summary>
        /// Returns a speed factor for playback. The joystick is polled each call, and any movement
        /// direction is passed on as a speed change before the current factor for fTime is read
        /// back.
        /// </summary>
        public double getPlayBackSpeed(float fTime)
        {
            int dir = 0;
            // With no playback window open, or once it is closed, playback runs at normal speed, a
            // factor of 1.
            if (_frmPlayBack == null || _frmPlayBack.IsDisposed) return 1.0f;
            if (myJoystick.hasMoved(ref dir))
                _frmPlayBack.SetPlaybackSpeed(dir);
            return _frmPlayBack.GetplaybackSpeed(fTime);
        }
    
        /// <summary>
        /// The cast assumes the playback window raises myMainPlayBackEventArgs, and any other
        /// argument type throws InvalidCastException. Codes 1, 2 and 3 become host codes 11, 13 and
        /// 16; all other codes are ignored.
        /// </summary>
        private void myMainPlayBackEvent(object sender, EventArgs e)
        {
            myMainPlayBackEventArgs e2 = (myMainPlayBackEventArgs)e;

            if (e2.iFunction == 1)
                RaiseMenuEvent(sender, 11, e2.sParams);
            if (e2.iFunction == 2)
                RaiseMenuEvent(sender, 13, e2.sParams);
            if (e2.iFunction == 3)
                RaiseMenuEvent(sender, 16, e2.sParams);
        }

        /// <summary>
        /// iMode is used only when a new playback window is built; if a live one exists it is shown
        /// as it is, and the mode passed now is ignored.
        /// </summary>
        private void LoadPlayBackForm(int iMode)
        {
            if (_frmPlayBack != null)
            {
                if (_frmPlayBack.IsDisposed) _frmPlayBack = null;
            }
            if (_frmPlayBack == null)
            {
                _frmPlayBack = new frmPlayback();
                // The handler is attached only when the window is created, so each window instance
                // holds one subscription.
                _frmPlayBack.myMainPlayBackEvent += new System.EventHandler(this.myMainPlayBackEvent);
                // The joystick is initialised again for each new playback window, before that
                // window's own myInit.
                myJoystick.myInit(false);
                _frmPlayBack.myInit(_sDataFolder, iMode);
            }
            if (!_frmPlayBack.Visible) _frmPlayBack.Show(this);
        }

        private void btnAnimate_Click(object sender, EventArgs e)
        {
            LoadPlayBackForm(1);
        }

        /// <summary>
        /// Only codes 2 and 4 are passed on, as host codes 41 and 44; other track director codes
        /// are ignored.
        /// </summary>
        private void myMainTrackRecordEvent(object sender, EventArgs e)
        {
            myMainTrackRecordEventArgs e2 = (myMainTrackRecordEventArgs)e;

            if (e2.iFunction == 2) // has loaded flythrough details
            {
                RaiseMenuEvent(sender, 41, e2.sParams);
            }
            if (e2.iFunction == 4) // Auto start flight
            {
                RaiseMenuEvent(sender, 44, e2.sParams);
            }

        }

        private void btnDefineCam_Click(object sender, EventArgs e)
        {
            if (_frmTrackDirector != null)
            {
                if (_frmTrackDirector.IsDisposed) _frmTrackDirector = null;
            }
            if (_frmTrackDirector == null)
            {
                _frmTrackDirector = new frmTrackRecord();
                _frmTrackDirector.myInit(_sDataFolder);
                _frmTrackDirector.myMainTrackRecordEvent += new System.EventHandler(this.myMainTrackRecordEvent);
            }
            _frmTrackDirector.Show(this);
            // Code 12 is raised each time the director is shown, including when it was already
            // open.
            RaiseMenuEvent(sender, 12, "");
        }

        /// <summary>
        /// Both panels are hidden first, then the play panel is moved onto the editor panel's place
        /// (from 159,56 to 6,55), so only one column shows. A switch between the radio buttons
        /// fires both CheckedChanged handlers; calling this twice gives the same result.
        /// </summary>
        private void ShowAppropropiatePanel()
        {
            panelEditor.Visible = false;
            panelPlay.Visible = false;
            panelPlay.Location = panelEditor.Location;

            if (radioEditor.Checked)
            {
                panelEditor.Visible = true;
            }
            if (radioPlay.Checked)
            {
                panelPlay.Visible = true;
            }
        }

        /// <summary>
        /// Unlike the other windows, no event handler is attached, so the players window sends
        /// nothing back through this menu.
        /// </summary>
        private void ShowPlayersWindow()
        {
            if (_frmPlayers != null)
            {
                if (_frmPlayers.IsDisposed) _frmPlayers = null;
            }
            if (_frmPlayers == null)
            {
                _frmPlayers = new frmPlayers();
                _frmPlayers.myInit(_sDataFolder);
            }
            _frmPlayers.Show(this);
        }


        /// <summary>
        /// Each test runs in turn and codes that are not listed, such as 13, are ignored; the cast
        /// throws if the game window raises any other argument type.
        /// </summary>
        private void myGameEvent(object sender, EventArgs e)
        {
            myGameEventArgs e2 = (myGameEventArgs)e;

            // Game window codes are mapped to host codes. Codes 4 to 12 shift by 17 (for example 4
            // becomes 21 and 12 becomes 29), while 14 and 15 swap down to 18 and 17. The Syvatro
            // handler uses the same table for the codes the two share, so keep them in step.
            if (e2.iFunction == 1)
                RaiseMenuEvent(sender, 10, e2.sParams);
            // Code 2 is the one mapping that drops the window's argument and sends an empty
            // string.
            if (e2.iFunction == 2)
                RaiseMenuEvent(sender, 19, "");
            if (e2.iFunction == 3)
                RaiseMenuEvent(sender, 20, e2.sParams);
            if (e2.iFunction == 4) RaiseMenuEvent(sender, 21, e2.sParams);
            if (e2.iFunction == 5) RaiseMenuEvent(sender, 22, e2.sParams);
            if (e2.iFunction == 6) RaiseMenuEvent(sender, 23, e2.sParams);
            if (e2.iFunction == 7) RaiseMenuEvent(sender, 24, e2.sParams);
            if (e2.iFunction == 8) RaiseMenuEvent(sender, 25, e2.sParams);
            if (e2.iFunction == 9) RaiseMenuEvent(sender, 26, e2.sParams);
            if (e2.iFunction == 10) RaiseMenuEvent(sender, 27, e2.sParams);
            if (e2.iFunction == 11) RaiseMenuEvent(sender, 28, e2.sParams);
            if (e2.iFunction == 12) RaiseMenuEvent(sender, 29, e2.sParams);
            if (e2.iFunction == 14) RaiseMenuEvent(sender, 18, e2.sParams);
            if (e2.iFunction == 15) RaiseMenuEvent(sender, 17, e2.sParams);
            // Codes 16 to 20 shift by 54, so 16 becomes 70 and 20 becomes 74.
            if (e2.iFunction == 16) RaiseMenuEvent(sender, 70, e2.sParams);
            if (e2.iFunction == 17) RaiseMenuEvent(sender, 71, e2.sParams);
            if (e2.iFunction == 18) RaiseMenuEvent(sender, 72, e2.sParams);
            if (e2.iFunction == 19) RaiseMenuEvent(sender, 73, e2.sParams);
            if (e2.iFunction == 20) RaiseMenuEvent(sender, 74, e2.sParams);

        }

        /// <summary>
        /// Syvatro codes shared with the game window map the same way up to 18, but 19 goes to 99
        /// rather than 73, 2 and 3 go to 92 and 91 rather than 19 and 20, and codes 25 and 28 to 31
        /// are handled here without reaching the host.
        /// </summary>
        private void mySyvaTroEvent(object sender, EventArgs e)
        {
            myGenericEventArgs e2 = (myGenericEventArgs)e;
            
            if (e2.iFunction == 1)
                RaiseMenuEvent(sender, 10, e2.sParams);
            if (e2.iFunction == 4) RaiseMenuEvent(sender, 21, e2.sParams);
            if (e2.iFunction == 5) RaiseMenuEvent(sender, 22, e2.sParams);
            if (e2.iFunction == 6) RaiseMenuEvent(sender, 23, e2.sParams);
            if (e2.iFunction == 7) RaiseMenuEvent(sender, 24, e2.sParams);
            if (e2.iFunction == 8) RaiseMenuEvent(sender, 25, e2.sParams);
            if (e2.iFunction == 9) RaiseMenuEvent(sender, 26, e2.sParams);
            if (e2.iFunction == 10) RaiseMenuEvent(sender, 27, e2.sParams);
            if (e2.iFunction == 11) RaiseMenuEvent(sender, 28, e2.sParams);
            if (e2.iFunction == 12) RaiseMenuEvent(sender, 29, e2.sParams);
                if (e2.iFunction == 14) RaiseMenuEvent(sender, 18, e2.sParams);
                if (e2.iFunction == 15) RaiseMenuEvent(sender, 17, e2.sParams);
                if (e2.iFunction == 16) RaiseMenuEvent(sender, 70, e2.sParams);
                if (e2.iFunction == 17) RaiseMenuEvent(sender, 71, e2.sParams);
                if (e2.iFunction == 18) RaiseMenuEvent(sender, 72, e2.sParams);
                if (e2.iFunction == 19) RaiseMenuEvent(sender, 99, e2.sParams);
                if (e2.iFunction == 21) RaiseMenuEvent(sender, 90, e2.sParams);
                if (e2.iFunction == 3) RaiseMenuEvent(sender, 91, e2.sParams);
                if (e2.iFunction == 2) RaiseMenuEvent(sender, 92, ""); // Launch!
                if (e2.iFunction == 20) RaiseMenuEvent(sender, 93, e2.sParams);
                if (e2.iFunction == 22) RaiseMenuEvent(sender, 94, e2.sParams); // set tid
                if (e2.iFunction == 23) RaiseMenuEvent(sender, 95, e2.sParams); // SET ZMOVE TID Stuff
                if (e2.iFunction == 24) RaiseMenuEvent(sender, 97, e2.sParams); // GPR etc
                // The flight is reset only when a playback window reference exists; otherwise the
                // code has no effect.
                if (e2.iFunction == 25)// reset and redraw flight path
                {
                    if (_frmPlayBack != null)
                        _frmPlayBack.ResetFlight();
                }
                if (e2.iFunction == 26) RaiseMenuEvent(sender, 98, e2.sParams);
            if (e2.iFunction == 27) RaiseMenuEvent(sender, 101, e2.sParams);

            // Codes 28 to 31 drive the borderless stats and legend windows, which are created on
            // first use.
            if (e2.iFunction == 28) // play area stats
            {
                ShowSyvaTroStats(e2.sParams);
            }

            if (e2.iFunction == 29) // speed update
                StatsUpdateMessage(e2.sParams);
            if (e2.iFunction == 30) // reset
            {
                ClearStats();
            }
            if (e2.iFunction == 31) // legend
            {
                ShowSyvaTroLegend(e2.sParams);
            }

        }

        /// <summary>
        /// Builds the stats window as a black, borderless, topmost window. The shown code builds it
        /// only once and never clears the reference, so later calls reuse the same window.
        /// </summary>
        private void CreateSyvatroStatsForm()
        {
                if (_frmSyvaTroStats != null)
                    return;

                _frmSyvaTroStats = new frmSyvatroStats();
                _frmSyvaTroStats.TopMost = true;
                _frmSyvaTroStats.BackColor = System.Drawing.Color.Black;
                _frmSyvaTroStats.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
        }

        /// <summary>
        /// Built the same way as the stats window and kept for the rest of the run in the same
        /// manner.
        /// </summary>
        private void CreateSyvatroLegendForm()
        {
            if (_frmSyvaTroLegend != null)
                return;

            _frmSyvaTroLegend = new frmSyvaTroLegend();
            _frmSyvaTroLegend.TopMost = true;
            _frmSyvaTroLegend.BackColor = System.Drawing.Color.Black;
            _frmSyvaTroLegend.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
        }


        /// <summary>
        /// Creates the stats window if needed, so a reset can arrive before anything was shown.
        /// </summary>
        private void ClearStats()
        {
            CreateSyvatroStatsForm();
            _frmSyvaTroStats.myReset();
        }

        /// <summary>
        /// Only the first comma-separated field is used, as the speed: "42.5,7" refreshes the speed
        /// to 42.5 and ignores the rest.
        /// </summary>
        private void StatsUpdateMessage(string sStats)
        {
            CreateSyvatroStatsForm();

            string[] sData = sStats.Split(',');
            if (sData.Length == 0) return;
            _frmSyvaTroStats.RefreshSpeed(pelritoUtils.ToDouble(sData[0]));
        }

        /// <summary>
        /// "SHOW" is tested first, so a state containing it always shows the window and runs myInit
        /// again, even when it was already visible. "AUTOHIDE" hides the window only when its
        /// _bHideOnFullRest flag is set, and any other text hides it.
        /// </summary>
        private void ShowSyvaTroStats(string sState)
        {
            CreateSyvatroStatsForm();
            if ( sState.Contains("SHOW"))
            {
                if (!_frmSyvaTroStats.Visible)
                    _frmSyvaTroStats.Show();
                _frmSyvaTroStats.myInit(_sDataFolder);
            }

            else if (sState.Contains("AUTOHIDE"))
            {
                if (_frmSyvaTroStats._bHideOnFullRest)
                    _frmSyvaTroStats.Hide();
            }
            else
                _frmSyvaTroStats.Hide();

           
        }

        /// <summary>
        /// A state containing "SHOW" shows the legend and takes the player name from the sixth
        /// character on: "SHOW,PLAYER1" gives "PLAYER1". Any other state hides the legend.
        /// </summary>
        private void ShowSyvaTroLegend(string sState)
        {
            CreateSyvatroLegendForm();
            if (sState.Contains("SHOW"))
            {
                if (!_frmSyvaTroLegend.Visible)
                    _frmSyvaTroLegend.Show();
                _frmSyvaTroLegend.myInit(_sDataFolder);
                string sName =sState.Substring(5);
                _frmSyvaTroLegend.myShow("PlayerName", sName);
            }
            else
                _frmSyvaTroLegend.Hide();
        }


        /// <summary>
        /// The game window's handler is attached before its myInit, so events raised while it
        /// starts are already routed through myGameEvent.
        /// </summary>
        private void ShowInPlayGame()
        {
            if (_frmGame != null)
            {
                if (_frmGame.IsDisposed) _frmGame = null;
            }
            if (_frmGame == null)
            {
                _frmGame = new frmGame();
                _frmGame.myGameEvent += new System.EventHandler(this.myGameEvent);
                _frmGame.myInit(_sDataFolder);
            }
            if (!_frmGame.Visible) _frmGame.Show(this);
        }

        private void ShowInPlaySyvaTro()
        {
            if (_frmSyvatro != null)
            {
                if (_frmSyvatro.IsDisposed) _frmSyvatro = null;
            }
            if (_frmSyvatro == null)
            {
                _frmSyvatro = new frmSyvatro();
                // The window's event is named myTrachmanEvent, but it is routed to mySyvaTroEvent.
                _frmSyvatro.myTrachmanEvent += new System.EventHandler(this.mySyvaTroEvent);
                _frmSyvatro.myInit(_sDataFolder);
            }
            if (!_frmSyvatro.Visible) _frmSyvatro.Show(this);
        }

        /// <summary>
        /// Passes the two track end points straight to the putting window.
        /// </summary>
        public void BuildPuttTrack(float x1, float y1, float z1, float x2, float y2, float z2)
        {
            _frmPutt.BuildPuttTrack(x1, y1, z1, x2, y2, z2);
        }

        public void SetAimPoint(string sPuttDef)
        {
            _frmPutt.SetAimPoint(sPuttDef);
        }

        /// <summary>
        /// Several codes act on the profile window, which ShowInPlayPutt creates alongside the
        /// putting window.
        /// </summary>
        private void myPuttEvent(object sender, EventArgs e)
        {
            myGenericEventArgs e2 = (myGenericEventArgs)e;

            // Code 1 sends the putt definition to the host as code 50, loads it into the profile
            // view, and then sets the putting window's aim point from the same text.
            if (e2.iFunction == 1)
            {
                RaiseMenuEvent(sender, 50, e2.sParams);
                _frmPuttProfile.MyProfileView.myLoad(e2.sParams);
                SetAimPoint(e2.sParams);
            }
            if (e2.iFunction == 2)
                RaiseMenuEvent(sender, 51, e2.sParams);
            // Code 3 opens or reuses the playback window in mode 1 and loads the track described
            // by the argument.
            if (e2.iFunction == 3) // play back Randome path
            {
                LoadPlayBackForm(1);
                _frmPlayBack.ExLoadTrack(e2.sParams);
            }

            if (e2.iFunction == 4) // put profile on off
            {
                // Only the exact string "ON" makes the profile visible; any other text, including
                // "on", hides it.
                _frmPuttProfile.Visible = e2.sParams == "ON";
            }
            if (e2.iFunction == 5)
            {
                ShowProfileSettings();
            }
            if (e2.iFunction == 6) RaiseMenuEvent(sender, 21, e2.sParams);
            if (e2.iFunction == 7) RaiseMenuEvent(sender, 43, e2.sParams);
            if (e2.iFunction == 8) RaiseMenuEvent(sender, 22, e2.sParams);
            if (e2.iFunction == 9) _frmPuttProfile.Hide();

            if (e2.iFunction == 10)
            {
                ShowPuttFlyThroughSettings();
            }
            if (e2.iFunction == 11) _frmPuttProfile.ResetProfile();
            if (e2.iFunction == 12) RaiseMenuEvent(sender, 52, e2.sParams);
            // Codes 14 and 15 parse their argument as a float for the vertical scale and the
            // smoothing.
            if (e2.iFunction == 14) _frmPuttProfile.SetVertScale(pelritoUtils.ToFloat(e2.sParams));
            if (e2.iFunction == 15) _frmPuttProfile.SetSmoothing(pelritoUtils.ToFloat(e2.sParams));
            if (e2.iFunction == 16) RaiseMenuEvent(sender, 81, e2.sParams);
            if (e2.iFunction == 17) RaiseMenuEvent(sender, 82, e2.sParams);

                if (e2.iFunction == 18) RaiseMenuEvent(sender, 53, e2.sParams);
                if (e2.iFunction == 19) RaiseMenuEvent(sender, 54, e2.sParams);
                if (e2.iFunction == 20) RaiseMenuEvent(sender, 55, e2.sParams);
                if (e2.iFunction == 21) SelectProfileGroup(e2.sParams);
                // Code 31 does the same three steps as code 1, but sends host code 100 instead of
                // 50.
                if (e2.iFunction == 31)
                {
                    RaiseMenuEvent(sender, 100, e2.sParams);
                    _frmPuttProfile.MyProfileView.myLoad(e2.sParams);
                    SetAimPoint(e2.sParams);
                }


            if (e2.iFunction == 40) RaiseMenuEvent(sender, 112, e2.sParams);
                if (e2.iFunction == 41) RaiseMenuEvent(sender, 113, e2.sParams);
            if (e2.iFunction == 42) RaiseMenuEvent(sender, 49, e2.sParams);
            if (e2.iFunction == 50) RaiseMenuEvent(sender, 114, e2.sParams);
            if (e2.iFunction == 51) RaiseMenuEvent(sender, 115, e2.sParams);
            if (e2.iFunction == 52) RaiseMenuEvent(sender, 116, e2.sParams);
            if (e2.iFunction == 101) RaiseMenuEvent(sender, 110, e2.sParams);
            if (e2.iFunction == 131) RaiseMenuEvent(sender, 111, e2.sParams);
        }

        /// <summary>
        /// Refreshes the profile view for the given ball index only while the profile window is
        /// visible.
        /// </summary>
        public void RefreshPuttProfile( int iPuttBallInx)
        {
            if (_frmPuttProfile.Visible)
            {
                _frmPuttProfile.MyProfileView.myRefresh(iPuttBallInx);
            }
        }

        /// <summary>
        /// Places the profile strip across the bottom of the primary screen's working area from
        /// three settings. With a 1920 x 1040 area, edge 100, height 200 and bottom 50: top is 1040
        /// - 200 - 50 = 790, left is 100, and width is 1920 - 2 x 100 = 1720.
        /// </summary>
        private void PositionProfileScreen()
        {
            string sPath = _sDataFolder + @"\CourseSettings.TXT";
            int iEdge = pelritoUtils.ToInt(pelritoUtils.GetSetting("PROFILEEDGE", sPath));
            int iHeight = pelritoUtils.ToInt(pelritoUtils.GetSetting("PROFILEHEIGHT", sPath));
            int iBottom = pelritoUtils.ToInt(pelritoUtils.GetSetting("PROFILEBOTTOM", sPath));

            // Manual start position keeps the form from overriding these coordinates when it is
            // first shown.
            _frmPuttProfile.StartPosition = FormStartPosition.Manual;
            _frmPuttProfile.Height = iHeight;
            _frmPuttProfile.Top = Screen.PrimaryScreen.WorkingArea.Height - _frmPuttProfile.Height - iBottom;
            _frmPuttProfile.Left = iEdge;
            _frmPuttProfile.Width = Screen.PrimaryScreen.WorkingArea.Width - iEdge * 2;
            _frmPuttProfile.MakeMeRound();
        }

        private void ShowProfileSettings()
        {
           _frmPuttProfile.ShowProfileSettings();
        }

        private void SelectProfileGroup(string sGroup)
        {
            _frmPuttProfile.SelectProfileGroup(sGroup);
        }

        private void ShowPuttFlyThroughSettings()
        {
            _frmPuttProfile.ShowPuttFlythroughOptions();
        }

        /// <summary>
        /// Code 1 prepares the putt with true; code 2 first re-applies the screen position and then
        /// prepares it with false.
        /// </summary>
        private void myPuttProfileEvent(object sender, EventArgs e)
        {
            myGenericEventArgs e2 = (myGenericEventArgs)e;

            if (e2.iFunction == 1)
                _frmPutt.PreparePutt(true);
            if (e2.iFunction == 2)
            {
                PositionProfileScreen();
                _frmPutt.PreparePutt(false);
            }
        }

        private void ShowInPlayPutt()
        {
            if (_frmPutt != null)
            {
                if (_frmPutt.IsDisposed) _frmPutt = null;
            }
            if (_frmPutt == null)
            {
                _frmPutt = new lnkFullClearAll();
                _frmPutt.myGenericEvent += new System.EventHandler(this.myPuttEvent);
                _frmPutt.myInit(_sDataFolder);
            }
            _frmPutt.Show(this);

            // Unlike the putting window, the profile window gets myInit and its position on every
            // call, not only when it is created, so settings changes are picked up each time the
            // putt button is pressed.
            if (_frmPuttProfile != null)
            {
                if (_frmPuttProfile.IsDisposed) _frmPuttProfile = null;
            }
            if (_frmPuttProfile == null)
            {
                _frmPuttProfile = new frmPuttProfile();
                _frmPuttProfile.myGenericEvent += new System.EventHandler(this.myPuttProfileEvent);
            }
            _frmPuttProfile.myInit(_sDataFolder);
            PositionProfileScreen();
                _frmPuttProfile.Show(this);
        }

        private void radioEditor_CheckedChanged(object sender, EventArgs e)
        {
            ShowAppropropiatePanel();
        }

        private void radioPlay_CheckedChanged(object sender, EventArgs e)
        {
            ShowAppropropiatePanel();
        }

        private void btnDynamicObjects_Click(object sender, EventArgs e)
        {
            // The designer hides this button; a click sends host code 18 with "1".
            RaiseMenuEvent(sender, 18, "1");
        }

        private void btnPlayers_Click(object sender, EventArgs e)
        {
            ShowPlayersWindow();
        }

        private void btnGame_Click(object sender, EventArgs e)
        {
            ShowInPlayGame();
        }

        /// <summary>
        /// Tweak window codes 1 and 2 become host codes 31 and 32; others are ignored.
        /// </summary>
        private void myTweakEvent(object sender, EventArgs e)
        {
            myGenericEventArgs e2 = (myGenericEventArgs)e;

            if (e2.iFunction == 1)
                RaiseMenuEvent(sender, 31, e2.sParams);
            if (e2.iFunction == 2)
                RaiseMenuEvent(sender, 32, e2.sParams);
        }

        private void btnTweak_Click(object sender, EventArgs e)
        {
            if (_frmTweak != null)
            {
                if (_frmTweak.IsDisposed) _frmTweak = null;
            }
            if (_frmTweak == null)
            {
                _frmTweak = new frmTweak();
                _frmTweak.myInit(_sDataFolder);
                _frmTweak.myGenericEvent += new System.EventHandler(this.myTweakEvent);
            }
            _frmTweak.Show(this);

            // Code 30 follows the window being shown and is sent on every click.
            RaiseMenuEvent(sender, 30, "");
        }

        private void btnPutt_Click(object sender, EventArgs e)
        {
            ShowInPlayPutt();
        }

        private void frmMySideMenu_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Saves to the same settings file that myInit restores from, so the menu reopens where
            // it was left.
            pelritoUtils.SaveWindowLocation(this, _sDataFolder + @"\CourseSettings.TXT");
        }

        /// <summary>
        /// Group control codes 1 to 3 become host codes 61 to 63.
        /// </summary>
        private void myGroupControlEvent(object sender, EventArgs e)
        {
            myGenericEventArgs e2 = (myGenericEventArgs)e;
            if (e2.iFunction == 1) RaiseMenuEvent(sender, 61, e2.sParams);
            if (e2.iFunction == 2) RaiseMenuEvent(sender, 62, e2.sParams);
            if (e2.iFunction == 3) RaiseMenuEvent(sender, 63, e2.sParams);
        }

        private void button2_Click(object sender, EventArgs e)
        {
            if (_frmGroupControl != null)
            {
                if (_frmGroupControl.IsDisposed) _frmGroupControl = null;
            }
            if (_frmGroupControl == null)
            {
                _frmGroupControl = new frmGroupFading();
                _frmGroupControl.myGenericEvent += new System.EventHandler(this.myGroupControlEvent);
                // Code 60 is raised only when a new group window is built, so reopening a live
                // window does not ask the host again.
                RaiseMenuEvent(sender, 60, "");
            }
            _frmGroupControl.Show(this);

        }

        /// <summary>
        /// Adds a hole, group and material entry to the group window that button2_Click builds.
        /// </summary>
        public void AddGroupToGroupControl(string sHole, string sGroup, string sMaterial)
        {
                _frmGroupControl.AddGroup(sHole, sGroup, sMaterial);
            }

        /// <summary>
        /// Sends code 80 with an empty argument; nothing else is done here.
        /// </summary>
        private void btnAddPins_Click(object sender, EventArgs e)
        {
            RaiseMenuEvent(sender, 80, "");
        }

        private void btnSyvaTro_Click(object sender, EventArgs e)
        {
            ShowInPlaySyvaTro();
        }

        /// <summary>
        /// Sends code 96 with "ON" or "OFF" to match the box, including the default tick set in
        /// myInit.
        /// </summary>
        private void chkMouseClicks_CheckedChanged(object sender, EventArgs e)
        {
            string sState = "OFF";
            if (chkMouseClicks.Checked) sState = "ON";
            RaiseMenuEvent(sender, 96, sState);
        }
    }
}
