using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using CloudAdminAPI.Access;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using CloudAdminCommon.Config;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Helper;
using CloudAdminCommon.Interfaces;
using CloudAdminUI.Dialogs;
using CloudAdminUI.DockControls;
using BaseItem = CloudAdminAPI.DataObjects.BaseItem;
using NodeTypeIds = CloudAdminAPI.BaseIds.NodeTypeIds;
using Xunit;

namespace CloudAdminUI.Tests
{
    public class DockWindowAndWizardTests : IDisposable
    {
        private readonly TestEnvironment m_Env = new TestEnvironment();

        public DockWindowAndWizardTests()
        {
            m_Env.AddFileEnvironment("Office", null);
            Assert.True(DataAccessor.Initialize());
            if (MessagesAccessor.Messages == null)
                MessagesAccessor.Messages = new MessageHandler();
        }

        public void Dispose()
        {
            m_Env.Dispose();
        }

        private static Form Host(Control control)
        {
            Form form = new Form { ClientSize = new System.Drawing.Size(700, 450) };
            control.Dock = DockStyle.Fill;
            form.Controls.Add(control);
            form.Show();
            return form;
        }

        private static IBaseItem AddItem(Guid parentId, Guid nodeTypeId, string text)
        {
            BaseItem item = new BaseItem { ItemId = Guid.NewGuid(), ParentItemId = parentId, NodeTypeId = nodeTypeId, Text = text, Description = string.Empty };
            DataAccessor.BaseItemSet(item);
            return item;
        }

        private static IBaseItem AddConnection(Guid parentId, string name, string destination, ConnectionProtocols protocol = ConnectionProtocols.VNC)
        {
            IBaseItem item = AddItem(parentId, NodeTypeIds.Connection, name);
            DataAccessor.PropertiesSet(new PropertiesItemData { ItemId = item.ItemId, PropertiesId = CloudAdminAPI.BaseIds.NodeRolePropertyIds.ConnectionProperties,
                XmlData = CommonHelper.Helper.SerializerFunctions.GetXmlStringForObject(typeof(ConnectionProperties), new ConnectionProperties { Destination = destination, Protocol = protocol }) });
            return item;
        }

        private static IBaseItem ConnectionsRoot
        {
            get { return DataAccessor.GetRootItem(NodeTypeIds.FolderConnections); }
        }

        [Fact]
        public void ErrorLogShowsALoggedErrorAndDeletesIt_ChangeLogRecordsTheDeletion()
        {
            MessagesAccessor.Messages.AddMessage(null, MessageTypes.Error, "Saving failed", new IOException("disk full"));
            Ui.Run(() =>
            {
                ErrorLogControl errorLog = new ErrorLogControl();
                Form form = Host(errorLog);
                errorLog.RefreshData();
                DataGridView grid = Ui.Field<DataGridView>(errorLog, "dataGridView1");
                Assert.Equal(1, grid.Rows.Count);
                Assert.Equal("disk full", grid.Rows[0].Cells["Detail1"].Value);

                grid.Rows[0].Selected = true;
                Ui.WhenShown(dialog => dialog.GetType().Name == "TaskDialogForm", dialog => PressYes(dialog));
                ((ToolStripButton)typeof(LogControl).GetField("buttonDeleteSelected", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).GetValue(errorLog)).PerformClick();
                Assert.Equal(0, grid.Rows.Count);
                Assert.Empty(DataAccessor.LogsGet(LogTypes.Error, Guid.Empty));

                ChangeLogControl changeLog = new ChangeLogControl();
                form.Controls.Add(changeLog);
                changeLog.RefreshData();
                DataGridView changes = Ui.Field<DataGridView>(changeLog, "dataGridView1");
                Assert.Equal(1, changes.Rows.Count);
                Assert.Equal("Error Log Deleted", changes.Rows[0].Cells["Detail1"].Value);
                form.Close();
            });
        }

        private static void PressYes(Control parent)
        {
            foreach (Control control in parent.Controls)
            {
                if (control is Button && control.Text == "Yes")
                    ((Button)control).PerformClick();
                else
                    PressYes(control);
            }
        }

