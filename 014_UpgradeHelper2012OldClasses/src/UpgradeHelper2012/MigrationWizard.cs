using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using CloudAdminAPI;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using CloudAdminCommon.DataObjects;
using CommonHelper.Helper;
using DevComponents.DotNetBar;
using UpgradeHelper2012.Properties;

namespace UpgradeHelper2012
{
    /// <summary>
    /// Imports the data of the 2012 version into the current environment: from its SQL database, from a settings file
    /// (an exported, encrypted *.clo, a settings file, or an original configuration file whose environments are all
    /// imported) or from one environment of an environment list. Existing data may be deleted first; then the steps
    /// run in order, each item read through the old store and turned into a current one by TransformProps.
    /// </summary>
    public class MigrationWizard : Office2007Form
    {
        /// <summary>
        /// One old store with the ids of its three root folders; the logs and the security roles are only kept in a
        /// database, read through its connection string.
        /// </summary>
        private class MigrationSource
        {
            public OldClasses.IStoreProvider Store;
            public string SqlConnectionString;
            public int ConnectionsRoot, CredentialsRoot, ApplicationsRoot;
        }

        private Wizard wizardMigration;
        private WizardPage wizardPageSelectAction, wizardPageDatabase, wizardPageFile, wizardPageEnvironment, wizardPageProgress;
        private RadioButton radioButtonFromDatabase, radioButtonFromFile, radioButtonFromEnvironment;
        private Label labelInfo;
        private CheckBox checkBoxDeleteExistingData;
        private TextBox textBoxDatabaseServer, textBoxDatabaseName, textBoxUsername, textBoxPassword;
        private CheckBox checkBoxIntegratedAuth;
        private TextBox textBoxFile, textBoxConfigFile;
        private ListBox listBoxEnvironments;
        private ListView listViewProgress;
        private TextBox textBoxErrors;

        private readonly List<MigrationSource> m_Sources = new List<MigrationSource>();
        private TransformProps m_Transform;
        private bool m_Running;
        private bool m_Cancel;
        private bool m_Migrated;

        public MigrationWizard()
        {
            InitializeComponent();
            LocalizeControls();
            wizardMigration.WizardPageChanging += wizardMigration_WizardPageChanging;
            wizardMigration.FinishButtonClick += delegate { DialogResult = m_Migrated ? DialogResult.OK : DialogResult.Cancel; Close(); };
            wizardMigration.CancelButtonClick += wizardMigration_CancelButtonClick;
            wizardPageProgress.AfterPageDisplayed += delegate { RunMigration(); };
            radioButtonFromDatabase.CheckedChanged += delegate { UpdateInfo(); };
            radioButtonFromFile.CheckedChanged += delegate { UpdateInfo(); };
            checkBoxIntegratedAuth.CheckedChanged += delegate { textBoxUsername.Enabled = textBoxPassword.Enabled = !checkBoxIntegratedAuth.Checked; };
            textBoxConfigFile.TextChanged += delegate { LoadEnvironmentList(); };
            FormClosing += delegate(object sender, FormClosingEventArgs e) { e.Cancel = m_Running; m_Cancel = true; };
            UpdateInfo();
        }

        #region Controls

