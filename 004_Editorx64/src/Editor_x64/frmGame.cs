using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using pelrito;

namespace Editor_x64
{
    /// <summary>
    /// In-Play game: each control raises the code in its Tag, which the side menu maps to the
    /// host. Players come from PlayerData.GRID, numbered from 0 in list order; points are local
    /// x,y,z, from terrain clicks or typed.
    /// </summary>
    public partial class frmGame : Form
    {
        public event EventHandler myGameEvent;
        List<string> _lstPlayerIDs = new List<string>();

        public frmGame()
        {
            InitializeComponent();
        }

        public void myInit(string sDataFolder)
        {
            _lstPlayerIDs = FillPlayers(sDataFolder, cboPlayer);
            FillHoles(sDataFolder, cboHole);
        }

        /// <summary>
        /// Fills a player list with the short names of PlayerData.GRID; returns the player IDs in
        /// list order.
        /// </summary>
        internal static List<string> FillPlayers(string sDataFolder, ComboBox cboPlayer)
        {
            List<string> lstIDs = frmPlayers.ReadPlayerIDs(sDataFolder);
            cboPlayer.Items.Clear();
            foreach (string sID in lstIDs) cboPlayer.Items.Add(DB.GetPlayerShortName(sID));
            if (cboPlayer.Items.Count > 0) cboPlayer.SelectedIndex = 0;
            return lstIDs;
        }

        /// <summary>
        /// Fills a hole list from HolesAndTees.CSV.
        /// </summary>
        internal static void FillHoles(string sDataFolder, ComboBox cboHole)
        {
            cboHole.Items.Clear();
            foreach (string sLine in TestBedControl.pelritoUtils.ReadAllLines(sDataFolder + @"\..\RAWDATA\LiveData\HolesAndTees.CSV"))
            {
                string[] f = sLine.Split(',');
                if (f.Length > 4 && pelritoUtils.ToInt(f[0]) > 0) cboHole.Items.Add(f[0]);
            }
            if (cboHole.Items.Count > 0) cboHole.SelectedIndex = 0;
        }

        /// <summary>
        /// A terrain click (click mode 3) adds the hit point to the points.
        /// </summary>
        public void AddManualBallLocation(float x, float y, float z)
        {
            if (txtPoints.Text != "" && !txtPoints.Text.EndsWith("\n")) txtPoints.AppendText(Environment.NewLine);
            txtPoints.AppendText(XYZ(x, y, z) + Environment.NewLine);
        }

        /// <summary>
        /// The terrain height the host found for code 14.
        /// </summary>
        public void SetDecreyptedZ(float x, float y, float z)
        {
            lblHeight.Text = string.Format(CultureInfo.InvariantCulture, "Terrain height at {0:0.000},{1:0.000}: {2:0.000}", x, y, z);
        }

        internal static string XYZ(float x, float y, float z)
        {
            return string.Format(CultureInfo.InvariantCulture, "{0:0.000},{1:0.000},{2:0.000}", x, y, z);
        }

        /// <summary>
        /// The points joined with "|" as the host's arc definition takes them.
        /// </summary>
        internal static string PointsDef(string sText)
        {
            return string.Join("|", sText.Split(new char[] { '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries));
        }

        /// <summary>
        /// The sParams of the codes that the game and Syvatro windows share, in the format of the
        /// host function each reaches: player arcs count from 0, ball, billboard and arc-colour
        /// nodes from 1. The value box goes as a number, an empty box as 0.
        /// </summary>
        internal static string GameParams(int iCode, bool bOn, int iPlayer, string sShortName, string sPoints, string sValue, Color c, string sHole)
        {
            sValue = pelritoUtils.ToDouble(sValue).ToString(CultureInfo.InvariantCulture);
            string[] last = sPoints.Substring(sPoints.LastIndexOf('|') + 1).Split(',');
            string sXY = last.Length > 1 ? last[0] + "," + last[1] : "0,0";
            string sNode = (iPlayer + 1).ToString();
            switch (iCode)
            {
                case 1: return sHole;
                case 3: return (bOn ? "ON," : "OFF,") + iPlayer;
                case 4: case 5: return sNode + (bOn ? ",ON" : ",OFF");
                case 7: return iPlayer + "=" + sPoints;
                case 8: return iPlayer + "," + sShortName + "," + sXY;
                case 10: return sNode + (bOn ? ",True" : ",False");
                case 11: case 16: case 20: return sValue;
                case 14: return sXY;
                case 15: case 17: return iPlayer + "," + sValue;
                case 18: case 19: return sNode + "," + c.ToArgb();
            }
            return "";
        }

        private void GameControl_Click(object sender, EventArgs e)
        {
            RaiseGameCode((Control)sender, false);
        }

        private void GameControl_CheckedChanged(object sender, EventArgs e)
        {
            RaiseGameCode((Control)sender, ((CheckBox)sender).Checked);
        }

        private void RaiseGameCode(Control c, bool bOn)
        {
            int iCode = pelritoUtils.ToInt(c.Tag);
            int iPlayer = cboPlayer.SelectedIndex;
            string sShortName = iPlayer < 0 ? "" : DB.GetPlayerShortName(_lstPlayerIDs[iPlayer]);
            RaiseGameEvent(iCode, GameParams(iCode, bOn, iPlayer, sShortName, PointsDef(txtPoints.Text), txtValue.Text, pnlColor.BackColor, cboHole.Text));
        }

        private void pnlColor_Click(object sender, EventArgs e)
        {
            PickColour(pnlColor);
        }

        internal static void PickColour(Panel pnl)
        {
            ColorDialog dlg = new ColorDialog();
            dlg.Color = pnl.BackColor;
            if (dlg.ShowDialog() == DialogResult.OK) pnl.BackColor = dlg.Color;
        }

        private void RaiseGameEvent(int iFunc, string sParam)
        {
            if (myGameEvent != null)
                myGameEvent(this, new myGameEventArgs { iFunction = iFunc, sParams = sParam });
        }
    }
}
