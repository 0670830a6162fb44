/*
 * Synchronizes the connection tree under a folder item with the virtual machines of an ESX or
 * Hyper-V host. StartSyncVMware and StartSyncHyperV check license, host and stored credentials,
 * then hand off to SyncVMFolder, which connects to the host, builds a tree of SyncParameter
 * folders and connections and passes it to CommonSyncHelper.SyncSubObjects inside a data
 * transaction. After that, each item below the folder gets host properties serialized as XML, and
 * a change-log entry records the sync. Failures are reported through MessagesAccessor and return
 * false.
 */
using System;

using System.Collections.Generic;
using System.Windows.Forms;

using CloudAdminAPI.Access;
using PlugInVMware.DataObjects;
using CloudAdminAPI;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Helper;
using prileno.vVE;
using prileno.vVE.vVM;
using prileno.vVE.vMSH;
using prileno.vSIT2;
using CloudAdminCommon;
using cAccess = CloudAdminCommon.Access;


namespace PlugInVMware.Helper
{
    /// <summary>
    /// Helper class for synchronizing virtual connections
    /// </summary>
    public class SyncHelper
    {
        #region public methods

        /// <summary>
        /// Checks run in order and stop at the first failure with an information message: freeware
        /// license, empty EsxHost, empty CredId, credentials not found, credentials set to always
        /// prompt. SyncVMFolder uses the stored password with no prompt. Returns true only when
        /// SyncVMFolder succeeds.
        /// </summary>
        public static bool StartSyncVMware(IWin32Window owner, IBaseItem folderParams, EsxSyncProperties props, bool silent)
        {
            if (CloudAdminCommon.Access.ConfigDataAccessor.License.ProdLicType == CommonHelper.License.ProductType.Freeware)
            {
                MessagesAccessor.Messages.AddMessage(owner, MessageTypes.Information, CloudAdminResources.Resources.Information, CloudAdminResources.Resources.Sync_Freeware_NotAllowed);
                return false;
            }

            if (string.IsNullOrEmpty(props.EsxHost))
            {
                MessagesAccessor.Messages.AddMessage(owner, MessageTypes.Information, Properties.Resources.SyncTitle_NotPossible, Properties.Resources.NoEsxHostSpecified);
                return false;
            }

            if (Guid.Empty.Equals(props.CredId))
            {
                MessagesAccessor.Messages.AddMessage(owner, MessageTypes.Information, Properties.Resources.SyncTitle_NotPossible, Properties.Resources.NoCredsSpecified);
                return false;
            }

            CredentialsParameter creds = StandardItemHelper.GetCredentials(props.CredId);

            if (creds == null)
            {
                MessagesAccessor.Messages.AddMessage(owner, MessageTypes.Information, Properties.Resources.SyncTitle_NotPossible, Properties.Resources.NoCredsSpecified);
                return false;
            }

            if (creds.CredentialsProperties.AlwaysPromptForPassword)
            {
                MessagesAccessor.Messages.AddMessage(owner, MessageTypes.Information, Properties.Resources.SyncTitle_NotPossible, Properties.Resources.CredsWithPasswordPromptSpecified);
                return false;
            }

            if (SyncVMFolder(owner, folderParams, creds, props))
            {
                // When silent, the tree under folderParams is not refreshed; the return value does
                // not depend on silent.
                if (!silent)
                    DesktopAccessor.DesktopInterface.RefreshNodeChilds(folderParams);
                return true;
            }
        
            return false;
        }

