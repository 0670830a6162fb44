/*
 * Registers an RDP remote-access plug-in with the host. It supplies one node role, five property
 * pages for that role, one image, a check of the installed RDP client version, a client control,
 * port read/write on RDP connection properties and a credential-id remap for gateway settings. The
 * methods share no state and build fresh objects on each call. They are linked only by
 * identifiers: NodeRoleIds.RemoteAccessRDP ties every property page to the role,
 * NodeRolePropertyIds.RDP_Connection marks the object SetPort returns, and RDP_Gateway selects
 * what CheckReferenceIds rewrites. For any protocol other than RDP, the protocol methods return
 * null or an empty string.
 */
using System;
using System.Collections.Generic;
using CloudAdminAPI.BaseIds;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Interfaces;
using PlugInRDP.DataObjects;
using CloudAdminCommon.Interfaces;
using CloudAdminCommon.Helper;
using CloudAdminCommon.DataObjects;

namespace PlugInRdp
{
    /// <summary>
    /// Implementierung des Interface IPlugIn
    /// </summary>
    public class PlugInRdp : IPlugIn, IPlugInNodeRoleProperties, IPlugInNodeRoles, IPlugInComponentCheck, IPlugInConnectionControl, IPlugInConnectionPort, IPlugInCheckReferenceIds, IPlugInImages
    {
        /// <summary>
        /// Display name of the plug-in, read from the localized resources on every access.
        /// </summary>
        public string GetPlugInName
        {
            get { return PlugInRDP.Properties.Resources.PlugIn_Name; }
        }

        /// <summary>
        /// Liefert die NodeRoleProperties des PlugIns
        /// </summary>
        public List<INodeRoleProperties> GetPlugInNodeRoleProperties()
        {
            // Builds five pages (connection, experience, resources, remote program, gateway). All
            // of them attach to the same RemoteAccessRDP role and apply to both connection folders
            // and single connections with DefaultInherit usage. Each call creates new empty
            // property data objects. PropertyControlFullname is a plain string, so the compiler
            // does not check it: renaming or moving a control class must be mirrored here by hand.
            // HelpTopicId runs 2001 to 2005 in page order.
            List<INodeRoleProperties> props = new List<INodeRoleProperties>();
            // Verbindung
            props.Add(new NodeRoleProperties
            {
                NodeTypeIdList = new List<Guid> {CloudAdminAPI.BaseIds.NodeTypeIds.FolderConnections, CloudAdminAPI.BaseIds.NodeTypeIds.Connection },
                RolePropertiesId = NodeRolePropertyIds.RDP_Connection,
                Text = PlugInRDP.Properties.Resources.NodeRoleProperties_RDP_Connection_Text,
                NodeRoleId = NodeRoleIds.RemoteAccessRDP,
                PropertyControlFullname = "PlugInRDP.Controls.ConnectionPropertiesControl",
                PropertyDataObject = new RDPConnectionProperties(),
                AllowedUsageType = PropertiesAllowedUsageTypes.DefaultInherit,
                HelpTopicId = 2001
            });
            // Verwendung
            props.Add(new NodeRoleProperties
            {
                NodeTypeIdList = new List<Guid> { CloudAdminAPI.BaseIds.NodeTypeIds.FolderConnections, CloudAdminAPI.BaseIds.NodeTypeIds.Connection },
                RolePropertiesId = NodeRolePropertyIds.RDP_Experience,
                Text = PlugInRDP.Properties.Resources.NodeRoleProperties_RDP_Experience_Text,
                NodeRoleId = NodeRoleIds.RemoteAccessRDP,
                PropertyControlFullname = "PlugInRDP.Controls.ExperiencePropertiesControl",
                PropertyDataObject = new RDPExperienceProperties(),
                AllowedUsageType = PropertiesAllowedUsageTypes.DefaultInherit,
                HelpTopicId = 2002

            });
            // Ressoucen
            props.Add(new NodeRoleProperties
            {
                NodeTypeIdList = new List<Guid> { CloudAdminAPI.BaseIds.NodeTypeIds.FolderConnections, CloudAdminAPI.BaseIds.NodeTypeIds.Connection },
                RolePropertiesId = NodeRolePropertyIds.RDP_Resources,
                Text = PlugInRDP.Properties.Resources.NodeRoleProperties_RDP_Resources_Text,
                NodeRoleId = NodeRoleIds.RemoteAccessRDP,
                PropertyControlFullname = "PlugInRDP.Controls.LocalResourcesPropertiesControl",
                PropertyDataObject = new RDPLocalResourcesProperties(),
                AllowedUsageType = PropertiesAllowedUsageTypes.DefaultInherit,
                HelpTopicId = 2003

            });
            // Remote Program
            props.Add(new NodeRoleProperties
            {
                NodeTypeIdList = new List<Guid> { CloudAdminAPI.BaseIds.NodeTypeIds.FolderConnections, CloudAdminAPI.BaseIds.NodeTypeIds.Connection },
                RolePropertiesId = NodeRolePropertyIds.RDP_Program,
                Text = PlugInRDP.Properties.Resources.NodeRoleProperties_RDP_Programs_Text,
                NodeRoleId = NodeRoleIds.RemoteAccessRDP,
                PropertyControlFullname = "PlugInRDP.Controls.RemoteProgramPropertiesControl",
                PropertyDataObject = new RDPStartProgramProperties(),
                AllowedUsageType = PropertiesAllowedUsageTypes.DefaultInherit,
                HelpTopicId = 2004

            });
            // RDGateway
            props.Add(new NodeRoleProperties
            {
                NodeTypeIdList = new List<Guid> { CloudAdminAPI.BaseIds.NodeTypeIds.FolderConnections, CloudAdminAPI.BaseIds.NodeTypeIds.Connection },
                RolePropertiesId = NodeRolePropertyIds.RDP_Gateway,
                Text = PlugInRDP.Properties.Resources.NodeRoleProperties_RDP_Gateway_Text,
                NodeRoleId = NodeRoleIds.RemoteAccessRDP,
                PropertyControlFullname = "PlugInRDP.Controls.RDGatewayPropertiesControl",
                PropertyDataObject = new RDPGatewayProperties(),
                AllowedUsageType = PropertiesAllowedUsageTypes.DefaultInherit,
                HelpTopicId = 2005
            });
            // The list order is the order in which the pages are handed to the caller.
            return props;
        }

