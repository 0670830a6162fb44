using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;
using CloudAdminAPI.Access;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Interfaces;
using CommonHelper.Helper;
using Xunit;

namespace CloudAdminCommon.Tests
{
    /// <summary>
    /// A plug-in as the loader finds it in an assembly: a node type, a property page and a VNC
    /// client control.
    /// </summary>
    public class SamplePlugIn : IPlugIn, IPlugInNodeTypes, IPlugInNodeRoleProperties, IPlugInConnectionControl
    {
        public static readonly Guid NodeTypeId = new Guid("3E0A1B55-8C1F-4F3A-9D1C-2A7B5E000001");
        public static readonly Guid PageId = new Guid("3E0A1B55-8C1F-4F3A-9D1C-2A7B5E000002");

        public string GetPlugInName { get { return "Sample"; } }

        public List<INodeType> GetPlugInNodeTypes()
        {
            return new List<INodeType> { new NodeType { NodeTypeId = NodeTypeId, Text = "Sample" } };
        }

        public List<INodeRoleProperties> GetPlugInNodeRoleProperties()
        {
            return new List<INodeRoleProperties> { new NodeRoleProperties { NodeTypeId = NodeTypeId, RolePropertiesId = PageId, PropertyControlFullname = "Sample.Page" } };
        }

        public IClientControl GetClientControl(ConnectionProtocols protocol)
        {
            return protocol == ConnectionProtocols.VNC ? new SampleClient() : null;
        }
    }

    public class SampleClient : IClientControl
    {
        public bool Connected;
        public event ClientEventHandlerDelegate OnConnected;
        public event ClientEventHandlerDelegate OnDisconnected;
        public event ClientEventHandlerDelegate OnRequestLeaveFullScreen { add { } remove { } }
        public event ClientEventHandlerDelegate OnRequestGoFullScreen { add { } remove { } }
        public event ClientEventHandlerDelegate OnRequestContainerMinimize { add { } remove { } }
        public event ClientEventHandlerDelegate OnConfirmClose { add { } remove { } }

        public bool Connect(ConnectionParameter connParams, CredentialsParameter credParams)
        {
            Connected = true;
            if (OnConnected != null) OnConnected();
            return true;
        }

        public void Disconnect()
        {
            Connected = false;
            if (OnDisconnected != null) OnDisconnected();
        }

        public void FullScreen() { }
        public void LeaveFullScreen() { }
        public int DesktopWidth { get { return 800; } }
        public int DesktopHeight { get { return 600; } }
        public bool SizeAdjusted { get { return false; } }
        public List<ToolStripItem> AdministrationToolbarMenuItems { get { return new List<ToolStripItem>(); } }
        public List<ToolStripItem> AdministrationContextMenuItems { get { return new List<ToolStripItem>(); } }
    }

    /// <summary>
    /// The panel and document as the main window and ConnectionControl join them: the document
    /// takes its client control from the plug-ins.
    /// </summary>
    public class SamplePanel : IConnectionPanel
    {
        public List<SampleDocument> Documents = new List<SampleDocument>();

        public IConnectionDocument AddNewConnectionDocument(ConnectionParameter connectionParams)
        {
            SampleDocument doc = new SampleDocument { ConnectionParameter = connectionParams };
            Documents.Add(doc);
            return doc;
        }

        public IOverviewDocument AddNewOverviewDocument() { return null; }
        public IExtAppDocument AddNewExtAppDocument() { return null; }
        public void StartExtApp(IExtAppDocument document, ExtAppParameter extappParams, bool noArgs, Guid credId) { }
    }

    public class SampleDocument : IConnectionDocument
    {
        public bool Closed;
        private IClientControl m_Client;

        public bool Connect(ConnectionParameter connParams)
        {
            m_Client = PlugInAccessor.GetConnectionControl(connParams.Protocol);
            return m_Client.Connect(connParams, connParams.CredentialsParameter);
        }

        public void Disconnect() { m_Client.Disconnect(); }

        public void CloseDocument()
        {
            Closed = true;
            if (DocumentClosing != null) DocumentClosing(this);
        }

        public void SelectDocument() { }
        public int DesktopWidth { get { return m_Client.DesktopWidth; } }
        public int DesktopHeight { get { return m_Client.DesktopHeight; } }
        public bool SizeAdjusted { get { return false; } }
        public IntPtr WndHandle { get { return IntPtr.Zero; } }
        public void WndSelect() { }
        public TD.SandDock.DockControl DockControl { get { return null; } }
        public DocumentEventHandlerDelegate DocumentClosing { get; set; }
        public DocumentEventHandlerDelegate DocumentActivated { get; set; }
        public DocumentEventHandlerDelegate DocumentRefreshThumbnail { get; set; }
        public DocumentEventHandlerDelegate OnConnected { get; set; }
        public string Title { get; set; }
        public string UserName { get; set; }
        public bool FullscreenActive { get; set; }
        public ConnectionParameter ConnectionParameter { get; set; }
        public IClientControl ClientControl { get { return m_Client; } }
    }