        /// <summary>
        /// Same checks and flow as StartSyncVMware, with HyperVHost as the required host address.
        /// </summary>
        public static bool StartSyncHyperV(IWin32Window owner, IBaseItem folderParams, HyperVSyncProperties props, bool silent)
        {
            if (CloudAdminCommon.Access.ConfigDataAccessor.License.ProdLicType == CommonHelper.License.ProductType.Freeware)
            {
                MessagesAccessor.Messages.AddMessage(owner, MessageTypes.Information, CloudAdminResources.Resources.Information, CloudAdminResources.Resources.Sync_Freeware_NotAllowed);
                return false;
            }

            if (string.IsNullOrEmpty(props.HyperVHost))
            {
                MessagesAccessor.Messages.AddMessage(owner, MessageTypes.Information, Properties.Resources.SyncTitle_NotPossible, Properties.Resources.NoHyperVHostSpecified);
                return false;
            }

            if (Guid.Empty.Equals(props.CredId))
            {
                MessagesAccessor.Messages.AddMessage(owner, MessageTypes.Information, Properties.Resources.SyncTitle_NotPossible, Properties.Resources.NoCredsSpecified);
                return false;
            }

            CredentialsParameter creds = StandardItemHelper.GetCredentials(props.CredId);

            if (creds == null)
            {
                MessagesAccessor.Messages.AddMessage(owner, MessageTypes.Information, Properties.Resources.SyncTitle_NotPossible, Properties.Resources.NoCredsSpecified);
                return false;
            }

            if (creds.CredentialsProperties.AlwaysPromptForPassword)
            {
                MessagesAccessor.Messages.AddMessage(owner, MessageTypes.Information, Properties.Resources.SyncTitle_NotPossible, Properties.Resources.CredsWithPasswordPromptSpecified);
                return false;
            }

            if (SyncVMFolder(owner, folderParams, creds, props))
            {
                if (!silent)
                    DesktopAccessor.DesktopInterface.RefreshNodeChilds(folderParams);
                return true;
            }

            return false;
        }

        #endregion

        #region private methods

