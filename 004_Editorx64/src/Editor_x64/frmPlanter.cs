using System;
using System.IO;
using System.Windows.Forms;

namespace Editor_x64
{
    /// <summary>
    /// Tree placement: the tree node, scale and rotation that each terrain click plants.
    /// </summary>
    public partial class frmPlanter : Form
    {
        public frmPlanter()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Lists the node files of data\ModelLibraries\nodes by name without .node.
        /// </summary>
        public void myInit(string sDataFolder)
        {
            lstTrees.Items.Clear();
            string sFolder = sDataFolder + @"\ModelLibraries\nodes";
            if (Directory.Exists(sFolder))
            {
                foreach (string sFile in Directory.GetFiles(sFolder, "*.node"))
                    lstTrees.Items.Add(Path.GetFileNameWithoutExtension(sFile));
            }
            if (lstTrees.Items.Count > 0) lstTrees.SelectedIndex = 0;
        }

        /// <summary>
        /// The chosen tree node, its scale and its rotation in degrees.
        /// </summary>
        public void GetTreeParamaters(ref string sNODE, ref double dScale, ref double dRot)
        {
            sNODE = lstTrees.SelectedItem == null ? "" : lstTrees.SelectedItem.ToString();
            dScale = (double)numScale.Value;
            dRot = (double)numRotation.Value;
        }
    }
}
