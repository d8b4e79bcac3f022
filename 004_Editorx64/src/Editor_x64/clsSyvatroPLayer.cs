/*
 * Plain data holder with public fields and no behavior: ID and name, start and end location
 * strings, an arc string with an enabled flag, height and bend factors, label offsets, and colors
 * and thickness for drawing.
 */
using System.Drawing;

namespace Editor_x64
{
    class clsSyvatroPLayer
    {
        public string sID;
        public string sName;

        public string sStartLocation;
        public string sEndLocation;
        public string sArc;
        public bool bEnabled;

        public float fHgtfactor;
        public float fBendfactor;

        public float fLabelXOffset;
        public float fLabelZOffset;

        public System.Drawing.Color cBallColor;
        public System.Drawing.Color cArcColor;
        public int iArcThickness;
    }

}
