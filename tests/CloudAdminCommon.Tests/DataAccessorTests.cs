using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using BaseIds = CloudAdminAPI.BaseIds;
using CloudAdminAPI.Access;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Interfaces;
using CloudAdminAPI.Security;
using CloudAdminCommon.Access;
using CloudAdminCommon.Config;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Helper;
using CloudAdminCommon.User;
using CloudAdminDataAccess;
using CommonHelper.Helper;
using CommonHelper.License;
using Xunit;

namespace CloudAdminCommon.Tests
{
    /// <summary>
    /// The data layer facade, login, licence and exports on file environments in a temporary
    /// folder.
    /// </summary>
    public class DataAccessorTests : IDisposable
    {
        private readonly string m_Dir = Path.Combine(Path.GetTempPath(), "cac-data-" + Guid.NewGuid().ToString("N"));

        public DataAccessorTests()
        {
            Directory.CreateDirectory(m_Dir);
            ProfileAccessor.ProfileFilePath = Path.Combine(m_Dir, "Profile.xml");
            EnvironmentAccessor.CustomizedConfigurationFile = Path.Combine(m_Dir, "Environments.xml");
        }

        public void Dispose()
        {
            typeof(EnvironmentAccessor).GetField("m_Custom", BindingFlags.NonPublic | BindingFlags.Static).SetValue(null, null);
            DataAccessor.Offline = false;
            ConfigDataAccessor.RunInSilentMode = false;
            ConfigDataAccessor.SilentModeOutputFile = string.Empty;
            EnvironmentAccessor.CustomizedConfigurationFile = string.Empty;
            ProfileAccessor.ProfileFilePath = string.Empty;
            Directory.Delete(m_Dir, true);
        }

        private string OpenFile(string name, string protection, XmlDataStruct data)
        {
            string file = Path.Combine(m_Dir, name);
            if (data != null)
                SettingsHelper.SaveDataToSettings(null, data, new SettingsData() { SchemeVersion = 2 }, false, file);
            EnvironmentAccessor.StartCustomEnvironment(file, EnvironmentTypes.XML, protection);
            Assert.True(DataAccessor.Initialize());
            DataAccessor.SetUserIdByName("tester");
            return file;
        }

        private static BaseItem NewItem(Guid parent, Guid nodeType, string text)
        {
            BaseItem item = new BaseItem() { ItemId = Guid.NewGuid(), ParentItemId = parent, NodeTypeId = nodeType, Text = text };
            DataAccessor.BaseItemSet(item);
            return item;
        }

        private static void SetDestination(Guid itemId, string destination)
        {
            DataAccessor.PropertiesSet(new PropertiesItemData()
            {
                ItemId = itemId,
                PropertiesId = BaseIds.NodeRolePropertyIds.ConnectionProperties,
                XmlData = SerializerFunctions.GetXmlStringForObject(typeof(ConnectionProperties), new ConnectionProperties() { Destination = destination })
            });
        }

        [Fact]
        public void NewFileEnvironmentGetsItsRootFolders()
        {
            string file = OpenFile("new.roCCenv", "Null", null);

            Assert.True(File.Exists(file));
            Assert.Equal(4, DataAccessor.GetRootItems().Count);
            Assert.Equal(BaseIds.NodeTypeIds.FolderConnections, DataAccessor.GetRootItem(BaseIds.NodeTypeIds.FolderConnections).NodeTypeId);
            Exception ex = null;
            int version = 0;
            Assert.Equal(VersionCheck.Valid, DataAccessor.CheckDataSourceAndVersion(ref ex, ref version));
        }

