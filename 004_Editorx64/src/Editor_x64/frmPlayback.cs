using System;
using System.Globalization;
using System.IO;
using System.Windows.Forms;

namespace Editor_x64
{
    /// <summary>
    /// Animate fly-through: lists the course's data\Tracks; code 1 loads a fly-through, 2 a shot,
    /// 3 plays from a start time. The engine asks GetplaybackSpeed each frame while a track plays.
    /// </summary>
    public partial class frmPlayback : Form
    {
        public event EventHandler myMainPlayBackEvent;
        string _sTracksFolder = "";

        public frmPlayback()
        {
            InitializeComponent();
        }

        public void myInit(string sDataFolder, int iMode)
        {
            _sTracksFolder = sDataFolder + @"\Tracks";
            lstTracks.Items.Clear();
            if (Directory.Exists(_sTracksFolder))
            {
                foreach (string sFile in Directory.GetFiles(_sTracksFolder, "*.track"))
                    lstTracks.Items.Add(Path.GetFileName(sFile));
            }
            if (lstTracks.Items.Count > 0) lstTracks.SelectedIndex = 0;
        }

        private void RaisePlayBackEvent(int iFunc, string sParam)
        {
            if (myMainPlayBackEvent != null)
                myMainPlayBackEvent(this, new myMainPlayBackEventArgs { iFunction = iFunc, sParams = sParam });
        }

        private void btnLoadFlyThrough_Click(object sender, EventArgs e)
        {
            if (lstTracks.SelectedItem == null) return;
            RaisePlayBackEvent(1, _sTracksFolder + @"\" + lstTracks.SelectedItem.ToString());
        }

        /// <summary>
        /// The host writes the shot's AnimateShot.track to IDE_WORLD\Data\Tracks, which the sample
        /// course links to its own data\Tracks.
        /// </summary>
        private void btnLoadShot_Click(object sender, EventArgs e)
        {
            RaisePlayBackEvent(2, _sTracksFolder + @"\AnimateShot.track");
        }

        private void btnPlay_Click(object sender, EventArgs e)
        {
            RaisePlayBackEvent(3, numStartTime.Value.ToString(CultureInfo.InvariantCulture));
        }

        /// <summary>
        /// The speed factor the track plays at; fTime is the track's current time.
        /// </summary>
        public double GetplaybackSpeed(float fTime)
        {
            lblTime.Text = "Time: " + fTime.ToString("0.00", CultureInfo.InvariantCulture);
            return (double)numSpeed.Value;
        }

        /// <summary>
        /// Nudges the speed one step down (iDir -1) or up (iDir 1).
        /// </summary>
        public void SetPlaybackSpeed(int iDir)
        {
            decimal dNew = numSpeed.Value + iDir * numSpeed.Increment;
            numSpeed.Value = Math.Max(numSpeed.Minimum, Math.Min(numSpeed.Maximum, dNew));
        }

        /// <summary>
        /// Loads the named track of data\Tracks as a fly-through.
        /// </summary>
        public void ExLoadTrack(string sTrack)
        {
            lstTracks.SelectedItem = sTrack;
            RaisePlayBackEvent(1, _sTracksFolder + @"\" + sTrack);
        }

        public void ResetFlight()
        {
            RaisePlayBackEvent(3, "0");
        }
    }
}
