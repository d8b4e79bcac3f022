/*
 * Wraps one docked profile view and hands each public call straight to it. The constructor turns
 * the view's two save notifications into myGenericEvent, so a host subscribes once and tells them
 * apart by iFunction. MakeMeRound can then clip the window to rounded corners at its current size.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Editor_x64
{
    /// <summary>
    /// Holds the putt profile view; raises code 1 when its fly-through options are saved and code 2
    /// when its profile options are saved, so the putting window prepares the putt again.
    /// </summary>
    public partial class frmPuttProfile : Form
    {
        public event EventHandler myGenericEvent;

        public frmPuttProfile()
        {
            InitializeComponent();
            // The handlers are attached after InitializeComponent because MyProfileView is created
            // there and is still null before it.
            MyProfileView.eFlyThrouhOptionsSaved += () => RaiseProfileEvent(1);
            MyProfileView.eProfileOptionsSaved += () => RaiseProfileEvent(2);
        }

        public void myInit(string sDataFolder)
        {
            MyProfileView.myInit(sDataFolder);
        }

        public void ShowProfileSettings()
        {
            MyProfileView.ShowSettings();
        }

        public void ShowPuttFlythroughOptions()
        {
            MyProfileView.ShowPuttFlythroughOptions();
        }

        public void ResetProfile()
        {
            MyProfileView.ResetProfile();
        }

        public void SetVertScale(float fVScale)
        {
            MyProfileView.SetVertScale(fVScale);
        }

        public void SetSmoothing(float fSmoothFactor)
        {
            MyProfileView.SetSmoothing(fSmoothFactor);
        }

        public void SelectProfileGroup(string sGroup)
        {
            MyProfileView.ApplyProfileGroup(sGroup);
        }

        /// <summary>
        /// Borderless, with the corners rounded at radius 28 over the window's current size.
        /// </summary>
        public void MakeMeRound()
        {
            // The size is saved before the border is dropped and set back afterwards, so the outer
            // size stays the same. The path is then built from these saved numbers.
            int iWidth = Width, iHeight = Height;
            FormBorderStyle = FormBorderStyle.None;
            Size = new Size(iWidth, iHeight);
            int radius = 28;
            System.Drawing.Drawing2D.GraphicsPath gp = new System.Drawing.Drawing2D.GraphicsPath();
            gp.StartFigure();
            // Each corner arc sits in a 28 by 28 square, so the curve's real radius is 14. The
            // top-left arc starts at 180 degrees and sweeps 90 to meet the top edge at x = 28.
            gp.AddArc(new Rectangle(0, 0, radius, radius), 180, 90);
            gp.AddLine(radius, 0, iWidth - radius, 0);
            gp.AddArc(new Rectangle(iWidth - radius, 0, radius, radius), -90, 90);
            gp.AddLine(iWidth, radius, iWidth, iHeight - radius);
            gp.AddArc(new Rectangle(iWidth - radius, iHeight - radius, radius, radius), 0, 90);
            gp.AddLine(iWidth - radius, iHeight, radius, iHeight);
            gp.AddArc(new Rectangle(0, iHeight - radius, radius, radius), 90, 90);
            gp.CloseFigure();
            // The previous region is disposed only after the new one is assigned, so the form
            // never holds a disposed region.
            Region oldRegion = Region;
            Region = new Region(gp);
            gp.Dispose();
            if (oldRegion != null) oldRegion.Dispose();
        }

        private void RaiseProfileEvent(int iFunc)
        {
            // With no subscriber nothing is raised. sParams is always empty because the code alone
            // says which options were saved.
            if (myGenericEvent != null)
                myGenericEvent(this, new myGenericEventArgs { iFunction = iFunc, sParams = "" });
        }
    }
}
