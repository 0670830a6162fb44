using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using CloudAdminCommon.Config;
using CloudAdminDataAccess;
using CommonUIHelper.KeyValue;
using DevComponents.DotNetBar;
using DevComponents.DotNetBar.Controls;

namespace CloudAdminUI.Dialogs
{
    /// <summary>
    /// Creates or edits a file environment: its name, the environment file and how the passwords
    /// stored in it are protected. A new file is created on OK; an environment master password
    /// encrypts the whole file.
    /// </summary>
    public class FileEnvironmentWizard : Office2007Form
    {
        private readonly bool m_Create;
        private readonly List<EnvironmentData> m_AllEnvironments;
        private EnvironmentData m_Original;
        private EnvironmentData m_Result;

        private LabelX labelXDescription;
        private LabelX labelXName;
        private TextBox textBoxName;
        private LabelX labelXFile;
        private TextBox textBoxFile;
        private ButtonX buttonXBrowse;
        private LabelX labelXProtection;
        private ComboBoxEx comboBoxExProtection;
        private LabelX labelXPassword;
        private TextBox textBoxPassword;
        private LabelX labelXPasswordConfirm;
        private TextBox textBoxPasswordConfirm;
        private CheckBox checkBoxConnectAfterCreate;
        private ButtonX buttonXOK;
        private ButtonX buttonXCancel;

        /// <param name="create">true: a new environment, false: edit the one set in CurrentEnvironment</param>
        /// <param name="allEnvironments">the configured environments, whose names may not be used twice</param>
        public FileEnvironmentWizard(bool create, List<EnvironmentData> allEnvironments)
        {
            m_Create = create;
            m_AllEnvironments = allEnvironments ?? new List<EnvironmentData>();
            InitializeComponent();
            LocalizeControls();
            checkBoxConnectAfterCreate.Visible = create;
            comboBoxExProtection.SelectedIndex = 0;
            UpdateControls();
        }

        /// <summary>
        /// True when the user asked to connect to the new environment.
        /// </summary>
        public bool ConnectAfterCreate
        {
            get { return m_Create && checkBoxConnectAfterCreate.Checked; }
        }

        /// <summary>
        /// The environment edited; after OK the one entered.
        /// </summary>
        public EnvironmentData CurrentEnvironment
        {
            get { return m_Result ?? m_Original; }
            set
            {
                m_Original = value;
                textBoxName.Text = value.EnvironmentName;
                textBoxFile.Text = value.ConnectionString;
                comboBoxExProtection.SetComboIndexKeyString((int)value.EnvironmentProtection);
                UpdateControls();
            }
        }

