/*
 * Adds VMware ESX and Hyper-V support to a host application through its plug-in interfaces. It
 * registers two node roles with their icons and four property pages, offers context menus on
 * connection nodes, runs silent syncs of connection folders, and reports whether the console and
 * PowerShell components are present. The constructor builds two fixed menu trees once.
 * GetPlugInNodeTypeExtensionMenus hands out one of those trees depending on which environment a
 * connection resolves to. Clicks on the menu items read the selected ids from the sender at click
 * time and pass them to the action helpers or to the connection manager.
 */
using System;
using System.Collections.Generic;
using CloudAdminAPI.BaseIds;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Helper;
using CloudAdminCommon.Interfaces;
using DevComponents.DotNetBar;
using Microsoft.Win32;
using PlugInVMware.Controls;
using PlugInVMware.DataObjects;
using PlugInVMware.Helper;
using prileno.vVE.vVM;

namespace PlugInVMware
{
    /// <summary>
    /// One instance answers every query from the host. The menu items in the fields are created in
    /// the constructor and kept for the object's lifetime, so the same ButtonItem instances are
    /// shown for every connection node.
    /// </summary>
    public class PlugInVMware : IPlugIn, IPlugInNodeRoleProperties, IPlugInNodeRoles, IPlugInImages, IPlugInExtensionMenus, IPlugInCheckReferenceIds, IPlugInConnectionControl, IPlugInSyncSilent, IPlugInComponentCheck
    {
        #region Fields

        /// <summary>
        /// Holds one top-level ESX item whose sub items carry the console and power actions. The
        /// list itself is returned to the host, not a copy.
        /// </summary>
        private List<DevComponents.DotNetBar.ButtonItem> m_EsxConnectionMenus;
        private ButtonItem buttonItemEsxAdministration;
        private ButtonItem buttonItemEsxConsole;
        private ButtonItem buttonItemEsxShutdown;
        private ButtonItem buttonItemEsxReboot;
        private ButtonItem buttonItemEsxStart;
        private ButtonItem buttonItemEsxStop;
        private ButtonItem buttonItemEsxPause;
        private ButtonItem buttonItemEsxReset;

        /// <summary>
        /// Hyper-V counterpart of the ESX menu list. It has no reboot entry, so it holds one fewer
        /// action.
        /// </summary>
        private List<DevComponents.DotNetBar.ButtonItem> m_HyperVConnectionMenus;
        private ButtonItem buttonItemHyperVAdministration;
        private ButtonItem buttonItemHyperVConsole;
        private ButtonItem buttonItemHyperVShutdown;
        private ButtonItem buttonItemHyperVStart;
        private ButtonItem buttonItemHyperVStop;
        private ButtonItem buttonItemHyperVPause;
        private ButtonItem buttonItemHyperVReset;

        #endregion Fields 

        #region Constructors

        /// <summary>
        /// The menus are built here so that they exist before the host first asks for extension
        /// menus.
        /// </summary>
        public PlugInVMware()
        {
            this.CreateMenuLists();
        }

        #endregion Constructors 

        #region Methods

