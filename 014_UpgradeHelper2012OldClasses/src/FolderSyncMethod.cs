/*
 * Manual (0) is default(FolderSyncMethod); OnAppStart is 1, OnFolderSelect 2.
 */
namespace UpgradeHelper2012.OldClasses
{
    public enum FolderSyncMethod
    {
        Manual = 0,
        OnAppStart,
        OnFolderSelect
    }
}
