using System.Drawing;

namespace CloudAdminCommon.Interfaces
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