        private void InitializeComponent()
        {
            wizardMigration = new Wizard { Name = "wizardMigration", Dock = DockStyle.Fill };
            wizardPageSelectAction = new WizardPage();
            wizardPageDatabase = new WizardPage();
            wizardPageFile = new WizardPage();
            wizardPageEnvironment = new WizardPage();
            wizardPageProgress = new WizardPage { BackButtonEnabled = eWizardButtonState.False, FinishButtonEnabled = eWizardButtonState.False };

            radioButtonFromDatabase = new RadioButton { Name = "radioButtonFromDatabase", Location = new Point(20, 10), Size = new Size(460, 22), Checked = true };
            radioButtonFromFile = new RadioButton { Name = "radioButtonFromFile", Location = new Point(20, 36), Size = new Size(460, 22) };
            radioButtonFromEnvironment = new RadioButton { Name = "radioButtonFromEnvironment", Location = new Point(20, 62), Size = new Size(460, 22) };
            labelInfo = new Label { Location = new Point(20, 94), Size = new Size(460, 130) };
            checkBoxDeleteExistingData = new CheckBox { Name = "checkBoxDeleteExistingData", Location = new Point(20, 230), Size = new Size(460, 22) };
            wizardPageSelectAction.Controls.AddRange(new Control[] { radioButtonFromDatabase, radioButtonFromFile, radioButtonFromEnvironment, labelInfo, checkBoxDeleteExistingData });

            textBoxDatabaseServer = new TextBox { Name = "textBoxDatabaseServer" };
            textBoxDatabaseName = new TextBox { Name = "textBoxDatabaseName" };
            checkBoxIntegratedAuth = new CheckBox { Name = "checkBoxIntegratedAuth", Location = new Point(160, 66), Size = new Size(300, 22), Checked = true };
            textBoxUsername = new TextBox { Name = "textBoxUsername", Enabled = false };
            textBoxPassword = new TextBox { Name = "textBoxPassword", Enabled = false, UseSystemPasswordChar = true };
            AddRow(wizardPageDatabase, Resources.MigrationWizard_DatabaseServer, textBoxDatabaseServer, 10);
            AddRow(wizardPageDatabase, Resources.MigrationWizard_DatabaseName, textBoxDatabaseName, 38);
            wizardPageDatabase.Controls.Add(checkBoxIntegratedAuth);
            AddRow(wizardPageDatabase, Resources.MigrationWizard_Username, textBoxUsername, 94);
            AddRow(wizardPageDatabase, Resources.MigrationWizard_Password, textBoxPassword, 122);

            textBoxFile = new TextBox { Name = "textBoxFile" };
            AddRow(wizardPageFile, Resources.MigrationWizard_UseFileDirectly, textBoxFile, 10);
            AddBrowseButton(wizardPageFile, textBoxFile, Resources.MigrationWizard_FilterSettingsFile + "|" + Resources.MigrationWizard_FilterConfigFile);

            textBoxConfigFile = new TextBox { Name = "textBoxConfigFile" };
            AddRow(wizardPageEnvironment, Resources.MigrationWizard_UseEnvironmentList, textBoxConfigFile, 10);
            AddBrowseButton(wizardPageEnvironment, textBoxConfigFile, Resources.MigrationWizard_OldConfigFile);
            listBoxEnvironments = new ListBox { Name = "listBoxEnvironments", Location = new Point(160, 66), Size = new Size(300, 150), DisplayMember = "EnvironmentDisplayName" };
            wizardPageEnvironment.Controls.Add(new Label { Text = Resources.MigrationWizard_OldEnvironments, Location = new Point(20, 69), Size = new Size(136, 20) });
            wizardPageEnvironment.Controls.Add(listBoxEnvironments);

            listViewProgress = new ListView { Name = "listViewProgress", View = View.Details, FullRowSelect = true, HeaderStyle = ColumnHeaderStyle.None, Location = new Point(20, 10), Size = new Size(460, 160) };
            listViewProgress.Columns.Add(string.Empty, 300);
            listViewProgress.Columns.Add(string.Empty, 140);
            textBoxErrors = new TextBox { Name = "textBoxErrors", Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Vertical, Location = new Point(20, 176), Size = new Size(460, 70) };
            wizardPageProgress.Controls.AddRange(new Control[] { listViewProgress, textBoxErrors });

            wizardMigration.WizardPages.AddRange(new WizardPage[] { wizardPageSelectAction, wizardPageDatabase, wizardPageFile, wizardPageEnvironment, wizardPageProgress });
            Controls.Add(wizardMigration);
            ClientSize = new Size(500, 380);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
        }

