using System;
using System.Windows.Forms;

namespace Editor_x64
{
    /// <summary>
    /// Broadcast animation: the groups the host finds under the world's Broadcast node, listed as
    /// "group,subgroup"; code 1 fades the selected one in, 2 out, 3 resets all.
    /// </summary>
    public partial class frmGroupFading : Form
    {
        public event EventHandler myGenericEvent;

        public frmGroupFading()
        {
            InitializeComponent();
        }

        /// <summary>
        /// The host hands each Broadcast group and subgroup in; the material is not used.
        /// </summary>
        public void AddGroup(string sGroup, string sSubGroup, string sMaterial)
        {
            lstGroups.Items.Add(sGroup + "," + sSubGroup);
            if (lstGroups.SelectedIndex < 0) lstGroups.SelectedIndex = 0;
        }

        private void GroupControl_Click(object sender, EventArgs e)
        {
            int iCode = pelrito.pelritoUtils.ToInt(((Control)sender).Tag);
            string sGroup = iCode == 3 || lstGroups.SelectedItem == null ? "" : lstGroups.SelectedItem.ToString();
            if (myGenericEvent != null)
                myGenericEvent(this, new myGenericEventArgs { iFunction = iCode, sParams = sGroup });
        }
    }
}
