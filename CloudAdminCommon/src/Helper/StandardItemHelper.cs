using System;
using CloudAdminAPI;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using CloudAdminCommon.DataObjects;
using CommonHelper.Helper;

namespace CloudAdminCommon.Helper
{
    /// <summary>
    /// Builds the runtime parameters of stored connections and credentials.
    /// </summary>
    public static class StandardItemHelper
    {
        /// <summary>
        /// A connection with all its property objects; a property the connection does not store
        /// itself is taken from the default connection.
        /// </summary>
        public static ConnectionParameter GetConnection(Guid itemId)
        {
            ConnectionParameter param = new ConnectionParameter();
            param.BaseItem = (BaseItem)DataAccessor.BaseItemGet(itemId);
            param.Properties = DataAccessor.PropertiesItemGet(itemId, BaseIds.NodeTypeIds.Connection);
            AddMissingProperties(param, itemId);
            param.ConnectionProperties = (ConnectionProperties)GetProperty(itemId, BaseIds.NodeRolePropertyIds.ConnectionProperties, typeof(ConnectionProperties));
            param.DisplayProperties = (DisplayProperties)GetProperty(itemId, BaseIds.NodeRolePropertyIds.BaseDisplay, typeof(DisplayProperties));
            param.ConnectionCredentialsProperties = (AssignedCredentialsProperties)GetProperty(itemId, BaseIds.NodeRolePropertyIds.CredAssignment, typeof(AssignedCredentialsProperties));
            param.ConnectionExtAppProperties = (ConnectionExtAppProperties)GetProperty(itemId, BaseIds.NodeRolePropertyIds.ExtAppAssignment, typeof(ConnectionExtAppProperties));
            param.Protocol = param.ConnectionProperties.Protocol;
            if (param.ConnectionCredentialsProperties.CredentialsId != Guid.Empty)
                param.CredentialsParameter = GetCredentials(param.ConnectionCredentialsProperties.CredentialsId);
            return param;
        }

        /// <summary>
        /// Adds each connection page's object that the connection lacks: its stored one, or the
        /// default connection's.
        /// </summary>
        public static void AddMissingProperties(ConnectionParameter param, Guid itemId)
        {
            if (param.Properties == null)
                param.Properties = new System.Collections.Generic.List<object>();
            foreach (CloudAdminAPI.Interfaces.INodeRoleProperties page in CloudAdminAPI.Access.NodeRolePropertiesAccessor.GetNodeTypeProperties(BaseIds.NodeTypeIds.Connection))
                if (page.PropertyDataType != null && PropertiesHelper.GetPropertyObjectFromList(param.Properties, page.PropertyDataType) == null)
                    param.Properties.Add(GetProperty(itemId, page.RolePropertiesId, page.PropertyDataType));
        }

        /// <summary>
        /// A credentials item with its properties; BaseItem stays null when the item is gone.
        /// </summary>
        public static CredentialsParameter GetCredentials(Guid itemId)
        {
            CredentialsParameter param = new CredentialsParameter();
            param.BaseItem = (BaseItem)DataAccessor.BaseItemGet(itemId);
            if (param.BaseItem != null)
                param.CredentialsProperties = (CredentialsProperties)SerializerFunctions.GetObjectFromXmlString(typeof(CredentialsProperties),
                    DataAccessor.PropertiesGet(itemId, BaseIds.NodeTypeIds.Credential, BaseIds.NodeRolePropertyIds.CredentialProperties));
            return param;
        }

        private static object GetProperty(Guid itemId, Guid propertyId, Type type)
        {
            string xml = DataAccessor.PropertiesGet(itemId, BaseIds.NodeTypeIds.Connection, propertyId);
            if (string.IsNullOrEmpty(xml))
                xml = InheritedXml(itemId, propertyId);
            if (string.IsNullOrEmpty(xml))
                xml = DataAccessor.PropertiesGet(DataAccessor.ID_DEFAULT_CONNECTION, BaseIds.NodeTypeIds.Connection, propertyId);
            return SerializerFunctions.GetObjectFromXmlString(type, xml);
        }

        /// <summary>
        /// The values an inheriting item takes, as the properties dialog shows them: those of the
        /// nearest parent that does not inherit itself; empty when the item does not inherit.
        /// </summary>
        private static string InheritedXml(Guid itemId, Guid propertyId)
        {
            IPropertiesItemUsage usage = DataAccessor.PropertiesUsageGet(itemId, propertyId);
            IBaseItem item = DataAccessor.BaseItemGet(itemId);
            if (usage == null || usage.UsageType != PropertiesUsageTypes.Inherit || item == null)
                return string.Empty;
            IBaseItem parent = DataAccessor.BaseItemGet(item.ParentItemId);
            while (parent != null)
            {
                usage = DataAccessor.PropertiesUsageGet(parent.ItemId, propertyId);
                string xml = DataAccessor.PropertiesGet(parent.ItemId, BaseIds.NodeTypeIds.Connection, propertyId);
                if (usage == null || usage.UsageType != PropertiesUsageTypes.Inherit)
                {
                    if (!string.IsNullOrEmpty(xml))
                        return xml;
                    if (usage != null)
                        break;
                }
                parent = DataAccessor.BaseItemGet(parent.ParentItemId);
            }
            return string.Empty;
        }
    }
}
