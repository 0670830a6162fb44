namespace CloudAdminCommon.Access
{
    /// <summary>
    /// Name kept for the program's using alias; the open documents are kept by ConnectionManager
    /// and ExtAppManager.
    /// </summary>
    public class DocumentsManager
    {
    }
}
