namespace UpgradeHelper2012.OldClasses
{
    // interface implemented both by folder and connection items
    public interface ITreeNodeItem
    {
        // access to internal data fields
        int Id { get; }
        /// <summary>
        /// The parent of a root item has no real parent; VirtualRootItem stands for that level.
        /// </summary>
        int ParentId { get; }
        /// <summary>
        /// Values come from ObjectTypes and decide how the item is treated in the tree.
        /// </summary>
        ObjectTypes ObjectType { get; }
        /// <summary>
        /// Text shown for the node in the tree.
        /// </summary>
        string Text { get; }
        /// <summary>
        /// Free text; may be empty.
        /// </summary>
        string Description { get; }
        /// <summary>
        /// Held in upper case, so compare it against upper-case strings.
        /// </summary>
        string ExtraTag { get; } // contained to uppercase
        /// <summary>
        /// Id of the template this item was based on.
        /// </summary>
        int TemplateId { get; }
        /// <summary>
        /// True only when the lock is held by the current user, not by someone else.
        /// </summary>
        bool LockedByCurrentUser { get; }

        /// <summary>
        /// The only settable member, so an importer can attach an outside identifier after loading.
        /// </summary>
        string ExternalIdentifier { get; set; }
    }
}
