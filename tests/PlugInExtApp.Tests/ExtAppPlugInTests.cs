using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using CloudAdminAPI.BaseIds;
using CloudAdminAPI.DataObjects;
using CloudAdminCommon.Access;
using CloudAdminCommon.Config;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Interfaces;
using CommonHelper.Helper;
using PlugInExtApp.Controls;
using PlugInExtApp.DataObjects;
using Xunit;

namespace PlugInExtApp.Tests
{
    /// <summary>
    /// External applications in a tab as the host starts them through the plug-in; the plug-in's pages.
    /// </summary>
    public class ExtAppPlugInTests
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
        public void ApplicationConnectsAndDisconnectsWhenItExits()
        {
            PlugInExtApp plugIn = new PlugInExtApp();
            using (Form form = new Form())
            {
                IClientControl client = plugIn.GetClientControl(ConnectionProtocols.ExtApp);
                bool connected = false, disconnected = false;
                client.OnConnected += delegate { connected = true; };
                client.OnDisconnected += delegate { disconnected = true; };
                form.Controls.Add((Control)client);
                form.Show();

                ConnectionParameter connParams = new ConnectionParameter
                {
                    BaseItem = new BaseItem { ItemId = Guid.NewGuid(), Text = "tool" },
                    ConnectionProperties = new ConnectionProperties { Protocol = ConnectionProtocols.ExtApp },
                    Properties = new List<object> { new ExtAppGeneralProperties { Filename = "/bin/sleep", Arguments = "1" } }
                };
                Assert.True(client.Connect(connParams, null));
                Assert.True(connected);
                Assert.False(disconnected);
                // the host finds the control of a process by its id
                Assert.True(plugIn.IsClientControlKnownType((Control)client, ((ExtAppClientControl)client).ExtAppProcess.Id));

                Assert.True(Pump(() => disconnected));
                Assert.True(((ExtAppClientControl)client).ExtAppProcess.HasExited);
            }
        }

        [Fact]
        public void PagesSaveAndReloadTheirProperties()
        {
            ExtAppGeneralProperties app = new ExtAppGeneralProperties { Filename = "/usr/bin/xterm", WorkingDir = "/tmp", Arguments = "-e top", WaitForExit = true, WaitForExitMaximumWait = 30, TryToIntegrateMinimumWait = 2 };
            ExtAppGeneralProperties back = (ExtAppGeneralProperties)Reload(new ExtAppPropertiesControl(), new ExtAppPropertiesControl(), app);
            Assert.Equal(new object[] { "/usr/bin/xterm", "/tmp", "-e top", true, false, 30, 2, 15 },
                new object[] { back.Filename, back.WorkingDir, back.Arguments, back.WaitForExit, back.UseShellExecute, back.WaitForExitMaximumWait, back.TryToIntegrateMinimumWait, back.TryToIntegrateMaximumWait });

            // the connection page offers the application items of the environment
            string dir = Path.Combine(Path.GetTempPath(), "extapp-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            try
            {
                ProfileAccessor.ProfileFilePath = Path.Combine(dir, "Profile.xml");
                EnvironmentAccessor.CustomizedConfigurationFile = Path.Combine(dir, "Environments.xml");
                EnvironmentAccessor.StartCustomEnvironment(Path.Combine(dir, "test.roCCenv"), EnvironmentTypes.XML, "Null");
                Assert.True(DataAccessor.Initialize());
                DataAccessor.SetUserIdByName("tester");
                BaseItem tool = new BaseItem { ItemId = Guid.NewGuid(), ParentItemId = DataAccessor.GetRootItem(NodeTypeIds.FolderApplications).ItemId, NodeTypeId = NodeTypeIds.Application, Text = "Tool" };
                DataAccessor.BaseItemSet(tool);

                ConnectionExtAppProperties conn = new ConnectionExtAppProperties { ExtAppId = tool.ItemId, Port = 8080 };
                ConnectionExtAppProperties connBack = (ConnectionExtAppProperties)Reload(new ConnectionPropertiesControl(), new ConnectionPropertiesControl(), conn);
                Assert.Equal(tool.ItemId, connBack.ExtAppId);
                Assert.Equal(8080, connBack.Port);
            }
            finally
            {
                typeof(EnvironmentAccessor).GetField("m_Custom", BindingFlags.NonPublic | BindingFlags.Static).SetValue(null, null);
                EnvironmentAccessor.CustomizedConfigurationFile = string.Empty;
                ProfileAccessor.ProfileFilePath = string.Empty;
                Directory.Delete(dir, true);
            }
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
