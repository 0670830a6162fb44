using System;
using CloudAdminAPI;

namespace CloudAdminDataAccess
{
    /// <summary>
    /// Represents an offline change to the database which needs to be
    /// synchronized with the database before the application is closed
    /// </summary>
    public class OfflineChangeItem : IComparable
    {
        /// <summary>
        /// Time that this change was made
        /// </summary>
		public DateTime ChangeTimestamp;
        /// <summary>
        /// Record change type
        /// </summary>
		public ChangeActionTypes ChangeAction;
        /// <summary>
        /// Item which was changed
        /// </summary>
        public ChangeDestinationTypes ChangeDestination;
        /// <summary>
        /// Previous XML string of data
        /// </summary>
		public string OldData;
        /// <summary>
        /// New XML string of data
        /// </summary>
		public string NewData;

        /// <summary>
        /// Used for sorting the records
        /// </summary>
        /// <param name="obj">Offline change item to compare to</param>
        /// <returns>-1, 0, or 1 to indicate which is greater or equal</returns>
        public int CompareTo(object obj)
        {
            // Compares the other item's timestamp against this one, so a sort puts the newest
            // change first and the oldest last.
            if (obj is OfflineChangeItem)
            {
                OfflineChangeItem sysobj = (OfflineChangeItem)obj;
                return sysobj.ChangeTimestamp.CompareTo(this.ChangeTimestamp);
            }
            // Anything that is not an OfflineChangeItem, null included, counts as smaller than
            // this item.
            return -1;
        }
    }
}
