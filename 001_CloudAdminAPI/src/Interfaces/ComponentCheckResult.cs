
/*
 * Outcome of a component check; the explicit values keep each member's number fixed.
 */
namespace CloudAdminAPI.Interfaces
{
    public enum ComponentCheckResult
    {
        Successful = 0,
        Warning = 1,
        Error = 2,
        Info = 3
    }
}
