/*
 * The only member is ConnectionName (0), which is also default(FolderCSVSyncField).
 */
namespace UpgradeHelper2012.OldClasses
{
    public enum FolderCSVSyncField
    {
        ConnectionName = 0
    }
}
