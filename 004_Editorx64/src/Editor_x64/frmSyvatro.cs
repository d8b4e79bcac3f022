using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using pelrito;

namespace Editor_x64
{
    /// <summary>
    /// In-Play Syvatro. It meets ctlSyvaTro in the course's data\SyvaTro folder: ctlSyvaTro writes
    /// each trajectory as "&lt;n&gt;[letter].TXT" (first line "i,t,x,y,z|…" in local units, second
    /// line the ball speed in mph), and reads the Instruction.TXT this window writes ("CARRY:",
    /// "PLAY:", "INIT"). Each control raises the code in its Tag, which the side menu maps.
    /// </summary>
    public partial class frmSyvatro : Form
    {
        public event EventHandler myTrachmanEvent;
        string _sSyvaTroFolder = "";
        List<string> _lstPlayerIDs = new List<string>();
        Dictionary<string, DateTime> _dicSent = new Dictionary<string, DateTime>();

        public frmSyvatro()
        {
            InitializeComponent();
        }

        public void myInit(string sDataFolder)
        {
            _sSyvaTroFolder = sDataFolder + @"\SyvaTro";
            _lstPlayerIDs = frmGame.FillPlayers(sDataFolder, cboPlayer);
            frmGame.FillHoles(sDataFolder, cboHole);
            btnRefresh_Click(null, null);
        }

        /// <summary>
        /// A terrain click (click mode 13) gives the point for the target, start and ball.
        /// </summary>
        public void AddManualBallLocation(float x, float y, float z)
        {
            txtPoint.Text = frmGame.XYZ(x, y, z);
        }

        /// <summary>
        /// The carry the engine measured, in metres: shown here and handed to ctlSyvaTro.
        /// </summary>
        public void SendCarryDistBack(double dCarry)
        {
            string sCarry = dCarry.ToString("0.00", CultureInfo.InvariantCulture);
            lblCarry.Text = "Carry: " + sCarry + " m";
            WriteInstruction("CARRY:" + sCarry);
        }

        private void WriteInstruction(string sInstruction)
        {
            File.WriteAllText(_sSyvaTroFolder + @"\Instruction.TXT", sInstruction);
        }

        /// <summary>
        /// The trajectory files ctlSyvaTro wrote, in the order it wrote them.
        /// </summary>
        private List<string> TrajectoryFiles()
        {
            if (!Directory.Exists(_sSyvaTroFolder)) return new List<string>();
            return Directory.GetFiles(_sSyvaTroFolder, "*.TXT").Select(s => Path.GetFileName(pelritoUtils.NativePath(s)))
                .Where(s => Regex.IsMatch(s, @"^\d+[A-Z]?\.TXT$", RegexOptions.IgnoreCase))
                .OrderBy(s => pelritoUtils.ToInt(Regex.Match(s, @"^\d+").Value)).ThenBy(s => s).ToList();
        }

