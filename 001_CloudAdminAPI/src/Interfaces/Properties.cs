using CloudAdminAPI.DataObjects;
using DevComponents.DotNetBar;
using System;

namespace CloudAdminAPI.Interfaces
{
    /// <summary>
    /// Implemented by property pages; Properties holds the data object edited, ReadOnly disables
    /// editing.
    /// </summary>
    public interface IPropertiesControl
    {
        object Properties { get; set; }
        /// <summary>
        /// Write-only: the host sets it, the page never reports it back.
        /// </summary>
        bool ReadOnly { set; }
    }

    public interface IPropertiesControlSave
    {
        /// <summary>
        /// Called by the host after the properties were stored.
        /// </summary>
        void AfterSave();
    }

    public interface IPropertiesItemAccessSave
    {
        /// <summary>
        /// Hands the page the object it calls to save the whole dialog.
        /// </summary>
        ICustomPropertiesDialogSave SaveOperator { set; }
    }

    public interface IPropertiesItemCreate
    {
        /// <summary>
        /// Tells the page whether it edits a new item rather than an existing one.
        /// </summary>
        bool CreateItem { set; }
    }

    /// <summary>
    /// Interface als Basis für eigene Propertyklassen.
    /// </summary>
    public interface IPropertiesItemData : ICloneable
    {
        /// <summary>
        /// ItemId in der aktuellen Datenbankverbindung (wird nicht gespeichert).
        /// </summary>
        Guid ItemId { get; set; }

        /// <summary>
        /// Id der Properties.
        /// </summary>
        Guid PropertiesId { get; set; }

        /// <summary>
        /// UserId des Properties-Eigentümer in der aktuellen Datenbankverbindung.
        /// </summary>
        Guid UserId { get; set; }

        /// <summary>
        /// Serialized form of the property values.
        /// </summary>
        string XmlData { get; set; }
    }

    /// <summary>
    /// Data for editing several items at once; MultiEditTags lists the fields that get applied.
    /// </summary>
    public interface IPropertiesItemMultiEdit : ICloneable
    {
        Guid PropertiesId { get; set; }
        Guid UserId { get; set; }
        INodeRoleProperties NodeRole { get; set; }
        /// <summary>
        /// Tags name the fields changed in multi-edit; values outside this list stay untouched.
        /// </summary>
        System.Collections.Generic.List<string> MultiEditTags { get; set; }
    }

    public interface IPropertiesControlMultiEditMode
    {
        /// <summary>
        /// Puts the page into multi-edit mode for several items.
        /// </summary>
        bool MultiEdit { set; }
    }

    public interface IPropertiesControlMultiEditCustomizeProperties
    {
        /// <summary>
        /// Returns the properties to store: values from customizedProperties for the tagged fields,
        /// otherwise from oldProperties.
        /// </summary>
        object CustomizePropertiesWithMultiEditTags(object oldProperties, object customizedProperties, System.Collections.Generic.List<string> multiEditTags);
    }

    /// <summary>
    /// Interface für Nutzungsverknüpfung in der Nodehierarchie.
    /// </summary>
    public interface IPropertiesItemUsage : ICloneable
    {
        /// <summary>ItemId in der lokalen Datenbankverbindung.</summary>
        Guid ItemId { get; set; }

        /// <summary>UserId in der lokalen Datenbankverbindung.</summary>
        Guid UserId { get; set; }

        /// <summary>PropertiesId in der lokalen Datenbankverbindung.</summary>
        Guid PropertiesId { get; set; }

        /// <summary>Nutzungstyp des Properties in der lokalen Datenbankverbindung.</summary>
        PropertiesUsageTypes UsageType { get; set; }
    }
}
