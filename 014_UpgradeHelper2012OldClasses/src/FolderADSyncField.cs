/*
 * Two fields, objectSid (0) and Name (1); objectSid is the default.
 */
namespace UpgradeHelper2012.OldClasses
{
    public enum FolderADSyncField
    {
        objectSid = 0,
        Name
    }
}
