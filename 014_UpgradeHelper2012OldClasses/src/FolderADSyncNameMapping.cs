/*
 * Three name mappings numbered 0 to 2; NameName (0) is the default.
 */
namespace UpgradeHelper2012.OldClasses
{
    public enum FolderADSyncNameMapping
    {
        NameName = 0,
        NameFQDN,
        FQDNFQDN
    }
}
