/*
 * Delete is 0, Ignore 1 and ShowIcon 2; Delete is the default.
 */
namespace UpgradeHelper2012.OldClasses
{
    public enum FolderSyncDeleteOptions
    {
        Delete = 0,
        Ignore = 1,
        ShowIcon
    }
}
