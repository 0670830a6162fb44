/*
 * The single member moID (0) is also the default value.
 */
namespace UpgradeHelper2012.OldClasses
{
    public enum FolderVMSyncField
    {
        moID = 0
    }
}
