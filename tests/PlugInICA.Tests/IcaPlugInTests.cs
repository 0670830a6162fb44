using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using System.Windows.Forms;
using CloudAdminAPI.DataObjects;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Interfaces;
using CommonHelper.Helper;
using PlugInICA.Controls;
using PlugInICA.DataObjects;
using Xunit;

namespace PlugInICA.Tests
{
    /// <summary>
    /// ICA sessions as the host opens them through the plug-in, against a local listener; the plug-in's pages.
    /// </summary>
    public class IcaPlugInTests
    {
        private static bool Pump(Func<bool> done)
        {
            Stopwatch watch = Stopwatch.StartNew();
            while (!done() && watch.ElapsedMilliseconds < 15000)
            {
                Application.DoEvents();
                Thread.Sleep(10);
            }
            return done();
        }

        [Fact]
        public void SessionConnectsAndEndsWhenTheServerCloses()
        {
            TcpListener server = new TcpListener(IPAddress.Loopback, 0);
            server.Start();
            int port = ((IPEndPoint)server.LocalEndpoint).Port;
            using (Form form = new Form())
            {
                IClientControl client = new PlugInICA().GetClientControl(ConnectionProtocols.ICA);
                bool connected = false, disconnected = false;
                client.OnConnected += delegate { connected = true; };
                client.OnDisconnected += delegate { disconnected = true; };
                form.Controls.Add((Control)client);
                form.Show();

                ConnectionParameter connParams = new ConnectionParameter
                {
                    BaseItem = new BaseItem { ItemId = Guid.NewGuid(), Text = "farm" },
                    ConnectionProperties = new ConnectionProperties { Protocol = ConnectionProtocols.ICA, Destination = "127.0.0.1" },
                    DisplayProperties = new DisplayProperties(),
                    Properties = new List<object> { new ICAConnectionProperties { Port = port.ToString() }, new ICAResourcesProperties { Audio = ICAAudioTypes.Low } }
                };
                Assert.True(client.Connect(connParams, null));
                TcpClient session = server.AcceptTcpClient();
                Assert.True(Pump(() => connected));
                Assert.False(disconnected);

                WFICALib.ICAClient ica = ((ICAClientControl)client).Client;
                Assert.Equal("EncRC5-128", ica.GetPropValue("EncryptionLevelSession"));
                Assert.Equal("2", ica.GetPropValue("AudioBandwidthLimit"));

                session.Close();
                Assert.True(Pump(() => disconnected));
            }
            server.Stop();
        }

        [Fact]
        public void PagesSaveAndReloadTheirProperties()
        {
            ICAConnectionProperties conn = new ICAConnectionProperties { Port = "2598", Encryption = ICAEncryptionTypes._56Bit, ColorDepth = ICAColorDepthTypes._256Colors, Compression = true, SmartSizing = false };
            Assert.Equal(conn, Reload(new ConnectionPropertiesControl(), new ConnectionPropertiesControl(), conn));

            ICAResourcesProperties res = new ICAResourcesProperties { Audio = ICAAudioTypes.High, Printer = true, COMPort = true };
            ICAResourcesProperties back = (ICAResourcesProperties)Reload(new ResourcesPropertiesControl(), new ResourcesPropertiesControl(), res);
            Assert.Equal(new object[] { ICAAudioTypes.High, false, true, false, true },
                new object[] { back.Audio, back.LocalDrives, back.Printer, back.LPTPort, back.COMPort });
        }

        /// <summary>
        /// Shows props in one page, stores what it returns as the host does (XML) and shows that in a second page.
        /// </summary>
        private static object Reload(CloudAdminAPI.Interfaces.IPropertiesControl first, CloudAdminAPI.Interfaces.IPropertiesControl second, object props)
        {
            first.Properties = props;
            string xml = SerializerFunctions.GetXmlStringForObject(props.GetType(), first.Properties);
            second.Properties = SerializerFunctions.GetObjectFromXmlString(props.GetType(), xml);
            return second.Properties;
        }
    }
}
