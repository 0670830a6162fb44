using System;
using System.Collections.Generic;
using System.Drawing;
using CloudAdminAPI.Access;
using CloudAdminAPI.BaseIds;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Interfaces;
using CloudAdminAPI.Security;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Security;
using CloudAdminResources;

namespace CloudAdminCommon.PlugIns
{
    /// <summary>
    /// The built-in plug-in (first in ComponentStructure.StandardPlugInDlls): the core node types
    /// and which child types each folder takes, the general and settings roles with their groups,
    /// the security types, the images, and the property pages of items and settings.
    /// </summary>
    public class PlugInCommon : IPlugIn, IPlugInNodeTypes, IPlugInNodeRelations, IPlugInNodeRoles, IPlugInNodeRoleGroups,
        IPlugInNodeRoleProperties, IPlugInSecurityTypes, IPlugInImages, IPlugInNodeDoubleClick
    {
        private const string ControlNamespace = "CloudAdminCommon.PlugIns.Controls.";

        private static readonly Guid[] Folders = { NodeTypeIds.FolderConnections, NodeTypeIds.FolderApplications, NodeTypeIds.FolderCredentials, NodeTypeIds.FavoritesFolder };
        private static readonly Guid[] Items = { NodeTypeIds.Connection, NodeTypeIds.Application, NodeTypeIds.Credential };

        public string GetPlugInName
        {
            get { return "Cloud Admin Common"; }
        }

        /// <summary>
        /// A double click connects a connection and starts an application.
        /// </summary>
        public bool DoubleClick(Guid itemId, Guid nodeTypeId)
        {
            if (nodeTypeId == NodeTypeIds.Connection)
                Access.ConnectionManagerAccessor.ConnectionManager.Connect(itemId);
            else if (nodeTypeId == NodeTypeIds.Application)
                Access.ExtAppManagerAccessor.ExtAppManager.Start(itemId, Guid.Empty, false);
            else
                return false;
            return true;
        }

        public List<INodeType> GetPlugInNodeTypes()
        {
            return new List<INodeType>
            {
                new NodeType { NodeTypeId = NodeTypeIds.Settings, Text = "Settings", ImageId = ImageIds.Settings },
                new NodeType { NodeTypeId = NodeTypeIds.FolderConnections, Text = "Folder", ImageId = ImageIds.Folder },
                new NodeType { NodeTypeId = NodeTypeIds.Connection, Text = "Connection", ImageId = ImageIds.Connection },
                new NodeType { NodeTypeId = NodeTypeIds.Session, Text = "Session", ImageId = ImageIds.Session },
                new NodeType { NodeTypeId = NodeTypeIds.FolderApplications, Text = "Folder", ImageId = ImageIds.Folder },
                new NodeType { NodeTypeId = NodeTypeIds.Application, Text = "Application", ImageId = ImageIds.Application },
                new NodeType { NodeTypeId = NodeTypeIds.FolderCredentials, Text = "Folder", ImageId = ImageIds.Folder },
                new NodeType { NodeTypeId = NodeTypeIds.Credential, Text = "Credential", ImageId = ImageIds.Credential },
                new NodeType { NodeTypeId = NodeTypeIds.FavoritesFolder, Text = "Favorites folder", ImageId = ImageIds.Folder },
                new NodeType { NodeTypeId = NodeTypeIds.FavoritesLink, Text = "Link", ImageId = ImageIds.RootFavorites }
            };
        }

        /// <summary>
        /// Each folder takes sub-folders of its own type and its items; favorites folders take only
        /// sub-folders (links are made by dragging an item onto them).
        /// </summary>
        public List<INodeRelation> GetPlugInNodeRelations()
        {
            List<INodeRelation> relations = new List<INodeRelation>();
            for (int i = 0; i < Folders.Length; i++)
            {
                relations.Add(new NodeTypeRelation { NodeParentTypeId = Folders[i], NodeTypeId = Folders[i], Sequence = 1 });
                if (i < Items.Length)
                    relations.Add(new NodeTypeRelation { NodeParentTypeId = Folders[i], NodeTypeId = Items[i], Sequence = 2, DefaultNew = true });
            }
            return relations;
        }

        public List<INodeRoleGroup> GetPlugInNodeRoleGroups()
        {
            return new List<INodeRoleGroup>
            {
                new NodeRoleGroup { NodeRoleGroupId = NodeRoleGroupIds.General, Text = "General" },
                new NodeRoleGroup { NodeRoleGroupId = NodeRoleGroupIds.RemoteAccess, Text = "Remote access" },
                new NodeRoleGroup { NodeRoleGroupId = NodeRoleGroupIds.Virtualization, Text = "Virtualization" },
                new NodeRoleGroup { NodeRoleGroupId = NodeRoleGroupIds.ProfileSettings, Text = "Profile settings" },
                new NodeRoleGroup { NodeRoleGroupId = NodeRoleGroupIds.UserSettings, Text = "User settings" },
                new NodeRoleGroup { NodeRoleGroupId = NodeRoleGroupIds.EnvironmentSettings, Text = "Environment settings" }
            };
        }

        public List<INodeRole> GetPlugInNodeRoles()
        {
            return new List<INodeRole>
            {
                new NodeRole { NodeRoleId = NodeRoleIds.General, NodeRoleGroupId = NodeRoleGroupIds.General, Text = "General", ImageId = ImageIds.Folder, NotForQuickConnect = true },
                new NodeRole { NodeRoleId = NodeRoleIds.Credentials, NodeRoleGroupId = NodeRoleGroupIds.General, Text = "Credentials", ImageId = ImageIds.Credential, NotForQuickConnect = true },
                new NodeRole { NodeRoleId = NodeRoleIds.ProfileSettings, NodeRoleGroupId = NodeRoleGroupIds.ProfileSettings, Text = "Profile", ImageId = ImageIds.Category_ProfileSettings, NotForQuickConnect = true },
                new NodeRole { NodeRoleId = NodeRoleIds.UserSettings, NodeRoleGroupId = NodeRoleGroupIds.UserSettings, Text = "User", ImageId = ImageIds.Category_UserSettings, NotForQuickConnect = true },
                new NodeRole { NodeRoleId = NodeRoleIds.EnvironmentSettings, NodeRoleGroupId = NodeRoleGroupIds.EnvironmentSettings, Text = "Environment", ImageId = ImageIds.Category_EnvironmentSettings, NotForQuickConnect = true }
            };
        }

        /// <summary>
        /// The standard rights on every folder and item; on connections and their folders also the
        /// rights that guard the roles, credentials and security pages.
        /// </summary>
        public List<ItemSecurityType> GetPlugInSecurityTypes()
        {
            List<ItemSecurityType> types = new List<ItemSecurityType>();
            List<Guid> nodeTypes = new List<Guid>(Folders);
            nodeTypes.AddRange(Items);
            foreach (Guid nodeType in nodeTypes)
            {
                SecurityTypesAccessor.AddStandardIdents(nodeType, types);
                types.Add(new ItemSecurityType(nodeType, SecurityIdents.SecurityItemAdmin, "Edit security", 60, "Extended", 10, false));
                if (nodeType != NodeTypeIds.FolderConnections && nodeType != NodeTypeIds.Connection)
                    continue;
                types.Add(new ItemSecurityType(nodeType, SecurityIdents.ChangeOfRoles, "Change roles", 70, "Extended", 10, false));
                types.Add(new ItemSecurityType(nodeType, SecurityIdents.ChangeOfCreds, "Assign credentials", 80, "Extended", 10, false));
            }
            return types;
        }

        public List<IBaseImage> GetPlugInImages()
        {
            Dictionary<Guid, Icon> icons = new Dictionary<Guid, Icon>
            {
                { ImageIds.Settings, Icons.magic_wand },
                { ImageIds.Folder, Icons.folder },
                { ImageIds.Connection, Icons.server_to_client },
                { ImageIds.Session, Icons.plasma_tv },
                { ImageIds.Application, Icons.application },
                { ImageIds.Credential, Icons.user },
                { ImageIds.RootFavorites, Icons.star_yellow },
                { ImageIds.Category_ProfileSettings, Icons.user2 },
                { ImageIds.Category_UserSettings, Icons.user },
                { ImageIds.Category_EnvironmentSettings, Icons.magic_wand }
            };
            List<IBaseImage> images = new List<IBaseImage>();
            foreach (KeyValuePair<Guid, Icon> pair in icons)
                images.Add(new BaseImage { ImageId = pair.Key, Icon = pair.Value });
            return images;
        }

        public List<INodeRoleProperties> GetPlugInNodeRoleProperties()
        {
            List<Guid> all = new List<Guid>(Folders);
            all.AddRange(Items);
            List<Guid> connections = new List<Guid> { NodeTypeIds.FolderConnections, NodeTypeIds.Connection };
            PropertiesAllowedUsageTypes inherit = PropertiesAllowedUsageTypes.DefaultInherit;
            // rights on single items are kept by the database store only
            NodeRoleProperties security = Page(NodeRolePropertyIds.BaseSecurity, all, NodeRoleIds.General, "Security", "BaseSecurityControl", null, PropertiesAllowedUsageTypes.Default);
            security.AllowedEnvironmentTypes = (int)PropertiesAllowedEnvironmentTypes.Database;
            return new List<INodeRoleProperties>
            {
                Page(NodeRolePropertyIds.BaseProperties, all, NodeRoleIds.General, "General", "BasePropertiesControl", null, PropertiesAllowedUsageTypes.Default),
                Page(NodeRolePropertyIds.ConnectionProperties, new List<Guid> { NodeTypeIds.Connection }, NodeRoleIds.General, "Connection", "ConnectionPropertiesControl", new ConnectionProperties(), inherit),
                Page(NodeRolePropertyIds.BaseDisplay, connections, NodeRoleIds.General, "Display", "DisplayPropertiesControl", new DisplayProperties(), inherit),
                Page(NodeRolePropertyIds.BaseRoles, connections, NodeRoleIds.General, "Roles", "BaseRolesControl", null, inherit),
                security,
                Page(NodeRolePropertyIds.CredAssignment, connections, NodeRoleIds.Credentials, "Credentials", "CredAssignmentControl", new AssignedCredentialsProperties(), inherit),
                Page(NodeRolePropertyIds.CredentialProperties, new List<Guid> { NodeTypeIds.Credential }, NodeRoleIds.Credentials, "Credential", "CredentialPropertiesControl", new CredentialsProperties(), PropertiesAllowedUsageTypes.Default),
                Page(NodeRolePropertyIds.ExtAppProperties, new List<Guid> { NodeTypeIds.Application }, NodeRoleIds.General, "Application", "ExtAppPropertiesControl", new ExtAppProperties(), PropertiesAllowedUsageTypes.Default),
                Setting(NodeRolePropertyIds.ProfileSettings_Common, NodeRoleIds.ProfileSettings, "Profile", "ProfileSettingsControl", null),
                Setting(NodeRolePropertyIds.UserSettings_Application, NodeRoleIds.UserSettings, "Application", "ApplicationSettingsControl", new ApplicationSettings()),
                Setting(NodeRolePropertyIds.UserSettings_Connections, NodeRoleIds.UserSettings, "Connections", "ConnectionSettingsControl", new ConnectionSettings()),
                Setting(NodeRolePropertyIds.UserSettings_Layout, NodeRoleIds.UserSettings, "Layout", "LayoutSettingsControl", new LayoutSettings()),
                Setting(NodeRolePropertyIds.UserSettings_Media, NodeRoleIds.UserSettings, "Screenshots and videos", "MediaSettingsControl", new MediaSettings()),
                Setting(NodeRolePropertyIds.EnvironmentSettings_Permissions, NodeRoleIds.EnvironmentSettings, "Permissions", "PermissionsSettingsControl", new PermissionsSettings()),
                Setting(NodeRolePropertyIds.EnvironmentSettings_Icons, NodeRoleIds.EnvironmentSettings, "Icons", "IconSettingsControl", new IconSettings()),
                Setting(NodeRolePropertyIds.EnvironmentSettings_Logs, NodeRoleIds.EnvironmentSettings, "Logs", "LogSettingsControl", new LogSettings())
            };
        }

        /// <summary>
        /// A page of CloudAdminCommon.dll (PlugInAccessor names the assembly), shown on every item of
        /// the node types. Pages without data object store no property row.
        /// </summary>
        private static NodeRoleProperties Page(Guid id, List<Guid> nodeTypes, Guid roleId, string text, string control, object data, PropertiesAllowedUsageTypes usage)
        {
            return new NodeRoleProperties
            {
                RolePropertiesId = id,
                NodeTypeIdList = nodeTypes,
                NodeRoleId = roleId,
                Text = text,
                PropertyControlFullname = ControlNamespace + control,
                PropertyDataObject = data,
                AllowedUsageType = usage,
                ShowAlways = true
            };
        }

        private static NodeRoleProperties Setting(Guid id, Guid roleId, string text, string control, object data)
        {
            return Page(id, new List<Guid> { NodeTypeIds.Settings }, roleId, text, control, data, PropertiesAllowedUsageTypes.Default);
        }
    }
}
