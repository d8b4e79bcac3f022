using System;
using System.Globalization;
using System.Windows.Forms;

namespace Editor_x64
{
    /// <summary>
    /// Overlay of the Syvatro shot: ball speed (mph, as ctlSyvaTro gives it), carry and height
    /// (metres, as the engine measures them).
    /// </summary>
    public partial class frmSyvatroStats : Form
    {
        /// <summary>
        /// When set, the "AUTOHIDE" state hides the overlay once the ball is at rest.
        /// </summary>
        public bool _bHideOnFullRest = false;

        public frmSyvatroStats()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Puts the overlay where CourseSettings.TXT holds it (frmSyvatroStats_LEFT/_TOP).
        /// </summary>
        public void myInit(string sDataFolder)
        {
            pelrito.pelritoUtils.RestoreWindowLocation(this, sDataFolder + @"\CourseSettings.TXT");
        }

        public void myReset()
        {
            lblSpeed.Text = "Speed -";
            lblCarry.Text = "Carry -";
            lblHeight.Text = "Height -";
        }

        public void RefreshSpeed(double dSpeed)
        {
            lblSpeed.Text = "Speed " + dSpeed.ToString("0", CultureInfo.InvariantCulture) + " mph";
        }

        public void myRefresh(double dCarry, double dHeight)
        {
            lblCarry.Text = "Carry " + dCarry.ToString("0.0", CultureInfo.InvariantCulture) + " m";
            lblHeight.Text = "Height " + dHeight.ToString("0.0", CultureInfo.InvariantCulture) + " m";
        }

        private void chkHideOnRest_CheckedChanged(object sender, EventArgs e)
        {
            _bHideOnFullRest = chkHideOnRest.Checked;
        }
    }
}
