#region Usings

using System.Windows.Forms;

#endregion

namespace CloudAdminCommon.Interfaces
{
    /// <summary>
    /// Interface for DockControls with extra ContextMenuStrip
    /// </summary>
    public interface IDockContextMenu
    {
        /// <summary>
        /// ContextMenuStrip
        /// </summary>
        ContextMenuStrip ContextMenuStrip { get;}
    }
}
