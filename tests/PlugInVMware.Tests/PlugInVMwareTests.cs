using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Helper;
using CloudAdminCommon.Interfaces;
using CommonHelper.Helper;
using DevComponents.AdvTree;
using PlugInTests;
using PlugInVMware.DataObjects;
using prileno.vVE;
using prileno.vVE.vVM;
using ScvmmStandIn;
using Vim25Api;
using Xunit;
using PowerState = prileno.vVE.PowerState;
using ButtonItem = DevComponents.DotNetBar.ButtonItem;
using ImageIds = CloudAdminAPI.BaseIds.ImageIds;
using NodeTypeIds = CloudAdminAPI.BaseIds.NodeTypeIds;
using NodeRolePropertyIds = CloudAdminAPI.BaseIds.NodeRolePropertyIds;

namespace PlugInVMware.Tests
{
    /// <summary>
    /// The plug-in as the console loads it, against the vSphere and SCVMM stand-ins: a sync folder per host, machines
    /// synced into it, their context menu and the ESX console.
    /// </summary>
    public class PlugInVMwareTests : IDisposable
    {
        private readonly PlugInTestHost m_Host = new PlugInTestHost();
        private readonly string m_Server = "vc" + Guid.NewGuid().ToString("N").Substring(0, 8);
        private readonly IBaseItem m_Folder;

        public PlugInVMwareTests()
        {
            PlugInAccessor.LoadPlugIns(AppDomain.CurrentDomain.BaseDirectory, new List<string> { "PlugInVMWare.dll" });
            IBaseItem root = DataAccessor.GetRootItem(NodeTypeIds.FolderConnections);
            m_Folder = new BaseItem() { ItemId = Guid.NewGuid(), ParentItemId = root.ItemId, NodeTypeId = NodeTypeIds.FolderConnections, Text = "Lab" };
            DataAccessor.BaseItemSet(m_Folder);
        }

        public void Dispose()
        {
            m_Host.Dispose();
        }

        private Guid Credentials(string domain, string password)
        {
            Guid id = m_Host.AddCredentials("admin account");
            CredentialsProperties props = new CredentialsProperties { Domain = domain, Username = "admin", Password = prileno.vSIT2.vSecureIT2.SetClearTextPassword(password) };
            SetProperties(id, NodeRolePropertyIds.CredentialProperties, props);
            return id;
        }

        private static void SetProperties(Guid itemId, Guid propertiesId, object props)
        {
            DataAccessor.PropertiesSet(new PropertiesItemData { ItemId = itemId, PropertiesId = propertiesId, XmlData = SerializerFunctions.GetXmlStringForObject(props.GetType(), props) });
        }

        /// <summary>A vCenter with one host holding the machines; created in the same order, a machine keeps its id.</summary>
        private VimInventory VCenter(params string[] machines)
        {
            VimInventory inv = new VimInventory("5.5.0") { UserName = "admin", Password = "secret" };
            inv.AddRole(-1, "Admin", "System.View", "VirtualMachine.Interact.PowerOn", "VirtualMachine.Interact.PowerOff");
            inv.AddPermission(inv.RootFolder, -1);
            ManagedObjectReference dc = inv.AddDatacenter("DC1");
            ManagedObjectReference host = inv.AddHost(dc, "esx1.test");
            inv.AddDatastore(host, "ds1", 100L << 30, 60L << 30);
            ManagedObjectReference prod = inv.AddFolder(inv.VmFolder(dc), "Prod");
            foreach (string name in machines)
                inv.SetGuest(inv.AddVM(prod, host, name, VirtualMachinePowerState.poweredOff), "Debian GNU/Linux", name + ".lab", "10.0.0." + (name.Length + 1));
            VimInventory.Register(m_Server, inv);
            return inv;
        }

        private void EsxSync(SyncOptions.SyncDeleteOptions deleteOption, string password = "secret", SyncType syncType = SyncType.HostAndClusters)
        {
            SetProperties(m_Folder.ItemId, NodeRolePropertyIds.VMware_Folder_Sync,
                new EsxSyncProperties { EsxHost = m_Server, CredId = Credentials(null, password), DeleteOption = deleteOption, SyncType = syncType });
        }