        [Fact]
        public void ConnectionHistoryListsTheConnectAndTheDisconnectOfAConnection()
        {
            SamplePlugIn.Load();
            IBaseItem item = AddConnection(ConnectionsRoot.ItemId, "web01", "web01.lab");
            Ui.Run(() =>
            {
                ConnectionManager manager = new ConnectionManager();
                manager.Initialize(new RecordingPanel());
                IConnectionDocument doc;
                Assert.True(manager.Connect(item.ItemId, null, out doc));
                manager.Disconnect(doc);

                HistoryControl history = new HistoryControl();
                Form form = Host(history);
                DataGridView grid = Ui.Field<DataGridView>(history, "dataGridView1");
                List<string> rows = new List<string>();
                foreach (DataGridViewRow row in grid.Rows)
                    rows.Add(string.Join("|", Enumerable.Range(0, 5).Select(i => row.Cells["Detail" + i].Value)));
                rows.Sort();
                Assert.Equal(new[] { "web01|Connect|VNC|web01.lab|", "web01|Disconnect|VNC|web01.lab|" }, rows);
                form.Close();
            });
        }

        [Fact]
        public void MessagesWindowListsTheNewestMessageFirstAndClears()
        {
            MessagesAccessor.Messages.ClearAllMessages();
            MessagesAccessor.Messages.AddMessage(null, MessageTypes.Warning, "first");
            MessagesAccessor.Messages.AddMessage(null, MessageTypes.Error, "second");
            Ui.Run(() =>
            {
                MessagesControl messages = new MessagesControl();
                Form form = Host(messages);
                messages.RefreshList();
                DataGridView grid = Ui.Field<DataGridView>(messages, "dataGridView1");
                Assert.Equal(new[] { "second", "first" }, new[] { grid.Rows[0].Cells["Message"].Value, grid.Rows[1].Cells["Message"].Value });
                Ui.Field<ToolStripButton>(messages, "buttonClear").PerformClick();
                Assert.Equal(0, grid.Rows.Count);
                Assert.Empty(MessagesAccessor.Messages.GetAllMessages());
                form.Close();
            });
        }

        [Fact]
        public void ComponentsCheckShowsAPlugInCheckAndRunsItsFix()
        {
            SamplePlugIn.Load();
            CheckingPlugIn.Fixed = false;
            Ui.Run(() =>
            {
                ComponentsCheckControl check = new ComponentsCheckControl();
                Form form = Host(check);
                DataGridView grid = Ui.Field<DataGridView>(check, "dataGridView1");
                DataGridViewRow row = FindRow(grid, "Client installed");
                Assert.Equal("Error", row.Cells["Result"].Value);
                Assert.IsType<DataGridViewButtonCell>(row.Cells["Fix"]);

                typeof(DataGridView).GetMethod("OnCellContentClick", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)
                    .Invoke(grid, new object[] { new DataGridViewCellEventArgs(row.Cells["Fix"].ColumnIndex, row.Index) });
                Assert.True(CheckingPlugIn.Fixed);
                Assert.Equal("Successful", FindRow(grid, "Client installed").Cells["Result"].Value);
                form.Close();
            });
        }

        private static DataGridViewRow FindRow(DataGridView grid, string text)
        {
            foreach (DataGridViewRow row in grid.Rows)
                if (text.Equals(row.Cells["Text"].Value)) return row;
            throw new InvalidOperationException(text);
        }

        [Fact]
        public void QuickConnectOpensADocumentAndKeepsTheHostInTheHistory()
        {
            SamplePlugIn.Load();
            RecordingPanel panel = new RecordingPanel();
            ConnectionManagerAccessor.ConnectionManager.Initialize(panel);
            Ui.Run(() =>
            {
                QuickConnectControl quick = new QuickConnectControl();
                quick.ConnectionPanel = panel;
                Form form = Host(quick);
                ComboBox host = Ui.Field<ComboBox>(quick, "comboBoxServerName");
                host.Text = "srv01:5901";
                Ui.Field<ComboBox>(quick, "comboBoxProtocol").SelectedItem = ConnectionProtocols.VNC;
                Ui.Field<Button>(quick, "buttonConnect").PerformClick();

                ConnectionParameter opened = Assert.Single(panel.Opened);
                Assert.True(opened.QuickConnect);
                Assert.Equal("srv01", opened.ConnectionProperties.Destination);
                Assert.Equal(5901, opened.QuickConnectPort);
                Assert.Equal(ConnectionProtocols.VNC, opened.Protocol);
                Assert.Equal(ConnectionManager.ID_FOR_QUICKCONNECT, opened.BaseItem.ItemId);
                Assert.Contains(ConnectionManagerAccessor.ConnectionManager.ConnectionDocuments, doc => doc.ConnectionParameter == opened);
                Assert.Equal("srv01:5901", ConfigDataAccessor.InternalSettings.QuickConnectItems[0]);
                Assert.Equal("srv01:5901", host.Items[0]);

                quick.ResetHistory();
                Assert.Empty(host.Items);
                form.Close();
            });
        }