        /// <summary>
        /// Liefert die NodeRoles des PlugIns.
        /// </summary>
        public List<INodeRole> GetPlugInNodeRoles()
        {
            // Exactly one role is returned. Its NodeRoleId must match the NodeRoleId used in
            // GetPlugInNodeRoleProperties, or the property pages attach to no role.
            List<INodeRole> roles = new List<INodeRole>();
            NodeRole role;
            // RDP
            role = new NodeRole
            {
                NodeRoleId = NodeRoleIds.RemoteAccessRDP,
                NodeRoleGroupId = NodeRoleGroupIds.RemoteAccess,
                Text = PlugInRDP.Properties.Resources.NodeRole_RDP_Text,
                ImageId = ImageIds.Category_RemoteAccess
            };
            // The role is placed in the RemoteAccess group and uses the shared remote-access
            // category image, not the NodeRole_RDP image this plug-in adds itself.
            roles.Add(role);
            return roles;
        }
        /// <summary>
        /// Liefert die Bilder die von diesem Plugin hinzugefügt werden.
        /// </summary>
        public List<IBaseImage> GetPlugInImages()
        {
            // Contributes a single icon, the rdp resource, under ImageIds.NodeRole_RDP.
            List<IBaseImage> images = new List<IBaseImage>();
            // Images NodeRoles
            images.Add(new BaseImage
            {
                Icon = PlugInRDP.Properties.Resources.rdp,
                ImageId = ImageIds.NodeRole_RDP
            });
            return images;
        }

        /// <summary>
        /// Führt eine Prüfung der Mindestvoraussetzungen des PlugIns durch.
        /// </summary>
        public List<ComponentCheckData> ExecuteCheck()
        {
            // Returns a one-element list. The item is added to the list before it is filled in, so
            // the entry that is returned is the same object whose Result and Text are set below.
            ComponentCheckData checkData = new ComponentCheckData();
            List<ComponentCheckData> items = new List<ComponentCheckData>();
            items.Add(checkData);
            checkData.Category = PlugInRDP.Properties.Resources.NodeRole_RDP_Text;
            try
            {
                // System.Version parses the version string from the client control. A null, empty
                // or non-numeric string makes it throw, and the catch below turns that into an
                // Error result instead of failing the whole check.
                string version = PlugInRDP.Controls.RdpClientControl.GetVersion();
                Version vers = new Version(version);
                if (vers != null)
                {
                    // The only threshold is the major version. For example, "6.1.7601" gives Major
                    // 6 and Successful, while "5.2.3790" gives Major 5 and only a Warning. On
                    // success, the text also reports whether the client supports NLA.
                    if (vers.Major >= 6)
                    {
                        checkData.Result = ComponentCheckResult.Successful;
                        if (PlugInRDP.Controls.RdpClientControl.SupportsNLA)
                            checkData.Text = string.Format(PlugInRDP.Properties.Resources.VersionCorrect_NLASupported, version);
                        else
                            checkData.Text = string.Format(PlugInRDP.Properties.Resources.VersionCorrect_NLANotSupported, version);
                    }
                    else
                    {
                        checkData.Result = ComponentCheckResult.Warning;
                        checkData.Text = string.Format(PlugInRDP.Properties.Resources.VersionOutOfDate_Warning, version);
                    }
                }
                else
                {
                    checkData.Result = ComponentCheckResult.Error;
                    checkData.Text = PlugInRDP.Properties.Resources.VersionError;
                }
            }
            catch (Exception)
            {
                // Any exception from reading or parsing the version ends up here, with the same
                // generic version-error text.
                checkData.Result = ComponentCheckResult.Error;
                checkData.Text = PlugInRDP.Properties.Resources.VersionError;
            }
            return items;
        }

