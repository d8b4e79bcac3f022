/*
 * Fills a putting form from disk and turns each control's action into an event for the host.
 * myInit lists the *.putlib groups, the players and the numbered hole folders, and
 * cboHole_SelectedIndexChanged refills both putt lists from the chosen hole's CSV files. Each
 * click, check or value change reads the control's Tag as an integer code, PuttParams builds that
 * code's parameter string from the current selections, and RaisePuttEvent sends the pair through
 * myGenericEvent. The putt last sent under code 1 or 31 is kept in _sPuttDef, where the start and
 * end point codes read it. myInit has to run first, since every later step reads the folder paths
 * and player IDs it sets.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using pelrito;

namespace Editor_x64
{
    /// <summary>
    /// The putting window. Putts are the CSV files of RAWDATA\LiveData\putts\Hole &lt;n&gt;, one
    /// "x,y,z" point a line in ground units, sent as one definition joined with "|". Each control
    /// raises the code in its Tag, which the side menu maps to the host or the profile window.
    /// </summary>
    public partial class lnkFullClearAll : Form
    {
        /// <summary>
        /// Single outlet for every code: RaisePuttEvent sends each code and parameter string
        /// through it, and nothing goes out while no handler is attached.
        /// </summary>
        public event EventHandler myGenericEvent;
        string _sDataFolder = "";
        string _sPuttsFolder = "";
        /// <summary>
        /// Empty until a code 1 or 31 is raised; while it is empty, PreparePutt sends nothing and
        /// PuttXY answers "0,0".
        /// </summary>
        string _sPuttDef = "";
        /// <summary>
        /// Player IDs in the same order as cboPlayer's items, so code 7 looks a name up by the
        /// combo's SelectedIndex.
        /// </summary>
        List<string> _lstPlayerIDs = new List<string>();

        public lnkFullClearAll()
        {
            InitializeComponent();
        }

        public void myInit(string sDataFolder)
        {
            _sDataFolder = sDataFolder;
            // One level above the data folder: a data folder Course\data gives
            // Course\RAWDATA\LiveData\putts.
            _sPuttsFolder = sDataFolder + @"\..\RAWDATA\LiveData\putts";
            _lstPlayerIDs = frmGame.FillPlayers(sDataFolder, cboPlayer);
            cboGroup.Items.Clear();
            foreach (string sLib in Directory.GetFiles(sDataFolder, "*.putlib"))
                cboGroup.Items.Add(Path.GetFileNameWithoutExtension(pelritoUtils.NativePath(sLib)));
            if (cboGroup.Items.Count > 0) cboGroup.SelectedIndex = 0;
            cboHole.Items.Clear();
            if (Directory.Exists(_sPuttsFolder))
            {
                // Substring(5) drops "Hole " and the rest is sorted as a number, so Hole 10 comes
                // after Hole 2 rather than after Hole 1. Only the number text is kept, and
                // PuttDefinition and cboHole_SelectedIndexChanged put "Hole " back in front of it.
                foreach (string sDir in Directory.GetDirectories(_sPuttsFolder, "Hole *").OrderBy(s => pelritoUtils.ToInt(Path.GetFileName(pelritoUtils.NativePath(s)).Substring(5))))
                    cboHole.Items.Add(Path.GetFileName(pelritoUtils.NativePath(sDir)).Substring(5));
            }
            // Choosing the hole sends it to the host as the putt hole number (code 42).
            if (cboHole.Items.Count > 0) cboHole.SelectedIndex = 0;
        }

        /// <summary>
        /// Re-sends the current putt, hidden (code 1) or shown (code 31), as when the profile
        /// window's options are saved.
        /// </summary>
        public void PreparePutt(bool bHide)
        {
            // Resends the stored definition, not the list's current selection, so a putt that was
            // picked but never raised under code 1 or 31 is not sent.
            if (_sPuttDef != "") RaisePuttEvent(bHide ? 1 : 31, _sPuttDef);
        }

        /// <summary>
        /// The local start and end of the putt track the host laid out.
        /// </summary>
        public void BuildPuttTrack(float x1, float y1, float z1, float x2, float y2, float z2)
        {
            lblTrack.Text = "Putt track: " + frmGame.XYZ(x1, y1, z1) + " to " + frmGame.XYZ(x2, y2, z2) + " (" +
                pelritoUtils.GetDist3d(x1, y1, z1, x2, y2, z2).ToString("0.00", CultureInfo.InvariantCulture) + " m)";
        }

        /// <summary>
        /// The aim point of a putt: from its first point along the heading to its second point,
        /// as far as the putt's end lies from its start, in ground units.
        /// </summary>
        public void SetAimPoint(string sPuttDef)
        {
            // RemoveEmptyEntries drops empty pieces, so a blank line joined into the definition
            // does not count as a point; with fewer than two points the aim text is left as it
            // was.
            string[] pts = sPuttDef.Split(new char[] { '|' }, StringSplitOptions.RemoveEmptyEntries);
            if (pts.Length < 2) return;
            double x1 = pelritoUtils.ToDouble(pts[0].Split(',')[0]), y1 = pelritoUtils.ToDouble(pts[0].Split(',')[1]);
            double x2 = pelritoUtils.ToDouble(pts[1].Split(',')[0]), y2 = pelritoUtils.ToDouble(pts[1].Split(',')[1]);
            double xe = pelritoUtils.ToDouble(pts[pts.Length - 1].Split(',')[0]), ye = pelritoUtils.ToDouble(pts[pts.Length - 1].Split(',')[1]);
            double dAimX = 0, dAimY = 0;
            // The start is point 0, the heading runs from point 0 to point 1, and the length is
            // the straight start-to-end distance; only x and y are read. For 0,0|1,0|3,4 the
            // distance 5 is laid from 0,0 along the heading toward 1,0.
            pelritoUtils.BrgDistCalc2D(x1, y1, pelritoUtils.GetBearing(x1, y1, x2, y2), pelritoUtils.GetDist(x1, y1, xe, ye), ref dAimX, ref dAimY);
            // Invariant culture keeps the decimal point a dot, so the comma only separates x from
            // y; codes 16 and 17 send this text unchanged.
            txtAimPoint.Text = string.Format(CultureInfo.InvariantCulture, "{0:0.000},{1:0.000}", dAimX, dAimY);
        }

        private string PuttDefinition(object oFile)
        {
            if (oFile == null) return "";
            return string.Join("|", File.ReadAllLines(_sPuttsFolder + @"\Hole " + cboHole.Text + @"\" + oFile));
        }

        /// <summary>
        /// "x,y" of the current putt's first or last point.
        /// </summary>
        private string PuttXY(bool bLast)
        {
            string[] pts = _sPuttDef.Split(new char[] { '|' }, StringSplitOptions.RemoveEmptyEntries);
            if (pts.Length == 0) return "0,0";
            string[] f = pts[bLast ? pts.Length - 1 : 0].Split(',');
            return f[0] + "," + f[1];
        }

        private string PuttParams(Control c, int iCode, bool bOn)
        {
            string sHole = cboHole.Text;
            string sOnOff = bOn ? "ON" : "OFF";
            string sNum = "";
            if (c is NumericUpDown) sNum = ((NumericUpDown)c).Value.ToString(CultureInfo.InvariantCulture);
            switch (iCode)
            {
                // The only place _sPuttDef changes: codes 1 and 31 read lstPutts and keep the
                // result, while 101 and 131 read cboPutt2 and keep nothing.
                case 1: case 31: _sPuttDef = PuttDefinition(lstPutts.SelectedItem); return _sPuttDef;
                case 101: case 131: return PuttDefinition(cboPutt2.SelectedItem);
                case 2: case 4: case 40: case 51: return sOnOff;
                case 3:
                    string[] sTracks = Directory.GetFiles(_sDataFolder + @"\Tracks", "*.track");
                    return sTracks.Length == 0 ? "" : Path.GetFileName(pelritoUtils.NativePath(sTracks[new Random().Next(sTracks.Length)]));
                case 6: return "0," + sOnOff;
                // The player index is zero-based here but one-based in code 8; the putt's start
                // x,y goes last.
                case 7: return cboPlayer.SelectedIndex + "," + DB.GetPlayerShortName(_lstPlayerIDs[cboPlayer.SelectedIndex]) + "," + PuttXY(false);
                case 8: return (cboPlayer.SelectedIndex + 1) + "," + sOnOff;
                case 12: case 14: case 15: return sNum;
                case 16: return bOn ? txtAimPoint.Text : "";
                case 17: return bOn && txtAimPoint.Text != "" ? PuttXY(false) + "|" + txtAimPoint.Text : "";
                // btnAllFlags sends empty; other controls send the hole, the end x,y and 0, so
                // hole 5 ending at 12.3,4.5 gives "5,12.3,4.5,0".
                case 20: return c == btnAllFlags ? "" : sHole + "," + PuttXY(true) + ",0";
                case 21: return cboGroup.Text;
                case 41: return sHole + ",PIN";
                case 42: return sHole;
                case 50: return sHole + "," + nudCamHeight.Value.ToString(CultureInfo.InvariantCulture);
                case 52: return sHole + "," + nudMarkerShift.Value.ToString(CultureInfo.InvariantCulture);
            }
            return "";
        }

        private void RaisePuttCode(Control c, bool bOn)
        {
            int iCode = pelritoUtils.ToInt(c.Tag);
            RaisePuttEvent(iCode, PuttParams(c, iCode, bOn));
        }

        private void PuttControl_Click(object sender, EventArgs e)
        {
            RaisePuttCode((Control)sender, false);
        }

        private void PuttControl_CheckedChanged(object sender, EventArgs e)
        {
            RaisePuttCode((Control)sender, ((CheckBox)sender).Checked);
        }

        private void PuttControl_ValueChanged(object sender, EventArgs e)
        {
            RaisePuttCode((Control)sender, false);
        }

        private void cboHole_SelectedIndexChanged(object sender, EventArgs e)
        {
            lstPutts.Items.Clear();
            cboPutt2.Items.Clear();
            foreach (string sFile in Directory.GetFiles(_sPuttsFolder + @"\Hole " + cboHole.Text, "*.csv").OrderBy(s => s))
            {
                lstPutts.Items.Add(Path.GetFileName(pelritoUtils.NativePath(sFile)));
                cboPutt2.Items.Add(Path.GetFileName(pelritoUtils.NativePath(sFile)));
            }
            if (lstPutts.Items.Count > 0) lstPutts.SelectedIndex = 0;
            // With two or more files the two lists start on different putts: the first one in
            // lstPutts, the last one in cboPutt2.
            if (cboPutt2.Items.Count > 0) cboPutt2.SelectedIndex = cboPutt2.Items.Count - 1;
            // Raised after both lists are refilled, with cboHole's own Tag as the code.
            RaisePuttCode(cboHole, false);
        }

        private void RaisePuttEvent(int iFunc, string sParam)
        {
            if (myGenericEvent != null)
                myGenericEvent(this, new myGenericEventArgs { iFunction = iFunc, sParams = sParam });
        }
    }
}
