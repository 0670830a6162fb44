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

        /// <summary>Clicks a menu or toolbar item of the main window as the user does.</summary>
        private static void ClickItem(MainForm form, string name)
        {
            ((ToolStripItem)Field(Field(form, name), "View")).PerformClick();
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
        public void CommandLineImportCreatesTheConnectionsOfACsvAndSkipsABadRow()
        {
            OpenEnvironment();
            IBaseItem root = DataAccessor.GetRootItem(BaseIds.NodeTypeIds.FolderConnections);
            string csv = Path.Combine(m_Dir, "in.csv");
            // semicolons, a header of column names; a row with another field count is bad
            File.WriteAllLines(csv, new[] { "FolderName;ConnectionName;ConnectionDestination",
                "Servers;web01;10.0.0.1", ";db01;10.0.0.2", "Servers;bad01" });

            Assert.Equal(1, RunUnattended("/LoginSubmit", "/ImportAction:ConnectionsCsv", "/ImportId:" + root.ItemId, "/ImportSourceFile:" + csv));
            List<IBaseItem> top = DataAccessor.BaseItemGetChilds(root.ItemId);
            Assert.Equal(new[] { "Servers", "db01" }, top.Select(i => i.Text).OrderBy(t => t, StringComparer.Ordinal));
            IBaseItem folder = top.Single(i => i.Text == "Servers");
            Assert.Equal(BaseIds.NodeTypeIds.FolderConnections, folder.NodeTypeId);
            Assert.Equal("web01", DataAccessor.BaseItemGetChilds(folder.ItemId).Single().Text);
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
        public void FolderWithoutSortKeepsItsKeyMovedOrderAndCopiesFromItSortByNameAfterReopen()
        {
            OnUi(MoveAndCopyInAFolderWithoutSort);
        }

        private void MoveAndCopyInAFolderWithoutSort()
        {
            OpenEnvironment();
            PlugInAccessor.Initialize();
            IBaseItem root = DataAccessor.GetRootItem(BaseIds.NodeTypeIds.FolderConnections);
            BaseItem folder = NewItem(root.ItemId, BaseIds.NodeTypeIds.FolderConnections, "Servers");
            BaseItem sorted = NewItem(root.ItemId, BaseIds.NodeTypeIds.FolderConnections, "Sorted");
            string[] names = { "a", "b", "c" };
            for (int i = 0; i < names.Length; i++)
                DataAccessor.BaseItemSet(new BaseItem { ItemId = Guid.NewGuid(), ParentItemId = folder.ItemId, NodeTypeId = BaseIds.NodeTypeIds.Connection, Text = names[i], Sequence = i });

            using (MainForm form = new MainForm())
            {
                form.Show();
                AdvTree tree = (AdvTree)Field(form, "advTree1");
                WaitFor(() => (bool)Field(form, "CurrentEnvironmentLoaded"));
                Node connections = tree.Nodes.Cast<Node>().Single(n => (Guid)n.Tag == root.ItemId);
                Node servers = connections.Nodes.Cast<Node>().Single(n => (Guid)n.Tag == folder.ItemId);
                // the sort check box off on the folder's General page
                tree.SelectedNode = servers;
                WhenShown("CustomPropertiesDialog", f => { ((CheckBox)f.Controls.Find("Sort", true)[0]).Checked = false; f.AcceptButton.PerformClick(); });
                ClickItem(form, "buttonItemProperties");
                servers = connections.Nodes.Cast<Node>().Single(n => (Guid)n.Tag == folder.ItemId);
                // a down twice with Ctrl+Plus and up once with Ctrl+Minus: b, a, c
                tree.SelectedNode = servers.Nodes.Cast<Node>().Single(n => n.Text == "a");
                foreach (Keys key in new[] { Keys.Oemplus, Keys.Oemplus, Keys.OemMinus })
                    Call(tree, "OnKeyDown", new KeyEventArgs(Keys.Control | key));
                // b, then a, copied with Ctrl+C and pasted with Ctrl+V into the folder that sorts
                foreach (string name in new[] { "b", "a" })
                {
                    tree.SelectedNode = servers.Nodes.Cast<Node>().Single(n => n.Text == name);
                    Call(tree, "OnKeyDown", new KeyEventArgs(Keys.Control | Keys.C));
                    tree.SelectedNode = connections.Nodes.Cast<Node>().Single(n => (Guid)n.Tag == sorted.ItemId);
                    Call(tree, "OnKeyDown", new KeyEventArgs(Keys.Control | Keys.V));
                }
                Assert.Equal(new[] { "a", "b" }, tree.SelectedNode.Nodes.Cast<Node>().Select(n => n.Text));
                form.Close();
            }

            Assert.True(DataAccessor.Initialize());
            Assert.Equal(new[] { "b", "a", "c" }, DataAccessor.BaseItemGetChilds(folder.ItemId).Select(i => i.Text));
            Assert.Equal(new[] { "a", "b" }, DataAccessor.BaseItemGetChilds(sorted.ItemId).Select(i => i.Text));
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
                // Ctrl+C and Ctrl+V as Mono delivers them: the key value keeps the modifiers
                tree.SelectedNode = connections.Nodes.Cast<Node>().Single(n => (Guid)n.Tag == item.ItemId);
                Call(tree, "OnKeyDown", new KeyEventArgs(Keys.Control | Keys.C));
                tree.SelectedNode = connections.Nodes.Cast<Node>().Single(n => (Guid)n.Tag == folder.ItemId);
                Call(tree, "OnKeyDown", new KeyEventArgs(Keys.Control | Keys.V));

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
        public void HelpReleaseNotesOpensTheShippedPageInATab()
        {
            OnUi(ReleaseNotes);
        }

        private void ReleaseNotes()
        {
            OpenEnvironment();
            PlugInAccessor.Initialize();
            using (MainForm form = new MainForm())
            {
                form.Show();
                WaitFor(() => (bool)Field(form, "CurrentEnvironmentLoaded"));
                ClickItem(form, "buttonItemReleaseNotes");

                CloudAdminCommon.Interfaces.IConnectionDocument tab = ConnectionManagerAccessor.ConnectionManager.GetOpenedConnections(ConnectionManager.ID_FOR_INTERNAL_WEBLINKS).Single();
                Gecko.GeckoWebBrowser browser = ((Control)tab.ClientControl).Controls.OfType<Gecko.GeckoWebBrowser>().Single();
                WaitFor(() => browser.DocumentTitle != null);
                // the page in ReleaseNotes beside the program (here the test runner stands in the program's place)
                Assert.Equal(new Uri(Path.Combine(Application.StartupPath, "ReleaseNotes", "Console_Release_Notes")), browser.Url);
                Assert.Contains("<title>Release Notes</title>", File.ReadAllText(Path.Combine(Path.GetDirectoryName(typeof(MainForm).Assembly.Location), "ReleaseNotes", "Console_Release_Notes")));
                ConnectionManagerAccessor.ConnectionManager.DisconnectAll(false);
                form.Close();
            }
        }

        /// <summary>Opens the environment with its plug-ins and stores a web connection web01 to a local page titled "Server status".</summary>
        private BaseItem NewWebConnection()
        {
            OpenEnvironment();
            PlugInAccessor.Initialize();
            string page = Path.Combine(m_Dir, "status.html");
            File.WriteAllText(page, "<html><head><title>Server status</title></head><body>All services run.</body></html>");
            BaseItem item = NewItem(DataAccessor.GetRootItem(BaseIds.NodeTypeIds.FolderConnections).ItemId, BaseIds.NodeTypeIds.Connection, "web01");
            DataAccessor.PropertiesSet(new PropertiesItemData { ItemId = item.ItemId, PropertiesId = BaseIds.NodeRolePropertyIds.ConnectionProperties, XmlData = CommonHelper.Helper.SerializerFunctions.GetXmlStringForObject(
                typeof(CloudAdminCommon.DataObjects.ConnectionProperties), new CloudAdminCommon.DataObjects.ConnectionProperties { Protocol = ConnectionProtocols.HTTP, Destination = page }) });
            return item;
        }

        [Fact]
        public void TrayIconMenuOpensAConnection()
        {
            OnUi(TrayMenuConnects);
        }

        private void TrayMenuConnects()
        {
            BaseItem item = NewWebConnection();

            using (MainForm form = new MainForm())
            {
                form.Show();
                WaitFor(() => (bool)Field(form, "CurrentEnvironmentLoaded"));
                // a right click on the tray icon opens its menu, built on opening
                ContextMenuStrip menu = ((NotifyIcon)Field(form, "notifyIcon1")).ContextMenuStrip;
                menu.Show(form, System.Drawing.Point.Empty);
                ((ToolStripMenuItem)Field(form, "toolStripMenuItemConnections")).DropDownItems.Cast<ToolStripItem>().Single(i => i.Text == "web01").PerformClick();
                menu.Close();

                CloudAdminCommon.Interfaces.IConnectionDocument tab = ConnectionManagerAccessor.ConnectionManager.GetOpenedConnections(item.ItemId).Single();
                Gecko.GeckoWebBrowser browser = ((Control)tab.ClientControl).Controls.OfType<Gecko.GeckoWebBrowser>().Single();
                WaitFor(() => browser.DocumentTitle == "Server status");
                ConnectionManagerAccessor.ConnectionManager.DisconnectAll(false);
                form.Close();
            }
        }

        [Fact]
        public void ScreenshotAndVideoOfAConnectionTabAreSaved()
        {
            OnUi(ScreenshotAndVideo);
        }

        private void ScreenshotAndVideo()
        {
            BaseItem item = NewWebConnection();

            using (MainForm form = new MainForm())
            {
                form.Show();
                WaitFor(() => (bool)Field(form, "CurrentEnvironmentLoaded"));
                ConnectionManagerAccessor.ConnectionManager.Connect(item.ItemId);
                object tab = ConnectionManagerAccessor.ConnectionManager.GetOpenedConnections(item.ItemId).Single();

                // the tab's screenshot button, its save dialog confirmed
                WhenShown("ScreenshotVideoSaveDialog", f => ((Button)Field(f, "buttonXOk")).PerformClick());
                ((ToolStripItem)Field(tab, "btnScreenshot")).PerformClick();
                Assert.Single(Directory.GetFiles(Path.Combine(m_Dir, "screens"), "screen_web01_*.png"));

                // a recording of a few frames, stopped, is encoded into a video
                ToolStripItem record = (ToolStripItem)Field(tab, "btnRecord");
                record.PerformClick();
                ScreenRecorder recorder = (ScreenRecorder)Field(tab, "m_screenRecorder");
                WaitFor(() => (int)Field(recorder, "m_FrameCount") >= 3);
                record.PerformClick();
                WaitFor(() => recorder.Status == ScreenRecorder.ScreenRecordingStatus.RecordingFinished || recorder.Status == ScreenRecorder.ScreenRecordingStatus.RecordingFailed);
                Assert.Equal(ScreenRecorder.ScreenRecordingStatus.RecordingFinished, recorder.Status);
                Assert.True(new FileInfo(Directory.GetFiles(Path.Combine(m_Dir, "videos"), "video_web01_*.wmv").Single()).Length > 0);
                ((Button)Field(Application.OpenForms.Cast<Form>().Single(f => f.GetType().Name == "ScreenshotVideoSaveDialog"), "buttonXOk")).PerformClick();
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
                ClickItem(form, "buttonItemProtModeEnvironmentPwd");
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
        public void CancelledNewPasswordLeavesTheEnvironmentPasswordFileEncrypted()
        {
            OnUi(CancelledProtectionChange);
        }

        private void CancelledProtectionChange()
        {
            new CloudAdminDataAccess.FileDataAccessor(m_File, "secret");
            EnvironmentAccessor.StartCustomEnvironment(m_File, EnvironmentTypes.XML, "EnvironmentPassword");
            Assert.True(DataAccessor.InitializeWithPassword("secret"));
            Assert.Equal(DialogResult.OK, CloudAdminCommon.User.UserLogin.Login(null, EnvironmentProtectionTypes.EnvironmentPassword, string.Empty, "secret", false, 0, null, null, false));
            PlugInAccessor.Initialize();
            NewItem(DataAccessor.GetRootItem(BaseIds.NodeTypeIds.FolderConnections).ItemId, BaseIds.NodeTypeIds.Connection, "db01");

            using (MainForm form = new MainForm())
            {
                form.Show();
                WaitFor(() => (bool)Field(form, "CurrentEnvironmentLoaded"));
                // Environment > Protection mode > Username and password: confirm, then cancel the new password
                WhenShown("TaskDialogForm", f => f.AcceptButton.PerformClick());
                WhenShown("DialogChangePwd", f => f.CancelButton.PerformClick());
                ClickItem(form, "buttonItemProtModeUsernamePwd");
                Assert.True(((ButtonItem)Field(form, "buttonItemProtModeEnvironmentPwd")).Checked);
                form.Close();
            }

            Assert.DoesNotContain("db01", File.ReadAllText(m_File));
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
                        ClickItem(form, "buttonItemWindowMessages");
                        administration.Visible = false;
                    }
                    else if (start == 1)
                    {
                        Assert.Equal(TD.SandDock.DockSituation.Docked, messages.DockSituation);
                        // Tools > Reset layout, confirmed
                        WhenShown("TaskDialogForm", f => f.AcceptButton.PerformClick());
                        ClickItem(form, "buttonItemResetLayout");
                    }
                    form.Close();
                }
        }
    }
}
