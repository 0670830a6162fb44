using System;
using System.Collections.Generic;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using CloudAdminAPI.Access;
using CloudAdminAPI.Interfaces;
using CloudAdminAPI.Security;
using CloudAdminCommon.Access;
using CloudAdminCommon.Security;
using DevComponents.DotNetBar;
using DevComponents.DotNetBar.Controls;

namespace CloudAdminUI.Dialogs
{
    /// <summary>
    /// The security groups of the environment: their members (domain, internal and local accounts)
    /// and the rights each group holds, globally (the SecurityIdents) or on one item (the rights
    /// its node type registered). Every change is stored at once. Details lists all assignments of
    /// a group.
    /// </summary>
    public class SecurityGroupsAdministration : Office2007Form
    {
        private ListViewEx listViewExGroups;
        private ButtonX buttonXAddGroup;
        private ButtonX buttonXRename;
        private ButtonX buttonXDeleteGroup;
        private ButtonX buttonXDetails;
        private ListViewEx listViewExUsers;
        private ButtonX buttonXAddADUser;
        private ButtonX buttonXAddInternalUser;
        private ButtonX buttonXAddLocalAccount;
        private ButtonX buttonXDeleteUser;
        private ComboBoxEx comboBoxExItem;
        private CheckedListBox checkedListBoxRights;
        private ButtonX buttonXClose;
        private bool m_Updating;

        public SecurityGroupsAdministration()
        {
            InitializeComponent();
            Text = Properties.Resources.DialogSecurityGroups_Title;
            listViewExGroups.Columns.Add(Properties.Resources.DialogSecurityGroups_ColumnName, 150);
            listViewExGroups.Columns.Add(Properties.Resources.DialogSecurityGroups_ColumnDescription, 200);
            listViewExUsers.Columns.Add(Properties.Resources.DialogSecurityGroups_ColumnName, 330);
            buttonXAddGroup.Text = Properties.Resources.DialogSecurityGroups_ButtonAddSecurityGroup;
            buttonXRename.Text = Properties.Resources.DialogSecurityGroups_ButtonRename;
            buttonXDeleteGroup.Text = Properties.Resources.UserAdministration_Delete;
            buttonXDetails.Text = Properties.Resources.DialogSecurityGroups_ButtonDetails;
            buttonXAddADUser.Text = Properties.Resources.DialogSecurityGroups_ButtonAddADUser;
            buttonXAddInternalUser.Text = Properties.Resources.DialogSecurityGroups_ButtonAddInternalUsername;
            buttonXAddLocalAccount.Text = Properties.Resources.DialogSecurityGroups_ButtonAddLocalAccount;
            buttonXDeleteUser.Text = Properties.Resources.UserAdministration_Delete;
            buttonXClose.Text = CloudAdminResources.Resources.ButtonClose;
            // the global rights first, then the items
            comboBoxExItem.Items.Add(new ItemEntry(null, EnvironmentAccessor.CurrentEnvironment == null ? string.Empty : EnvironmentAccessor.CurrentEnvironment.EnvironmentName));
            AddItems(Guid.Empty, string.Empty);
            comboBoxExItem.SelectedIndex = 0;
            LoadGroups();
        }

        /// <summary>
        /// An entry of the item list; a null item stands for the global rights.
        /// </summary>
        private class ItemEntry
        {
            public readonly IBaseItem Item;
            private readonly string m_Text;

            public ItemEntry(IBaseItem item, string text)
            {
                Item = item;
                m_Text = text;
            }

            public override string ToString()
            {
                return m_Text;
            }
        }

