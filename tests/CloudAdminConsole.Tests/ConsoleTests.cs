using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using BaseIds = CloudAdminAPI.BaseIds;
using CloudAdminAPI.Access;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using CloudAdminCommon.Config;
using CloudAdminCommon.Helper;
using CloudAdminConsole;
using DevComponents.AdvTree;
using DevComponents.DotNetBar;
using BaseItem = CloudAdminAPI.DataObjects.BaseItem;
using Xunit;

namespace CloudAdminConsole.Tests
{
    /// <summary>
    /// The program's start and command line, and the main window on a file environment in a
    /// temporary folder.
    /// </summary>
    public class ConsoleTests : IDisposable
    {
        private const BindingFlags Any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Static | BindingFlags.Instance;
        private readonly string m_Dir = Path.Combine(Path.GetTempPath(), "con-" + Guid.NewGuid().ToString("N"));
        private readonly string m_File;

        public ConsoleTests()
        {
            Directory.CreateDirectory(m_Dir);
            m_File = Path.Combine(m_Dir, "test.roCCenv");
            ProfileAccessor.ProfileFilePath = Path.Combine(m_Dir, "Profile.xml");
            EnvironmentAccessor.CustomizedConfigurationFile = Path.Combine(m_Dir, "Environments.xml");
        }

        public void Dispose()
        {
            typeof(EnvironmentAccessor).GetField("m_Custom", Any).SetValue(null, null);
            typeof(DesktopAccessor).GetField("m_Desktop", Any).SetValue(null, null);
            ConfigDataAccessor.RunInSilentMode = false;
            EnvironmentAccessor.CustomizedConfigurationFile = string.Empty;
            ProfileAccessor.ProfileFilePath = string.Empty;
            try { Directory.Delete(m_Dir, true); } catch (IOException) { }
        }

        /// <summary>Opens the file environment as the command line's /SettingsFile does, logged in.</summary>
        private void OpenEnvironment()
        {
            EnvironmentAccessor.StartCustomEnvironment(m_File, EnvironmentTypes.XML, "Null");
            Assert.True(DataAccessor.Initialize());
            Assert.True(CloudAdminCommon.User.UserLogin.InitPassThrough());
        }

        private static BaseItem NewItem(Guid parent, Guid nodeType, string text)
        {
            BaseItem item = new BaseItem() { ItemId = Guid.NewGuid(), ParentItemId = parent, NodeTypeId = nodeType, Text = text };
            DataAccessor.BaseItemSet(item);
            return item;
        }

        private static int RunUnattended(params string[] args)
        {
            CmdLineArguments cmd = new CmdLineArguments();
            Assert.True(cmd.ReadArguments(args));
            MethodInfo run = typeof(MainForm).Assembly.GetType("CloudAdminConsole.Program").GetMethod("RunUnattended", Any);
            return (int)run.Invoke(null, new object[] { cmd });
        }

        private static object Field(object owner, string name)
        {
            return owner.GetType().GetField(name, Any).GetValue(owner);
        }

        private static void Call(object owner, string name, params object[] args)
        {
            owner.GetType().GetMethod(name, Any).Invoke(owner, args);
        }

        private static readonly System.Collections.Concurrent.BlockingCollection<Action> m_Ui = new System.Collections.Concurrent.BlockingCollection<Action>();

        /// <summary>Runs the body on the one STA thread that every window of these tests lives on.</summary>
        private static void OnUi(Action body)
        {
            if (!m_UiThread.IsAlive) m_UiThread.Start();
            Exception error = null;
            ManualResetEvent done = new ManualResetEvent(false);
            m_Ui.Add(() => { try { body(); } catch (Exception e) { error = e; } finally { done.Set(); } });
            Assert.True(done.WaitOne(TimeSpan.FromSeconds(120)), "the UI did not finish");
            if (error != null)
                System.Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(error).Throw();
        }

        private static readonly Thread m_UiThread = new Thread(() => { foreach (Action a in m_Ui.GetConsumingEnumerable()) a(); })
        {
            IsBackground = true
        };

        static ConsoleTests()
        {
            m_UiThread.SetApartmentState(ApartmentState.STA);
        }

