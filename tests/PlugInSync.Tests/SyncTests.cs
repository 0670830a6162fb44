using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Helper;
using CommonHelper.Helper;
using PlugInSync.DataObjects;
using PlugInTests;
using Xunit;
using ImageIds = CloudAdminAPI.BaseIds.ImageIds;
using NodeRolePropertyIds = CloudAdminAPI.BaseIds.NodeRolePropertyIds;
using NodeTypeIds = CloudAdminAPI.BaseIds.NodeTypeIds;

namespace PlugInSync.Tests
{
    public class SyncTests : IDisposable, IClassFixture<DirectoryHost>
    {
        private readonly DirectoryHost m_Directory;
        private readonly PlugInTestHost m_Host = new PlugInTestHost();
        private readonly Guid m_Folder = Guid.NewGuid();
        private readonly string m_Csv = Path.Combine(Path.GetTempPath(), "sync-" + Guid.NewGuid().ToString("N") + ".csv");

        public SyncTests(DirectoryHost directory)
        {
            m_Directory = directory;
            PlugInAccessor.LoadPlugIns(AppDomain.CurrentDomain.BaseDirectory, new List<string> { "PlugInSync.dll" });
            // the command line's silent sync runs so
            ConfigDataAccessor.RunInSilentMode = true;
            IBaseItem root = DataAccessor.GetRootItem(NodeTypeIds.FolderConnections);
            DataAccessor.BaseItemSet(new BaseItem { ItemId = m_Folder, ParentItemId = root.ItemId, NodeTypeId = NodeTypeIds.FolderConnections, Text = "synced" });
        }

        public void Dispose()
        {
            ConfigDataAccessor.RunInSilentMode = false;
            File.Delete(m_Csv);
            m_Host.Dispose();
        }

        private void SetProperties(Guid propertiesId, object props)
        {
            DataAccessor.PropertiesSet(new PropertiesItemData { ItemId = m_Folder, PropertiesId = propertiesId, XmlData = SerializerFunctions.GetXmlStringForObject(props.GetType(), props) });
        }

        private List<IBaseItem> Childs(Guid id)
        {
            return DataAccessor.BaseItemGetChilds(id);
        }

        private IBaseItem Child(Guid id, string text)
        {
            return Childs(id).Single(i => i.Text == text);
        }

        private static string Destination(IBaseItem item)
        {
            return StandardItemHelper.GetConnection(item.ItemId).ConnectionProperties.Destination;
        }

        private int SyncCsv(SyncOptions.SyncDeleteOptions deleteOption, params string[] lines)
        {
            File.WriteAllLines(m_Csv, new[] { "ConnectionName;ConnectionDestination;ConnectionDescription;ConnectionProtocol;FolderName" }.Concat(lines));
            SetProperties(NodeRolePropertyIds.Sync_Folder_Csv, new CsvProperties { SourceFile = m_Csv, DeleteOption = deleteOption });
            return PlugInAccessor.SyncSilent(m_Folder, "CSV");
        }

        [Fact]
        public void CsvSyncCreatesUpdatesAndDeletesConnectionsAsTheFileSays()
        {
            Assert.Equal(1, SyncCsv(SyncOptions.SyncDeleteOptions.Delete, "web;web.example.org;front;HTTP;", "db;10.0.0.5;database;RDP;Linux\\Data", "old;old.example.org;;SSH;"));
            Assert.Equal(new[] { "Linux", "old", "web" }, Childs(m_Folder).Select(i => i.Text).OrderBy(t => t));
            IBaseItem db = Child(Child(Child(m_Folder, "Linux").ItemId, "Data").ItemId, "db");
            Assert.Equal("10.0.0.5", Destination(db));
            Assert.Equal(ConnectionProtocols.RDP, StandardItemHelper.GetConnection(db.ItemId).Protocol);

            Assert.Equal(1, SyncCsv(SyncOptions.SyncDeleteOptions.Delete, "web;web2.example.org;front end;HTTP;", "db;10.0.0.5;database;RDP;Linux\\Data"));
            Assert.Equal(new[] { "Linux", "web" }, Childs(m_Folder).Select(i => i.Text).OrderBy(t => t));
            IBaseItem web = Child(m_Folder, "web");
            Assert.Equal("web2.example.org", Destination(web));
            Assert.Equal("front end", web.Description);
        }