        private List<IBaseItem> Machines(string hostFolder)
        {
            IBaseItem folder = DataAccessor.BaseItemGetChilds(m_Folder.ItemId).Single(i => i.Text == hostFolder);
            return DataAccessor.BaseItemGetChilds(folder.ItemId).OrderBy(i => i.Text).ToList();
        }

        private static T Props<T>(Guid itemId, Guid propertiesId)
        {
            return (T)SerializerFunctions.GetObjectFromXmlString(typeof(T), DataAccessor.PropertiesGet(itemId, NodeTypeIds.Connection, propertiesId));
        }

        [Fact]
        public void VMwareSyncCreatesAConnectionPerMachineAndDeletesOneThatDisappeared()
        {
            VCenter("db01", "web01");
            EsxSync(SyncOptions.SyncDeleteOptions.Delete);

            Assert.Equal(1, PlugInAccessor.SyncSilent(m_Folder.ItemId, "VM"));
            List<IBaseItem> machines = Machines("esx1.test");
            Assert.Equal(new[] { "db01", "web01" }, machines.Select(m => m.Text));
            ConnectionProperties conn = Props<ConnectionProperties>(machines[0].ItemId, NodeRolePropertyIds.ConnectionProperties);
            Assert.Equal("db01.lab", conn.Destination);
            Assert.Equal("10.0.0.5", conn.IpAddress);
            Assert.Equal(m_Folder.ItemId, Props<EsxMachineProperties>(machines[1].ItemId, NodeRolePropertyIds.VMware_Connection).EsxHostId);

            VCenter("db01");
            Assert.Equal(1, PlugInAccessor.SyncSilent(m_Folder.ItemId, "VM"));
            Assert.Equal(new[] { machines[0].ItemId }, Machines("esx1.test").Select(m => m.ItemId));
        }

        [Fact]
        public void VMwareSyncMarksAMissingMachineWhenTheOptionSaysSo()
        {
            VCenter("db01", "web01");
            EsxSync(SyncOptions.SyncDeleteOptions.ShowDeleteIcon);
            Assert.Equal(1, PlugInAccessor.SyncSilent(m_Folder.ItemId, "VM"));

            VCenter("db01");
            Assert.Equal(1, PlugInAccessor.SyncSilent(m_Folder.ItemId, "VM"));
            Assert.Equal(new[] { ImageIds.Connection, ImageIds.DeletedServer }, Machines("esx1.test").Select(m => m.ImageId));
        }

        [Fact]
        public void VMwareSyncOfVMsAndTemplatesKeepsTheFolderTree()
        {
            VCenter("db01");
            EsxSync(SyncOptions.SyncDeleteOptions.Delete, syncType: SyncType.VMsAndTemplates);

            Assert.Equal(1, PlugInAccessor.SyncSilent(m_Folder.ItemId, "VM"));
            IBaseItem item = m_Folder;
            foreach (string name in new[] { "Datacenters", "DC1", "Prod", "db01" })
                item = DataAccessor.BaseItemGetChilds(item.ItemId).Single(i => i.Text == name);
            Assert.Equal(NodeTypeIds.Connection, item.NodeTypeId);
            Assert.Equal(m_Folder.ItemId, Props<EsxMachineProperties>(item.ItemId, NodeRolePropertyIds.VMware_Connection).EsxHostId);
        }

        [Fact]
        public void SilentVMwareSyncReturnsItsExitCodes()
        {
            VCenter("db01");
            Assert.Equal(-71, PlugInAccessor.SyncSilent(m_Folder.ItemId, "VM"));

            EsxSync(SyncOptions.SyncDeleteOptions.Delete, "wrong");
            Assert.Equal(-100, PlugInAccessor.SyncSilent(m_Folder.ItemId, "VM"));
            Assert.Empty(DataAccessor.BaseItemGetChilds(m_Folder.ItemId));
            Assert.Contains(PlugInTestHost.Messages.Texts, t => t.Contains("No connection to the server"));
        }

        private ScvmmServer Scvmm()
        {
            ScvmmServer server = ScvmmServer.Add(m_Server, @"LAB\admin", "secret");
            server.AddHost("hv01");
            server.AddVM("hv01", "web01", "Running");
            server.AddVM("hv01", "db01");
            return server;
        }