        /// <summary>Pumps the message loop until the condition holds.</summary>
        private static void WaitFor(Func<bool> condition)
        {
            DateTime end = DateTime.Now.AddSeconds(30);
            while (!condition())
            {
                Assert.True(DateTime.Now < end, "timed out");
                Application.DoEvents();
                Thread.Sleep(20);
            }
        }

        /// <summary>Once a window of the type shows (also in a modal loop), acts on it.</summary>
        private static void WhenShown(string typeName, Action<Form> act)
        {
            System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer { Interval = 50 };
            timer.Tick += delegate
            {
                Form form = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.Visible && f.GetType().Name == typeName);
                if (form == null) return;
                timer.Dispose();
                act(form);
            };
            timer.Start();
        }

        [Fact]
        public void CommandLineExportsTheConnectionsOfAFolderToCsv()
        {
            OpenEnvironment();
            IBaseItem root = DataAccessor.GetRootItem(BaseIds.NodeTypeIds.FolderConnections);
            BaseItem folder = NewItem(root.ItemId, BaseIds.NodeTypeIds.FolderConnections, "Servers");
            NewItem(folder.ItemId, BaseIds.NodeTypeIds.Connection, "web01");
            string csv = Path.Combine(m_Dir, "out.csv");
            // the columns that the export wizard stored
            CloudAdminCommon.DataObjects.InternalSettings settings = ConfigDataAccessor.InternalSettings;
            settings.CsvColumns = new List<string> { CsvColumns.FolderName, CsvColumns.ConnectionName };
            ConfigDataAccessor.InternalSettings = settings;

            Assert.Equal(1, RunUnattended("/LoginSubmit", "/ExportAction:ConnectionsCsv", "/ExportId:" + root.ItemId, "/ExportOutputFile:" + csv));
            Assert.Contains("Servers;web01", File.ReadAllText(csv));
        }

        [Fact]
        public void CommandLineExportWithoutStoredColumnsTakesEveryColumn()
        {
            OpenEnvironment();
            IBaseItem root = DataAccessor.GetRootItem(BaseIds.NodeTypeIds.FolderConnections);
            BaseItem connection = NewItem(root.ItemId, BaseIds.NodeTypeIds.Connection, "web02");
            string csv = Path.Combine(m_Dir, "out.csv");

            Assert.Equal(1, RunUnattended("/LoginSubmit", "/ExportAction:ConnectionsCsv", "/ExportId:" + root.ItemId, "/ExportOutputFile:" + csv));
            string[] lines = File.ReadAllLines(csv);
            Assert.StartsWith(CsvColumns.ConnectionId + ";" + CsvColumns.ConnectionName + ";", lines[0]);
            Assert.StartsWith(connection.ItemId + ";web02;", lines[1]);
        }

        [Fact]
        public void CommandLineExportOfAnUnknownTypeFailsWithMinusOne()
        {
            OpenEnvironment();
            string output = Path.Combine(m_Dir, "out.txt");

            // log type names are matched case-sensitively
            Assert.Equal(-1, RunUnattended("/LoginSubmit", "/ExportAction:error", "/ExportOutputFile:" + output));
            Assert.Equal(typeof(MainForm).Assembly.GetType("CloudAdminConsole.Properties.Resources").GetProperty("AutoExportNoValidType", Any).GetValue(null),
                File.ReadAllText(output));
        }

        [Fact]
        public void UnattendedStartIsRefusedAtTheLicenceCheck()
        {
            OnUi(RefusedAtTheLicenceCheck);
        }

        private void RefusedAtTheLicenceCheck()
        {
            EnvironmentAccessor.StartCustomEnvironment(m_File, EnvironmentTypes.XML, "Null");
            Assert.True(DataAccessor.Initialize());
            string csv = Path.Combine(m_Dir, "out.csv");
            // without a licence the check tells so, and the job does not run
            WhenShown("TaskDialogForm", f => f.Close());
            MethodInfo main = typeof(MainForm).Assembly.EntryPoint;
            int code = (int)main.Invoke(null, new object[] { new[] { "/SettingsFile:" + m_File, "/LoginSubmit",
                "/ExportAction:ConnectionsCsv", "/ExportId:" + BaseIds.NodeTypeIds.FolderConnections, "/ExportOutputFile:" + csv } });

            Assert.Equal(-31, code);
            Assert.False(File.Exists(csv));
        }

