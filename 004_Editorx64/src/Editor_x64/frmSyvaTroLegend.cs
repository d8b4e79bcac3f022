using System;
using System.Windows.Forms;

namespace Editor_x64
{
    /// <summary>
    /// Overlay naming the player whose Syvatro shot is shown.
    /// </summary>
    public partial class frmSyvaTroLegend : Form
    {
        public frmSyvaTroLegend()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Puts the overlay where CourseSettings.TXT holds it (frmSyvaTroLegend_LEFT/_TOP).
        /// </summary>
        public void myInit(string sDataFolder)
        {
            pelrito.pelritoUtils.RestoreWindowLocation(this, sDataFolder + @"\CourseSettings.TXT");
        }

        /// <summary>
        /// Shows a value of the legend; "PlayerName" is the one it has.
        /// </summary>
        public void myShow(string sField, string sValue)
        {
            if (sField == "PlayerName") lblPlayerName.Text = sValue;
        }
    }
}
