namespace CloudAdminUI.Dialogs
{
    partial class DatabaseWizard
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(DatabaseWizard));
            this.wizardDatabase = new DevComponents.DotNetBar.Wizard();
            this.wizardPageSelectAction = new DevComponents.DotNetBar.WizardPage();
            this.radioButtonCreateDatabaseIncludeSQLExpres = new System.Windows.Forms.RadioButton();
            this.checkBoxConnectAfterCreate = new System.Windows.Forms.CheckBox();
            this.radioButtonCreateDatabase = new System.Windows.Forms.RadioButton();
            this.radioButtonConnectDatabase = new System.Windows.Forms.RadioButton();
            this.wizardPageCreateDatabase = new DevComponents.DotNetBar.WizardPage();
            this.warningBoxSQLExpress = new DevComponents.DotNetBar.Controls.WarningBox();
            this.labelSqlExpressSACreds = new System.Windows.Forms.Label();
            this.textBoxConfirmPassword = new System.Windows.Forms.TextBox();
            this.labelConfirmPassword = new System.Windows.Forms.Label();
            this.labelUsername = new System.Windows.Forms.Label();
            this.textBoxUsername = new System.Windows.Forms.TextBox();
            this.textBoxPassword = new System.Windows.Forms.TextBox();
            this.labelDatabaseName = new System.Windows.Forms.Label();
            this.labelPassword = new System.Windows.Forms.Label();
            this.textBoxDatabaseName = new System.Windows.Forms.TextBox();
            this.checkBoxIntegrated = new System.Windows.Forms.CheckBox();
            this.textBoxDatabaseServer = new System.Windows.Forms.TextBox();
            this.labelDatabaseServer = new System.Windows.Forms.Label();
            this.radioButtonCreateNew = new System.Windows.Forms.RadioButton();
            this.radioButtonUseExisting = new System.Windows.Forms.RadioButton();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.wizardPageLicense = new DevComponents.DotNetBar.WizardPage();
            this.checkBoxUseEvalLicense = new System.Windows.Forms.CheckBox();
            this.buttonBrowseForLicense = new System.Windows.Forms.Button();
            this.textBoxLicensePath = new System.Windows.Forms.TextBox();
            this.labelLicensePath = new System.Windows.Forms.Label();
            this.wizardPageAccessDatabase = new DevComponents.DotNetBar.WizardPage();
            this.buttonTestConnection = new System.Windows.Forms.Button();
            this.checkBoxConfigureAdvancedSettings = new System.Windows.Forms.CheckBox();
            this.radioButtonDatabaseString = new System.Windows.Forms.RadioButton();
            this.radioButtonDatabaseLocation = new System.Windows.Forms.RadioButton();
            this.checkBoxAccessIntegrated = new System.Windows.Forms.CheckBox();
            this.panelAccessInfoEncyptedString = new System.Windows.Forms.Panel();
            this.labelInfoText = new System.Windows.Forms.Label();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.checkBoxUseForAllProfiles = new System.Windows.Forms.CheckBox();
            this.textBoxAccessConfirmPassword = new System.Windows.Forms.TextBox();
            this.labelAccessConfirmPassword = new System.Windows.Forms.Label();
            this.textBoxEnvironmentName = new System.Windows.Forms.TextBox();
            this.labelEnvironmentName = new System.Windows.Forms.Label();
            this.labelAccessDatabaseName = new System.Windows.Forms.Label();
            this.textBoxAccessDatabaseName = new System.Windows.Forms.TextBox();
            this.textBoxAccessDatabaseServer = new System.Windows.Forms.TextBox();
            this.labelAccessDatabaseServer = new System.Windows.Forms.Label();
            this.textBoxAccessUsername = new System.Windows.Forms.TextBox();
            this.textBoxAccessPassword = new System.Windows.Forms.TextBox();
            this.labelAccessUsername = new System.Windows.Forms.Label();
            this.labelAccessPassword = new System.Windows.Forms.Label();
            this.textBoxConnectiongString = new System.Windows.Forms.TextBox();
            this.wizardPageAdvancedSettings = new DevComponents.DotNetBar.WizardPage();
            this.textBoxFailoverPartner = new System.Windows.Forms.TextBox();
            this.checkBoxSetFailoverPartner = new System.Windows.Forms.CheckBox();
            this.checkBoxSetEncryption = new System.Windows.Forms.CheckBox();
            this.labelConnectionTimeoutSec = new System.Windows.Forms.Label();
            this.textBoxConnectionTimeout = new System.Windows.Forms.TextBox();
            this.checkBoxSetConnectionTimeout = new System.Windows.Forms.CheckBox();
            this.wizardPageProgress = new DevComponents.DotNetBar.WizardPage();
            this.labelExecutionStatus = new System.Windows.Forms.Label();
            this.buttonXErrorDetails = new DevComponents.DotNetBar.ButtonX();
            this.reflectionImage1 = new DevComponents.DotNetBar.Controls.ReflectionImage();
            this.labelExecutionStep = new System.Windows.Forms.Label();
            this.progressBarX1 = new DevComponents.DotNetBar.Controls.ProgressBarX();
            this.backgroundWorkerDatabaseCreate = new System.ComponentModel.BackgroundWorker();
            this.openFileDialog1 = new System.Windows.Forms.OpenFileDialog();
            this.buttonTestConnection2 = new System.Windows.Forms.Button();
            this.wizardDatabase.SuspendLayout();
            this.wizardPageSelectAction.SuspendLayout();
            this.wizardPageCreateDatabase.SuspendLayout();
            this.wizardPageLicense.SuspendLayout();
            this.wizardPageAccessDatabase.SuspendLayout();
            this.panelAccessInfoEncyptedString.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            this.wizardPageAdvancedSettings.SuspendLayout();
            this.wizardPageProgress.SuspendLayout();
            this.SuspendLayout();
            // 
            // wizardDatabase
            // 
            this.wizardDatabase.BackColor = System.Drawing.SystemColors.Control;
            this.wizardDatabase.Cursor = System.Windows.Forms.Cursors.Default;
            this.wizardDatabase.Dock = System.Windows.Forms.DockStyle.Fill;
            this.wizardDatabase.FinishButtonTabIndex = 3;
            this.wizardDatabase.FooterStyle.BackColor = System.Drawing.SystemColors.Control;
            this.wizardDatabase.FooterStyle.BackColorGradientAngle = 90;
            this.wizardDatabase.FooterStyle.BorderBottomWidth = 1;
            this.wizardDatabase.FooterStyle.BorderColor = System.Drawing.SystemColors.Control;
            this.wizardDatabase.FooterStyle.BorderLeftWidth = 1;
            this.wizardDatabase.FooterStyle.BorderRightWidth = 1;
            this.wizardDatabase.FooterStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Etched;
            this.wizardDatabase.FooterStyle.BorderTopColor = System.Drawing.SystemColors.Control;
            this.wizardDatabase.FooterStyle.BorderTopWidth = 1;
            this.wizardDatabase.FooterStyle.Class = "";
            this.wizardDatabase.FooterStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.wizardDatabase.FooterStyle.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center;
            this.wizardDatabase.FooterStyle.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
            this.wizardDatabase.ForeColor = System.Drawing.SystemColors.ControlText;
            this.wizardDatabase.HeaderCaptionFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
            this.wizardDatabase.HeaderImage = global::CloudAdminUI.Properties.Resources.data48;
            this.wizardDatabase.HeaderStyle.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.wizardDatabase.HeaderStyle.BackColorGradientAngle = 90;
            this.wizardDatabase.HeaderStyle.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Etched;
            this.wizardDatabase.HeaderStyle.BorderBottomWidth = 1;
            this.wizardDatabase.HeaderStyle.BorderColor = System.Drawing.SystemColors.Control;
            this.wizardDatabase.HeaderStyle.BorderLeftWidth = 1;
            this.wizardDatabase.HeaderStyle.BorderRightWidth = 1;
            this.wizardDatabase.HeaderStyle.BorderTopWidth = 1;
            this.wizardDatabase.HeaderStyle.Class = "";
            this.wizardDatabase.HeaderStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.wizardDatabase.HeaderStyle.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center;
            this.wizardDatabase.HeaderStyle.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
            this.wizardDatabase.HelpButtonVisible = false;
            this.wizardDatabase.LicenseKey = "YOUR-DOTNETBAR-LICENSE-KEY";
            this.wizardDatabase.Location = new System.Drawing.Point(0, 0);
            this.wizardDatabase.Name = "wizardDatabase";
            this.wizardDatabase.Size = new System.Drawing.Size(590, 402);
            this.wizardDatabase.TabIndex = 0;
            this.wizardDatabase.WizardPages.AddRange(new DevComponents.DotNetBar.WizardPage[] {
            this.wizardPageSelectAction,
            this.wizardPageCreateDatabase,
            this.wizardPageLicense,
            this.wizardPageAccessDatabase,
            this.wizardPageAdvancedSettings,
            this.wizardPageProgress});
            // 
            // wizardPageSelectAction
            // 
            this.wizardPageSelectAction.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.wizardPageSelectAction.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2010;
            this.wizardPageSelectAction.Controls.Add(this.radioButtonCreateDatabaseIncludeSQLExpres);
            this.wizardPageSelectAction.Controls.Add(this.checkBoxConnectAfterCreate);
            this.wizardPageSelectAction.Controls.Add(this.radioButtonCreateDatabase);
            this.wizardPageSelectAction.Controls.Add(this.radioButtonConnectDatabase);
            this.wizardPageSelectAction.Location = new System.Drawing.Point(7, 72);
            this.wizardPageSelectAction.Name = "wizardPageSelectAction";
            this.wizardPageSelectAction.Size = new System.Drawing.Size(576, 272);
            this.wizardPageSelectAction.Style.Class = "";
            this.wizardPageSelectAction.Style.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.wizardPageSelectAction.StyleMouseDown.Class = "";
            this.wizardPageSelectAction.StyleMouseDown.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.wizardPageSelectAction.StyleMouseOver.Class = "";
            this.wizardPageSelectAction.StyleMouseOver.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.wizardPageSelectAction.TabIndex = 0;
            this.wizardPageSelectAction.Text = "wizardPage1";
            // 
            // radioButtonCreateDatabaseIncludeSQLExpres
            // 
            this.radioButtonCreateDatabaseIncludeSQLExpres.AutoSize = true;
            this.radioButtonCreateDatabaseIncludeSQLExpres.Location = new System.Drawing.Point(13, 59);
            this.radioButtonCreateDatabaseIncludeSQLExpres.Name = "radioButtonCreateDatabaseIncludeSQLExpres";
            this.radioButtonCreateDatabaseIncludeSQLExpres.Size = new System.Drawing.Size(221, 17);
            this.radioButtonCreateDatabaseIncludeSQLExpres.TabIndex = 2;
            this.radioButtonCreateDatabaseIncludeSQLExpres.Text = "Create a new database with SQL Express";
            this.radioButtonCreateDatabaseIncludeSQLExpres.UseVisualStyleBackColor = true;
            // 
            // checkBoxConnectAfterCreate
            // 
            this.checkBoxConnectAfterCreate.AutoSize = true;
            this.checkBoxConnectAfterCreate.Checked = true;
            this.checkBoxConnectAfterCreate.CheckState = System.Windows.Forms.CheckState.Checked;
            this.checkBoxConnectAfterCreate.Location = new System.Drawing.Point(13, 119);
            this.checkBoxConnectAfterCreate.Name = "checkBoxConnectAfterCreate";
            this.checkBoxConnectAfterCreate.Size = new System.Drawing.Size(190, 17);
            this.checkBoxConnectAfterCreate.TabIndex = 3;
            this.checkBoxConnectAfterCreate.Text = "Connect to database after creation";
            this.checkBoxConnectAfterCreate.UseVisualStyleBackColor = true;
            // 
            // radioButtonCreateDatabase
            // 
            this.radioButtonCreateDatabase.AutoSize = true;
            this.radioButtonCreateDatabase.Location = new System.Drawing.Point(13, 36);
            this.radioButtonCreateDatabase.Name = "radioButtonCreateDatabase";
            this.radioButtonCreateDatabase.Size = new System.Drawing.Size(135, 17);
            this.radioButtonCreateDatabase.TabIndex = 1;
            this.radioButtonCreateDatabase.Text = "Create a new database";
            this.radioButtonCreateDatabase.UseVisualStyleBackColor = true;
            // 
            // radioButtonConnectDatabase
            // 
            this.radioButtonConnectDatabase.AutoSize = true;
            this.radioButtonConnectDatabase.Checked = true;
            this.radioButtonConnectDatabase.Location = new System.Drawing.Point(13, 13);
            this.radioButtonConnectDatabase.Name = "radioButtonConnectDatabase";
            this.radioButtonConnectDatabase.Size = new System.Drawing.Size(162, 17);
            this.radioButtonConnectDatabase.TabIndex = 0;
            this.radioButtonConnectDatabase.TabStop = true;
            this.radioButtonConnectDatabase.Text = "Connect to existing database";
            this.radioButtonConnectDatabase.UseVisualStyleBackColor = true;
            // 
            // wizardPageCreateDatabase
            // 
            this.wizardPageCreateDatabase.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.wizardPageCreateDatabase.AntiAlias = false;
            this.wizardPageCreateDatabase.Controls.Add(this.warningBoxSQLExpress);
            this.wizardPageCreateDatabase.Controls.Add(this.labelSqlExpressSACreds);
            this.wizardPageCreateDatabase.Controls.Add(this.textBoxConfirmPassword);
            this.wizardPageCreateDatabase.Controls.Add(this.labelConfirmPassword);
            this.wizardPageCreateDatabase.Controls.Add(this.labelUsername);
            this.wizardPageCreateDatabase.Controls.Add(this.textBoxUsername);
            this.wizardPageCreateDatabase.Controls.Add(this.textBoxPassword);
            this.wizardPageCreateDatabase.Controls.Add(this.labelDatabaseName);
            this.wizardPageCreateDatabase.Controls.Add(this.labelPassword);
            this.wizardPageCreateDatabase.Controls.Add(this.textBoxDatabaseName);
            this.wizardPageCreateDatabase.Controls.Add(this.checkBoxIntegrated);
            this.wizardPageCreateDatabase.Controls.Add(this.textBoxDatabaseServer);
            this.wizardPageCreateDatabase.Controls.Add(this.labelDatabaseServer);
            this.wizardPageCreateDatabase.Controls.Add(this.radioButtonCreateNew);
            this.wizardPageCreateDatabase.Controls.Add(this.radioButtonUseExisting);
            this.wizardPageCreateDatabase.Controls.Add(this.groupBox1);
            this.wizardPageCreateDatabase.Location = new System.Drawing.Point(7, 72);
            this.wizardPageCreateDatabase.Name = "wizardPageCreateDatabase";
            this.wizardPageCreateDatabase.NextButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.False;
            this.wizardPageCreateDatabase.PageDescription = "< Wizard step description >";
            this.wizardPageCreateDatabase.PageTitle = "< Wizard step title >";
            this.wizardPageCreateDatabase.Size = new System.Drawing.Size(576, 272);
            this.wizardPageCreateDatabase.Style.Class = "";
            this.wizardPageCreateDatabase.Style.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.wizardPageCreateDatabase.StyleMouseDown.Class = "";
            this.wizardPageCreateDatabase.StyleMouseDown.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.wizardPageCreateDatabase.StyleMouseOver.Class = "";
            this.wizardPageCreateDatabase.StyleMouseOver.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.wizardPageCreateDatabase.TabIndex = 0;
            // 
            // warningBoxSQLExpress
            // 
            this.warningBoxSQLExpress.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(196)))), ((int)(((byte)(219)))), ((int)(((byte)(249)))));
            this.warningBoxSQLExpress.CloseButtonVisible = false;
            this.warningBoxSQLExpress.Image = ((System.Drawing.Image)(resources.GetObject("warningBoxSQLExpress.Image")));
            this.warningBoxSQLExpress.Location = new System.Drawing.Point(13, 187);
            this.warningBoxSQLExpress.Name = "warningBoxSQLExpress";
            this.warningBoxSQLExpress.OptionsButtonVisible = false;
            this.warningBoxSQLExpress.Size = new System.Drawing.Size(548, 56);
            this.warningBoxSQLExpress.TabIndex = 15;
            this.warningBoxSQLExpress.Text = "<b>Warning Box</b> control with <i>text-markup</i> support.";
            // 
            // labelSqlExpressSACreds
            // 
            this.labelSqlExpressSACreds.AutoSize = true;
            this.labelSqlExpressSACreds.Location = new System.Drawing.Point(10, 66);
            this.labelSqlExpressSACreds.Name = "labelSqlExpressSACreds";
            this.labelSqlExpressSACreds.Size = new System.Drawing.Size(127, 13);
            this.labelSqlExpressSACreds.TabIndex = 4;
            this.labelSqlExpressSACreds.Text = "sa Creds for SQL Express";
            // 
            // textBoxConfirmPassword
            // 
            this.textBoxConfirmPassword.Location = new System.Drawing.Point(148, 141);
            this.textBoxConfirmPassword.Name = "textBoxConfirmPassword";
            this.textBoxConfirmPassword.Size = new System.Drawing.Size(230, 20);
            this.textBoxConfirmPassword.TabIndex = 11;
            this.textBoxConfirmPassword.UseSystemPasswordChar = true;
            this.textBoxConfirmPassword.TextChanged += new System.EventHandler(this.textBoxConfirmPassword_TextChanged);
            // 
            // labelConfirmPassword
            // 
            this.labelConfirmPassword.AutoSize = true;
            this.labelConfirmPassword.Location = new System.Drawing.Point(10, 144);
            this.labelConfirmPassword.Name = "labelConfirmPassword";
            this.labelConfirmPassword.Size = new System.Drawing.Size(94, 13);
            this.labelConfirmPassword.TabIndex = 10;
            this.labelConfirmPassword.Text = "Confirm Password:";
            // 
            // labelUsername
            // 
            this.labelUsername.AutoSize = true;
            this.labelUsername.Location = new System.Drawing.Point(10, 92);
            this.labelUsername.Name = "labelUsername";
            this.labelUsername.Size = new System.Drawing.Size(58, 13);
            this.labelUsername.TabIndex = 6;
            this.labelUsername.Text = "Username:";
            // 
            // textBoxUsername
            // 
            this.textBoxUsername.Location = new System.Drawing.Point(148, 89);
            this.textBoxUsername.Name = "textBoxUsername";
            this.textBoxUsername.Size = new System.Drawing.Size(230, 20);
            this.textBoxUsername.TabIndex = 7;
            this.textBoxUsername.TextChanged += new System.EventHandler(this.textBoxUsername_TextChanged);
            // 
            // textBoxPassword
            // 
            this.textBoxPassword.Location = new System.Drawing.Point(148, 115);
            this.textBoxPassword.Name = "textBoxPassword";
            this.textBoxPassword.Size = new System.Drawing.Size(230, 20);
            this.textBoxPassword.TabIndex = 9;
            this.textBoxPassword.UseSystemPasswordChar = true;
            this.textBoxPassword.TextChanged += new System.EventHandler(this.textBoxPassword_TextChanged);
            // 
            // labelDatabaseName
            // 
            this.labelDatabaseName.AutoSize = true;
            this.labelDatabaseName.Location = new System.Drawing.Point(10, 35);
            this.labelDatabaseName.Name = "labelDatabaseName";
            this.labelDatabaseName.Size = new System.Drawing.Size(85, 13);
            this.labelDatabaseName.TabIndex = 2;
            this.labelDatabaseName.Text = "Database name:";
            // 
            // labelPassword
            // 
            this.labelPassword.AutoSize = true;
            this.labelPassword.Location = new System.Drawing.Point(10, 118);
            this.labelPassword.Name = "labelPassword";
            this.labelPassword.Size = new System.Drawing.Size(56, 13);
            this.labelPassword.TabIndex = 8;
            this.labelPassword.Text = "Password:";
            // 
            // textBoxDatabaseName
            // 
            this.textBoxDatabaseName.Location = new System.Drawing.Point(148, 32);
            this.textBoxDatabaseName.Name = "textBoxDatabaseName";
            this.textBoxDatabaseName.Size = new System.Drawing.Size(230, 20);
            this.textBoxDatabaseName.TabIndex = 3;
            this.textBoxDatabaseName.TextChanged += new System.EventHandler(this.textBoxDatabaseName_TextChanged);
            // 
            // checkBoxIntegrated
            // 
            this.checkBoxIntegrated.AutoSize = true;
            this.checkBoxIntegrated.Checked = true;
            this.checkBoxIntegrated.CheckState = System.Windows.Forms.CheckState.Checked;
            this.checkBoxIntegrated.Location = new System.Drawing.Point(13, 66);
            this.checkBoxIntegrated.Name = "checkBoxIntegrated";
            this.checkBoxIntegrated.Size = new System.Drawing.Size(194, 17);
            this.checkBoxIntegrated.TabIndex = 5;
            this.checkBoxIntegrated.Text = "Integrated Windows authentication ";
            this.checkBoxIntegrated.UseVisualStyleBackColor = true;
            this.checkBoxIntegrated.CheckedChanged += new System.EventHandler(this.checkBoxIntegrated_CheckedChanged);
            // 
            // textBoxDatabaseServer
            // 
            this.textBoxDatabaseServer.Location = new System.Drawing.Point(148, 6);
            this.textBoxDatabaseServer.Name = "textBoxDatabaseServer";
            this.textBoxDatabaseServer.Size = new System.Drawing.Size(230, 20);
            this.textBoxDatabaseServer.TabIndex = 1;
            this.textBoxDatabaseServer.TextChanged += new System.EventHandler(this.textBoxDatabaseServer_TextChanged);
            // 
            // labelDatabaseServer
            // 
            this.labelDatabaseServer.AutoSize = true;
            this.labelDatabaseServer.Location = new System.Drawing.Point(10, 9);
            this.labelDatabaseServer.Name = "labelDatabaseServer";
            this.labelDatabaseServer.Size = new System.Drawing.Size(88, 13);
            this.labelDatabaseServer.TabIndex = 0;
            this.labelDatabaseServer.Text = "Database server:";
            // 
            // radioButtonCreateNew
            // 
            this.radioButtonCreateNew.AutoSize = true;
            this.radioButtonCreateNew.Checked = true;
            this.radioButtonCreateNew.Location = new System.Drawing.Point(13, 203);
            this.radioButtonCreateNew.Name = "radioButtonCreateNew";
            this.radioButtonCreateNew.Size = new System.Drawing.Size(261, 17);
            this.radioButtonCreateNew.TabIndex = 13;
            this.radioButtonCreateNew.TabStop = true;
            this.radioButtonCreateNew.Text = "Create a new database (user needs sa user rights)";
            this.radioButtonCreateNew.UseVisualStyleBackColor = true;
            // 
            // radioButtonUseExisting
            // 
            this.radioButtonUseExisting.AutoSize = true;
            this.radioButtonUseExisting.Location = new System.Drawing.Point(13, 226);
            this.radioButtonUseExisting.Name = "radioButtonUseExisting";
            this.radioButtonUseExisting.Size = new System.Drawing.Size(325, 17);
            this.radioButtonUseExisting.TabIndex = 14;
            this.radioButtonUseExisting.Text = "Use an existing empty database (user needs to be the dbowner)";
            this.radioButtonUseExisting.UseVisualStyleBackColor = true;
            // 
            // groupBox1
            // 
            this.groupBox1.Location = new System.Drawing.Point(2, 184);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(550, 2);
            this.groupBox1.TabIndex = 12;
            this.groupBox1.TabStop = false;
            // 
            // wizardPageLicense
            // 
            this.wizardPageLicense.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.wizardPageLicense.AntiAlias = false;
            this.wizardPageLicense.Controls.Add(this.checkBoxUseEvalLicense);
            this.wizardPageLicense.Controls.Add(this.buttonBrowseForLicense);
            this.wizardPageLicense.Controls.Add(this.textBoxLicensePath);
            this.wizardPageLicense.Controls.Add(this.labelLicensePath);
            this.wizardPageLicense.Location = new System.Drawing.Point(7, 72);
            this.wizardPageLicense.Name = "wizardPageLicense";
            this.wizardPageLicense.NextButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.False;
            this.wizardPageLicense.PageDescription = "< Wizard step description >";
            this.wizardPageLicense.PageTitle = "< Wizard step title >";
            this.wizardPageLicense.Size = new System.Drawing.Size(576, 272);
            this.wizardPageLicense.Style.Class = "";
            this.wizardPageLicense.Style.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.wizardPageLicense.StyleMouseDown.Class = "";
            this.wizardPageLicense.StyleMouseDown.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.wizardPageLicense.StyleMouseOver.Class = "";
            this.wizardPageLicense.StyleMouseOver.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.wizardPageLicense.TabIndex = 0;
            // 
            // checkBoxUseEvalLicense
            // 
            this.checkBoxUseEvalLicense.AutoSize = true;
            this.checkBoxUseEvalLicense.Checked = true;
            this.checkBoxUseEvalLicense.CheckState = System.Windows.Forms.CheckState.Checked;
            this.checkBoxUseEvalLicense.Location = new System.Drawing.Point(13, 3);
            this.checkBoxUseEvalLicense.Name = "checkBoxUseEvalLicense";
            this.checkBoxUseEvalLicense.Size = new System.Drawing.Size(104, 17);
            this.checkBoxUseEvalLicense.TabIndex = 0;
            this.checkBoxUseEvalLicense.Text = "Use eval license";
            this.checkBoxUseEvalLicense.UseVisualStyleBackColor = true;
            this.checkBoxUseEvalLicense.CheckedChanged += new System.EventHandler(this.checkBoxUseEvalLicense_CheckedChanged);
            // 
            // buttonBrowseForLicense
            // 
            this.buttonBrowseForLicense.AutoSize = true;
            this.buttonBrowseForLicense.Location = new System.Drawing.Point(445, 44);
            this.buttonBrowseForLicense.Name = "buttonBrowseForLicense";
            this.buttonBrowseForLicense.Size = new System.Drawing.Size(61, 23);
            this.buttonBrowseForLicense.TabIndex = 3;
            this.buttonBrowseForLicense.Text = "Browse...";
            this.buttonBrowseForLicense.UseVisualStyleBackColor = true;
            this.buttonBrowseForLicense.Click += new System.EventHandler(this.buttonBrowseForLicense_Click);
            // 
            // textBoxLicensePath
            // 
            this.textBoxLicensePath.Location = new System.Drawing.Point(13, 46);
            this.textBoxLicensePath.Name = "textBoxLicensePath";
            this.textBoxLicensePath.Size = new System.Drawing.Size(426, 20);
            this.textBoxLicensePath.TabIndex = 2;
            this.textBoxLicensePath.TextChanged += new System.EventHandler(this.textBoxLicensePath_TextChanged);
            // 
            // labelLicensePath
            // 
            this.labelLicensePath.AutoSize = true;
            this.labelLicensePath.Location = new System.Drawing.Point(10, 27);
            this.labelLicensePath.Name = "labelLicensePath";
            this.labelLicensePath.Size = new System.Drawing.Size(60, 13);
            this.labelLicensePath.TabIndex = 1;
            this.labelLicensePath.Text = "License file";
            // 
            // wizardPageAccessDatabase
            // 
            this.wizardPageAccessDatabase.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.wizardPageAccessDatabase.AntiAlias = false;
            this.wizardPageAccessDatabase.Controls.Add(this.buttonTestConnection);
            this.wizardPageAccessDatabase.Controls.Add(this.checkBoxConfigureAdvancedSettings);
            this.wizardPageAccessDatabase.Controls.Add(this.radioButtonDatabaseString);
            this.wizardPageAccessDatabase.Controls.Add(this.radioButtonDatabaseLocation);
            this.wizardPageAccessDatabase.Controls.Add(this.checkBoxAccessIntegrated);
            this.wizardPageAccessDatabase.Controls.Add(this.panelAccessInfoEncyptedString);
            this.wizardPageAccessDatabase.Controls.Add(this.checkBoxUseForAllProfiles);
            this.wizardPageAccessDatabase.Controls.Add(this.textBoxAccessConfirmPassword);
            this.wizardPageAccessDatabase.Controls.Add(this.labelAccessConfirmPassword);
            this.wizardPageAccessDatabase.Controls.Add(this.textBoxEnvironmentName);
            this.wizardPageAccessDatabase.Controls.Add(this.labelEnvironmentName);
            this.wizardPageAccessDatabase.Controls.Add(this.labelAccessDatabaseName);
            this.wizardPageAccessDatabase.Controls.Add(this.textBoxAccessDatabaseName);
            this.wizardPageAccessDatabase.Controls.Add(this.textBoxAccessDatabaseServer);
            this.wizardPageAccessDatabase.Controls.Add(this.labelAccessDatabaseServer);
            this.wizardPageAccessDatabase.Controls.Add(this.textBoxAccessUsername);
            this.wizardPageAccessDatabase.Controls.Add(this.textBoxAccessPassword);
            this.wizardPageAccessDatabase.Controls.Add(this.labelAccessUsername);
            this.wizardPageAccessDatabase.Controls.Add(this.labelAccessPassword);
            this.wizardPageAccessDatabase.Controls.Add(this.textBoxConnectiongString);
            this.wizardPageAccessDatabase.Location = new System.Drawing.Point(7, 72);
            this.wizardPageAccessDatabase.Name = "wizardPageAccessDatabase";
            this.wizardPageAccessDatabase.NextButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.False;
            this.wizardPageAccessDatabase.PageDescription = "< Wizard step description >";
            this.wizardPageAccessDatabase.PageTitle = "< Wizard step title >";
            this.wizardPageAccessDatabase.Size = new System.Drawing.Size(576, 272);
            this.wizardPageAccessDatabase.Style.Class = "";
            this.wizardPageAccessDatabase.Style.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.wizardPageAccessDatabase.StyleMouseDown.Class = "";
            this.wizardPageAccessDatabase.StyleMouseDown.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.wizardPageAccessDatabase.StyleMouseOver.Class = "";
            this.wizardPageAccessDatabase.StyleMouseOver.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.wizardPageAccessDatabase.TabIndex = 0;
            // 
            // buttonTestConnection
            // 
            this.buttonTestConnection.Location = new System.Drawing.Point(183, 205);
            this.buttonTestConnection.Name = "buttonTestConnection";
            this.buttonTestConnection.Size = new System.Drawing.Size(162, 23);
            this.buttonTestConnection.TabIndex = 15;
            this.buttonTestConnection.Text = "Test connection";
            this.buttonTestConnection.UseVisualStyleBackColor = true;
            this.buttonTestConnection.Click += new System.EventHandler(this.buttonTestConnection_Click);
            // 
            // checkBoxConfigureAdvancedSettings
            // 
            this.checkBoxConfigureAdvancedSettings.AutoSize = true;
            this.checkBoxConfigureAdvancedSettings.Location = new System.Drawing.Point(13, 232);
            this.checkBoxConfigureAdvancedSettings.Name = "checkBoxConfigureAdvancedSettings";
            this.checkBoxConfigureAdvancedSettings.Size = new System.Drawing.Size(161, 17);
            this.checkBoxConfigureAdvancedSettings.TabIndex = 16;
            this.checkBoxConfigureAdvancedSettings.Text = "Configure advanced settings";
            this.checkBoxConfigureAdvancedSettings.UseVisualStyleBackColor = true;
            // 
            // radioButtonDatabaseString
            // 
            this.radioButtonDatabaseString.AutoSize = true;
            this.radioButtonDatabaseString.Location = new System.Drawing.Point(234, 1);
            this.radioButtonDatabaseString.Name = "radioButtonDatabaseString";
            this.radioButtonDatabaseString.Size = new System.Drawing.Size(203, 17);
            this.radioButtonDatabaseString.TabIndex = 1;
            this.radioButtonDatabaseString.Text = "Enter encrypted database connection";
            this.radioButtonDatabaseString.UseVisualStyleBackColor = true;
            this.radioButtonDatabaseString.CheckedChanged += new System.EventHandler(this.radioButtonDatabaseString_CheckedChanged);
            // 
            // radioButtonDatabaseLocation
            // 
            this.radioButtonDatabaseLocation.AutoSize = true;
            this.radioButtonDatabaseLocation.Checked = true;
            this.radioButtonDatabaseLocation.Location = new System.Drawing.Point(13, 1);
            this.radioButtonDatabaseLocation.Name = "radioButtonDatabaseLocation";
            this.radioButtonDatabaseLocation.Size = new System.Drawing.Size(147, 17);
            this.radioButtonDatabaseLocation.TabIndex = 0;
            this.radioButtonDatabaseLocation.TabStop = true;
            this.radioButtonDatabaseLocation.Text = "Specify database location";
            this.radioButtonDatabaseLocation.UseVisualStyleBackColor = true;
            this.radioButtonDatabaseLocation.CheckedChanged += new System.EventHandler(this.radioButtonDatabaseLocation_CheckedChanged);
            // 
            // checkBoxAccessIntegrated
            // 
            this.checkBoxAccessIntegrated.AutoSize = true;
            this.checkBoxAccessIntegrated.Checked = true;
            this.checkBoxAccessIntegrated.CheckState = System.Windows.Forms.CheckState.Checked;
            this.checkBoxAccessIntegrated.Location = new System.Drawing.Point(13, 133);
            this.checkBoxAccessIntegrated.Name = "checkBoxAccessIntegrated";
            this.checkBoxAccessIntegrated.Size = new System.Drawing.Size(145, 17);
            this.checkBoxAccessIntegrated.TabIndex = 9;
            this.checkBoxAccessIntegrated.Text = "Integrated Authentication";
            this.checkBoxAccessIntegrated.UseVisualStyleBackColor = true;
            this.checkBoxAccessIntegrated.CheckedChanged += new System.EventHandler(this.checkBoxAccessIntegrated_CheckedChanged);
            // 
            // panelAccessInfoEncyptedString
            // 
            this.panelAccessInfoEncyptedString.Controls.Add(this.labelInfoText);
            this.panelAccessInfoEncyptedString.Controls.Add(this.pictureBox1);
            this.panelAccessInfoEncyptedString.Location = new System.Drawing.Point(8, 106);
            this.panelAccessInfoEncyptedString.Name = "panelAccessInfoEncyptedString";
            this.panelAccessInfoEncyptedString.Size = new System.Drawing.Size(480, 47);
            this.panelAccessInfoEncyptedString.TabIndex = 6;
            this.panelAccessInfoEncyptedString.Visible = false;
            // 
            // labelInfoText
            // 
            this.labelInfoText.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelInfoText.Location = new System.Drawing.Point(40, 0);
            this.labelInfoText.Name = "labelInfoText";
            this.labelInfoText.Size = new System.Drawing.Size(440, 47);
            this.labelInfoText.TabIndex = 0;
            this.labelInfoText.Text = "label1";
            this.labelInfoText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // pictureBox1
            // 
            this.pictureBox1.Dock = System.Windows.Forms.DockStyle.Left;
            this.pictureBox1.Image = ((System.Drawing.Image)(resources.GetObject("pictureBox1.Image")));
            this.pictureBox1.Location = new System.Drawing.Point(0, 0);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(40, 47);
            this.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage;
            this.pictureBox1.TabIndex = 0;
            this.pictureBox1.TabStop = false;
            // 
            // checkBoxUseForAllProfiles
            // 
            this.checkBoxUseForAllProfiles.AutoSize = true;
            this.checkBoxUseForAllProfiles.Checked = true;
            this.checkBoxUseForAllProfiles.CheckState = System.Windows.Forms.CheckState.Checked;
            this.checkBoxUseForAllProfiles.Location = new System.Drawing.Point(13, 255);
            this.checkBoxUseForAllProfiles.Name = "checkBoxUseForAllProfiles";
            this.checkBoxUseForAllProfiles.Size = new System.Drawing.Size(188, 17);
            this.checkBoxUseForAllProfiles.TabIndex = 17;
            this.checkBoxUseForAllProfiles.Text = "Use connection for all user profiles";
            this.checkBoxUseForAllProfiles.UseVisualStyleBackColor = true;
            // 
            // textBoxAccessConfirmPassword
            // 
            this.textBoxAccessConfirmPassword.Location = new System.Drawing.Point(183, 204);
            this.textBoxAccessConfirmPassword.MaxLength = 255;
            this.textBoxAccessConfirmPassword.Name = "textBoxAccessConfirmPassword";
            this.textBoxAccessConfirmPassword.PasswordChar = '*';
            this.textBoxAccessConfirmPassword.Size = new System.Drawing.Size(250, 20);
            this.textBoxAccessConfirmPassword.TabIndex = 15;
            this.textBoxAccessConfirmPassword.UseSystemPasswordChar = true;
            this.textBoxAccessConfirmPassword.TextChanged += new System.EventHandler(this.textBoxAccessConfirmPassword_TextChanged);
            // 
            // labelAccessConfirmPassword
            // 
            this.labelAccessConfirmPassword.AutoSize = true;
            this.labelAccessConfirmPassword.Location = new System.Drawing.Point(10, 207);
            this.labelAccessConfirmPassword.Name = "labelAccessConfirmPassword";
            this.labelAccessConfirmPassword.Size = new System.Drawing.Size(94, 13);
            this.labelAccessConfirmPassword.TabIndex = 14;
            this.labelAccessConfirmPassword.Text = "Confirm Password:";
            // 
            // textBoxEnvironmentName
            // 
            this.textBoxEnvironmentName.Location = new System.Drawing.Point(183, 29);
            this.textBoxEnvironmentName.MaxLength = 255;
            this.textBoxEnvironmentName.Name = "textBoxEnvironmentName";
            this.textBoxEnvironmentName.Size = new System.Drawing.Size(250, 20);
            this.textBoxEnvironmentName.TabIndex = 3;
            this.textBoxEnvironmentName.TextChanged += new System.EventHandler(this.textBoxEnvironmentName_TextChanged);
            // 
            // labelEnvironmentName
            // 
            this.labelEnvironmentName.AutoSize = true;
            this.labelEnvironmentName.Location = new System.Drawing.Point(10, 32);
            this.labelEnvironmentName.Name = "labelEnvironmentName";
            this.labelEnvironmentName.Size = new System.Drawing.Size(95, 13);
            this.labelEnvironmentName.TabIndex = 2;
            this.labelEnvironmentName.Text = "Environment name";
            // 
            // labelAccessDatabaseName
            // 
            this.labelAccessDatabaseName.AutoSize = true;
            this.labelAccessDatabaseName.Location = new System.Drawing.Point(10, 93);
            this.labelAccessDatabaseName.Name = "labelAccessDatabaseName";
            this.labelAccessDatabaseName.Size = new System.Drawing.Size(85, 13);
            this.labelAccessDatabaseName.TabIndex = 7;
            this.labelAccessDatabaseName.Text = "Database name:";
            // 
            // textBoxAccessDatabaseName
            // 
            this.textBoxAccessDatabaseName.Location = new System.Drawing.Point(183, 90);
            this.textBoxAccessDatabaseName.MaxLength = 100;
            this.textBoxAccessDatabaseName.Name = "textBoxAccessDatabaseName";
            this.textBoxAccessDatabaseName.Size = new System.Drawing.Size(250, 20);
            this.textBoxAccessDatabaseName.TabIndex = 8;
            this.textBoxAccessDatabaseName.TextChanged += new System.EventHandler(this.textBoxAccessDatabaseName_TextChanged);
            // 
            // textBoxAccessDatabaseServer
            // 
            this.textBoxAccessDatabaseServer.Location = new System.Drawing.Point(183, 64);
            this.textBoxAccessDatabaseServer.MaxLength = 255;
            this.textBoxAccessDatabaseServer.Name = "textBoxAccessDatabaseServer";
            this.textBoxAccessDatabaseServer.Size = new System.Drawing.Size(250, 20);
            this.textBoxAccessDatabaseServer.TabIndex = 5;
            this.textBoxAccessDatabaseServer.TextChanged += new System.EventHandler(this.textBoxAccessDatabaseServer_TextChanged);
            // 
            // labelAccessDatabaseServer
            // 
            this.labelAccessDatabaseServer.AutoSize = true;
            this.labelAccessDatabaseServer.Location = new System.Drawing.Point(10, 67);
            this.labelAccessDatabaseServer.Name = "labelAccessDatabaseServer";
            this.labelAccessDatabaseServer.Size = new System.Drawing.Size(88, 13);
            this.labelAccessDatabaseServer.TabIndex = 4;
            this.labelAccessDatabaseServer.Text = "Database server:";
            // 
            // textBoxAccessUsername
            // 
            this.textBoxAccessUsername.Location = new System.Drawing.Point(183, 154);
            this.textBoxAccessUsername.MaxLength = 255;
            this.textBoxAccessUsername.Name = "textBoxAccessUsername";
            this.textBoxAccessUsername.Size = new System.Drawing.Size(250, 20);
            this.textBoxAccessUsername.TabIndex = 11;
            // 
            // textBoxAccessPassword
            // 
            this.textBoxAccessPassword.Location = new System.Drawing.Point(183, 179);
            this.textBoxAccessPassword.MaxLength = 255;
            this.textBoxAccessPassword.Name = "textBoxAccessPassword";
            this.textBoxAccessPassword.PasswordChar = '*';
            this.textBoxAccessPassword.Size = new System.Drawing.Size(250, 20);
            this.textBoxAccessPassword.TabIndex = 13;
            this.textBoxAccessPassword.UseSystemPasswordChar = true;
            this.textBoxAccessPassword.TextChanged += new System.EventHandler(this.textBoxAccessPassword_TextChanged);
            // 
            // labelAccessUsername
            // 
            this.labelAccessUsername.AutoSize = true;
            this.labelAccessUsername.Location = new System.Drawing.Point(10, 157);
            this.labelAccessUsername.Name = "labelAccessUsername";
            this.labelAccessUsername.Size = new System.Drawing.Size(58, 13);
            this.labelAccessUsername.TabIndex = 10;
            this.labelAccessUsername.Text = "Username:";
            // 
            // labelAccessPassword
            // 
            this.labelAccessPassword.AutoSize = true;
            this.labelAccessPassword.Location = new System.Drawing.Point(10, 182);
            this.labelAccessPassword.Name = "labelAccessPassword";
            this.labelAccessPassword.Size = new System.Drawing.Size(56, 13);
            this.labelAccessPassword.TabIndex = 12;
            this.labelAccessPassword.Text = "Password:";
            // 
            // textBoxConnectiongString
            // 
            this.textBoxConnectiongString.Location = new System.Drawing.Point(183, 66);
            this.textBoxConnectiongString.MaxLength = 1000;
            this.textBoxConnectiongString.Multiline = true;
            this.textBoxConnectiongString.Name = "textBoxConnectiongString";
            this.textBoxConnectiongString.Size = new System.Drawing.Size(250, 45);
            this.textBoxConnectiongString.TabIndex = 6;
            this.textBoxConnectiongString.Visible = false;
            this.textBoxConnectiongString.TextChanged += new System.EventHandler(this.textBoxConnectiongString_TextChanged);
            // 
            // wizardPageAdvancedSettings
            // 
            this.wizardPageAdvancedSettings.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.wizardPageAdvancedSettings.AntiAlias = false;
            this.wizardPageAdvancedSettings.Controls.Add(this.buttonTestConnection2);
            this.wizardPageAdvancedSettings.Controls.Add(this.textBoxFailoverPartner);
            this.wizardPageAdvancedSettings.Controls.Add(this.checkBoxSetFailoverPartner);
            this.wizardPageAdvancedSettings.Controls.Add(this.checkBoxSetEncryption);
            this.wizardPageAdvancedSettings.Controls.Add(this.labelConnectionTimeoutSec);
            this.wizardPageAdvancedSettings.Controls.Add(this.textBoxConnectionTimeout);
            this.wizardPageAdvancedSettings.Controls.Add(this.checkBoxSetConnectionTimeout);
            this.wizardPageAdvancedSettings.Location = new System.Drawing.Point(7, 72);
            this.wizardPageAdvancedSettings.Name = "wizardPageAdvancedSettings";
            this.wizardPageAdvancedSettings.PageDescription = "< Wizard step description >";
            this.wizardPageAdvancedSettings.PageTitle = "< Wizard step title >";
            this.wizardPageAdvancedSettings.Size = new System.Drawing.Size(576, 272);
            this.wizardPageAdvancedSettings.Style.Class = "";
            this.wizardPageAdvancedSettings.Style.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.wizardPageAdvancedSettings.StyleMouseDown.Class = "";
            this.wizardPageAdvancedSettings.StyleMouseDown.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.wizardPageAdvancedSettings.StyleMouseOver.Class = "";
            this.wizardPageAdvancedSettings.StyleMouseOver.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.wizardPageAdvancedSettings.TabIndex = 0;
            // 
            // textBoxFailoverPartner
            // 
            this.textBoxFailoverPartner.Location = new System.Drawing.Point(257, 79);
            this.textBoxFailoverPartner.Name = "textBoxFailoverPartner";
            this.textBoxFailoverPartner.Size = new System.Drawing.Size(235, 20);
            this.textBoxFailoverPartner.TabIndex = 6;
            // 
            // checkBoxSetFailoverPartner
            // 
            this.checkBoxSetFailoverPartner.AutoSize = true;
            this.checkBoxSetFailoverPartner.Location = new System.Drawing.Point(13, 81);
            this.checkBoxSetFailoverPartner.Name = "checkBoxSetFailoverPartner";
            this.checkBoxSetFailoverPartner.Size = new System.Drawing.Size(115, 17);
            this.checkBoxSetFailoverPartner.TabIndex = 5;
            this.checkBoxSetFailoverPartner.Text = "Set failover partner";
            this.checkBoxSetFailoverPartner.UseVisualStyleBackColor = true;
            this.checkBoxSetFailoverPartner.CheckedChanged += new System.EventHandler(this.checkBoxSetFailoverPartner_CheckedChanged);
            // 
            // checkBoxSetEncryption
            // 
            this.checkBoxSetEncryption.AutoSize = true;
            this.checkBoxSetEncryption.Location = new System.Drawing.Point(13, 47);
            this.checkBoxSetEncryption.Name = "checkBoxSetEncryption";
            this.checkBoxSetEncryption.Size = new System.Drawing.Size(211, 17);
            this.checkBoxSetEncryption.TabIndex = 4;
            this.checkBoxSetEncryption.Text = "Set encryption (SSL on server required)";
            this.checkBoxSetEncryption.UseVisualStyleBackColor = true;
            // 
            // labelConnectionTimeoutSec
            // 
            this.labelConnectionTimeoutSec.AutoSize = true;
            this.labelConnectionTimeoutSec.Location = new System.Drawing.Point(363, 14);
            this.labelConnectionTimeoutSec.Name = "labelConnectionTimeoutSec";
            this.labelConnectionTimeoutSec.Size = new System.Drawing.Size(47, 13);
            this.labelConnectionTimeoutSec.TabIndex = 3;
            this.labelConnectionTimeoutSec.Text = "seconds";
            // 
            // textBoxConnectionTimeout
            // 
            this.textBoxConnectionTimeout.Location = new System.Drawing.Point(257, 11);
            this.textBoxConnectionTimeout.Name = "textBoxConnectionTimeout";
            this.textBoxConnectionTimeout.Size = new System.Drawing.Size(100, 20);
            this.textBoxConnectionTimeout.TabIndex = 2;
            // 
            // checkBoxSetConnectionTimeout
            // 
            this.checkBoxSetConnectionTimeout.AutoSize = true;
            this.checkBoxSetConnectionTimeout.Location = new System.Drawing.Point(13, 13);
            this.checkBoxSetConnectionTimeout.Name = "checkBoxSetConnectionTimeout";
            this.checkBoxSetConnectionTimeout.Size = new System.Drawing.Size(135, 17);
            this.checkBoxSetConnectionTimeout.TabIndex = 1;
            this.checkBoxSetConnectionTimeout.Text = "Set connection timeout";
            this.checkBoxSetConnectionTimeout.UseVisualStyleBackColor = true;
            this.checkBoxSetConnectionTimeout.CheckedChanged += new System.EventHandler(this.checkBoxSetConnectionTimeout_CheckedChanged);
            // 
            // wizardPageProgress
            // 
            this.wizardPageProgress.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.wizardPageProgress.AntiAlias = false;
            this.wizardPageProgress.BackButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.False;
            this.wizardPageProgress.CancelButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.False;
            this.wizardPageProgress.Controls.Add(this.labelExecutionStatus);
            this.wizardPageProgress.Controls.Add(this.buttonXErrorDetails);
            this.wizardPageProgress.Controls.Add(this.reflectionImage1);
            this.wizardPageProgress.Controls.Add(this.labelExecutionStep);
            this.wizardPageProgress.Controls.Add(this.progressBarX1);
            this.wizardPageProgress.FinishButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.False;
            this.wizardPageProgress.Location = new System.Drawing.Point(7, 72);
            this.wizardPageProgress.Name = "wizardPageProgress";
            this.wizardPageProgress.PageDescription = "< Wizard step description >";
            this.wizardPageProgress.PageTitle = "< Wizard step title >";
            this.wizardPageProgress.Size = new System.Drawing.Size(576, 272);
            this.wizardPageProgress.Style.Class = "";
            this.wizardPageProgress.Style.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.wizardPageProgress.StyleMouseDown.Class = "";
            this.wizardPageProgress.StyleMouseDown.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.wizardPageProgress.StyleMouseOver.Class = "";
            this.wizardPageProgress.StyleMouseOver.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.wizardPageProgress.TabIndex = 10;
            // 
            // labelExecutionStatus
            // 
            this.labelExecutionStatus.AutoSize = true;
            this.labelExecutionStatus.Location = new System.Drawing.Point(74, 165);
            this.labelExecutionStatus.Name = "labelExecutionStatus";
            this.labelExecutionStatus.Size = new System.Drawing.Size(87, 13);
            this.labelExecutionStatus.TabIndex = 4;
            this.labelExecutionStatus.Text = "Execution Status";
            this.labelExecutionStatus.Visible = false;
            // 
            // buttonXErrorDetails
            // 
            this.buttonXErrorDetails.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonXErrorDetails.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.buttonXErrorDetails.Location = new System.Drawing.Point(476, 156);
            this.buttonXErrorDetails.Name = "buttonXErrorDetails";
            this.buttonXErrorDetails.Size = new System.Drawing.Size(75, 23);
            this.buttonXErrorDetails.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.buttonXErrorDetails.TabIndex = 3;
            this.buttonXErrorDetails.Text = "Details...";
            this.buttonXErrorDetails.Visible = false;
            this.buttonXErrorDetails.Click += new System.EventHandler(this.buttonXErrorDetails_Click);
            // 
            // reflectionImage1
            // 
            this.reflectionImage1.BackgroundStyle.Class = "";
            this.reflectionImage1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.reflectionImage1.BackgroundStyle.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center;
            this.reflectionImage1.Location = new System.Drawing.Point(14, 144);
            this.reflectionImage1.Name = "reflectionImage1";
            this.reflectionImage1.Size = new System.Drawing.Size(40, 60);
            this.reflectionImage1.TabIndex = 2;
            this.reflectionImage1.Visible = false;
            // 
            // labelExecutionStep
            // 
            this.labelExecutionStep.AutoSize = true;
            this.labelExecutionStep.Location = new System.Drawing.Point(11, 92);
            this.labelExecutionStep.Name = "labelExecutionStep";
            this.labelExecutionStep.Size = new System.Drawing.Size(85, 13);
            this.labelExecutionStep.TabIndex = 1;
            this.labelExecutionStep.Text = "Executing script:";
            // 
            // progressBarX1
            // 
            this.progressBarX1.BackgroundStyle.Class = "";
            this.progressBarX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.progressBarX1.Location = new System.Drawing.Point(14, 113);
            this.progressBarX1.Name = "progressBarX1";
            this.progressBarX1.Size = new System.Drawing.Size(537, 23);
            this.progressBarX1.TabIndex = 0;
            this.progressBarX1.Text = "progressBarX1";
            // 
            // backgroundWorkerDatabaseCreate
            // 
            this.backgroundWorkerDatabaseCreate.WorkerReportsProgress = true;
            // 
            // openFileDialog1
            // 
            this.openFileDialog1.FileName = "openFileDialog1";
            this.openFileDialog1.RestoreDirectory = true;
            // 
            // buttonTestConnection2
            // 
            this.buttonTestConnection2.Location = new System.Drawing.Point(257, 115);
            this.buttonTestConnection2.Name = "buttonTestConnection2";
            this.buttonTestConnection2.Size = new System.Drawing.Size(162, 23);
            this.buttonTestConnection2.TabIndex = 16;
            this.buttonTestConnection2.Text = "Test connection";
            this.buttonTestConnection2.UseVisualStyleBackColor = true;
            this.buttonTestConnection2.Click += new System.EventHandler(this.buttonTestConnection_Click);
            // 
            // DatabaseWizard
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(590, 402);
            this.Controls.Add(this.wizardDatabase);
            this.HelpButton = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "DatabaseWizard";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "EnvironmentWizard";
            this.wizardDatabase.ResumeLayout(false);
            this.wizardPageSelectAction.ResumeLayout(false);
            this.wizardPageSelectAction.PerformLayout();
            this.wizardPageCreateDatabase.ResumeLayout(false);
            this.wizardPageCreateDatabase.PerformLayout();
            this.wizardPageLicense.ResumeLayout(false);
            this.wizardPageLicense.PerformLayout();
            this.wizardPageAccessDatabase.ResumeLayout(false);
            this.wizardPageAccessDatabase.PerformLayout();
            this.panelAccessInfoEncyptedString.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            this.wizardPageAdvancedSettings.ResumeLayout(false);
            this.wizardPageAdvancedSettings.PerformLayout();
            this.wizardPageProgress.ResumeLayout(false);
            this.wizardPageProgress.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private DevComponents.DotNetBar.Wizard wizardDatabase;
        private DevComponents.DotNetBar.WizardPage wizardPageSelectAction;
        private System.Windows.Forms.RadioButton radioButtonCreateDatabase;
        private System.Windows.Forms.RadioButton radioButtonConnectDatabase;
        private System.Windows.Forms.CheckBox checkBoxConnectAfterCreate;
        private DevComponents.DotNetBar.WizardPage wizardPageCreateDatabase;
        private System.Windows.Forms.RadioButton radioButtonCreateNew;
        private System.Windows.Forms.RadioButton radioButtonUseExisting;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.Label labelUsername;
        private System.Windows.Forms.TextBox textBoxUsername;
        private System.Windows.Forms.TextBox textBoxPassword;
        private System.Windows.Forms.Label labelDatabaseName;
        private System.Windows.Forms.Label labelPassword;
        private System.Windows.Forms.TextBox textBoxDatabaseName;
        private System.Windows.Forms.CheckBox checkBoxIntegrated;
        private System.Windows.Forms.TextBox textBoxDatabaseServer;
        private System.Windows.Forms.Label labelDatabaseServer;
        private DevComponents.DotNetBar.WizardPage wizardPageAccessDatabase;
        private System.Windows.Forms.RadioButton radioButtonDatabaseString;
        private System.Windows.Forms.RadioButton radioButtonDatabaseLocation;
        private System.Windows.Forms.CheckBox checkBoxAccessIntegrated;
        private System.Windows.Forms.Panel panelAccessInfoEncyptedString;
        private System.Windows.Forms.Label labelInfoText;
        private System.Windows.Forms.PictureBox pictureBox1;
        private System.Windows.Forms.CheckBox checkBoxUseForAllProfiles;
        private System.Windows.Forms.TextBox textBoxAccessConfirmPassword;
        private System.Windows.Forms.Label labelAccessConfirmPassword;
        private System.Windows.Forms.TextBox textBoxEnvironmentName;
        private System.Windows.Forms.Label labelEnvironmentName;
        private System.Windows.Forms.Label labelAccessDatabaseName;
        private System.Windows.Forms.TextBox textBoxAccessDatabaseName;
        private System.Windows.Forms.TextBox textBoxAccessDatabaseServer;
        private System.Windows.Forms.Label labelAccessDatabaseServer;
        private System.Windows.Forms.TextBox textBoxAccessUsername;
        private System.Windows.Forms.TextBox textBoxAccessPassword;
        private System.Windows.Forms.Label labelAccessUsername;
        private System.Windows.Forms.Label labelAccessPassword;
        private System.Windows.Forms.TextBox textBoxConnectiongString;
        private DevComponents.DotNetBar.WizardPage wizardPageProgress;
        private DevComponents.DotNetBar.WizardPage wizardPageLicense;
        private System.Windows.Forms.CheckBox checkBoxUseEvalLicense;
        private System.Windows.Forms.Button buttonBrowseForLicense;
        private System.Windows.Forms.TextBox textBoxLicensePath;
        private System.Windows.Forms.Label labelLicensePath;
        private System.Windows.Forms.Label labelExecutionStatus;
        private DevComponents.DotNetBar.ButtonX buttonXErrorDetails;
        private DevComponents.DotNetBar.Controls.ReflectionImage reflectionImage1;
        private System.Windows.Forms.Label labelExecutionStep;
        private DevComponents.DotNetBar.Controls.ProgressBarX progressBarX1;
        private System.ComponentModel.BackgroundWorker backgroundWorkerDatabaseCreate;
        private System.Windows.Forms.OpenFileDialog openFileDialog1;
        private System.Windows.Forms.RadioButton radioButtonCreateDatabaseIncludeSQLExpres;
        private System.Windows.Forms.TextBox textBoxConfirmPassword;
        private System.Windows.Forms.Label labelConfirmPassword;
        private System.Windows.Forms.Label labelSqlExpressSACreds;
        private DevComponents.DotNetBar.WizardPage wizardPageAdvancedSettings;
        private System.Windows.Forms.TextBox textBoxFailoverPartner;
        private System.Windows.Forms.CheckBox checkBoxSetFailoverPartner;
        private System.Windows.Forms.CheckBox checkBoxSetEncryption;
        private System.Windows.Forms.Label labelConnectionTimeoutSec;
        private System.Windows.Forms.TextBox textBoxConnectionTimeout;
        private System.Windows.Forms.CheckBox checkBoxSetConnectionTimeout;
        private System.Windows.Forms.CheckBox checkBoxConfigureAdvancedSettings;
        private DevComponents.DotNetBar.Controls.WarningBox warningBoxSQLExpress;
        private System.Windows.Forms.Button buttonTestConnection;
        private System.Windows.Forms.Button buttonTestConnection2;
    }
}