        /// <summary>
        /// Builds both trees in the same pattern: the top item goes into the list, the console
        /// entry comes first, and the power actions are added as sub items in display order. ESX
        /// shows start, stop, pause, reset, reboot, shutdown, while Hyper-V shows start, stop,
        /// pause, reset, shutdown. The handlers hold no selection state of their own and read it
        /// from the clicked item when they fire.
        /// </summary>
        private void CreateMenuLists()
        {
            m_EsxConnectionMenus = new List<ButtonItem>();
            buttonItemEsxAdministration = new ButtonItem("buttonItemEsxAdministration", Properties.Resources.MenuItem_EsxAdministration);
            m_EsxConnectionMenus.Add(buttonItemEsxAdministration);
            buttonItemEsxConsole = new ButtonItem("buttonItemEsxConsole", Properties.Resources.MenuItem_EsxConsole);
            buttonItemEsxConsole.Click += new EventHandler(buttonItemEsxConsole_Click);
            buttonItemEsxConsole.Enabled = false;
            buttonItemEsxConsole.Enabled = true;
            buttonItemEsxAdministration.SubItems.Add(buttonItemEsxConsole);

            buttonItemEsxStart = new ButtonItem("buttonItemEsxStart", Properties.Resources.MenuItem_EsxStart);
            buttonItemEsxStart.Click += new EventHandler(buttonItemEsxStart_Click);
            // BeginGroup starts a new group at the start item, which visually separates the power
            // actions from the console entry above them.
            buttonItemEsxStart.BeginGroup = true;
            buttonItemEsxAdministration.SubItems.Add(buttonItemEsxStart);
            buttonItemEsxStop = new ButtonItem("buttonItemEsxStop", Properties.Resources.MenuItem_EsxStop);
            buttonItemEsxStop.Click += new EventHandler(buttonItemEsxStop_Click);
            buttonItemEsxAdministration.SubItems.Add(buttonItemEsxStop);
            buttonItemEsxPause = new ButtonItem("buttonItemEsxPause", Properties.Resources.MenuItem_EsxPause);
            buttonItemEsxPause.Click += new EventHandler(buttonItemEsxPause_Click);
            buttonItemEsxAdministration.SubItems.Add(buttonItemEsxPause);
            buttonItemEsxReset = new ButtonItem("buttonItemEsxReset", Properties.Resources.MenuItem_EsxReset);
            buttonItemEsxReset.Click += new EventHandler(buttonItemEsxReset_Click);
            buttonItemEsxAdministration.SubItems.Add(buttonItemEsxReset);
            buttonItemEsxReboot = new ButtonItem("buttonItemEsxReboot", Properties.Resources.MenuItem_EsxReboot);
            buttonItemEsxReboot.Click += new EventHandler(buttonItemEsxReboot_Click);
            buttonItemEsxAdministration.SubItems.Add(buttonItemEsxReboot);
            buttonItemEsxShutdown = new ButtonItem("buttonItemEsxShutdown", Properties.Resources.MenuItem_EsxShutdown);
            buttonItemEsxShutdown.Click += new EventHandler(buttonItemEsxShutdown_Click);
            buttonItemEsxAdministration.SubItems.Add(buttonItemEsxShutdown);

            m_HyperVConnectionMenus = new List<ButtonItem>();
            buttonItemHyperVAdministration = new ButtonItem("buttonItemHyperVAdministration", Properties.Resources.MenuItem_HyperVAdministration);
            m_HyperVConnectionMenus.Add(buttonItemHyperVAdministration);
            buttonItemHyperVConsole = new ButtonItem("buttonItemHyperVConsole", Properties.Resources.MenuItem_HyperVConsole);
            buttonItemHyperVConsole.Click += new EventHandler(buttonItemHyperVConsole_Click);
            buttonItemHyperVConsole.Enabled = false;
            buttonItemHyperVConsole.Enabled = true;
            buttonItemHyperVAdministration.SubItems.Add(buttonItemHyperVConsole);

            buttonItemHyperVStart = new ButtonItem("buttonItemHyperVStart", Properties.Resources.MenuItem_HyperVStart);
            buttonItemHyperVStart.Click += new EventHandler(buttonItemHyperVStart_Click);
            // Same grouping as on the ESX side: the power actions start a new group after the
            // console entry.
            buttonItemHyperVStart.BeginGroup = true;
            buttonItemHyperVAdministration.SubItems.Add(buttonItemHyperVStart);
            buttonItemHyperVStop = new ButtonItem("buttonItemHyperVStop", Properties.Resources.MenuItem_HyperVStop);
            buttonItemHyperVStop.Click += new EventHandler(buttonItemHyperVStop_Click);
            buttonItemHyperVAdministration.SubItems.Add(buttonItemHyperVStop);
            buttonItemHyperVPause = new ButtonItem("buttonItemHyperVPause", Properties.Resources.MenuItem_HyperVPause);
            buttonItemHyperVPause.Click += new EventHandler(buttonItemHyperVPause_Click);
            buttonItemHyperVAdministration.SubItems.Add(buttonItemHyperVPause);
            buttonItemHyperVReset = new ButtonItem("buttonItemHyperVReset", Properties.Resources.MenuItem_HyperVReset);
            buttonItemHyperVReset.Click += new EventHandler(buttonItemHyperVReset_Click);
            buttonItemHyperVAdministration.SubItems.Add(buttonItemHyperVReset);
            buttonItemHyperVShutdown = new ButtonItem("buttonItemHyperVShutdown", Properties.Resources.MenuItem_HyperVShutdown);
            buttonItemHyperVShutdown.Click += new EventHandler(buttonItemHyperVShutdown_Click);
            buttonItemHyperVAdministration.SubItems.Add(buttonItemHyperVShutdown);
        }

