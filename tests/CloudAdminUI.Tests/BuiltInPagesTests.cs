using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;
using CloudAdminAPI.Access;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Helper;
using CloudAdminCommon.PlugIns;
using CloudAdminUI.Dialogs;
using CloudAdminUI.DockControls;
using CommonHelper.Helper;
using Xunit;
using BaseIds = CloudAdminAPI.BaseIds;
using BaseItem = CloudAdminAPI.DataObjects.BaseItem;

namespace CloudAdminUI.Tests
{
    /// <summary>
    /// The built-in pages of CloudAdminCommon.dll in the properties dialog: new items and the settings.
    /// </summary>
    public class BuiltInPagesTests : IDisposable
    {
        private readonly TestEnvironment m_Env = new TestEnvironment();

        public BuiltInPagesTests()
        {
            m_Env.AddFileEnvironment("Pages", null);
            Assert.True(DataAccessor.Initialize());
            PlugInAccessor.LoadPlugIns(Path.GetDirectoryName(typeof(PlugInCommon).Assembly.Location), new List<string> { "CloudAdminCommon.dll" });
        }

        public void Dispose()
        {
            m_Env.Dispose();
        }

        /// <summary>
        /// Opens the page in the shown dialog, as a click in its page list does, and types the values
        /// into the inputs of that name.
        /// </summary>
        private static void Edit(CustomPropertiesDialog dialog, Guid pageId, params string[] nameValues)
        {
            ListBox pages = Ui.Field<ListBox>(dialog, "listBoxPages");
            foreach (object page in pages.Items)
                if (Ui.Field<INodeRoleProperties>(page, "Role").RolePropertiesId == pageId)
                    pages.SelectedItem = page;
            Panel panel = Ui.Field<Panel>(dialog, "panelPage");
            for (int i = 0; i < nameValues.Length; i += 2)
            {
                Control input = panel.Controls.Find(nameValues[i], true)[0];
                if (input is CheckBox)
                    ((CheckBox)input).Checked = bool.Parse(nameValues[i + 1]);
                else
                    input.Text = nameValues[i + 1];
            }
        }

        /// <summary>
        /// A new item as the main window's New menu makes it, named and filled in on its pages, then OK.
        /// </summary>
        private static IBaseItem Create(Guid parentId, Guid nodeTypeId, string name, Guid pageId, params string[] nameValues)
        {
            BaseItem item = new BaseItem { ParentItemId = parentId, NodeTypeId = nodeTypeId, Text = NodeTypesAccessor.GetNodeType(nodeTypeId).Text };
            CustomPropertiesDialog dialog = new CustomPropertiesDialog(item, null);
            dialog.Show();
            Edit(dialog, BaseIds.NodeRolePropertyIds.BaseProperties, "Text", name);
            if (pageId != Guid.Empty)
                Edit(dialog, pageId, nameValues);
            Assert.True(dialog.Save(true, false));
            return DataAccessor.BaseItemGet(item.ItemId);
        }

        [Fact]
        public void NewCredentialApplicationFolderAndConnectionAreCreatedThroughTheirPages()
        {
            Ui.Run(() =>
            {
                IBaseItem credential = Create(DataAccessor.GetRootItem(BaseIds.NodeTypeIds.FolderCredentials).ItemId, BaseIds.NodeTypeIds.Credential, "admin",
                    BaseIds.NodeRolePropertyIds.CredentialProperties, "Username", "administrator", "Password", "secret");
                IBaseItem application = Create(DataAccessor.GetRootItem(BaseIds.NodeTypeIds.FolderApplications).ItemId, BaseIds.NodeTypeIds.Application, "putty",
                    BaseIds.NodeRolePropertyIds.ExtAppProperties, "Filename", "putty.exe", "WaitForExit", "true");
                IBaseItem folder = Create(DataAccessor.GetRootItem(BaseIds.NodeTypeIds.FolderConnections).ItemId, BaseIds.NodeTypeIds.FolderConnections, "Servers", Guid.Empty);
                BaseItem connection = new BaseItem { ParentItemId = folder.ItemId, NodeTypeId = BaseIds.NodeTypeIds.Connection, Text = "Connection" };
                CustomPropertiesDialog dialog = new CustomPropertiesDialog(connection, null);
                dialog.Show();
                Edit(dialog, BaseIds.NodeRolePropertyIds.BaseProperties, "Text", "web01");
                Edit(dialog, BaseIds.NodeRolePropertyIds.ConnectionProperties, "Protocol", "VNC", "Destination", "web01.corp", "PreStartAppId", "putty");
                Edit(dialog, BaseIds.NodeRolePropertyIds.CredAssignment, "CredentialsId", "admin");
                Assert.True(dialog.Save(true, false));

                Assert.Equal(new[] { "web01" }, DataAccessor.BaseItemGetChilds(folder.ItemId).ConvertAll(i => i.Text));
                ConnectionParameter read = StandardItemHelper.GetConnection(connection.ItemId);
                Assert.Equal(CloudAdminAPI.DataObjects.ConnectionProtocols.VNC, read.Protocol);
                Assert.Equal("web01.corp", read.ConnectionProperties.Destination);
                Assert.Equal(application.ItemId, read.ConnectionProperties.PreStartAppId);
                Assert.Equal(credential.ItemId, read.CredentialsParameter.BaseItem.ItemId);
                Assert.Equal("administrator", read.CredentialsParameter.CredentialsProperties.Username);
                Assert.Equal("secret", prileno.vSIT2.vSecureIT2.GetClearTextPassword(read.CredentialsParameter.CredentialsProperties.Password));
                ExtAppProperties app = (ExtAppProperties)SerializerFunctions.GetObjectFromXmlString(typeof(ExtAppProperties),
                    DataAccessor.PropertiesGet(application.ItemId, BaseIds.NodeTypeIds.Application, BaseIds.NodeRolePropertyIds.ExtAppProperties));
                Assert.Equal("putty.exe", app.Filename);
                Assert.True(app.WaitForExit);
            });
        }