        [Fact]
        public void UnattendedStartOnAnUnreachableSqlServerEndsWithMinusEleven()
        {
            // nothing listens on port 1 of this machine
            MethodInfo main = typeof(MainForm).Assembly.EntryPoint;
            int code = (int)main.Invoke(null, new object[] { new[] { "/DCS:Server=127.0.0.1,1;Database=console;Integrated Security=true;Connect Timeout=3",
                "/LoginSubmit", "/ExportAction:ConnectionsCsv", "/ExportOutputFile:" + Path.Combine(m_Dir, "out.csv") } });

            Assert.Equal(-11, code);
        }

        [Fact]
        public void MainWindowBuildsItsTreeFromTheStoreAndCreatesNewItems()
        {
            OnUi(MainWindow);
        }

        private void MainWindow()
        {
            OpenEnvironment();
            PlugInAccessor.Initialize();
            IBaseItem root = DataAccessor.GetRootItem(BaseIds.NodeTypeIds.FolderConnections);
            NewItem(root.ItemId, BaseIds.NodeTypeIds.Connection, "db01");

            using (MainForm form = new MainForm())
            {
                form.Show();
                AdvTree tree = (AdvTree)Field(form, "advTree1");
                WaitFor(() => (bool)Field(form, "CurrentEnvironmentLoaded"));
                Assert.Equal(DataAccessor.GetRootItems().Select(i => i.Text).OrderBy(t => t), tree.Nodes.Cast<Node>().Select(n => n.Text).OrderBy(t => t));
                Node connections = tree.Nodes.Cast<Node>().Single(n => (Guid)n.Tag == root.ItemId);
                Assert.Contains(connections.Nodes.Cast<Node>(), n => n.Text == "db01");

                // New > Folder, then New > Connection in it, each confirmed in the properties dialog
                foreach (Guid type in new[] { BaseIds.NodeTypeIds.FolderConnections, BaseIds.NodeTypeIds.Connection })
                {
                    tree.SelectedNode = type == BaseIds.NodeTypeIds.FolderConnections ? connections
                        : connections.Nodes.Cast<Node>().Single(n => n.Text != "db01");
                    Call(form, "advTree1_SelectionChanged", tree, EventArgs.Empty);
                    ButtonItem newItem = ((ButtonItem)Field(form, "buttonItemContextNew")).SubItems.Cast<DevComponents.DotNetBar.BaseItem>().OfType<ButtonItem>()
                        .Single(b => ((INodeType)b.Tag).NodeTypeId == type);
                    WhenShown("CustomPropertiesDialog", f => f.AcceptButton.PerformClick());
                    Call(form, "menuItem_Click", newItem, EventArgs.Empty);
                }

                IBaseItem folder = DataAccessor.BaseItemGetChilds(root.ItemId).Single(i => i.NodeTypeId == BaseIds.NodeTypeIds.FolderConnections);
                IBaseItem connection = DataAccessor.BaseItemGetChilds(folder.ItemId).Single();
                Assert.Equal(BaseIds.NodeTypeIds.Connection, connection.NodeTypeId);
                Node folderNode = connections.Nodes.Cast<Node>().Single(n => (Guid)n.Tag == folder.ItemId);
                Assert.Contains(folderNode.Nodes.Cast<Node>(), n => (Guid)n.Tag == connection.ItemId);
                form.Close();
            }
        }

        [Fact]
        public void CopyAndPasteDuplicatesAConnectionIntoAFolder()
        {
            OnUi(CopyAndPaste);
        }

