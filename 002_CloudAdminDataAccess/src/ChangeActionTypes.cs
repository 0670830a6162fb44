namespace CloudAdminDataAccess {
    /// <summary>
    /// Possible actions on changes.
    /// </summary>
    public enum ChangeActionTypes {
        /// <summary>
        /// Kind of change applied to a destination listed in ChangeDestinationTypes.
        /// </summary>
        Add,
        Update,
        Remove
    }
}
