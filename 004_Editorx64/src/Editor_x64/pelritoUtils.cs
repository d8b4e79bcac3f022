/*
 * Forwards each call to TestBedControl, changing it in only three places. ToFloat narrows the
 * double, GetSetting drops whatever the shared call writes to its ref argument, and
 * SaveWindowLocation always passes false as the third argument. The two angle constants and the
 * nested dPT3d subclass are defined here.
 */
using System.Windows.Forms;
using TestBedControl;

namespace pelrito
{
    /// <summary>
    /// The editor's name for the shared helpers: each member hands over to the Visual Basic
    /// pelritoUtils module or pelritoMaths class of TestBedControl, which do the work.
    /// </summary>
    public static class pelritoUtils
    {
        /// <summary>
        /// A full turn in radians, about 6.283.
        /// </summary>
        public const double PI2 = System.Math.PI * 2;
        public const double PIDIV2 = System.Math.PI / 2;

        /// <summary>
        /// Lets editor code write pelritoUtils.dPT3d; the constructor only passes x, y and z on to
        /// the TestBedControl point.
        /// </summary>
        public class dPT3d : pelritoMaths.dPT3d
        {
            public dPT3d(double x, double y, double z) : base(x, y, z) { }
        }

        public static double ToDouble(object sValue) { return TestBedControl.pelritoUtils.ToDouble(sValue); }
        /// <summary>
        /// The double is cast down, so digits beyond float's roughly seven significant ones are
        /// rounded away.
        /// </summary>
        public static float ToFloat(object sValue) { return (float)TestBedControl.pelritoUtils.ToDouble(sValue); }
        public static int ToInt(object sValue) { return TestBedControl.pelritoUtils.ToInt(sValue); }

        public static string GetSetting(string sKey, string sFile)
        {
            int iLine = -1;
            return TestBedControl.pelritoUtils.GetSetting(sKey, sFile, ref iLine);
        }

        public static string getAppPath() { return TestBedControl.pelritoUtils.getAppPath(); }
        public static string NativePath(string sPath) { return TestBedControl.pelritoUtils.NativePath(sPath); }

        public static double GetBearing(double x1, double y1, double x2, double y2) { return pelritoMaths.GetBearing(x1, y1, x2, y2); }
        public static double GetDist(double x1, double y1, double x2, double y2) { return pelritoMaths.GetDist(x1, y1, x2, y2); }
        public static double GetDist3d(double x1, double y1, double z1, double x2, double y2, double z2) { return pelritoMaths.GetDist3d(x1, y1, z1, x2, y2, z2); }

        /// <summary>
        /// The results come back through nE and nN; the putting window's SetAimPoint uses this to
        /// place its aim point.
        /// </summary>
        public static void BrgDistCalc2D(double e1, double n1, double radha, double hdist, ref double nE, ref double nN)
        {
            pelritoMaths.BrgDistCalc2D(e1, n1, radha, hdist, ref nE, ref nN);
        }

        public static double asDegs(double dRads) { return pelritoMaths.asDegs(dRads); }

        public static void RestoreWindowLocation(Form f, string sFile) { TestBedControl.pelritoUtils.RestoreWindowLocation(f, sFile); }
        public static void SaveWindowLocation(Form f, string sFile) { TestBedControl.pelritoUtils.SaveWindowLocation(f, sFile, false); }
    }
}