        /// <summary>
        /// Works in two phases. The first, under a wait cursor, reads the host and builds
        /// sourceFolders; an exception there is reported and returns false before anything is
        /// written. The second runs SyncSubObjects and writes host properties inside one
        /// transaction, ended with true on success and with false on any exception. The runtime
        /// type of props picks the ESX or Hyper-V branch.
        /// </summary>
        public static bool SyncVMFolder(IWin32Window owner, IBaseItem folderParams, CredentialsParameter creds, object props)
        {
            List<SyncParameter> sourceFolders = new List<SyncParameter>();
            // DeleteOption comes from props and SyncExternalId is set after the read phase; the
            // same object is passed to SyncSubObjects.
            SyncOptions options = new SyncOptions();

            //create esx environment and get VMs and Folders
            try
            {
                Cursor.Current = Cursors.WaitCursor;

                VirtualEnvironment ve = new VirtualEnvironment();
                ve.DisplayName = folderParams.Text;
                // The password is the stored one converted to clear text; no prompt happens here.
                ve.Password = vSecureIT2.GetClearTextPassword(creds.CredentialsProperties.Password);
                // With a domain, the user name becomes domain, backslash, user: Domain CORP and
                // Username admin give CORP\admin.
                if (!string.IsNullOrEmpty(creds.CredentialsProperties.Domain))
                    ve.Username = creds.CredentialsProperties.Domain + "\\" + creds.CredentialsProperties.Username;
                else
                    ve.Username = creds.CredentialsProperties.Username;

                Dictionary<string, VirtualMachine> machines = null;
                VEStructureItem vmAndTemplateFolder = null;

                // These defaults stand when props matches neither branch; Hyper-V never changes
                // syncMapping, so the NameIPv4 mapping below only affects ESX syncs.
                SyncType syncType = SyncType.HostAndClusters;
                SyncMapping syncMapping = SyncMapping.NameName;
                if (props is EsxSyncProperties)
                {
                    EsxSyncProperties esxProps = (EsxSyncProperties)props;

                    ve.ServerAddress = esxProps.EsxHost;
                    syncType = esxProps.SyncType;
                    options.DeleteOption = esxProps.DeleteOption;
                    syncMapping = esxProps.Mapping;

                    ESXEnvironment vEnv = new ESXEnvironment(ve);

                    // Host-and-clusters mode reads a flat machine dictionary; any other mode reads
                    // the VM-and-templates folder tree instead.
                    if (esxProps.SyncType == SyncType.HostAndClusters)
                        machines = vEnv.GetVirtualMachines();
                    else
                        vmAndTemplateFolder = vEnv.GetVmAndTemplatesView(null, false);
                }
                else if (props is HyperVSyncProperties)
                {
                    HyperVSyncProperties hyperProps = (HyperVSyncProperties)props;

                    ve.ServerAddress = hyperProps.HyperVHost;
                    syncType = hyperProps.SyncType;
                    options.DeleteOption = hyperProps.DeleteOption;

                    MSHEnvironment hyperEnv = new MSHEnvironment(ve);
                    // Connects before machines are read. Only host-and-clusters mode reads
                    // machines, so with any other mode vmAndTemplateFolder stays null and the else
                    // branch below reports NoValidEsxServer.
                    hyperEnv.ConnectEnvironment4Job(ve);

                    if (hyperProps.SyncType == SyncType.HostAndClusters)
                        machines = hyperEnv.GetVirtualMachines(true);
                }

                if (syncType == SyncType.HostAndClusters)
                {
                    // A null dictionary is reported as NoValidEsxServer and nothing is written.
                    if (machines == null)
                    {
                        MessagesAccessor.Messages.AddMessage(owner, MessageTypes.Information, Properties.Resources.NoValidEsxServer);
                        return false;
                    }
                
                    Dictionary<string, VMHostStructure> structure = new Dictionary<string,VMHostStructure>();

                    // Groups machines into one folder per host; machines without a VMHost are
                    // skipped. Two machines on host h1 give one h1 folder with two connection
                    // children, because the second lookup finds the folder the first created.
                    foreach (VirtualMachine machine in machines.Values)
                    {
                        if (machine.VMHost != null)
                        {
                            string hostIdent = machine.VMHost.HostIdentifier;
                            // Hyper-V folders are keyed by host name, ESX folders by
                            // HostIdentifier; the key becomes the folder's ExternalIdentifier.
                            if (props is HyperVSyncProperties)
                                hostIdent = machine.VMHost.Name;

                            SyncParameter child = sourceFolders.Find(delegate(SyncParameter cp) { return cp.ExternalIdentifier == hostIdent; });
                            if (child == null)
                            {
                                child = new SyncParameter() { ExternalIdentifier = hostIdent, Name = machine.VMHost.Name, NodeTypeId = BaseIds.NodeTypeIds.FolderConnections };
                                sourceFolders.Add(child);
                            }
                            if (child.Childs == null)
                                child.Childs = new List<SyncParameter>();

                            SyncParameter machineChild = new SyncParameter();
                            machineChild.Name = machine.Name;
                            machineChild.ComputerName = machine.Name;
                            // ComputerName starts as the machine name and is replaced by
                            // OSHostName when that is non-empty.
                            if (!string.IsNullOrEmpty(machine.OSHostName))
                                machineChild.ComputerName = machine.OSHostName;

                            if (machine.NetworkAdapter != null && machine.NetworkAdapter.Count > 0)
                            {
                                foreach (prileno.WinCommonLib.Networking.NetworkAdapter adapter in machine.NetworkAdapter.Values)
                                {
                                    machineChild.MACAddress = adapter.MACAddress;
                                    if (syncMapping == global::PlugInVMware.DataObjects.SyncMapping.NameIPv4 && !string.IsNullOrEmpty(adapter.IP_v4))
                                        machineChild.ComputerName = adapter.IP_v4;
                                    machineChild.IPv4 = adapter.IP_v4;
                                    break;
                                }
                            }

                            machineChild.ExternalIdentifier = machine.Identifier;
                            machineChild.NodeTypeId = BaseIds.NodeTypeIds.Connection;
                            machineChild.Description = machine.Description;
                            machineChild.ConsoleIdentifier = machine.ConsoleIdentifier;
                            child.Childs.Add(machineChild);
                        }
                    }
                }
                else
                {
                    if (vmAndTemplateFolder == null)
                    {
                        MessagesAccessor.Messages.AddMessage(owner, MessageTypes.Information, Properties.Resources.NoValidEsxServer);
                        return false;
                    }

                    if (vmAndTemplateFolder != null)
                    {
                        // Flattens the folder tree into SyncParameter entries, starting with no
                        // parent so the top item becomes a root entry.
                        AddSyncObjectToList(sourceFolders, vmAndTemplateFolder, null, syncMapping);
                    }
                }
            }
            catch (Exception e)
            {
                MessagesAccessor.Messages.AddMessage(owner, MessageTypes.Error, Properties.Resources.Sync_Error, e);
                return false;
            }
            finally
            {
                // Restores the cursor on every exit from the read phase, including the early
                // returns.
                Cursor.Current = Cursors.Default;
            }

            options.SyncExternalId = true;

            // Everything up to EndTransaction is one unit: an exception in SyncSubObjects or while
            // writing host properties ends the transaction with false.
            cAccess.DataAccessor.StartTransaction();

            // Filled through the ref argument of SyncSubObjects and read by item id when Hyper-V
            // connection properties are written; the ESX path does not read it.
            Dictionary<Guid, string> consoleIdentifiers = new Dictionary<Guid, string>();

            try
            {
                CommonSyncHelper.SyncSubObjects(owner, folderParams, sourceFolders, options, SyncColumns.GetVMSyncColumns(), ref consoleIdentifiers);
                // Both helpers get folderParams as source and parent, so every item below it
                // records the sync folder's item id as its host id.
                if (props is EsxSyncProperties)
                    _AddEsxHostsToConnections(folderParams, folderParams);
                else
                    _AddHyperVHostsToConnections(folderParams, folderParams, consoleIdentifiers);

                cAccess.DataAccessor.EndTransaction(true);
            }
            catch(Exception e)
            {
                MessagesAccessor.Messages.AddMessage(owner, MessageTypes.Error, Properties.Resources.Sync_Error, e);
                cAccess.DataAccessor.EndTransaction(false);
                return false;
            }
        
            
            // Written only after EndTransaction(true); the single log argument is the ESX or
            // Hyper-V host address from props.
            cAccess.DataAccessor.AddChangeLogItem(folderParams.ItemId, folderParams.Text, "SyncSuccessful",
                new List<string> { props is EsxSyncProperties ? ((EsxSyncProperties)props).EsxHost : ((HyperVSyncProperties)props).HyperVHost });
            return true;
        }

