using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using CloudAdminAPI.BaseIds;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using CloudAdminCommon.DataObjects;
using CommonHelper.Helper;

namespace CloudAdminCommon.Helper
{
    /// <summary>
    /// Merges the tree of an outside source into the items below a folder.
    /// </summary>
    public static class CommonSyncHelper
    {
        public static void SyncSubObjects(IWin32Window owner, IBaseItem parent, List<SyncParameter> syncList, SyncOptions options, SyncColumns columns, ref Dictionary<Guid, string> updatedItems)
        {
            SyncSubObjects(owner, parent, syncList, options, columns, null, ref updatedItems);
        }

        /// <summary>
        /// Each source entry is matched to a child of the same type, by its external id when
        /// options.SyncExternalId is set and the entry has one, else by name. A match is updated
        /// with the columns the source supplies (not with ImportOnly); an entry without match is
        /// created. Children the source no longer has are deleted, marked with the deleted icon or
        /// kept, as options.DeleteOption says (not with ImportOnly). updatedItems gets the id and
        /// console identifier of every item created or updated.
        /// </summary>
        public static void SyncSubObjects(IWin32Window owner, IBaseItem parent, List<SyncParameter> syncList, SyncOptions options, SyncColumns columns, BackgroundWorker bgw, ref Dictionary<Guid, string> updatedItems)
        {
            if (updatedItems == null)
                updatedItems = new Dictionary<Guid, string>();
            List<IBaseItem> children = DataAccessor.BaseItemGetChilds(parent.ItemId);
            List<IBaseItem> matched = new List<IBaseItem>();

            foreach (SyncParameter sp in syncList)
            {
                if (bgw != null && bgw.CancellationPending) return;

                IBaseItem item = children.Find(c => c.NodeTypeId == sp.NodeTypeId && !matched.Contains(c) &&
                    (options.SyncExternalId && !string.IsNullOrEmpty(sp.ExternalIdentifier) ? c.ExternalId == sp.ExternalIdentifier : c.Text == sp.Name));
                if (item == null)
                {
                    item = CreateItem(parent, sp);
                    UpdateItem(item, sp, columns, true);
                    updatedItems[item.ItemId] = sp.ConsoleIdentifier;
                }
                else if (!options.ImportOnly)
                {
                    UpdateItem(item, sp, columns, false);
                    updatedItems[item.ItemId] = sp.ConsoleIdentifier;
                }
                matched.Add(item);

                if (sp.Childs != null && sp.Childs.Count > 0)
                    SyncSubObjects(owner, item, sp.Childs, options, columns, bgw, ref updatedItems);
            }

            if (options.ImportOnly || options.DeleteOption == SyncOptions.SyncDeleteOptions.Ignore) return;
            foreach (IBaseItem item in children)
            {
                if (matched.Contains(item) || (item.NodeTypeId != NodeTypeIds.Connection && item.NodeTypeId != NodeTypeIds.FolderConnections))
                    continue;
                if (options.DeleteOption == SyncOptions.SyncDeleteOptions.Delete)
                {
                    DataAccessor.BaseItemRemoveList(new List<Guid> { item.ItemId }, bgw);
                }
                else
                {
                    item.ImageId = item.NodeTypeId == NodeTypeIds.Connection ? ImageIds.DeletedServer : ImageIds.DeletedFolder;
                    DataAccessor.BaseItemSet(item);
                }
            }
        }

        private static IBaseItem CreateItem(IBaseItem parent, SyncParameter sp)
        {
            BaseItem item = new BaseItem();
            item.ItemId = Guid.NewGuid();
            item.ParentItemId = parent.ItemId;
            item.NodeTypeId = sp.NodeTypeId;
            item.ImageId = sp.NodeTypeId == NodeTypeIds.Connection ? ImageIds.Connection : ImageIds.Folder;
            item.Text = sp.Name;
            item.Description = sp.Description;
            item.ExternalId = sp.ExternalIdentifier;
            return item;
        }

        private static void UpdateItem(IBaseItem item, SyncParameter sp, SyncColumns columns, bool isNew)
        {
            bool connection = sp.NodeTypeId == NodeTypeIds.Connection;
            if (connection ? columns.ConnectionName : columns.FolderName)
                item.Text = sp.Name;
            if (connection ? columns.ConnectionDescription : columns.FolderDescription)
                item.Description = sp.Description;
            if (connection ? columns.ConnectionExternalId : columns.FolderExternalId)
                item.ExternalId = sp.ExternalIdentifier;
            if (connection && columns.ConnectionImageId && !Guid.Empty.Equals(sp.ImageId))
                item.ImageId = sp.ImageId;
            // a deleted mark goes when the source has the item again
            if (item.ImageId == ImageIds.DeletedServer || item.ImageId == ImageIds.DeletedFolder)
                item.ImageId = connection ? ImageIds.Connection : ImageIds.Folder;
            DataAccessor.BaseItemSet(item);
            if (!connection) return;

            ConnectionProperties props = (ConnectionProperties)SerializerFunctions.GetObjectFromXmlString(typeof(ConnectionProperties),
                DataAccessor.PropertiesGet(item.ItemId, NodeTypeIds.Connection, NodeRolePropertyIds.ConnectionProperties)) ?? new ConnectionProperties();
            if (isNew || columns.ConnectionDestination) props.Destination = sp.ComputerName;
            if (isNew || columns.ConnectionProtocol) props.Protocol = sp.Protocol;
            if (isNew || columns.ConnectionUrl) props.Url = sp.Url;
            if (isNew || columns.ConnectionMACAddress) props.MacAddress = sp.MACAddress;
            if (isNew || columns.ConnectionIpAddress) props.IpAddress = sp.IPv4;
            SetProperties(item.ItemId, NodeRolePropertyIds.ConnectionProperties, props);

            // the port lives in the properties of the protocol's plug-in
            if (columns.ConnectionPort && sp.Port > 0)
            {
                Type propType = null;
                Guid propertiesId = Guid.Empty;
                object portProps = PlugInAccessor.SetPort(props.Protocol, sp.Port, ref propType, ref propertiesId);
                if (portProps != null)
                    SetProperties(item.ItemId, propertiesId, portProps);
            }
        }

        private static void SetProperties(Guid itemId, Guid propertiesId, object props)
        {
            PropertiesItemData data = new PropertiesItemData();
            data.ItemId = itemId;
            data.PropertiesId = propertiesId;
            data.XmlData = SerializerFunctions.GetXmlStringForObject(props.GetType(), props);
            DataAccessor.PropertiesSet(data);
        }
    }
}