        private void HyperVSync(string password)
        {
            SetProperties(m_Folder.ItemId, NodeRolePropertyIds.HyperV_Folder_Sync,
                new HyperVSyncProperties { HyperVHost = m_Server, CredId = Credentials("LAB", password), DeleteOption = SyncOptions.SyncDeleteOptions.Delete });
        }

        [Fact]
        public void HyperVSyncCreatesAConnectionPerMachine()
        {
            ScvmmServer server = Scvmm();
            HyperVSync("secret");

            Assert.Equal(1, PlugInAccessor.SyncSilent(m_Folder.ItemId, "HV"));
            List<IBaseItem> machines = Machines("hv01");
            Assert.Equal(new[] { "db01", "web01" }, machines.Select(m => m.Text));
            Assert.Equal(server.Find("VM", "db01").Properties["ID"].Value.ToString(), machines[0].ExternalId);
            Assert.Equal(m_Folder.ItemId, Props<HyperVMachineProperties>(machines[1].ItemId, NodeRolePropertyIds.HyperV_Connection).HyperVHostId);
        }

        [Fact]
        public void SilentHyperVSyncReturnsItsExitCodes()
        {
            Scvmm();
            Assert.Equal(-71, PlugInAccessor.SyncSilent(m_Folder.ItemId, "HV"));

            HyperVSync("wrong");
            Assert.Equal(-100, PlugInAccessor.SyncSilent(m_Folder.ItemId, "HV"));
            Assert.Empty(DataAccessor.BaseItemGetChilds(m_Folder.ItemId));
        }

        /// <summary>
        /// Opens the plug-in's context menu on the connection as the main window does, with the node selected in the
        /// tree, and clicks the entry, answering the confirmation with Yes.
        /// </summary>
        private void ClickContextMenu(IBaseItem connection, string entry, IBaseItem selectedBefore = null)
        {
            AdvTree tree = new AdvTree();
            Node node = new Node { Text = connection.Text, Tag = connection.ItemId };
            tree.Nodes.Add(node);
            tree.SelectedNode = node;
            if (selectedBefore != null)
                tree.SelectedNodes.Insert(0, new Node { Text = selectedBefore.Text, Tag = selectedBefore.ItemId });
            ButtonItem menu = PlugInAccessor.GetExtensionMenuItemsForNode(connection, tree, null).Single();
            ButtonItem item = menu.SubItems.Cast<DevComponents.DotNetBar.BaseItem>().OfType<ButtonItem>().Single(b => b.Name == entry);

            Timer timer = new Timer { Interval = 50 };
            timer.Tick += delegate
            {
                Form dialog = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.GetType().Name == "TaskDialogForm");
                if (dialog == null) return;
                timer.Dispose();
                dialog.Controls.Cast<Control>().SelectMany(c => c.Controls.Cast<Control>()).OfType<Button>().Single(b => b.Text == "Yes").PerformClick();
            };
            timer.Start();
            typeof(DevComponents.DotNetBar.BaseItem).GetMethod("OnClick", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(item, null);
        }

        private PowerState EsxPower(IBaseItem machine)
        {
            ESXEnvironment env = new ESXEnvironment(new VirtualEnvironment { ServerAddress = m_Server, Username = "admin", Password = "secret" });
            return env.GetVirtualMachineOrTemplate(machine.ExternalId, false).PowerStatus;
        }

        [Fact]
        public void VMwareMachineStartsAndStopsFromTheContextMenu()
        {
            VCenter("db01");
            EsxSync(SyncOptions.SyncDeleteOptions.Delete);
            Assert.Equal(1, PlugInAccessor.SyncSilent(m_Folder.ItemId, "VM"));
            IBaseItem db01 = Machines("esx1.test").Single();

            ClickContextMenu(db01, "buttonItemEsxStart");
            Assert.Equal(PowerState.PowerOn, EsxPower(db01));
            ClickContextMenu(db01, "buttonItemEsxStop");
            Assert.Equal(PowerState.PowerOff, EsxPower(db01));

            // stopping a stopped machine is refused by the host and reported
            ClickContextMenu(db01, "buttonItemEsxStop");
            Assert.Contains(PlugInTestHost.Messages.Texts, t => t.Contains("PowerStateFailed"));
        }

