using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;
using CloudAdminAPI.Access;
using CloudAdminAPI.BaseIds;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using CloudAdminCommon.Config;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Helper;
using CloudAdminUI.Dialogs;
using CommonHelper.Helper;
using CommonUIHelper.KeyValue;
using DevComponents.AdvTree;
using DevComponents.DotNetBar;
using DevComponents.DotNetBar.Controls;
using PlugInRDP.DataObjects;
using Xunit;
using BaseItem = CloudAdminAPI.DataObjects.BaseItem;

namespace CloudAdminUI.Tests
{
    public class DialogTests : IDisposable
    {
        private readonly TestEnvironment m_Env = new TestEnvironment();

        public DialogTests()
        {
            m_Env.AddFileEnvironment("Office", null);
            Assert.True(DataAccessor.Initialize());
            // the built-in pages and the RDP plug-in, from the program's folder as the loader takes them
            PlugInAccessor.LoadPlugIns(AppDomain.CurrentDomain.BaseDirectory, new List<string> { "CloudAdminCommon.dll", "PlugInRDP.dll" });
        }

        public void Dispose()
        {
            m_Env.Dispose();
        }

        private static Guid AddConnection(string name)
        {
            BaseItem item = new BaseItem { ItemId = Guid.NewGuid(), ParentItemId = DataAccessor.GetRootItem(NodeTypeIds.FolderConnections).ItemId, NodeTypeId = NodeTypeIds.Connection, Text = name, Description = string.Empty };
            DataAccessor.BaseItemSet(item);
            return item.ItemId;
        }

        /// <summary>
        /// Selects the page registered under the id and returns its control.
        /// </summary>
        private static Control ShowPage(CustomPropertiesDialog dialog, Guid pageId)
        {
            ListBox pages = Ui.Field<ListBox>(dialog, "listBoxPages");
            object found = null;
            foreach (object page in pages.Items)
                if (Ui.Field<INodeRoleProperties>(page, "Role").RolePropertiesId == pageId)
                    found = page;
            Assert.NotNull(found);
            pages.SelectedItem = found;
            return Ui.Field<Panel>(dialog, "panelPage").Controls[0];
        }

        private static T Input<T>(Control page, string name) where T : Control
        {
            return (T)page.Controls.Find(name, true)[0];
        }

        private static T Stored<T>(Guid itemId, Guid pageId)
        {
            return (T)SerializerFunctions.GetObjectFromXmlString(typeof(T), DataAccessor.PropertiesGet(itemId, NodeTypeIds.Connection, pageId));
        }

        [Fact]
        public void PropertiesDialogCreatesANewConnectionWithItsPagesAndEditsItAgain()
        {
            BaseItem item = new BaseItem { ParentItemId = DataAccessor.GetRootItem(NodeTypeIds.FolderConnections).ItemId, NodeTypeId = NodeTypeIds.Connection, Text = "Connection" };
            Guid id = Guid.Empty;
            Ui.Run(() =>
            {
                AdvTree tree = new AdvTree();
                TreeBuilder.CreateRootNodes(DataAccessor.GetRootItems(), tree, null, 16);
                CustomPropertiesDialog dialog = new CustomPropertiesDialog(item, tree);
                Ui.WhenShown<CustomPropertiesDialog>(d =>
                {
                    Input<TextBox>(ShowPage(d, NodeRolePropertyIds.BaseProperties), "Text").Text = "web01";
                    Input<TextBox>(ShowPage(d, NodeRolePropertyIds.ConnectionProperties), "Destination").Text = "web01.example";
                    // the RDP role brings its pages
                    CheckedListBox roles = Input<CheckedListBox>(ShowPage(d, NodeRolePropertyIds.BaseRoles), "Roles");
                    roles.SetItemChecked(roles.Items.IndexOf(NodeRolesAccessor.GetNodeRole(NodeRoleIds.RemoteAccessRDP).Text), true);
                    ShowPage(d, NodeRolePropertyIds.BaseDisplay);
                    Input<TextBox>(ShowPage(d, NodeRolePropertyIds.RDP_Gateway), "textBoxServername").Text = "gw01";
                    Ui.Field<ButtonX>(d, "buttonXOK").PerformClick();
                });
                Assert.Equal(DialogResult.OK, dialog.ShowDialog());
                id = dialog.LastCreatedGuid;
                Assert.NotEqual(Guid.Empty, id);
                Assert.Equal("web01", TreeHelper.GetNodeById(tree.Nodes, id).Text);

                // again: the stored values are shown and a change is stored
                dialog = new CustomPropertiesDialog(DataAccessor.BaseItemGet(id), tree);
                Ui.WhenShown<CustomPropertiesDialog>(d =>
                {
                    Assert.Equal("gw01", Input<TextBox>(ShowPage(d, NodeRolePropertyIds.RDP_Gateway), "textBoxServername").Text);
                    TextBox destination = Input<TextBox>(ShowPage(d, NodeRolePropertyIds.ConnectionProperties), "Destination");
                    Assert.Equal("web01.example", destination.Text);
                    destination.Text = "web02.example";
                    Ui.Field<ButtonX>(d, "buttonXOK").PerformClick();
                });
                Assert.Equal(DialogResult.OK, dialog.ShowDialog());
                Assert.Equal(Guid.Empty, dialog.LastCreatedGuid);
            });
            Assert.Equal("web01", DataAccessor.BaseItemGet(id).Text);
            Assert.Equal("web02.example", StandardItemHelper.GetConnection(id).ConnectionProperties.Destination);
            Assert.Equal(new List<Guid> { NodeRoleIds.RemoteAccessRDP }, DataAccessor.BaseItemRolesGet(id));
            Assert.Equal("gw01", Stored<RDPGatewayProperties>(id, NodeRolePropertyIds.RDP_Gateway).Servername);
        }