        private void InitializeComponent()
        {
            labelXDescription = new LabelX { Location = new Point(12, 9), Size = new Size(400, 34), WordWrap = true };
            labelXName = new LabelX { Location = new Point(12, 52), Size = new Size(120, 20) };
            textBoxName = new TextBox { Location = new Point(138, 52), Size = new Size(274, 20) };
            labelXFile = new LabelX { Location = new Point(12, 80), Size = new Size(120, 20) };
            textBoxFile = new TextBox { Location = new Point(138, 80), Size = new Size(240, 20) };
            buttonXBrowse = new ButtonX { Location = new Point(384, 79), Size = new Size(28, 22), Text = "..." };
            labelXProtection = new LabelX { Location = new Point(12, 108), Size = new Size(120, 20) };
            comboBoxExProtection = new ComboBoxEx { Location = new Point(138, 108), Size = new Size(274, 21), DropDownStyle = ComboBoxStyle.DropDownList, DisplayMember = "Value", ValueMember = "Key" };
            labelXPassword = new LabelX { Location = new Point(12, 136), Size = new Size(120, 20) };
            textBoxPassword = new TextBox { Location = new Point(138, 136), Size = new Size(274, 20), UseSystemPasswordChar = true };
            labelXPasswordConfirm = new LabelX { Location = new Point(12, 164), Size = new Size(120, 20) };
            textBoxPasswordConfirm = new TextBox { Location = new Point(138, 164), Size = new Size(274, 20), UseSystemPasswordChar = true };
            checkBoxConnectAfterCreate = new CheckBox { Location = new Point(138, 192), Size = new Size(274, 20), Checked = true };
            buttonXOK = new ButtonX { Location = new Point(256, 226), Size = new Size(75, 23) };
            buttonXCancel = new ButtonX { Location = new Point(337, 226), Size = new Size(75, 23), DialogResult = DialogResult.Cancel };

            textBoxName.TextChanged += delegate { UpdateControls(); };
            textBoxFile.TextChanged += delegate { UpdateControls(); };
            textBoxPassword.TextChanged += delegate { UpdateControls(); };
            textBoxPasswordConfirm.TextChanged += delegate { UpdateControls(); };
            comboBoxExProtection.SelectedIndexChanged += delegate { UpdateControls(); };
            buttonXBrowse.Click += buttonXBrowse_Click;
            buttonXOK.Click += buttonXOK_Click;

            Controls.AddRange(new Control[] { labelXDescription, labelXName, textBoxName, labelXFile, textBoxFile, buttonXBrowse,
                labelXProtection, comboBoxExProtection, labelXPassword, textBoxPassword, labelXPasswordConfirm, textBoxPasswordConfirm,
                checkBoxConnectAfterCreate, buttonXOK, buttonXCancel });
            AcceptButton = buttonXOK;
            CancelButton = buttonXCancel;
            ClientSize = new Size(424, 261);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
        }

        private void LocalizeControls()
        {
            Text = m_Create ? Properties.Resources.FileEnvironmentWizard_Title : Properties.Resources.FileEnvironment_Title;
            labelXDescription.Text = Properties.Resources.FileEnvironmentWizard_Location_Description;
            labelXName.Text = Properties.Resources.FileEnvironment_EnvironmentName;
            labelXFile.Text = Properties.Resources.FileEnvironment_FileLocation;
            labelXProtection.Text = Properties.Resources.FileEnvironment_ProtectMode;
            labelXPassword.Text = Properties.Resources.Login_Password;
            labelXPasswordConfirm.Text = Properties.Resources.DatabaseWizard_ConfirmPassword;
            checkBoxConnectAfterCreate.Text = Properties.Resources.FileEnvironment_ConnectAfterCreate;
            buttonXOK.Text = CloudAdminResources.Resources.ButtonFinish;
            buttonXCancel.Text = CloudAdminResources.Resources.ButtonCancel;
            comboBoxExProtection.Items.Add(new KeyValueIntString((int)EnvironmentProtectionTypes.WindowsAccount, Properties.Resources.FileEnvironment_ProtectWindowsSID));
            comboBoxExProtection.Items.Add(new KeyValueIntString((int)EnvironmentProtectionTypes.StandardPassword, Properties.Resources.FileEnvironment_ProtectStandard));
            comboBoxExProtection.Items.Add(new KeyValueIntString((int)EnvironmentProtectionTypes.EnvironmentPassword, Properties.Resources.FileEnvironment_ProtectEnvironmentPassword));
        }

        private EnvironmentProtectionTypes SelectedProtection
        {
            get { return (EnvironmentProtectionTypes)((KeyValueIntString)comboBoxExProtection.SelectedItem).Key; }
        }

        // a password is entered only when a new file is encrypted with it
        private bool NeedsNewPassword
        {
            get { return m_Create && SelectedProtection == EnvironmentProtectionTypes.EnvironmentPassword && !File.Exists(textBoxFile.Text.Trim()); }
        }

        private void UpdateControls()
        {
            if (comboBoxExProtection.SelectedItem == null)
                return;
            bool password = NeedsNewPassword;
            labelXPassword.Enabled = textBoxPassword.Enabled = password;
            labelXPasswordConfirm.Enabled = textBoxPasswordConfirm.Enabled = password;
            buttonXOK.Enabled = textBoxName.Text.Trim().Length > 0 && textBoxFile.Text.Trim().Length > 0 &&
                (!password || (textBoxPassword.Text.Length > 0 && textBoxPassword.Text == textBoxPasswordConfirm.Text));
        }