        private void InitializeComponent()
        {
            listViewExGroups = new ListViewEx { Location = new Point(12, 12), Size = new Size(360, 180), View = View.Details, FullRowSelect = true, HideSelection = false, MultiSelect = false, LabelEdit = true };
            buttonXAddGroup = new ButtonX { Location = new Point(12, 198), Size = new Size(140, 23) };
            buttonXRename = new ButtonX { Location = new Point(158, 198), Size = new Size(70, 23) };
            buttonXDeleteGroup = new ButtonX { Location = new Point(234, 198), Size = new Size(66, 23) };
            buttonXDetails = new ButtonX { Location = new Point(306, 198), Size = new Size(66, 23) };
            listViewExUsers = new ListViewEx { Location = new Point(12, 232), Size = new Size(360, 150), View = View.Details, FullRowSelect = true, HideSelection = false };
            buttonXAddADUser = new ButtonX { Location = new Point(12, 388), Size = new Size(360, 23) };
            buttonXAddInternalUser = new ButtonX { Location = new Point(12, 415), Size = new Size(177, 23) };
            buttonXAddLocalAccount = new ButtonX { Location = new Point(195, 415), Size = new Size(177, 23) };
            buttonXDeleteUser = new ButtonX { Location = new Point(12, 442), Size = new Size(100, 23) };
            comboBoxExItem = new ComboBoxEx { Location = new Point(384, 12), Size = new Size(300, 21), DropDownStyle = ComboBoxStyle.DropDownList };
            checkedListBoxRights = new CheckedListBox { Location = new Point(384, 40), Size = new Size(300, 398), CheckOnClick = true, IntegralHeight = false };
            buttonXClose = new ButtonX { Location = new Point(609, 442), Size = new Size(75, 23), DialogResult = DialogResult.Cancel };

            listViewExGroups.SelectedIndexChanged += delegate { LoadGroupDetails(); };
            listViewExGroups.AfterLabelEdit += listViewExGroups_AfterLabelEdit;
            buttonXAddGroup.Click += buttonXAddGroup_Click;
            buttonXRename.Click += delegate { if (SelectedGroup != null) listViewExGroups.SelectedItems[0].BeginEdit(); };
            buttonXDeleteGroup.Click += buttonXDeleteGroup_Click;
            buttonXDetails.Click += buttonXDetails_Click;
            buttonXAddADUser.Click += delegate { AddUser(SecurityGroupUserTypes.ActiveDirectory, buttonXAddADUser.Text); };
            buttonXAddInternalUser.Click += delegate { AddUser(SecurityGroupUserTypes.InternalUsername, buttonXAddInternalUser.Text); };
            buttonXAddLocalAccount.Click += delegate { AddUser(SecurityGroupUserTypes.LocalAccount, buttonXAddLocalAccount.Text); };
            buttonXDeleteUser.Click += buttonXDeleteUser_Click;
            comboBoxExItem.SelectedIndexChanged += delegate { LoadRights(); };
            checkedListBoxRights.ItemCheck += checkedListBoxRights_ItemCheck;

            Controls.AddRange(new Control[] { listViewExGroups, buttonXAddGroup, buttonXRename, buttonXDeleteGroup, buttonXDetails, listViewExUsers,
                buttonXAddADUser, buttonXAddInternalUser, buttonXAddLocalAccount, buttonXDeleteUser, comboBoxExItem, checkedListBoxRights, buttonXClose });
            CancelButton = buttonXClose;
            ClientSize = new Size(696, 477);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
        }

        private void AddItems(Guid parentId, string indent)
        {
            foreach (IBaseItem item in DataAccessor.BaseItemGetChilds(parentId))
            {
                comboBoxExItem.Items.Add(new ItemEntry(item, indent + item.Text));
                AddItems(item.ItemId, indent + "    ");
            }
        }

        private SecurityGroup SelectedGroup
        {
            get { return listViewExGroups.SelectedItems.Count == 0 ? null : (SecurityGroup)listViewExGroups.SelectedItems[0].Tag; }
        }

        private Guid SelectedItemId
        {
            get
            {
                ItemEntry entry = (ItemEntry)comboBoxExItem.SelectedItem;
                return entry == null || entry.Item == null ? Guid.Empty : entry.Item.ItemId;
            }
        }

        private void LoadGroups()
        {
            Guid selected = SelectedGroup == null ? Guid.Empty : SelectedGroup.GroupId;
            List<SecurityGroup> groups = new List<SecurityGroup>(DataAccessor.SecurityGroupGetAll());
            groups.Sort();
            listViewExGroups.Items.Clear();
            foreach (SecurityGroup group in groups)
            {
                ListViewItem lvi = listViewExGroups.Items.Add(group.Groupname);
                lvi.SubItems.Add(group.Description);
                lvi.Tag = group;
                lvi.Selected = group.GroupId == selected;
            }
            LoadGroupDetails();
        }

        private void LoadGroupDetails()
        {
            SecurityGroup group = SelectedGroup;
            listViewExUsers.Items.Clear();
            if (group != null && group.GroupUsers != null)
            {
                foreach (SecurityGroupUsers user in group.GroupUsers)
                    listViewExUsers.Items.Add(string.IsNullOrEmpty(user.Domain) ? user.Username : user.Domain + "\\" + user.Username).Tag = user;
            }
            foreach (Control c in new Control[] { buttonXRename, buttonXDetails, buttonXAddADUser, buttonXAddInternalUser, buttonXAddLocalAccount, buttonXDeleteUser, checkedListBoxRights })
                c.Enabled = group != null;
            buttonXDeleteGroup.Enabled = group != null && !group.BuiltInGroup && group.GroupId != SecurityGroup.AdminGroupId;
            LoadRights();
        }

