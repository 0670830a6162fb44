using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Sockets;
using AxViewerX;
using CloudAdminAPI.DataObjects;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Interfaces;
using PlugInTests;
using PlugInVNC.Controls;
using PlugInVNC.DataObjects;
using Xunit;

namespace PlugInVNC.Tests
{
    public class PlugInVncTests : IDisposable
    {
        private readonly PlugInTestHost m_Host = new PlugInTestHost();
        private readonly PlugInVnc.PlugInVnc m_PlugIn = new PlugInVnc.PlugInVnc();

        public void Dispose()
        {
            m_Host.Dispose();
        }

        [Fact]
        public void PagesSaveAndReloadTheirProperties()
        {
            Guid proxyCredentials = m_Host.AddCredentials("proxy account");
            m_Host.PagesGiveBackTheirProperties(m_PlugIn, new Dictionary<Type, object>
            {
                { typeof(VNCConnectionProperties), new VNCConnectionProperties { Port = "5901", AuthenticationMode = VNCAuthenticationTypes.MSWIN, Encoding = VNCEncodingTypes.TIGHT,
                    CopyRect = true, SharedConnection = true, ProxyType = VNCProxyTypes.Socks5, ProxyIP = "10.0.0.9", ProxyPort = 1080, ProxyCredentialsId = proxyCredentials } },
                { typeof(VNCExperienceProperties), new VNCExperienceProperties { AutoSizeMode = VNCAutoSizeTypes.AspectAutoSize, ViewOnly = true, CustomCompression = true,
                    CustomCompressionValue = 5, CustomJpegQuality = true, CustomJpegQualityValue = 6, DSMPlugin = VNCDSMPlugin.MSRC4, MSRC4KeyPath = "/keys/rc4.key" } },
                { typeof(VNCResourcesProperties), new VNCResourcesProperties { Clipboard = false, MouseButtonEmulation = true, SwapMouseButtons = true,
                    CursorType = VNCCursorTypes.TrackLocally, CursorShapeType = VNCCursorShapeTypes.DotCursor } },
            });
        }

        [Fact]
        public void ConnectionRaisesConnectedThenDisconnectedWhenTheServerCloses()
        {
            TcpListener listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            List<string> events = new List<string>();
            IClientControl client = m_PlugIn.GetClientControl(ConnectionProtocols.VNC);
            client.OnConnected += () => events.Add("connected");
            client.OnDisconnected += () => events.Add("disconnected");
            m_Host.Form.Controls.Add((System.Windows.Forms.Control)client);
            ConnectionParameter param = new ConnectionParameter
            {
                BaseItem = new BaseItem { ItemId = Guid.NewGuid(), Text = "server" },
                ConnectionProperties = new ConnectionProperties { IpAddress = "127.0.0.1" },
                DisplayProperties = new DisplayProperties(),
                Properties = new List<object> { new VNCConnectionProperties { Port = ((IPEndPoint)listener.LocalEndpoint).Port.ToString() } },
            };
            Assert.True(client.Connect(param, null));
            PlugInTestHost.WaitFor(() => events.Count > 0);
            Assert.Equal(new[] { "connected" }, events);

            // Keys go to the viewer only while connected.
            ((VNCClientControl)client).SendCtrlAltDel();
            AxCSC_ViewerXControl viewer = (AxCSC_ViewerXControl)((VNCClientControl)client).Controls[0];
            Assert.Equal(new[] { "Ctrl+Alt+Del" }, viewer.SentKeys);

            listener.AcceptTcpClient().Close();
            listener.Stop();
            PlugInTestHost.WaitFor(() => events.Count > 1);
            Assert.Equal(new[] { "connected", "disconnected" }, events);
        }
    }
}