        [Fact]
        public void HyperVMachineStartsAndStopsFromTheContextMenu()
        {
            ScvmmServer server = Scvmm();
            HyperVSync("secret");
            Assert.Equal(1, PlugInAccessor.SyncSilent(m_Folder.ItemId, "HV"));
            IBaseItem db01 = Machines("hv01")[0];

            ClickContextMenu(db01, "buttonItemHyperVStart");
            Assert.Equal("Running", server.Find("VM", "db01").Properties["Status"].Value.ToString());
            ClickContextMenu(db01, "buttonItemHyperVReset");
            Assert.Contains(server.Objects("Job"), job => job.ToString() == "Reset virtual machine" && job.Properties["Status"].Value.ToString() == "Completed");
            ClickContextMenu(db01, "buttonItemHyperVPause");
            Assert.Equal("Paused", server.Find("VM", "db01").Properties["Status"].Value.ToString());
            // starting a paused machine resumes it
            ClickContextMenu(db01, "buttonItemHyperVStart");
            Assert.Equal("Running", server.Find("VM", "db01").Properties["Status"].Value.ToString());
            ClickContextMenu(db01, "buttonItemHyperVStop");
            Assert.Equal("PowerOff", server.Find("VM", "db01").Properties["Status"].Value.ToString());
        }

        [Fact]
        public void HyperVActionGoesOnAfterAMachineWithoutCredentials()
        {
            ScvmmServer server = Scvmm();
            HyperVSync("secret");
            Assert.Equal(1, PlugInAccessor.SyncSilent(m_Folder.ItemId, "HV"));
            List<IBaseItem> machines = Machines("hv01");
            // web01 now belongs to a host without credentials
            Guid host = Guid.NewGuid();
            SetProperties(host, NodeRolePropertyIds.HyperV_Folder_Sync, new HyperVSyncProperties { HyperVHost = m_Server });
            SetProperties(machines[1].ItemId, NodeRolePropertyIds.HyperV_Connection, new HyperVMachineProperties { HyperVHostId = host });

            ClickContextMenu(machines[0], "buttonItemHyperVStart", machines[1]);
            Assert.Equal("Running", server.Find("VM", "db01").Properties["Status"].Value.ToString());
        }

        [Fact]
        public void VMwareConsoleOpensAndEndsWithTheSession()
        {
            VCenter("db01");
            EsxSync(SyncOptions.SyncDeleteOptions.Delete);
            Assert.Equal(1, PlugInAccessor.SyncSilent(m_Folder.ItemId, "VM"));
            ConnectionParameter connection = StandardItemHelper.GetConnection(Machines("esx1.test").Single().ItemId);

            IClientControl console = PlugInAccessor.GetConnectionControl(ConnectionProtocols.VMware);
            List<string> events = new List<string>();
            console.OnConnected += () => events.Add("connected");
            console.OnDisconnected += () => events.Add("disconnected");
            m_Host.Form.Controls.Add((Control)console);

            Assert.True(console.Connect(connection, null));
            Assert.Equal(new[] { "connected" }, events);
            console.Disconnect();
            Assert.Equal(new[] { "connected", "disconnected" }, events);
        }

        [Fact]
        public void VMwareConsoleWithoutStoredPasswordIsNotOpened()
        {
            VCenter("db01");
            EsxSync(SyncOptions.SyncDeleteOptions.Delete);
            Assert.Equal(1, PlugInAccessor.SyncSilent(m_Folder.ItemId, "VM"));
            Guid credId = ((EsxSyncProperties)PropertiesHelper.GetPropertyObjectFromList(DataAccessor.PropertiesItemGet(m_Folder.ItemId, NodeTypeIds.FolderConnections), typeof(EsxSyncProperties))).CredId;
            SetProperties(credId, NodeRolePropertyIds.CredentialProperties, new CredentialsProperties { Username = "admin", AlwaysPromptForPassword = true });

            IClientControl console = PlugInAccessor.GetConnectionControl(ConnectionProtocols.VMware);
            Assert.False(console.Connect(StandardItemHelper.GetConnection(Machines("esx1.test").Single().ItemId), null));
            Assert.Contains(PlugInTestHost.Messages.Texts, t => t.Contains("No valid credentials"));
        }
    }
}