        [Fact]
        public void ExternalAppRaisesStartedAndStoppedAndSaysItRunsOutside()
        {
            List<string> events = new List<string>();
            Ui.Run(() =>
            {
                ExternalAppControl app = new ExternalAppControl();
                app.AppStarted += (id, doc) => events.Add("started");
                app.AppStopped += (id, doc) => events.Add("stopped");
                Form form = Host(app);
                ExtAppParameter param = new ExtAppParameter
                {
                    BaseItem = new BaseItem { ItemId = Guid.NewGuid(), Text = "Sleeper" },
                    ExtAppProperties = new ExtAppProperties { Filename = "sleep", Arguments = "30", TryToIntegrate = true }
                };
                app.Start(param, new TD.SandDock.DockableWindow(), false, Guid.Empty);
                app.Grab(param);
                Assert.Equal(new[] { "started" }, events);
                Assert.False(app.ExtAppProcess.HasExited);
                Assert.Contains("Sleeper", Ui.Field<Label>(app, "labelInfo").Text);

                app.ExtAppProcess.Kill();
                app.ExtAppProcess.WaitForExit();
                Ui.Pump(500);
                Assert.Equal(new[] { "started", "stopped" }, events);
                form.Close();
            });
        }

        /// <summary>
        /// Back, Next and Cancel lie inside the wizard, where a click reaches them.
        /// </summary>
        private static void AssertButtonsInside(Form wizard)
        {
            foreach (string name in new[] { "buttonBack", "buttonNext", "buttonCancel" })
            {
                Button button = Ui.Field<Button>(wizard, name);
                Assert.True(wizard.ClientRectangle.Contains(wizard.RectangleToClient(button.RectangleToScreen(button.ClientRectangle))), name + " lies outside the wizard");
            }
        }