        /// <summary>
        /// The rights of the item's node type (the global ones: the SecurityIdents), ticked where
        /// the selected group holds them.
        /// </summary>
        private void LoadRights()
        {
            m_Updating = true;
            checkedListBoxRights.Items.Clear();
            SecurityGroup group = SelectedGroup;
            if (group != null)
            {
                List<string> held = DataAccessor.SecurityAssignmentsGroupItemGet(group.GroupId, SelectedItemId) ?? new List<string>();
                ItemEntry entry = (ItemEntry)comboBoxExItem.SelectedItem;
                if (entry == null || entry.Item == null)
                {
                    foreach (FieldInfo field in typeof(SecurityIdents).GetFields(BindingFlags.Public | BindingFlags.Static))
                        checkedListBoxRights.Items.Add(new RightEntry((string)field.GetValue(null), field.Name), held.Contains((string)field.GetValue(null)));
                }
                else
                {
                    List<ItemSecurityType> types = SecurityTypesAccessor.SecurityTypesGet(entry.Item.NodeTypeId);
                    types.Sort();
                    foreach (ItemSecurityType type in types)
                        checkedListBoxRights.Items.Add(new RightEntry(type.SecurityIdent, type.ResourceText), held.Contains(type.SecurityIdent));
                }
            }
            m_Updating = false;
        }

        private class RightEntry
        {
            public readonly string Ident;
            private readonly string m_Text;

            public RightEntry(string ident, string text)
            {
                Ident = ident;
                m_Text = text;
            }

            public override string ToString()
            {
                return m_Text;
            }
        }

        private void checkedListBoxRights_ItemCheck(object sender, ItemCheckEventArgs e)
        {
            if (m_Updating)
                return;
            SecurityGroup group = SelectedGroup;
            List<string> idents = new List<string>();
            for (int i = 0; i < checkedListBoxRights.Items.Count; i++)
            {
                bool isChecked = i == e.Index ? e.NewValue == CheckState.Checked : checkedListBoxRights.GetItemChecked(i);
                if (isChecked)
                    idents.Add(((RightEntry)checkedListBoxRights.Items[i]).Ident);
            }
            DataAccessor.SecurityIdentsOfGroupSet(new SecurityGroupAssignments { GroupId = group.GroupId, GroupName = group.Groupname, ItemId = SelectedItemId, SecurityIdents = idents });
        }

        private void buttonXAddGroup_Click(object sender, EventArgs e)
        {
            string name = Prompt(buttonXAddGroup.Text, string.Empty);
            if (string.IsNullOrEmpty(name) || !CheckGroupName(name, null))
                return;
            SecurityGroup group = new SecurityGroup { GroupId = Guid.NewGuid(), Groupname = name, Description = string.Empty, GroupUsers = new List<SecurityGroupUsers>() };
            DataAccessor.SecurityGroupSet(group);
            LoadGroups();
            foreach (ListViewItem lvi in listViewExGroups.Items)
                lvi.Selected = lvi.Tag == group;
        }

        private bool CheckGroupName(string name, SecurityGroup except)
        {
            if (!DataAccessor.SecurityGroupGetAll().Exists(cp => cp != except && string.Equals(cp.Groupname, name, StringComparison.OrdinalIgnoreCase)))
                return true;
            TaskDialog.Show(this, new TaskDialogInfo(ProgramName.Fullname, eTaskDialogIcon.Exclamation, Text, string.Format(Properties.Resources.DialogSecurityGroups_GroupNameAlreadyExists, name), eTaskDialogButton.Ok));
            return false;
        }

        private void listViewExGroups_AfterLabelEdit(object sender, LabelEditEventArgs e)
        {
            SecurityGroup group = (SecurityGroup)listViewExGroups.Items[e.Item].Tag;
            if (string.IsNullOrEmpty(e.Label) || e.Label.Trim().Length == 0 || !CheckGroupName(e.Label.Trim(), group))
            {
                e.CancelEdit = true;
                return;
            }
            group.Groupname = e.Label.Trim();
            DataAccessor.SecurityGroupSet(group);
        }

        private void buttonXDeleteGroup_Click(object sender, EventArgs e)
        {
            SecurityGroup group = SelectedGroup;
            if (TaskDialog.Show(this, new TaskDialogInfo(ProgramName.Fullname, eTaskDialogIcon.Exclamation, Text, string.Format(Properties.Resources.DialogSecurityGroups_DeleteGroup, group.Groupname), eTaskDialogButton.Yes | eTaskDialogButton.No)) != eTaskDialogResult.Yes)
                return;
            DataAccessor.SecurityGroupRemove(group.GroupId);
            LoadGroups();
        }

