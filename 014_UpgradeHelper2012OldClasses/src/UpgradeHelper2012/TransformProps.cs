/*
 * Converts records read through the OldClasses types into the newer data objects: base items with
 * property groups, XML-serialized property blocks, security groups and assignments, log entries
 * and icons. Old integer ids are never copied across. Each goes through a lookup helper that
 * creates a Guid the first time an id is seen and returns that same Guid afterwards, keeping one
 * dictionary per kind on the instance. Those maps are the only link between a connection and its
 * folder, credentials, applications and property blocks, so every record of one run must pass
 * through the same TransformProps instance, in any order.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using CloudAdminAPI;

namespace UpgradeHelper2012
{
    /// <summary>
    /// Stateless per call apart from the id dictionaries, which fill up as transforms run and are
    /// public, so a caller can read the complete old-to-new mapping afterwards. The root folder
    /// Guids are read in the constructor, so the data accessor must already be usable when an
    /// instance is created.
    /// </summary>
    public class TransformProps
    {
        /// <summary>
        /// Guid of the existing connection root folder. GetFolderId returns it for
        /// connection-folder ids of zero or below, other than -100, so old root folders and
        /// top-level items land under the existing root instead of a new folder.
        /// </summary>
        private Guid RootIdConnections = Guid.Empty;
        /// <summary>
        /// Same role as RootIdConnections for credential folders; returned by GetFolderId for
        /// CredFolder ids of zero or below.
        /// </summary>
        private Guid RootIdCredentials = Guid.Empty;
        /// <summary>
        /// Same role as RootIdConnections for application folders; returned by GetFolderId for
        /// AppFolder ids of zero or below.
        /// </summary>
        private Guid RootIdApplications = Guid.Empty;

        /// <summary>
        /// Creates a new "Transformation helper" instance
        /// </summary>
        public TransformProps()
        {
            // All three roots are fetched here, so GetFolderId never sees the Guid.Empty initial
            // values; the order of the three calls does not matter because each reads a separate
            // node type.
            RootIdApplications = CloudAdminCommon.Access.DataAccessor.GetRootItem(BaseIds.NodeTypeIds.FolderApplications).ItemId;
            RootIdCredentials = CloudAdminCommon.Access.DataAccessor.GetRootItem(BaseIds.NodeTypeIds.FolderCredentials).ItemId;
            RootIdConnections = CloudAdminCommon.Access.DataAccessor.GetRootItem(BaseIds.NodeTypeIds.FolderConnections).ItemId;
        }

        /// <summary>
        /// Indicates whether the new imported object should be set as private or not
        /// </summary>
        public bool SetObjectsPrivate = false;


        /// <summary>
        /// Global dic. for all connections
        /// </summary>
        public Dictionary<int, Guid> dictConnections = new Dictionary<int, Guid>();

        /// <summary>
        /// Global dic. for all credentials
        /// </summary>
        public Dictionary<int, Guid> dictCredentials = new Dictionary<int, Guid>();

        /// <summary>
        /// Global dic. for all folders
        /// </summary>
        public Dictionary<int, Guid> dictFolders = new Dictionary<int, Guid>();

        /// <summary>
        /// Global dic. for all applications
        /// </summary>
        public Dictionary<int, Guid> dictApplications = new Dictionary<int, Guid>();

        /// <summary>
        /// Global dic. for all SecurityGroups
        /// </summary>
        public Dictionary<int, Guid> dictSecGroups = new Dictionary<int, Guid>();

        /// <summary>
        /// Global dic. for all SecurityUsers
        /// </summary>
        public Dictionary<int, Guid> dictSecUsers = new Dictionary<int, Guid>();

        /// <summary>
        /// Global dic. for all users
        /// </summary>
        public Dictionary<string, MigrationUser> dictUsers = new Dictionary<string, MigrationUser>();

        /// <summary>
        /// Creates a new usage entry
        /// </summary>
        /// <param name="itemId">The item id</param>
        /// <param name="propertiesId">The properties id</param>
        /// <param name="usageType">The type of usage</param>
        /// <param name="userId">The user id</param>
        /// <returns></returns>
        public CloudAdminAPI.Interfaces.IPropertiesItemUsage TransformUsageData(Guid itemId, Guid propertiesId, CloudAdminAPI.DataObjects.PropertiesUsageTypes usageType, Guid userId)
        {
            // Unlike the other transforms, this one maps no ids: the caller passes Guids that must
            // already come from the id maps, and the four values are copied unchanged into a new
            // usage object.
            CloudAdminAPI.DataObjects.PropertiesItemUsage obj = new CloudAdminAPI.DataObjects.PropertiesItemUsage();
            obj.ItemId = itemId;
            obj.PropertiesId = propertiesId;
            obj.UsageType = usageType;
            obj.UserId = userId;
            return obj;
        }

        /// <summary>
        /// Transforms the assigned connection credentials
        /// </summary>
        /// <param name="credId"></param>
        /// <returns></returns>
        public CloudAdminAPI.Interfaces.IPropertiesItemData TransformAssignedConnectionCredentials(int credId)
        {
            // Builds a credential-assignment property block whose XmlData is the serialized
            // AssignedCredentialsProperties, tagged with the CredAssignment property id.
            CloudAdminAPI.DataObjects.PropertiesItemData ret = new CloudAdminAPI.DataObjects.PropertiesItemData();
            CloudAdminCommon.DataObjects.AssignedCredentialsProperties props = new CloudAdminCommon.DataObjects.AssignedCredentialsProperties();
            // GetCredentialsId maps an old id of 0 to Guid.Empty. For any other id, for example
            // 12, the first call stores a new Guid under 12 in dictCredentials, and
            // TransformCredential for old credential 12 later receives that same Guid, whichever
            // runs first.
            props.CredentialsId = GetCredentialsId(credId);
            ret.XmlData = CommonHelper.Helper.SerializerFunctions.GetXmlStringForObject(typeof(CloudAdminCommon.DataObjects.AssignedCredentialsProperties), props);
            ret.PropertiesId = CloudAdminAPI.BaseIds.NodeRolePropertyIds.CredAssignment;
            return ret;
        }

        /// <summary>
        /// Transforms the assigned folder credentials
        /// </summary>
        /// <param name="folder">The original folder parameter</param>
        /// <param name="credId">The old credentilas id</param>
        /// <returns></returns>
        public CloudAdminAPI.Interfaces.IPropertiesItemData TransformAssignedFolderCredentials(OldClasses.FolderParams folder, int credId)
        {
            // Same block as TransformAssignedConnectionCredentials, additionally bound to the
            // folder that owns the assignment.
            CloudAdminAPI.DataObjects.PropertiesItemData ret = new CloudAdminAPI.DataObjects.PropertiesItemData();
            CloudAdminCommon.DataObjects.AssignedCredentialsProperties props = new CloudAdminCommon.DataObjects.AssignedCredentialsProperties();
            props.CredentialsId = GetCredentialsId(credId);
            ret.PropertiesId = CloudAdminAPI.BaseIds.NodeRolePropertyIds.CredAssignment;
            // The folder is always looked up as a connection folder: Id 0 or below gives
            // RootIdConnections, -100 gives Guid.Empty, and a positive Id such as 5 gives the Guid
            // stored for 5 in dictFolders, shared with TransformFolder.
            ret.ItemId = GetFolderId(folder.Id, OldClasses.FolderTypes.ConnectionFolder);
            ret.XmlData = CommonHelper.Helper.SerializerFunctions.GetXmlStringForObject(typeof(CloudAdminCommon.DataObjects.AssignedCredentialsProperties), props);
            return ret;
        }

        /// <summary>
        /// Transforms the RDP gateway settings
        /// </summary>
        /// <param name="conn">The original connection parameter</param>
        /// <returns></returns>
        public CloudAdminAPI.Interfaces.IPropertiesItemData TransformRDPGateway(OldClasses.ConnectionParams conn)
        {
            // Each per-protocol transform below follows one pattern: fill a plugin properties
            // object from the old connection, serialize it to XmlData with its own type, tag it
            // with the matching property id and bind it to the connection's Guid.
            // TransformConnection builds the same objects inline, so a mapping changed in one
            // place must be changed in the other.
            CloudAdminAPI.DataObjects.PropertiesItemData ret = new CloudAdminAPI.DataObjects.PropertiesItemData();
            PlugInRDP.DataObjects.RDPGatewayProperties props = new PlugInRDP.DataObjects.RDPGatewayProperties();
            // A gateway credential id of 0 becomes Guid.Empty, meaning no gateway credentials are
            // assigned.
            props.CredentialsId = GetCredentialsId(conn.RDPAdvancedParams.TSGCredentialsId);
            props.BypassRDG = conn.RDPAdvancedParams.TSGBypass;
            // These enum casts carry the numeric value across, not the member name; C# does not
            // reject a value with no matching member, so whatever number the old record holds is
            // stored as is.
            props.LogonType = (PlugInRDP.DataObjects.RDGatewayLogonTypes)conn.RDPAdvancedParams.TSGCredMode;
            props.Servername = conn.RDPAdvancedParams.TSGServerName;
            props.UsageType = (PlugInRDP.DataObjects.RDPGatewayProperties.RDGatewayUsageTypes)conn.RDPAdvancedParams.TSGUsageMethod;
            ret.XmlData = CommonHelper.Helper.SerializerFunctions.GetXmlStringForObject(typeof(PlugInRDP.DataObjects.RDPGatewayProperties), props);
            ret.PropertiesId = CloudAdminAPI.BaseIds.NodeRolePropertyIds.RDP_Gateway;
            // GetConnectionId hands out the Guid that TransformConnection also uses for conn.Id,
            // so this block attaches to the right connection whether it is built before or after
            // the connection itself.
            ret.ItemId = GetConnectionId(conn.Id);
            return ret;
        }

        /// <summary>
        /// Transforms the RDP program settings
        /// </summary>
        /// <param name="conn">The original connection parameter</param>
        /// <returns></returns>
        public CloudAdminAPI.Interfaces.IPropertiesItemData TransformRDPProgram(OldClasses.ConnectionParams conn)
        {
            // Copies the start-program path, working folder and on/off flag straight across; no
            // value is checked or converted.
            CloudAdminAPI.DataObjects.PropertiesItemData ret = new CloudAdminAPI.DataObjects.PropertiesItemData();
            PlugInRDP.DataObjects.RDPStartProgramProperties props = new PlugInRDP.DataObjects.RDPStartProgramProperties();
            props.ExecutablePath = conn.RDPAdvancedParams.StartProgram;
            props.StartFolder = conn.RDPAdvancedParams.WorkDir;
            props.StartProgram = conn.RDPAdvancedParams.UseStartProgram;
            ret.XmlData = CommonHelper.Helper.SerializerFunctions.GetXmlStringForObject(typeof(PlugInRDP.DataObjects.RDPStartProgramProperties), props);
            ret.PropertiesId = CloudAdminAPI.BaseIds.NodeRolePropertyIds.RDP_Program;
            ret.ItemId = GetConnectionId(conn.Id);
            return ret;
        }

        /// <summary>
        /// Transforms the RDP connection settings
        /// </summary>
        /// <param name="conn">The original connection parameter</param>
        /// <returns></returns>
        public CloudAdminAPI.Interfaces.IPropertiesItemData TransformRDPConnection(OldClasses.ConnectionParams conn)
        {
            // Besides the direct copies, the authentication level comes from RDPAdvancedParams
            // while every other value comes from RDPParams.
            CloudAdminAPI.DataObjects.PropertiesItemData ret = new CloudAdminAPI.DataObjects.PropertiesItemData();
            PlugInRDP.DataObjects.RDPConnectionProperties props = new PlugInRDP.DataObjects.RDPConnectionProperties();
            props.Authentication = (PlugInRDP.DataObjects.RDPConnectionProperties.AuthenticationLevel)conn.RDPAdvancedParams.AuthenticationLevel;
            props.Compression = conn.RDPParams.Compression;
            props.ConnectToConsole = conn.RDPParams.Console;
            props.DisableCredSSP = conn.RDPParams.DisableCredSspSupport;
            try
            {
                // If Convert.ToInt32 throws, for example on text such as "abc" or a number outside
                // the int range, the exception is swallowed and Port keeps the value the new
                // RDPConnectionProperties object was created with, so one bad port does not stop
                // the connection from migrating.
                props.Port = Convert.ToInt32(conn.RDPParams.Port);
            }
            catch (Exception)
            { }
            props.ReconnectIfConnectionDroped = conn.RDPParams.ReconnectIfDropped;
            props.UseMultiMonitor = conn.RDPParams.UseMultimon;
            ret.XmlData = CommonHelper.Helper.SerializerFunctions.GetXmlStringForObject(typeof(PlugInRDP.DataObjects.RDPConnectionProperties), props);
            ret.PropertiesId = CloudAdminAPI.BaseIds.NodeRolePropertyIds.RDP_Connection;
            ret.ItemId = GetConnectionId(conn.Id);
            return ret;
        }

        /// <summary>
        /// Transforms the RDP experience settings
        /// </summary>
        /// <param name="conn">The original connection parameter</param>
        /// <returns></returns>
        public CloudAdminAPI.Interfaces.IPropertiesItemData TransformRDPExperience(OldClasses.ConnectionParams conn)
        {
            // Maps the display-quality switches one to one; the old WindowDrag and Themes flags
            // become ShowContentsWhileDraging and VisualStyles.
            CloudAdminAPI.DataObjects.PropertiesItemData ret = new CloudAdminAPI.DataObjects.PropertiesItemData();
            PlugInRDP.DataObjects.RDPExperienceProperties props = new PlugInRDP.DataObjects.RDPExperienceProperties();
            props.BitmapCaching = conn.RDPParams.BitmapCaching;
            // Numeric cast like the others, so the old color-depth value must use the same
            // numbering as RDPColorDepthTypes to keep its meaning.
            props.ColorDepth = (PlugInRDP.DataObjects.RDPExperienceProperties.RDPColorDepthTypes)conn.RDPParams.ColorDepth;
            props.DesktopBackground = conn.RDPParams.DesktopBackground;
            props.DesktopComposition = conn.RDPParams.EnableDesktopComposition;
            props.DirectX = conn.RDPParams.DirectX;
            props.FontSmoothing = conn.RDPParams.EnableFontSmoothing;
            props.ShowContentsWhileDraging = conn.RDPParams.WindowDrag;
            props.SmartSizing = conn.RDPParams.SmartSizing;
            props.VisualStyles = conn.RDPParams.Themes;
            ret.XmlData = CommonHelper.Helper.SerializerFunctions.GetXmlStringForObject(typeof(PlugInRDP.DataObjects.RDPExperienceProperties), props);
            ret.PropertiesId = CloudAdminAPI.BaseIds.NodeRolePropertyIds.RDP_Experience;
            ret.ItemId = GetConnectionId(conn.Id);
            return ret;
        }

        /// <summary>
        /// Transforms the RDP resources
        /// </summary>
        /// <param name="conn">The original connection parameter</param>
        /// <returns></returns>
        public CloudAdminAPI.Interfaces.IPropertiesItemData TransformRDPLocalResources(OldClasses.ConnectionParams conn)
        {
            // Keyboard mode and both audio settings are numeric enum casts; the device redirection
            // switches are copied as booleans.
            CloudAdminAPI.DataObjects.PropertiesItemData ret = new CloudAdminAPI.DataObjects.PropertiesItemData();
            PlugInRDP.DataObjects.RDPLocalResourcesProperties props = new PlugInRDP.DataObjects.RDPLocalResourcesProperties();
            props.ClipBoard = conn.RDPParams.ClipBoard;
            props.KeyboardMode = (PlugInRDP.DataObjects.RDPLocalResourcesProperties.RDPKeyboardMode)conn.RDPParams.KeyboardMode;
            props.LocalDrives = conn.RDPParams.LocalDrives;
            props.PlugAndPlayDevices = conn.RDPParams.PlugAndPlayDevices;
            props.Printer = conn.RDPParams.Printer;
            props.RemoteAudioPlayback = (PlugInRDP.DataObjects.RDPLocalResourcesProperties.RDPRemoteAudioPlayback)conn.RDPParams.RemoteAudioPlayback;
            props.RemoteAudioRecording = (PlugInRDP.DataObjects.RDPLocalResourcesProperties.RDPRemoteAudioRecording)conn.RDPParams.RemoteAudioRecording;
            props.Serial = conn.RDPParams.Serial;
            props.SmartCard = conn.RDPParams.SmartCard;
            ret.XmlData = CommonHelper.Helper.SerializerFunctions.GetXmlStringForObject(typeof(PlugInRDP.DataObjects.RDPLocalResourcesProperties), props);
            ret.PropertiesId = CloudAdminAPI.BaseIds.NodeRolePropertyIds.RDP_Resources;
            ret.ItemId = GetConnectionId(conn.Id);
            return ret;
        }
        /// <summary>
        /// Transforms the VNC connection parameter
        /// </summary>
        /// <param name="conn">The old connection parameter</param>
        /// <returns></returns>
        public CloudAdminAPI.Interfaces.IPropertiesItemData TransformVNCConnection(OldClasses.ConnectionParams conn)
        {
            // Authentication, encoding and proxy type are numeric casts; the proxy credential id
            // goes through GetCredentialsId, so 0 becomes Guid.Empty.
            CloudAdminAPI.DataObjects.PropertiesItemData ret = new CloudAdminAPI.DataObjects.PropertiesItemData();
            PlugInVNC.DataObjects.VNCConnectionProperties props = new PlugInVNC.DataObjects.VNCConnectionProperties();
            props.AuthenticationMode = (PlugInVNC.DataObjects.VNCAuthenticationTypes)conn.VNCParams.Authentication;
            props.CopyRect = conn.VNCParams.CopyRect;
            props.Encoding = (PlugInVNC.DataObjects.VNCEncodingTypes)conn.VNCParams.Encoding;
            props.Port = conn.VNCParams.Port;
            props.ProxyCredentialsId = GetCredentialsId(conn.VNCParams.ProxyCredentialsId);
            props.ProxyIP = conn.VNCParams.ProxyIP;
            props.ProxyPort = conn.VNCParams.ProxyPort;
            props.ProxyType = (PlugInVNC.DataObjects.VNCProxyTypes)conn.VNCParams.ProxyType;
            props.SharedConnection = conn.VNCParams.SharedConnection;
            ret.XmlData = CommonHelper.Helper.SerializerFunctions.GetXmlStringForObject(typeof(PlugInVNC.DataObjects.VNCConnectionProperties), props);
            ret.PropertiesId = CloudAdminAPI.BaseIds.NodeRolePropertyIds.VNC_Connection;
            ret.ItemId = GetConnectionId(conn.Id);
            return ret;
        }
        /// <summary>
        /// Transforms the VNC resource parameter
        /// </summary>
        /// <param name="conn">The old connection parameter</param>
        /// <returns></returns>
        public CloudAdminAPI.Interfaces.IPropertiesItemData TransformVNCResources(OldClasses.ConnectionParams conn)
        {
            // The old Emulate3Button and SwapButtons flags become MouseButtonEmulation and
            // SwapMouseButtons; cursor settings are numeric casts.
            CloudAdminAPI.DataObjects.PropertiesItemData ret = new CloudAdminAPI.DataObjects.PropertiesItemData();
            PlugInVNC.DataObjects.VNCResourcesProperties props = new PlugInVNC.DataObjects.VNCResourcesProperties();
            props.Clipboard = conn.VNCParams.Clipboard;
            props.CursorShapeType = (PlugInVNC.DataObjects.VNCCursorShapeTypes)conn.VNCParams.CursorShape;
            props.CursorType = (PlugInVNC.DataObjects.VNCCursorTypes)conn.VNCParams.Cursor;
            props.MouseButtonEmulation = conn.VNCParams.Emulate3Button;
            props.SwapMouseButtons = conn.VNCParams.SwapButtons;
            ret.XmlData = CommonHelper.Helper.SerializerFunctions.GetXmlStringForObject(typeof(PlugInVNC.DataObjects.VNCResourcesProperties), props);
            ret.PropertiesId = CloudAdminAPI.BaseIds.NodeRolePropertyIds.VNC_Resources;
            ret.ItemId = GetConnectionId(conn.Id);
            return ret;
        }

        /// <summary>
        /// Transforms the VNC experience parameter
        /// </summary>
        /// <param name="conn">The old connection parameter</param>
        /// <returns></returns>
        public CloudAdminAPI.Interfaces.IPropertiesItemData TransformVNCExperience(OldClasses.ConnectionParams conn)
        {
            // Compression and JPEG quality keep both their on/off flag and their value, so a
            // stored value is carried over even when its flag is off.
            CloudAdminAPI.DataObjects.PropertiesItemData ret = new CloudAdminAPI.DataObjects.PropertiesItemData();
            PlugInVNC.DataObjects.VNCExperienceProperties props = new PlugInVNC.DataObjects.VNCExperienceProperties();
            props.AutoSizeMode = (PlugInVNC.DataObjects.VNCAutoSizeTypes)conn.VNCParams.AutoSizeMode;
            props.ColorMode8Bit = conn.VNCParams.Enable8BitColor;
            props.CustomCompression = conn.VNCParams.CustomCompression;
            props.CustomCompressionValue = conn.VNCParams.CustomCompressionValue;
            props.CustomJpegQuality = conn.VNCParams.JPEGCompression;
            props.CustomJpegQualityValue = conn.VNCParams.JPEGCompressionValue;
            props.MSRC4KeyPath = conn.VNCParams.DSMKeyPath;
            // DSMPlugin starts at None and becomes MSRC4 only when the old key storage is File;
            // every other storage value stays None, while MSRC4KeyPath is copied in both cases.
            props.DSMPlugin = PlugInVNC.DataObjects.VNCDSMPlugin.None;
            if (conn.VNCParams.DSMKeyStorage == OldClasses.VNCDSMKeyStorage.File)
                props.DSMPlugin = PlugInVNC.DataObjects.VNCDSMPlugin.MSRC4;
            props.ViewOnly = conn.VNCParams.ViewOnly;
            ret.XmlData = CommonHelper.Helper.SerializerFunctions.GetXmlStringForObject(typeof(PlugInVNC.DataObjects.VNCExperienceProperties), props);
            ret.PropertiesId = CloudAdminAPI.BaseIds.NodeRolePropertyIds.VNC_Experience;
            ret.ItemId = GetConnectionId(conn.Id);
            return ret;
        }

        /// <summary>
        /// Transforms the SSH connection parameter
        /// </summary>
        /// <param name="conn">The old connection parameter</param>
        /// <returns></returns>
        public CloudAdminAPI.Interfaces.IPropertiesItemData TransformSSHConnection(OldClasses.ConnectionParams conn)
        {
            // Only compression, port and session name exist for SSH; all three are copied
            // unchanged.
            CloudAdminAPI.DataObjects.PropertiesItemData ret = new CloudAdminAPI.DataObjects.PropertiesItemData();
            PlugInSSHTelnet.DataObjects.SSHConnectionProperties props = new PlugInSSHTelnet.DataObjects.SSHConnectionProperties();
            props.Compression = conn.SSHParams.Compression;
            props.Port = conn.SSHParams.Port;
            props.PuTTYSession = conn.SSHParams.PuTTYSession;
            ret.XmlData = CommonHelper.Helper.SerializerFunctions.GetXmlStringForObject(typeof(PlugInSSHTelnet.DataObjects.SSHConnectionProperties), props);
            ret.PropertiesId = CloudAdminAPI.BaseIds.NodeRolePropertyIds.SSH_Connection;
            ret.ItemId = GetConnectionId(conn.Id);
            return ret;
        }

        /// <summary>
        /// Transforms the telnet connection parameter
        /// </summary>
        /// <param name="conn">The old connection parameter</param>
        /// <returns></returns>
        public CloudAdminAPI.Interfaces.IPropertiesItemData TransformTelnetConnection(OldClasses.ConnectionParams conn)
        {
            // Telnet carries just port and session name, copied unchanged.
            CloudAdminAPI.DataObjects.PropertiesItemData ret = new CloudAdminAPI.DataObjects.PropertiesItemData();
            PlugInSSHTelnet.DataObjects.TelnetConnectionProperties props = new PlugInSSHTelnet.DataObjects.TelnetConnectionProperties();
            props.Port = conn.TelnetParams.Port;
            props.PuTTYSession = conn.TelnetParams.PuTTYSession;
            ret.XmlData = CommonHelper.Helper.SerializerFunctions.GetXmlStringForObject(typeof(PlugInSSHTelnet.DataObjects.TelnetConnectionProperties), props);
            ret.PropertiesId = CloudAdminAPI.BaseIds.NodeRolePropertyIds.Telnet_Connection;
            ret.ItemId = GetConnectionId(conn.Id);
            return ret;
        }

        /// <summary>
        /// Transforms the ICA connection parameter
        /// </summary>
        /// <param name="conn">The old connection parameter</param>
        /// <returns></returns>
        public CloudAdminAPI.Interfaces.IPropertiesItemData TransformICAConnection(OldClasses.ConnectionParams conn)
        {
            // Color depth and encryption are numeric casts into the ICA enums; port and smart
            // sizing are copied.
            CloudAdminAPI.DataObjects.PropertiesItemData ret = new CloudAdminAPI.DataObjects.PropertiesItemData();
            PlugInICA.DataObjects.ICAConnectionProperties props = new PlugInICA.DataObjects.ICAConnectionProperties();
            props.ColorDepth = (PlugInICA.DataObjects.ICAColorDepthTypes)conn.ICAParams.ColorDepth;
            props.Encryption = (PlugInICA.DataObjects.ICAEncryptionTypes)conn.ICAParams.Encryption;
            props.Port = conn.ICAParams.Port;
            props.SmartSizing = conn.ICAParams.SmartSizing;
            ret.XmlData = CommonHelper.Helper.SerializerFunctions.GetXmlStringForObject(typeof(PlugInICA.DataObjects.ICAConnectionProperties), props);
            ret.PropertiesId = CloudAdminAPI.BaseIds.NodeRolePropertyIds.ICA_Connection;
            ret.ItemId = GetConnectionId(conn.Id);
            return ret;
        }

        /// <summary>
        /// Transforms the ICA resource parameter
        /// </summary>
        /// <param name="conn">The old connection parameter</param>
        /// <returns></returns>
        public CloudAdminAPI.Interfaces.IPropertiesItemData TransformICAResources(OldClasses.ConnectionParams conn)
        {
            // RemoteAudio is cast to ICAAudioTypes; port and drive redirection settings are copied
            // directly.
            CloudAdminAPI.DataObjects.PropertiesItemData ret = new CloudAdminAPI.DataObjects.PropertiesItemData();
            PlugInICA.DataObjects.ICAResourcesProperties props = new PlugInICA.DataObjects.ICAResourcesProperties();
            props.Audio = (PlugInICA.DataObjects.ICAAudioTypes)conn.ICAParams.RemoteAudio;
            props.COMPort = conn.ICAParams.COMPort;
            props.LocalDrives = conn.ICAParams.LocalDrives;
            props.LPTPort = conn.ICAParams.LPTPort;
            props.Printer = conn.ICAParams.Printer;
            ret.XmlData = CommonHelper.Helper.SerializerFunctions.GetXmlStringForObject(typeof(PlugInICA.DataObjects.ICAResourcesProperties), props);
            ret.PropertiesId = CloudAdminAPI.BaseIds.NodeRolePropertyIds.ICA_Resources;
            ret.ItemId = GetConnectionId(conn.Id);
            return ret;
        }

        /// <summary>
        /// Transforms a connections old parameter to a new parameter
        /// </summary>
        /// <param name="oldParams"></param>
        /// <returns></returns>
        public CloudAdminCommon.DataObjects.ConnectionParameter TransformConnection(OldClasses.ConnectionParams oldParams)
        {
            // Builds the complete new connection: base item, credential assignment, external
            // application, destination and protocol, display settings, and a Properties list
            // holding thirteen unserialized property objects for every protocol, built whatever
            // DefaultProtocol is. The standalone per-protocol transforms return serialized blocks
            // instead, but both paths use the same field mappings.
            CloudAdminCommon.DataObjects.ConnectionParameter item = new CloudAdminCommon.DataObjects.ConnectionParameter();

            item.BaseItem = new CloudAdminAPI.DataObjects.BaseItem();

            item.BaseItem.Description = oldParams.GeneralParams.Description;
            // 8602 is not one of the codes tested in GetImageId, so "1", "2" or "3" get no folder
            // color here; the old icon id is parsed as a Guid and any text that is not one yields
            // Guid.Empty.
            item.BaseItem.ImageId = GetImageId(oldParams.GeneralParams.IconId, 8602);

            // An empty or unparsable icon id falls back to the standard connection image, so every
            // connection ends up with an image.
            if (Guid.Empty.Equals(item.BaseItem.ImageId))
                item.BaseItem.ImageId = CloudAdminAPI.BaseIds.ImageIds.Connection;

            // The same map backs the property blocks, security assignments and logbook entries, so
            // all of them point at this connection.
            item.BaseItem.ItemId = GetConnectionId(oldParams.Id);
            item.BaseItem.NodeTypeId = CloudAdminAPI.BaseIds.NodeTypeIds.Connection;
            // ParentId 0 or below places the connection under RootIdConnections; -100 gives
            // Guid.Empty; a positive id uses the shared folder map.
            item.BaseItem.ParentItemId = GetFolderId(oldParams.ParentId, OldClasses.FolderTypes.ConnectionFolder);
            // Connections take the privacy setting from SetObjectsPrivate, set once by the caller,
            // not from the old record.
            item.BaseItem.Private = this.SetObjectsPrivate;
            item.BaseItem.Sequence = oldParams.OrderNum;
            item.BaseItem.Sort = oldParams.SortAlpha;
            item.BaseItem.Text = oldParams.GeneralParams.ConnectionName;
            // Guid.Empty leaves the connection without an owning user.
            item.BaseItem.UserId = Guid.Empty;

            item.ConnectionCredentialsProperties = new CloudAdminCommon.DataObjects.AssignedCredentialsProperties();
            // An old credential id of 0 becomes Guid.Empty, that is, no assigned credentials.
            item.ConnectionCredentialsProperties.CredentialsId = GetCredentialsId(oldParams.CredentialsParams.CredentialsId);
            // Always false, because the old record has no matching setting.
            item.ConnectionCredentialsProperties.UseMainCredentials = false;

            item.ConnectionExtAppProperties = new CloudAdminCommon.DataObjects.ConnectionExtAppProperties();
            // An id of 0 gives Guid.Empty; any other id reserves the Guid that TransformExtApp
            // will give that application, even if the application is transformed later.
            item.ConnectionExtAppProperties.ExtAppId = GetExtAppId(oldParams.ExtAppParams.ExternalAppId);
            item.ConnectionExtAppProperties.Port = oldParams.ExtAppParams.Port;

            item.ConnectionProperties = new CloudAdminCommon.DataObjects.ConnectionProperties();
            item.ConnectionProperties.Destination = oldParams.GeneralParams.ServerName;
            item.ConnectionProperties.MacAddress = oldParams.GeneralParams.MACAddress;
            // Pre- and post-start applications use the same application map, so 0 again means
            // none.
            item.ConnectionProperties.PostStartAppId = GetExtAppId(oldParams.GeneralParams.PostExtAppId);
            item.ConnectionProperties.PreStartAppId = GetExtAppId(oldParams.GeneralParams.PreExtAppId);
            // Unknown protocol values fall back to RDP through TransformProtocol's default case.
            item.ConnectionProperties.Protocol = TransformProtocol(oldParams.GeneralParams.DefaultProtocol);
            item.ConnectionProperties.Url = oldParams.GeneralParams.MgmtBoardUrl;

            item.DisplayProperties = new CloudAdminCommon.DataObjects.DisplayProperties();
            item.DisplayProperties.AutoSize = oldParams.GeneralParams.AutoSize;
            // Numeric cast of the placement; ShowInTab below is derived from the same old value.
            item.DisplayProperties.ConnectionPlace = (CloudAdminCommon.DataObjects.ConnectionPlace)oldParams.GeneralParams.ConnectionPlace;
            item.DisplayProperties.Monitor = oldParams.GeneralParams.Monitor;
            item.DisplayProperties.ResolutionX = oldParams.GeneralParams.ResolutionX;
            item.DisplayProperties.ResolutionY = oldParams.GeneralParams.ResolutionY;
            // True only for TabView; every other placement turns the tab off.
            item.DisplayProperties.ShowInTab = (oldParams.GeneralParams.ConnectionPlace == OldClasses.ConnectionPlace.TabView);
            // Custom copies TabColor, Inherit copies InheritedTabColor, and Random or any other
            // style stores an empty string.
            if (oldParams.GeneralParams.TabColorStyle == OldClasses.TabColorStyle.Custom)
                item.DisplayProperties.TabColor = oldParams.GeneralParams.TabColor;
            else if (oldParams.GeneralParams.TabColorStyle == OldClasses.TabColorStyle.Random)
                item.DisplayProperties.TabColor = string.Empty;
            else if (oldParams.GeneralParams.TabColorStyle == OldClasses.TabColorStyle.Inherit)
                item.DisplayProperties.TabColor = oldParams.GeneralParams.InheritedTabColor;
            else
                item.DisplayProperties.TabColor = string.Empty;

            //Transform ExtApps Properties
            item.Properties = new List<object>();
            //General
            CloudAdminCommon.DataObjects.ConnectionExtAppProperties props = new CloudAdminCommon.DataObjects.ConnectionExtAppProperties();
            // The same external-application values were set on ConnectionExtAppProperties above;
            // this separate instance is the first entry of the Properties list.
            props.ExtAppId = GetExtAppId(oldParams.ExtAppParams.ExternalAppId);
            props.Port = oldParams.ExtAppParams.Port;
            item.Properties.Add(props);
            //ICA
            PlugInICA.DataObjects.ICAConnectionProperties icapr = new PlugInICA.DataObjects.ICAConnectionProperties();
            // Same mapping as TransformICAConnection.
            icapr.ColorDepth = (PlugInICA.DataObjects.ICAColorDepthTypes)oldParams.ICAParams.ColorDepth;
            icapr.Encryption = (PlugInICA.DataObjects.ICAEncryptionTypes)oldParams.ICAParams.Encryption;
            icapr.Port = oldParams.ICAParams.Port;
            icapr.SmartSizing = oldParams.ICAParams.SmartSizing;
            item.Properties.Add(icapr);
            PlugInICA.DataObjects.ICAResourcesProperties icares = new PlugInICA.DataObjects.ICAResourcesProperties();
            icares.Audio = (PlugInICA.DataObjects.ICAAudioTypes)oldParams.ICAParams.RemoteAudio;
            icares.COMPort = oldParams.ICAParams.COMPort;
            icares.LocalDrives = oldParams.ICAParams.LocalDrives;
            icares.LPTPort = oldParams.ICAParams.LPTPort;
            icares.Printer = oldParams.ICAParams.Printer;
            item.Properties.Add(icares);
            //RDP
            PlugInRDP.DataObjects.RDPConnectionProperties rdpCon = new PlugInRDP.DataObjects.RDPConnectionProperties();
            // Same mapping as TransformRDPConnection, including the port handling below.
            rdpCon.Authentication = (PlugInRDP.DataObjects.RDPConnectionProperties.AuthenticationLevel)oldParams.RDPAdvancedParams.AuthenticationLevel;
            rdpCon.Compression = oldParams.RDPParams.Compression;
            rdpCon.ConnectToConsole = oldParams.RDPParams.Console;
            rdpCon.DisableCredSSP = oldParams.RDPParams.DisableCredSspSupport;
            try
            {
                // A failed conversion leaves rdpCon.Port at its default and the rest of the
                // connection is still built.
                rdpCon.Port = Convert.ToInt32(oldParams.RDPParams.Port);
            }
            catch (Exception)
            { }
            rdpCon.ReconnectIfConnectionDroped = oldParams.RDPParams.ReconnectIfDropped;
            rdpCon.UseMultiMonitor = oldParams.RDPParams.UseMultimon;
            item.Properties.Add(rdpCon);
            PlugInRDP.DataObjects.RDPExperienceProperties rdpExp = new PlugInRDP.DataObjects.RDPExperienceProperties();
            rdpExp.BitmapCaching = oldParams.RDPParams.BitmapCaching;
            rdpExp.ColorDepth = (PlugInRDP.DataObjects.RDPExperienceProperties.RDPColorDepthTypes)oldParams.RDPParams.ColorDepth;
            rdpExp.DesktopBackground = oldParams.RDPParams.DesktopBackground;
            rdpExp.DesktopComposition = oldParams.RDPParams.EnableDesktopComposition;
            rdpExp.DirectX = oldParams.RDPParams.DirectX;
            rdpExp.FontSmoothing = oldParams.RDPParams.EnableFontSmoothing;
            rdpExp.ShowContentsWhileDraging = oldParams.RDPParams.WindowDrag;
            rdpExp.SmartSizing = oldParams.RDPParams.SmartSizing;
            rdpExp.VisualStyles = oldParams.RDPParams.Themes;
            item.Properties.Add(rdpExp);
            PlugInRDP.DataObjects.RDPGatewayProperties rdpGW = new PlugInRDP.DataObjects.RDPGatewayProperties();
            rdpGW.BypassRDG = oldParams.RDPAdvancedParams.TSGBypass;
            // Gateway credentials go through the shared credential map, so 0 becomes Guid.Empty.
            rdpGW.CredentialsId = GetCredentialsId(oldParams.RDPAdvancedParams.TSGCredentialsId);
            rdpGW.LogonType = (PlugInRDP.DataObjects.RDGatewayLogonTypes)oldParams.RDPAdvancedParams.TSGCredMode;
            rdpGW.Servername = oldParams.RDPAdvancedParams.TSGServerName;
            rdpGW.UsageType = (PlugInRDP.DataObjects.RDPGatewayProperties.RDGatewayUsageTypes)oldParams.RDPAdvancedParams.TSGUsageMethod;
            item.Properties.Add(rdpGW);
            PlugInRDP.DataObjects.RDPLocalResourcesProperties rdpLoc = new PlugInRDP.DataObjects.RDPLocalResourcesProperties();
            rdpLoc.ClipBoard = oldParams.RDPParams.ClipBoard;
            rdpLoc.KeyboardMode = (PlugInRDP.DataObjects.RDPLocalResourcesProperties.RDPKeyboardMode)oldParams.RDPParams.KeyboardMode;
            rdpLoc.LocalDrives = oldParams.RDPParams.LocalDrives;
            rdpLoc.PlugAndPlayDevices = oldParams.RDPParams.PlugAndPlayDevices;
            rdpLoc.Printer = oldParams.RDPParams.Printer;
            rdpLoc.RemoteAudioPlayback = (PlugInRDP.DataObjects.RDPLocalResourcesProperties.RDPRemoteAudioPlayback)oldParams.RDPParams.RemoteAudioPlayback;
            rdpLoc.RemoteAudioRecording = (PlugInRDP.DataObjects.RDPLocalResourcesProperties.RDPRemoteAudioRecording)oldParams.RDPParams.RemoteAudioRecording;
            rdpLoc.Serial = oldParams.RDPParams.Serial;
            rdpLoc.SmartCard = oldParams.RDPParams.SmartCard;
            item.Properties.Add(rdpLoc);
            PlugInRDP.DataObjects.RDPStartProgramProperties rdpProg = new PlugInRDP.DataObjects.RDPStartProgramProperties();
            rdpProg.ExecutablePath = oldParams.RDPAdvancedParams.StartProgram;
            rdpProg.StartFolder = oldParams.RDPAdvancedParams.WorkDir;
            rdpProg.StartProgram = oldParams.RDPAdvancedParams.UseStartProgram;
            item.Properties.Add(rdpProg);
            //SSH
            PlugInSSHTelnet.DataObjects.SSHConnectionProperties sshPr = new PlugInSSHTelnet.DataObjects.SSHConnectionProperties();
            sshPr.Compression = oldParams.SSHParams.Compression;
            sshPr.Port = oldParams.SSHParams.Port;
            sshPr.PuTTYSession = oldParams.SSHParams.PuTTYSession;
            item.Properties.Add(sshPr);
            //Telnet
            PlugInSSHTelnet.DataObjects.TelnetConnectionProperties teln = new PlugInSSHTelnet.DataObjects.TelnetConnectionProperties();
            teln.Port = oldParams.TelnetParams.Port;
            teln.PuTTYSession = oldParams.TelnetParams.PuTTYSession;
            item.Properties.Add(teln);
            //VNC
            PlugInVNC.DataObjects.VNCConnectionProperties vncCp = new PlugInVNC.DataObjects.VNCConnectionProperties();
            vncCp.AuthenticationMode = (PlugInVNC.DataObjects.VNCAuthenticationTypes)oldParams.VNCParams.Authentication;
            vncCp.CopyRect = oldParams.VNCParams.CopyRect;
            vncCp.Encoding = (PlugInVNC.DataObjects.VNCEncodingTypes)oldParams.VNCParams.Encoding;
            vncCp.Port = oldParams.VNCParams.Port;
            // Proxy credentials use the shared credential map as well.
            vncCp.ProxyCredentialsId = GetCredentialsId(oldParams.VNCParams.ProxyCredentialsId);
            vncCp.ProxyIP = oldParams.VNCParams.ProxyIP;
            vncCp.ProxyPort = oldParams.VNCParams.ProxyPort;
            vncCp.ProxyType = (PlugInVNC.DataObjects.VNCProxyTypes)oldParams.VNCParams.ProxyType;
            vncCp.SharedConnection = oldParams.VNCParams.SharedConnection;
            item.Properties.Add(vncCp);
            PlugInVNC.DataObjects.VNCExperienceProperties vncEx = new PlugInVNC.DataObjects.VNCExperienceProperties();
            vncEx.AutoSizeMode = (PlugInVNC.DataObjects.VNCAutoSizeTypes)oldParams.VNCParams.AutoSizeMode;
            vncEx.ColorMode8Bit = oldParams.VNCParams.Enable8BitColor;
            vncEx.CustomCompression = oldParams.VNCParams.CustomCompression;
            vncEx.CustomCompressionValue = oldParams.VNCParams.CustomCompressionValue;
            vncEx.CustomJpegQuality = oldParams.VNCParams.JPEGCompression;
            vncEx.CustomJpegQualityValue = oldParams.VNCParams.JPEGCompressionValue;
            vncEx.MSRC4KeyPath = oldParams.VNCParams.DSMKeyPath;
            // Here DSMPlugin is not set to None first; for any storage other than File it keeps
            // the VNCExperienceProperties default.
            if (oldParams.VNCParams.DSMKeyStorage == OldClasses.VNCDSMKeyStorage.File)
                vncEx.DSMPlugin = PlugInVNC.DataObjects.VNCDSMPlugin.MSRC4;
            vncEx.ViewOnly = oldParams.VNCParams.ViewOnly;
            item.Properties.Add(vncEx);
            PlugInVNC.DataObjects.VNCResourcesProperties vncRes = new PlugInVNC.DataObjects.VNCResourcesProperties();
            vncRes.Clipboard = oldParams.VNCParams.Clipboard;
            vncRes.CursorShapeType = (PlugInVNC.DataObjects.VNCCursorShapeTypes)oldParams.VNCParams.CursorShape;
            vncRes.CursorType = (PlugInVNC.DataObjects.VNCCursorTypes)oldParams.VNCParams.Cursor;
            vncRes.MouseButtonEmulation = oldParams.VNCParams.Emulate3Button;
            vncRes.SwapMouseButtons = oldParams.VNCParams.SwapButtons;
            item.Properties.Add(vncRes);

            // The Properties list always holds all thirteen objects, in the order added above.
            return item;
        }

        /// <summary>
        /// Transforms a folders old parameter to a new parameter
        /// </summary>
        /// <param name="oldParams"></param>
        /// <returns></returns>
        public CloudAdminCommon.DataObjects.FolderParameter TransformFolder(OldClasses.FolderParams oldParams)
        {
            // Builds a folder of any old type; the type selects the node type, the root used for
            // ids of 0 or below, and thus where the folder is placed.
            CloudAdminCommon.DataObjects.FolderParameter item = new CloudAdminCommon.DataObjects.FolderParameter();

            item.BaseItem = new CloudAdminAPI.DataObjects.BaseItem();

            item.BaseItem.Description = oldParams.Description;
            // 8603 is one of the codes GetImageId checks, so the values "1", "2" and "3" become
            // the blue, green and red folder images; other text is parsed as a Guid.
            item.BaseItem.ImageId = GetImageId(oldParams.ImageId, 8603);

            //Neue ContainerFolder haben IDs wie z.B. 3, bzw. die Ordner aus dem Root haben die ID 0
            //Für alle ältere Ordner (bis 3.7.6) haben alle die ID 0    =>  diese bisher bekannten Ordner bekommen die Standard Image und Nodetype Ids
            if (oldParams.Id > 0)
            {
                // A real folder with no usable image gets the standard folder image; a parsed Guid
                // or a color is kept.
                if (Guid.Empty.Equals(item.BaseItem.ImageId))
                    item.BaseItem.ImageId = CloudAdminAPI.BaseIds.ImageIds.Folder;
            }
            else
            {
                // For Id 0 or below the image is always the connection-root image, replacing any
                // color or Guid found above, whatever the folder type.
                item.BaseItem.ImageId = CloudAdminAPI.BaseIds.ImageIds.RootConnections;
            }

            // For Id 0 or below GetFolderId returns the existing root of this folder type, so an
            // old root folder record is merged onto the existing root item rather than given a new
            // Guid.
            item.BaseItem.ItemId = GetFolderId(oldParams.Id, oldParams.FolderType);

            //Die "alten" Root Ordner haben keine ParentId, muss aber eine ungültige Id haben durch Transformation (da es sonst ein neuer Root Ordner wird)
            if (oldParams.Id <= 0 && oldParams.ParentId == 0)
                oldParams.ParentId = -100;

            // Worked cases: a root record with Id 0 and ParentId 0 had ParentId set to -100 above,
            // so ParentItemId is Guid.Empty; a folder with Id 7 and ParentId 0 gets the root Guid
            // of its type; ParentId 4 gets the Guid stored for 4 in dictFolders.
            item.BaseItem.ParentItemId = GetFolderId(oldParams.ParentId, oldParams.FolderType);
            // Folder privacy comes from SetObjectsPrivate, like connections and applications.
            item.BaseItem.Private = this.SetObjectsPrivate;
            item.BaseItem.Sequence = oldParams.OrderNum;
            item.BaseItem.Sort = oldParams.SortAlpha;
            item.BaseItem.Text = oldParams.Name;
            item.BaseItem.UserId = Guid.Empty;
            // Only the three known folder types set NodeTypeId; any other type leaves it at the
            // BaseItem default.
            if (oldParams.FolderType == OldClasses.FolderTypes.CredFolder)
                item.BaseItem.NodeTypeId = CloudAdminAPI.BaseIds.NodeTypeIds.FolderCredentials;

            if (oldParams.FolderType == OldClasses.FolderTypes.ConnectionFolder)
                item.BaseItem.NodeTypeId = CloudAdminAPI.BaseIds.NodeTypeIds.FolderConnections;

            if (oldParams.FolderType == OldClasses.FolderTypes.AppFolder)
                item.BaseItem.NodeTypeId = CloudAdminAPI.BaseIds.NodeTypeIds.FolderApplications;

            if (oldParams.DefaultCredId > 0)
            {
                CloudAdminCommon.DataObjects.AssignedCredentialsProperties ac = new CloudAdminCommon.DataObjects.AssignedCredentialsProperties();
                ac.CredentialsId = GetCredentialsId(oldParams.DefaultCredId);
            }

            if (oldParams.CredentialsId > 0)
            {
                CloudAdminCommon.DataObjects.AssignedCredentialsProperties cs = new CloudAdminCommon.DataObjects.AssignedCredentialsProperties();
                cs.CredentialsId = GetCredentialsId(oldParams.DefaultCredId);
            }

            return item;
        }

        /// <summary>
        /// Transforms the AD sync folder settings
        /// </summary>
        /// <param name="folderId">The new folder id</param>
        /// <param name="syncParams">The old sync properties</param>
        /// <returns></returns>
        public CloudAdminAPI.Interfaces.IPropertiesItemData TransformSyncAD(Guid folderId, OldClasses.FolderSyncParams syncParams)
        {
            // Unlike most transforms, the caller passes the folder's new Guid directly, so it must
            // already come from the folder map.
            CloudAdminAPI.DataObjects.PropertiesItemData ret = new CloudAdminAPI.DataObjects.PropertiesItemData();
            PlugInSync.DataObjects.ActiveDirectoryProperties props = new PlugInSync.DataObjects.ActiveDirectoryProperties();
            // The old compare field is a string; GetSyncCompareField matches it against the old
            // enum names and defaults to objectSid.
            props.CompareField = GetSyncCompareField(syncParams.Field);
            props.CredentialsId = GetCredentialsId(syncParams.CredId);
            props.DeleteOption = GetSyncDeleteOption(syncParams.DeleteOption);
            props.ExcludeOU = syncParams.Excludes;
            // Name mapping and delete option go through the mapping helpers below, which fall back
            // to NameName and Ignore.
            props.NameMapping = GetSyncNameMapping(syncParams.NameMapping);
            props.OU = syncParams.Source;
            props.IncludeStructure = syncParams.FolderStructure;
            ret.PropertiesId = BaseIds.NodeRolePropertyIds.Sync_Folder_ActiveDirectory;
            ret.ItemId = folderId;
            ret.XmlData = CommonHelper.Helper.SerializerFunctions.GetXmlStringForObject(typeof(PlugInSync.DataObjects.ActiveDirectoryProperties), props);
            return ret;
        }

        /// <summary>
        /// The CSV sync always compares by Name and has no credentials, so only the delete option
        /// and the source path come from the old record.
        /// </summary>
        public CloudAdminAPI.Interfaces.IPropertiesItemData TransformSyncCSV(Guid folderId, OldClasses.FolderSyncParams syncParams)
        {
            CloudAdminAPI.DataObjects.PropertiesItemData ret = new CloudAdminAPI.DataObjects.PropertiesItemData();
            PlugInSync.DataObjects.CsvProperties props = new PlugInSync.DataObjects.CsvProperties();
            props.CompareField = PlugInSync.DataObjects.CsvProperties.SyncField.Name;
            props.DeleteOption = GetSyncDeleteOption(syncParams.DeleteOption);
            props.SourceFile = syncParams.Source;
            ret.PropertiesId = BaseIds.NodeRolePropertyIds.Sync_Folder_Csv;
            ret.ItemId = folderId;
            ret.XmlData = CommonHelper.Helper.SerializerFunctions.GetXmlStringForObject(typeof(PlugInSync.DataObjects.CsvProperties), props);
            return ret;
        }

        /// <summary>
        /// Transforms the VMware ESXi sync settings
        /// </summary>
        /// <param name="folderId">The new folder id</param>
        /// <param name="syncParams">The old sync properties</param>
        /// <returns></returns>
        public CloudAdminAPI.Interfaces.IPropertiesItemData TransformSyncVMware(Guid folderId, OldClasses.FolderSyncParams syncParams)
        {
            // The compare field is always moID; the old Source string becomes EsxHost and the
            // credential id goes through the shared credential map.
            CloudAdminAPI.DataObjects.PropertiesItemData ret = new CloudAdminAPI.DataObjects.PropertiesItemData();
            PlugInVMware.DataObjects.EsxSyncProperties props = new PlugInVMware.DataObjects.EsxSyncProperties();
            props.CompareField = PlugInVMware.DataObjects.SyncField.moID;
            props.CredId = GetCredentialsId(syncParams.CredId);
            props.DeleteOption = GetSyncDeleteOption(syncParams.DeleteOption);
            props.EsxHost = syncParams.Source;
            ret.PropertiesId = BaseIds.NodeRolePropertyIds.VMware_Folder_Sync;
            ret.ItemId = folderId;
            ret.XmlData = CommonHelper.Helper.SerializerFunctions.GetXmlStringForObject(typeof(PlugInVMware.DataObjects.EsxSyncProperties), props);
            return ret;
        }

        /// <summary>
        /// Transforms name mapping from old to new
        /// </summary>
        /// <param name="oldMapping">The old mapping</param>
        /// <returns></returns>
        private PlugInSync.DataObjects.ActiveDirectoryProperties.SyncNameMapping GetSyncNameMapping(OldClasses.FolderADSyncNameMapping oldMapping)
        {
            // FQDNFQDN and NameFQDN map to the members of the same name; every other old value
            // yields NameName.
            if (oldMapping == OldClasses.FolderADSyncNameMapping.FQDNFQDN)
                return PlugInSync.DataObjects.ActiveDirectoryProperties.SyncNameMapping.FQDNFQDN;
            else if (oldMapping == OldClasses.FolderADSyncNameMapping.NameFQDN)
                return PlugInSync.DataObjects.ActiveDirectoryProperties.SyncNameMapping.NameFQDN;
            else if (oldMapping == OldClasses.FolderADSyncNameMapping.FQDNFQDN)
                return PlugInSync.DataObjects.ActiveDirectoryProperties.SyncNameMapping.NameName;
            else
                return PlugInSync.DataObjects.ActiveDirectoryProperties.SyncNameMapping.NameName;
        }

        /// <summary>
        /// Transforms the AD sync field
        /// </summary>
        /// <param name="oldField">The old field</param>
        /// <returns></returns>
        private PlugInSync.DataObjects.ActiveDirectoryProperties.SyncField GetSyncCompareField(string oldField)
        {
            // Compares against the old enum member names, case-sensitively: "Name" yields Name,
            // while "name", null or any unknown text falls through to objectSid.
            if (oldField == OldClasses.FolderADSyncField.objectSid.ToString())
                return PlugInSync.DataObjects.ActiveDirectoryProperties.SyncField.objectSid;
            else if (oldField == OldClasses.FolderADSyncField.Name.ToString())
                return PlugInSync.DataObjects.ActiveDirectoryProperties.SyncField.Name;

            return PlugInSync.DataObjects.ActiveDirectoryProperties.SyncField.objectSid;
        }

        /// <summary>
        /// Transforms the sync delete option
        /// </summary>
        /// <param name="oldOption">The old option</param>
        /// <returns></returns>
        private CloudAdminCommon.Helper.SyncOptions.SyncDeleteOptions GetSyncDeleteOption(OldClasses.FolderSyncDeleteOptions oldOption)
        {
            // Delete and Ignore keep their names, ShowIcon becomes ShowDeleteIcon, and any other
            // value falls back to Ignore, the choice that removes nothing.
            if (oldOption == OldClasses.FolderSyncDeleteOptions.Delete)
                return CloudAdminCommon.Helper.SyncOptions.SyncDeleteOptions.Delete;
            else if (oldOption == OldClasses.FolderSyncDeleteOptions.Ignore)
                return CloudAdminCommon.Helper.SyncOptions.SyncDeleteOptions.Ignore;
           else if (oldOption == OldClasses.FolderSyncDeleteOptions.ShowIcon)
                return CloudAdminCommon.Helper.SyncOptions.SyncDeleteOptions.ShowDeleteIcon;

            return CloudAdminCommon.Helper.SyncOptions.SyncDeleteOptions.Ignore;
        }

        /// <summary>
        /// Transforms a external application old parameter into a new parameter
        /// </summary>
        /// <param name="oldParams"></param>
        /// <returns></returns>
        public CloudAdminCommon.DataObjects.ExtAppParameter TransformExtApp(OldClasses.ExternalAppParams oldParams)
        {
            // Builds an external application item placed under the application folders; the
            // application's own settings are copied one to one into ExtAppProperties.
            CloudAdminCommon.DataObjects.ExtAppParameter item = new CloudAdminCommon.DataObjects.ExtAppParameter();

            item.BaseItem = new CloudAdminAPI.DataObjects.BaseItem();

            // 8622 is not one of the folder codes, so the old image id is only parsed as a Guid,
            // with the application image as fallback.
            item.BaseItem.ImageId = GetImageId(oldParams.ImageId, 8622);

            if (Guid.Empty.Equals(item.BaseItem.ImageId))
                item.BaseItem.ImageId = CloudAdminAPI.BaseIds.ImageIds.Application;

            // Uses the map that connections fill through their ExternalAppId, PreExtAppId and
            // PostExtAppId, so those references resolve to this item; as in every GetExtAppId
            // call, an id of 0 yields Guid.Empty.
            item.BaseItem.ItemId = GetExtAppId(oldParams.Id);
            item.BaseItem.NodeTypeId = CloudAdminAPI.BaseIds.NodeTypeIds.Application;
            // ParentId 0 or below places the application under RootIdApplications.
            item.BaseItem.ParentItemId = GetFolderId(oldParams.ParentId, OldClasses.FolderTypes.AppFolder);
            item.BaseItem.Private = this.SetObjectsPrivate;
            item.BaseItem.Sequence = oldParams.OrderNum;
            item.BaseItem.Sort = oldParams.SortAlpha;
            item.BaseItem.Text = oldParams.DisplayName;
            // The old record has no description, so an empty string is stored; UserId is not
            // assigned and keeps the BaseItem default.
            item.BaseItem.Description = string.Empty;

            item.ExtAppProperties = new CloudAdminCommon.DataObjects.ExtAppProperties();
            item.ExtAppProperties.Arguments = oldParams.Arguments;
            item.ExtAppProperties.Filename = oldParams.FileName;
            item.ExtAppProperties.MaxWaitTimeExit = oldParams.MaximumWaitExit;
            item.ExtAppProperties.MaxWaitTimeIntegrate = oldParams.MaximumWaitIntegrate;
            item.ExtAppProperties.MinWaitTimeIntegrate = oldParams.MinimumWaitIntegrate;
            item.ExtAppProperties.StartAsShellProcess = oldParams.UseShellExecute;
            item.ExtAppProperties.TryToIntegrate = oldParams.TryToIntegrate;
            item.ExtAppProperties.WaitForExit = oldParams.WaitForExit;
            item.ExtAppProperties.WorkingDir = oldParams.WorkDir;

            return item;
        }

        /// <summary>
        /// Transforms a credential old parameter into a new parameter
        /// </summary>
        /// <param name="oldParams"></param>
        /// <returns></returns>
        public CloudAdminCommon.DataObjects.CredentialsParameter TransformCredential(OldClasses.CredentialsParams oldParams)
        {
            // Builds a credential item; unlike the other items, its privacy flag, owner and image
            // come from the old record itself.
            CloudAdminCommon.DataObjects.CredentialsParameter item = new CloudAdminCommon.DataObjects.CredentialsParameter();

            item.BaseItem = new CloudAdminAPI.DataObjects.BaseItem();

            item.BaseItem.Description = oldParams.Description;

            if (Guid.Empty.Equals(item.BaseItem.ImageId))
                item.BaseItem.ImageId = CloudAdminAPI.BaseIds.ImageIds.Credential;

            // Connections, folders, gateways and VNC proxies that referenced this old id already
            // hold, or will get, this same Guid.
            item.BaseItem.ItemId = GetCredentialsId(oldParams.Id);
            item.BaseItem.NodeTypeId = CloudAdminAPI.BaseIds.NodeTypeIds.Credential;
            item.BaseItem.ParentItemId = GetFolderId(oldParams.ParentId, OldClasses.FolderTypes.CredFolder);
            // Taken from the old record; SetObjectsPrivate plays no part for credentials.
            item.BaseItem.Private = oldParams.Private;
            item.BaseItem.Sequence = oldParams.OrderNum;
            item.BaseItem.Sort = oldParams.SortAlpha;
            item.BaseItem.Text = oldParams.DisplayName;
            // The owner name is registered in dictUsers, so credentials owned by the same user, in
            // any letter case, share one user Guid.
            item.BaseItem.UserId = GetUserId(oldParams.OwnerName);
            // The final image depends only on the privacy flag, overriding the value set above.
            if (item.BaseItem.Private)
                item.BaseItem.ImageId = CloudAdminAPI.BaseIds.ImageIds.Credential_Private;
            else
                item.BaseItem.ImageId = CloudAdminAPI.BaseIds.ImageIds.Credential;

            item.CredentialsProperties = new CloudAdminCommon.DataObjects.CredentialsProperties();
            item.CredentialsProperties.AlwaysPromptForPassword = oldParams.PasswordPrompt;
            item.CredentialsProperties.Domain = oldParams.Domain;
            // The password is copied exactly as held in the old record, with no conversion.
            item.CredentialsProperties.Password = oldParams.Password;
            item.CredentialsProperties.UseLocalComputer = oldParams.UseLocalComputer;
            item.CredentialsProperties.Username = oldParams.UserName;

            return item;
        }

        /// <summary>
        /// Gets a user id for a specified user name
        /// </summary>
        /// <param name="ownerName"></param>
        /// <returns></returns>
        public Guid GetUserId(string ownerName)
        {
            // Null or empty owner names give Guid.Empty and add nothing to dictUsers.
            if (string.IsNullOrEmpty(ownerName))
                return Guid.Empty;

            // The key is the lowercased name, while the MigrationUser keeps the first spelling
            // seen: "Admin" followed by "ADMIN" yields one entry keyed "admin" with Username
            // "Admin" and one Guid. Domain and SID are stored as empty strings.
            if (!dictUsers.ContainsKey(ownerName.ToLower()))
                dictUsers.Add(ownerName.ToLower(), new MigrationUser(Guid.NewGuid(), ownerName, string.Empty, string.Empty));

            return dictUsers[ownerName.ToLower()].Id;
        }

        /// <summary>
        /// Unlike the credential and application lookups there is no zero check, so every int,
        /// including 0 and negative ids, gets its own Guid the first time it is seen.
        /// </summary>
        private Guid GetConnectionId(int oldId)
        {
            if (!dictConnections.ContainsKey(oldId))
                dictConnections.Add(oldId, Guid.NewGuid());

            return dictConnections[oldId];

        }

        /// <summary>
        /// Returns Guid.Empty for -100, the root Guid of the given type for any other id of 0 or
        /// below, and otherwise a Guid from dictFolders.
        /// </summary>
        private Guid GetFolderId(int oldId, OldClasses.FolderTypes folderType)
        {
            //-100 => Connection is at root of container
            if (oldId == -100)
                return Guid.Empty;

            //<= 0, per default the Folders have the id "0" => this changes with Version 3.8 to "-3" for ConnectionFolders root, "-4" for CredFolders root and "-5" for ExtAppFolders
            if (oldId <= 0)
            {
                // A folder type that is none of the three known types gives Guid.Empty.
                if (folderType == OldClasses.FolderTypes.AppFolder)
                    return RootIdApplications;
                else if (folderType == OldClasses.FolderTypes.CredFolder)
                    return RootIdCredentials;
                else if (folderType == OldClasses.FolderTypes.ConnectionFolder)
                    return RootIdConnections;
                else
                    return Guid.Empty;
            }

            // The map is keyed by the id alone, not by folder type, so the same positive id asked
            // for as a connection folder and as a credential folder returns the same Guid.
            if (!dictFolders.ContainsKey(oldId))
                dictFolders.Add(oldId, Guid.NewGuid());

            return dictFolders[oldId];

        }

        /// <summary>
        /// Turns an old image reference into an image Guid: the three folder color codes for the
        /// listed object types, otherwise a parsed Guid, otherwise Guid.Empty. Callers test for
        /// Guid.Empty and supply their own default.
        /// </summary>
        private Guid GetImageId(string oldId, int oldNodeObjectType)
        {
            //isCredentialFolder || isExtAppFolder || isOnlyMasterpasswordCredentialFolder
            if (oldNodeObjectType == 8603 || oldNodeObjectType == 8606 || oldNodeObjectType == 8621)
            {
                // Any other value, such as "4", falls through to the Guid parse below and usually
                // ends as Guid.Empty.
                if (oldId == "1")
                    return CloudAdminAPI.BaseIds.ImageIds.FolderBlue;
                else if (oldId == "2")
                    return CloudAdminAPI.BaseIds.ImageIds.FolderGreen;
                else if (oldId == "3")
                    return CloudAdminAPI.BaseIds.ImageIds.FolderRed;
            }

            // Guid.Empty is the result whenever parsing fails, which callers treat as no image.
            Guid ret = Guid.Empty;
            try
            {
                // new Guid(string) throws for null and for text that is not a Guid, such as "5";
                // the catch turns both into Guid.Empty.
                ret = new Guid(oldId);
            }
            catch (Exception)
            { }

            return ret;
        }

        /// <summary>
        /// Id 0 means no credentials and gives Guid.Empty without touching the map; any other
        /// value, negative ones included, gets a stable Guid.
        /// </summary>
        private Guid GetCredentialsId(int oldId)
        {
            if (oldId == 0)
                return Guid.Empty;

            if (!dictCredentials.ContainsKey(oldId))
                dictCredentials.Add(oldId, Guid.NewGuid());

            return dictCredentials[oldId];

        }

        /// <summary>
        /// Same rule as GetCredentialsId: 0 means no application and gives Guid.Empty; other ids
        /// get a stable Guid from dictApplications.
        /// </summary>
        private Guid GetExtAppId(int oldId)
        {
            if (oldId == 0)
                return Guid.Empty;

            if (!dictApplications.ContainsKey(oldId))
                dictApplications.Add(oldId, Guid.NewGuid());

            return dictApplications[oldId];

        }

        /// <summary>
        /// No zero check: every old group id gets a Guid. Callers handle -1 first and map it to
        /// AdminGroupId, so -1 never reaches this map through them.
        /// </summary>
        private Guid GetSecurityGroupId(int oldId)
        {
            if (!dictSecGroups.ContainsKey(oldId))
                dictSecGroups.Add(oldId, Guid.NewGuid());

            return dictSecGroups[oldId];

        }

        /// <summary>
        /// Keyed by the old user row id, so the same id seen in two groups returns one Guid.
        /// </summary>
        private Guid GetSecurityUserId(int oldId)
        {
            if (!dictSecUsers.ContainsKey(oldId))
                dictSecUsers.Add(oldId, Guid.NewGuid());

            return dictSecUsers[oldId];

        }

        public Dictionary<string, MigrationUser> dictExistingUsers = new Dictionary<string, MigrationUser>();

        /// <summary>
        /// Maps the five old protocols to the members of the same name.
        /// </summary>
        private CloudAdminAPI.DataObjects.ConnectionProtocols TransformProtocol(UpgradeHelper2012.OldClasses.ConnectionProtocol p)
        {
            switch (p)
            {
                case OldClasses.ConnectionProtocol.ICA: return CloudAdminAPI.DataObjects.ConnectionProtocols.ICA;
                case OldClasses.ConnectionProtocol.RDP: return CloudAdminAPI.DataObjects.ConnectionProtocols.RDP;
                case OldClasses.ConnectionProtocol.SSH: return CloudAdminAPI.DataObjects.ConnectionProtocols.SSH;
                case OldClasses.ConnectionProtocol.Telnet: return CloudAdminAPI.DataObjects.ConnectionProtocols.Telnet;
                case OldClasses.ConnectionProtocol.VNC: return CloudAdminAPI.DataObjects.ConnectionProtocols.VNC;
                // Any other old value becomes RDP, the same default used for connections whose
                // protocol is not recognised.
                default:
                    return CloudAdminAPI.DataObjects.ConnectionProtocols.RDP;
            }

        }

        /// <summary>
        /// Transforms a old security group parameter into a new parameter
        /// </summary>
        /// <param name="group"></param>
        /// <returns></returns>
        public CloudAdminAPI.Security.SecurityGroup TransformSecurityGroup(OldClasses.SecurityGroup group)
        {
            // Builds a new security group together with its user list; groups created here are
            // never marked as built-in.
            CloudAdminAPI.Security.SecurityGroup newGroup = new CloudAdminAPI.Security.SecurityGroup();

            newGroup.BuiltInGroup = false;
            // An old GroupId of -1 becomes the fixed AdminGroupId; any other id goes through
            // GetSecurityGroupId, so group users and assignments that name the same old id resolve
            // to the same new group.
            newGroup.Description = group.Description;
            if (group.GroupId == -1)
                newGroup.GroupId = CloudAdminAPI.Security.SecurityGroup.AdminGroupId;
            else
                newGroup.GroupId = GetSecurityGroupId(group.GroupId);
            newGroup.Groupname = group.Groupname;
            // Member users are converted here as well, each getting its own group id through the
            // same -1 rule.
            newGroup.GroupUsers = TransformSecurityGroupUsers(group.GroupUsers);

            return newGroup;
        }

        /// <summary>
        /// Converts each old member in list order; an empty list gives an empty list, while a null
        /// list makes the foreach throw.
        /// </summary>
        public List<CloudAdminAPI.Security.SecurityGroupUsers> TransformSecurityGroupUsers(List<OldClasses.SecurityGroupUser> users)
        { 
            List<CloudAdminAPI.Security.SecurityGroupUsers> newUsers = new List<CloudAdminAPI.Security.SecurityGroupUsers>();

            foreach (OldClasses.SecurityGroupUser user in users)
            {
                CloudAdminAPI.Security.SecurityGroupUsers newUser = new CloudAdminAPI.Security.SecurityGroupUsers();
                newUser.Domain = user.Domain;

                // Same -1 rule as in TransformSecurityGroup, so a user and the group it belongs to
                // agree on the group Guid.
                if (user.GroupId == -1)
                    newUser.GroupId = CloudAdminAPI.Security.SecurityGroup.AdminGroupId;
                else
                    newUser.GroupId = GetSecurityGroupId(user.GroupId);

                // A stable Guid per old user row id, shared across every group the id appears in.
                newUser.Id = GetSecurityUserId(user.Id);
                newUser.SID = user.SID;
                newUser.Username = user.Username;
                // Numeric cast, so user types keep their old numbering.
                newUser.UserType = (CloudAdminAPI.Security.SecurityGroupUserTypes)user.UserType;

                newUsers.Add(newUser);
            }

            return newUsers;

        }

        /// <summary>
        /// Transforms a old security group assignment parameter into a new parameter
        /// </summary>
        /// <param name="assignments"></param>
        /// <returns></returns>
        public CloudAdminAPI.Security.SecurityGroupAssignments TransformSecurityGroupAssignments(OldClasses.SecurityGroupAssignments assignments)
        {
            // Builds a permission assignment: resolves the group, resolves the secured item from
            // the old object type and data id, then translates the old permission identifiers.
            CloudAdminAPI.Security.SecurityGroupAssignments newAssignment = new CloudAdminAPI.Security.SecurityGroupAssignments();
            
            // Same -1 rule for the administrators group as in TransformSecurityGroup.
            if (assignments.GroupId == -1)
                newAssignment.GroupId = CloudAdminAPI.Security.SecurityGroup.AdminGroupId;
            else
                newAssignment.GroupId = GetSecurityGroupId(assignments.GroupId);

            // Each check below is a separate if, not else-if; an object type that matches none of
            // them leaves ItemId at the SecurityGroupAssignments default, and a connection is
            // resolved twice with the same result.
            if (assignments.ObjectType == OldClasses.ObjectTypes.vRD_Connection)
                newAssignment.ItemId = GetConnectionId(assignments.DataId);
            if (assignments.ObjectType == OldClasses.ObjectTypes.vRD_Folder)
                newAssignment.ItemId = GetFolderId(assignments.DataId, OldClasses.FolderTypes.ConnectionFolder);
            if (assignments.ObjectType == OldClasses.ObjectTypes.vRD_CredentialsFolder)
                newAssignment.ItemId = GetFolderId(assignments.DataId, OldClasses.FolderTypes.CredFolder);
            if (assignments.ObjectType == OldClasses.ObjectTypes.vRD_ExternalApplicationsFolder)
                newAssignment.ItemId = GetFolderId(assignments.DataId, OldClasses.FolderTypes.AppFolder);

            // For root object types the root item is read again from the data accessor instead of
            // using the Guids stored in the constructor.
            if (assignments.ObjectType == OldClasses.ObjectTypes.vRD_Connections_Root)
                newAssignment.ItemId = CloudAdminCommon.Access.DataAccessor.GetRootItem(CloudAdminAPI.BaseIds.NodeTypeIds.FolderConnections).ItemId;
            if (assignments.ObjectType == OldClasses.ObjectTypes.vRD_Credentials_Root)
                newAssignment.ItemId = CloudAdminCommon.Access.DataAccessor.GetRootItem(CloudAdminAPI.BaseIds.NodeTypeIds.FolderCredentials).ItemId;
            if (assignments.ObjectType == OldClasses.ObjectTypes.vRD_ExternalApplications_Root)
                newAssignment.ItemId = CloudAdminCommon.Access.DataAccessor.GetRootItem(CloudAdminAPI.BaseIds.NodeTypeIds.FolderApplications).ItemId;
            
            //Trying to solve datasets in database,created with first cloudAdmin betas (9xx)
            if (assignments.ObjectType == OldClasses.ObjectTypes.vRD_Connection)
                newAssignment.ItemId = GetConnectionId(assignments.DataId);    
            // A public credential resolves through the credential map, so a DataId of 0 gives
            // Guid.Empty.
            if (assignments.ObjectType == OldClasses.ObjectTypes.vRD_CredentialsPublic)
                newAssignment.ItemId = GetCredentialsId(assignments.DataId);
            if (assignments.ObjectType == OldClasses.ObjectTypes.vRD_ExternalApplications)
                newAssignment.ItemId = GetExtAppId(assignments.DataId);
            // VirtualRootItem always maps to Guid.Empty regardless of DataId.
            if (assignments.ObjectType == OldClasses.ObjectTypes.VirtualRootItem)
                newAssignment.ItemId = Guid.Empty;

            // The new list is filled only by the loop below; identifiers that the loop drops never
            // reach it.
            newAssignment.SecurityIdents = new List<string>();

            // Check order matters: the exact renamed identifiers must be tested before the blanket
            // TabPages check, which would otherwise drop them. The list is not de-duplicated, so
            // several _EDIT identifiers each add another "_Private_". A null SecurityIdents makes
            // the foreach throw.
            foreach (string ident in assignments.SecurityIdents)
            {
                //Exceptions, where the values have changed between the versions (especially with cloudAdmin 2008 R2)
                if (ident == "vRDControls.dllprileno.vRDControls.TabPages.MenuHandlerQuickConnect")
                    newAssignment.SecurityIdents.Add(CloudAdminCommon.Security.SecurityIdents.QuickConnect);
                else if (ident == "vRDControls.dllprileno.vRDControls.TabPages.MenuHandlerShowHistory")
                    newAssignment.SecurityIdents.Add(CloudAdminCommon.Security.SecurityIdents.ConnectionHistoryRead);
                else if (ident == "vRDControls.dllprileno.vRDControls.TabPages.MenuHandlerServerLog")
                    newAssignment.SecurityIdents.Add(CloudAdminCommon.Security.SecurityIdents.LogbookRead);
                else if (ident == "vRDControls.dllprileno.vRDControls.TabPages.MenuHandlerSetDefaultConnectionParams")
                    newAssignment.SecurityIdents.Add(CloudAdminCommon.Security.SecurityIdents.EditDefaultConnection);
                else if (ident == "HistoryDelete")
                    newAssignment.SecurityIdents.Add(CloudAdminCommon.Security.SecurityIdents.ConnectionHistoryDelete);
                else if (ident == "FolderSynchEdit")
                    newAssignment.SecurityIdents.Add(CloudAdminCommon.Security.SecurityIdents.SyncEdit);
                else if (ident == "FolderSynchRun")
                    newAssignment.SecurityIdents.Add(CloudAdminCommon.Security.SecurityIdents.SyncRun);
                //All other controllers are invalid for security, because they were inside Assembly "NodeHelper" (not "NodeHelper, Version=9.0.0.0, Culture=neutral, PublicKeyToken=null")
                else if (ident.Contains("vRDControls.dllprileno.vRDControls.TabPages"))
                    continue;
                //ObjectType-Idents from old cloudAdmin 2008 for connection/folder operations
                else if (ident.EndsWith(":8605"))
                    newAssignment.SecurityIdents.Add(ident.Replace(":8605", string.Empty));
                //ObjectType-Idents from bugfixed cloudAdmin 2008 for folder operations
                else if (ident.EndsWith(":8606"))
                {
                    // Identifiers with the :8606 suffix are never kept themselves;
                    // "_EditFolder:8606" adds only "_Private_", and "_Read:8606" adds nothing.
                    if (ident.ToUpper().StartsWith("_EDIT"))
                        newAssignment.SecurityIdents.Add("_Private_");
                }
                //No changes within version 9.0.0
                else
                {
                    // Comparison is case-insensitive through ToUpper: "_EditConnection" yields
                    // "_Private_" followed by "_EditConnection", and "Delete" is copied alone.
                    if (ident.ToUpper().StartsWith("_EDIT"))
                        newAssignment.SecurityIdents.Add("_Private_");
                    newAssignment.SecurityIdents.Add(ident);
                }

            }
    
            // Returns the assignment even when ItemId was not set or no identifiers survived.
            return newAssignment;
        }
        /// <summary>
        /// Transforms a old history item parameter into a new parameter
        /// </summary>
        /// <param name="p"></param>
        /// <returns></returns>
        public CloudAdminAPI.Interfaces.LogItem TransformHistoryItem(OldClasses.HistoryParams p)
        {
            // History entries carry no ItemId; the connection is identified only by name, and
            // SetTimestampByCode marks the timestamp as supplied here rather than generated.
            CloudAdminAPI.Interfaces.LogItem l = new CloudAdminAPI.Interfaces.LogItem();
            l.Computername = p.ClientName;
            l.ItemName = p.ConnectionName;
            l.LogType = CloudAdminAPI.Interfaces.LogTypes.History;
            l.Timestamp = p.ConnectionDate;
            l.Username = p.UserName;
            l.SetTimestampByCode = true;

            CloudAdminCommon.DataObjects.ConnectionLogDetails det = new CloudAdminCommon.DataObjects.ConnectionLogDetails();
            det.Disconnect = p.Disconnect;
            // ToString on the enum stores the member name, such as "RDP", not its number.
            det.ConnectionProtocol = p.Protocol.ToString();
            det.ConnectToComputer = p.ServerName;
            det.ConnectWithUser = p.ConsoleUser;

            l.Details = CommonHelper.Helper.SerializerFunctions.GetXmlStringForObject(typeof(CloudAdminCommon.DataObjects.ConnectionLogDetails), det);

            return l;
        }

        /// <summary>
        /// Transforms a old logbook item parameter into a new parameter
        /// </summary>
        /// <param name="p"></param>
        /// <returns></returns>
        public CloudAdminAPI.Interfaces.LogItem TransformLogbookItem(OldClasses.ServerLogData p)
        {
            // Logbook entries link to a connection through ServerId and the shared connection map,
            // so an id never seen elsewhere still gets a fresh Guid.
            CloudAdminAPI.Interfaces.LogItem l = new CloudAdminAPI.Interfaces.LogItem();
            l.Computername = p.Servername;
            l.ItemId = GetConnectionId(p.ServerId);
            l.ItemName = p.Servername;
            l.LogType = CloudAdminAPI.Interfaces.LogTypes.Logbook;
            l.Timestamp = p.ServerLogDate;
            l.Username = p.Username;
            l.SetTimestampByCode = true;

            CloudAdminCommon.DataObjects.LogbookDetails det = new CloudAdminCommon.DataObjects.LogbookDetails();
            det.Details = p.Details;

            l.Details = CommonHelper.Helper.SerializerFunctions.GetXmlStringForObject(typeof(CloudAdminCommon.DataObjects.LogbookDetails), det);

            return l;
        }

        /// <summary>
        /// Transforms a old error log item parameter into a new parameter
        /// </summary>
        /// <param name="p"></param>
        /// <returns></returns>
        public CloudAdminAPI.Interfaces.LogItem TransformErrorLogItem(OldClasses.ErrorLogItem p)
        {
            // Error entries carry no item name; message and stack trace go into ErrorLogDetails.
            CloudAdminAPI.Interfaces.LogItem l = new CloudAdminAPI.Interfaces.LogItem();
            l.Computername = p.Computer;
            l.ItemName = string.Empty;
            l.LogType = CloudAdminAPI.Interfaces.LogTypes.Error;
            l.Timestamp = p.InsertDate;
            l.Username = p.UserName;
            l.SetTimestampByCode = true;

            CloudAdminCommon.DataObjects.ErrorLogDetails det = new CloudAdminCommon.DataObjects.ErrorLogDetails();
            // Type 1 maps to Error, 2 to Invoke and 4 to Warning; any other value leaves
            // ErrorLogType at its default.
            if (p.ErrorTypeId == 1)
                det.ErrorLogType = CloudAdminCommon.DataObjects.ErrorLogTypes.Error;
            else if (p.ErrorTypeId == 2)
                det.ErrorLogType = CloudAdminCommon.DataObjects.ErrorLogTypes.Invoke;
            else if (p.ErrorTypeId == 4)
                det.ErrorLogType = CloudAdminCommon.DataObjects.ErrorLogTypes.Warning;
            det.Message = p.ExceptionMessage;
            det.StackTrace = p.ExceptionStack;

            l.Details = CommonHelper.Helper.SerializerFunctions.GetXmlStringForObject(typeof(CloudAdminCommon.DataObjects.ErrorLogDetails), det);

            return l;
        }

        /// <summary>
        /// Transforms a old change log item parameter into a new parameter
        /// </summary>
        /// <param name="p"></param>
        /// <returns></returns>
        public CloudAdminAPI.Interfaces.LogItem TransformChangeLogItem(OldClasses.ChangeLogItem p)
        {
            // Only the header fields come from the old change record; ChangeLogDetails is
            // serialized with none of its members set.
            CloudAdminAPI.Interfaces.LogItem l = new CloudAdminAPI.Interfaces.LogItem();
            l.Computername = p.Workstation;
            l.ItemName = p.DataItemName;
            l.LogType = CloudAdminAPI.Interfaces.LogTypes.Change;
            l.Timestamp = p.InsertDate;
            l.Username = p.Username;
            l.SetTimestampByCode = true;

            CloudAdminCommon.DataObjects.ChangeLogDetails det = new CloudAdminCommon.DataObjects.ChangeLogDetails();

            l.Details = CommonHelper.Helper.SerializerFunctions.GetXmlStringForObject(typeof(CloudAdminCommon.DataObjects.ChangeLogDetails), det);

            return l;
        }

        /// <summary>
        /// Transforms a old security log item parameter into a new parameter
        /// </summary>
        /// <param name="p"></param>
        /// <returns></returns>
        public CloudAdminAPI.Interfaces.LogItem TransformSecurityLogItem(OldClasses.SecurityLogItem p)
        {
            // Security entries record only whether the action was a login and whether it
            // succeeded, with no item name.
            CloudAdminAPI.Interfaces.LogItem l = new CloudAdminAPI.Interfaces.LogItem();
            l.Computername = p.Computername;
            l.ItemName = string.Empty;
            l.LogType = CloudAdminAPI.Interfaces.LogTypes.Security;
            l.Timestamp = p.InsertDate;
            l.Username = p.Username;
            l.SetTimestampByCode = true;

            CloudAdminCommon.DataObjects.SecurityLogDetails det = new CloudAdminCommon.DataObjects.SecurityLogDetails();
            // Login is true only when ActionType is 1; every other action type is stored as not a
            // login.
            det.Login = ((p.ActionType == 1) ? true : false);
            det.Successful = p.Successfull;

            l.Details = CommonHelper.Helper.SerializerFunctions.GetXmlStringForObject(typeof(CloudAdminCommon.DataObjects.SecurityLogDetails), det);

            return l;
        }

        /// <summary>
        /// Transforms a old icon parameter into a new parameter
        /// </summary>
        /// <param name="ico"></param>
        /// <returns></returns>
        public CloudAdminCommon.DataObjects.IconParams TransformIcon(OldClasses.IconParams ico)
        {
            // Copies every icon field, including Id, unchanged; unlike the other transforms no id
            // is remapped.
            CloudAdminCommon.DataObjects.IconParams n = new CloudAdminCommon.DataObjects.IconParams();
            n.BgColor1 = ico.BgColor1;
            n.BgColor2 = ico.BgColor2;
            n.BinaryData = ico.BinaryData;
            n.CreateFromPath = ico.CreateFromPath;
            n.CustomIcon = ico.CustomIcon;
            n.Filename = ico.Filename;
            n.FontBold16 = ico.FontBold16;
            n.FontBold24 = ico.FontBold24;
            n.FontBold32 = ico.FontBold32;
            n.FontColor = ico.FontColor;
            n.FontFullName16 = ico.FontFullName16;
            n.FontFullName24 = ico.FontFullName24;
            n.FontFullName32 = ico.FontFullName32;
            n.FontItalic16 = ico.FontItalic16;
            n.FontItalic24 = ico.FontItalic24;
            n.FontItalic32 = ico.FontItalic32;
            n.FontName16 = ico.FontName16;
            n.FontName24 = ico.FontName24;
            n.FontName32 = ico.FontName32;
            n.FontSize16 = ico.FontSize16;
            n.FontSize24 = ico.FontSize24;
            n.FontSize32 = ico.FontSize32;
            n.FontStrikeout16 = ico.FontStrikeout16;
            n.FontStrikeout24 = ico.FontStrikeout24;
            n.FontStrikeout32 = ico.FontStrikeout32;
            n.FontUnderline16 = ico.FontUnderline16;
            n.FontUnderline24 = ico.FontUnderline24;
            n.FontUnderline32 = ico.FontUnderline32;
            n.Name = ico.Name;
            n.Text = ico.Text;
            n.Id = ico.Id;

            return n;
        }
    }

    /// <summary>
    /// A "virtual" migration user class
    /// </summary>
    public class MigrationUser
    {
        /// <summary>
        /// The four values are set only in the constructor and exposed through getters, so a user
        /// cannot change after creation; GetUserId relies on Id staying fixed for its name.
        /// </summary>
        private Guid id;
        private string name;
        private string domain;
        private string sid;

        /// <summary>
        /// Creates a new "migration" user
        /// </summary>
        /// <param name="id">The new id of the user</param>
        /// <param name="name">The username</param>
        /// <param name="domain">The domain</param>
        /// <param name="sid">The sid</param>
        public MigrationUser(Guid id, string name, string domain, string sid)
        {
            // GetUserId passes a fresh Guid and empty domain and SID, so only Id and Username
            // carry data for users created there.
            this.id = id;
            this.name = name;
            this.domain = domain;
            this.sid = sid;
        }

        public Guid Id
        {
            get { return this.id; }
        }

        public string Username
        {
            get { return this.name; }
        }

        public string Domain
        {
            get { return this.domain; }
        }

        public string SID
        {
            get { return this.sid; }
        }


    }
}