        /// <summary>
        /// Only Datacenter, Cluster, HostSystem, Template, VMFolder and DataCenterFolder items
        /// become folders; an item of any other type is skipped along with its whole subtree. A new
        /// folder goes under folderToAdd or, when that is null, into the top-level list.
        /// </summary>
        private static void AddSyncObjectToList(List<SyncParameter> sourceFolders, VEStructureItem child, SyncParameter folderToAdd, SyncMapping mapping)
        {
            if (child.MyType == VEStructureTypes.Datacenter || child.MyType == VEStructureTypes.Cluster || child.MyType == VEStructureTypes.HostSystem || child.MyType == VEStructureTypes.Template || child.MyType == VEStructureTypes.VMFolder || child.MyType == VEStructureTypes.DataCenterFolder)
            {
                // Searches only the top-level list, so an existing folder is reused only when a
                // root entry has the same identifier.
                SyncParameter newFolder = sourceFolders.Find(delegate(SyncParameter cp) { return cp.ExternalIdentifier == child.Identifier; });
                if (newFolder == null)
                {
                    newFolder = new SyncParameter() { ExternalIdentifier = child.Identifier, Name = child.Name, NodeTypeId = BaseIds.NodeTypeIds.FolderConnections };
                    if (folderToAdd != null)
                        folderToAdd.Childs.Add(newFolder);
                    else
                        sourceFolders.Add(newFolder);
                }
                // Childs is created before recursing, so a folder passed down as folderToAdd
                // always has a list to add to.
                if (newFolder.Childs == null)
                    newFolder.Childs = new List<SyncParameter>();

                if (child.VMsAndTemplates != null)
                {
                    foreach (VEStructureItem item in child.VMsAndTemplates.Values)
                    {
                        SyncParameter newConnection = new SyncParameter();
                        newConnection.Name = item.Name;
                        newConnection.ComputerName = item.Name;
                        newConnection.ExternalIdentifier = item.Identifier;
                        newConnection.NodeTypeId = BaseIds.NodeTypeIds.Connection;

                        // Network data comes from a VirtualMachine stored in Properties, using the
                        // first adapter and NameIPv4 rule as above; if reading it throws, the
                        // exception is swallowed and the connection keeps its name-based values.
                        if (item.Properties != null && item.Properties["VirtualMachine"] != null)
                        {
                            try
                            {
                                VirtualMachine machine = (VirtualMachine)item.Properties["VirtualMachine"];

                                if (machine.NetworkAdapter != null && machine.NetworkAdapter.Count > 0)
                                {
                                    foreach(prileno.WinCommonLib.Networking.NetworkAdapter adapter in machine.NetworkAdapter.Values)
                                    {
                                        newConnection.MACAddress = adapter.MACAddress;
                                        if (mapping == global::PlugInVMware.DataObjects.SyncMapping.NameIPv4 && !string.IsNullOrEmpty(adapter.IP_v4))
                                            newConnection.ComputerName = adapter.IP_v4;
                                        newConnection.IPv4 = adapter.IP_v4;
                                        break;
                                    }
                                }
                            }
                            catch (Exception) { }
                        }
                        
                        newFolder.Childs.Add(newConnection);
                    }
                }
                // Recurses with the new folder as parent, so the folder nesting follows the
                // structure view.
                if (child.Childs != null)
                {
                    foreach (VEStructureItem newChild in child.Childs.Values)
                    {
                        AddSyncObjectToList(sourceFolders, newChild, newFolder, mapping);
                    }
                }
            }            
        }

