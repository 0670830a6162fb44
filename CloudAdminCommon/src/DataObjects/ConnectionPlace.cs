namespace CloudAdminCommon.DataObjects
{
    /// <summary>
    /// Where a connection is shown. The first three keep the order of the earlier release's
    /// places (full screen, separate window, tab), so an old value casts to the same place.
    /// Auto leaves the size to the control.
    /// </summary>
    public enum ConnectionPlace
    {
        FullScreen = 0,
        Application = 1,
        Tab = 2,
        Auto = 3
    }
}
