using System;
using System.Windows.Forms;

namespace CloudAdminCommon.DataObjects
{
    /// <summary>
    /// Saved placement of a window: its state and its restored bounds.
    /// </summary>
    [Serializable]
    public class WindowProperties
    {
        public FormWindowState WindowState;
        public int Left;
        public int Top;
        public int Width;
        public int Height;
    }
}
