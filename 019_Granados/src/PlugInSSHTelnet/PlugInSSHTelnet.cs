/*
 * Registers an SSH and Telnet plug-in with the host application. It supplies two node roles
 * together with their property descriptors and icons, picks the terminal control for each
 * protocol, and reads or builds port settings. The constructor builds one Linux administration
 * menu whose two sub-items call a shared shutdown/restart helper. That same menu list is handed
 * out for every Connection node, and its enabled state is recomputed on each request. The
 * component check and the control factory both branch on the configured SSH tool, choosing either
 * the PuTTY-based control or the built-in one.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using PlugInSSHTelnet.Controls;
using PlugInSSHTelnet.DataObjects;
using CloudAdminCommon.Interfaces;
using CloudAdminAPI.Interfaces;
using CloudAdminAPI.DataObjects;
using System.Drawing;
using System.IO;
using DevComponents.DotNetBar;
using CloudAdminCommon.DataObjects;
using PlugInSSHTelnet.Helper;
using CloudAdminCommon.Helper;
using CloudAdminCommon.Security;
using CloudAdminCommon.Access;
using CloudAdminAPI.Access;
using CloudAdminAPI;
using System.Windows.Forms;


namespace PlugInSSHTelnet
{
	public class PlugInSSHTelnet : IPlugIn, IPlugInNodeRoles, IPlugInNodeRoleProperties, IPlugInImages, IPlugInComponentCheck, IPlugInConnectionControl, IPlugInCheckClientControl, IPlugInExtensionMenus, IPlugInConnectionPort
	{
		#region Init

        /// <summary>
        /// The display name is read from the plug-in's resources, not hard-coded.
        /// </summary>
        public string GetPlugInName { get { return Properties.Resources.PlugIn_Name; } }

        public PlugInSSHTelnet()
		{
			// The menus must exist before GetPlugInNodeTypeExtensionMenus runs, because that
			// method sets Enabled on buttonItemLinuxAdministration; building them here guarantees
			// that order.
			CreateMenuLists();
		}

		#endregion

		#region Identifiers

        /// <summary>
        /// Built once and returned by reference on every request, so all callers share the same
        /// ButtonItem instances and their Enabled state.
        /// </summary>
        private List<ButtonItem> m_ConnectionMenus;

		#endregion

		#region Create

		private void CreateMenuLists()
		{
			#region Extension Menus

            m_ConnectionMenus = new List<ButtonItem>();

            // The parent item is kept in a field so its Enabled flag can be toggled per node; the
            // sub-items below stay reachable only through SubItems.
            buttonItemLinuxAdministration = new ButtonItem("buttonItemLinuxAdministration", Properties.Resources.MenuItem_LinuxAdministration);
            m_ConnectionMenus.Add(buttonItemLinuxAdministration);

            // The restart and shutdown handlers differ only in the third argument passed to the
            // helper: true for restart, false for shutdown. The second argument is false in both.
            ButtonItem buttonItem = new ButtonItem("buttonItemLinuxRestart", Properties.Resources.MenuItem_LinuxRestart);
            buttonItem.Click += buttonItemLinuxRestart_Click;
            buttonItemLinuxAdministration.SubItems.Add(buttonItem);

            buttonItem = new ButtonItem("buttonItemLinuxShutdown", Properties.Resources.MenuItem_LinuxShutdown);
            buttonItem.Click += buttonItemLinuxShutdown_Click;
            buttonItemLinuxAdministration.SubItems.Add(buttonItem);

			#endregion
		}

        private ButtonItem buttonItemLinuxAdministration;
        private void buttonItemLinuxRestart_Click(object sender, EventArgs e)
        {
            // The target ids are taken from the clicked menu item, not from any field, so the same
            // shared items serve whichever nodes were selected.
            LinuxShutdownRestartHelper.OnShutdownOrRestartServerLinux(ContextMenuHelper.GetSelectedIdsFromSender(sender), false, true);
        }

        private void buttonItemLinuxShutdown_Click(object sender, EventArgs e)
        {
            LinuxShutdownRestartHelper.OnShutdownOrRestartServerLinux(ContextMenuHelper.GetSelectedIdsFromSender(sender), false, false);
        }

		#endregion

        #region IPlugInNodeRoleProperties Members

        /// <summary>
        /// Returns two descriptors, SSH first, then Telnet. Each is offered on both
        /// FolderConnections and Connection node types.
        /// </summary>
        public List<INodeRoleProperties> GetPlugInNodeRoleProperties()
        {
            List<INodeRoleProperties> retVal = new List<INodeRoleProperties>();

            //SSH
            NodeRoleProperties properties = new NodeRoleProperties();
            properties.NodeTypeIdList = new List<Guid> {BaseIds.NodeTypeIds.FolderConnections, BaseIds.NodeTypeIds.Connection };
            // This RolePropertiesId is the same id that SetPort reports back for SSH, so port
            // values built there attach to this descriptor.
            properties.RolePropertiesId = BaseIds.NodeRolePropertyIds.SSH_Connection;
            properties.Text = Properties.Resources.NodeRoleProperties_SSH_Connection_Text;
            properties.NodeRoleId = BaseIds.NodeRoleIds.RemoteAccessSSH;
            // The control is named by a type-name string, so the compiler does not check it; it
            // must be updated by hand if that control class is renamed or moved.
            properties.PropertyControlFullname = "PlugInSSHTelnet.Controls.SSHConnectionPropertiesControl";
            properties.PropertyDataObject = new SSHConnectionProperties();
			properties.AllowedUsageType = PropertiesAllowedUsageTypes.DefaultInherit;
            properties.HelpTopicId = 2401;

            retVal.Add(properties);

            //TELNET
            properties = new NodeRoleProperties();
            properties.NodeTypeIdList = new List<Guid> { BaseIds.NodeTypeIds.FolderConnections, BaseIds.NodeTypeIds.Connection };
            properties.RolePropertiesId = BaseIds.NodeRolePropertyIds.Telnet_Connection;
            properties.Text = Properties.Resources.NodeRoleProperties_Telnet_Connection_Text;
            properties.NodeRoleId = BaseIds.NodeRoleIds.RemoteAccessTelnet;
            // Same string coupling as the SSH entry: this must match the Telnet properties
            // control's namespace and class name exactly.
            properties.PropertyControlFullname = "PlugInSSHTelnet.Controls.TelnetConnectionPropertiesControl";
            properties.PropertyDataObject = new TelnetConnectionProperties();
			properties.AllowedUsageType = PropertiesAllowedUsageTypes.DefaultInherit;
            properties.HelpTopicId = 2501;

            retVal.Add(properties);

            return retVal;
        }

        #endregion

        #region IPlugInNodeRoles Members

        /// <summary>
        /// Each NodeRoleId here matches the NodeRoleId of a descriptor in
        /// GetPlugInNodeRoleProperties. Each ImageId matches an entry in GetPlugInImages.
        /// </summary>
        public List<INodeRole> GetPlugInNodeRoles()
        {
            List<INodeRole> retVal = new List<INodeRole>();

            //SSH
            NodeRole role = new NodeRole();
            role.NodeRoleId = BaseIds.NodeRoleIds.RemoteAccessSSH;
            role.NodeRoleGroupId = BaseIds.NodeRoleGroupIds.RemoteAccess;
            role.Text = Properties.Resources.NodeRole_SSH_Text;
            role.ImageId = BaseIds.ImageIds.NodeRole_SSH;

            retVal.Add(role);

            //TELNET
            role = new NodeRole();
            role.NodeRoleId = BaseIds.NodeRoleIds.RemoteAccessTelnet;
            role.NodeRoleGroupId = BaseIds.NodeRoleGroupIds.RemoteAccess;
            role.Text = Properties.Resources.NodeRole_Telnet_Text;
            role.ImageId = BaseIds.ImageIds.NodeRole_Telnet;

            retVal.Add(role);
  
            return retVal;
        }

        #endregion

        #region IPlugInImages Members

        /// <summary>
        /// Supplies the icons behind the ImageIds used by the two roles; the SSH and Telnet icons
        /// come from resources.
        /// </summary>
        public List<IBaseImage> GetPlugInImages()
        {
            List<IBaseImage> retVal = new List<IBaseImage>();

            BaseImage bi = new BaseImage();
            bi.ImageId = BaseIds.ImageIds.NodeRole_SSH;
            bi.Icon = Properties.Resources.ssh;

            retVal.Add(bi);

            bi = new BaseImage();
            bi.ImageId = BaseIds.ImageIds.NodeRole_Telnet;
            bi.Icon = Properties.Resources.telnet;

            retVal.Add(bi);

            return retVal;
        }

        #endregion

        #region IPlugInComponentCheck Members

        /// <summary>
        /// Produces a single-entry list. With PuTTY configured and a non-null version, the result
        /// is Successful with VersionCorrect_Info; with the built-in control and a non-null
        /// version, it is Successful with VersionCorrect_Internal_Info. A null version from either
        /// tool gives Error with the same VersionCheck_Error text.
        /// </summary>
        public List<ComponentCheckData> ExecuteCheck()
        {
            ComponentCheckData data = new ComponentCheckData();
            List<ComponentCheckData> ls = new List<ComponentCheckData>();
            ls.Add(data);
            data.Category = "SSH, Telnet";
            // The host's fix button runs buttonFix_Click, which writes the bundled putty.exe to
            // disk.
            data.FixButtonClick = buttonFix_Click;

            string retVal;
            // The same ToolForSSH setting also decides the control returned by GetClientControl,
            // so the check always reports on the tool that will actually be used.
            bool isExternal = ConfigDataAccessor.ConnectionSettings.ToolForSSH == ConnectionSettings.SSHTool.PuTTY;
            bool isValidExternalTool = false;
            if (isExternal)
            {
                retVal = SSHTelnetClientControlPutty.GetVersion();
                isValidExternalTool = true;
                SSHTelnetClientControlPutty.IsPrilenoBuild();
            }
            else
            {
                retVal = SSHTelnetClientControl.GetVersion();
            }

            if (retVal != null)
            {
                if (isExternal)
                {
                    if (isValidExternalTool)
                    {
                        data.Result = ComponentCheckResult.Successful;
                        data.Text = string.Format(Properties.Resources.VersionCorrect_Info, retVal);
                    }
                    else
                    {
                        data.Result = ComponentCheckResult.Warning;
                        data.Text = string.Format(Properties.Resources.VersionCorrect_WarningNotSupported, retVal);
                    }
                }
                else
                {
                    data.Result = ComponentCheckResult.Successful;
                    data.Text = string.Format(Properties.Resources.VersionCorrect_Internal_Info, retVal);
                }
            }
            else
            {
                data.Result = ComponentCheckResult.Error;
                if (isExternal)
                {
                    data.Text = Properties.Resources.VersionCheck_Error;
                }
                else
                {
                    data.Text = Properties.Resources.VersionCheck_Error;
                }
            }           

            return ls;
        }

        /// <summary>
        /// Copies the embedded putty.exe resource into the application's startup folder.
        /// FileMode.Create overwrites any existing file there. If the resource cannot be opened,
        /// the method reports the error and returns before any file is created.
        /// GetManifestResourceStream yields null for a missing name, and the BinaryReader
        /// constructor then throws, which the first catch handles.
        /// </summary>
        private void buttonFix_Click(object sender, EventArgs e)
        {
            string fileContent = Path.Combine(Application.StartupPath, "putty.exe");

            Stream stream;
            BinaryReader biReader;

            try
            {
                Assembly assemb = Assembly.GetExecutingAssembly();
                stream = assemb.GetManifestResourceStream("PlugInSSHTelnet.Binaries.putty.exe");
                biReader = new BinaryReader(stream);
            }
            catch (Exception ex)
            {
                MessagesAccessor.Messages.AddMessage(null, MessageTypes.Error, Properties.Resources.MessageHeader_ErrorReadingPutty, ex);
                return;
            }

            try
            {
                FileStream fs = new FileStream(fileContent, FileMode.Create);
                BinaryWriter biWrite = new BinaryWriter(fs);
                // Reads the whole resource in one call. Convert.ToInt32 throws OverflowException
                // for a length beyond int range, and that exception lands in the write-error
                // catch.
                byte[] buffer = biReader.ReadBytes(Convert.ToInt32(stream.Length));
                biWrite.Write(buffer);
                biWrite.Flush();
                biWrite.Close();
            }
            catch (Exception ex)
            {
                MessagesAccessor.Messages.AddMessage(null, MessageTypes.Error, Properties.Resources.MessageHeader_ErrorWritingPutty, ex);
            }
        }

        #endregion

        #region IPlugInConnectionControl Members

        /// <summary>
        /// The ToolForSSH setting governs Telnet as well as SSH. The constructor argument is false
        /// for SSH and true for Telnet. Any other protocol yields null.
        /// </summary>
        public IClientControl GetClientControl(ConnectionProtocols protocol)
        {
            if (protocol == ConnectionProtocols.SSH)
            {
                if(ConfigDataAccessor.ConnectionSettings.ToolForSSH == ConnectionSettings.SSHTool.PuTTY)
                    return new SSHTelnetClientControlPutty(false);
                else 
                    return new SSHTelnetClientControl(false);
            }
            if (protocol == ConnectionProtocols.Telnet)
            {
                if(ConfigDataAccessor.ConnectionSettings.ToolForSSH == ConnectionSettings.SSHTool.PuTTY)
                    return new SSHTelnetClientControlPutty(true);
                else
                    return new SSHTelnetClientControl(true);
            }
            return null;
        }

        #endregion

        #region IPlugInCheckClientControl Members

        /// <summary>
        /// Only the PuTTY-based control is recognised, and only when its PuTTY process id equals
        /// processId; the built-in control always returns false here.
        /// </summary>
        public bool IsClientControlKnownType(Control ctrl, int processId)
        {
            if (ctrl is SSHTelnetClientControlPutty)
            {
                SSHTelnetClientControlPutty client = ctrl as SSHTelnetClientControlPutty;
                if (client.PuttyProcess.Id == processId)
                    return true;
            }
            return false;
        }

        #endregion

        #region IPlugInExtensionMenus Members

        /// <summary>
        /// Only Connection nodes get the menu; every other node type gets null. The administration
        /// entry is enabled only when the connection has credentials and the current user holds the
        /// AdministrationMenu right. Because the items are shared, this call overwrites the state
        /// left by the previous node.
        /// </summary>
        public List<ButtonItem> GetPlugInNodeTypeExtensionMenus(IBaseItem item, IBaseItem favItem)
        {
            if (item.NodeTypeId == BaseIds.NodeTypeIds.Connection)
            {
                ConnectionParameter connectionParameter = StandardItemHelper.GetConnection(item.ItemId);
                bool credentialsAreEntered = false;
                if(connectionParameter.CredentialsParameter != null)
                    credentialsAreEntered=true;
                else
                    credentialsAreEntered=false;

                buttonItemLinuxAdministration.Enabled = credentialsAreEntered && DataAccessor.SecurityItemIsAllowedForIdent(item.ItemId, SecurityIdents.AdministrationMenu);
                return m_ConnectionMenus;
            }
            return null;
        }

        #endregion

        #region IPlugInConnectionPort Members

        /// <summary>
        /// Looks up the protocol's property object in the list and returns its port string. The
        /// result is an empty string when that object is absent or the protocol is neither SSH nor
        /// Telnet.
        /// </summary>
        public string GetPort(ConnectionProtocols protocol, List<object> properties)
        {
            if (protocol == ConnectionProtocols.SSH)
            {
                SSHConnectionProperties propert = PropertiesHelper.GetPropertyObjectFromList(properties, typeof(SSHConnectionProperties)) as SSHConnectionProperties;
                if (propert == null)
                    return string.Empty;
                return propert.Port;
            }
            if (protocol == ConnectionProtocols.Telnet)
            {
                TelnetConnectionProperties propert = PropertiesHelper.GetPropertyObjectFromList(properties, typeof(TelnetConnectionProperties)) as TelnetConnectionProperties;
                if (propert == null)
                    return string.Empty;
                return propert.Port;
            }         
            return string.Empty;
        }

        /// <summary>
        /// Builds a fresh property object holding the port as a decimal string, so 22 becomes "22".
        /// It reports the object's type and descriptor id through the ref parameters so the caller
        /// can store it. For other protocols, the ref arguments are left unchanged and null is
        /// returned.
        /// </summary>
        public object SetPort(ConnectionProtocols protocol, int port, ref Type propType, ref Guid propertiesId)
        {
            if (protocol == ConnectionProtocols.SSH)
            {
                SSHConnectionProperties res = new SSHConnectionProperties();
                res.Port = port.ToString();

                propType = typeof(SSHConnectionProperties);
                propertiesId = BaseIds.NodeRolePropertyIds.SSH_Connection;
                return res;
            }
            if (protocol == ConnectionProtocols.Telnet)
            {
                TelnetConnectionProperties res = new TelnetConnectionProperties();
                res.Port = port.ToString();

                propType = typeof(TelnetConnectionProperties);
                propertiesId = BaseIds.NodeRolePropertyIds.Telnet_Connection;
                return res;
            }
            return null;
        }

        #endregion
	}
}
