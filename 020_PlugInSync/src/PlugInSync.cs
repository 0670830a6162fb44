/*
 * Registers synchronization support with the host. It declares two node roles, Active Directory
 * and CSV sync, and gives each an image whose id matches the role's ImageId. It also declares
 * three property panels tied to those roles. When ids are remapped, it rewrites the credentials
 * reference inside stored Active Directory settings. A type string selects a silent sync for a
 * connection, which reports its outcome as an integer code.
 */
using System;
using System.Collections.Generic;
using CloudAdminAPI.Interfaces;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI;
using PlugInSync.DataObjects;
using CommonHelper.Helper;
using CloudAdminCommon.Helper;
using CloudAdminCommon.Access;
using PlugInSync.Helper;
using System.Windows.Forms;

namespace PlugInSync
{
    public class PlugInSync : IPlugIn, IPlugInNodeRoleProperties, IPlugInNodeRoles, IPlugInImages, IPlugInCheckReferenceIds, IPlugInSyncSilent
    {
        #region GetPlugInName Property

        public string GetPlugInName
        {
            get { return global::PlugInSync.Properties.Resources.PlugIn_Name; }
        }
        #endregion

        #region GetPlugInNodeRoleProperties Method

        /// <summary>
        /// Returns three new NodeRoleProperties entries on every call: the Active Directory source
        /// panel, the read-only object info panel and the CSV source panel.
        /// </summary>
        public List<INodeRoleProperties> GetPlugInNodeRoleProperties()
        {
            List<INodeRoleProperties> list = new List<INodeRoleProperties>();
            NodeRoleProperties nrp;

            nrp = new NodeRoleProperties();
            nrp.NodeTypeId = BaseIds.NodeTypeIds.FolderConnections;
            nrp.RolePropertiesId = BaseIds.NodeRolePropertyIds.Sync_Folder_ActiveDirectory;
            nrp.Text = global::PlugInSync.Properties.Resources.NodeRoleProperties_Sync_Source;
            nrp.NodeRoleId = BaseIds.NodeRoleIds.Sync_ActiveDirectory;
            // The host gets the control class by full name as a string, so renaming a control's
            // class or namespace means changing this string as well.
            nrp.PropertyControlFullname = "PlugInSync.Controls.ActiveDirectorySync";
            nrp.PropertyDataObject = new ActiveDirectoryProperties();
            nrp.AllowedUsageType = PropertiesAllowedUsageTypes.Default;
            // Hidden when the parent node already carries the Active Directory sync role, the
            // opposite of the info panel's ShowOnParentNodeRoleId.
            nrp.DoNotShowOnParentNodeRoleId = CloudAdminAPI.BaseIds.NodeRoleIds.Sync_ActiveDirectory;
            nrp.HelpTopicId = 7202;
            list.Add(nrp);

            nrp = new NodeRoleProperties();
            // Uses NodeTypeIdList, not a single NodeTypeId, so the info panel applies to both
            // connection folders and individual connections.
            nrp.NodeTypeIdList = new List<Guid>();
            nrp.NodeTypeIdList.Add(BaseIds.NodeTypeIds.FolderConnections);
            nrp.NodeTypeIdList.Add(BaseIds.NodeTypeIds.Connection); 
            nrp.RolePropertiesId = BaseIds.NodeRolePropertyIds.Sync_ActiveDirectory_Object;
            nrp.Text = global::PlugInSync.Properties.Resources.NodeRoleProperties_Sync_Info;
            nrp.NodeRoleId = BaseIds.NodeRoleIds.Sync_ActiveDirectory;
            // Matches the ActiveDirectoryObject control, which only shows the item's external id.
            nrp.PropertyControlFullname = "PlugInSync.Controls.ActiveDirectoryObject";
            nrp.PropertyDataObject = new ActiveDirectoryObjectProperties();
            nrp.AllowedUsageType = PropertiesAllowedUsageTypes.Default;
            nrp.ShowOnParentNodeRoleId = CloudAdminAPI.BaseIds.NodeRoleIds.Sync_ActiveDirectory;
            nrp.HelpTopicId = 7201;
            // Marked NotSelectable and shown only under an Active Directory sync parent, because
            // it describes synced objects and is not a role a user assigns.
            nrp.NotSelectable = true;
            list.Add(nrp);

            nrp = new NodeRoleProperties();
            nrp.NodeTypeId = BaseIds.NodeTypeIds.FolderConnections;
            nrp.RolePropertiesId = BaseIds.NodeRolePropertyIds.Sync_Folder_Csv;
            nrp.Text = global::PlugInSync.Properties.Resources.NodeRoleProperties_Sync_Source;
            // Unlike the Active Directory entry, the CSV panel sets no parent show or hide rule.
            nrp.NodeRoleId = BaseIds.NodeRoleIds.Sync_Csv;
            nrp.PropertyControlFullname = "PlugInSync.Controls.CsvSync";
            nrp.PropertyDataObject = new CsvProperties();
            nrp.AllowedUsageType = PropertiesAllowedUsageTypes.Default;
            nrp.HelpTopicId = 7301;
            list.Add(nrp);

            return list;
        }