        private static void AddRow(WizardPage page, string label, TextBox box, int top)
        {
            page.Controls.Add(new Label { Text = label, Location = new Point(20, top + 3), Size = new Size(136, 20) });
            box.Location = new Point(160, top);
            box.Size = new Size(270, 20);
            page.Controls.Add(box);
        }

        private void AddBrowseButton(WizardPage page, TextBox box, string filter)
        {
            ButtonX button = new ButtonX { Text = "...", Location = new Point(434, box.Top - 1), Size = new Size(28, 22) };
            button.Click += delegate
            {
                using (OpenFileDialog dialog = new OpenFileDialog { Filter = filter, FileName = box.Text, RestoreDirectory = true })
                {
                    if (dialog.ShowDialog(this) == DialogResult.OK)
                        box.Text = dialog.FileName;
                }
            };
            page.Controls.Add(button);
        }

        private void LocalizeControls()
        {
            Text = Resources.MigrationWizard_Title;
            wizardPageSelectAction.PageTitle = Resources.MigrationWizard_SelectActionTitle;
            wizardPageSelectAction.PageDescription = Resources.MigrationWizard_HowToUpgrade;
            wizardPageDatabase.PageTitle = wizardPageDatabase.PageDescription = Resources.MigrationWizard_FromDatabaseTitle;
            wizardPageFile.PageTitle = wizardPageFile.PageDescription = Resources.MigrationWizard_FromFileTitle;
            wizardPageEnvironment.PageTitle = wizardPageEnvironment.PageDescription = Resources.MigrationWizard_FromEnvironmentTitle;
            wizardPageProgress.PageTitle = Resources.MigrationWizard_ProgressTitle;
            wizardPageProgress.PageDescription = Resources.MigrationWizard_Executing;
            radioButtonFromDatabase.Text = Resources.MigrationWizard_FromDatabaseTitle;
            radioButtonFromFile.Text = Resources.MigrationWizard_FromFileTitle;
            radioButtonFromEnvironment.Text = Resources.MigrationWizard_FromEnvironmentTitle;
            checkBoxDeleteExistingData.Text = Resources.MigrationWizard_DeleteExistingData;
            checkBoxIntegratedAuth.Text = Resources.MigrationWizard_IntegratedAuth;
            wizardMigration.NextButtonText = CloudAdminResources.Resources.ButtonNext;
            wizardMigration.BackButtonText = CloudAdminResources.Resources.ButtonBack;
            wizardMigration.FinishButtonText = CloudAdminResources.Resources.ButtonFinish;
            wizardMigration.CancelButtonText = CloudAdminResources.Resources.ButtonCancel;
        }

        private void UpdateInfo()
        {
            labelInfo.Text = (radioButtonFromDatabase.Checked ? Resources.MigrationWizard_InfoForMigrationDatabase : Resources.MigrationWizard_InfoForMigrationFile)
                .Replace("<br/>", Environment.NewLine);
        }

        private void LoadEnvironmentList()
        {
            listBoxEnvironments.Items.Clear();
            if (!File.Exists(textBoxConfigFile.Text))
                return;
            foreach (OldClasses.EnvironmentParams env in ReadEnvironmentList(textBoxConfigFile.Text))
                listBoxEnvironments.Items.Add(env);
            if (listBoxEnvironments.Items.Count > 0)
                listBoxEnvironments.SelectedIndex = 0;
        }

        private static List<OldClasses.EnvironmentParams> ReadEnvironmentList(string configFile)
        {
            OldClasses.GetXmlConfiguration.CustomizedConfigurationFile = configFile;
            try
            {
                return OldClasses.GetXmlConfiguration.LoadConnectionsToListMigration();
            }
            finally
            {
                OldClasses.GetXmlConfiguration.CustomizedConfigurationFile = string.Empty;
            }
        }

        #endregion

        #region Wizard navigation

