using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using CloudAdminAPI.DataObjects;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Interfaces;
using PlugInRDP.DataObjects;
using PlugInRDP.Helper;
using PlugInTests;
using Xunit;

namespace PlugInRDP.Tests
{
    public class PlugInRdpTests : IDisposable
    {
        private readonly PlugInTestHost m_Host = new PlugInTestHost();
        private readonly PlugInRdp.PlugInRdp m_PlugIn = new PlugInRdp.PlugInRdp();

        public void Dispose()
        {
            m_Host.Dispose();
        }

        [Fact]
        public void PagesSaveAndReloadTheirProperties()
        {
            Guid gatewayCredentials = m_Host.AddCredentials("gateway account");
            m_Host.PagesGiveBackTheirProperties(m_PlugIn, new Dictionary<Type, object>
            {
                { typeof(RDPConnectionProperties), new RDPConnectionProperties { Port = 3390, ConnectToConsole = true, Compression = true, ReconnectIfConnectionDroped = false,
                    ClientProtocolSpec = RDPConnectionProperties.ClientSpec.ThinClientMode, Authentication = RDPConnectionProperties.AuthenticationLevel.RequireAuth, UseMultiMonitor = true, DisableCredSSP = true, PluginsEnabled = true } },
                { typeof(RDPExperienceProperties), new RDPExperienceProperties { ColorDepth = RDPExperienceProperties.RDPColorDepthTypes._24bit, SmartSizing = false, FontSmoothing = false, ShowContentsWhileDraging = true } },
                { typeof(RDPLocalResourcesProperties), new RDPLocalResourcesProperties { ClipBoard = false, Printer = true, SmartCard = true,
                    KeyboardMode = RDPLocalResourcesProperties.RDPKeyboardMode.ApplyRemote, RemoteAudioRecording = RDPLocalResourcesProperties.RDPRemoteAudioRecording.RecordFromThisComputer } },
                { typeof(RDPStartProgramProperties), new RDPStartProgramProperties { StartProgram = true, ExecutablePath = @"C:\tools\app.exe", StartFolder = @"C:\tools" } },
                { typeof(RDPGatewayProperties), new RDPGatewayProperties { UsageType = RDPGatewayProperties.RDGatewayUsageTypes.UseThese, Servername = "gw.example.org",
                    LogonType = RDGatewayLogonTypes.SmartCard, BypassRDG = true, CredentialsId = gatewayCredentials } },
            });
        }

        [Fact]
        public void MultiEditTakesThePlugAndPlaySetting()
        {
            object merged = new PlugInRDP.Controls.LocalResourcesPropertiesControl().CustomizePropertiesWithMultiEditTags(new RDPLocalResourcesProperties(),
                new RDPLocalResourcesProperties { PlugAndPlayDevices = true }, new List<string> { "RdpPlugAndPlay" });
            Assert.True(((RDPLocalResourcesProperties)merged).PlugAndPlayDevices);
        }

        [Fact]
        public void ClearedPortBoxGivesTheStandardPort()
        {
            PlugInRDP.Controls.ConnectionPropertiesControl page = new PlugInRDP.Controls.ConnectionPropertiesControl();
            m_Host.Form.Controls.Add(page);
            page.Properties = new RDPConnectionProperties { Port = 3390 };
            page.Controls.Find("txtPort", true).Single().Text = string.Empty;
            Assert.Equal(3389, ((RDPConnectionProperties)page.Properties).Port);
        }

        private IClientControl Connect(int port, List<string> events, ConnectionProperties address = null, CredentialsParameter credentials = null,
            RDPLocalResourcesProperties resources = null)
        {
            IClientControl client = m_PlugIn.GetClientControl(ConnectionProtocols.RDP);
            client.OnConnected += () => events.Add("connected");
            client.OnDisconnected += () => events.Add("disconnected");
            m_Host.Form.Controls.Add((System.Windows.Forms.Control)client);
            ConnectionParameter param = new ConnectionParameter
            {
                BaseItem = new BaseItem { ItemId = Guid.NewGuid(), Text = "server" },
                ConnectionProperties = address ?? new ConnectionProperties { Destination = "127.0.0.1" },
                DisplayProperties = new DisplayProperties(),
                Properties = new List<object> { new RDPConnectionProperties { Port = port }, new RDPExperienceProperties(), new RDPGatewayProperties(),
                    resources ?? new RDPLocalResourcesProperties(), new RDPStartProgramProperties() },
            };
            Assert.True(client.Connect(param, credentials));
            return client;
        }