        #endregion

        #region GetPlugInNodeRoles Method

        /// <summary>
        /// Both roles go in the Virtualization group, and their ImageIds must match the ids
        /// GetPlugInImages registers, or the roles have no icon.
        /// </summary>
        public List<INodeRole> GetPlugInNodeRoles()
        {
            List<INodeRole> list = new List<INodeRole>();
            NodeRole nr;

            nr = new NodeRole();
            nr.NodeRoleId = BaseIds.NodeRoleIds.Sync_ActiveDirectory;
            nr.NodeRoleGroupId = BaseIds.NodeRoleGroupIds.Virtualization;
            nr.Text = global::PlugInSync.Properties.Resources.NodeRole_SyncActiveDirectory_Text;
            nr.ImageId = BaseIds.ImageIds.NodeRole_SyncActiveDirectory;
            list.Add(nr);

            nr = new NodeRole();
            nr.NodeRoleId = BaseIds.NodeRoleIds.Sync_Csv;
            nr.NodeRoleGroupId = BaseIds.NodeRoleGroupIds.Virtualization;
            nr.Text = global::PlugInSync.Properties.Resources.NodeRole_SyncCsv_Text;
            nr.ImageId = BaseIds.ImageIds.NodeRole_SyncCsv;
            list.Add(nr);

            return list;
        }

        #endregion

        #region GetPlugInImages Method

        /// <summary>
        /// Adds one icon per role, keyed by the same ImageIds that GetPlugInNodeRoles uses.
        /// </summary>
        public List<IBaseImage> GetPlugInImages()
        {
            List<IBaseImage> images = new List<IBaseImage>();

            BaseImage image = new BaseImage();
            image.Icon = global::PlugInSync.Properties.Resources.server_client_exchange;
            image.ImageId = BaseIds.ImageIds.NodeRole_SyncActiveDirectory;
            images.Add(image);

            image = new BaseImage();
            image.Icon = global::PlugInSync.Properties.Resources.exchange;
            image.ImageId = BaseIds.ImageIds.NodeRole_SyncCsv;
            images.Add(image);

            return images;
        }

        #endregion

        #region CheckReferenceIds Method

        /// <summary>
        /// Only Active Directory folder settings are checked; CSV and other properties pass through
        /// untouched. The XML is deserialized, and if its CredentialsId is a key in idsChanged, it
        /// is replaced and written back. For example, with idsChanged {A→B}, a CredentialsId of A
        /// becomes B, while a CredentialsId not in the map leaves XmlData as it was.
        /// </summary>
        public void CheckReferenceIds(IPropertiesItemData props, Dictionary<Guid, Guid> idsChanged)
        {
            if (props.PropertiesId == BaseIds.NodeRolePropertyIds.Sync_Folder_ActiveDirectory)
            {
                ActiveDirectoryProperties ap = (ActiveDirectoryProperties)SerializerFunctions.GetObjectFromXmlString(typeof(ActiveDirectoryProperties), props.XmlData);
                if (idsChanged.ContainsKey(ap.CredentialsId) == true)
                {
                    ap.CredentialsId = idsChanged[ap.CredentialsId];
                    props.XmlData = SerializerFunctions.GetXmlStringForObject(typeof(ActiveDirectoryProperties), ap);

                }

            }

        }

        #endregion

        #region IPlugInSyncSilent

        /// <summary>
        /// Case-sensitive exact match, so "ad" or "Csv" return false.
        /// </summary>
        public bool SupportSyncType(String type)
        {
            if (type == "AD")
            {
                return true;
            }
            if (type == "CSV")
            {
                return true;
            }

            return false;
        }

        /// <summary>
        /// Returns 1 when the sync succeeds, -71 when no settings object of the needed type is
        /// stored, -100 when the sync helper reports failure, and -1 for an unknown type.
        /// </summary>
        public int SyncSilent(String type, Guid id)
        {
            // Both loads run before the type check, so even an unknown type reads the item and its
            // connection-folder properties.
            IBaseItem connectionItem = DataAccessor.BaseItemGet(id);
            List<object> propsList = DataAccessor.PropertiesItemGet(id, BaseIds.NodeTypeIds.FolderConnections);

            if (type == "AD")
            {
                // Picks the settings object of the requested type from the loaded list; null means
                // this connection was never set up for that source.
                ActiveDirectoryProperties adProperties = (ActiveDirectoryProperties)PropertiesHelper.GetPropertyObjectFromList(propsList,typeof(ActiveDirectoryProperties));
                if (adProperties == null)
                {
                    return -71;
                }
                if (SyncHelper.SyncAD(null, connectionItem.ItemId, adProperties))
                {
                    return 1;
                }
                return -100;
            }
            if (type == "CSV")
            {
                CsvProperties csvProperties = (CsvProperties)PropertiesHelper.GetPropertyObjectFromList(propsList, typeof(CsvProperties));
                if (csvProperties == null)
                {
                    return -71;
                }
                if (SyncHelper.SyncCsv(null, connectionItem.ItemId, csvProperties))
                {
                    return 1;
                }
                return -100;
            }
            return -1;
        }

        #endregion
    }
}
