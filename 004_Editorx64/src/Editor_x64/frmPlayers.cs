using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;

namespace Editor_x64
{
    /// <summary>
    /// Lists the players of RAWDATA\LiveData\PlayerData.GRID with their short names from DB.
    /// </summary>
    public partial class frmPlayers : Form
    {
        public frmPlayers()
        {
            InitializeComponent();
        }

        public void myInit(string sDataFolder)
        {
            lstPlayers.Items.Clear();
            foreach (string sID in ReadPlayerIDs(sDataFolder))
                lstPlayers.Items.Add(sID + "\t" + DB.GetPlayerShortName(sID));
        }

        /// <summary>
        /// The first field of each PlayerData.GRID line; a missing file gives none. The In-Play
        /// windows number players by their place in this list, from 0.
        /// </summary>
        internal static List<string> ReadPlayerIDs(string sDataFolder)
        {
            List<string> lstIDs = new List<string>();
            foreach (string sLine in TestBedControl.pelritoUtils.ReadAllLines(sDataFolder + @"\..\RAWDATA\LiveData\PlayerData.GRID"))
            {
                string sID = sLine.Split(',')[0].Trim();
                if (sID != "") lstIDs.Add(sID);
            }
            return lstIDs;
        }
    }
}
