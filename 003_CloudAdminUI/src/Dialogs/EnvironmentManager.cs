/*
 * A dialog that lists the stored environments, grouped as file or database entries, and lets the
 * user add, edit, remove or connect to one, put a desktop shortcut for it, or copy its connection
 * string. Data comes from EnvironmentAccessor.ReadAllEnvironments into ListEnvironmentsInListView,
 * which caches the list and stores each EnvironmentData in its item's Tag; every handler reads the
 * selected item's Tag from there. After each add, edit or remove the list is reloaded from storage
 * rather than patched in place. Which commands are enabled is recomputed in
 * listViewExEnvironments_SelectedIndexChanged, which also runs after every reload. Connecting
 * writes the chosen name into the profile, saves it, and closes the dialog with
 * DialogResult.Retry, unless a new instance is to be started.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Windows.Forms;
using CloudAdminAPI.Access;
using CloudAdminCommon.Access;
using CloudAdminCommon.Config;
using CloudAdminCommon.Helper;
using CloudAdminCommon.Security;
using CloudAdminResources;
using CommonHelper.Helper;
using CloudAdminUI.Properties;

namespace CloudAdminUI.Dialogs
{
    public partial class EnvironmentManager : DevComponents.DotNetBar.Office2007Form
    {
        /// <summary>
        /// Last list shown, replaced on every reload; FileEnvironmentWizard receives it when adding
        /// or editing a file environment.
        /// </summary>
        private List<EnvironmentData> m_AllEnvironments;

        /// <summary>
        /// When true, the security lookup is skipped and add, edit and remove are allowed, subject
        /// only to the selection and active-environment rules.
        /// </summary>
        private bool m_NoSecurity;

        /// <summary>
        /// When true, the active environment is treated like any other, so edit and remove are not
        /// blocked for it.
        /// </summary>
        private bool m_IgnoreActiveEnvironment = false;

        /// <summary>
        /// Write-only. A value set after construction takes effect at the next selection change or
        /// reload, because the constructor has already computed the enabled states with the default
        /// false.
        /// </summary>
        public bool IgnoreActiveEnvironment
        {
            set { m_IgnoreActiveEnvironment = value; }
        }

        public EnvironmentManager(bool noSecurity)
        {
            // Must be set before the list is filled, since the fill runs the enabling logic, which
            // reads this flag.
            m_NoSecurity = noSecurity;
            InitializeComponent();
            // Runs before the fill because it also sets the headers of Groups[0] and Groups[1],
            // which the fill assigns items to.
            LocalizeControls();
            ListEnvironmentsInListView(EnvironmentAccessor.ReadAllEnvironments());
            // With only one instance allowed, the checkbox is cleared and hidden, so connecting
            // always closes the dialog with Retry.
            if (ConfigDataAccessor.OnlyOneInstance)
            {
                checkBoxRunNewInstance.Checked = false;
                checkBoxRunNewInstance.Visible = false;
            }
            // The handlers are attached after the first fill, so clearing and adding items during
            // that fill raise nothing here.
            listViewExEnvironments.SelectedIndexChanged += listViewExEnvironments_SelectedIndexChanged;
            listViewExEnvironments.DoubleClick += listViewExEnvironments_DoubleClick;
            // Recomputes the enabled states for the empty starting selection: connect, edit,
            // remove, copy and shortcut are off, and add depends only on permission.
            listViewExEnvironments_SelectedIndexChanged(null, null);
            HelpRequested += EnvironmentManager_HelpRequested;
            HelpButtonClicked += EnvironmentManager_HelpButtonClicked;
            // Shown from the constructor, so it appears before the dialog itself.
            if (listViewExEnvironments.Items.Count == 0)
            {
                MessageBox.Show(this, CloudAdminUI.Properties.Resources.NoEnvironmentConfigured, CloudAdminUI.Properties.Resources.Information, MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }

        /// <summary>
        /// Cancelling the event keeps the form from entering its click-for-help mode and opens the
        /// help topic directly. The null check is needed because the F1 handler forwards null
        /// arguments.
        /// </summary>
        void EnvironmentManager_HelpButtonClicked(object sender, CancelEventArgs e)
        {
            if (e != null)
            {
                e.Cancel = true;
            }
            HelpFileCaller.OpenHelpTopic(HelpTopicIds.Extras_EnvironmentManager);
        }

        /// <summary>
        /// F1 leads to the same help topic as the title-bar help button.
        /// </summary>
        void EnvironmentManager_HelpRequested(object sender, HelpEventArgs hlpevent)
        {
            EnvironmentManager_HelpButtonClicked(null, null);
        }

        private void listViewExEnvironments_DoubleClick(object sender, EventArgs e)
        {
            // Goes through the command's Enabled state, so a double-click obeys the same rules as
            // the Connect button.
            if (commandConnect.Enabled)
            {
                commandConnect_Executed(null, null);
            }
        }
                
        /// <summary>
        /// Example: the user has permission and selects the environment named in the profile;
        /// Connect is on unless NoEnvironmentSwitch is set, Edit and Remove are off, and Copy and
        /// Shortcut are on.
        /// </summary>
        private void listViewExEnvironments_SelectedIndexChanged(object sender, EventArgs e)
        {
            bool activeSelected = false;
            if (!m_IgnoreActiveEnvironment && listViewExEnvironments.SelectedItems.Count > 0)
            {
                EnvironmentData envData = (EnvironmentData)listViewExEnvironments.SelectedItems[0].Tag;
                // The active environment is matched by name against the profile's
                // CurrentEnvironment.
                if (envData.EnvironmentName == ProfileAccessor.Profile.CurrentEnvironment)
                {
                    activeSelected = true;
                }
            }
            bool isAllowed = true;
            if (!m_NoSecurity)
            {
                try
                {
                    isAllowed = DataAccessor.SecurityItemIsAllowedForIdent(SecurityIdents.EnvironmentManagerEdit);
                }
                catch (Exception)
                {
                    // A failed permission lookup counts as denied, so the editing commands turn
                    // off rather than the dialog failing.
                    isAllowed = false;
                }
            }
            // Connecting needs only a selection and the config switch; it ignores both permission
            // and whether the item is active.
            commandConnect.Enabled = (listViewExEnvironments.SelectedItems.Count > 0) && !ConfigDataAccessor.NoEnvironmentSwitch;
            connectToolStripMenuItem.Enabled = commandConnect.Enabled;
            commandEdit.Enabled = (listViewExEnvironments.SelectedItems.Count > 0) && !activeSelected && isAllowed;
            editToolStripMenuItem.Enabled = (commandEdit.Enabled && !activeSelected);
            commandRemove.Enabled = (listViewExEnvironments.SelectedItems.Count > 0) && !activeSelected && isAllowed;
            removeToolStripMenuItem.Enabled = commandRemove.Enabled;
            copyClipboardToolStripMenuItem.Enabled = (listViewExEnvironments.SelectedItems.Count > 0);
            shortcutToolStripMenuItem.Enabled = (listViewExEnvironments.SelectedItems.Count > 0);
            // Adding depends only on permission, never on the selection.
            commandAddDatabase.Enabled = isAllowed;
            commandAddFile.Enabled = isAllowed;
            buttonXAdd.Enabled = isAllowed;
        }

        /// <summary>
        /// Resource texts replace the designer texts. The label's text is formatted once, with the
        /// profile's current environment at construction time.
        /// </summary>
        private void LocalizeControls()
        {
            this.Text = CloudAdminUI.Properties.Resources.EnvironmentManager_Title;
            columnHeaderName.Text = CloudAdminUI.Properties.Resources.EnvironmentManager_ColumnName;
            columnHeaderProtection.Text = CloudAdminUI.Properties.Resources.EnvironmentManager_ColumnProtection;            
            buttonXAdd.Text = CloudAdminResources.Resources.ButtonAdd;
            buttonXEdit.Text = CloudAdminResources.Resources.ButtonEditWithDots;
            buttonXClose.Text = CloudAdminResources.Resources.ButtonClose;            
            buttonXConnect.Text = CloudAdminUI.Properties.Resources.ButtonConnect;            
            buttonXRemove.Text = CloudAdminUI.Properties.Resources.ButtonRemove;
            buttonItemDatabase.Text = CloudAdminUI.Properties.Resources.EnvironmentManager_ButtonDatabase;
            buttonItemFile.Text = CloudAdminUI.Properties.Resources.EnvironmentManager_ButtonFile;
            // Groups[0] is the file group and Groups[1] the database group, in the designer's
            // order; the fill uses the same indices.
            listViewExEnvironments.Groups[0].Header = CloudAdminUI.Properties.Resources.EnvironmentManager_GroupFile;
            listViewExEnvironments.Groups[1].Header = CloudAdminUI.Properties.Resources.EnvironmentManager_GroupDatabase;
            addToolStripMenuItem.Text = CloudAdminResources.Resources.ButtonAdd;
            databaseToolStripMenuItem.Text = CloudAdminUI.Properties.Resources.EnvironmentManager_ButtonDatabase;
            fileToolStripMenuItem.Text = CloudAdminUI.Properties.Resources.EnvironmentManager_ButtonFile;
            connectToolStripMenuItem.Text = CloudAdminUI.Properties.Resources.ButtonConnect;
            editToolStripMenuItem.Text = CloudAdminResources.Resources.ButtonEdit;
            removeToolStripMenuItem.Text = CloudAdminUI.Properties.Resources.ButtonRemove;
            copyClipboardToolStripMenuItem.Text = CloudAdminUI.Properties.Resources.EnvironmentManager_CopyToClipboard;
            shortcutToolStripMenuItem.Text = CloudAdminUI.Properties.Resources.EnvironmentManager_CreateShortcut;
            labelXActiveEnvironment.Text = String.Format(CloudAdminUI.Properties.Resources.EnvironmentManager_ActiveEnvironment, ProfileAccessor.Profile.CurrentEnvironment);
            checkBoxRunNewInstance.Text = CloudAdminUI.Properties.Resources.EnvironmentManager_RunNewInstance;
        }

        /// <summary>
        /// Rebuilds every item from the given list; the rebuild also clears any selection.
        /// </summary>
        private void ListEnvironmentsInListView(List<EnvironmentData> list)
        {
            m_AllEnvironments = list;
            listViewExEnvironments.Items.Clear();
            foreach (EnvironmentData envItem in list)
            {
                ListViewItem item = new ListViewItem();
                item.Text = envItem.EnvironmentName;
                string protection = String.Empty;
                // Only file (XML) entries get a specific protection label. An XML entry whose
                // protection matches none of the four types shows an empty column, and every
                // non-XML entry shows the database label.
                if (envItem.EnvironmentType == EnvironmentTypes.XML)
                {
                    if (envItem.EnvironmentProtection == EnvironmentProtectionTypes.EnvironmentPassword)
                    {
                        protection = CloudAdminUI.Properties.Resources.ProtectionType_EnvironmentPassword;
                    }
                    if (envItem.EnvironmentProtection == EnvironmentProtectionTypes.StandardPassword)
                    {
                        protection = CloudAdminUI.Properties.Resources.ProtectionType_StandardPassword;
                    }
                    if (envItem.EnvironmentProtection == EnvironmentProtectionTypes.UsernamePassword)
                    {
                        protection = CloudAdminUI.Properties.Resources.ProtectionType_UsernamePassword;
                    }
                    if (envItem.EnvironmentProtection == EnvironmentProtectionTypes.WindowsAccount)
                    {
                        protection = CloudAdminUI.Properties.Resources.ProtectionType_WindowsAccount;
                    }
                }
                else
                {
                    protection = CloudAdminUI.Properties.Resources.ProtectionType_Database;
                }
                item.SubItems.Add(new ListViewItem.ListViewSubItem(item, protection));
                item.Tag = envItem;
                // XML goes into the file group and SQL into the database group; any other type is
                // left without a group.
                if (envItem.EnvironmentType == EnvironmentTypes.XML)
                {
                    item.Group = listViewExEnvironments.Groups[0];
                }
                else if (envItem.EnvironmentType == EnvironmentTypes.SQL)
                {
                    item.Group = listViewExEnvironments.Groups[1];
                }
                listViewExEnvironments.Items.Add(item);
            }
            // Needed because the rebuild drops the selection, so the commands must be disabled
            // again.
            listViewExEnvironments_SelectedIndexChanged(null, null);
        }

        /// <summary>
        /// Also reached through Escape, since this button is the form's CancelButton.
        /// </summary>
        private void buttonXClose_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
            this.Close();
        }

        /// <summary>
        /// The wizard receives the current list. Nothing changes unless the wizard returns OK and
        /// AddEnvironment returns true; the list is then reloaded. If ConnectAfterCreate is set,
        /// the new environment becomes current and the dialog closes with Retry, as in a normal
        /// connect.
        /// </summary>
        private void commandAddFile_Executed(object sender, EventArgs e)
        {
            FileEnvironmentWizard wz = new FileEnvironmentWizard(true, m_AllEnvironments);
            if (wz.ShowDialog() == DialogResult.OK)
            {
                EnvironmentData envNew = wz.CurrentEnvironment;
                if (EnvironmentAccessor.AddEnvironment(envNew))
                {
                    ListEnvironmentsInListView(EnvironmentAccessor.ReadAllEnvironments());
                    if (wz.ConnectAfterCreate)
                    {
                        ProfileAccessor.Profile.CurrentEnvironment = envNew.EnvironmentName;
                        ProfileAccessor.SaveProfile();
                        this.DialogResult = DialogResult.Retry;
                        this.Close();
                    }
                }
            }
        }

        /// <summary>
        /// Expects a selection; the edit button and menu item that lead here are disabled without
        /// one.
        /// </summary>
        private void commandEdit_Executed(object sender, EventArgs e)
        {
            EnvironmentData envDataOld = (EnvironmentData)listViewExEnvironments.SelectedItems[0].Tag;
            if (envDataOld.EnvironmentType == EnvironmentTypes.SQL)
            {
                DatabaseWizard wz = new DatabaseWizard(false);
                wz.CurrentEnvironment = (EnvironmentData)listViewExEnvironments.SelectedItems[0].Tag;
                if (wz.ShowDialog() == DialogResult.OK)
                {
                    // An edit is a remove of the old entry followed by an add of the wizard's
                    // result. If the add fails, the old entry is added back. The list is
                    // reloaded from storage, so it shows what is actually stored.
                    EnvironmentAccessor.RemoveEnvironment(envDataOld);
                    if (!EnvironmentAccessor.AddEnvironment(wz.CurrentEnvironment))
                    {
                        EnvironmentAccessor.AddEnvironment(envDataOld);
                    }
                    ListEnvironmentsInListView(EnvironmentAccessor.ReadAllEnvironments());
                }
            }
            else if (envDataOld.EnvironmentType == EnvironmentTypes.XML)
            {
                // Same replace-and-reload sequence as the database branch above, using the file
                // wizard and the cached list.
                FileEnvironmentWizard wz = new FileEnvironmentWizard(false, m_AllEnvironments);
                wz.CurrentEnvironment = (EnvironmentData)listViewExEnvironments.SelectedItems[0].Tag;
                if (wz.ShowDialog() == DialogResult.OK)
                {
                    EnvironmentAccessor.RemoveEnvironment(envDataOld);
                    if (!EnvironmentAccessor.AddEnvironment(wz.CurrentEnvironment))
                    {
                        EnvironmentAccessor.AddEnvironment(envDataOld);
                    }
                    ListEnvironmentsInListView(EnvironmentAccessor.ReadAllEnvironments());
                }
            }
        }

        /// <summary>
        /// Removes only after a Yes in a warning box that names the environment, then reloads the
        /// list.
        /// </summary>
        private void commandRemove_Executed(object sender, EventArgs e)
        {
            EnvironmentData envData = (EnvironmentData)listViewExEnvironments.SelectedItems[0].Tag;
            if (MessageBox.Show(this, String.Format(CloudAdminUI.Properties.Resources.RemoveEnvironmentQuestion, envData.EnvironmentName), CloudAdminResources.Resources.Warning, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) == DialogResult.Yes)
            {
                EnvironmentAccessor.RemoveEnvironment(envData);
                ListEnvironmentsInListView(EnvironmentAccessor.ReadAllEnvironments());
            }
        }

        /// <summary>
        /// Launches another copy of the running executable with no arguments, while this dialog
        /// stays open. A failed start is reported through MessagesAccessor rather than thrown.
        /// Process.Close frees the handle only and does not end the started program.
        /// </summary>
        private void StartNewInstance()
        {
            Process proc = null;
            try
            {
                proc = new Process();
                proc.StartInfo.FileName = Application.ExecutablePath;
                proc.StartInfo.UseShellExecute = true;
                proc.StartInfo.CreateNoWindow = true;
                proc.Start();
            }
            catch (Exception e)
            {
                MessagesAccessor.Messages.AddMessage(this, MessageTypes.Error, CloudAdminUI.Properties.Resources.EnvironmentManager_RunNewInstanceError, e);
            }
            finally
            {
                proc.Close();
            }
        }

        private void commandConnect_Executed(object sender, EventArgs e)
        {
            // The profile is updated and saved before either branch, so the new choice is stored
            // even when the dialog stays open.
            EnvironmentData envData = (EnvironmentData)listViewExEnvironments.SelectedItems[0].Tag;
            ProfileAccessor.Profile.CurrentEnvironment = envData.EnvironmentName;
            ProfileAccessor.SaveProfile();
            if (checkBoxRunNewInstance.Checked)
            {
                StartNewInstance();
            }
            else
            {
                this.DialogResult = DialogResult.Retry;
                this.Close();
            }
        }

        /// <summary>
        /// Opens the drop-down with its Database and File items; the button does not add anything
        /// itself.
        /// </summary>
        private void buttonXAdd_Click(object sender, EventArgs e)
        {
            buttonXAdd.Expanded = true;
        }

        /// <summary>
        /// Stores the wizard's result, reloads the list, and if ConnectAfterCreate is set, makes
        /// the new environment current and closes with Retry.
        /// </summary>
        private void commandAddDatabase_Executed(object sender, EventArgs e)
        {
            DatabaseWizard wz = new DatabaseWizard(true);
            if (wz.ShowDialog() == DialogResult.OK)
            {
                EnvironmentData envNew = wz.CurrentEnvironment;
                EnvironmentAccessor.AddEnvironment(envNew);
                ListEnvironmentsInListView(EnvironmentAccessor.ReadAllEnvironments());
                //Connect if wanted
                if (wz.ConnectAfterCreate)
                {
                    ProfileAccessor.Profile.CurrentEnvironment = envNew.EnvironmentName;
                    ProfileAccessor.SaveProfile();
                    this.DialogResult = DialogResult.Retry;
                    this.Close();
                }
            }
        }

        /// <summary>
        /// The context-menu items reuse the command handlers, passing null arguments, which those
        /// handlers never read.
        /// </summary>
        private void databaseToolStripMenuItem_Click(object sender, EventArgs e)
        {
            commandAddDatabase_Executed(null, null);
        }

        private void fileToolStripMenuItem_Click(object sender, EventArgs e)
        {
            commandAddFile_Executed(null, null);
        }

        private void editToolStripMenuItem_Click(object sender, EventArgs e)
        {
            commandEdit_Executed(null, null);
        }

        private void removeToolStripMenuItem_Click(object sender, EventArgs e)
        {
            commandRemove_Executed(null, null);
        }

        private void connectToolStripMenuItem_Click(object sender, EventArgs e)
        {
            commandConnect_Executed(null, null);
        }

        private void shortcutToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Example: for an environment named Test, the shortcut's argument is "/instance:Test",
            // with the quotes, and its title is the program's full name followed by " - Test".
            EnvironmentData envData = (EnvironmentData)listViewExEnvironments.SelectedItems[0].Tag;
            ShortcutCreator.CreateShortCutOnDesktop("\"/instance:" + envData.EnvironmentName + "\"", ProgramName.Fullname + " - " + envData.EnvironmentName, envData.EnvironmentName, false);
        }

        private void copyClipboardToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Puts the selected environment's connection string on the clipboard as plain text.
            EnvironmentData envData = (EnvironmentData)listViewExEnvironments.SelectedItems[0].Tag;
            Clipboard.SetText(envData.ConnectionString, TextDataFormat.Text);
        }        
        
    }
}