        private void wizardMigration_WizardPageChanging(object sender, WizardCancelPageChangeEventArgs e)
        {
            if (e.PageChangeSource != eWizardPageChangeSource.NextButton)
                return;
            if (e.OldPage == wizardPageSelectAction)
            {
                e.NewPage = radioButtonFromDatabase.Checked ? wizardPageDatabase : (radioButtonFromFile.Checked ? wizardPageFile : wizardPageEnvironment);
                return;
            }
            // the sources are opened before the progress page, so that a wrong password or a missing database keeps the
            // user on the page where it is entered
            CloseSources();
            if (!OpenSources() || !ConfirmDeleteExistingData())
            {
                CloseSources();
                e.Cancel = true;
                return;
            }
            e.NewPage = wizardPageProgress;
        }

        private void wizardMigration_CancelButtonClick(object sender, System.ComponentModel.CancelEventArgs e)
        {
            if (m_Running)
            {
                m_Cancel = true;
                return;
            }
            CloseSources();
            DialogResult = m_Migrated ? DialogResult.OK : DialogResult.Cancel;
            Close();
        }

        private bool ConfirmDeleteExistingData()
        {
            return !checkBoxDeleteExistingData.Checked ||
                MessageBox.Show(this, Resources.MigrationWizard_DeleteAllWarning, Resources.MigrationWizard_DeleteAllTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) == DialogResult.Yes;
        }

        #endregion

        #region Sources

        private bool OpenSources()
        {
            if (wizardMigration.SelectedPage == wizardPageDatabase)
            {
                SqlConnectionStringBuilder con = new SqlConnectionStringBuilder();
                con.DataSource = textBoxDatabaseServer.Text;
                con.InitialCatalog = textBoxDatabaseName.Text;
                con.IntegratedSecurity = checkBoxIntegratedAuth.Checked;
                if (!checkBoxIntegratedAuth.Checked)
                {
                    con.UserID = textBoxUsername.Text;
                    con.Password = textBoxPassword.Text;
                }
                return OpenDatabase(con.ConnectionString);
            }
            if (wizardMigration.SelectedPage == wizardPageEnvironment)
            {
                OldClasses.EnvironmentParams env = listBoxEnvironments.SelectedItem as OldClasses.EnvironmentParams;
                return env == null ? ShowError(Resources.MigrationWizard_DatasourceWrongVersion) : OpenEnvironment(env);
            }
            string file = textBoxFile.Text.Trim();
            if (!File.Exists(file))
                return ShowError(file + " " + Resources.MigrationWizard_DatasourceOpenFailed);
            if (file.EndsWith(".config", StringComparison.OrdinalIgnoreCase))
            {
                // an original configuration file: all of its environments are imported
                List<OldClasses.EnvironmentParams> environments = ReadEnvironmentList(file);
                if (environments.Count == 0)
                    return ShowError(string.Format(Resources.NoValidConfigFileDetails, file), Resources.NoValidConfigFileTitle);
                foreach (OldClasses.EnvironmentParams env in environments)
                {
                    if (!OpenEnvironment(env))
                        return false;
                }
                return true;
            }
            // an exported settings file is encrypted with a password; it is read as an export, never written back
            bool exported = file.EndsWith(".clo", StringComparison.OrdinalIgnoreCase);
            return OpenSettingsFile(new OldClasses.XMLStoreProvider2012(file, exported, exported), file);
        }

        private bool OpenEnvironment(OldClasses.EnvironmentParams env)
        {
            if (env.Type == OldClasses.EnvironmentType.Database)
                return OpenDatabase(OldClasses.GetDbProvider.TransformPwdInConnection(env.ConnectionString, true));
            string file = Environment.ExpandEnvironmentVariables(env.ConnectionString);
            if (!File.Exists(file))
                return ShowError(file + " " + Resources.MigrationWizard_DatasourceOpenFailed);
            return OpenSettingsFile(new OldClasses.XMLStoreProvider2012(file, false, env.ProtectionMode == OldClasses.EnvironmentProtection.Password), file);
        }

