using CloudAdminAPI.DataObjects;
using DevComponents.DotNetBar;
using System;
using System.Collections.Generic;

namespace CloudAdminAPI.Interfaces
{
    public interface IBaseImage
    {
        /// <summary>
        /// Each image comes as icon and in 16 and 24 pixel sizes.
        /// </summary>
        Guid ImageId { get; }
        System.Drawing.Icon Icon { get; }
        System.Drawing.Image Image16 { get; }
        System.Drawing.Image Image24 { get; }        
    }

    /// <summary>
    /// Interface für die Properties eines Items in einer Rolle.
    /// </summary>
    public interface IBaseItemProperties
    {
        /// <summary>
        /// One properties object per item, user and role combination.
        /// </summary>
        Guid ItemId { get; }
        Guid UserId { get; }
        Guid RoleId { get; }
        object Properties { get; }
    }

    /// <summary>
    /// Interface für Nodes im Zielverzeichnis.
    /// </summary>
    public interface IBaseItemRoleAssignments
    {
        /// <summary>ID des Items.</summary>
        Guid ItemId { get; set; }

        /// <summary>
        /// Roles assigned to the item.
        /// </summary>
        List<Guid> RoleIds { get; set; }
    }

    /// <summary>
    /// Implemented by pages in multi-edit mode; tags mark which fields are applied to all items.
    /// </summary>
    public interface IPropertiesControlMultiEdit
    {
        bool PropertiesValid { get; set; }
        bool ApplyValuesToAll { get; set; }
        bool SilentOperation { get; set; }
        void ResetTagGroup();
        void SetTag(string tag);
        /// <summary>
        /// indeterminate marks a field whose values differ across the selected items.
        /// </summary>
        void SetTag(string tag, bool indeterminate);
        void Save();
        /// <summary>
        /// Count of items being edited, set by the host.
        /// </summary>
        int NumberOfItems { set; }
    }

    /// <summary>
    /// Interface für NodeRelationItems
    /// </summary>
    public interface INodeRelation
    {
        /// <summary>NodeTypeId des Nodes (Item), welcher zugeordnet wird.</summary>
        Guid NodeTypeId { get; }

        /// <summary>NodeTypeId des Parents</summary>
        Guid NodeParentTypeId { get; }

        /// <summary>Reihenfolge des Eintrags im Menü</summary>
        int Sequence { get; }

        /// <summary>
        /// Whether a new child of this relation is chosen by default or read-only.
        /// </summary>
        bool DefaultNew { get; }
        bool ReadOnlyNew { get; }
    }

    /// <summary>
    /// Interface für NodeRole
    /// </summary>
    public interface INodeRole
    {
        /// <summary>
        /// Id der Rolle.
        /// </summary>
        Guid NodeRoleId { get; }

        /// <summary>
        /// Navigationsgruppe.
        /// </summary>
        Guid NodeRoleGroupId { get; }

        /// <summary>
        /// Bezeichnung der Rolle.
        /// </summary>
        string Text { get; }

        /// <summary>
        /// Bild der Rolle.
        /// </summary>
        Guid ImageId { get; }

        /// <summary>
        /// nicht als Schnellverbindungstyp anzeigen
        /// </summary>
        bool NotForQuickConnect { get; }
    }

    /// <summary>
    /// Interface für NodeRoleGroup
    /// </summary>
    public interface INodeRoleGroup
    {
        /// <summary>
        /// Id der Rollengruppe.
        /// </summary>
        Guid NodeRoleGroupId { get; }

        /// <summary>
        /// Text der Rollengruppe.
        /// </summary>
        string Text { get; }
    }

    /// <summary>
    /// Interface für NodeRoleProperties
    /// </summary>
    public interface INodeRoleProperties
    {
        /// <summary>
        /// Id of this property page definition.
        /// </summary>
        Guid RolePropertiesId { get; }

        /// <summary>
        /// Id des ItemType
        /// </summary>
        Guid NodeTypeId { get; }

        /// <summary>
        /// Further node types the page applies to besides NodeTypeId.
        /// </summary>
        List<Guid> NodeTypeIdList { get; }

        /// <summary>
        /// Id der Rolle.
        /// </summary>
        Guid NodeRoleId { get; }

        /// <summary>
        /// Text der Rollengruppe.
        /// </summary>
        string Text { get; }

        /// <summary>
        /// Data object and its type the page edits; the control is created from the full type name
        /// and assembly name.
        /// </summary>
        object PropertyDataObject { get; }
        System.Type PropertyDataType { get; }

        string PropertyControlFullname { get; }
        string PropertyControlAssemblyName { get; }

        IPropertiesControl PropertyControl { get; }

        PropertiesAllowedUsageTypes AllowedUsageType { get; }

        bool ShowAlways { get; }
        int HelpTopicId { get; }

        /// <summary>
        /// Bit combination of PropertiesAllowedEnvironmentTypes values stored as int.
        /// </summary>
        int AllowedEnvironmentTypes { get; }

        /// <summary>
        /// nicht auswählbar im setfocus()
        /// </summary>
        bool NotSelectable { get; }

        /// <summary>
        /// Als Pflichtfeld bei ParentSort gebraucht
        /// </summary>
        Guid ShowOnParentNodeRoleId { get; }

        /// <summary>
        /// Soll hinzugefügt werden, wenn es noch nicht in der Rolle enthalten ist?
        /// </summary>
        Guid DoNotShowOnParentNodeRoleId { get; }
    }

    /// <summary>
    /// Interface für einen NodeType
    /// </summary>
    public interface INodeType
    {
        /// <summary>NodeType-ID.</summary>
        Guid NodeTypeId { get; }

        /// <summary>Bezeichnung des NodeTypes.</summary>
        string Text { get; }

        /// <summary>Image-ID des NodeTypes.</summary>
        Guid ImageId { get; }

        /// <summary>Liest die Childs des Containers aus.</summary>
        List<INodeRelation> Childs { get; }
    }
}
