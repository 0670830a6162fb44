using System;
using System.ComponentModel;
using System.Data.SqlClient;
using System.Drawing;
using System.Windows.Forms;
using CloudAdminAPI.Access;
using CloudAdminCommon.Config;
using CloudAdminDataAccess.Scripts;
using DevComponents.DotNetBar;
using DevComponents.DotNetBar.Controls;

namespace CloudAdminUI.Dialogs
{
    /// <summary>
    /// Brings the database of a SQL environment up to the current version: runs the update
    /// scripts the stored version still lacks, with the login entered (by default the
    /// environment's own), and shows their progress. OK when all ran.
    /// </summary>
    public class DatabaseUpgrade : Office2007Form
    {
        private readonly int m_Version;
        private readonly SqlConnectionStringBuilder m_Connection;
        private ScriptExecuter m_ScriptExecuter;

        private LabelX labelXTitle;
        private LabelX labelXDescription;
        private LabelX labelXServer;
        private TextBox textBoxServer;
        private LabelX labelXDatabase;
        private TextBox textBoxDatabase;
        private CheckBox checkBoxIntegrated;
        private LabelX labelXUsername;
        private TextBox textBoxUsername;
        private LabelX labelXPassword;
        private TextBox textBoxPassword;
        private ProgressBarX progressBarX;
        private LabelX labelXStatus;
        private ButtonX buttonXErrorDetails;
        private ButtonX buttonXStart;
        private ButtonX buttonXCancel;
        private BackgroundWorker backgroundWorkerUpgrade;

        /// <param name="environment">the SQL environment</param>
        /// <param name="version">the version its database has now</param>
        public DatabaseUpgrade(EnvironmentData environment, int version)
        {
            m_Version = version;
            m_Connection = new SqlConnectionStringBuilder(environment.ConnectionString);
            InitializeComponent();
            Text = Properties.Resources.DatabaseUpgrade_Title;
            labelXTitle.Text = Properties.Resources.DatabaseUpgrade_Settings_Title;
            labelXDescription.Text = Properties.Resources.DatabaseUpgrade_Settings_Description;
            labelXServer.Text = Properties.Resources.DatabaseWizard_DatabaseServer;
            labelXDatabase.Text = Properties.Resources.DatabaseWizard_DatabaseName;
            checkBoxIntegrated.Text = Properties.Resources.DatabaseWizard_IntegratedAuth;
            labelXUsername.Text = Properties.Resources.DatabaseWizard_Username;
            labelXPassword.Text = Properties.Resources.DatabaseWizard_Password;
            buttonXErrorDetails.Text = Properties.Resources.ErrorDetails_Title;
            buttonXStart.Text = CloudAdminResources.Resources.ButtonNext;
            buttonXCancel.Text = CloudAdminResources.Resources.ButtonCancel;
            textBoxServer.Text = m_Connection.DataSource;
            textBoxDatabase.Text = m_Connection.InitialCatalog;
            checkBoxIntegrated.Checked = m_Connection.IntegratedSecurity;
            textBoxUsername.Text = m_Connection.UserID;
            textBoxPassword.Text = m_Connection.Password;
        }

        private void InitializeComponent()
        {
            labelXTitle = new LabelX { Location = new Point(12, 9), Size = new Size(400, 20), Font = new Font(Font, FontStyle.Bold) };
            labelXDescription = new LabelX { Location = new Point(12, 32), Size = new Size(400, 48), WordWrap = true };
            labelXServer = new LabelX { Location = new Point(12, 88), Size = new Size(120, 20) };
            textBoxServer = new TextBox { Location = new Point(138, 88), Size = new Size(274, 20) };
            labelXDatabase = new LabelX { Location = new Point(12, 116), Size = new Size(120, 20) };
            textBoxDatabase = new TextBox { Location = new Point(138, 116), Size = new Size(274, 20) };
            checkBoxIntegrated = new CheckBox { Location = new Point(138, 142), Size = new Size(274, 20) };
            labelXUsername = new LabelX { Location = new Point(12, 168), Size = new Size(120, 20) };
            textBoxUsername = new TextBox { Location = new Point(138, 168), Size = new Size(274, 20) };
            labelXPassword = new LabelX { Location = new Point(12, 196), Size = new Size(120, 20) };
            textBoxPassword = new TextBox { Location = new Point(138, 196), Size = new Size(274, 20), UseSystemPasswordChar = true };
            progressBarX = new ProgressBarX { Location = new Point(12, 230), Size = new Size(400, 20), Maximum = 100 };
            labelXStatus = new LabelX { Location = new Point(12, 254), Size = new Size(400, 34), WordWrap = true };
            buttonXErrorDetails = new ButtonX { Location = new Point(12, 300), Size = new Size(140, 23), Visible = false };
            buttonXStart = new ButtonX { Location = new Point(256, 300), Size = new Size(75, 23) };
            buttonXCancel = new ButtonX { Location = new Point(337, 300), Size = new Size(75, 23), DialogResult = DialogResult.Cancel };
            backgroundWorkerUpgrade = new BackgroundWorker { WorkerReportsProgress = true };

            checkBoxIntegrated.CheckedChanged += delegate { textBoxUsername.Enabled = textBoxPassword.Enabled = !checkBoxIntegrated.Checked; };
            buttonXStart.Click += buttonXStart_Click;
            buttonXErrorDetails.Click += buttonXErrorDetails_Click;
            backgroundWorkerUpgrade.DoWork += backgroundWorkerUpgrade_DoWork;
            backgroundWorkerUpgrade.ProgressChanged += backgroundWorkerUpgrade_ProgressChanged;
            backgroundWorkerUpgrade.RunWorkerCompleted += backgroundWorkerUpgrade_RunWorkerCompleted;

            Controls.AddRange(new Control[] { labelXTitle, labelXDescription, labelXServer, textBoxServer, labelXDatabase, textBoxDatabase, checkBoxIntegrated,
                labelXUsername, textBoxUsername, labelXPassword, textBoxPassword, progressBarX, labelXStatus, buttonXErrorDetails, buttonXStart, buttonXCancel });
            AcceptButton = buttonXStart;
            CancelButton = buttonXCancel;
            ClientSize = new Size(424, 335);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterScreen;
        }

