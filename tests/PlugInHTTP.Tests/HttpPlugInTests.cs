using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using CloudAdminAPI.DataObjects;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Interfaces;
using CommonHelper.Helper;
using Gecko;
using PlugInHttp.DataObjects;
using Xunit;

namespace PlugInHTTP.Tests
{
    /// <summary>
    /// Web pages in a tab, on the Gecko engine, as the host opens them through the plug-in; its pages.
    /// </summary>
    public class HttpPlugInTests
    {
        private static int FreePort()
        {
            TcpListener listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            int port = ((IPEndPoint)listener.LocalEndpoint).Port;
            listener.Stop();
            return port;
        }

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

        /// <summary>
        /// Opens url in an HTTP client control of the plug-in; connected: raised OnConnected.
        /// </summary>
        private static IClientControl Open(string url, Form form, Func<GeckoWebBrowser, bool> done, out bool connected)
        {
            IClientControl client = new PlugInHttp.PlugInHttp().GetClientControl(ConnectionProtocols.HTTP);
            bool raised = false;
            client.OnConnected += delegate { raised = true; };
            form.Controls.Add((Control)client);
            form.Show();
            ConnectionParameter connParams = new ConnectionParameter
            {
                BaseItem = new BaseItem { ItemId = Guid.NewGuid(), Text = "page" },
                ConnectionProperties = new ConnectionProperties { Protocol = ConnectionProtocols.HTTP, Url = url },
                DisplayProperties = new DisplayProperties(),
                Properties = new List<object> { new HttpConnectionProperties { UseStandardBrowser = false, BrowserType = BrowserTypes.GeckoFx } }
            };
            Assert.True(client.Connect(connParams, null));
            GeckoWebBrowser browser = ((Control)client).Controls.OfType<GeckoWebBrowser>().Single();
            Assert.True(Pump(() => raised && done(browser)));
            connected = raised;
            return client;
        }

        [Fact]
        public void PageOnLocalServerShowsItsTitleAndConnects()
        {
            int port = FreePort();
            string url = "http://127.0.0.1:" + port + "/start";
            using (HttpListener server = new HttpListener())
            using (Form form = new Form())
            {
                server.Prefixes.Add("http://127.0.0.1:" + port + "/");
                server.Start();
                server.BeginGetContext(ar =>
                {
                    HttpListenerContext context = server.EndGetContext(ar);
                    byte[] page = Encoding.UTF8.GetBytes("<html><head><title>Server status</title></head><body><p>All services run.</p></body></html>");
                    context.Response.ContentType = "text/html; charset=utf-8";
                    context.Response.OutputStream.Write(page, 0, page.Length);
                    context.Response.Close();
                }, null);

                bool connected;
                IClientControl client = Open(url, form, b => b.DocumentTitle == "Server status", out connected);
                GeckoWebBrowser browser = ((Control)client).Controls.OfType<GeckoWebBrowser>().Single();

                Assert.True(connected);
                Assert.Contains("All services run.", browser.DocumentText);
                // the address field of the toolbar shows the page
                Assert.Equal(url, client.AdministrationToolbarMenuItems.OfType<ToolStripTextBox>().Single().Text);
            }
        }

        [Fact]
        public void UnreachableAddressShowsTheError()
        {
            string url = "http://127.0.0.1:" + FreePort() + "/";
            using (Form form = new Form())
            {
                bool connected;
                IClientControl client = Open(url, form, b => b.DocumentTitle == "Problem loading page", out connected);
                GeckoWebBrowser browser = ((Control)client).Controls.OfType<GeckoWebBrowser>().Single();

                Assert.False(string.IsNullOrEmpty(browser.DocumentText));
                Assert.Equal(new Uri(url), browser.Url);
            }
        }

        [Fact]
        public void PagesSaveAndReloadTheirProperties()
        {
            HttpConnectionProperties conn = new HttpConnectionProperties { Url = "https://intranet/", UseStandardBrowser = false, BrowserType = BrowserTypes.IE, IgnoreSecurityCertGecko = true };
            PlugInHttp.Controls.ConnectionPropertiesControl page = new PlugInHttp.Controls.ConnectionPropertiesControl();
            Assert.Equal(conn, Reload(page, new PlugInHttp.Controls.ConnectionPropertiesControl(), conn));
            // the browser list shows the engine by name
            Assert.Equal("Internet Explorer", page.Controls[0].Controls.OfType<ComboBox>().Single().Text);

            HttpSettings settings = new HttpSettings { StandardBrowser = BrowserTypes.IE };
            Assert.Equal(settings, Reload(new PlugInHttp.Settings.HttpSettingsControl(), new PlugInHttp.Settings.HttpSettingsControl(), settings));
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