        /// <summary>
        /// The ESX power handlers differ only in the EsxActionTypes value. Each passes the current
        /// selection straight to VMwareActionHelper.EsxStartAction, which does the work, and no
        /// empty-selection check happens here.
        /// </summary>
        private void buttonItemEsxStart_Click(object sender, EventArgs e)
        {
            VMwareActionHelper.EsxStartAction(ContextMenuHelper.GetSelectedIdsFromSender(sender), EsxActionTypes.StartVM);
        }

        private void buttonItemEsxStop_Click(object sender, EventArgs e)
        {
            VMwareActionHelper.EsxStartAction(ContextMenuHelper.GetSelectedIdsFromSender(sender), EsxActionTypes.StopVM);
        }

        private void buttonItemEsxPause_Click(object sender, EventArgs e)
        {
            VMwareActionHelper.EsxStartAction(ContextMenuHelper.GetSelectedIdsFromSender(sender), EsxActionTypes.PauseVM);
        }

        private void buttonItemEsxReset_Click(object sender, EventArgs e)
        {
            VMwareActionHelper.EsxStartAction(ContextMenuHelper.GetSelectedIdsFromSender(sender), EsxActionTypes.ResetVM);
        }
        private void buttonItemEsxReboot_Click(object sender, EventArgs e)
        {
            VMwareActionHelper.EsxStartAction(ContextMenuHelper.GetSelectedIdsFromSender(sender), EsxActionTypes.RebootVM);
        }

        private void buttonItemEsxShutdown_Click(object sender, EventArgs e)
        {
            VMwareActionHelper.EsxStartAction(ContextMenuHelper.GetSelectedIdsFromSender(sender), EsxActionTypes.ShutdownVM);
        }

        /// <summary>
        /// Opens the selected machines through the connection manager with the protocol explicitly
        /// set to VMware. GetClientControl below is where that protocol is mapped to an
        /// EsxConsoleControl.
        /// </summary>
        private void buttonItemEsxConsole_Click(object sender, EventArgs e)
        {
            ConnectionOptions ConOptions = new ConnectionOptions();
            ConOptions.SetProtocol = true;
            ConOptions.Protocol = CloudAdminAPI.DataObjects.ConnectionProtocols.VMware;

            ConnectionManagerAccessor.ConnectionManager.Connect(ContextMenuHelper.GetSelectedIdsFromSender(sender), ConOptions);
        }

        /// <summary>
        /// Display name of the plug-in, read from the resources.
        /// </summary>
        public string GetPlugInName
        {
            get { return Properties.Resources.PlugIn_Name; }
        }

