namespace CloudAdminCommon.DataObjects
{
    /// <summary>
    /// Position of a connection's toolbar; stored by name in the layout settings.
    /// </summary>
    public enum ToolbarPosition
    {
        Off = 0,
        Bottom = 1,
        Top = 2
    }
}