        [Fact]
        public void CsvExportThenImportRoundTripsTwoConnectionsWithThePortOfTheirPlugIn()
        {
            PlugInAccessor.LoadPlugIns(AppDomain.CurrentDomain.BaseDirectory, new List<string> { "CloudAdminCommon.dll", "PlugInRDP.dll" });
            IBaseItem rdp = AddConnection(ConnectionsRoot.ItemId, "web01", "web01.lab", ConnectionProtocols.RDP);
            DataAccessor.PropertiesSet(new PropertiesItemData { ItemId = rdp.ItemId, PropertiesId = CloudAdminAPI.BaseIds.NodeRolePropertyIds.RDP_Connection,
                XmlData = CommonHelper.Helper.SerializerFunctions.GetXmlStringForObject(typeof(PlugInRDP.DataObjects.RDPConnectionProperties), new PlugInRDP.DataObjects.RDPConnectionProperties { Port = 3390 }) });
            AddConnection(ConnectionsRoot.ItemId, "db01", "10.0.0.5");
            IBaseItem target = AddItem(ConnectionsRoot.ItemId, NodeTypeIds.FolderConnections, "Imported");
            string file = Path.Combine(m_Env.Dir, "connections.csv");
            Ui.Run(() =>
            {
                ExportWizard export = new ExportWizard();
                export.Show();
                AssertButtonsInside(export);
                Button next = Ui.Field<Button>(export, "buttonNext");
                Assert.Equal("Next >", next.Text);
                next.PerformClick();
                Ui.Field<TreeView>(export, "treeViewSource").Nodes[0].Checked = true;
                next.PerformClick();
                Ui.Field<TextBox>(export, "textBoxFile").Text = file;
                Ui.Answer(DialogResult.OK, export);
                next.PerformClick();
                Assert.Equal(DialogResult.OK, export.DialogResult);
                string[][] rows = File.ReadAllLines(file).Select(line => line.Split(';')).ToArray();
                int port = Array.IndexOf(rows[0], CsvColumns.ConnectionPort), name = Array.IndexOf(rows[0], CsvColumns.ConnectionName);
                Assert.Equal(new[] { "web01=3390", "db01=" }, rows.Skip(1).Select(row => row[name] + "=" + row[port]).OrderByDescending(row => row).ToArray());

                ImportWizard import = new ImportWizard();
                import.Show();
                AssertButtonsInside(import);
                next = Ui.Field<Button>(import, "buttonNext");
                next.PerformClick();
                Ui.Field<TextBox>(import, "textBoxFile").Text = file;
                ComboBox destination = Ui.Field<ComboBox>(import, "comboBoxDestination");
                foreach (KeyValuePair<string, IBaseItem> folder in destination.Items)
                    if (folder.Value.ItemId == target.ItemId) destination.SelectedItem = folder;
                next.PerformClick();
                ListView status = Ui.Field<ListView>(import, "listViewStatus");
                Assert.Equal("2", status.Items[0].SubItems[1].Text);
                next.PerformClick();
                Assert.Equal(DialogResult.OK, import.DialogResult);
            });

            IBaseItem folderOfFile = Assert.Single(DataAccessor.BaseItemGetChilds(target.ItemId));
            Assert.Equal(ConnectionsRoot.Text, folderOfFile.Text);
            List<IBaseItem> imported = DataAccessor.BaseItemGetChilds(folderOfFile.ItemId);
            imported.Sort((a, b) => string.Compare(a.Text, b.Text, StringComparison.Ordinal));
            Assert.Equal(new[] { "db01", "web01" }, imported.ConvertAll(item => item.Text).ToArray());
            ConnectionParameter web = StandardItemHelper.GetConnection(imported[1].ItemId);
            Assert.Equal("web01.lab", web.ConnectionProperties.Destination);
            Assert.Equal(ConnectionProtocols.RDP, web.Protocol);
            Assert.Equal(3390, ((PlugInRDP.DataObjects.RDPConnectionProperties)PropertiesHelper.GetPropertyObjectFromList(web.Properties, typeof(PlugInRDP.DataObjects.RDPConnectionProperties))).Port);
        }

        private static ConnectionParameter ImportedConnection(string name)
        {
            return StandardItemHelper.GetConnection(DataAccessor.BaseItemGetChilds(ConnectionsRoot.ItemId).Single(item => item.Text == name).ItemId);
        }

        [Fact]
        public void RdpFilesBecomeRdpConnectionsWithTheirServerPortAndScreen()
        {
            PlugInAccessor.LoadPlugIns(AppDomain.CurrentDomain.BaseDirectory, new List<string> { "CloudAdminCommon.dll", "PlugInRDP.dll" });
            string web = Path.Combine(m_Env.Dir, "web01.rdp"), db = Path.Combine(m_Env.Dir, "db01.rdp");
            File.WriteAllLines(web, new[] { "screen mode id:i:2", "desktopwidth:i:1600", "desktopheight:i:900", "full address:s:web01.lab:3390" });
            File.WriteAllLines(db, new[] { "screen mode id:i:1", "desktopwidth:i:1280", "desktopheight:i:1024", "full address:s:db01.lab", "server port:i:3391" });
            Ui.Run(() =>
            {
                ImportWizard import = new ImportWizard();
                import.Show();
                Ui.Field<RadioButton>(import, "radioButtonRdp").Checked = true;
                Button next = Ui.Field<Button>(import, "buttonNext");
                next.PerformClick();
                Ui.Field<TextBox>(import, "textBoxFile").Text = web + ";" + db;
                next.PerformClick();
                Assert.Equal("2", Ui.Field<ListView>(import, "listViewStatus").Items[0].SubItems[1].Text);
                next.PerformClick();
            });

            foreach (var expected in new[] { new { Name = "web01", Port = 3390, Place = ConnectionPlace.FullScreen, Width = 1600 }, new { Name = "db01", Port = 3391, Place = ConnectionPlace.Tab, Width = 1280 } })
            {
                ConnectionParameter connection = ImportedConnection(expected.Name);
                Assert.Equal(ConnectionProtocols.RDP, connection.Protocol);
                Assert.Equal(expected.Name + ".lab", connection.ConnectionProperties.Destination);
                Assert.Equal(expected.Port, ((PlugInRDP.DataObjects.RDPConnectionProperties)PropertiesHelper.GetPropertyObjectFromList(connection.Properties, typeof(PlugInRDP.DataObjects.RDPConnectionProperties))).Port);
                Assert.Equal(expected.Place, connection.DisplayProperties.ConnectionPlace);
                Assert.Equal(expected.Width, connection.DisplayProperties.ResolutionX);
            }
        }