        /// <summary>
        /// Returns four property definitions: a sync page and a machine page for each platform.
        /// Each sync page hangs on connection folders and sets DoNotShowOnParentNodeRoleId to its
        /// own role. Each machine page applies to both folders and connections, is NotSelectable,
        /// and sets ShowOnParentNodeRoleId to the same role. The RolePropertiesId values are the
        /// keys that CheckReferenceIds, SyncSilent and the Hyper-V console handler use to find
        /// stored data.
        /// </summary>
        public List<INodeRoleProperties> GetPlugInNodeRoleProperties()
        {
            List<INodeRoleProperties> retList = new List<INodeRoleProperties>();

            NodeRoleProperties props = new NodeRoleProperties();
            // Sync VMware - Folder
            props.NodeTypeId = NodeTypeIds.FolderConnections;
            props.RolePropertiesId = NodeRolePropertyIds.VMware_Folder_Sync;
            // Properties
            props.Text = Properties.Resources.NodeRoleProperties_General_Text;
            props.NodeRoleId = NodeRoleIds.Virtualization_VMware;

            // Control
            props.PropertyControlFullname = "PlugInVMware.Controls.EsxSyncPropertiesControl";
            // The control named on the line above is given only as a full type-name string, so
            // renaming or moving that control class is not caught by the compiler. The data object
            // paired with it must be the type that control edits.
            props.PropertyDataObject = new EsxSyncProperties();
            props.AllowedUsageType = PropertiesAllowedUsageTypes.DefaultInherit;
            props.HelpTopicId = 7002;
            props.DoNotShowOnParentNodeRoleId = NodeRoleIds.Virtualization_VMware;

            // props is replaced with a new instance before the next entry is filled, because the
            // list keeps a reference. Reusing the same object would overwrite the entry already
            // added.
            retList.Add(props);

            // Machine VMware - Connection
            props = new NodeRoleProperties();
            // NodeTypeIdList is used instead of NodeTypeId so that one definition covers both
            // connection folders and single connections.
            props.NodeTypeIdList = new List<Guid>();
            props.NodeTypeIdList.Add(NodeTypeIds.FolderConnections);
            props.NodeTypeIdList.Add(NodeTypeIds.Connection);
            props.RolePropertiesId = NodeRolePropertyIds.VMware_Connection;
            // Properties
            props.Text = Properties.Resources.NodeRoleProperties_General_Text;
            props.NodeRoleId = NodeRoleIds.Virtualization_VMware;

            // Control
            props.PropertyControlFullname = "PlugInVMware.Controls.EsxMachinePropertiesControl";
            props.PropertyDataObject = new EsxMachineProperties();
            props.AllowedUsageType = PropertiesAllowedUsageTypes.DefaultInherit;
            props.NotSelectable = true;
            props.HelpTopicId = 7001;
            props.ShowOnParentNodeRoleId = NodeRoleIds.Virtualization_VMware;

            retList.Add(props);

            // Sync Hyper-V - Folder
            props = new NodeRoleProperties();
            props.NodeTypeId = NodeTypeIds.FolderConnections;
            props.RolePropertiesId = NodeRolePropertyIds.HyperV_Folder_Sync;
            // Properties
            props.Text = Properties.Resources.NodeRoleProperties_General_Text;
            props.NodeRoleId = NodeRoleIds.Virtualization_HyperV;

            // Control
            props.PropertyControlFullname = "PlugInVMware.Controls.HyperVSyncPropertiesControl";
            props.PropertyDataObject = new HyperVSyncProperties();
            props.AllowedUsageType = PropertiesAllowedUsageTypes.DefaultInherit;
            props.HelpTopicId = 7102;
            props.DoNotShowOnParentNodeRoleId = NodeRoleIds.Virtualization_HyperV;

            retList.Add(props);

            // Machine Hyper-V - Connection
            props = new NodeRoleProperties();
            props.NodeTypeIdList = new List<Guid>();
            props.NodeTypeIdList.Add(NodeTypeIds.FolderConnections);
            props.NodeTypeIdList.Add(NodeTypeIds.Connection);
            props.RolePropertiesId = NodeRolePropertyIds.HyperV_Connection;
            // Properties
            props.Text = Properties.Resources.NodeRoleProperties_General_Text;
            props.NodeRoleId = NodeRoleIds.Virtualization_HyperV;

            // Control
            props.PropertyControlFullname = "PlugInVMware.Controls.HyperVMachinePropertiesControl";
            props.PropertyDataObject = new HyperVMachineProperties();
            props.AllowedUsageType = PropertiesAllowedUsageTypes.DefaultInherit;
            props.NotSelectable = true;
            props.HelpTopicId = 7101;
            props.ShowOnParentNodeRoleId = NodeRoleIds.Virtualization_HyperV;

            retList.Add(props);

            return retList;
        }

        /// <summary>
        /// Two roles in the Virtualization group. Each ImageId must match an image returned by
        /// GetPlugInImages, or the role has no icon. Both roles are flagged NotForQuickConnect.
        /// </summary>
        public List<INodeRole> GetPlugInNodeRoles()
        {
            List<INodeRole> retList = new List<INodeRole>();

            NodeRole role = new NodeRole();
            role.NodeRoleId = NodeRoleIds.Virtualization_VMware;
            role.NodeRoleGroupId = NodeRoleGroupIds.Virtualization;
            role.Text = Properties.Resources.NodeRole_VMware_Text;
            role.ImageId = ImageIds.NodeRole_VMware;
            role.NotForQuickConnect = true;
            retList.Add(role);

            role = new NodeRole();
            role.NodeRoleId = NodeRoleIds.Virtualization_HyperV;
            role.NodeRoleGroupId = NodeRoleGroupIds.Virtualization;
            role.Text = Properties.Resources.NodeRole_HyperV_Text;
            role.ImageId = ImageIds.NodeRole_HyperV;
            role.NotForQuickConnect = true;
            retList.Add(role);

            return retList;
        }