        private bool OpenSettingsFile(OldClasses.XMLStoreProvider2012 store, string file)
        {
            OldClasses.SPResult result = store.OpenConnection();
            if (result == OldClasses.SPResult.Fail_WrongPassword)
                return ShowError(CloudAdminResources.Resources.Error + ": " + file + " " + Resources.MigrationWizard_DatasourceOpenFailed);
            if (result != OldClasses.SPResult.Ok)
                return result == OldClasses.SPResult.Cancelled ? false : ShowError(file + " " + Resources.MigrationWizard_DatasourceWrongVersion);
            m_Sources.Add(new MigrationSource() { Store = store, ConnectionsRoot = 0, CredentialsRoot = -1, ApplicationsRoot = -2 });
            return true;
        }

        private bool OpenDatabase(string connectionString)
        {
            OldClasses.SQLStoreProvider2012 store = new OldClasses.SQLStoreProvider2012(connectionString);
            try
            {
                store.OpenConnection();
                // the credentials are read from the backup tables of the old database
                if (store.ReadBackupTables() != OldClasses.SPResult.Ok)
                    throw new InvalidOperationException(Resources.MigrationWizard_DatasourceWrongVersion);
            }
            catch (Exception ex)
            {
                return ShowError(Resources.MigrationWizard_DatabaseCouldNotOpen + Environment.NewLine + ex.Message);
            }
            // from version 3.8 the root folders of the database have their own ids
            m_Sources.Add(new MigrationSource() { Store = store, SqlConnectionString = connectionString, ConnectionsRoot = -3, CredentialsRoot = -4, ApplicationsRoot = -5 });
            return true;
        }

        private void CloseSources()
        {
            foreach (MigrationSource source in m_Sources)
            {
                try
                {
                    source.Store.CloseConnection();
                }
                catch (Exception)
                {
                }
            }
            m_Sources.Clear();
        }

        private bool ShowError(string text)
        {
            return ShowError(text, Resources.MigrationWizard_Title);
        }

        private bool ShowError(string text, string caption)
        {
            MessageBox.Show(this, text, caption, MessageBoxButtons.OK, MessageBoxIcon.Error);
            return false;
        }

        #endregion

        #region Migration steps

        /// <summary>
        /// Runs the steps in order for every opened source, each shown with its state; a failed step aborts the
        /// following ones.
        /// </summary>
        private void RunMigration()
        {
            KeyValuePair<string, Action<MigrationSource>>[] steps =
            {
                Step(Resources.MigrationWizard_Progress_Initialize, null),
                Step(Resources.MigrationWizard_Progress_Settings, MigrateSettings),
                Step(Resources.MigrationWizard_Progress_Connections, s => MigrateConnectionFolder(s, s.ConnectionsRoot)),
                Step(Resources.MigrationWizard_Progress_Credentials, MigrateCredentials),
                Step(Resources.MigrationWizard_Progress_Applications, s => MigrateApplicationFolder(s, s.ApplicationsRoot)),
                Step(Resources.MigrationWizard_Progress_Icons, MigrateIcons),
                Step(Resources.MigrationWizard_Progress_Security, MigrateSecurity),
                Step(Resources.MigrationWizard_Progress_History, MigrateHistory),
                Step(Resources.MigrationWizard_Progress_Logbook, MigrateLogbook),
                Step(Resources.MigrationWizard_Progress_ErrorLog, MigrateErrorLog),
                Step(Resources.MigrationWizard_Progress_ChangeLog, MigrateChangeLog),
                Step(Resources.MigrationWizard_Progress_SecurityLog, MigrateSecurityLog)
            };
            m_Running = true;
            m_Cancel = false;
            listViewProgress.Items.Clear();
            textBoxErrors.Clear();
            bool aborted = false;
            DataAccessor.StartTransaction();
            try
            {
                foreach (KeyValuePair<string, Action<MigrationSource>> step in steps)
                {
                    ListViewItem row = listViewProgress.Items.Add(step.Key);
                    row.SubItems.Add(Resources.MigrationWizard_Executing);
                    Application.DoEvents();
                    if (m_Cancel && !aborted)
                        textBoxErrors.AppendText(Resources.MigrationWizard_CanceledByUser + Environment.NewLine);
                    aborted |= m_Cancel;
                    if (aborted)
                    {
                        row.SubItems[1].Text = Resources.MigrationWizard_Aborted;
                        continue;
                    }
                    try
                    {
                        if (step.Value == null)
                            InitializeTarget();
                        else
                            m_Sources.ForEach(step.Value);
                        row.SubItems[1].Text = Resources.MigrationWizard_Successful;
                    }
                    catch (Exception ex)
                    {
                        row.SubItems[1].Text = Resources.MigrationWizard_Failed;
                        textBoxErrors.AppendText(step.Key + ": " + ex.Message + Environment.NewLine);
                        aborted = true;
                    }
                }
            }
            finally
            {
                DataAccessor.EndTransaction(true);
                CloseSources();
                m_Running = false;
                m_Migrated = true;
                wizardPageProgress.CancelButtonEnabled = eWizardButtonState.False;
                wizardPageProgress.FinishButtonEnabled = eWizardButtonState.True;
            }
        }

