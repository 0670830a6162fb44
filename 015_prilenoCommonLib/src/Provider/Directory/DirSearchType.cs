/*
 * Directory search scopes, stored as ints 0 to 3.
 */
namespace CommonHelper.Directory
{
    public enum DirSearchType : int
    {
        Base = 0,
        OneLevel = 1,
        SubTree = 2,
        OnlyOneOrgLevel = 3
    }
    ;
}