        private void CopyAndPaste()
        {
            OpenEnvironment();
            PlugInAccessor.Initialize();
            IBaseItem root = DataAccessor.GetRootItem(BaseIds.NodeTypeIds.FolderConnections);
            BaseItem folder = NewItem(root.ItemId, BaseIds.NodeTypeIds.FolderConnections, "Servers");
            BaseItem item = NewItem(root.ItemId, BaseIds.NodeTypeIds.Connection, "db01");

            using (MainForm form = new MainForm())
            {
                form.Show();
                AdvTree tree = (AdvTree)Field(form, "advTree1");
                WaitFor(() => (bool)Field(form, "CurrentEnvironmentLoaded"));
                Node connections = tree.Nodes.Cast<Node>().Single(n => (Guid)n.Tag == root.ItemId);
                tree.SelectedNode = connections.Nodes.Cast<Node>().Single(n => (Guid)n.Tag == item.ItemId);
                Call(form, "commandCopy_Executed", form, EventArgs.Empty);
                tree.SelectedNode = connections.Nodes.Cast<Node>().Single(n => (Guid)n.Tag == folder.ItemId);
                Call(form, "advTree1_SelectionChanged", tree, EventArgs.Empty);
                Assert.True(((Command)Field(form, "commandPaste")).Enabled);
                Call(form, "commandPaste_Executed", form, EventArgs.Empty);

                IBaseItem copy = DataAccessor.BaseItemGetChilds(folder.ItemId).Single();
                Assert.Equal("db01", copy.Text);
                Assert.NotEqual(item.ItemId, copy.ItemId);
                form.Close();
            }
        }

        [Fact]
        public void DoubleClickOnAConnectionWithOnlyItsVisitedPagesStoredConnectsIt()
        {
            OnUi(DoubleClickConnects);
        }

        private void DoubleClickConnects()
        {
            OpenEnvironment();
            PlugInAccessor.Initialize();
            System.Net.Sockets.TcpListener listener = new System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, 0);
            listener.Start();
            IBaseItem root = DataAccessor.GetRootItem(BaseIds.NodeTypeIds.FolderConnections);
            BaseItem item = NewItem(root.ItemId, BaseIds.NodeTypeIds.Connection, "rdp01");
            // as the properties dialog stores a new item: only the connection page and the RDP page that were opened
            INodeRoleProperties rdpPage = NodeRolePropertiesAccessor.GetNodeTypeProperties(BaseIds.NodeTypeIds.Connection).Single(p => p.PropertyDataType?.Name == "RDPConnectionProperties");
            object rdp = Activator.CreateInstance(rdpPage.PropertyDataType);
            rdp.GetType().GetField("Port").SetValue(rdp, ((System.Net.IPEndPoint)listener.LocalEndpoint).Port);
            foreach (KeyValuePair<Guid, object> page in new Dictionary<Guid, object> { { BaseIds.NodeRolePropertyIds.ConnectionProperties,
                new CloudAdminCommon.DataObjects.ConnectionProperties { Destination = "127.0.0.1" } }, { rdpPage.RolePropertiesId, rdp } })
                DataAccessor.PropertiesSet(new PropertiesItemData { ItemId = item.ItemId, PropertiesId = page.Key, XmlData = CommonHelper.Helper.SerializerFunctions.GetXmlStringForObject(page.Value.GetType(), page.Value) });

