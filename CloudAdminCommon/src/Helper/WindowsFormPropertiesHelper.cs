using System.Drawing;
using System.Windows.Forms;
using CloudAdminCommon.DataObjects;

namespace CloudAdminCommon.Helper
{
    /// <summary>
    /// Saves and restores the placement of a form, kept in the profile.
    /// </summary>
    public static class WindowsFormPropertiesHelper
    {
        public static WindowProperties SaveWindowProperties(Form form)
        {
            Rectangle bounds = form.WindowState == FormWindowState.Normal ? form.Bounds : form.RestoreBounds;
            return new WindowProperties
            {
                WindowState = form.WindowState == FormWindowState.Minimized ? FormWindowState.Normal : form.WindowState,
                Left = bounds.Left,
                Top = bounds.Top,
                Width = bounds.Width,
                Height = bounds.Height
            };
        }

        public static void LoadWindowProperties(Form form, WindowProperties properties)
        {
            form.StartPosition = FormStartPosition.Manual;
            form.Bounds = new Rectangle(properties.Left, properties.Top, properties.Width, properties.Height);
            form.WindowState = properties.WindowState;
        }

        public static void LoadWindowPropertiesOnlyState(Form form, WindowProperties properties)
        {
            form.WindowState = properties.WindowState;
        }

        /// <summary>
        /// Moves a form that lies on no screen (a screen was removed) onto the primary screen and
        /// fits it into its working area.
        /// </summary>
        public static void CheckForValidScreen(Form form, WindowProperties properties)
        {
            CheckScreen(form, properties, true);
        }

        public static void CheckForValidScreenWithoutResize(Form form, WindowProperties properties)
        {
            CheckScreen(form, properties, false);
        }

        private static void CheckScreen(Form form, WindowProperties properties, bool resize)
        {
            Rectangle bounds = new Rectangle(properties.Left, properties.Top, properties.Width, properties.Height);
            foreach (Screen screen in Screen.AllScreens)
            {
                if (screen.WorkingArea.IntersectsWith(bounds)) return;
            }
            Rectangle area = Screen.PrimaryScreen.WorkingArea;
            Size size = resize ? new Size(System.Math.Min(form.Width, area.Width), System.Math.Min(form.Height, area.Height)) : form.Size;
            form.StartPosition = FormStartPosition.Manual;
            form.Bounds = new Rectangle(area.Left, area.Top, size.Width, size.Height);
        }
    }
}