        /// <summary>
        /// Supplies the icons for the role image ids used in GetPlugInNodeRoles. The two methods
        /// must stay in step when a role is added.
        /// </summary>
        public List<IBaseImage> GetPlugInImages()
        {
            List<IBaseImage> retList = new List<IBaseImage>();

            BaseImage img = new BaseImage();
            img.Icon = Properties.Resources.esx;
            img.ImageId = ImageIds.NodeRole_VMware;
            retList.Add(img);

            img = new BaseImage();
            img.Icon = Properties.Resources.hyperv;
            img.ImageId = ImageIds.NodeRole_HyperV;
            retList.Add(img);

            return retList;
        }

        /// <summary>
        /// Only connection nodes get a menu. ESX is checked first, so a connection that resolves to
        /// both environments gets the ESX menu. A Guid.Empty environment id means "not part of that
        /// platform". Everything else, including folders, gets null.
        /// </summary>
        public List<ButtonItem> GetPlugInNodeTypeExtensionMenus(IBaseItem item, IBaseItem favItem)
        {
            if (item.NodeTypeId == NodeTypeIds.Connection)
            {
                // ESX
                Guid envId = VMwareActionHelper.GetEsxEnvironmentIdFromConnection(item.ItemId);
                if (envId != Guid.Empty)
                {
                    return m_EsxConnectionMenus;
                }

                // Hyper-V
                envId = HyperVActionHelper.GetHyperVEnvironmentIdFromConnection(item.ItemId);
                if (envId != Guid.Empty)
                {
                    return m_HyperVConnectionMenus;
                }
            }

            return null;
        }

        /// <summary>
        /// Remaps the stored credential id after ids have changed. Only the VMware folder sync
        /// properties are inspected, and the XML is rewritten only when the credential id appears
        /// as a key. For example, with idsChanged {A→B} and CredId A, the data is deserialized,
        /// CredId becomes B, and the data is serialized back. Any other property id, or a CredId
        /// that is not in the map, leaves XmlData unchanged.
        /// </summary>
        public void CheckReferenceIds(IPropertiesItemData props, Dictionary<Guid, Guid> idsChanged)
        {
            if (props.PropertiesId == NodeRolePropertyIds.VMware_Folder_Sync)
            {
                EsxSyncProperties esxProps = (EsxSyncProperties)CommonHelper.Helper.SerializerFunctions.GetObjectFromXmlString(typeof(EsxSyncProperties), props.XmlData);

                if (idsChanged.ContainsKey(esxProps.CredId))
                {
                    esxProps.CredId = idsChanged[esxProps.CredId];
                    props.XmlData = CommonHelper.Helper.SerializerFunctions.GetXmlStringForObject(typeof(EsxSyncProperties), esxProps);
                }
            }
        }

        /// <summary>
        /// Returns a new EsxConsoleControl on each call for the VMware protocol and null for every
        /// other protocol. The Hyper-V console goes over RDP, so it is not served here.
        /// </summary>
        public IClientControl GetClientControl(ConnectionProtocols protocol)
        {
            if (protocol == ConnectionProtocols.VMware)
            {
                return new EsxConsoleControl();
            }

            return null;
        }

        /// <summary>
        /// Accepts exactly "VM" (ESX) and "HV" (Hyper-V). The comparison is ordinal and
        /// case-sensitive, so "vm" is rejected.
        /// </summary>
        public bool SupportSyncType(string type)
        {
            if (type == "VM")
            {
                return true;
            }

            if (type == "HV")
            {
                return true;
            }

            return false;
        }

