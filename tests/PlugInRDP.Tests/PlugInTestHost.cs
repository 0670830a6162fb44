using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using CloudAdminAPI.Access;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using CloudAdminCommon.Config;
using CloudAdminCommon.DataObjects;
using eTaskDialogResult = DevComponents.DotNetBar.eTaskDialogResult;
using eTaskDialogButton = DevComponents.DotNetBar.eTaskDialogButton;
using Xunit;
using NodeTypeIds = CloudAdminAPI.BaseIds.NodeTypeIds;

namespace PlugInTests
{
    /// <summary>
    /// What the console gives a plug-in: a file environment in a temporary folder, a message handler that keeps the
    /// messages, a form for the controls and a message loop to wait in.
    /// </summary>
    public class PlugInTestHost : IDisposable
    {
        public static readonly RecordingMessages Messages = new RecordingMessages();
        private readonly string m_Dir = Path.Combine(Path.GetTempPath(), "plugin-test-" + Guid.NewGuid().ToString("N"));
        public readonly Form Form = new Form();

        public PlugInTestHost()
        {
            MessagesAccessor.Messages = Messages;
            Messages.ClearAllMessages();
            Directory.CreateDirectory(m_Dir);
            ProfileAccessor.ProfileFilePath = Path.Combine(m_Dir, "Profile.xml");
            EnvironmentAccessor.CustomizedConfigurationFile = Path.Combine(m_Dir, "Environments.xml");
            EnvironmentAccessor.StartCustomEnvironment(Path.Combine(m_Dir, "test.roCCenv"), EnvironmentTypes.XML, "Null");
            Assert.True(DataAccessor.Initialize());
            DataAccessor.SetUserIdByName("tester");
            Form.Show();
        }

        public void Dispose()
        {
            Form.Dispose();
            typeof(EnvironmentAccessor).GetField("m_Custom", BindingFlags.NonPublic | BindingFlags.Static).SetValue(null, null);
            EnvironmentAccessor.CustomizedConfigurationFile = string.Empty;
            ProfileAccessor.ProfileFilePath = string.Empty;
            Directory.Delete(m_Dir, true);
        }

        /// <summary>A credentials item in the credentials root folder.</summary>
        public Guid AddCredentials(string text)
        {
            IBaseItem root = DataAccessor.GetRootItem(NodeTypeIds.FolderCredentials);
            BaseItem item = new BaseItem() { ItemId = Guid.NewGuid(), ParentItemId = root.ItemId, NodeTypeId = NodeTypeIds.Credential, Text = text };
            DataAccessor.BaseItemSet(item);
            return item.ItemId;
        }

        /// <summary>
        /// Shows each page of the plug-in as the console does (created by its full name), gives it the value kept for its
        /// data type and compares what the page hands back.
        /// </summary>
        public void PagesGiveBackTheirProperties(IPlugInNodeRoleProperties plugIn, Dictionary<Type, object> values)
        {
            List<INodeRoleProperties> pages = plugIn.GetPlugInNodeRoleProperties();
            Assert.Equal(values.Count, pages.Count);
            foreach (INodeRoleProperties page in pages)
            {
                Control control = (Control)plugIn.GetType().Assembly.CreateInstance(page.PropertyControlFullname);
                Assert.True(control != null, page.PropertyControlFullname);
                Form.Controls.Add(control);
                object value = values[page.PropertyDataObject.GetType()];
                ((IPropertiesControl)control).Properties = value;
                Assert.Equal(value, ((IPropertiesControl)control).Properties);
            }
        }

        public static void WaitFor(Func<bool> condition, int milliseconds = 10000)
        {
            DateTime end = DateTime.Now.AddMilliseconds(milliseconds);
            while (!condition() && DateTime.Now < end)
            {
                Application.DoEvents();
                Thread.Sleep(10);
            }
            Assert.True(condition(), "timed out");
        }

        /// <summary>A port on 127.0.0.1 that nothing listens on.</summary>
        public static int FreePort()
        {
            TcpListener listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            int port = ((IPEndPoint)listener.LocalEndpoint).Port;
            listener.Stop();
            return port;
        }
    }

    public class RecordingMessages : IMessageHandler
    {
        public readonly List<string> Texts = new List<string>();

        private void Add(params object[] parts) { Texts.Add(string.Join(" | ", parts)); }
        public void AddMessage(IWin32Window owner, MessageTypes type, string text) { Add(type, text); }
        public void AddMessage(IWin32Window owner, MessageTypes type, string header, string text) { Add(type, header, text); }
        public void AddMessage(IWin32Window owner, MessageTypes type, string header, string text, Exception ex) { Add(type, header, text, ex); }
        public void AddMessage(IWin32Window owner, MessageTypes type, string header, Exception ex) { Add(type, header, ex); }
        public void AddMessage(IWin32Window owner, MessageTypes type, string header, string text, string details) { Add(type, header, text, details); }
        public eTaskDialogResult AddMessage(IWin32Window owner, MessageTypes messageType, string content, Exception exception, bool logError, eTaskDialogButton buttons) { Add(messageType, content, exception); return eTaskDialogResult.Cancel; }
        public eTaskDialogResult AddMessage(IWin32Window owner, MessageTypes messageType, string content, string details, bool logError, eTaskDialogButton buttons) { Add(messageType, content, details); return eTaskDialogResult.Cancel; }
        public eTaskDialogResult AddMessage(IWin32Window owner, MessageTypes messageType, string content, string details, Exception exception, bool logError, eTaskDialogButton buttons) { Add(messageType, content, details, exception); return eTaskDialogResult.Cancel; }
        public List<MessageData> GetAllMessages() { return new List<MessageData>(); }
        public void ClearAllMessages() { Texts.Clear(); }
    }
}