        [Fact]
        public void EnvironmentPasswordOpensTheFileOnlyWhenRight()
        {
            string file = Path.Combine(m_Dir, "secret.roCCenv");
            new FileDataAccessor(file, "right");
            EnvironmentAccessor.StartCustomEnvironment(file, EnvironmentTypes.XML, string.Empty);
            Assert.Equal(EnvironmentProtectionTypes.EnvironmentPassword, EnvironmentAccessor.CurrentEnvironment.EnvironmentProtection);

            Assert.True(DataAccessor.Initialize());
            Assert.False(DataAccessor.InitializeWithPassword("wrong"));
            Assert.True(DataAccessor.InitializeWithPassword("right"));
            Assert.Equal(4, DataAccessor.GetRootItems().Count);

            // the login checks the password against the check value stored with the protection,
            // as the program does when the protection mode changes
            prileno.vSIT2.vSecureIT2.InitializeWithPwd("right");
            InternalSettings settings = ConfigDataAccessor.InternalSettings;
            settings.ProtectionInfo = Convert.ToBase64String(prileno.vSIT2.vSecureIT2.SetClearTextPassword("MyPwdCheck"));
            ConfigDataAccessor.InternalSettings = settings;
            Assert.Equal(DialogResult.None, UserLogin.Login(null, EnvironmentProtectionTypes.EnvironmentPassword, string.Empty, "wrong", false, 0, null, null, false));
            Assert.Equal(DialogResult.OK, UserLogin.Login(null, EnvironmentProtectionTypes.EnvironmentPassword, string.Empty, "right", false, 0, null, null, false));
        }

        [Fact]
        public void ItemsCreatedCopiedMovedAndDeletedAreReadBackAfterReopen()
        {
            OpenFile("items.roCCenv", "Null", null);
            Guid root = DataAccessor.GetRootItem(BaseIds.NodeTypeIds.FolderConnections).ItemId;
            BaseItem folderA = NewItem(root, BaseIds.NodeTypeIds.FolderConnections, "A");
            BaseItem folderB = NewItem(root, BaseIds.NodeTypeIds.FolderConnections, "B");
            BaseItem server = NewItem(folderA.ItemId, BaseIds.NodeTypeIds.Connection, "server");
            SetDestination(server.ItemId, "srv.example");
            BaseItem gone = NewItem(folderA.ItemId, BaseIds.NodeTypeIds.Connection, "gone");

            IBaseItem copy = DataAccessor.ItemCopy(server, folderB.ItemId);
            BaseItem moved = (BaseItem)server.Clone();
            moved.ParentItemId = folderB.ItemId;
            DataAccessor.StartTransaction();
            DataAccessor.BaseItemSet(moved);
            Assert.True(DataAccessor.BaseItemRemoveList(new List<Guid>() { gone.ItemId }, null));
            DataAccessor.EndTransaction(true);

            Assert.True(DataAccessor.Initialize());
            Assert.Empty(DataAccessor.BaseItemGetChilds(folderA.ItemId));
            List<IBaseItem> inB = DataAccessor.BaseItemGetChilds(folderB.ItemId);
            Assert.Equal(2, inB.Count);
            Assert.Contains(inB, cp => cp.ItemId == copy.ItemId && cp.Text == "server");
            Assert.Null(DataAccessor.BaseItemGet(gone.ItemId));
            ConnectionProperties props = (ConnectionProperties)SerializerFunctions.GetObjectFromXmlString(typeof(ConnectionProperties),
                DataAccessor.PropertiesGet(copy.ItemId, BaseIds.NodeTypeIds.Connection, BaseIds.NodeRolePropertyIds.ConnectionProperties));
            Assert.Equal("srv.example", props.Destination);
        }

