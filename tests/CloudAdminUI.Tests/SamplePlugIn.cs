using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;
using CloudAdminCommon.Access;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Interfaces;

namespace CloudAdminUI.Tests
{
    /// <summary>
    /// A plug-in as the loader finds it: the connection node type, and VNC with a client control
    /// that connects at once.
    /// </summary>
    public class SamplePlugIn : IPlugIn, IPlugInNodeTypes, IPlugInConnectionControl
    {
        private static bool m_Loaded;

        /// <summary>
        /// Loads this assembly as a plug-in from a plug-in folder, once.
        /// </summary>
        public static void Load()
        {
            if (m_Loaded)
                return;
            string dir = Path.Combine(Path.GetTempPath(), "cau-plugins-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            File.Copy(typeof(SamplePlugIn).Assembly.Location, Path.Combine(dir, "PlugInSample.dll"));
            PlugInAccessor.LoadPlugIns(dir, new List<string> { "PlugInSample.dll" });
            m_Loaded = true;
        }

        public string GetPlugInName { get { return "Sample"; } }

        public List<INodeType> GetPlugInNodeTypes()
        {
            return new List<INodeType> { new NodeType { NodeTypeId = CloudAdminAPI.BaseIds.NodeTypeIds.Connection, Text = "Connection" } };
        }

        public IClientControl GetClientControl(ConnectionProtocols protocol)
        {
            return protocol == ConnectionProtocols.VNC ? new SampleClient() : null;
        }
    }

    public class SampleClient : UserControl, IClientControl
    {
        public event ClientEventHandlerDelegate OnConnected;
        public event ClientEventHandlerDelegate OnDisconnected;
        public event ClientEventHandlerDelegate OnRequestLeaveFullScreen { add { } remove { } }
        public event ClientEventHandlerDelegate OnRequestGoFullScreen { add { } remove { } }
        public event ClientEventHandlerDelegate OnRequestContainerMinimize { add { } remove { } }
        public event ClientEventHandlerDelegate OnConfirmClose { add { } remove { } }

        public bool Connect(ConnectionParameter connParams, CredentialsParameter credParams)
        {
            if (OnConnected != null) OnConnected();
            return true;
        }

        public void Disconnect()
        {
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
}