        /// <summary>
        /// Liefert ein UserControl, das die Eigenschaften der Verbindung anzeigt.
        /// Wenn das Plugin diese Verbindung nicht behandeln kann, dann wird null geliefert.
        /// </summary>
        public IClientControl GetClientControl(ConnectionProtocols protocol)
        {
            // A new RdpClientControl is created for each request. Returning null tells the caller
            // that this plug-in does not handle the protocol.
            if (protocol == ConnectionProtocols.RDP)
                return new PlugInRDP.Controls.RdpClientControl();
            else
                return null;
        }
        /// <summary>
        /// Gibt den Port für das Protokoll zurück, wenn das Plugin es kuennt
        /// </summary>
        public string GetPort(ConnectionProtocols protocol, List<object> properties)
        {
            if (protocol == ConnectionProtocols.RDP)
            {
                // Finds the RDPConnectionProperties object within the connection's mixed property
                // list.
                RDPConnectionProperties connprop = (RDPConnectionProperties)CloudAdminCommon.Helper.PropertiesHelper.GetPropertyObjectFromList(properties, typeof(RDPConnectionProperties));
                // An RDP connection without a connection properties object yields an empty string,
                // the same value returned for other protocols.
                if (connprop == null)
                    return string.Empty;
                // The port is returned as text, e.g. 3389 becomes "3389".
                return connprop.Port.ToString();
            }
            return string.Empty;
        }
        /// <summary>
        /// Setzt den Port in den uebergebenen Eigenschaften.
        /// </summary>
        /// <returns>Liefert das Properties Objekt oder null wenn es nicht von diesem Plugin bearbeitet werden kann.</returns>
        public object SetPort(ConnectionProtocols protocol, int port, ref Type propType, ref Guid propertiesId)
        {
            if (protocol == ConnectionProtocols.RDP)
            {
                // The new object carries only the given port, with every other field at its
                // default. The ref parameters tell the caller which type and property-page id the
                // object belongs to. For other protocols the method returns null and leaves both
                // ref values unchanged.
                RDPConnectionProperties connprop = new RDPConnectionProperties();
                connprop.Port = port;
                propType = typeof(RDPConnectionProperties);
                propertiesId = NodeRolePropertyIds.RDP_Connection;
                return connprop;
            }
            return null;
        }
        /// <summary>
        /// Wird beim Updaten oder aktivieren eines environment aufgerufen
        /// Normalerweise wird sie von PlugIns nicht benutzt
        /// </summary>
        /// <param name="props">die Eigenschaften für die Ids überprüft werden sollen</param>
        /// <param name="idsChanged">Ids die im Environment geändert wurden</param>
        public void CheckReferenceIds(IPropertiesItemData props, Dictionary<Guid, Guid> idsChanged)
        {
            // Only gateway properties hold a reference id that this plug-in remaps. Every other
            // properties id passes through untouched.
            if (props.PropertiesId == NodeRolePropertyIds.RDP_Gateway)
            {
                var gatewayProps = (RDPGatewayProperties)CommonHelper.Helper.SerializerFunctions.GetObjectFromXmlString(typeof(RDPGatewayProperties), props.XmlData);
                // idsChanged maps old ids to new ones. If the gateway's CredentialsId is a key, it
                // is replaced by the mapped value. Otherwise XmlData is not rewritten at all.
                if (idsChanged.ContainsKey(gatewayProps.CredentialsId))
                {
                    gatewayProps.CredentialsId = idsChanged[gatewayProps.CredentialsId];
                    // The data is stored as XML, so the changed object must be serialized back
                    // into props.XmlData for the new id to persist.
                    props.XmlData = CommonHelper.Helper.SerializerFunctions.GetXmlStringForObject(typeof(RDPGatewayProperties), gatewayProps);
                }
            }
        }
    }
}