    public class PlugInConnectionTests
    {
        private static void LoadSamplePlugIn()
        {
            string dir = Path.Combine(Path.GetTempPath(), "cac-plugins-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            File.Copy(typeof(SamplePlugIn).Assembly.Location, Path.Combine(dir, "PlugInSample.dll"));
            File.WriteAllText(Path.Combine(dir, "PlugInBroken.dll"), "no assembly");
            PlugInAccessor.LoadPlugIns(dir, new List<string> { "PlugInBroken.dll", "PlugInMissing.dll", "PlugInSample.dll" });
        }

        private static ConnectionParameter Connection(Guid itemId, Guid tabId)
        {
            return new ConnectionParameter
            {
                BaseItem = new BaseItem { ItemId = itemId, Text = "server" },
                Protocol = ConnectionProtocols.VNC,
                MonitorId = 1,
                ConnPlace = ConnectionPlace.Tab,
                TabId = tabId
            };
        }

        [Fact]
        public void LoaderRegistersNodeTypesAndPagesAndSkipsBrokenPlugIns()
        {
            LoadSamplePlugIn();

            Assert.Equal("Sample", NodeTypesAccessor.GetNodeType(SamplePlugIn.NodeTypeId).Text);
            Assert.Equal(typeof(SamplePlugIn).Assembly.Location, NodeRolePropertiesAccessor.GetNodeTypeProperty(SamplePlugIn.PageId).PropertyControlAssemblyName);
            List<MessageData> messages = MessagesAccessor.Messages.GetAllMessages();
            Assert.Contains(messages, m => (m.Header + m.Content).Contains("PlugInBroken.dll"));
            Assert.Contains(messages, m => (m.Header + m.Content).Contains("PlugInMissing.dll"));
            Assert.Null(PlugInAccessor.GetConnectionControl(ConnectionProtocols.ICA));
        }

        [Fact]
        public void ConnectionConnectsThroughPlugInClientIntoDocumentAndDisconnects()
        {
            LoadSamplePlugIn();
            SamplePanel panel = new SamplePanel();
            ConnectionManager manager = new ConnectionManager();
            manager.Initialize(panel);
            Guid itemId = Guid.NewGuid();

            Assert.True(manager.Connect(Connection(itemId, Guid.Empty)));

            SampleDocument doc = panel.Documents[0];
            Assert.True(((SampleClient)doc.ClientControl).Connected);
            Assert.Same(doc, manager.GetOpenedConnections(itemId)[0]);
            Assert.Equal(new List<Guid> { itemId }, manager.GetOpenedConnIds());

            manager.Disconnect(doc);

            Assert.False(((SampleClient)doc.ClientControl).Connected);
            Assert.True(doc.Closed);
            Assert.False(manager.HasOpenedConnection(false));
        }

        [Fact]
        public void RestoreListIsWrittenAndReadBackWithoutPseudoItems()
        {
            LoadSamplePlugIn();
            ConnectionManager manager = new ConnectionManager();
            manager.Initialize(new SamplePanel());
            Guid itemId = Guid.NewGuid(), tabId = Guid.NewGuid();
            manager.Connect(Connection(itemId, tabId));
            manager.Connect(Connection(ConnectionManager.ID_FOR_QUICKCONNECT, Guid.NewGuid()));

            InternalSettings settings = new InternalSettings();
            settings.RestoreConnections = manager.GetRestoreConnectionOptions();
            string xml = SerializerFunctions.GetXmlStringForObject(typeof(InternalSettings), settings);
            List<ConnStateParams> restored = ((InternalSettings)SerializerFunctions.GetObjectFromXmlString(typeof(InternalSettings), xml)).RestoreConnections;

            ConnStateParams state = Assert.Single(restored);
            Assert.Equal(itemId, state.ItemId);
            Assert.Equal(tabId, state.TabId);
            Assert.Equal(ConnectionProtocols.VNC, state.Protocol);
            Assert.Equal(ConnectionPlace.Tab, state.Place);
            Assert.Equal(1, state.Monitor);
            Assert.Equal(Guid.Empty, state.CredId);
        }
    }
}
