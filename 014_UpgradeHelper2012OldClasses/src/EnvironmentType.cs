namespace UpgradeHelper2012.OldClasses
{
    /// <summary>
    /// The deprecated file types stay so that old stored values still map; removing them would
    /// renumber nothing but would break parsing.
    /// </summary>
    public enum EnvironmentType
    {
        Database = 0,
        File,
        // deprecated types kept for upgrading
        FileWin, // deprecated!
        FilePwd, // deprecated!
        FileStd, // deprecated!
    }
}