        private static KeyValuePair<string, Action<MigrationSource>> Step(string text, Action<MigrationSource> action)
        {
            return new KeyValuePair<string, Action<MigrationSource>>(text, action);
        }

        private void InitializeTarget()
        {
            if (checkBoxDeleteExistingData.Checked)
                DataAccessor.ClearAll();
            m_Transform = new TransformProps();
        }

        /// <summary>
        /// The default connection of the old store gives the properties of the default connection.
        /// </summary>
        private void MigrateSettings(MigrationSource source)
        {
            OldClasses.ConnectionParams conn = source.Store.GetDefaultConnection();
            if (conn == null)
                return;
            m_Transform.dictConnections[conn.Id] = DataAccessor.ID_DEFAULT_CONNECTION;
            WriteConnectionProperties(conn, m_Transform.TransformConnection(conn));
        }

        private void MigrateConnectionFolder(MigrationSource source, int parentId)
        {
            foreach (OldClasses.FolderParams folder in source.Store.GetSubFolders(parentId, OldClasses.FolderTypes.ConnectionFolder))
            {
                FolderParameter item = m_Transform.TransformFolder(folder);
                DataAccessor.BaseItemSet(item.BaseItem);
                if (folder.CredentialsUsage == OldClasses.CredentialsUsage.Personal && folder.CredentialsId > 0)
                    DataAccessor.PropertiesSet(m_Transform.TransformAssignedFolderCredentials(folder, folder.CredentialsId));
                MigrateSync(item.BaseItem.ItemId, folder.SyncParams);
                MigrateConnectionFolder(source, folder.Id);
            }
            foreach (OldClasses.ConnectionParams conn in source.Store.GetSubConnections(parentId))
            {
                ConnectionParameter item = m_Transform.TransformConnection(conn);
                DataAccessor.BaseItemSet(item.BaseItem);
                WriteConnectionProperties(conn, item);
            }
        }