        [Fact]
        public void DirectoryImportCreatesAConnectionPerCheckedComputer()
        {
            using (PlugInSync.Tests.DirectoryHost directory = new PlugInSync.Tests.DirectoryHost())
            {
                Ui.Run(() =>
                {
                    ImportWizard import = new ImportWizard();
                    import.Show();
                    Ui.Field<RadioButton>(import, "radioButtonAd").Checked = true;
                    Button next = Ui.Field<Button>(import, "buttonNext");
                    next.PerformClick();
                    Ui.Field<TextBox>(import, "textBoxFile").Text = directory.BaseDn;
                    next.PerformClick();
                    ListView computers = Ui.Field<ListView>(import, "listViewComputers");
                    Assert.Equal(new[] { "APP1", "OLD1", "WEB1" }, computers.Items.Cast<ListViewItem>().Select(item => item.Text).OrderBy(text => text));
                    computers.Items.Cast<ListViewItem>().Single(item => item.Text == "OLD1").Checked = false;
                    next.PerformClick();
                    Assert.Equal("2", Ui.Field<ListView>(import, "listViewStatus").Items[0].SubItems[1].Text);
                    next.PerformClick();
                });
            }
            Assert.Equal("app1.corp.test", ImportedConnection("APP1").ConnectionProperties.Destination);
            Assert.Equal("web1.corp.test", ImportedConnection("WEB1").ConnectionProperties.Destination);
            Assert.DoesNotContain(DataAccessor.BaseItemGetChilds(ConnectionsRoot.ItemId), item => item.Text == "OLD1");
        }

        [Fact]
        public void ChangeLogExportWritesTheChangeLogRows()
        {
            DataAccessor.AddChangeLogItem(Guid.NewGuid(), "web01", "Created", new List<string> { "Destination" });
            DataAccessor.AddChangeLogItem(Guid.NewGuid(), "db01", "Deleted", new List<string>());
            string file = Path.Combine(m_Env.Dir, "changes.csv");
            Ui.Run(() =>
            {
                ExportWizard export = new ExportWizard();
                export.Show();
                Ui.Field<RadioButton>(export, "radioButtonLogs").Checked = true;
                Button next = Ui.Field<Button>(export, "buttonNext");
                next.PerformClick();
                Ui.Field<ListBox>(export, "listBoxLogs").SelectedItem = new KeyValuePair<string, LogTypes>(Properties.Resources.ExportWizard_LogChange, LogTypes.Change);
                next.PerformClick();
                Ui.Field<TextBox>(export, "textBoxFile").Text = file;
                Ui.Answer(DialogResult.OK, export);
                next.PerformClick();
                Assert.Equal(DialogResult.OK, export.DialogResult);
            });
            string[] lines = File.ReadAllLines(file);
            Assert.Equal(DataAccessor.LogsGet(LogTypes.Change, Guid.Empty).Count + 1, lines.Length);
            Assert.Contains(lines, line => line.Contains(";web01;") && line.Contains("Action=Created, Changes=Destination"));
            Assert.Contains(lines, line => line.Contains(";db01;") && line.Contains("Action=Deleted"));
        }

        [Fact]
        public void PortableFileWrittenIsReadByPortableData()
        {
            string dest = Path.Combine(m_Env.Dir, "portable");
            Ui.Run(() =>
            {
                PortableVersionDialog dialog = new PortableVersionDialog();
                dialog.Show();
                Ui.Field<TextBox>(dialog, "textBoxDestination").Text = dest;
                Ui.Answer(DialogResult.OK, dialog);
                Ui.Field<Button>(dialog, "buttonApply").PerformClick();
                Assert.Equal(DialogResult.OK, dialog.DialogResult);
            });

            // the program as it starts from the portable folder
            AppDomain portable = AppDomain.CreateDomain("portable", null, new AppDomainSetup { ApplicationBase = dest });
            try
            {
                PortableReader reader = (PortableReader)portable.CreateInstanceAndUnwrap(typeof(PortableReader).Assembly.FullName, typeof(PortableReader).FullName);
                Assert.Equal(Path.Combine(dest, "Office.roCCenv"), reader.Read("SettingsFile"));
                Assert.Equal(Path.Combine(dest, "Profile.xml"), reader.Read("ProfileFile"));
                Assert.Equal(EnvironmentProtectionTypes.StandardPassword.ToString(), reader.Read("EncryptionMode"));
            }
            finally
            {
                AppDomain.Unload(portable);
            }
            Assert.True(File.Exists(Path.Combine(dest, "Office.roCCenv")));
            Assert.True(File.Exists(Path.Combine(dest, "CloudAdminUI.dll")));
        }

