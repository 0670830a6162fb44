using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Interfaces;
using CommonHelper.Helper;
using DevComponents.AdvTree;
using PlugInSSHTelnet.DataObjects;
using PlugInSSHTelnet.TerminalControl;
using PlugInTests;
using prileno.vSIT2;
using Xunit;
using NodeRolePropertyIds = CloudAdminAPI.BaseIds.NodeRolePropertyIds;
using NodeTypeIds = CloudAdminAPI.BaseIds.NodeTypeIds;

namespace PlugInSSHTelnet.Tests
{
    public class SshTelnetTests : IDisposable, IClassFixture<LinuxHosts>
    {
        private readonly LinuxHosts m_Hosts;
        private readonly PlugInTestHost m_Host = new PlugInTestHost();
        private readonly PlugInSSHTelnet m_PlugIn;
        private readonly List<string> m_Events = new List<string>();

        public SshTelnetTests(LinuxHosts hosts)
        {
            m_Hosts = hosts;
            PlugInAccessor.LoadPlugIns(AppDomain.CurrentDomain.BaseDirectory, new List<string> { "PlugInSSHTelnet.dll" });
            m_PlugIn = (PlugInSSHTelnet)PlugInAccessor.PlugIns.First(p => p.PlugInInstance is PlugInSSHTelnet).PlugInInstance;
        }

        public void Dispose()
        {
            m_Host.Dispose();
        }

        private CredentialsParameter Credentials(string password)
        {
            return new CredentialsParameter { CredentialsProperties = new CredentialsProperties { Username = LinuxHosts.User, Password = vSecureIT2.SetClearTextPassword(password) } };
        }

        private IClientControl Client(ConnectionProtocols protocol, object props, CredentialsParameter credentials, out bool connected)
        {
            IClientControl client = m_PlugIn.GetClientControl(protocol);
            client.OnConnected += () => m_Events.Add("connected");
            client.OnDisconnected += () => m_Events.Add("disconnected");
            m_Host.Form.Controls.Add((Control)client);
            ConnectionParameter param = new ConnectionParameter
            {
                BaseItem = new BaseItem { ItemId = Guid.NewGuid(), Text = "linux" },
                Protocol = protocol,
                ConnectionProperties = new ConnectionProperties { Destination = "127.0.0.1" },
                DisplayProperties = new DisplayProperties(),
                Properties = new List<object> { props, new SSHConnectionProperties() },
            };
            connected = client.Connect(param, credentials);
            return client;
        }

        private static TerminalPane Pane(IClientControl client)
        {
            return ((Control)client).Controls.OfType<TerminalControl.TerminalControl>().Single().TerminalPane;
        }

        /// <summary>Types the text into the terminal, key by key, as a user does.</summary>
        private static void Type(TerminalPane pane, string text)
        {
            MethodInfo keyPress = typeof(TerminalPane).GetMethod("OnKeyPress", BindingFlags.NonPublic | BindingFlags.Instance);
            foreach (char c in text)
                keyPress.Invoke(pane, new object[] { new KeyPressEventArgs(c) });
        }

        [Fact]
        public void SshLogonOpensAShellThatRunsWhatIsTypedAndLogsTheSession()
        {
            string log = Path.Combine(m_Hosts.Dir, "session.log");
            bool connected;
            IClientControl client = Client(ConnectionProtocols.SSH, new SSHConnectionProperties { Port = m_Hosts.SshPort.ToString(), Logfile = log }, Credentials(LinuxHosts.Password), out connected);
            Assert.True(connected, string.Join("; ", PlugInTestHost.Messages.Texts));
            Assert.Equal(new[] { "connected" }, m_Events);

            TerminalPane pane = Pane(client);
            Type(pane, "echo ssh-$((6*7))\r");
            PlugInTestHost.WaitFor(() => pane.Text.Contains("ssh-42"));
            client.Disconnect();
            PlugInTestHost.WaitFor(() => m_Events.Count == 2);
            Assert.Equal("disconnected", m_Events[1]);
            Assert.Contains("ssh-42", File.ReadAllText(log));
        }

        [Fact]
        public void SshLogonWithAWrongPasswordFailsWithItsMessage()
        {
            bool connected;
            Client(ConnectionProtocols.SSH, new SSHConnectionProperties { Port = m_Hosts.SshPort.ToString() }, Credentials("wrong"), out connected);
            Assert.False(connected);
            Assert.Equal(new[] { "disconnected" }, m_Events);
            Assert.Contains(PlugInTestHost.Messages.Texts, t => t.Contains("Could not establish connection. Invalid credentials."));
        }

        [Fact]
        public void TelnetSessionShowsTheHostAndRunsWhatIsTyped()
        {
            bool connected;
            IClientControl client = Client(ConnectionProtocols.Telnet, new TelnetConnectionProperties { Port = m_Hosts.TelnetPort.ToString() }, null, out connected);
            Assert.True(connected, string.Join("; ", PlugInTestHost.Messages.Texts));
            TerminalPane pane = Pane(client);
            PlugInTestHost.WaitFor(() => pane.Text.Contains("$"));
            Type(pane, "echo telnet-$((6*7)) $(id -un)\r");
            PlugInTestHost.WaitFor(() => pane.Text.Contains("telnet-42 " + LinuxHosts.User));
            client.Disconnect();
            PlugInTestHost.WaitFor(() => m_Events.Contains("disconnected"));
        }

