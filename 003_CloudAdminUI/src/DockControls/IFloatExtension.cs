using System.Drawing;

namespace CloudAdminUI.DockControls
{
    /// <summary>
    /// Interface for Extension if
    /// the DockControl becomes a floating DockControl
    /// </summary>
    public interface IFloatExtension
    {
        /// <summary>
        /// FloatWindowIcon
        /// </summary>
        Icon FloatWindowIcon { get;}
    }
}