        private void WriteConnectionProperties(OldClasses.ConnectionParams conn, ConnectionParameter item)
        {
            Guid itemId = item.BaseItem.ItemId;
            SetProperties(itemId, BaseIds.NodeRolePropertyIds.ConnectionProperties, typeof(ConnectionProperties), item.ConnectionProperties);
            SetProperties(itemId, BaseIds.NodeRolePropertyIds.BaseDisplay, typeof(DisplayProperties), item.DisplayProperties);
            if (conn.CredentialsParams.CredentialsUsage == OldClasses.CredentialsUsage.Personal && conn.CredentialsParams.CredentialsId > 0)
            {
                IPropertiesItemData credentials = m_Transform.TransformAssignedConnectionCredentials(conn.CredentialsParams.CredentialsId);
                credentials.ItemId = itemId;
                DataAccessor.PropertiesSet(credentials);
            }
            if (item.ConnectionExtAppProperties.ExtAppId != Guid.Empty)
                SetProperties(itemId, BaseIds.NodeRolePropertyIds.ExtAppAssignment, typeof(ConnectionExtAppProperties), item.ConnectionExtAppProperties);
            // the old connection kept the settings of every protocol
            foreach (IPropertiesItemData data in new IPropertiesItemData[] {
                m_Transform.TransformRDPConnection(conn), m_Transform.TransformRDPExperience(conn), m_Transform.TransformRDPLocalResources(conn),
                m_Transform.TransformRDPProgram(conn), m_Transform.TransformRDPGateway(conn),
                m_Transform.TransformVNCConnection(conn), m_Transform.TransformVNCExperience(conn), m_Transform.TransformVNCResources(conn),
                m_Transform.TransformICAConnection(conn), m_Transform.TransformICAResources(conn),
                m_Transform.TransformSSHConnection(conn), m_Transform.TransformTelnetConnection(conn) })
            {
                DataAccessor.PropertiesSet(data);
            }
        }

        private void MigrateSync(Guid folderId, OldClasses.FolderSyncParams sync)
        {
            if (sync.Type == OldClasses.FolderSyncType.ActiveDirectory)
            {
                DataAccessor.PropertiesSet(m_Transform.TransformSyncAD(folderId, sync));
                DataAccessor.BaseItemRolesAdd(folderId, BaseIds.NodeRoleIds.Sync_ActiveDirectory);
            }
            else if (sync.Type == OldClasses.FolderSyncType.CSV)
            {
                DataAccessor.PropertiesSet(m_Transform.TransformSyncCSV(folderId, sync));
                DataAccessor.BaseItemRolesAdd(folderId, BaseIds.NodeRoleIds.Sync_Csv);
            }
            else if (sync.Type == OldClasses.FolderSyncType.VMWare)
            {
                DataAccessor.PropertiesSet(m_Transform.TransformSyncVMware(folderId, sync));
                DataAccessor.BaseItemRolesAdd(folderId, BaseIds.NodeRoleIds.Virtualization_VMware);
            }
        }

        private void MigrateCredentials(MigrationSource source)
        {
            MigrateCredentialFolder(source, source.CredentialsRoot);
            // the owners of private credentials become users of the environment
            foreach (MigrationUser user in m_Transform.dictUsers.Values)
                DataAccessor.InitializeUser(user.Id, user.Username, user.Domain, user.SID, (int)CloudAdminAPI.Security.SecurityUserTypes.ActiveDirectory);
        }

        private void MigrateCredentialFolder(MigrationSource source, int parentId)
        {
            foreach (OldClasses.FolderParams folder in source.Store.GetSubFolders(parentId, OldClasses.FolderTypes.CredFolder))
            {
                DataAccessor.BaseItemSet(m_Transform.TransformFolder(folder).BaseItem);
                MigrateCredentialFolder(source, folder.Id);
            }
            foreach (OldClasses.CredentialsParams credentials in source.Store.GetSubCredentials(parentId))
            {
                if (credentials == null)
                    continue;
                CredentialsParameter item = m_Transform.TransformCredential(credentials);
                DataAccessor.BaseItemSet(item.BaseItem);
                SetProperties(item.BaseItem.ItemId, BaseIds.NodeRolePropertyIds.CredentialProperties, typeof(CredentialsProperties), item.CredentialsProperties);
            }
        }