        [Fact]
        public void ConnectionRaisesConnectedThenDisconnectedWhenTheServerCloses()
        {
            TcpListener listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            List<string> events = new List<string>();
            Connect(((IPEndPoint)listener.LocalEndpoint).Port, events);
            PlugInTestHost.WaitFor(() => events.Count > 0);
            Assert.Equal(new[] { "connected" }, events);

            listener.AcceptTcpClient().Close();
            listener.Stop();
            PlugInTestHost.WaitFor(() => events.Count > 1);
            Assert.Equal(new[] { "connected", "disconnected" }, events);
            // A server that ends the session is a normal end: nothing is reported.
            Assert.Empty(PlugInTestHost.Messages.Texts);
        }

        [Fact]
        public void AddressOnlyConnectionWithLocalComputerAccountConnects()
        {
            TcpListener listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            List<string> events = new List<string>();
            CredentialsParameter local = new CredentialsParameter { CredentialsProperties = new CredentialsProperties { Username = "admin", UseLocalComputer = true, AlwaysPromptForPassword = true } };
            IClientControl client = Connect(((IPEndPoint)listener.LocalEndpoint).Port, events, new ConnectionProperties { Destination = null, IpAddress = "127.0.0.1" }, local);
            PlugInTestHost.WaitFor(() => events.Count > 0);
            Assert.Equal(new[] { "connected" }, events);
            client.Disconnect();
            listener.Stop();
        }

        [Fact]
        public void ClipboardOffLeavesTheOtherDevicesRedirected()
        {
            List<string> events = new List<string>();
            IClientControl client = Connect(PlugInTestHost.FreePort(), events, resources: new RDPLocalResourcesProperties { ClipBoard = false });
            PlugInTestHost.WaitFor(() => events.Count > 0);
            AxMSTSCLib.AxMsRdpClientNotSafeForScripting rdp = ((PlugInRDP.Controls.RdpClientControl)client).RdpControl.Controls.OfType<AxMSTSCLib.AxMsRdpClientNotSafeForScripting>().Single();
            Assert.False(rdp.AdvancedSettings6.RedirectClipboard);
            Assert.Equal(0, rdp.AdvancedSettings2.DisableRdpdr);
        }

        [Fact]
        public void RefusedPortReportsItsReason()
        {
            List<string> events = new List<string>();
            Connect(PlugInTestHost.FreePort(), events);
            PlugInTestHost.WaitFor(() => events.Count > 0);
            Assert.Equal(new[] { "disconnected" }, events);
            string message = Assert.Single(PlugInTestHost.Messages.Texts);
            Assert.Contains("127.0.0.1", message);
            Assert.Contains("Disconnect Reason 516.", message);
        }

        [Fact]
        public void RdpFileSettingsAreReadIntoTheConnectionProperties()
        {
            string file = Path.GetTempFileName();
            File.WriteAllLines(file, new[] { "server port:i:3390", "connect to console:i:1", "redirectclipboard:i:0", "redirectprinters:i:1",
                "smart sizing:i:0", "gatewayhostname:s:gw.example.org", "full address:s:ignored" });
            ConnectionParameter param = new ConnectionParameter
            {
                Properties = new List<object> { new RDPConnectionProperties(), new RDPExperienceProperties(), new RDPGatewayProperties(),
                    new RDPLocalResourcesProperties(), new RDPStartProgramProperties() },
            };
            try
            {
                Assert.True(new ReadRdpFile().ReadFile(file, param));
            }
            finally
            {
                File.Delete(file);
            }
            RDPConnectionProperties conn = (RDPConnectionProperties)param.Properties[0];
            Assert.Equal(3390, conn.Port);
            Assert.True(conn.ConnectToConsole);
            Assert.False(((RDPExperienceProperties)param.Properties[1]).SmartSizing);
            Assert.Equal("gw.example.org", ((RDPGatewayProperties)param.Properties[2]).Servername);
            RDPLocalResourcesProperties res = (RDPLocalResourcesProperties)param.Properties[3];
            Assert.False(res.ClipBoard);
            Assert.True(res.Printer);
        }
    }
}
