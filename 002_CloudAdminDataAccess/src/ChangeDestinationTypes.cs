namespace CloudAdminDataAccess {
    /// <summary>
    /// Possible destinations of changes.
    /// </summary>
    public enum ChangeDestinationTypes {
        /// <summary>
        /// Names which stored data set a change touches; pairs with ChangeActionTypes.
        /// </summary>
        Items,
        ItemProperties,
        ItemSort,
        ItemOrder,
        ItemPropertiesUsages,
        ItemRoles,
        Logs,
        Favorites
    }
}
