/*
 * Shows every console user in a list grouped by account type, and lets a user with the admin right
 * delete users or reset the password of internal users. The constructor builds the controls,
 * replaces their texts with localized ones, then loads the users. LoadData stores the admin right
 * in m_UserAdmin and fills the list. The selection handler reads that flag to decide which buttons
 * are enabled. Each item's Tag carries the user Id that the delete and reset handlers pass to
 * DataAccessor, and after a delete the list is rebuilt.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using CloudAdminCommon.Access;
using CloudAdminAPI.Security;
using DevComponents.DotNetBar;
using CloudAdminUI.Properties;
using System.Drawing;
using CloudAdminCommon.Helper;
using CloudAdminCommon.Security;

namespace CloudAdminUI.Dialogs
{
    public class UsersAdministrationDialog : Office2007Form
    {
        private System.ComponentModel.IContainer components;
        private ButtonX buttonXClose;
        private DevComponents.DotNetBar.Controls.ListViewEx listViewExUsers;
        private System.Windows.Forms.ColumnHeader columnHeaderUsername;
        private ButtonX buttonXDelete;
        private ButtonX buttonXResetPassword;
        private System.Windows.Forms.Label labelInfo;
        /// <summary>
        /// True when the current identity holds the user-accounts admin right; set in LoadData
        /// before the selection handler reads it to enable Delete and Reset password.
        /// </summary>
        private bool m_UserAdmin;

        #region Disposing
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #endregion

        #region Designer

        private void InitializeComponent()
        {
            System.Windows.Forms.ListViewGroup listViewGroup1 = new System.Windows.Forms.ListViewGroup("DomainAccount", System.Windows.Forms.HorizontalAlignment.Left);
            System.Windows.Forms.ListViewGroup listViewGroup2 = new System.Windows.Forms.ListViewGroup("Internal User", System.Windows.Forms.HorizontalAlignment.Left);
            System.Windows.Forms.ListViewGroup listViewGroup3 = new System.Windows.Forms.ListViewGroup("Local Account", System.Windows.Forms.HorizontalAlignment.Left);
            this.buttonXClose = new DevComponents.DotNetBar.ButtonX();
            this.listViewExUsers = new DevComponents.DotNetBar.Controls.ListViewEx();
            this.columnHeaderUsername = new System.Windows.Forms.ColumnHeader();
            this.buttonXDelete = new DevComponents.DotNetBar.ButtonX();
            this.buttonXResetPassword = new DevComponents.DotNetBar.ButtonX();
            this.labelInfo = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // buttonXClose
            // 
            this.buttonXClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonXClose.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground;
            this.buttonXClose.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.buttonXClose.Location = new System.Drawing.Point(506, 277);
            this.buttonXClose.Name = "buttonXClose";
            this.buttonXClose.Size = new System.Drawing.Size(75, 23);
            this.buttonXClose.TabIndex = 1;
            this.buttonXClose.Text = "Close";
            this.buttonXClose.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            // 
            // listViewExUsers
            // 
            this.listViewExUsers.Border.Class = "ListViewBorder";
            this.listViewExUsers.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.listViewExUsers.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.columnHeaderUsername});
            this.listViewExUsers.FullRowSelect = true;
            listViewGroup1.Header = "DomainAccount";
            listViewGroup1.Name = "listViewGroupDomainAccount";
            listViewGroup2.Header = "Internal User";
            listViewGroup2.Name = "listViewGroupInternalUser";
            listViewGroup3.Header = "Local Account";
            listViewGroup3.Name = "listViewGroupLocalAccount";
            this.listViewExUsers.Groups.AddRange(new System.Windows.Forms.ListViewGroup[] {
            listViewGroup1,
            listViewGroup2,
            listViewGroup3});
            this.listViewExUsers.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
            this.listViewExUsers.Location = new System.Drawing.Point(12, 32);
            this.listViewExUsers.Name = "listViewExUsers";
            this.listViewExUsers.Size = new System.Drawing.Size(569, 237);
            this.listViewExUsers.TabIndex = 2;
            this.listViewExUsers.UseCompatibleStateImageBehavior = false;
            this.listViewExUsers.View = System.Windows.Forms.View.Details;
            this.listViewExUsers.SelectedIndexChanged += new System.EventHandler(this.listViewExUsers_SelectedIndexChanged);
            // 
            // columnHeaderUsername
            // 
            this.columnHeaderUsername.Text = "Username";
            this.columnHeaderUsername.Width = 300;
            // 
            // buttonXDelete
            // 
            this.buttonXDelete.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonXDelete.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground;
            this.buttonXDelete.Location = new System.Drawing.Point(12, 277);
            this.buttonXDelete.Name = "buttonXDelete";
            this.buttonXDelete.Size = new System.Drawing.Size(100, 23);
            this.buttonXDelete.TabIndex = 3;
            this.buttonXDelete.Text = "Delete...";
            this.buttonXDelete.Click += new System.EventHandler(this.buttonXDelete_Click);
            this.buttonXDelete.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            // 
            // buttonXResetPassword
            // 
            this.buttonXResetPassword.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonXResetPassword.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground;
            this.buttonXResetPassword.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.buttonXResetPassword.Location = new System.Drawing.Point(118, 277);
            this.buttonXResetPassword.Name = "buttonXResetPassword";
            this.buttonXResetPassword.Size = new System.Drawing.Size(150, 23);
            this.buttonXResetPassword.TabIndex = 4;
            this.buttonXResetPassword.Text = "Reset password";
            this.buttonXResetPassword.Click += new System.EventHandler(this.buttonXResetPassword_Click);
            this.buttonXResetPassword.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            // 
            // labelInfo
            // 
            this.labelInfo.AutoSize = true;
            this.labelInfo.Location = new System.Drawing.Point(12, 9);
            this.labelInfo.Name = "labelInfo";
            this.labelInfo.Size = new System.Drawing.Size(76, 13);
            this.labelInfo.TabIndex = 5;
            this.labelInfo.Text = "List of all users";
            // 
            // UsersAdministrationDialog
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.buttonXClose;
            this.ClientSize = new System.Drawing.Size(593, 310);
            this.Controls.Add(this.labelInfo);
            this.Controls.Add(this.buttonXResetPassword);
            this.Controls.Add(this.buttonXDelete);
            this.Controls.Add(this.listViewExUsers);
            this.Controls.Add(this.buttonXClose);
            this.HelpButton = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "UsersAdministrationDialog";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "User Administration";
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion

        
        #region Custom

        public UsersAdministrationDialog()
        {
            // Controls must exist before LocalizeControls rewrites their texts and before LoadData
            // places items into groups by index.
            InitializeComponent();

            LocalizeControls();

            LoadData();

            HelpButtonClicked += UsersAdministrationDialog_HelpButtonClicked;
            HelpRequested += UsersAdministrationDialog_HelpRequested;
        }

        private void UsersAdministrationDialog_HelpRequested(object sender, HelpEventArgs hlpevent)
        {
            // Forwards F1 help to the help-button handler; the null event args make it skip the
            // Cancel step.
            UsersAdministrationDialog_HelpButtonClicked(null, null);
        }

        private void UsersAdministrationDialog_HelpButtonClicked(object sender, CancelEventArgs e)
        {
            // Cancelling keeps the form from entering its default context-help mode after the
            // topic opens.
            if (e != null)
                e.Cancel = true;

            HelpFileCaller.OpenHelpTopic(HelpTopicIds.UserAdministrationDialog);
        }

        private void LocalizeControls()
        {
            Icon = CloudAdminResources.Icons.users2;

            Text = Properties.Resources.UserAdministration_Title;
            columnHeaderUsername.Text = Properties.Resources.UserAdministration_Column_Username;

            buttonXClose.Text = CloudAdminResources.Resources.ButtonClose;

            // Groups are addressed by position, so this order (domain, internal, local) must match
            // the designer order and the indexes used in LoadData and the selection handler.
            listViewExUsers.Groups[0].Header = Properties.Resources.UserAdministration_Group_WindowsAccount;
            listViewExUsers.Groups[1].Header = Properties.Resources.UserAdministration_Group_InternalUser;
            listViewExUsers.Groups[2].Header = Properties.Resources.UserAdministration_Group_LocalAccount;

            buttonXDelete.Text = Properties.Resources.UserAdministration_Delete;
            buttonXResetPassword.Text = Properties.Resources.UserAdministration_ResetPassword;
            labelInfo.Text = Properties.Resources.UserAdministration_Info;
        }

        private void LoadData()
        {
            m_UserAdmin = DataAccessor.SecurityItemIsAllowedForIdent(SecurityIdents.UserAccountsAdmin);

            List<ConsoleUser> list = DataAccessor.ConsoleUserGetAll();

            //Load users
            listViewExUsers.Items.Clear();
            // A null list is treated as offline: the list stays empty and the selection handler
            // disables both buttons.
            if (list == null)  // "offline" event
            {
                listViewExUsers_SelectedIndexChanged(null, null);
                return;
            }
            foreach (ConsoleUser u in list)
            {
                ListViewItem listItem = new ListViewItem();
                listItem.Text = u.Username;
                // For example, username "admin" with domain "corp" shows as admin@corp; a user
                // without a domain shows the bare name.
                if (!String.IsNullOrEmpty(u.Domain))
                    listItem.Text += "@" + u.Domain;
                listItem.Tag = u;

                // A user whose type matches none of these three is added without a group.
                if (u.UserType == SecurityUserTypes.ActiveDirectory)
                    listItem.Group = listViewExUsers.Groups[0];
                else if (u.UserType == SecurityUserTypes.InternalUsername)
                    listItem.Group = listViewExUsers.Groups[1];
                else if (u.UserType == SecurityUserTypes.LocalAccount)
                    listItem.Group = listViewExUsers.Groups[2];

                // This replaces the Tag set above, so the item ends up holding the user's Id,
                // which delete and reset unbox as a Guid.
                listItem.Tag = u.Id;
                listViewExUsers.Items.Add(listItem);
            }

            // The rebuilt list has no selection, so this call disables both buttons until the user
            // picks an item.
            listViewExUsers_SelectedIndexChanged(null, null);
        }

        #endregion

        private void listViewExUsers_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (listViewExUsers.SelectedItems.Count < 1)
            {
                buttonXResetPassword.Enabled = false;
                buttonXDelete.Enabled = false;
            }
            else
            {
                // Only internal users (group 1) can have their password reset, and only while the
                // admin right is held and the accessor is online.
                if (listViewExUsers.SelectedItems[0].Group == listViewExUsers.Groups[1])
                {
                    //InternalUser
                    buttonXResetPassword.Enabled = m_UserAdmin && !DataAccessor.Offline;
                }
                else
                {
                    buttonXResetPassword.Enabled = false;
                }

                // Delete depends only on the admin right, whatever the account type.
                buttonXDelete.Enabled = m_UserAdmin;
            }
        }

        private void buttonXDelete_Click(object sender, EventArgs e)
        {
            if (listViewExUsers.SelectedItems == null || listViewExUsers.SelectedItems.Count == 0)
                return;

            ListViewItem selectedItem = listViewExUsers.SelectedItems[0];
            eTaskDialogResult dr = TaskDialog.Show(this, new TaskDialogInfo("JALVOTRO-RemoteDesktop 2015", eTaskDialogIcon.Exclamation, Properties.Resources.UserAdministration_DeleteTitle, string.Format(Properties.Resources.UserAdministration_DeleteDetails, selectedItem.Text), eTaskDialogButton.Yes | eTaskDialogButton.No));
            if (dr == eTaskDialogResult.Yes)
            {
                DataAccessor.UserDelete((Guid)selectedItem.Tag);
            }

            // Reloads whether or not deletion was confirmed; the rebuilt list has no selection, so
            // both buttons end up disabled.
            LoadData();
            listViewExUsers_SelectedIndexChanged(null, null);
        }

        private void buttonXResetPassword_Click(object sender, EventArgs e)
        {
            // No selection check here; the button is enabled only while an internal-user item is
            // selected.
            ListViewItem selectedItem = listViewExUsers.SelectedItems[0];

            // The first subitem's text is the item's displayed name, such as admin@corp.
            eTaskDialogResult dr = TaskDialog.Show(this, new TaskDialogInfo("JALVOTRO-RemoteDesktop 2015", eTaskDialogIcon.Exclamation, Properties.Resources.UserAdministration_ResetPasswordTitle, string.Format(Properties.Resources.UserAdministration_ResetPasswordDetails, listViewExUsers.SelectedItems[0].SubItems[0].Text), eTaskDialogButton.Yes | eTaskDialogButton.No));
            if (dr == eTaskDialogResult.Yes)
            {
                DataAccessor.UserResetPwd((Guid)selectedItem.Tag);
            }
        }
    }
}
