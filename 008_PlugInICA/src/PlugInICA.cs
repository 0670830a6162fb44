/*
 * Registers ICA remote access with the host. It supplies one node role and its image, two property
 * pages for connection and resource settings, a client control and port handling for the ICA
 * protocol, and a check of the installed ICA client version. The pieces refer to each other
 * through shared ids: the role names ImageIds.NodeRole_ICA, which GetPlugInImages supplies, and
 * both property pages name NodeRoleIds.RemoteAccessICA. GetPort and SetPort read and write the
 * port through ICAConnectionProperties, the data object registered for the ICA_Connection page.
 * Every method builds fresh objects on each call, and the class keeps no state between calls.
 */
using System;
using System.Collections.Generic;
using CloudAdminAPI.BaseIds;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Helper;
using CloudAdminCommon.Interfaces;
using ComponentCheckData = CloudAdminAPI.DataObjects.ComponentCheckData;
using PlugInICA.DataObjects;
using Resources = PlugInICA.Properties.Resources;
using PlugInICA.Helper;
using PlugInICA.Controls;

namespace PlugInICA
{
    /// <summary>
    /// Each implemented interface is answered by its own group of methods below. For protocols
    /// other than ICA, these methods return null or an empty string.
    /// </summary>
    public class PlugInICA : IPlugIn, IPlugInNodeRoles, IPlugInNodeRoleProperties, IPlugInImages, IPlugInComponentCheck, IPlugInConnectionControl, IPlugInConnectionPort
    {
        #region METHODS

        #region public IPlugIn Members
        /// <summary>
        /// Get the name of the plugin
        /// </summary>
        public string GetPlugInName
        {
            get { return Resources.PlugIn_Name; }
        }
        #endregion

        #region public IPlugInNodeRoleProperties Members
        /// <summary>
        /// Delivers all node role properties provided by the plugin
        /// </summary>
        /// <returns>A List of all provided node role properties</returns>
        public List<INodeRoleProperties> GetPlugInNodeRoleProperties()
        {
            var rolePropertyList = new List<INodeRoleProperties>();

            // Both pages apply to connection folders and to single connections.
            // PropertyControlFullname gives the control as a type name in a string.
            // PropertyDataObject is a fresh instance holding its field defaults: port "1494",
            // 128-bit encryption and 16-bit colour.
            var rolePropertiesCIC = new NodeRoleProperties
            {
                NodeTypeIdList = new List<Guid> { NodeTypeIds.FolderConnections, NodeTypeIds.Connection },
                RolePropertiesId = NodeRolePropertyIds.ICA_Connection,
                Text = Resources.NodeRoleProperties_ICA_Connection_Text,
                NodeRoleId = NodeRoleIds.RemoteAccessICA,
                PropertyControlFullname = "PlugInICA.Controls.ConnectionPropertiesControl",
                PropertyDataObject = new ICAConnectionProperties(),
                AllowedUsageType = PropertiesAllowedUsageTypes.DefaultInherit,
                HelpTopicId = 2301
            };

            rolePropertyList.Add(rolePropertiesCIC);

            var rolePropertiesCICResources = new NodeRoleProperties
            {
                NodeTypeIdList = new List<Guid> { NodeTypeIds.FolderConnections, NodeTypeIds.Connection },
                RolePropertiesId = NodeRolePropertyIds.ICA_Resources,
                Text = Resources.NodeRoleProperties_ICA_Resources_Text,
                NodeRoleId = NodeRoleIds.RemoteAccessICA,
                PropertyControlFullname = "PlugInICA.Controls.ResourcesPropertiesControl",
                PropertyDataObject = new ICAResourcesProperties(),
                AllowedUsageType = PropertiesAllowedUsageTypes.DefaultInherit,
                HelpTopicId = 2302
            };

            rolePropertyList.Add(rolePropertiesCICResources);

            return rolePropertyList;
        }
        #endregion

        #region public IPlugInNodeRoles Member
        /// <summary>
        /// Delivers all node roles provided by the plugin
        /// </summary>
        /// <returns>A list of all provided node roles</returns>
        public List<INodeRole> GetPlugInNodeRoles()
        {
            var roleList = new List<INodeRole>();

            // NodeRoleId must match the NodeRoleId of both property pages, and ImageId must match
            // the image from GetPlugInImages. These ids are how the role, its pages and its icon
            // refer to each other.
            var roleICA = new NodeRole
                              {
                                  NodeRoleId = NodeRoleIds.RemoteAccessICA,
                                  NodeRoleGroupId = NodeRoleGroupIds.RemoteAccess,
                                  Text = Resources.NodeRole_ICA_Text,
                                  ImageId = ImageIds.NodeRole_ICA
                              };

            roleList.Add(roleICA);

            return roleList;
        }
        #endregion