        private void buttonXBrowse_Click(object sender, EventArgs e)
        {
            FileDialog dialog = m_Create ? (FileDialog)new SaveFileDialog { OverwritePrompt = false } : new OpenFileDialog();
            using (dialog)
            {
                dialog.FileName = textBoxFile.Text;
                dialog.RestoreDirectory = true;
                if (dialog.ShowDialog(this) == DialogResult.OK)
                    textBoxFile.Text = dialog.FileName;
            }
        }

        private void buttonXOK_Click(object sender, EventArgs e)
        {
            string name = textBoxName.Text.Trim();
            string file = Path.GetFullPath(textBoxFile.Text.Trim());
            if (m_AllEnvironments.Exists(env => env.EnvironmentName == name && env != m_Original))
            {
                MessageBox.Show(this, Properties.Resources.EnvironmentManager_DuplicateNameDetails, Properties.Resources.EnvironmentManager_DuplicateName, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
            if (File.Exists(file))
            {
                if (m_Create && (m_Original == null || m_Original.ConnectionString != file) &&
                    MessageBox.Show(this, Properties.Resources.FileEnvironmentWizard_CreateFileExists, Properties.Resources.FileEnvironmentWizard_CreateFileExistsTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
                {
                    return;
                }
                if (!CheckExistingFile(file))
                    return;
            }
            else if (!CreateFile(file))
            {
                return;
            }
            m_Result = new EnvironmentData();
            m_Result.EnvironmentName = name;
            m_Result.EnvironmentType = EnvironmentTypes.XML;
            m_Result.EnvironmentProtection = SelectedProtection;
            m_Result.ConnectionString = file;
            m_Result.AllUsersEnvironment = m_Original != null && m_Original.AllUsersEnvironment;
            DialogResult = DialogResult.OK;
            Close();
        }

        /// <summary>
        /// An existing file must be an environment file; an encrypted one needs the environment
        /// master password, an open one any other protection.
        /// </summary>
        private bool CheckExistingFile(string file)
        {
            string internalSettings = string.Empty;
            CheckSettingsTypes check = SettingsHelper.CheckSettingsFile(file, ref internalSettings);
            if (check == CheckSettingsTypes.Invalid)
            {
                MessageBox.Show(this, Properties.Resources.FileEnvironmentWizard_CreateFileExistsInvalid, Properties.Resources.FileEnvironmentWizard_FileNotValidTitle, MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
            bool encrypted = check == CheckSettingsTypes.Encrypted;
            if (encrypted != (SelectedProtection == EnvironmentProtectionTypes.EnvironmentPassword))
            {
                string used = encrypted ? Properties.Resources.FileEnvironment_DetailsProtectEnvironmentPassword : Properties.Resources.FileEnvironment_DetailsProtectStandard;
                MessageBox.Show(this, string.Format(Properties.Resources.FileEvironment_WrongProtectionDetails, used), Properties.Resources.FileEvironment_WrongProtectionTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }
            return true;
        }

        private bool CreateFile(string file)
        {
            try
            {
                FileDataAccessor accessor = SelectedProtection == EnvironmentProtectionTypes.EnvironmentPassword
                    ? new FileDataAccessor(file, textBoxPassword.Text) : new FileDataAccessor(file);
                Exception ex = null;
                if (File.Exists(file) && accessor.CheckDataSourceAvailable(ref ex))
                    return true;
            }
            catch (Exception)
            {
            }
            MessageBox.Show(this, Properties.Resources.FileEnvironment_ErrorCreatingEnvFile, Properties.Resources.FileEnvironment_Title, MessageBoxButtons.OK, MessageBoxIcon.Error);
            return false;
        }
    }
}