        /// <summary>
        /// The update scripts of the versions after the database's, on its own database only.
        /// </summary>
        private void buttonXStart_Click(object sender, EventArgs e)
        {
            m_ScriptExecuter = new ScriptExecuter();
            m_ScriptExecuter.DatabaseServer = textBoxServer.Text;
            m_ScriptExecuter.DatabaseName = textBoxDatabase.Text;
            m_ScriptExecuter.DatabaseCreateIntegrated = checkBoxIntegrated.Checked;
            m_ScriptExecuter.DatabaseCreateUser = textBoxUsername.Text;
            m_ScriptExecuter.DatabaseCreatePassword = textBoxPassword.Text;
            m_ScriptExecuter.FailoverPartner = m_Connection.FailoverPartner;
            m_ScriptExecuter.UseSSLEncryption = m_Connection.Encrypt;
            m_ScriptExecuter.ConnectionTimeout = m_Connection.ConnectTimeout;
            m_ScriptExecuter.ExecuteCreateDatabase = false;
            if (m_Version < 1)
                m_ScriptExecuter.ExecuteScripts.AddRange(DatabaseScripts.Update1);
            if (m_Version < 2)
                m_ScriptExecuter.ExecuteScripts.AddRange(DatabaseScripts.Update2015Patch2);
            if (m_Version < 3)
                m_ScriptExecuter.ExecuteScripts.AddRange(DatabaseScripts.Update2015Patch4);

            labelXTitle.Text = Properties.Resources.DatabaseUpgrade_ProgressPage_Title;
            labelXDescription.Text = Properties.Resources.DatabaseUpgrade_ProgressPage_Description;
            foreach (Control c in new Control[] { textBoxServer, textBoxDatabase, checkBoxIntegrated, textBoxUsername, textBoxPassword, buttonXStart, buttonXCancel })
                c.Enabled = false;
            buttonXErrorDetails.Visible = false;
            progressBarX.Value = 0;
            backgroundWorkerUpgrade.RunWorkerAsync();
        }

        private void backgroundWorkerUpgrade_DoWork(object sender, DoWorkEventArgs e)
        {
            e.Result = m_ScriptExecuter.Start(backgroundWorkerUpgrade);
        }

        private void backgroundWorkerUpgrade_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            progressBarX.Value = Math.Min(100, e.ProgressPercentage);
            labelXStatus.Text = Convert.ToString(e.UserState);
        }

        private void backgroundWorkerUpgrade_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            if ((ScriptExecuteResults)e.Result == ScriptExecuteResults.Successfull)
            {
                progressBarX.Value = 100;
                DialogResult = DialogResult.OK;
                Close();
                return;
            }
            // the settings can be corrected and the update started again
            labelXStatus.Text = m_ScriptExecuter.ExecutionException == null ? string.Empty : m_ScriptExecuter.ExecutionException.Message;
            buttonXErrorDetails.Visible = m_ScriptExecuter.ExecutionException != null;
            foreach (Control c in new Control[] { textBoxServer, textBoxDatabase, checkBoxIntegrated, buttonXStart, buttonXCancel })
                c.Enabled = true;
            textBoxUsername.Enabled = textBoxPassword.Enabled = !checkBoxIntegrated.Checked;
        }

        private void buttonXErrorDetails_Click(object sender, EventArgs e)
        {
            using (ErrorDetailsDialog dialog = new ErrorDetailsDialog())
            {
                dialog.MessageType = MessageTypes.Error;
                dialog.Message = m_ScriptExecuter.ExecutionException.Message;
                dialog.Stacktrace = m_ScriptExecuter.ExecutionException.StackTrace;
                dialog.ShowDialog(this);
            }
        }
    }
}