        /// <summary>
        /// Return codes: 1 when the sync helper reports success, -71 when the folder has no stored
        /// sync properties of the matching type, -100 when the sync helper returns false, and -1
        /// for an unknown type. The item and its folder properties are loaded before the type is
        /// tested, so even an unknown type costs both lookups.
        /// </summary>
        public int SyncSilent(string type, Guid id)
        {
            IBaseItem item = DataAccessor.BaseItemGet(id);
            List<object> propsList = DataAccessor.PropertiesItemGet(id, NodeTypeIds.FolderConnections);

            if (type == "VM")
            {
                // GetPropertyObjectFromList returns null here when the folder's properties hold no
                // EsxSyncProperties, which leads to -71.
                EsxSyncProperties syncProps = (EsxSyncProperties)PropertiesHelper.GetPropertyObjectFromList(propsList, typeof(EsxSyncProperties));
                if (syncProps == null)
                {
                    return -71;
                }

                if (SyncHelper.StartSyncVMware(null, item, syncProps, true) == true)
                {
                    return 1;
                }

                return -100;
            }
            else if (type == "HV")
            {
                // Same lookup for Hyper-V, using the HyperVSyncProperties type stored by the
                // Hyper-V sync page.
                HyperVSyncProperties syncProps = (HyperVSyncProperties)PropertiesHelper.GetPropertyObjectFromList(propsList, typeof(HyperVSyncProperties));
                if (syncProps == null)
                {
                    return -71;
                }

                if (SyncHelper.StartSyncHyperV(null, item, syncProps, true) == true)
                {
                    return 1;
                }

                return -100;
            }

            return -1;
        }

        /// <summary>
        /// Always returns two checks in a fixed order: the ESX console client first, then
        /// PowerShell for Hyper-V. Both objects are added to the list before they are filled in.
        /// This works because the list holds references, so the later assignments still show up in
        /// the returned entries.
        /// </summary>
        public List<ComponentCheckData> ExecuteCheck()
        {
            ComponentCheckData check1 = new ComponentCheckData();
            ComponentCheckData check2 = new ComponentCheckData();

            List<ComponentCheckData> retList = new List<ComponentCheckData>();
            retList.Add(check1);
            retList.Add(check2);

            check1.ShowFixButton = false;
            check1.Category = Properties.Resources.ComponentCheck_ESX;

            // The installed versions are joined with "; " for the message. For example, ["5.0",
            // "5.1"] becomes "5.0; 5.1". An empty list reports an error instead.
            List<string> vClientsInstalled = VMwareLogicHelperClass.GetInstalledvSphereClientVersions();

            if (vClientsInstalled.Count > 0)
            {
                string clientString = string.Empty;
                foreach (string ver in vClientsInstalled)
                {
                    if (clientString.Length > 0)
                    {
                        clientString = clientString + "; ";
                    }
                    clientString = clientString + ver;
                }

                check1.Text = string.Format(Properties.Resources.ComponentCheck_ConnectConsoleAvailable, clientString);
                check1.Result = ComponentCheckResult.Successful;
            }
            else
            {
                check1.Text = Properties.Resources.ComponentCheck_ConnectConsoleNotAvailable;
                check1.Result = ComponentCheckResult.Error;
            }

            check2.ShowFixButton = false;
            check2.Category = Properties.Resources.ComponentCheck_HyperV;

            {
                float fPsVersion = (float)0.0;

                // Reads the PowerShell engine key under HKLM. When the key is absent, the version
                // stays 0.0 and the check fails.
                RegistryKey psKey = Registry.LocalMachine.OpenSubKey("Software\\Microsoft\\PowerShell\\1\\PowerShellEngine");
                if(psKey != null)
                {
                    // The dots are stripped before parsing, so the version is compared as a plain
                    // number. "2.0" becomes 20 and passes the test below, while "1.0" becomes 10
                    // and fails. Removing the dots also keeps Convert.ToSingle clear of
                    // culture-specific decimal separators.
                    fPsVersion = Convert.ToSingle(psKey.GetValue("PowershellVersion").ToString().Replace(".", ""));
                }

                if (fPsVersion >= (float)20.0)
                {
                    check2.Text = Properties.Resources.ComponentCheck_PowerShellAvailable;
                    check2.Result = ComponentCheckResult.Successful;
                }
                else
                {
                    check2.Text = Properties.Resources.ComponentCheck_PowerShellNotAvailable;
                    check2.Result = ComponentCheckResult.Error;
                }
            }

            return retList;
        }


