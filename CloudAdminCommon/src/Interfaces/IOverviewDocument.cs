using System.Drawing;
using CloudAdminCommon.DataObjects;

namespace CloudAdminCommon.Interfaces
{
    /// <summary>
    /// Raised when a thumbnail of the overview is chosen.
    /// </summary>
    public delegate void ThumbnailSelectedDelegate(IConnectionDocument connDoc);

    /// <summary>
    /// The overview window with a thumbnail of each open connection.
    /// </summary>
    public interface IOverviewDocument
    {
        void SetBackColor(Color color);
        void RefreshThumbnail(IConnectionDocument connDoc);
        void RemoveThumbnail(IConnectionDocument connDoc);
        void ChangeThumbnailSize(ThumbnailSize thumbnailSize);
        void ChangeToolbarPosition(ToolbarPosition toolbarPosition);
        ThumbnailSelectedDelegate ThumbnailSelected { get; set; }
    }
}
