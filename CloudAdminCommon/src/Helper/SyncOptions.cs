namespace CloudAdminCommon.Helper
{
    /// <summary>
    /// How a synchronisation treats the target folder: what happens to items missing from the
    /// source, whether it only adds, and whether it reports imported items.
    /// </summary>
    public class SyncOptions
    {
        /// <summary>
        /// The order is the order of the delete-option combo boxes, which cast their index to it.
        /// </summary>
        public enum SyncDeleteOptions
        {
            Delete,
            ShowDeleteIcon,
            Ignore
        }

        public SyncDeleteOptions DeleteOption = SyncDeleteOptions.Ignore;
        public bool ImportOnly;
        public bool MessageImport;
        public bool SyncExternalId;
    }
}