        /// <summary>
        /// Opens the Hyper-V console over RDP for each selected machine, with SetHyperVConsole set.
        /// A null or empty selection returns at once. For each machine, the stored
        /// HyperV_Connection properties supply the console identifier. A machine without an
        /// identifier gets a dialog and is skipped, while the others are connected one by one.
        /// </summary>
        private void buttonItemHyperVConsole_Click(object sender, EventArgs e)
        {
            ConnectionOptions ConOptions = new ConnectionOptions();
            ConOptions.SetProtocol = true;
            ConOptions.Protocol = ConnectionProtocols.RDP;
            ConOptions.SetHyperVConsole = true;

            List<Guid> ids = ContextMenuHelper.GetSelectedIdsFromSender(sender);
            if ((ids == null) ||
                (ids.Count == 0))
            {
                return;
            }

            foreach (Guid id in ids)
            {
                IBaseItem machineItem = DataAccessor.BaseItemGet(id);
                Guid envId = HyperVActionHelper.GetHyperVEnvironmentIdFromConnection(id);
                // envParams can be null when the connection is not tied to a Hyper-V environment.
                // The host parameter and credentials below are guarded for that case.
                HyperVSyncProperties envParams = HyperVActionHelper.GetHyperVEnvironmentParameter(envId);

                HyperVMachineProperties machineProps = (HyperVMachineProperties)CommonHelper.Helper.SerializerFunctions.GetObjectFromXmlString(typeof(HyperVMachineProperties), DataAccessor.PropertiesGet(machineItem.ItemId, machineItem.NodeTypeId, NodeRolePropertyIds.HyperV_Connection));
                if (string.IsNullOrEmpty(machineProps.ConsoleIdentifier))
                {
                    TaskDialogInfo tdInfo = new TaskDialogInfo(ProgramName.Fullname, eTaskDialogIcon.Flag, Properties.Resources.NoConsoleIdentifier_Title, Properties.Resources.NoConsoleIdentifier_Details, eTaskDialogButton.Ok);

                    TaskDialog.Show(tdInfo);
                }
                else
                {
                    // A new dictionary is created for each machine because the options object is
                    // shared across the loop. Calling Add on the previous dictionary would throw
                    // on the duplicate keys for the second machine.
                    ConOptions.SpecialParams = new Dictionary<string, object>();
                    ConOptions.SpecialParams.Add("HyperV-ConsoleIdentifier", machineProps.ConsoleIdentifier);
                    ConOptions.SpecialParams.Add("HyperV-Host", (envParams != null) ? envParams.HyperVHost : null);
                    // Credentials from the environment are applied only when its parameters were
                    // found. Without them, the connection uses whatever credentials the options
                    // already carry.
                    if (envParams != null)
                    {
                        ConOptions.SetCreds = true;
                        ConOptions.CredentialsId = envParams.CredId;
                    }

                    ConnectionManagerAccessor.ConnectionManager.Connect(id, ConOptions);
                }
            }
        }

        /// <summary>
        /// The Hyper-V power handlers differ only in the HyperVActionTypes value. Each passes the
        /// current selection to HyperVActionHelper.StartAction unchanged, with no empty-selection
        /// check here.
        /// </summary>
        private void buttonItemHyperVStart_Click(object sender, EventArgs e)
        {
            HyperVActionHelper.StartAction(ContextMenuHelper.GetSelectedIdsFromSender(sender), HyperVActionTypes.StartVM);
        }

        private void buttonItemHyperVStop_Click(object sender, EventArgs e)
        {
            HyperVActionHelper.StartAction(ContextMenuHelper.GetSelectedIdsFromSender(sender), HyperVActionTypes.StopVM);
        }

        private void buttonItemHyperVPause_Click(object sender, EventArgs e)
        {
            HyperVActionHelper.StartAction(ContextMenuHelper.GetSelectedIdsFromSender(sender), HyperVActionTypes.PauseVM);
        }

        private void buttonItemHyperVReset_Click(object sender, EventArgs e)
        {
            HyperVActionHelper.StartAction(ContextMenuHelper.GetSelectedIdsFromSender(sender), HyperVActionTypes.ResetVM);
        }

        private void buttonItemHyperVShutdown_Click(object sender, EventArgs e)
        {
            HyperVActionHelper.StartAction(ContextMenuHelper.GetSelectedIdsFromSender(sender), HyperVActionTypes.ShutdownVM);
        }

        #endregion Methods 
    }
}