        private void MigrateApplicationFolder(MigrationSource source, int parentId)
        {
            foreach (OldClasses.FolderParams folder in source.Store.GetSubFolders(parentId, OldClasses.FolderTypes.AppFolder))
            {
                DataAccessor.BaseItemSet(m_Transform.TransformFolder(folder).BaseItem);
                MigrateApplicationFolder(source, folder.Id);
            }
            foreach (OldClasses.ExternalAppParams app in source.Store.GetSubExternalApps(parentId))
            {
                ExtAppParameter item = m_Transform.TransformExtApp(app);
                DataAccessor.BaseItemSet(item.BaseItem);
                SetProperties(item.BaseItem.ItemId, BaseIds.NodeRolePropertyIds.ExtAppProperties, typeof(ExtAppProperties), item.ExtAppProperties);
            }
        }

        private void MigrateIcons(MigrationSource source)
        {
            List<OldClasses.IconParams> icons = source.Store.GetIcons();
            if (icons == null || icons.Count == 0)
                return;
            IconSettings settings = ConfigDataAccessor.IconSettings;
            foreach (OldClasses.IconParams icon in icons)
                settings.Icons.Add(m_Transform.TransformIcon(icon));
            ConfigDataAccessor.IconSettings = settings;
        }

        /// <summary>
        /// Security roles and their assignments are only kept in a database.
        /// </summary>
        private void MigrateSecurity(MigrationSource source)
        {
            if (source.SqlConnectionString == null)
                return;
            foreach (OldClasses.SecurityGroup group in OldClasses.SecurityDb.GetAllSecurityGroups(source.SqlConnectionString))
                DataAccessor.SecurityGroupSet(m_Transform.TransformSecurityGroup(group));
            foreach (OldClasses.SecurityGroupAssignments assignments in OldClasses.SecurityDb.GetSecurityAssignmentsForAllItems(source.SqlConnectionString))
                DataAccessor.SecurityIdentsOfGroupSet(m_Transform.TransformSecurityGroupAssignments(assignments));
        }

        private void MigrateHistory(MigrationSource source)
        {
            foreach (OldClasses.HistoryParams history in source.Store.GetHistory())
            {
                LogItem log = m_Transform.TransformHistoryItem(history);
                // the entry stays with its connection when that was imported
                Guid itemId;
                if (m_Transform.dictConnections.TryGetValue(history.Id, out itemId))
                    log.ItemId = itemId;
                DataAccessor.LogsAdd(log);
            }
        }

        private void MigrateLogbook(MigrationSource source)
        {
            foreach (int connectionId in new List<int>(m_Transform.dictConnections.Keys))
            {
                foreach (OldClasses.ServerLogData entry in source.Store.GetServerLogEntries(connectionId))
                    DataAccessor.LogsAdd(m_Transform.TransformLogbookItem(entry));
            }
        }

        private void MigrateErrorLog(MigrationSource source)
        {
            if (source.SqlConnectionString != null)
                OldClasses.LogsDb.GetAllErrorLogs(source.SqlConnectionString, string.Empty).ForEach(cp => DataAccessor.LogsAdd(m_Transform.TransformErrorLogItem(cp)));
        }

        private void MigrateChangeLog(MigrationSource source)
        {
            if (source.SqlConnectionString != null)
                OldClasses.LogsDb.GetAllChangeLogs(source.SqlConnectionString, string.Empty).ForEach(cp => DataAccessor.LogsAdd(m_Transform.TransformChangeLogItem(cp)));
        }

        private void MigrateSecurityLog(MigrationSource source)
        {
            if (source.SqlConnectionString != null)
                OldClasses.LogsDb.GetAllSecurityLogs(source.SqlConnectionString, string.Empty).ForEach(cp => DataAccessor.LogsAdd(m_Transform.TransformSecurityLogItem(cp)));
        }

        private static void SetProperties(Guid itemId, Guid propertiesId, Type type, object properties)
        {
            PropertiesItemData data = new PropertiesItemData();
            data.ItemId = itemId;
            data.PropertiesId = propertiesId;
            data.XmlData = SerializerFunctions.GetXmlStringForObject(type, properties);
            DataAccessor.PropertiesSet(data);
        }

        #endregion
    }
}