        #region public IPlugInImages Members
        /// <summary>
        /// Delivers all images provided by the plugin
        /// </summary>
        /// <returns>A list of all provided images</returns>
        public List<IBaseImage> GetPlugInImages()
        {
            var imageList = new List<IBaseImage>();

            var imageNodeRoleICA = new BaseImage
                                       {
                                           Icon = Resources.ica,
                                           ImageId = ImageIds.NodeRole_ICA
                                       };
            imageList.Add(imageNodeRoleICA);

            return imageList;
        }

        #endregion

        #region public IPlugInComponentCheck Member
        /// <summary>
        /// Starts the components check
        /// </summary>
        /// <returns>A list of executed checks with result</returns>
        public List<ComponentCheckData> ExecuteCheck()
        {
            // Exactly one result entry is returned on every path, and ShowFixButton is false on
            // every path.
            var data = new ComponentCheckData();
            var dataList = new List<ComponentCheckData> { data };

            data.ShowFixButton = false;
            data.Category = Resources.PlugIn_Name;

            string ica = null;

            // Any exception while reading the version is swallowed and leaves ica null. That case
            // then falls through to the VersionCheck_Error result below.
            try
            {
                ica = CheckIcaClient.GetVersion();
            }
            catch (Exception)
            {
                //ignore.
            }

            string[] version = null;

            if (ica != null)
            {
                version = ica.Split(new[] { "." }, StringSplitOptions.RemoveEmptyEntries);
            }

            // The major part decides most cases: "13.4" gives Error, "15.0" gives Successful, and
            // a major of 14 goes on to the minor check. A null version, or one with no parts such
            // as a string of only dots, gives Error with VersionCheck_Error and no version in the
            // text.
            if (version != null && version.Length >= 1)
            {
                if (Convert.ToInt32(version[0]) < 14)
                {
                    data.Result = ComponentCheckResult.Error;
                    data.Text = string.Format(Resources.VersionUnsupported_Error, ica);
                }
                else if (Convert.ToInt32(version[0]) == 14)
                {
                    if (version.Length >= 2 && Convert.ToInt32(version[1]) < 0)
                    {
                        data.Result = ComponentCheckResult.Warning;
                        data.Text = string.Format(Resources.VersionOutOfDate_Warning, ica);
                    }
                    else
                    {
                        // A bare "14" with no minor part also ends here as Successful.
                        data.Result = ComponentCheckResult.Successful;
                        data.Text = string.Format(Resources.VersionCorrect_Info, ica);
                    }
                }
                else
                {
                    data.Result = ComponentCheckResult.Successful;
                    data.Text = string.Format(Resources.VersionCorrect_Info, ica);
                }
            }
            else
            {
                data.Result = ComponentCheckResult.Error;
                data.Text = Resources.VersionCheck_Error;
            }

            return dataList;
        }
        #endregion

        #region IPlugInConnectionControl implementation
        public IClientControl GetClientControl(ConnectionProtocols protocol)
        {
            switch (protocol)
            {
                case ConnectionProtocols.ICA:
                    // A new control is created on every call. Protocols other than ICA get null,
                    // so callers must check the result.
                    return new ICAClientControl();

                default:
                    return null;
            }
        }
        #endregion IPlugInConnectionControl implementation

        #region public IPlugInConnectionPort implementation
        public string GetPort(ConnectionProtocols protocol, List<object> properties)
        {
            switch (protocol)
            {
                case ConnectionProtocols.ICA:
                    // The ICA settings are looked up by type among the node's property objects. If
                    // none is found, the port is reported as an empty string rather than the 1494
                    // default.
                    var connProps = (ICAConnectionProperties)PropertiesHelper.GetPropertyObjectFromList(properties, typeof(ICAConnectionProperties));
                    return connProps == null ? string.Empty : connProps.Port;

                default:
                    return string.Empty;
            }
        }

        /// <summary>
        /// Builds a new ICAConnectionProperties with the given port and every other field at its
        /// default. Through the ref parameters it tells the caller the object's type and that it
        /// belongs to the ICA_Connection page. Example: port 2598 yields Port "2598". For other
        /// protocols it returns null and leaves propType and propertiesId unchanged.
        /// </summary>
        public object SetPort(ConnectionProtocols protocol, int port, ref Type propType, ref Guid propertiesId)
        {
            object connProps;
            switch (protocol)
            {
                case ConnectionProtocols.ICA:
                    connProps = new ICAConnectionProperties();
                    ((ICAConnectionProperties)connProps).Port = port.ToString();
                    propType = typeof(ICAConnectionProperties);
                    propertiesId = NodeRolePropertyIds.ICA_Connection;
                    return connProps;

                default:
                    return null;
            }
        }
        #endregion public IPlugInConnectionPort implementation

        #endregion
    }
}