        [Fact]
        public void MultiEditChangesOneFieldOnTwoItems()
        {
            List<Guid> ids = new List<Guid> { AddConnection("a"), AddConnection("b") };
            for (int i = 0; i < 2; i++)
            {
                DataAccessor.BaseItemRolesAdd(ids[i], NodeRoleIds.RemoteAccessRDP);
                RDPGatewayProperties gateway = new RDPGatewayProperties { Servername = "old", BypassRDG = i == 0 };
                DataAccessor.PropertiesSet(new CloudAdminAPI.DataObjects.PropertiesItemData { ItemId = ids[i], PropertiesId = NodeRolePropertyIds.RDP_Gateway,
                    XmlData = SerializerFunctions.GetXmlStringForObject(typeof(RDPGatewayProperties), gateway) });
            }
            Ui.Run(() =>
            {
                CustomPropertiesDialog dialog = new CustomPropertiesDialog(ids);
                Ui.WhenShown<CustomPropertiesDialog>(d =>
                {
                    Control page = ShowPage(d, NodeRolePropertyIds.RDP_Gateway);
                    Input<TextBox>(page, "textBoxServername").Text = "gw02";
                    Input<CheckBox>(page, "checkBoxBypass").Checked = false;
                    foreach (Control box in page.Controls.Find("checkBoxX2", true))
                    {
                        Assert.True(box.Visible);
                        Assert.Equal("MultiEdit:RdpGatewayServer", box.Tag);
                        ((CheckBoxX)box).Checked = true;
                    }
                    Ui.Field<ButtonX>(d, "buttonXOK").PerformClick();
                });
                Assert.Equal(DialogResult.OK, dialog.ShowDialog());
            });
            // the ticked field changed on both, the other kept each item's value
            Assert.Equal("gw02", Stored<RDPGatewayProperties>(ids[0], NodeRolePropertyIds.RDP_Gateway).Servername);
            Assert.Equal("gw02", Stored<RDPGatewayProperties>(ids[1], NodeRolePropertyIds.RDP_Gateway).Servername);
            Assert.True(Stored<RDPGatewayProperties>(ids[0], NodeRolePropertyIds.RDP_Gateway).BypassRDG);
        }

        [Fact]
        public void SecurityGroupDeniesAnItemToAUserOutsideIt()
        {
            Guid server = AddConnection("server");
            Ui.Run(() =>
            {
                SecurityGroupsAdministration dialog = new SecurityGroupsAdministration();
                dialog.Show();
                Answer(Ui.Field<ButtonX>(dialog, "buttonXAddGroup"), "Ops");
                Answer(Ui.Field<ButtonX>(dialog, "buttonXAddInternalUser"), "alice");
                ComboBoxEx items = Ui.Field<ComboBoxEx>(dialog, "comboBoxExItem");
                foreach (object entry in items.Items)
                    if (entry.ToString().Trim() == "server")
                        items.SelectedItem = entry;
                CheckedListBox rights = Ui.Field<CheckedListBox>(dialog, "checkedListBoxRights");
                for (int i = 0; i < rights.Items.Count; i++)
                    if (rights.Items[i].ToString() == SecurityTypesAccessor.SecurityTypeGet(NodeTypeIds.Connection, "_Read_").ResourceText)
                        rights.SetItemChecked(i, true);
                dialog.Close();
            });
            ConfigDataAccessor.PermissionsSettings = new PermissionsSettings { ActivatePermissions = true };
            DataAccessor.SetUserIdByName("bob");
            Assert.False(DataAccessor.SecurityItemIsAllowedForIdent(server, "_Read_"));
            DataAccessor.SetUserIdByName("alice");
            Assert.True(DataAccessor.SecurityItemIsAllowedForIdent(server, "_Read_"));
            Assert.False(DataAccessor.SecurityItemIsAllowedForIdent(server, "_Delete_"));
        }

        /// <summary>
        /// Clicks the button and enters the text into the prompt it opens.
        /// </summary>
        private static void Answer(ButtonX button, string text)
        {
            Ui.WhenShown(form => form.Controls.ContainsKey("textBoxValue"), form =>
            {
                form.Controls["textBoxValue"].Text = text;
                ((Button)form.Controls["buttonXOK"]).PerformClick();
            });
            button.PerformClick();
        }
    }
}
