namespace CloudAdminCommon.DataObjects
{
    /// <summary>
    /// Size of the overview thumbnails.
    /// </summary>
    public enum ThumbnailSize
    {
        Small,
        Medium,
        Large
    }
}
