using System;
using System.Globalization;
using System.Windows.Forms;

namespace Editor_x64
{
    /// <summary>
    /// Fly-through director: camera key frames (timeline 1) and focal points (timeline 2) from
    /// terrain clicks, saved as a .track into the course's data\Tracks.
    /// </summary>
    public partial class frmTrackRecord : Form
    {
        public event EventHandler myMainTrackRecordEvent;
        string _sDataFolder = "";

        public frmTrackRecord()
        {
            InitializeComponent();
        }

        public void myInit(string sDataFolder)
        {
            _sDataFolder = sDataFolder;
            MyTimeLine1.myInit(1, sDataFolder + @"\..");
            MyTimeLine2.myInit(2, sDataFolder + @"\..");
        }

        private void RaiseTrackRecordEvent(int iFunc, string sParam)
        {
            if (myMainTrackRecordEvent != null)
                myMainTrackRecordEvent(this, new myMainTrackRecordEventArgs { iFunction = iFunc, sParams = sParam });
        }

        /// <summary>
        /// Appends x,y,z to timeline iType (1 camera location, 2 focal point); a focal point also
        /// moves the focal target there and shows it (code 2: "x,y,z,time,index,1").
        /// </summary>
        public void AddTrackPoint(int iType, float x, float y, float z, bool bSmooth)
        {
            string sXYZ = x.ToString("0.000", CultureInfo.InvariantCulture) + "," + y.ToString("0.000", CultureInfo.InvariantCulture) + "," + z.ToString("0.000", CultureInfo.InvariantCulture);
            TestBedControl.ctlTimeLine myTimeLine = (iType == 1 ? MyTimeLine1 : MyTimeLine2);
            int iInx = myTimeLine.AddTimeLineEntry(999, sXYZ + (bSmooth ? ",Smooth" : ""));
            if (iType == 2)
            {
                double dTime = 0;
                string sSettings = "";
                myTimeLine.GetTimeLineEntry(iInx, ref dTime, ref sSettings);
                RaiseTrackRecordEvent(2, sXYZ + "," + dTime.ToString("0.00", CultureInfo.InvariantCulture) + "," + iInx.ToString() + ",1");
            }
        }

        private void chkShowFocalTarget_CheckedChanged(object sender, EventArgs e)
        {
            RaiseTrackRecordEvent(4, chkShowFocalTarget.Checked ? "1" : "0");
        }

        /// <summary>
        /// As the test bed's Button2: both timelines go into the FlyThrough.track template.
        /// </summary>
        private void btnSave_Click(object sender, EventArgs e)
        {
            double dTime = 0;
            string sSettings = "";
            if (!MyTimeLine1.GetTimeLineEntry(0, ref dTime, ref sSettings) || !MyTimeLine2.GetTimeLineEntry(0, ref dTime, ref sSettings))
            {
                MessageBox.Show("Add camera and focal points first");
                return;
            }
            string defTemplate = TestBedControl.pelritoUtils.ReadCompleteFile(@"D:\my UniGen Projects\Beta1\Resources\FlyThrough.track");

            defTemplate = defTemplate.Replace("{FLYCAMARRAY}", MyTimeLine1.GenXML());
            defTemplate = defTemplate.Replace("{FLYCAMFOCUSARRAY}", MyTimeLine2.GenXML());

            TestBedControl.pelritoUtils.WriteCompleteFile(_sDataFolder + @"\Tracks\" + txtTrackName.Text + ".track", defTemplate, false);
        }
    }
}