        [Fact]
        public void ConnectionInheritingItsCredentialsConnectsWithThoseOfTheNearestFolderThatHasThem()
        {
            OpenFile("inherit.roCCenv", "Null", null);
            Guid root = DataAccessor.GetRootItem(BaseIds.NodeTypeIds.FolderConnections).ItemId;
            BaseItem outer = NewItem(root, BaseIds.NodeTypeIds.FolderConnections, "outer");
            BaseItem inner = NewItem(outer.ItemId, BaseIds.NodeTypeIds.FolderConnections, "inner");
            BaseItem server = NewItem(inner.ItemId, BaseIds.NodeTypeIds.Connection, "server");
            Guid credentialsId = Guid.NewGuid();
            DataAccessor.PropertiesSet(new PropertiesItemData() { ItemId = outer.ItemId, PropertiesId = BaseIds.NodeRolePropertyIds.CredAssignment,
                XmlData = SerializerFunctions.GetXmlStringForObject(typeof(AssignedCredentialsProperties), new AssignedCredentialsProperties() { CredentialsId = credentialsId }) });
            foreach (BaseItem item in new[] { inner, server })
                DataAccessor.PropertiesUsageSet(new PropertiesItemUsage() { ItemId = item.ItemId, UserId = DataAccessor.UserId,
                    PropertiesId = BaseIds.NodeRolePropertyIds.CredAssignment, UsageType = PropertiesUsageTypes.Inherit });

            Assert.Equal(credentialsId, StandardItemHelper.GetConnection(server.ItemId).ConnectionCredentialsProperties.CredentialsId);
        }

        [Fact]
        public void ChangeMadeOfflineIsReplayedOnReconnect()
        {
            string file = OpenFile("offline.roCCenv", "Null", null);
            Guid root = DataAccessor.GetRootItem(BaseIds.NodeTypeIds.FolderConnections).ItemId;

            DataAccessor.SwitchToOffline();
            Assert.True(DataAccessor.Offline);
            BaseItem server = NewItem(root, BaseIds.NodeTypeIds.Connection, "made offline");
            SetDestination(server.ItemId, "offline.example");
            DataAccessor.SaveOfflineChanges();
            // the environment file does not have it yet
            Assert.Null(new FileDataAccessor(file).BaseItemGet(server.ItemId, Guid.Empty));

            Assert.True(DataAccessor.TryReconnectFromOffline());
            Assert.False(DataAccessor.Offline);
            DataAccessor.SaveOfflineChanges();

            Assert.True(DataAccessor.Initialize());
            Assert.Equal("made offline", DataAccessor.BaseItemGet(server.ItemId).Text);
            ConnectionProperties props = (ConnectionProperties)SerializerFunctions.GetObjectFromXmlString(typeof(ConnectionProperties),
                DataAccessor.PropertiesGet(server.ItemId, BaseIds.NodeTypeIds.Connection, BaseIds.NodeRolePropertyIds.ConnectionProperties));
            Assert.Equal("offline.example", props.Destination);
        }

        [Fact]
        public void LicenceIsRefusedWithoutAValidLicence()
        {
            OpenFile("licence.roCCenv", "Null", null);
            string fake = Path.Combine(m_Dir, "licence.xml");
            File.WriteAllText(fake, "<License><LicenseInfo><Company>x</Company><Version>1</Version><CreateDate>01.01.2015</CreateDate><CreatedBy>x</CreatedBy></LicenseInfo><LicenseHash>AAAA</LicenseHash></License>");

            Assert.False(LicenseHelper.ImportNewLicenseFromFile(fake, true));
            Assert.Equal(string.Empty, ConfigDataAccessor.LicenseText);
            LicenseClass license = ConfigDataAccessor.License;
            Assert.Equal(ProductType.Expired, license.ProdLicType);
            Assert.True(license.IsTimeBombed);
            Assert.True(ConfigDataAccessor.ReleaseDate > license.MaintenanceEnd);
        }

        [Fact]
        public void TimeBombExpiresAfterItsDaysAndWhenTheClockGoesBack()
        {
            DateTime installed = new DateTime(2020, 1, 1);
            LicenseClass trial = new LicenseClass("c", "", "1", installed, "", ProductType.Trial, new string[] { }, 30, DateTime.MaxValue, true, new List<string>());
            TimeBomb bomb = new TimeBomb(installed.Ticks, installed.AddDays(5).Ticks);

            Assert.False(ConfigDataAccessor.CheckForExpiredLicense(bomb, installed.AddDays(10), trial));
            Assert.True(ConfigDataAccessor.CheckForExpiredLicense(bomb, installed.AddDays(31), trial));
            Assert.True(ConfigDataAccessor.CheckForExpiredLicense(bomb, installed.AddDays(2), trial));
        }

