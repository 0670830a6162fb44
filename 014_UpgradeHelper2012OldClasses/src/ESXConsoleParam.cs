using System;

namespace UpgradeHelper2012.OldClasses
{
    /// <summary>
    /// This class implements ESX Console param which is used mainly for synchronization
    /// </summary>
    public class ESXConsoleParam
    {        
        /// <summary>
        /// Plain holder with no behaviour; the three references are filled and read elsewhere.
        /// </summary>
        public FolderSyncParams SyncParams;
        public ConnectionParams ConnectionParams;
        public ITreeNodeItem TreeNodeItem;
    }
}
