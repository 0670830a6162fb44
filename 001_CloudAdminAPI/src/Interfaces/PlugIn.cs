using DevComponents.DotNetBar;
using System;
using System.Collections.Generic;
using System.Resources;
using System.Windows.Forms;

using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Security;
using DevComponents.AdvTree;

namespace CloudAdminAPI.Interfaces
{
    /// <summary>
    /// Base contract; the further IPlugIn interfaces are optional and each adds one kind of
    /// contribution to the host.
    /// </summary>
    public interface IPlugIn
    {
        /// <summary>
        /// Display name of the plug-in.
        /// </summary>
        string GetPlugInName { get; }
    }

    public interface IPlugInImages
    {
        /// <summary>
        /// Images contributed by the plug-in, referenced elsewhere by ImageId.
        /// </summary>
        List<IBaseImage> GetPlugInImages();
    }

    public interface IPlugInNodeRelations
    {
        /// <summary>
        /// Allowed parent and child node type pairs contributed by the plug-in.
        /// </summary>
        List<INodeRelation> GetPlugInNodeRelations();
    }

    public interface IPlugInNodeRoles
    {
        /// <summary>
        /// Roles contributed by the plug-in; each names its role group by NodeRoleGroupId.
        /// </summary>
        List<INodeRole> GetPlugInNodeRoles();
    }

    public interface IPlugInNodeRoleGroups
    {
        /// <summary>
        /// Role groups that group the plug-in's roles in navigation.
        /// </summary>
        List<INodeRoleGroup> GetPlugInNodeRoleGroups();
    }

    public interface IPlugInNodeRoleProperties
    {
        /// <summary>
        /// Property pages the plug-in attaches to node types and roles.
        /// </summary>
        List<INodeRoleProperties> GetPlugInNodeRoleProperties();
    }

    public interface IPlugInNodeTypes
    {
        /// <summary>
        /// Node types contributed by the plug-in.
        /// </summary>
        List<INodeType> GetPlugInNodeTypes();
    }

    /// <summary>
    /// Liste der SecurityTypes, die das PlugIn verwendet
    /// </summary>
    public interface IPlugInSecurityTypes
    {
        /// <summary>
        /// Security types the plug-in uses, so the host can offer and check them.
        /// </summary>
        List<ItemSecurityType> GetPlugInSecurityTypes();
    }

    /// <summary>
    /// Interface für Plugins, die den Port einer Verbindung bestimmen können.
    /// </summary>
    public interface IPlugInConnectionPort
    {
        /// <summary>
        /// Prüfung, ob diese DLL für die Berechnung des Ports zuständig ist
        /// </summary>
        /// <param name="protocol">Das zu prüfende Protokoll</param>
        /// <param name="properties">Die Liste der anderen Properties (inkl. der IDs)</param>
        /// <returns></returns>
        string GetPort(ConnectionProtocols protocol, List<object> properties);

        /// <summary>
        /// Port setzen, Properties holen und prüfen, ob das durch diese DLL behandelt wird
        /// </summary>
        /// <param name="protocol"></param>
        /// <param name="port"></param>
        /// <param name="propType"></param>
        /// <returns></returns>
        object SetPort(ConnectionProtocols protocol, int port, ref Type propType, ref Guid propertiesId);
    }

    /// <summary>
    /// Interface für Plugins, die Aktionen zu Applikationsende ausführen können.
    /// </summary>
    public interface IPlugInExit
    {
        /// <summary>
        /// Endeaktionen ausführen.
        /// </summary>
        void Exit();
    }

    /// <summary>
    /// Interface für Plugins, die Contextmenüeinträge hinzufügen können.
    /// </summary>
    public interface IPlugInExtensionMenus
    {
        /// <summary>
        /// Contextmenüeinträge auswerten und eigene hinzufügen. (wird nur beim anzeigen des Contextmenüs aufgerufen)
        /// </summary>
        /// <param name="item"><see cref="IBaseItem"/> deren Contextmenü angezeigt wird.</param>
        /// <param name="favItem"><see cref="ItemFavorite"/> deren Contextmenü angezeigt wird.</param>
        /// <returns>Liste der hinzufügenen Contextmenüs.</returns>
        List<ButtonItem> GetPlugInNodeTypeExtensionMenus(IBaseItem item, IBaseItem favItem);

    }

    /// <summary>
    /// Interface für Plugins, die einen Doppelklick interpretieren.
    /// </summary>
    public interface IPlugInNodeDoubleClick
    {
        /// <summary>
        /// Doppelklick-Ereignis auswerten. (wird nur beim Doppelklick aufgerufen)
        /// </summary>
        /// <param name="itemId">ID des Items, auf dem der Doppelklick ausgeführt wurde.</param>
        /// <param name="nodeTypeId"><see cref="NodeType"/> des Items, auf dem der Doppelklick ausgeführt wurde.</param>
        /// <returns>Aktion ausgeführt</returns>
        bool DoubleClick(Guid itemId, Guid nodeTypeId);
    }

    /// <summary>
    /// Interface für Plugins, die Komponenten prüfen.
    /// </summary>
    public interface IPlugInComponentCheck
    {
        /// <summary>
        /// Liste der Componenten, die geprüft werden müssen, falls sichtbar gewünscht
        /// </summary>
        List<ComponentCheckData> ExecuteCheck();
    }

    /// <summary>
    /// Interface für Plugins, die Namen aktualisieren können.
    /// </summary>
    public interface IPlugInSyncSilent
    {
        /// <summary>
        /// Returns an int result for the synchronised item; call only for types where
        /// SupportSyncType returns true.
        /// </summary>
        int SyncSilent(string type, Guid id);

        /// <summary>
        /// gibt true zurück, wenn der type gültig ist, sonst false
        /// </summary>
        /// <param name="type"></param>
        /// <returns></returns>
        bool SupportSyncType(string type);
    }

    /// <summary>
    /// Interface für Plugins, die beim Speichern/Löschen(?) die ReferenceIds prüfen soll
    /// </summary>
    public interface IPlugInCheckReferenceIds
    {
        /// <summary>
        /// idsChanged maps old ids to new ids so the plug-in can rewrite references held in props.
        /// </summary>
        void CheckReferenceIds(IPropertiesItemData props, Dictionary<Guid, Guid> idsChanged);
    }

    /// <summary>
    /// Interface für Plugins, die prüfen sollen, ob ein angehaktes Formularfeld im Client geändert wurde
    /// </summary>
    public interface IPlugInCheckClientControl
    {
        /// <summary>
        /// processId identifies the client process that owns ctrl.
        /// </summary>
        bool IsClientControlKnownType(Control ctrl, int processId);
    }
}