        [Fact]
        public void LicencePastItsExpiryDateIsMarkedExpiredAndFailsTheMaintenanceCheck()
        {
            DateTime installed = new DateTime(2020, 1, 1);
            LicenseClass standard = new LicenseClass("c", "", "1", installed, "", ProductType.Standard, new string[] { }, int.MaxValue, installed.AddYears(1), false, new List<string>());
            standard.MaintenanceEnd = installed.AddYears(1);
            TimeBomb bomb = new TimeBomb(installed.Ticks, installed.Ticks);

            Assert.False(ConfigDataAccessor.CheckForExpiredLicense(bomb, installed.AddMonths(6), standard));
            Assert.Equal(ProductType.Standard, standard.ProdLicType);
            Assert.True(ConfigDataAccessor.CheckForExpiredLicense(bomb, installed.AddYears(2), standard));
            Assert.Equal(ProductType.Expired, standard.ProdLicType);
            Assert.True(ConfigDataAccessor.ReleaseDate > standard.MaintenanceEnd);
        }

        [Fact]
        public void LogExportKeepsTheDateRange()
        {
            XmlDataStruct data = new XmlDataStruct();
            foreach (int day in new[] { 1, 10, 20 })
                data.Logs.Add(new LogItem()
                {
                    LogId = Guid.NewGuid(), LogType = LogTypes.Logbook, Timestamp = new DateTime(2021, 3, day), ItemName = "srv", Username = "u",
                    Details = SerializerFunctions.GetXmlStringForObject(typeof(LogbookDetails), new LogbookDetails() { Details = "day " + day })
                });
            OpenFile("logs.roCCenv", "Null", data);
            string file = Path.Combine(m_Dir, "logs.csv");

            Assert.Equal(1, LogHelper.Export(file, LogTypes.Logbook, new DateTime(2021, 3, 5), new DateTime(2021, 3, 15)));
            string[] lines = File.ReadAllLines(file);
            Assert.Equal(2, lines.Length);
            Assert.Equal("2021-03-10T00:00:00;srv;u;;day 10", lines[1]);
        }

        [Fact]
        public void SilentRunWritesMessagesToTheOutputFileAndAsksNothing()
        {
            string output = Path.Combine(m_Dir, "silent.txt");
            ConfigDataAccessor.RunInSilentMode = true;
            ConfigDataAccessor.SilentModeOutputFile = output;
            MessageHandler handler = new MessageHandler();

            handler.AddMessage(null, MessageTypes.Warning, "sync", "folder missing");
            DevComponents.DotNetBar.eTaskDialogResult result = handler.AddMessage(null, MessageTypes.Question, "delete?", "details", false, DevComponents.DotNetBar.eTaskDialogButton.Yes | DevComponents.DotNetBar.eTaskDialogButton.No);

            Assert.NotEqual(DevComponents.DotNetBar.eTaskDialogResult.Yes, result);
            string text = File.ReadAllText(output);
            Assert.Contains("folder missing", text);
            Assert.Contains("delete?", text);
            Assert.Equal(2, handler.GetAllMessages().Count);
        }

        [Fact]
        public void SecurityGroupsOfAFileEnvironmentSurviveARefresh()
        {
            XmlDataStruct data = new XmlDataStruct();
            data.SecurityGroups.Add(new SecurityGroup() { GroupId = Guid.NewGuid(), Groupname = "Admins" });
            OpenFile("groups.roCCenv", "Null", data);
            DataAccessor.SecurityGroupGetAll();

            DataAccessor.ClearCache();
            Assert.Equal("Admins", Assert.Single(DataAccessor.SecurityGroupGetAll()).Groupname);
        }
    }
}