        [Fact]
        public void OptimizerRemovesAPropertySetEqualToItsParents()
        {
            IBaseItem folder = AddItem(ConnectionsRoot.ItemId, NodeTypeIds.FolderConnections, "Servers");
            IBaseItem same = AddConnection(folder.ItemId, "same", "x");
            IBaseItem other = AddConnection(folder.ItemId, "other", "y");
            Guid displayId = CloudAdminAPI.BaseIds.NodeRolePropertyIds.BaseDisplay;
            foreach (IBaseItem item in new[] { folder, same, other })
            {
                DataAccessor.PropertiesSet(new PropertiesItemData { ItemId = item.ItemId, PropertiesId = displayId, XmlData = item == other ? "other" : "shared" });
                if (item != folder)
                    DataAccessor.PropertiesUsageSet(new PropertiesItemUsage { ItemId = item.ItemId, PropertiesId = displayId, UsageType = PropertiesUsageTypes.Inherit });
            }
            Ui.Run(() =>
            {
                OptimizerWizard optimizer = new OptimizerWizard();
                optimizer.Show();
                Ui.Field<Button>(optimizer, "buttonAnalyse").PerformClick();
                ListView found = Ui.Field<ListView>(optimizer, "listViewFound");
                Assert.Equal("same", Assert.Single(found.Items.Cast<ListViewItem>()).Text);
                Ui.Field<Button>(optimizer, "buttonFix").PerformClick();
                Assert.Empty(found.Items);
                optimizer.Close();
            });
            Assert.DoesNotContain(DataAccessor.PropertiesGetRows(same.ItemId), row => row.PropertiesId == displayId);
            Assert.Contains(DataAccessor.PropertiesGetRows(other.ItemId), row => row.PropertiesId == displayId);
            Assert.Contains(DataAccessor.PropertiesGetRows(folder.ItemId), row => row.PropertiesId == displayId);
        }
    }

    /// <summary>
    /// A plug-in with a component check that its fix makes pass.
    /// </summary>
    public class CheckingPlugIn : IPlugIn, IPlugInComponentCheck
    {
        public static bool Fixed;

        public string GetPlugInName { get { return "Checking"; } }

        public List<ComponentCheckData> ExecuteCheck()
        {
            return new List<ComponentCheckData> { new ComponentCheckData { Category = "Sample", Text = "Client installed",
                Result = Fixed ? ComponentCheckResult.Successful : ComponentCheckResult.Error, ShowFixButton = !Fixed, FixButtonText = "Install",
                FixButtonClick = delegate { Fixed = true; } } };
        }
    }

    /// <summary>
    /// The main window's part in opening connections: a connection document per connection.
    /// </summary>
    public class RecordingPanel : IConnectionPanel
    {
        public readonly List<ConnectionParameter> Opened = new List<ConnectionParameter>();

        public IConnectionDocument AddNewConnectionDocument(ConnectionParameter connectionParams)
        {
            Opened.Add(connectionParams);
            return new ConnectionControl(connectionParams, new TD.SandDock.DockableWindow());
        }

        public IOverviewDocument AddNewOverviewDocument() { return null; }
        public IExtAppDocument AddNewExtAppDocument() { return null; }
        public void StartExtApp(IExtAppDocument document, ExtAppParameter extappParams, bool noArgs, Guid credId) { }
    }

    /// <summary>
    /// Reads the portable file in the application domain of a portable folder.
    /// </summary>
    public class PortableReader : MarshalByRefObject
    {
        public string Read(string key)
        {
            return new PortableData(true).GetValueAsString(key);
        }
    }
}