        [Fact]
        public void CsvSyncMarksConnectionsMissingFromTheFileWhenTheOptionSaysSo()
        {
            Assert.Equal(1, SyncCsv(SyncOptions.SyncDeleteOptions.ShowDeleteIcon, "web;web.example.org;;HTTP;", "old;old.example.org;;SSH;"));
            Assert.Equal(1, SyncCsv(SyncOptions.SyncDeleteOptions.ShowDeleteIcon, "web;web.example.org;;HTTP;"));
            Assert.Equal(ImageIds.DeletedServer, Child(m_Folder, "old").ImageId);
            Assert.NotEqual(ImageIds.DeletedServer, Child(m_Folder, "web").ImageId);
        }

        [Fact]
        public void SilentSyncReturnsItsExitCodes()
        {
            Assert.Equal(-71, PlugInAccessor.SyncSilent(m_Folder, "AD"));
            Assert.Equal(-71, PlugInAccessor.SyncSilent(m_Folder, "CSV"));
            SetProperties(NodeRolePropertyIds.Sync_Folder_Csv, new CsvProperties { SourceFile = m_Csv });
            Assert.Equal(-100, PlugInAccessor.SyncSilent(m_Folder, "CSV"));
            Assert.Equal(-1, new PlugInSync().SyncSilent("VM", m_Folder));
        }

        [Fact]
        public void AdSyncCreatesAConnectionPerComputerUnderTheBasePath()
        {
            SetProperties(NodeRolePropertyIds.Sync_Folder_ActiveDirectory, new ActiveDirectoryProperties
            {
                OU = m_Directory.BaseDn, NameMapping = ActiveDirectoryProperties.SyncNameMapping.NameFQDN, SyncDeactivatedObjects = false,
            });
            Assert.Equal(1, PlugInAccessor.SyncSilent(m_Folder, "AD"));

            Assert.Equal(new[] { "APP1", "Web" }, Childs(m_Folder).Select(i => i.Text).OrderBy(t => t));
            IBaseItem app1 = Child(m_Folder, "APP1");
            Assert.Equal("app1.corp.test", Destination(app1));
            Assert.Equal("application server", app1.Description);
            Assert.Equal(string.Join("-", DirectoryHost.App1Sid), app1.ExternalId);
            Assert.Equal("web1.corp.test", Destination(Child(Child(m_Folder, "Web").ItemId, "WEB1")));
        }

        [Fact]
        public void AdSyncGivesComputersOfOneDomainTheirOwnExternalIds()
        {
            SetProperties(NodeRolePropertyIds.Sync_Folder_ActiveDirectory, new ActiveDirectoryProperties { OU = "OU=Lab,DC=" + m_Directory.Domain });
            Assert.Equal(1, PlugInAccessor.SyncSilent(m_Folder, "AD"));
            Assert.NotEqual(Child(m_Folder, "LAB1").ExternalId, Child(m_Folder, "LAB2").ExternalId);
        }

        [Fact]
        public void AdSourcePageGivesBackWhatItShows()
        {
            Guid credentials = m_Host.AddCredentials("directory account");
            Control page = (Control)typeof(PlugInSync).Assembly.CreateInstance("PlugInSync.Controls.ActiveDirectorySync");
            m_Host.Form.Controls.Add(page);
            ((CloudAdminCommon.Interfaces.INodeRolePropertiesBaseItemAccess)page).BaseItem = DataAccessor.BaseItemGet(m_Folder);
            ActiveDirectoryProperties props = new ActiveDirectoryProperties
            {
                OU = m_Directory.BaseDn, ExcludeOU = "OU=Web," + m_Directory.BaseDn + "||OU=Old," + m_Directory.BaseDn, CredentialsId = credentials,
                DeleteOption = SyncOptions.SyncDeleteOptions.ShowDeleteIcon, CompareField = ActiveDirectoryProperties.SyncField.Name,
                NameMapping = ActiveDirectoryProperties.SyncNameMapping.FQDNFQDN, FlatSync = true, SyncDeactivatedObjects = false,
            };
            ((IPropertiesControl)page).Properties = props;
            Assert.Equal(props, ((IPropertiesControl)page).Properties);
        }
    }
}
