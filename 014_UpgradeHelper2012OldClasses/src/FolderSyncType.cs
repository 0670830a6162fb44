/*
 * None (0) is the default; ActiveDirectory is 1, VMWare 2, CSV 3.
 */
namespace UpgradeHelper2012.OldClasses
{
    public enum FolderSyncType
    {
        None = 0,
        ActiveDirectory,
        VMWare,
        CSV
    } 
}
