/*
 * Runs a six-page wizard that either connects to an existing SQL Server database or creates one,
 * optionally installing SQL Express first, and describes the result as an environment.
 * wizardDatabase_WizardPageChanging routes and validates Next moves.
 * wizardDatabase_NextButtonClick ends the connect path early, and the create path ends on the
 * progress page, whose display starts a BackgroundWorker that runs the scripts and stores license
 * and schema settings. Every TextChanged handler and several CheckedChanged handlers feed the
 * SetNextButton methods that gate each page's Next button. Callers read CurrentEnvironment and
 * ConnectAfterCreate after the dialog closes, or assign CurrentEnvironment to open straight onto
 * the access page.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.SqlClient;
using System.Drawing;
using System.Threading;
using System.Windows.Forms;
using CloudAdminAPI.Access;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using CloudAdminCommon.Config;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Helper;
using CloudAdminDataAccess;
using CloudAdminDataAccess.Scripts;
using CloudAdminResources;
using CommonHelper.Helper;
using DevComponents.DotNetBar;


namespace CloudAdminUI.Dialogs
{
    public partial class DatabaseWizard : Office2007Form
    {
        /// <summary>
        /// Caption passed to each TaskDialog this form shows.
        /// </summary>
        private const string ProductName = "JALVOTRO-RemoteDesktop 2015";
        /// <summary>
        /// Filled by LicenseHelper.GetLicenseText when the user leaves the license page with Next,
        /// where an empty result cancels the move. backgroundWorkerDatabaseCreate_DoWork later
        /// passes it to LicenseHelper.CreateLicenseString. The connect path never visits the
        /// license page and never reads it.
        /// </summary>
        private string m_LicenseText = string.Empty; //license file for creation
        /// <summary>
        /// Replaced by a new instance at the start of each DoWork run and kept afterwards, so
        /// buttonXErrorDetails_Click can read the exception stored on it. Null until the first run.
        /// </summary>
        private ScriptExecuter m_ScriptExecuter = null;
        private bool m_CreateEnvironment = false;

        /// <summary>
        /// The constructor sets this checkbox's checked state and visibility from
        /// createEnvironment, so a wizard opened without that flag reports false here.
        /// </summary>
        public bool ConnectAfterCreate
        {
            get { return checkBoxConnectAfterCreate.Checked; }
        }

        /// <summary>
        /// Maps the access page to an EnvironmentData in both directions. Reading builds a new
        /// object from the current controls. Writing fills the controls from a stored environment
        /// and moves the wizard past the action page.
        /// </summary>
        public EnvironmentData CurrentEnvironment
        {
            get
            {
                EnvironmentData environmentData = new EnvironmentData();
                environmentData.EnvironmentName = textBoxEnvironmentName.Text;
                environmentData.EnvironmentType = EnvironmentTypes.SQL;
                environmentData.EnvironmentProtection = EnvironmentProtectionTypes.Null;
                environmentData.AllUsersEnvironment = checkBoxUseForAllProfiles.Checked;
                // Location mode builds a new connection string from the individual fields and
                // encrypts it. The other mode stores the pasted text exactly as entered, with no
                // parsing or encryption here.
                if (radioButtonDatabaseLocation.Checked)
                {
                    SqlConnectionStringBuilder con = new SqlConnectionStringBuilder();
                    con.DataSource = textBoxAccessDatabaseServer.Text;
                    con.InitialCatalog = textBoxAccessDatabaseName.Text;
                    con.IntegratedSecurity = checkBoxAccessIntegrated.Checked;
                    if (checkBoxConfigureAdvancedSettings.Checked)
                    {
                        if (checkBoxSetConnectionTimeout.Checked)
                        {
                            // Falls back to 30 seconds when the text is not an integer. For
                            // example, an empty box makes Convert.ToInt32 throw a FormatException
                            // and 30 is used, while "45" gives Connect Timeout=45.
                            int connectionTimeout = 30;
                            try
                            {
                                connectionTimeout = Convert.ToInt32(textBoxConnectionTimeout.Text);
                            }
                            catch (Exception) { connectionTimeout = 30; }
                            con.ConnectTimeout = connectionTimeout;
                        }
                        if (checkBoxSetFailoverPartner.Checked)
                        {
                            con.FailoverPartner = textBoxFailoverPartner.Text;
                        }
                        if (checkBoxSetEncryption.Checked)
                        {
                            con.Encrypt = true;
                        }
                    }
                    // User ID and Password go into the string only for SQL authentication. With
                    // integrated security, any text left in the username and password boxes is
                    // ignored.
                    if (!checkBoxAccessIntegrated.Checked)
                    {
                        con.UserID = textBoxAccessUsername.Text;
                        con.Password = textBoxAccessPassword.Text;
                    }
                    // The plain string, including any password, is encrypted through
                    // ConnectionHelper before it leaves the property. The setter reverses this
                    // with DecryptConnectionString.
                    environmentData.ConnectionString = ConnectionHelper.EncryptConnectionString(con.ConnectionString);
                }
                else
                {
                    environmentData.ConnectionString = textBoxConnectiongString.Text;
                }
                return environmentData;
            }
            set
            {
                // value is read without a null check. Its decrypted ConnectionString must be a
                // string the builder accepts, since the assignment below throws on a malformed
                // connection string.
                textBoxEnvironmentName.Text = value.EnvironmentName;
                checkBoxUseForAllProfiles.Checked = value.AllUsersEnvironment;
                SqlConnectionStringBuilder con = new SqlConnectionStringBuilder();
                con.ConnectionString = ConnectionHelper.DecryptConnectionString(value.ConnectionString);
                // Credentials are copied back only for SQL authentication, mirroring the getter,
                // which writes them only in that case.
                checkBoxAccessIntegrated.Checked = con.IntegratedSecurity;
                if (!checkBoxAccessIntegrated.Checked)
                {
                    textBoxAccessPassword.Text = con.Password;
                    textBoxAccessUsername.Text = con.UserID;
                }
                textBoxAccessDatabaseServer.Text = con.DataSource;
                textBoxAccessDatabaseName.Text = con.InitialCatalog;
                // The advanced checkbox starts cleared and is switched on by any non-default
                // advanced value found below. A reopened environment therefore shows advanced
                // settings exactly when its saved string used one of them.
                checkBoxConfigureAdvancedSettings.Checked = false;
                textBoxFailoverPartner.Text = con.FailoverPartner;
                if (!string.IsNullOrEmpty(textBoxFailoverPartner.Text))
                {
                    checkBoxConfigureAdvancedSettings.Checked = true;
                    checkBoxSetFailoverPartner.Checked = true;
                }
                if (con.Encrypt)
                {
                    checkBoxConfigureAdvancedSettings.Checked = true;
                    checkBoxSetEncryption.Checked = true;
                }
                // 15 is the SqlConnectionStringBuilder default for ConnectTimeout, so it counts as
                // not set. Connect Timeout=15, or no timeout at all, leaves the checkbox clear,
                // while Connect Timeout=30 checks it and puts 30 in the box.
                if (con.ConnectTimeout > 0 && con.ConnectTimeout != 15)
                {
                    checkBoxConfigureAdvancedSettings.Checked = true;
                    checkBoxSetConnectionTimeout.Checked = true;
                    textBoxConnectionTimeout.Text = con.ConnectTimeout.ToString();
                }
                // The connect option is selected before NavigateNext because
                // wizardDatabase_WizardPageChanging reads this radio button to decide where a move
                // off the action page goes. The access page then offers Finish and blocks Back, so
                // an edited environment is confirmed there.
                radioButtonConnectDatabase.Checked = true;
                wizardPageAccessDatabase.FinishButtonEnabled = eWizardButtonState.True;
                wizardPageAccessDatabase.BackButtonEnabled = eWizardButtonState.False;
                wizardPageAccessDatabase.NextButtonEnabled = eWizardButtonState.Auto;
                wizardPageAccessDatabase.NextButtonVisible = eWizardButtonState.Auto;
                wizardDatabase.NavigateNext();
            }
        }

        /// <summary>
        /// createEnvironment controls both the checked state and the visibility of the
        /// connect-after-create box. A wizard opened for another purpose neither shows it nor
        /// reports true for it.
        /// </summary>
        public DatabaseWizard(bool createEnvironment)
        {
            // InitializeComponent must run first, since every later step reads or writes
            // designer-created controls. LocalizeControls then overwrites the designer captions
            // with resource strings.
            InitializeComponent();
            LocalizeControls();

            m_CreateEnvironment = createEnvironment;
            this.checkBoxConnectAfterCreate.Checked = createEnvironment;
            this.checkBoxConnectAfterCreate.Visible = createEnvironment;
            
            // Create-page defaults. When left as they are, this database name also flows to the
            // environment name and the access page in wizardDatabase_WizardPageChanging.
            textBoxDatabaseName.Text = "ASGRD";
            textBoxUsername.Text = "ASGRD";
            //setup the event handlers
            wizardDatabase.FinishButtonClick += wizardDatabase_FinishButtonClick;
            wizardDatabase.NextButtonClick += wizardDatabase_NextButtonClick;
            wizardDatabase.CancelButtonClick += wizardDatabase_CancelButtonClick;
            wizardDatabase.WizardPageChanging += wizardDatabase_WizardPageChanging;
            wizardPageProgress.AfterPageDisplayed += wizardPageProgress_AfterPageDisplayed;
            // DoWork runs on a worker thread, while ProgressChanged and RunWorkerCompleted are
            // raised back on the thread that started the worker, here the UI thread. Only those
            // two handlers should touch the progress controls.
            backgroundWorkerDatabaseCreate.DoWork += backgroundWorkerDatabaseCreate_DoWork;
            backgroundWorkerDatabaseCreate.ProgressChanged += backgroundWorkerDatabaseCreate_ProgressChanged;
            backgroundWorkerDatabaseCreate.RunWorkerCompleted += backgroundWorkerDatabaseCreate_RunWorkerCompleted;

            // These handlers ignore their arguments, so calling them with nulls applies the
            // designer's initial checkbox states to the dependent controls and Next buttons before
            // the form is shown. Without this call the license path box would stay enabled,
            // although the eval box starts checked.
            checkBoxUseEvalLicense_CheckedChanged(null, null);
            checkBoxIntegrated_CheckedChanged(null, null);
            checkBoxAccessIntegrated_CheckedChanged(null, null);
            checkBoxSetConnectionTimeout_CheckedChanged(null, null);
            checkBoxSetFailoverPartner_CheckedChanged(null, null);
            ChangeDatabaseAccessMode();
            SetAccessPageControls();
            // Runs last so the SQL Express option's enabled state reflects whether the installer
            // is present, whatever the designer set.
            CheckSqlExpress();

            this.HelpButtonClicked += new CancelEventHandler(DatabaseWizard_HelpButtonClicked);
            this.HelpRequested += new HelpEventHandler(DatabaseWizard_HelpRequested);

            textBoxConnectionTimeout.KeyPress += new KeyPressEventHandler(textBoxConnectionTimeout_KeyPress);
        }

        /// <summary>
        /// Only numeric characters and control keys such as Backspace reach the timeout box;
        /// anything else is marked handled. Char.IsNumber also accepts numerals outside 0-9, so
        /// each Convert.ToInt32 of this box still sits in a try block.
        /// </summary>
        private void textBoxConnectionTimeout_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (!Char.IsNumber(e.KeyChar) && !Char.IsControl(e.KeyChar))
            {
                e.Handled = true;
            }
        }

        /// <summary>
        /// Enables the SQL Express option only when the bundled setup executable exists in a
        /// sqlexpress folder under the process's current directory. A missing file, or any
        /// exception during the check, leaves the option disabled.
        /// </summary>
        private void CheckSqlExpress()
        {
            try
            {
                string setupFileLocation = Environment.CurrentDirectory + "\\sqlexpress\\SQLEXPR_x86_ENU.exe";
                if (System.IO.File.Exists(setupFileLocation))
                {
                    if (System.IO.File.Exists(setupFileLocation))
                    {
                        radioButtonCreateDatabaseIncludeSQLExpres.Enabled = true;
                    }
                    else
                    {
                        radioButtonCreateDatabaseIncludeSQLExpres.Enabled = false;
                    }
                }
                else
                {
                    radioButtonCreateDatabaseIncludeSQLExpres.Enabled = false;
                }
            }
            catch (Exception)
            {
                radioButtonCreateDatabaseIncludeSQLExpres.Enabled = false;
            }
        }

        /// <summary>
        /// F1 is routed to the same handler as the title-bar help button. Passing null skips the
        /// Cancel assignment, which only applies to the button event.
        /// </summary>
        void DatabaseWizard_HelpRequested(object sender, HelpEventArgs hlpevent)
        {
            DatabaseWizard_HelpButtonClicked(null, null);
        }

        void DatabaseWizard_HelpButtonClicked(object sender, CancelEventArgs e)
        {
            // Cancelling the button event stops Windows Forms from entering its default
            // context-help mode, so the click opens the help topic directly.
            if (e != null)
            {
                e.Cancel = true;
            }
            HelpFileCaller.OpenHelpTopic(HelpTopicIds.DatabaseWizard);
        }

        /// <summary>
        /// Replaces the designer captions with resource strings. Matching labels on the create and
        /// access pages share one resource, so one translation covers both.
        /// ChangeDatabaseAccessMode later switches the access server label between two resources.
        /// </summary>
        private void LocalizeControls()
        {
            //form title
            this.Text = Properties.Resources.DatabaseWizard_Title;
            //radio buttons 
            this.radioButtonConnectDatabase.Text = Properties.Resources.DatabaseWizard_ConnectExistingDatabase;
            this.radioButtonCreateDatabase.Text = Properties.Resources.DatabaseWizard_CreateNewDatabase;
            this.radioButtonCreateDatabaseIncludeSQLExpres.Text = Properties.Resources.DatabaseWizard_CreateNewDatabaseSQLExpress;
            this.checkBoxConnectAfterCreate.Text = Properties.Resources.DatabaseWizard_ConnectAfterCreate;
            this.checkBoxUseEvalLicense.Text = Properties.Resources.DatabaseWizard_UseEvalLicense;
            //labels
            this.labelEnvironmentName.Text = Properties.Resources.DatabaseWizard_EnvironmentName;
            this.labelLicensePath.Text = Properties.Resources.DatabaseWizard_LicensePath;
            this.labelDatabaseName.Text = Properties.Resources.DatabaseWizard_DatabaseName;
            this.labelAccessDatabaseName.Text = Properties.Resources.DatabaseWizard_DatabaseName;
            this.labelDatabaseServer.Text = Properties.Resources.DatabaseWizard_DatabaseServer;
            this.labelAccessDatabaseServer.Text = Properties.Resources.DatabaseWizard_DatabaseServer;
            this.labelUsername.Text = Properties.Resources.DatabaseWizard_Username;
            this.labelAccessUsername.Text = Properties.Resources.DatabaseWizard_Username;
            this.labelPassword.Text = Properties.Resources.DatabaseWizard_Password;
            this.labelConfirmPassword.Text = Properties.Resources.DatabaseWizard_ConfirmPassword;
            this.labelAccessPassword.Text = Properties.Resources.DatabaseWizard_Password;
            this.labelAccessConfirmPassword.Text = Properties.Resources.DatabaseWizard_ConfirmPassword;
            //checkboxes
            this.checkBoxIntegrated.Text = Properties.Resources.DatabaseWizard_IntegratedAuth;
            this.checkBoxAccessIntegrated.Text = Properties.Resources.DatabaseWizard_IntegratedAuth;
            this.checkBoxUseForAllProfiles.Text = Properties.Resources.DatabaseWizard_UseConnectionForAll;
            this.labelInfoText.Text = Properties.Resources.DatabaseWizard_AccessInfoEncrypted;
            this.labelSqlExpressSACreds.Text = Properties.Resources.DatabaseWizard_SqlExpressSACreds;
            this.radioButtonCreateNew.Text = Properties.Resources.DatabaseWizard_CreateDatabase_CreateNew;
            this.radioButtonUseExisting.Text = Properties.Resources.DatabaseWizard_CreateDatabase_UseExisting;
            this.radioButtonDatabaseString.Text = Properties.Resources.DatabaseWizard_PasteConnectionString;
            this.radioButtonDatabaseLocation.Text = Properties.Resources.DatabaseWizard_LocationOfDatabase;
            this.checkBoxConfigureAdvancedSettings.Text = Properties.Resources.DatabaseWizard_AdvancedSettings;
            this.checkBoxSetFailoverPartner.Text = Properties.Resources.DatabaseWizard_AdvancedSettings_Failover;
            this.checkBoxSetConnectionTimeout.Text = Properties.Resources.DatabaseWizard_AdvancedSettings_Timeout;
            this.labelConnectionTimeoutSec.Text = Properties.Resources.DatabaseWizard_AdvancedSettings_TimeoutSec;
            this.checkBoxSetEncryption.Text = Properties.Resources.DatabaseWizard_AdvancedSettings_Encryption;
            //page titles
            this.wizardPageAccessDatabase.PageTitle = Properties.Resources.DatabaseWizard_AccessPage_Title;
            this.wizardPageAccessDatabase.PageDescription = Properties.Resources.DatabaseWizard_AccessPage_Description;
            this.wizardPageCreateDatabase.PageTitle = Properties.Resources.DatabaseWizard_CreatePage_Title;
            this.wizardPageCreateDatabase.PageDescription = Properties.Resources.DatabaseWizard_CreatePage_Description;
            this.wizardPageLicense.PageTitle = Properties.Resources.DatabaseWizard_LicensePage_Title;
            this.wizardPageLicense.PageDescription = Properties.Resources.DatabaseWizard_LicensePage_Description;
            this.wizardPageSelectAction.PageTitle = Properties.Resources.DatabaseWizard_ActionPage_Title;
            this.wizardPageSelectAction.PageDescription = Properties.Resources.DatabaseWizard_ActionPage_Description;
            this.wizardPageProgress.PageTitle = Properties.Resources.DatabaseWizard_ProgressPage_Title;
            this.wizardPageProgress.PageDescription = Properties.Resources.DatabaseWizard_ProgressPage_Description;
            this.wizardPageAdvancedSettings.PageTitle = Properties.Resources.DatabaseWizard_AdvancedSettings_Title;
            this.wizardPageAdvancedSettings.PageDescription = Properties.Resources.DatabaseWizard_AdvancedSettings_Description;
            //buttons
            this.wizardDatabase.NextButtonText = Resources.ButtonNext;
            this.wizardDatabase.BackButtonText = Resources.ButtonBack;
            this.wizardDatabase.FinishButtonText = Resources.ButtonFinish;
            this.wizardDatabase.CancelButtonText = Resources.ButtonCancel;
            this.warningBoxSQLExpress.Text = Properties.Resources.DatabaseWizard_SQLExpress_NetworkConfiguration;
            this.labelExecutionStep.Text = Properties.Resources.DatabaseWizard_ExecutingScripts;
            this.buttonTestConnection.Text = Properties.Resources.DatabaseWizard_TestConnection;
            this.buttonTestConnection2.Text = Properties.Resources.DatabaseWizard_TestConnection;
        }

        #region control events

        /// <summary>
        /// Adapts the access page to the action chosen on the first page. In either create mode the
        /// confirm-password pair is shown and the server and name boxes are disabled, because
        /// wizardDatabase_WizardPageChanging fills them from the create page. The location/string
        /// choice is hidden there too, so creation always uses the individual fields. The test
        /// buttons appear only when connecting to an existing database.
        /// </summary>
        private void SetAccessPageControls()
        {
            labelAccessConfirmPassword.Visible = radioButtonCreateDatabase.Checked;
            textBoxAccessConfirmPassword.Visible = radioButtonCreateDatabase.Checked;
            textBoxAccessDatabaseServer.Enabled = radioButtonConnectDatabase.Checked;
            textBoxAccessDatabaseName.Enabled = radioButtonConnectDatabase.Checked;
            bool showPassword = radioButtonCreateDatabaseIncludeSQLExpres.Checked || radioButtonCreateDatabase.Checked;
            textBoxAccessConfirmPassword.Visible = showPassword;
            labelAccessConfirmPassword.Visible = showPassword;
            textBoxAccessDatabaseName.Enabled = !showPassword;
            textBoxAccessDatabaseServer.Enabled = !showPassword;
            radioButtonDatabaseLocation.Visible = !showPassword;
            radioButtonDatabaseString.Visible = !showPassword;
            buttonTestConnection.Visible = radioButtonConnectDatabase.Checked;
            buttonTestConnection2.Visible = radioButtonConnectDatabase.Checked;
        }

        /// <summary>
        /// Switches the create page between its normal layout and the SQL Express layout. In SQL
        /// Express mode the server is fixed to this machine's name and the login to sa, integrated
        /// security is forced off, and a confirm box appears. The create-new/use-existing choice is
        /// hidden but keeps its state, so the default radioButtonCreateNew still applies in DoWork.
        /// </summary>
        private void SetCreatePageControls()
        {
            labelConfirmPassword.Visible = radioButtonCreateDatabaseIncludeSQLExpres.Checked;
            textBoxConfirmPassword.Visible = radioButtonCreateDatabaseIncludeSQLExpres.Checked;
            labelSqlExpressSACreds.Visible = radioButtonCreateDatabaseIncludeSQLExpres.Checked;
            checkBoxIntegrated.Visible = !radioButtonCreateDatabaseIncludeSQLExpres.Checked;
            textBoxDatabaseServer.Enabled = !radioButtonCreateDatabaseIncludeSQLExpres.Checked;
            textBoxUsername.Enabled = !radioButtonCreateDatabaseIncludeSQLExpres.Checked;
            groupBox1.Visible = !radioButtonCreateDatabaseIncludeSQLExpres.Checked;
            radioButtonCreateNew.Visible = !radioButtonCreateDatabaseIncludeSQLExpres.Checked;
            radioButtonUseExisting.Visible = !radioButtonCreateDatabaseIncludeSQLExpres.Checked;
            warningBoxSQLExpress.Visible = radioButtonCreateDatabaseIncludeSQLExpres.Checked;
            if (radioButtonCreateDatabaseIncludeSQLExpres.Checked)
            {
                checkBoxIntegrated.Checked = false;
                textBoxDatabaseServer.Text = Environment.MachineName;
                textBoxUsername.Text = "sa";
            }
            // Called explicitly because assigning Checked = false raises CheckedChanged only when
            // the value changes. The username state and the Next button must be refreshed in every
            // case, including when leaving SQL Express mode.
            checkBoxIntegrated_CheckedChanged(null, null);
        }

        /// <summary>
        /// Creation starts as soon as the progress page appears. The UI culture is passed along so
        /// DoWork can apply it on the worker thread. The designer disables Back, Cancel and Finish
        /// on this page, and RunWorkerCompleted later enables Finish.
        /// </summary>
        private void wizardPageProgress_AfterPageDisplayed(object sender, WizardPageChangeEventArgs e)
        {
            //start the database creation
            backgroundWorkerDatabaseCreate.RunWorkerAsync(Thread.CurrentThread.CurrentUICulture);
        }

        /// <summary>
        /// Central router and validator for page changes whose source is the Next button; moves
        /// from other sources are not redirected here. Leaving the action page sends the connect
        /// path straight to the access page, skipping the create and license pages, while the
        /// create paths continue to the create page. Setting e.Cancel keeps the wizard on the
        /// current page.
        /// </summary>
        private void wizardDatabase_WizardPageChanging(object sender, WizardCancelPageChangeEventArgs e)
        {
            //check control "Connect to existing database"
            //no password needed skip confirm page
            if (e.OldPage == wizardPageSelectAction && e.PageChangeSource == eWizardPageChangeSource.NextButton)
            {
                SetAccessPageControls();
                SetCreatePageControls();
                if (radioButtonConnectDatabase.Checked)
                {
                    e.NewPage = wizardPageAccessDatabase;
                }
            }
            // From the access page, the advanced checkbox picks the next page: the advanced page
            // when checked, otherwise the progress page. On the connect path
            // wizardDatabase_NextButtonClick cancels Next on the last input page, so only the
            // create paths reach the progress page.
            if (e.OldPage == wizardPageAccessDatabase && e.PageChangeSource == eWizardPageChangeSource.NextButton && checkBoxConfigureAdvancedSettings.Checked)
            {
                e.NewPage = wizardPageAdvancedSettings;
            }
            if (e.OldPage == wizardPageAccessDatabase && e.PageChangeSource == eWizardPageChangeSource.NextButton && !checkBoxConfigureAdvancedSettings.Checked)
            {
                e.NewPage = wizardPageProgress;
            }

            // Validates the create page. The SQL Express path only checks that no instance with
            // the installer's instance name exists yet. The server paths test a connection using
            // the create credentials plus the timeout, encryption and failover values from the
            // advanced page controls.
            if (e.OldPage == wizardPageCreateDatabase && e.PageChangeSource == eWizardPageChangeSource.NextButton)
            {
                //if database exists ask if overwrite
                if (radioButtonCreateDatabaseIncludeSQLExpres.Checked)
                {
                    if (IsSqlExpressInstalled())
                    {
                        MessageBox.Show(this,CloudAdminUI.Properties.Resources.DatabaseWizard_SQLExpress_AlreadyInstalled,Resources.Warning,MessageBoxButtons.OK,MessageBoxIcon.Warning);
                        e.Cancel = true;
                        return;
                    }
                }
                else
                {
                    // 0 means no timeout was chosen. It also results when the box cannot be
                    // parsed.
                    int connectionTimeout = 0;
                    if (checkBoxSetConnectionTimeout.Checked)
                    {
                        try
                        {
                            connectionTimeout = Convert.ToInt32(textBoxConnectionTimeout.Text);
                        }
                        catch (Exception) { }
                    }
                    string failoverPartner = string.Empty;
                    if (checkBoxSetFailoverPartner.Checked)
                    {
                        failoverPartner = textBoxFailoverPartner.Text;
                    }
                    Exception ex = null;
                    SqlHelper.ConnectionCheckResults resultCheck = SqlHelper.CheckConnectionString(textBoxDatabaseServer.Text,
                                                                            textBoxDatabaseName.Text,
                                                                            textBoxUsername.Text,
                                                                            textBoxPassword.Text,
                                                                            checkBoxIntegrated.Checked,
                                                                            this.checkBoxSetEncryption.Checked,
                                                                            connectionTimeout,
                                                                            failoverPartner,
                                                                            ref ex);

                    // ConnectionFailed always blocks, and relies on the helper having set ex.
                    // DatabaseExists blocks only when a new database is wanted and the user
                    // declines to overwrite. DatabaseNotExists blocks only when an existing empty
                    // database was to be used. Any other result lets the move go ahead.
                    switch (resultCheck)
                    {
                        case SqlHelper.ConnectionCheckResults.ConnectionFailed:
                            {
                                TaskDialog.Show(this, new TaskDialogInfo(ProductName, eTaskDialogIcon.Exclamation, Properties.Resources.DatabaseWizard_ConnectionCheckedFailed, ex.Message, eTaskDialogButton.Ok));
                                e.Cancel = true;
                            }
                            break;
                        case SqlHelper.ConnectionCheckResults.DatabaseExists:
                            {
                                if (radioButtonCreateNew.Checked)
                                {
                                    // Any result other than Yes from the dialog cancels the move.
                                    if (TaskDialog.Show(this,
                                            new TaskDialogInfo(ProductName,
                                                                eTaskDialogIcon.Exclamation,
                                                                Properties.Resources.DatabaseWizard_DatabaseAlreadyExists,
                                                                String.Format(Properties.Resources.DatabaseWizard_DatabaseOverwriteQuestion, textBoxDatabaseName.Text),
                                                                            eTaskDialogButton.Yes | eTaskDialogButton.No)) != eTaskDialogResult.Yes)
                                    {
                                        e.Cancel = true;
                                    }
                                }
                            }
                            break;
                        case SqlHelper.ConnectionCheckResults.DatabaseNotExists:
                            {
                                if (radioButtonUseExisting.Checked)
                                {
                                    MessageBox.Show(String.Format(Properties.Resources.DatabaseWizard_DatabaseNotExists, textBoxDatabaseName.Text), Resources.Information, MessageBoxButtons.OK, MessageBoxIcon.Information);
                                    e.Cancel = true;
                                }
                            }
                            break;
                    }
                }

                // These copies run after the checks, even when a connection check cancelled the
                // move, and are simply repeated on the next attempt. In both create modes the
                // access page's server and name are overwritten: server SRV1 and database ASGRD
                // here become the access values, which SetAccessPageControls made read-only. The
                // environment name is filled only when empty.
                if (string.IsNullOrEmpty(textBoxEnvironmentName.Text))
                {
                    textBoxEnvironmentName.Text = textBoxDatabaseName.Text;
                }
                if (string.IsNullOrEmpty(textBoxAccessDatabaseName.Text) || radioButtonCreateDatabase.Checked || radioButtonCreateDatabaseIncludeSQLExpres.Checked)
                {
                    textBoxAccessDatabaseName.Text = textBoxDatabaseName.Text;
                }
                if (string.IsNullOrEmpty(textBoxAccessDatabaseServer.Text) || radioButtonCreateDatabase.Checked || radioButtonCreateDatabaseIncludeSQLExpres.Checked)
                {
                    textBoxAccessDatabaseServer.Text = textBoxDatabaseServer.Text;
                }
            }


            // Turns the eval choice, or the chosen file, into license text. An empty result keeps
            // the user on the license page.
            if (e.OldPage == wizardPageLicense && e.PageChangeSource == eWizardPageChangeSource.NextButton)
            {
                m_LicenseText = LicenseHelper.GetLicenseText(checkBoxUseEvalLicense.Checked, textBoxLicensePath.Text);
                if (m_LicenseText == string.Empty)
                {
                    e.Cancel = true;
                }
            }
        }

        /// <summary>
        /// Closes without this handler setting DialogResult, unlike the finish and connect paths,
        /// which assign OK or Cancel first.
        /// </summary>
        private void wizardDatabase_CancelButtonClick(object sender, CancelEventArgs e)
        {
            Close();
        }

        /// <summary>
        /// Completes the connect path on Next from the last input page: the access page without
        /// advanced settings, or the advanced page with them. In connect mode the page move is
        /// always cancelled, so the progress page and database creation are never reached. A
        /// successful check closes with DialogResult.OK; a failed one shows why and stays. The
        /// create modes pass through unchanged.
        /// </summary>
        private void wizardDatabase_NextButtonClick(object sender, CancelEventArgs e)
        {
            if(wizardDatabase.SelectedPage == wizardPageAccessDatabase && !checkBoxConfigureAdvancedSettings.Checked 
                || (wizardDatabase.SelectedPage == wizardPageAdvancedSettings && checkBoxConfigureAdvancedSettings.Checked))
            {
                //connect to existing editbound
                if (radioButtonConnectDatabase.Checked)
                {
                    // Location mode requires the database itself to exist (DatabaseExists), while
                    // the pasted-string mode below only requires ConnectionSuccessful. When the
                    // check returns no exception, the message names the missing database instead.
                    if (radioButtonDatabaseLocation.Checked)
                    {
                        e.Cancel = true;
                        if (!checkBoxConfigureAdvancedSettings.Checked)
                        {
                            Exception ex = null;
                            if (SqlHelper.CheckConnectionString(textBoxAccessDatabaseServer.Text, textBoxAccessDatabaseName.Text, textBoxAccessUsername.Text, textBoxAccessPassword.Text, checkBoxAccessIntegrated.Checked, ref ex) != SqlHelper.ConnectionCheckResults.DatabaseExists)
                            {
                                TaskDialog.Show(this, new TaskDialogInfo(ProductName, eTaskDialogIcon.Exclamation, Properties.Resources.DatabaseWizard_ConnectionCheckedFailed, ex == null ? String.Format(Properties.Resources.DatabaseWizard_DatabaseNotExists, textBoxAccessDatabaseName.Text) : ex.Message, eTaskDialogButton.Ok));
                                e.Cancel = true;
                            }
                            else
                            {
                                DialogResult = DialogResult.OK;
                                Close();
                            }
                        }
                        else
                        {
                            // With advanced settings, the timeout, encryption flag and failover
                            // partner are passed as well. An unparsable timeout is sent as 0.
                            int connectionTimeout = 0;
                            try
                            {
                                connectionTimeout = Convert.ToInt32(textBoxConnectionTimeout.Text);
                            }
                            catch (Exception) { }
                            Exception ex = null;
                            if (SqlHelper.CheckConnectionString(textBoxAccessDatabaseServer.Text, textBoxAccessDatabaseName.Text, textBoxAccessUsername.Text, textBoxAccessPassword.Text, checkBoxAccessIntegrated.Checked, this.checkBoxSetEncryption.Checked, connectionTimeout, textBoxFailoverPartner.Text, ref ex) != SqlHelper.ConnectionCheckResults.DatabaseExists)
                            {
                                TaskDialog.Show(this, new TaskDialogInfo(ProductName, eTaskDialogIcon.Exclamation, Properties.Resources.DatabaseWizard_ConnectionCheckedFailed, ex==null ? String.Format(Properties.Resources.DatabaseWizard_DatabaseNotExists, textBoxAccessDatabaseName.Text) : ex.Message, eTaskDialogButton.Ok));
                                e.Cancel = true;
                                return;
                            }
                            else
                            {
                                DialogResult = DialogResult.OK;
                                Close();
                            }
                        }
                    }
                    else
                    {
                        e.Cancel = true;
                        Exception ex = null;
                        // The pasted text goes to the helper unchanged. The database name is read
                        // from it with SqlConnectionStringBuilder only for the message, and stays
                        // empty if parsing throws.
                        if (SqlHelper.CheckConnectionString(textBoxConnectiongString.Text, ref ex) != SqlHelper.ConnectionCheckResults.ConnectionSuccessful)
                        {
                            string database = string.Empty;
                            try
                            {
                                SqlConnectionStringBuilder con = new SqlConnectionStringBuilder(textBoxConnectiongString.Text);
                                database = con.InitialCatalog;
                            }
                            catch (Exception) { }
                            TaskDialog.Show(this, new TaskDialogInfo(ProductName, eTaskDialogIcon.Exclamation, Properties.Resources.DatabaseWizard_ConnectionCheckedFailed, ex == null ? String.Format(Properties.Resources.DatabaseWizard_DatabaseNotExists, database) : ex.Message, eTaskDialogButton.Ok));
                            e.Cancel = true;
                        }
                        else
                        {
                            DialogResult = DialogResult.OK;
                            Close();
                        }
                    }
                }
            }
        }

        /// <summary>
        /// On the progress page, the error-details button doubles as the failure flag.
        /// RunWorkerCompleted shows it only when creation failed, so its visibility turns Finish
        /// into DialogResult.Cancel. Finish on any other page, such as the access page after
        /// CurrentEnvironment was assigned, returns OK.
        /// </summary>
        void wizardDatabase_FinishButtonClick(object sender, CancelEventArgs e)
        {
            //error on progress? -> so it was faild and no close
            if (wizardDatabase.SelectedPage == wizardPageProgress)
            {
                if (buttonXErrorDetails.Visible && buttonXErrorDetails.Enabled)
                {
                    DialogResult = DialogResult.Cancel;
                }
                else
                {
                    DialogResult = DialogResult.OK; 
                }
            }
            else
            {
                DialogResult = DialogResult.OK;
            }
            Close();
        }

        /// <summary>
        /// The start folder comes from the current path text via Files.GetDirectoryFromPath, and
        /// "*.xml" serves as the initial name pattern. After a pick, the caret moves to the end so
        /// the file name, not the folder, stays in view in the box.
        /// </summary>
        private void buttonBrowseForLicense_Click(object sender, EventArgs e)
        {
            openFileDialog1.Title = Properties.Resources.EnvironmentManager_ChooseLicenseFile;
            openFileDialog1.InitialDirectory = Files.GetDirectoryFromPath(textBoxLicensePath.Text);
            openFileDialog1.FileName = "*.xml";
            if (openFileDialog1.ShowDialog() == DialogResult.OK)
            {
                textBoxLicensePath.Text = openFileDialog1.FileName;
                textBoxLicensePath.Select(textBoxLicensePath.Text.Length, 0);
            }
        }

        /// <summary>
        /// With the eval license the path controls are disabled, and Next no longer needs an
        /// existing file.
        /// </summary>
        private void checkBoxUseEvalLicense_CheckedChanged(object sender, EventArgs e)
        {
            labelLicensePath.Enabled = !checkBoxUseEvalLicense.Checked;
            textBoxLicensePath.Enabled = !checkBoxUseEvalLicense.Checked;
            buttonBrowseForLicense.Enabled = !checkBoxUseEvalLicense.Checked;
            SetNextButtonLicensePage();
        }

        private void radioButtonDatabaseLocation_CheckedChanged(object sender, EventArgs e)
        {
            ChangeDatabaseAccessMode();
        }

        private void radioButtonDatabaseString_CheckedChanged(object sender, EventArgs e)
        {
            ChangeDatabaseAccessMode();
        }

        /// <summary>
        /// Toggles the access page between individual fields and a single connection-string box.
        /// The multiline string box sits almost where the server box is, and the server label stays
        /// visible in both modes. Its caption is therefore swapped to describe whichever box is
        /// shown.
        /// </summary>
        private void ChangeDatabaseAccessMode()
        {
            labelAccessDatabaseName.Visible = radioButtonDatabaseLocation.Checked;
            textBoxAccessDatabaseName.Visible = radioButtonDatabaseLocation.Checked;
            textBoxAccessDatabaseServer.Visible = radioButtonDatabaseLocation.Checked;
            panelAccessInfoEncyptedString.Visible = radioButtonDatabaseString.Checked;
            textBoxConnectiongString.Visible = radioButtonDatabaseString.Checked;
            labelAccessUsername.Visible = radioButtonDatabaseLocation.Checked;
            labelAccessPassword.Visible = radioButtonDatabaseLocation.Checked;
            checkBoxAccessIntegrated.Visible = radioButtonDatabaseLocation.Checked;
            textBoxAccessUsername.Visible = radioButtonDatabaseLocation.Checked;
            textBoxAccessPassword.Visible = radioButtonDatabaseLocation.Checked;
            textBoxAccessConfirmPassword.Visible = radioButtonDatabaseLocation.Checked && radioButtonCreateDatabase.Checked;
            checkBoxConfigureAdvancedSettings.Visible = radioButtonDatabaseLocation.Checked;
            if (radioButtonDatabaseLocation.Checked)
            {
                labelAccessDatabaseServer.Text = Properties.Resources.DatabaseWizard_DatabaseServer;
            }
            else
            {
                labelAccessDatabaseServer.Text = Properties.Resources.DatabaseWizard_AccessConnectionString;
            }
        }

        private void textBoxDatabaseServer_TextChanged(object sender, EventArgs e)
        {
            SetNextButtonCreatePage();
        }

        private void textBoxDatabaseName_TextChanged(object sender, EventArgs e)
        {
            SetNextButtonCreatePage();
        }

        /// <summary>
        /// In SQL Express mode the login is fixed to sa, so the username box stays disabled while
        /// its label stays enabled. The password boxes follow the integrated box in every mode.
        /// SetCreatePageControls clears that box for SQL Express, so the password boxes are usable
        /// there.
        /// </summary>
        private void checkBoxIntegrated_CheckedChanged(object sender, EventArgs e)
        {
            if (radioButtonCreateDatabaseIncludeSQLExpres.Checked)
            {
                labelUsername.Enabled = true;
                textBoxUsername.Enabled = false;
            }
            else
            {
                labelUsername.Enabled = !checkBoxIntegrated.Checked;
                textBoxUsername.Enabled = !checkBoxIntegrated.Checked;
            }
            labelPassword.Enabled = !checkBoxIntegrated.Checked;
            labelConfirmPassword.Enabled = !checkBoxIntegrated.Checked;
            textBoxPassword.Enabled = !checkBoxIntegrated.Checked;
            textBoxConfirmPassword.Enabled = !checkBoxIntegrated.Checked;
            SetNextButtonCreatePage();
        }

        /// <summary>
        /// Enables the credential controls only for SQL authentication, then rechecks the access
        /// page's Next state.
        /// </summary>
        private void checkBoxAccessIntegrated_CheckedChanged(object sender, EventArgs e)
        {
            labelAccessUsername.Enabled = !checkBoxAccessIntegrated.Checked;
            labelAccessPassword.Enabled = !checkBoxAccessIntegrated.Checked;
            labelAccessConfirmPassword.Enabled = !checkBoxAccessIntegrated.Checked;
            textBoxAccessUsername.Enabled = !checkBoxAccessIntegrated.Checked;
            textBoxAccessPassword.Enabled = !checkBoxAccessIntegrated.Checked;
            textBoxAccessConfirmPassword.Enabled = !checkBoxAccessIntegrated.Checked;
            SetNextButtonAccessPage();
        }

        private void textBoxUsername_TextChanged(object sender, EventArgs e)
        {
            SetNextButtonCreatePage();
        }

        private void textBoxPassword_TextChanged(object sender, EventArgs e)
        {
            SetNextButtonCreatePage();
        }

        private void textBoxConfirmPassword_TextChanged(object sender, EventArgs e)
        {
            SetNextButtonCreatePage();
        }

        private void textBoxLicensePath_TextChanged(object sender, EventArgs e)
        {
            SetNextButtonLicensePage();
        }

        private void textBoxEnvironmentName_TextChanged(object sender, EventArgs e)
        {
            SetNextButtonAccessPage();
        }

        private void textBoxAccessDatabaseServer_TextChanged(object sender, EventArgs e)
        {
            SetNextButtonAccessPage();
        }

        private void textBoxAccessDatabaseName_TextChanged(object sender, EventArgs e)
        {
            SetNextButtonAccessPage();
        }

        /// <summary>
        /// Next on the create page needs a server and a database name. Integrated security then
        /// suffices; otherwise a username and password are needed, and while the confirm box is
        /// visible it must equal the password exactly. Example: SRV1, ASGRD, not integrated, sa,
        /// password abc, confirm abd gives False; changing the confirm text to abc gives True.
        /// </summary>
        private void SetNextButtonCreatePage()
        {
            if (!string.IsNullOrEmpty(textBoxDatabaseServer.Text) && !string.IsNullOrEmpty(textBoxDatabaseName.Text))
            {
                if (checkBoxIntegrated.Checked)
                {
                    wizardPageCreateDatabase.NextButtonEnabled = eWizardButtonState.True;
                }
                else if (!string.IsNullOrEmpty(textBoxUsername.Text) && !string.IsNullOrEmpty(textBoxPassword.Text))
                {
                    if (textBoxConfirmPassword.Visible)
                    {
                        if (textBoxConfirmPassword.Text == textBoxPassword.Text)
                        {
                            wizardPageCreateDatabase.NextButtonEnabled = eWizardButtonState.True;
                        }
                        else
                        {
                            wizardPageCreateDatabase.NextButtonEnabled = eWizardButtonState.False;
                        }
                    }
                    else
                    {
                        wizardPageCreateDatabase.NextButtonEnabled = eWizardButtonState.True;
                    }
                }
                else
                {
                    wizardPageCreateDatabase.NextButtonEnabled = eWizardButtonState.False;
                }
            }
            else
            {
                wizardPageCreateDatabase.NextButtonEnabled = eWizardButtonState.False;
            }
        }

        /// <summary>
        /// Next is allowed with the eval license or when the path names an existing file. The
        /// file's content is read only later, by LicenseHelper.GetLicenseText.
        /// </summary>
        private void SetNextButtonLicensePage()
        {
            if (checkBoxUseEvalLicense.Checked)
            {
                wizardPageLicense.NextButtonEnabled = eWizardButtonState.True;
            }
            else if (System.IO.File.Exists(textBoxLicensePath.Text))
            {
                wizardPageLicense.NextButtonEnabled = eWizardButtonState.True;
            }
            else
            {
                wizardPageLicense.NextButtonEnabled = eWizardButtonState.False;
            }
        }

        /// <summary>
        /// Enables Next and the test buttons together once the page is complete. An environment
        /// name is always required. Location mode then needs server and database name, plus either
        /// integrated security or a username and password with a matching confirmation while that
        /// box is visible. Incomplete location cases and a missing environment name fall through to
        /// the disabling lines at the end.
        /// </summary>
        private void SetNextButtonAccessPage()
        {
            //Check if everything is filled out
            if (!string.IsNullOrEmpty(textBoxEnvironmentName.Text))
            {
                if (radioButtonDatabaseLocation.Checked)
                {
                    if (!string.IsNullOrEmpty(textBoxAccessDatabaseServer.Text) && !string.IsNullOrEmpty(textBoxAccessDatabaseName.Text))
                    {
                        if (checkBoxAccessIntegrated.Checked)
                        {
                            wizardPageAccessDatabase.NextButtonEnabled = eWizardButtonState.True;
                            buttonTestConnection.Enabled = true;
                            buttonTestConnection2.Enabled = true;
                            return;
                        }
                        else if (!string.IsNullOrEmpty(textBoxAccessUsername.Text) && !string.IsNullOrEmpty(textBoxAccessPassword.Text))
                        {
                            if (textBoxAccessConfirmPassword.Visible)
                            {
                                if (textBoxAccessConfirmPassword.Text == textBoxAccessPassword.Text)
                                {
                                    wizardPageAccessDatabase.NextButtonEnabled = eWizardButtonState.True;
                                    buttonTestConnection.Enabled = true;
                                    buttonTestConnection2.Enabled = true;
                                    return;
                                }
                            }
                            else
                            {
                                wizardPageAccessDatabase.NextButtonEnabled = eWizardButtonState.True;
                                buttonTestConnection.Enabled = true;
                                buttonTestConnection2.Enabled = true;
                                return;
                            }
                        }
                    }
                }
                else
                {
                    // String mode accepts any non-empty text. It sets both states itself and
                    // returns, so it never reaches the shared lines below.
                    if (textBoxConnectiongString.Text.Length > 0)
                    {
                        wizardPageAccessDatabase.NextButtonEnabled = eWizardButtonState.True;
                        buttonTestConnection.Enabled = true;
                        buttonTestConnection2.Enabled = true;
                    }
                    else
                    {
                        wizardPageAccessDatabase.NextButtonEnabled = eWizardButtonState.False;
                        buttonTestConnection.Enabled = false;
                        buttonTestConnection2.Enabled = false;
                    }
                    return;
                }
            }
            wizardPageAccessDatabase.NextButtonEnabled = eWizardButtonState.False;
            buttonTestConnection.Enabled = false;
        }

        #endregion

        #region database creation

        /// <summary>
        /// Runs on the UI thread after DoWork returns and turns the progress page into a result
        /// page: the bar is filled, Finish is enabled, and an icon and status text are shown. On
        /// failure the details button is shown and tagged with the result code for
        /// buttonXErrorDetails_Click. wizardDatabase_FinishButtonClick reads that same visibility
        /// to return Cancel.
        /// </summary>
        private void backgroundWorkerDatabaseCreate_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            this.progressBarX1.Value = 100;
            this.labelExecutionStatus.Visible = true;
            this.reflectionImage1.Visible = true;
            this.wizardPageProgress.FinishButtonEnabled = eWizardButtonState.True;
            // The cast expects DoWork to have assigned a ScriptExecuteResults value, which every
            // path inside its try block does.
            ScriptExecuteResults scriptExexuteResult = (ScriptExecuteResults)(e.Result);
            if (scriptExexuteResult == ScriptExecuteResults.Successfull)
            {
                this.reflectionImage1.Image = Images.check32;
                this.labelExecutionStep.Visible = false;
                this.labelExecutionStatus.Text = Properties.Resources.DatabaseWizard_CreateDatabaseSuccessful;
            }
            else
            {
                this.reflectionImage1.Image = Images.error32;
                if (scriptExexuteResult == ScriptExecuteResults.CouldNotInstallSQLExpress)
                {
                    this.labelExecutionStatus.Text = CloudAdminUI.Properties.Resources.DatabaseWizard_SQLExpress_InstallFailed;
                }
                else
                {
                    this.labelExecutionStatus.Text = Properties.Resources.DatabaseWizard_CreateDatabaseFailed;
                }
                this.buttonXErrorDetails.Visible = true;
                this.buttonXErrorDetails.Tag = scriptExexuteResult;
            }
        }

        /// <summary>
        /// Percentages come from the ReportProgress call in DoWork and from ScriptExecuter.Start,
        /// which receives the worker. A user-state string replaces the step caption, for example
        /// "SQL Express" at 1 percent when SQL Express is being installed.
        /// </summary>
        private void backgroundWorkerDatabaseCreate_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            this.progressBarX1.Value = e.ProgressPercentage;
            if (e.UserState != null)
            {
                this.labelExecutionStep.Text = (string)e.UserState;
            }
        }
        
        /// <summary>
        /// Optionally installs SQL Express, then configures a ScriptExecuter from the wizard's
        /// fields and runs the create and schema scripts. On success it stores license and
        /// schema-version settings in the database. The outcome is written to e.Result as a
        /// ScriptExecuteResults value, and any caught exception is kept on m_ScriptExecuter for the
        /// details dialog.
        /// </summary>
        private void backgroundWorkerDatabaseCreate_DoWork(object sender, DoWorkEventArgs e)
        {
            // Applies the culture passed by wizardPageProgress_AfterPageDisplayed, so resource
            // lookups on the worker thread use the same language as the form.
            if (e.Argument is System.Globalization.CultureInfo)
            {
                Thread.CurrentThread.CurrentUICulture = (System.Globalization.CultureInfo)e.Argument;
            }
            this.m_ScriptExecuter = new ScriptExecuter();
            try
            {
                if (radioButtonCreateDatabaseIncludeSQLExpres.Checked)
                {
                    try
                    {
                        backgroundWorkerDatabaseCreate.ReportProgress(1, "SQL Express");
                        EmbeddedInstall emInstall = new EmbeddedInstall();
                        emInstall.SetupFileLocation = System.IO.Path.Combine(Application.StartupPath, "sqlexpress\\SQLEXPR_x86_ENU.exe");
                        emInstall.DisableNetworkProtocols = false;
                        // The password typed on the create page becomes the sa password of a new
                        // instance on this machine, installed in SQL security mode. This matches
                        // the sa login and machine name that SetCreatePageControls put on the
                        // create page.
                        emInstall.SysadminPassword = textBoxPassword.Text;
                        emInstall.UseSQLSecurityMode = true;
                        emInstall.TargetComputer = Environment.MachineName;
                        emInstall.AutostartSQLBrowserService = true;
                        // The finally block restores the cursor on every exit, including the early
                        // returns.
                        Cursor.Current = Cursors.WaitCursor;
                        // A false return and an exception both end the run with
                        // CouldNotInstallSQLExpress. Only the exception case leaves an exception
                        // for the details dialog; otherwise it shows the status text and the
                        // result code.
                        if (!emInstall.InstallExpress())
                        {
                            e.Result = ScriptExecuteResults.CouldNotInstallSQLExpress;
                            return;
                        }
                    }
                    catch (Exception ex)
                    {
                        e.Result = ScriptExecuteResults.CouldNotInstallSQLExpress;
                        this.m_ScriptExecuter.ExecutionException = ex;
                        return;
                    }
                    finally
                    {
                        Cursor.Current = Cursors.Default;
                    }
                }
                // The executer is pointed at this assembly and namespace prefix. The script names
                // added below omit the prefix.
                m_ScriptExecuter.AssemblyName = "CloudAdminDataAccess.dll";
                m_ScriptExecuter.RootNamespace = "CloudAdminDataAccess.";

                // CreateDatabase.sql is queued whenever the create-new radio is checked, including
                // SQL Express mode, where that radio is hidden but keeps its default. With
                // use-existing, no create script is queued here.
                if (radioButtonCreateNew.Checked)
                {
                    m_ScriptExecuter.ExecuteCreateDatabaseScripts.Add("Scripts.Main.CreateDatabase.sql");
                }
                // Server and name come from the access page, which
                // wizardDatabase_WizardPageChanging filled from the create page in both create
                // modes. The create credentials build the database; the access credentials are the
                // ones the environment will use.
                m_ScriptExecuter.DatabaseServer = textBoxAccessDatabaseServer.Text;
                m_ScriptExecuter.DatabaseName = textBoxAccessDatabaseName.Text;
                m_ScriptExecuter.DatabaseCreateUser = textBoxUsername.Text;
                m_ScriptExecuter.DatabaseCreatePassword = textBoxPassword.Text;
                m_ScriptExecuter.DatabaseCreateIntegrated = checkBoxIntegrated.Checked;

                m_ScriptExecuter.DatabaseAccessUser = textBoxAccessUsername.Text;
                m_ScriptExecuter.DatabaseAccessPassword = textBoxAccessPassword.Text;
                m_ScriptExecuter.DatabaseAccessIntegrated = checkBoxAccessIntegrated.Checked;

                // Advanced values reach the executer only when the advanced checkbox is set. The
                // timeout also needs its own checkbox and a positive value, so 0 or unparsable
                // text leaves the executer's timeout untouched.
                if (checkBoxConfigureAdvancedSettings.Checked)
                {
                    m_ScriptExecuter.FailoverPartner = textBoxFailoverPartner.Text;
                    m_ScriptExecuter.UseSSLEncryption = checkBoxSetEncryption.Checked;
                    if (checkBoxSetConnectionTimeout.Checked)
                    {
                        int timeout = 0;
                        try
                        {
                            timeout = Convert.ToInt32(textBoxConnectionTimeout.Text);
                        }
                        catch (Exception)
                        {
                        }
                        if (timeout > 0)
                        {
                            m_ScriptExecuter.ConnectionTimeout = timeout;
                        }
                    }
                }

                // && binds tighter than ||, so this reads: (create new and plain create mode) or
                // SQL Express mode.
                if (radioButtonCreateNew.Checked && radioButtonCreateDatabase.Checked || radioButtonCreateDatabaseIncludeSQLExpres.Checked)
                {
                    m_ScriptExecuter.ExecuteCreateDatabase = true;
                    //create login and user for the access
                    if (!checkBoxAccessIntegrated.Checked && !textBoxAccessUsername.Text.ToLower().Equals("sa"))
                    {
                        m_ScriptExecuter.ExecuteCreateDatabaseScripts.Add("Scripts.Main.CreateAccessSqlUser.sql");
                    }
                }
                // The current schema scripts are queued in every create mode.
                m_ScriptExecuter.ExecuteScripts.AddRange(DatabaseScripts.CreateDatabaseCurrent);

                // Start receives the worker so it can report progress through it. Its return value
                // becomes the result RunWorkerCompleted displays.
                e.Result = m_ScriptExecuter.Start(backgroundWorkerDatabaseCreate);
                
                // Settings are written only after a successful script run. An exception in this
                // block is caught below and turns the overall result into ExecutionException, even
                // though the scripts succeeded.
                if (ScriptExecuteResults.Successfull == (ScriptExecuteResults)e.Result)
                {
                    //save the connection string as an environment                    
                    SqlConnectionStringBuilder con = new SqlConnectionStringBuilder();
                    // This connection uses the create-page server, database and credentials, not
                    // the access account. UserID and Password are set even when IntegratedSecurity
                    // is true.
                    con.DataSource = textBoxDatabaseServer.Text;
                    con.IntegratedSecurity = checkBoxIntegrated.Checked;
                    con.UserID = textBoxUsername.Text;
                    con.Password = textBoxPassword.Text;
                    con.InitialCatalog = textBoxDatabaseName.Text;
                    EnvironmentSettings environmentSettings = new EnvironmentSettings();
                    // The accessor receives the encrypted form of the string, the same form
                    // CurrentEnvironment hands out.
                    SqlDataAccessor dataAccess = new SqlDataAccessor(ConnectionHelper.EncryptConnectionString(con.ConnectionString));
                    environmentSettings.LicenseText =  LicenseHelper.CreateLicenseString(m_LicenseText,dataAccess);
                    environmentSettings.CurrentSchemeVersion = CloudAdminDataAccess.SqlDataAccessor.CurrentDatabaseVersion;
                    //save the environment settings                    
                    PropertiesItemData environmentProperty = new PropertiesItemData();
                    // The serialized EnvironmentSettings are stored as a properties item, keyed by
                    // the settings item id and the environment-settings property id.
                    environmentProperty.ItemId = ConfigDataAccessor.SettingsId;
                    environmentProperty.PropertiesId = CloudAdminAPI.BaseIds.NodeRolePropertyIds.EnvironmentSettings_Environment;
                    environmentProperty.XmlData = SerializerFunctions.GetXmlStringForObject(typeof(EnvironmentSettings), environmentSettings);

                    dataAccess.OpenConnection();
                    dataAccess.PropertiesSet(environmentProperty);
                }
            }
            catch (Exception ex)
            {
                e.Result = ScriptExecuteResults.ExecutionException;
                m_ScriptExecuter.ExecutionException = ex;
            }
        }

        /// <summary>
        /// The tag holds the result code set in RunWorkerCompleted. If an exception was recorded,
        /// its message and stack trace are shown. Otherwise the dialog shows the status text plus
        /// the code name, for example the install-failed text followed by "
        /// (CouldNotInstallSQLExpress)".
        /// </summary>
        private void buttonXErrorDetails_Click(object sender, EventArgs e)
        {
            ScriptExecuteResults errorCode = (ScriptExecuteResults)buttonXErrorDetails.Tag;
            ErrorDetailsDialog errorDetailsDialog = new ErrorDetailsDialog();
            errorDetailsDialog.MessageType = MessageTypes.Error;
            if (m_ScriptExecuter != null && m_ScriptExecuter.ExecutionException != null)
            {
                errorDetailsDialog.Message = m_ScriptExecuter.ExecutionException.Message;
                errorDetailsDialog.Stacktrace = m_ScriptExecuter.ExecutionException.StackTrace;
            }
            else
            {
                errorDetailsDialog.Message = labelExecutionStatus.Text + " (" + errorCode.ToString() + ")";
                errorDetailsDialog.Stacktrace = string.Empty;
            }
            errorDetailsDialog.ShowDialog(this);
        }

        /// <summary>
        /// Lists SQL Server instances into 50-slot arrays and returns true when any non-empty name
        /// matches EmbeddedInstall.InstanceName, ignoring case. A zero count, no match, or an
        /// exception gives false. The exception is also shown, and since false lets the create-page
        /// move continue, a failed check does not block the installation.
        /// </summary>
        private bool IsSqlExpressInstalled()
        {
            try
            {
                EmbeddedInstall installHelper = new EmbeddedInstall();
                string[] instanceNames = new string[50];
                string[] esInstance = new string[50];
                string[] Version = new string[50];
                int count = installHelper.EnumSQLInstances(ref instanceNames, ref esInstance, ref Version);
                if (count == 0)
                {
                    return false;
                }
                else
                {
                    if (instanceNames != null)
                    {
                        foreach (string element in instanceNames)
                        {
                            if (!string.IsNullOrEmpty(element))
                            {
                                if (element.ToUpper() == EmbeddedInstall.InstanceName.ToUpper())
                                {
                                    return true;
                                }
                            }
                        }
                    }
                    return false;
                }
            }
            catch (Exception ex)
            {
                TaskDialog.Show(this, new TaskDialogInfo(ProductName, eTaskDialogIcon.Exclamation, CloudAdminUI.Properties.Resources.DatabaseWizard_SQLExpress_CheckFailed, ex.Message, eTaskDialogButton.Ok));
                return false;
            }
        }
        #endregion

        private void textBoxAccessConfirmPassword_TextChanged(object sender, EventArgs e)
        {
            SetNextButtonAccessPage();
        }

        private void textBoxAccessPassword_TextChanged(object sender, EventArgs e)
        {
            SetNextButtonAccessPage();
        }

        private void checkBoxSetConnectionTimeout_CheckedChanged(object sender, EventArgs e)
        {
            textBoxConnectionTimeout.Enabled = checkBoxSetConnectionTimeout.Checked;
        }

        private void checkBoxSetFailoverPartner_CheckedChanged(object sender, EventArgs e)
        {
            textBoxFailoverPartner.Enabled = checkBoxSetFailoverPartner.Checked;
        }

        private void textBoxConnectiongString_TextChanged(object sender, EventArgs e)
        {
            SetNextButtonAccessPage();
        }

        /// <summary>
        /// Shared by the test buttons on the access and advanced pages. It repeats the connect-path
        /// checks of wizardDatabase_NextButtonClick: location mode needs DatabaseExists, string
        /// mode needs ConnectionSuccessful. It only reports the outcome in a dialog and never
        /// closes the wizard or changes page state.
        /// </summary>
        private void buttonTestConnection_Click(object sender, EventArgs e)
        {
            if (radioButtonDatabaseLocation.Checked)
            {
                if (!checkBoxConfigureAdvancedSettings.Checked)
                {
                    Exception ex = null;
                    if (SqlHelper.CheckConnectionString(textBoxAccessDatabaseServer.Text, textBoxAccessDatabaseName.Text, textBoxAccessUsername.Text, textBoxAccessPassword.Text, checkBoxAccessIntegrated.Checked, ref ex) != SqlHelper.ConnectionCheckResults.DatabaseExists)
                    {
                        TaskDialog.Show(this, new TaskDialogInfo(ProductName, eTaskDialogIcon.Exclamation, Properties.Resources.DatabaseWizard_ConnectionCheckedFailed, ex == null ? String.Format(Properties.Resources.DatabaseWizard_DatabaseNotExists, textBoxAccessDatabaseName.Text) : ex.Message, eTaskDialogButton.Ok));
                    }
                    else
                    {
                        TaskDialog.Show(this, new TaskDialogInfo(ProductName, eTaskDialogIcon.Information, Properties.Resources.DatabaseWizard_ConnectionCheckedSuccessful, Properties.Resources.DatabaseWizard_ConnectionCheckedSuccessfulDetails, eTaskDialogButton.Ok));
                    }
                }
                else
                {
                    int connectionTimeout = 0;
                    try
                    {
                        connectionTimeout = Convert.ToInt32(textBoxConnectionTimeout.Text);
                    }
                    catch (Exception) { }
                    Exception ex = null;
                    if (SqlHelper.CheckConnectionString(textBoxAccessDatabaseServer.Text, textBoxAccessDatabaseName.Text, textBoxAccessUsername.Text, textBoxAccessPassword.Text, checkBoxAccessIntegrated.Checked, this.checkBoxSetEncryption.Checked, connectionTimeout, textBoxFailoverPartner.Text, ref ex) != SqlHelper.ConnectionCheckResults.DatabaseExists)
                    {
                        TaskDialog.Show(this, new TaskDialogInfo(ProductName, eTaskDialogIcon.Exclamation, Properties.Resources.DatabaseWizard_ConnectionCheckedFailed, ex == null ? String.Format(Properties.Resources.DatabaseWizard_DatabaseNotExists, textBoxAccessDatabaseName.Text) : ex.Message, eTaskDialogButton.Ok));
                    }
                    else
                    {
                        TaskDialog.Show(this, new TaskDialogInfo(ProductName, eTaskDialogIcon.Information, Properties.Resources.DatabaseWizard_ConnectionCheckedSuccessful, Properties.Resources.DatabaseWizard_ConnectionCheckedSuccessfulDetails, eTaskDialogButton.Ok));
                    }
                }
                return;
            }else
            {
                Exception ex = null;
                // When the check gives no exception, the database name for the message is parsed
                // from the text. A parse error leaves the name empty, and the message is still
                // formatted.
                if (SqlHelper.CheckConnectionString(textBoxConnectiongString.Text, ref ex) != SqlHelper.ConnectionCheckResults.ConnectionSuccessful)
                {
                    string database = string.Empty;
                    try
                    {
                        SqlConnectionStringBuilder con = new SqlConnectionStringBuilder(textBoxConnectiongString.Text);
                        database = con.InitialCatalog;
                    }
                    catch (Exception) { }
                    TaskDialog.Show(this, new TaskDialogInfo(ProductName, eTaskDialogIcon.Exclamation, Properties.Resources.DatabaseWizard_ConnectionCheckedFailed, ex == null ? String.Format(Properties.Resources.DatabaseWizard_DatabaseNotExists, database) : ex.Message, eTaskDialogButton.Ok));
                }
                else
                {
                    TaskDialog.Show(this, new TaskDialogInfo(ProductName, eTaskDialogIcon.Information, Properties.Resources.DatabaseWizard_ConnectionCheckedSuccessful, Properties.Resources.DatabaseWizard_ConnectionCheckedSuccessfulDetails, eTaskDialogButton.Ok));
                }
            }
        }
    }
}