        /// <summary>
        /// A domain account is entered as DOMAIN\user, a local account belongs to this computer.
        /// </summary>
        private void AddUser(SecurityGroupUserTypes type, string title)
        {
            SecurityGroup group = SelectedGroup;
            string name = Prompt(title.TrimEnd('.'), string.Empty);
            if (string.IsNullOrEmpty(name))
                return;
            SecurityGroupUsers user = new SecurityGroupUsers { Id = Guid.NewGuid(), GroupId = group.GroupId, UserType = type, Username = name };
            int slash = name.IndexOf('\\');
            if (type == SecurityGroupUserTypes.LocalAccount)
                user.Domain = Environment.MachineName;
            else if (type == SecurityGroupUserTypes.ActiveDirectory && slash > 0)
            {
                user.Domain = name.Substring(0, slash);
                user.Username = name.Substring(slash + 1);
            }
            if (group.GroupUsers != null && group.GroupUsers.Contains(user))
                return;
            DataAccessor.SecurityGroupUsersAdd(user);
            LoadGroupDetails();
        }

        /// <summary>
        /// The administrators group keeps at least one member.
        /// </summary>
        private void buttonXDeleteUser_Click(object sender, EventArgs e)
        {
            SecurityGroup group = SelectedGroup;
            if (listViewExUsers.SelectedItems.Count == 0)
                return;
            if (group.GroupId == SecurityGroup.AdminGroupId && group.GroupUsers.Count <= listViewExUsers.SelectedItems.Count)
            {
                TaskDialog.Show(this, new TaskDialogInfo(ProgramName.Fullname, eTaskDialogIcon.Exclamation, Text, Properties.Resources.DialogSecurityGroups_DeleteLastGroupUser, eTaskDialogButton.Ok));
                return;
            }
            foreach (ListViewItem lvi in listViewExUsers.SelectedItems)
            {
                if (TaskDialog.Show(this, new TaskDialogInfo(ProgramName.Fullname, eTaskDialogIcon.Exclamation, Text, string.Format(Properties.Resources.DialogSecurityGroups_DeleteGroupUser, lvi.Text), eTaskDialogButton.Yes | eTaskDialogButton.No)) == eTaskDialogResult.Yes)
                    DataAccessor.SecurityGroupUsersRemove((SecurityGroupUsers)lvi.Tag);
            }
            LoadGroupDetails();
        }

        /// <summary>
        /// Every assignment of the group: the rights (Action) and where they hold (Description).
        /// </summary>
        private void buttonXDetails_Click(object sender, EventArgs e)
        {
            SecurityGroup group = SelectedGroup;
            using (Form form = new Form { Text = Properties.Resources.DialogSecurityGroupAssignments_Title + " - " + group.Groupname, ClientSize = new Size(560, 320), StartPosition = FormStartPosition.CenterParent, ShowInTaskbar = false, MinimizeBox = false })
            {
                ListViewEx list = new ListViewEx { Dock = DockStyle.Fill, View = View.Details, FullRowSelect = true };
                list.Columns.Add(Properties.Resources.DialogSecurityGroupAssignments_ColumnAction, 280);
                list.Columns.Add(Properties.Resources.DialogSecurityGroupAssignments_ColumnDescription, 260);
                foreach (ItemEntry entry in comboBoxExItem.Items)
                {
                    Guid itemId = entry.Item == null ? Guid.Empty : entry.Item.ItemId;
                    List<string> idents = DataAccessor.SecurityAssignmentsGroupItemGet(group.GroupId, itemId);
                    if (idents != null && idents.Count > 0)
                        list.Items.Add(string.Join(", ", idents.ToArray())).SubItems.Add(entry.ToString().Trim());
                }
                form.Controls.Add(list);
                form.ShowDialog(this);
            }
        }

        /// <summary>
        /// Asks for one line of text; null when cancelled.
        /// </summary>
        private string Prompt(string title, string value)
        {
            using (Form form = new Form { Text = title, ClientSize = new Size(320, 70), FormBorderStyle = FormBorderStyle.FixedDialog, StartPosition = FormStartPosition.CenterParent, ShowInTaskbar = false, MinimizeBox = false, MaximizeBox = false })
            {
                TextBox textBox = new TextBox { Name = "textBoxValue", Location = new Point(12, 12), Size = new Size(296, 20), Text = value };
                ButtonX ok = new ButtonX { Name = "buttonXOK", Text = "OK", Location = new Point(152, 40), Size = new Size(75, 23), DialogResult = DialogResult.OK };
                ButtonX cancel = new ButtonX { Text = CloudAdminResources.Resources.ButtonCancel, Location = new Point(233, 40), Size = new Size(75, 23), DialogResult = DialogResult.Cancel };
                form.Controls.AddRange(new Control[] { textBox, ok, cancel });
                form.AcceptButton = ok;
                form.CancelButton = cancel;
                return form.ShowDialog(this) == DialogResult.OK ? textBox.Text.Trim() : null;
            }
        }
    }
}
