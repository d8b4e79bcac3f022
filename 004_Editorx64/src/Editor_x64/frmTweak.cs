/*
 * Fills the text boxes from SetNodeForTweak and hands button clicks to the owner through
 * myGenericEvent. The position sent is whatever the X, Y and Z boxes hold when clicked, edited or
 * not.
 */
using System;
using System.Globalization;
using System.Windows.Forms;

namespace Editor_x64
{
    /// <summary>
    /// Node tweak: shows the node a terrain click hit; Move sends code 1 "name,x,y,z", Drop to
    /// ground sends code 2 with the name.
    /// </summary>
    public partial class frmTweak : Form
    {
        public event EventHandler myGenericEvent;

        public frmTweak()
        {
            InitializeComponent();
        }

        public void myInit(string sDataFolder)
        {
        }

        /// <summary>
        /// Writes each value with a dot separator and three decimals whatever the locale, e.g. 1.5f
        /// becomes "1.500", so no locale comma enters the comma-joined Move message.
        /// </summary>
        public void SetNodeForTweak(string sName, float fX, float fY, float fZ, float fScale)
        {
            txtName.Text = sName;
            txtX.Text = fX.ToString("0.000", CultureInfo.InvariantCulture);
            txtY.Text = fY.ToString("0.000", CultureInfo.InvariantCulture);
            txtZ.Text = fZ.ToString("0.000", CultureInfo.InvariantCulture);
            txtScale.Text = fScale.ToString("0.000", CultureInfo.InvariantCulture);
        }

        private void RaiseGenericEvent(int iFunc, string sParam)
        {
            // With no subscriber, clicks do nothing.
            if (myGenericEvent != null)
                myGenericEvent(this, new myGenericEventArgs { iFunction = iFunc, sParams = sParam });
        }

        private void btnMove_Click(object sender, EventArgs e)
        {
            // X, Y and Z go out unparsed; name and scale boxes are read-only, so only position is
            // editable.
            RaiseGenericEvent(1, txtName.Text + "," + txtX.Text + "," + txtY.Text + "," + txtZ.Text);
        }

        private void btnDrop_Click(object sender, EventArgs e)
        {
            RaiseGenericEvent(2, txtName.Text);
        }
    }
}
