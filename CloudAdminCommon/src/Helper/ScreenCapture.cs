using System;
using System.Drawing;
using System.Windows.Forms;

namespace CloudAdminCommon.Helper
{
    /// <summary>
    /// Captures what a control shows on screen (also ActiveX clients, which draw into no bitmap).
    /// </summary>
    public static class ScreenCapture
    {
        public static int ThumbWidth = 192;
        public static int ThumbHeight = 144;

        /// <summary>
        /// The control's screen area scaled to ThumbWidth x ThumbHeight; null when it can't be
        /// captured.
        /// </summary>
        public static Image CaptureWindow(Control control)
        {
            Image capture = CaptureWindowNoThumb(control);
            if (capture == null) return null;
            Bitmap thumb = new Bitmap(ThumbWidth, ThumbHeight);
            using (Graphics g = Graphics.FromImage(thumb))
                g.DrawImage(capture, 0, 0, ThumbWidth, ThumbHeight);
            capture.Dispose();
            return thumb;
        }

        /// <summary>
        /// The control's screen area in full size; null when it can't be captured.
        /// </summary>
        public static Image CaptureWindowNoThumb(Control control)
        {
            if (control == null || !control.IsHandleCreated || control.Width <= 0 || control.Height <= 0)
                return null;
            try
            {
                Bitmap bitmap = new Bitmap(control.Width, control.Height);
                using (Graphics g = Graphics.FromImage(bitmap))
                    g.CopyFromScreen(control.PointToScreen(Point.Empty), Point.Empty, control.Size);
                return bitmap;
            }
            catch (Exception)
            {
                return null;
            }
        }
    }
}
