/*
 * Selects which folder kind IStoreProvider.GetSubFolders loads; values run 0 to 2.
 */
namespace UpgradeHelper2012.OldClasses
{
    public enum FolderTypes
    {
        ConnectionFolder = 0,
        CredFolder = 1,
        AppFolder = 2,
    }
}
