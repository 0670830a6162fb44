namespace CloudAdminCommon.DataObjects
{
    public enum ErrorLogTypes
    {
        Error,
        Warning,
        Invoke
    }
}