        /// <summary>
        /// Walks every descendant of parentItem depth first, setting its VMware_Connection
        /// properties to an XML-serialized EsxMachineProperties whose EsxHostId is
        /// sourceItem.ItemId. Folders get the properties too; only FolderConnections nodes are
        /// descended into.
        /// </summary>
        private static void _AddEsxHostsToConnections(IBaseItem sourceItem, IBaseItem parentItem)
        {
            List<IBaseItem> childs = cAccess.DataAccessor.BaseItemGetChilds(parentItem.ItemId);
            foreach (IBaseItem child in childs)
            {
                EsxMachineProperties emp = new EsxMachineProperties();
                emp.EsxHostId = sourceItem.ItemId;
                cAccess.DataAccessor.PropertiesSet(new PropertiesItemData() { ItemId = child.ItemId, PropertiesId = BaseIds.NodeRolePropertyIds.VMware_Connection, XmlData = CommonHelper.Helper.SerializerFunctions.GetXmlStringForObject(typeof(EsxMachineProperties), emp) });

                if (child.NodeTypeId == BaseIds.NodeTypeIds.FolderConnections)
                    _AddEsxHostsToConnections(sourceItem, child);
            }
            
        }

        /// <summary>
        /// Same walk as _AddEsxHostsToConnections, writing HyperV_Connection properties;
        /// ConsoleIdentifier is taken from specialParams when the child's item id is a key and left
        /// at its default otherwise.
        /// </summary>
        private static void _AddHyperVHostsToConnections(IBaseItem sourceItem, IBaseItem parentItem, Dictionary<Guid, string> specialParams)
        {
            List<IBaseItem> childs = cAccess.DataAccessor.BaseItemGetChilds(parentItem.ItemId);
            foreach (IBaseItem child in childs)
            {
                HyperVMachineProperties emp = new HyperVMachineProperties();
                emp.HyperVHostId = sourceItem.ItemId;
                if(specialParams.ContainsKey(child.ItemId))
                    emp.ConsoleIdentifier = specialParams[child.ItemId];
                cAccess.DataAccessor.PropertiesSet(new PropertiesItemData() {ItemId = child.ItemId, PropertiesId = BaseIds.NodeRolePropertyIds.HyperV_Connection, XmlData = CommonHelper.Helper.SerializerFunctions.GetXmlStringForObject(typeof(HyperVMachineProperties), emp) });

                if (child.NodeTypeId == BaseIds.NodeTypeIds.FolderConnections)
                    _AddHyperVHostsToConnections(sourceItem, child, specialParams);
            }
        }

        #endregion

        /// <summary>
        /// Pairs a VEHost with a dictionary of its machines keyed by string.
        /// </summary>
        public class VMHostStructure
        {
            public VEHost Host;
            public Dictionary<string, VirtualMachine> Machines;
        }
    }
}