        [Fact]
        public void SettingsSavedOnTheSettingsDialogsPagesAreReadByConfigDataAccessorAndTheProfile()
        {
            Ui.Run(() =>
            {
                BaseItem settings = new BaseItem { ItemId = ConfigDataAccessor.SettingsId, NodeTypeId = BaseIds.NodeTypeIds.Settings, Text = "Settings" };
                CustomPropertiesDialog dialog = new CustomPropertiesDialog(settings, null, true);
                dialog.Show();
                Edit(dialog, BaseIds.NodeRolePropertyIds.UserSettings_Layout, "HideLiveSearch", "true", "ToolbarPositionTab", "Bottom");
                Edit(dialog, BaseIds.NodeRolePropertyIds.EnvironmentSettings_Logs, "RetentionPeriod", "30");
                Edit(dialog, BaseIds.NodeRolePropertyIds.ProfileSettings_Common, "ImageSize", "24");
                Assert.True(dialog.Save(true, false));

                Assert.True(ConfigDataAccessor.LayoutSettings.HideLiveSearch);
                Assert.Equal(ToolbarPosition.Bottom, ConfigDataAccessor.LayoutSettings.ToolbarPositionTab);
                Assert.Equal(30, ConfigDataAccessor.LogSettings.RetentionPeriod);
                ProfileAccessor.ProfileFilePath = ProfileAccessor.ProfileFilePath;
                Assert.Equal(24, ProfileAccessor.Profile.ImageSize);
            });
        }

        [Fact]
        public void ChangeLogWindowListsCreatedRenamedMovedCopiedEditedAndDeletedItemsAndAChangedSetting()
        {
            Ui.Run(() =>
            {
                Guid root = DataAccessor.GetRootItem(BaseIds.NodeTypeIds.FolderConnections).ItemId;
                IBaseItem folder = Create(root, BaseIds.NodeTypeIds.FolderConnections, "Servers", Guid.Empty);
                IBaseItem connection = Create(root, BaseIds.NodeTypeIds.Connection, "web01", BaseIds.NodeRolePropertyIds.ConnectionProperties, "Destination", "web01.corp");
                // renamed in the tree and moved by cut and paste: the main window changes the stored item itself
                connection.Text = "web02";
                DataAccessor.BaseItemSet(connection);
                ((BaseItem)connection).ParentItemId = folder.ItemId;
                DataAccessor.BaseItemSet(connection);
                DataAccessor.ItemCopy(connection, root);
                CustomPropertiesDialog dialog = new CustomPropertiesDialog(connection, null);
                dialog.Show();
                Edit(dialog, BaseIds.NodeRolePropertyIds.ConnectionProperties, "Destination", "web02.corp");
                Assert.True(dialog.Save(true, false));
                Assert.True(DataAccessor.BaseItemRemoveList(new List<Guid> { connection.ItemId }, null));
                dialog = new CustomPropertiesDialog(new BaseItem { ItemId = ConfigDataAccessor.SettingsId, NodeTypeId = BaseIds.NodeTypeIds.Settings, Text = "Settings" }, null, true);
                dialog.Show();
                Edit(dialog, BaseIds.NodeRolePropertyIds.EnvironmentSettings_Logs, "RetentionPeriod", "30");
                Assert.True(dialog.Save(true, false));

                ChangeLogControl log = new ChangeLogControl();
                Form form = new Form();
                form.Controls.Add(log);
                form.Show();
                List<string> rows = new List<string>();
                foreach (DataGridViewRow row in Ui.Field<DataGridView>(log, "dataGridView1").Rows)
                    rows.Add(row.Cells["Detail0"].Value + "|" + row.Cells["Detail1"].Value + "|" + row.Cells["Detail2"].Value);
                Assert.Contains("Servers|Item Created|", rows);
                Assert.Contains("web02|Item Changed Standard|Text: web01 -> web02", rows);
                Assert.Contains("web02|Item Moved|Connections -> Servers", rows);
                Assert.Contains("web02|Item Copied|Servers -> Connections", rows);
                Assert.Contains("web02|Item Changed Standard|Destination: web01.corp -> web02.corp", rows);
                Assert.Contains("web02|Item Deleted|", rows);
                Assert.Contains("Logs|Settings Changed Standard|RetentionPeriod: 0 -> 30", rows);
                form.Close();
            });
        }
    }
}