            using (MainForm form = new MainForm())
            {
                form.Show();
                AdvTree tree = (AdvTree)Field(form, "advTree1");
                WaitFor(() => (bool)Field(form, "CurrentEnvironmentLoaded"));
                tree.SelectedNode = tree.Nodes.Cast<Node>().Single(n => (Guid)n.Tag == root.ItemId).Nodes.Cast<Node>().Single(n => (Guid)n.Tag == item.ItemId);
                Call(form, "advTree1_DoubleClick", tree, EventArgs.Empty);
                System.Threading.Tasks.Task<System.Net.Sockets.TcpClient> accepted = listener.AcceptTcpClientAsync();
                WaitFor(() => accepted.IsCompleted);
                listener.Stop();
                ConnectionManagerAccessor.ConnectionManager.DisconnectAll(false);
                form.Close();
            }
        }

        [Fact]
        public void EnvironmentPasswordProtectionEncryptsTheFileWhichThenOpensOnlyWithThatPassword()
        {
            OnUi(EnvironmentPasswordProtection);
        }

        private void EnvironmentPasswordProtection()
        {
            OpenEnvironment();
            PlugInAccessor.Initialize();
            IBaseItem root = DataAccessor.GetRootItem(BaseIds.NodeTypeIds.FolderConnections);
            NewItem(root.ItemId, BaseIds.NodeTypeIds.Connection, "db01");
            // the change ends in Application.Restart, which is refused where no entry assembly is set (the runner's test domain)
            Assert.Null(Assembly.GetEntryAssembly());

            using (MainForm form = new MainForm())
            {
                form.Show();
                WaitFor(() => (bool)Field(form, "CurrentEnvironmentLoaded"));
                // Environment > Protection mode > Environment password: confirm, then give the new password twice
                WhenShown("TaskDialogForm", f => f.AcceptButton.PerformClick());
                WhenShown("DialogChangePwd", f =>
                {
                    ((TextBox)Field(f, "m_Password")).Text = "secret";
                    ((TextBox)Field(f, "m_Confirm")).Text = "secret";
                    f.AcceptButton.PerformClick();
                });
                Call(form, "buttonItemProtModeEnvironmentPwd_Click", Field(form, "buttonItemProtModeEnvironmentPwd"), EventArgs.Empty);
                Assert.True(((ButtonItem)Field(form, "buttonItemProtModeEnvironmentPwd")).Checked);
                form.Close();
            }

            Assert.DoesNotContain("db01", File.ReadAllText(m_File));
            // read as a plain file it asks for the password, and without one it does not open
            EnvironmentAccessor.StartCustomEnvironment(m_File, EnvironmentTypes.XML, "Null");
            WhenShown("PasswordDialog", f => f.CancelButton.PerformClick());
            Assert.False(DataAccessor.Initialize());
            // as /SettingsFile opens it: the file tells its protection, the login dialog's password unlocks it
            EnvironmentAccessor.StartCustomEnvironment(m_File, EnvironmentTypes.XML, string.Empty);
            Assert.Equal(EnvironmentProtectionTypes.EnvironmentPassword, EnvironmentAccessor.CurrentEnvironment.EnvironmentProtection);
            Assert.True(DataAccessor.Initialize());
            Assert.False(DataAccessor.InitializeWithPassword("wrong"));
            Assert.False(DataAccessor.PwdReadError);
            Assert.True(DataAccessor.InitializeWithPassword("secret"));
            Assert.Equal(DialogResult.OK, CloudAdminCommon.User.UserLogin.Login(null, EnvironmentProtectionTypes.EnvironmentPassword, string.Empty, "secret", false, 0, null, null, false));
            Assert.Contains(DataAccessor.BaseItemGetChilds(DataAccessor.GetRootItem(BaseIds.NodeTypeIds.FolderConnections).ItemId), i => i.Text == "db01");
        }

        [Fact]
        public void LayoutSavedOnCloseComesBackAndResetLayoutRestoresTheDefault()
        {
            OnUi(LayoutComesBack);
        }

        private void LayoutComesBack()
        {
            OpenEnvironment();
            PlugInAccessor.Initialize();
            // Reset layout ends in Application.Restart, which is refused where no entry assembly is set (the runner's test domain)
            Assert.Null(Assembly.GetEntryAssembly());
            for (int start = 0; start < 3; start++)
                using (MainForm form = new MainForm())
                {
                    form.Show();
                    WaitFor(() => (bool)Field(form, "CurrentEnvironmentLoaded"));
                    TD.SandDock.DockControl messages = (TD.SandDock.DockControl)Field(form, "dockWinMessages");
                    Bar administration = (Bar)Field(form, "barAdministration");
                    // the default: navigation on the left, no messages window, every toolbar shown
                    bool changed = start == 1;
                    Assert.Equal(changed, messages != null && messages.IsOpen);
                    Assert.Equal(!changed, administration.Visible);
                    Assert.True(((TD.SandDock.DockControl)Field(form, "dockWinNavigation")).IsOpen);
                    if (start == 0)
                    {
                        // View > Messages docks the messages window; the administration toolbar is hidden
                        Call(form, "commandMessagesWindow_Executed", form, EventArgs.Empty);
                        administration.Visible = false;
                    }
                    else if (start == 1)
                    {
                        Assert.Equal(TD.SandDock.DockSituation.Docked, messages.DockSituation);
                        // Tools > Reset layout, confirmed
                        WhenShown("TaskDialogForm", f => f.AcceptButton.PerformClick());
                        Call(form, "buttonItemResetLayout_Click", Field(form, "buttonItemResetLayout"), EventArgs.Empty);
                    }
                    form.Close();
                }
        }
    }
}