        [Fact]
        public void ComponentCheckReportsTheTerminalAndAMissingPutty()
        {
            ComponentCheckData check = m_PlugIn.ExecuteCheck().Single();
            Assert.Equal(CloudAdminAPI.Interfaces.ComponentCheckResult.Successful, check.Result);
            Assert.Contains("SSH.NET", check.Text);

            // the test machines have no PuTTY
            Assert.Null(Controls.SSHTelnetClientControlPutty.PuttyPath);
            ConfigDataAccessor.ConnectionSettings = new ConnectionSettings { ToolForSSH = ConnectionSettings.SSHTool.PuTTY };
            check = m_PlugIn.ExecuteCheck().Single();
            Assert.Equal(CloudAdminAPI.Interfaces.ComponentCheckResult.Error, check.Result);
            bool connected;
            Client(ConnectionProtocols.SSH, new SSHConnectionProperties(), null, out connected);
            Assert.False(connected);
            Assert.Contains(PlugInTestHost.Messages.Texts, t => t.Contains("Putty.exe not found"));
        }

        private Guid AddLinuxConnection(string password)
        {
            IBaseItem credRoot = DataAccessor.GetRootItem(NodeTypeIds.FolderCredentials);
            Guid credId = Guid.NewGuid();
            DataAccessor.BaseItemSet(new BaseItem { ItemId = credId, ParentItemId = credRoot.ItemId, NodeTypeId = NodeTypeIds.Credential, Text = "linux account" });
            SetProperties(credId, NodeRolePropertyIds.CredentialProperties, new CredentialsProperties { Username = LinuxHosts.User, Password = vSecureIT2.SetClearTextPassword(password) });

            IBaseItem root = DataAccessor.GetRootItem(NodeTypeIds.FolderConnections);
            Guid id = Guid.NewGuid();
            DataAccessor.BaseItemSet(new BaseItem { ItemId = id, ParentItemId = root.ItemId, NodeTypeId = NodeTypeIds.Connection, Text = "linux" });
            SetProperties(id, NodeRolePropertyIds.ConnectionProperties, new ConnectionProperties { Destination = "127.0.0.1", Protocol = ConnectionProtocols.SSH });
            SetProperties(id, NodeRolePropertyIds.CredAssignment, new AssignedCredentialsProperties { CredentialsId = credId });
            SetProperties(id, NodeRolePropertyIds.SSH_Connection, new SSHConnectionProperties { Port = m_Hosts.SshPort.ToString() });
            return id;
        }

        private static void SetProperties(Guid itemId, Guid propertiesId, object props)
        {
            DataAccessor.PropertiesSet(new PropertiesItemData { ItemId = itemId, PropertiesId = propertiesId, XmlData = SerializerFunctions.GetXmlStringForObject(props.GetType(), props) });
        }

        /// <summary>Chooses "Linux administration, Restart host" on the connection in the tree and confirms; gives the dialog's texts.</summary>
        private string ChooseRestart(Guid id)
        {
            AdvTree tree = new AdvTree();
            Node node = new Node { Text = "linux", Tag = id };
            tree.Nodes.Add(node);
            tree.SelectedNode = node;
            DevComponents.DotNetBar.ButtonItem menu = PlugInAccessor.GetExtensionMenuItemsForNode(DataAccessor.BaseItemGet(id), tree, null).Single();
            Assert.True(menu.Enabled);
            DevComponents.DotNetBar.BaseItem restart = menu.SubItems.Cast<DevComponents.DotNetBar.BaseItem>().Single(i => i.Name == "buttonItemLinuxRestart");

            Timer yes = new Timer { Interval = 50 };
            string shown = null;
            yes.Tick += delegate
            {
                Button button = Application.OpenForms.Cast<Form>().SelectMany(f => f.Controls.Cast<Control>().SelectMany(c => c.Controls.Cast<Control>()))
                    .OfType<Button>().FirstOrDefault(b => b.Text == "Yes");
                if (button == null) return;
                yes.Stop();
                shown = string.Join("\n", button.FindForm().Controls.OfType<Label>().Select(l => l.Text));
                button.PerformClick();
            };
            yes.Start();
            typeof(DevComponents.DotNetBar.BaseItem).GetMethod("OnClick", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(restart, null);
            yes.Dispose();
            return shown;
        }

        [Fact]
        public void LinuxRestartMenuSendsTheRestartCommandWithTheStoredCredentials()
        {
            Assert.Contains("restart host 'linux'?", ChooseRestart(AddLinuxConnection(LinuxHosts.Password)));
            Assert.Contains("reboot", File.ReadAllLines(m_Hosts.Commands));
            Assert.Empty(PlugInTestHost.Messages.Texts);
        }

        [Fact]
        public void LinuxRestartThatTheHostRefusesIsReportedWithTheHostName()
        {
            File.WriteAllText(m_Hosts.Commands, string.Empty);
            ChooseRestart(AddLinuxConnection("wrong"));
            Assert.Empty(File.ReadAllText(m_Hosts.Commands));
            Assert.Contains(PlugInTestHost.Messages.Texts, t => t.Contains("Could not restart host 'linux'."));
        }
    }
}