        private string[] TrajectoryLines(string sFile)
        {
            return File.ReadAllLines(_sSyvaTroFolder + @"\" + sFile);
        }

        /// <summary>
        /// Code 21: "arc=&lt;first line&gt;"; the arc is 0 for "&lt;n&gt;.TXT" and the letter's
        /// place for the others (B is 1, C is 2).
        /// </summary>
        private void SendTrajectory(string sFile)
        {
            string sLetter = Regex.Match(sFile, @"^\d+([A-Z]?)\.", RegexOptions.IgnoreCase).Groups[1].Value.ToUpper();
            int iArc = sLetter == "" ? 0 : sLetter[0] - 'A';
            _dicSent[sFile] = File.GetLastWriteTime(_sSyvaTroFolder + @"\" + sFile);
            RaiseSyvaTroEvent(21, iArc + "=" + TrajectoryLines(sFile)[0]);
        }

        private string SelectedTrajectory()
        {
            return lstTraj.SelectedItem == null ? "" : lstTraj.SelectedItem.ToString();
        }

        private string SyvaTroParams(Control c, int iCode, bool bOn)
        {
            switch (iCode)
            {
                case 3: return (bOn ? "ON," : "OFF,") + "0";
                case 19: return nudArc.Value + "," + pnlColor.BackColor.ToArgb();
                case 24: case 26: return bOn ? "ON," + txtPoint.Text : "OFF";
                case 27: return bOn ? "PRO" : "STANDARD";
                case 28: return c == btnAutoHide ? "AUTOHIDE" : (bOn ? "SHOW" : "HIDE");
                case 29: return SelectedTrajectory() == "" ? "" : TrajectoryLines(SelectedTrajectory())[1];
                case 31: return bOn ? "SHOW," + cboPlayer.Text : "HIDE";
                case 2: case 22: case 23: case 25: case 30: return "";
            }
            string sPoints = txtPoint.Text;
            if (iCode == 7 && SelectedTrajectory() != "")
                sPoints = string.Join("|", TrajectoryLines(SelectedTrajectory())[0].Split('|').Select(s => string.Join(",", s.Split(',').Skip(2))));
            int iPlayer = cboPlayer.SelectedIndex;
            string sShortName = iPlayer < 0 ? "" : DB.GetPlayerShortName(_lstPlayerIDs[iPlayer]);
            return frmGame.GameParams(iCode, bOn, iPlayer, sShortName, sPoints, txtValue.Text, pnlColor.BackColor, cboHole.Text);
        }

        private void RaiseSyvaTroCode(Control c, bool bOn)
        {
            int iCode = pelritoUtils.ToInt(c.Tag);
            if (iCode == 21)
            {
                if (SelectedTrajectory() != "") SendTrajectory(SelectedTrajectory());
                return;
            }
            RaiseSyvaTroEvent(iCode, SyvaTroParams(c, iCode, bOn));
        }

        private void SyvaTroControl_Click(object sender, EventArgs e)
        {
            RaiseSyvaTroCode((Control)sender, false);
        }

        private void SyvaTroControl_CheckedChanged(object sender, EventArgs e)
        {
            RaiseSyvaTroCode((Control)sender, ((CheckBox)sender).Checked);
        }

        private void btnRefresh_Click(object sender, EventArgs e)
        {
            lstTraj.Items.Clear();
            foreach (string sFile in TrajectoryFiles()) lstTraj.Items.Add(sFile);
            if (lstTraj.Items.Count > 0) lstTraj.SelectedIndex = lstTraj.Items.Count - 1;
            lstHistory.Items.Clear();
            string sHistory = _sSyvaTroFolder + @"\History\" + pelritoUtils.GetSetting("ACTIVEHOLE", _sSyvaTroFolder + @"\SyvaTro.TXT");
            if (Directory.Exists(sHistory))
            {
                foreach (string sFile in Directory.GetFiles(sHistory).Where(s => s.EndsWith(".history")))
                    lstHistory.Items.Add(Path.GetFileName(pelritoUtils.NativePath(sFile)));
            }
        }

        /// <summary>
        /// While live, each trajectory file that is new or rewritten since it was last sent goes
        /// out in order, so the pipes grow as ctlSyvaTro writes.
        /// </summary>
        private void timerLive_Tick(object sender, EventArgs e)
        {
            foreach (string sFile in TrajectoryFiles())
            {
                DateTime dtSent;
                if (!_dicSent.TryGetValue(sFile, out dtSent) || dtSent != File.GetLastWriteTime(_sSyvaTroFolder + @"\" + sFile))
                    SendTrajectory(sFile);
            }
        }

        private void chkLive_CheckedChanged(object sender, EventArgs e)
        {
            timerLive.Enabled = chkLive.Checked;
        }

        private void btnReplay_Click(object sender, EventArgs e)
        {
            if (lstHistory.SelectedItem != null) WriteInstruction("PLAY:" + lstHistory.SelectedItem);
        }

        private void btnInitListener_Click(object sender, EventArgs e)
        {
            WriteInstruction("INIT");
        }

        private void pnlColor_Click(object sender, EventArgs e)
        {
            frmGame.PickColour(pnlColor);
        }

        private void RaiseSyvaTroEvent(int iFunc, string sParam)
        {
            if (myTrachmanEvent != null)
                myTrachmanEvent(this, new myGenericEventArgs { iFunction = iFunc, sParams = sParam });
        }
    }
}
