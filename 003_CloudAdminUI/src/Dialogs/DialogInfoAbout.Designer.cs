namespace CloudAdminUI.Dialogs
{
    partial class DialogInfoAbout
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.PictureBox pictureBox1;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Button buttonClose;
        private System.Windows.Forms.Label labelVersionNumber;
        private System.Windows.Forms.LinkLabel linkLabelReadEULA;
        private System.Windows.Forms.Label labelProductName;
        private System.Windows.Forms.Label labelCopyright;
        private System.Windows.Forms.Label labelLicensedTo;
        private System.Windows.Forms.GroupBox groupBox2;
        private System.Windows.Forms.OpenFileDialog openFileDialog;
        private System.Windows.Forms.LinkLabel linkLabelInternetAddress;
        private System.Windows.Forms.Label labelInfoLineSubscription;
        private System.Windows.Forms.Label labelInfoLine1;
        private System.Windows.Forms.Label labelInfoLine3;
        private System.Windows.Forms.Label labelLicenseExpiration;
        private System.Windows.Forms.Label labelLicenseCompany;
        private System.Windows.Forms.GroupBox groupBox3;
        private System.Windows.Forms.Label labelLicenseComment;
        private System.Windows.Forms.Button buttonImportLicense;
        private System.Windows.Forms.Label labelInfoLine2;
        private System.Windows.Forms.LinkLabel linkLabelVNC;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose( bool disposing )
        {
            base.Dispose( disposing );
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.labelProductName = new System.Windows.Forms.Label();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.label2 = new System.Windows.Forms.Label();
            this.labelVersionNumber = new System.Windows.Forms.Label();
            this.labelCopyright = new System.Windows.Forms.Label();
            this.buttonClose = new System.Windows.Forms.Button();
            this.linkLabelReadEULA = new System.Windows.Forms.LinkLabel();
            this.labelLicensedTo = new System.Windows.Forms.Label();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.linkLabelVNC = new System.Windows.Forms.LinkLabel();
            this.labelInfoLine2 = new System.Windows.Forms.Label();
            this.labelInfoLine1 = new System.Windows.Forms.Label();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.labelLicenseComment = new System.Windows.Forms.Label();
            this.labelLicenseCompany = new System.Windows.Forms.Label();
            this.labelInfoLineSubscription = new System.Windows.Forms.Label();
            this.labelInfoLine3 = new System.Windows.Forms.Label();
            this.labelLicenseExpiration = new System.Windows.Forms.Label();
            this.openFileDialog = new System.Windows.Forms.OpenFileDialog();
            this.linkLabelInternetAddress = new System.Windows.Forms.LinkLabel();
            this.buttonImportLicense = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            this.groupBox2.SuspendLayout();
            this.SuspendLayout();
            // 
            // labelProductName
            // 
            this.labelProductName.AutoSize = true;
            this.labelProductName.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelProductName.Location = new System.Drawing.Point(8, 97);
            this.labelProductName.Name = "labelProductName";
            this.labelProductName.Size = new System.Drawing.Size(28, 13);
            this.labelProductName.TabIndex = 0;
            this.labelProductName.Text = "selbeTix";
            this.labelProductName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // pictureBox1
            // 
            this.pictureBox1.Location = new System.Drawing.Point(8, 10);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(466, 80);
            this.pictureBox1.TabIndex = 1;
            this.pictureBox1.TabStop = false;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label2.Location = new System.Drawing.Point(8, 121);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(46, 13);
            this.label2.TabIndex = 1;
            this.label2.Text = "Version:";
            this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // labelVersionNumber
            // 
            this.labelVersionNumber.AutoSize = true;
            this.labelVersionNumber.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelVersionNumber.Location = new System.Drawing.Point(82, 121);
            this.labelVersionNumber.Name = "labelVersionNumber";
            this.labelVersionNumber.Size = new System.Drawing.Size(55, 13);
            this.labelVersionNumber.TabIndex = 2;
            this.labelVersionNumber.Text = "1.0.00.00";
            // 
            // labelCopyright
            // 
            this.labelCopyright.AutoSize = true;
            this.labelCopyright.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelCopyright.Location = new System.Drawing.Point(8, 139);
            this.labelCopyright.Name = "labelCopyright";
            this.labelCopyright.Size = new System.Drawing.Size(57, 13);
            this.labelCopyright.TabIndex = 3;
            this.labelCopyright.Text = "Copyright ";
            // 
            // buttonClose
            // 
            this.buttonClose.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.buttonClose.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.buttonClose.Location = new System.Drawing.Point(399, 415);
            this.buttonClose.Name = "buttonClose";
            this.buttonClose.Size = new System.Drawing.Size(75, 23);
            this.buttonClose.TabIndex = 9;
            this.buttonClose.Text = "Close";
            // 
            // linkLabelReadEULA
            // 
            this.linkLabelReadEULA.AutoSize = true;
            this.linkLabelReadEULA.Location = new System.Drawing.Point(8, 178);
            this.linkLabelReadEULA.Name = "linkLabelReadEULA";
            this.linkLabelReadEULA.Size = new System.Drawing.Size(185, 13);
            this.linkLabelReadEULA.TabIndex = 5;
            this.linkLabelReadEULA.TabStop = true;
            this.linkLabelReadEULA.Text = "Read the end user licence agreement";
            this.linkLabelReadEULA.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.linkLabelReadEULA.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.linkLabelReadEULA_LinkClicked);
            // 
            // labelLicensedTo
            // 
            this.labelLicensedTo.Location = new System.Drawing.Point(8, 208);
            this.labelLicensedTo.Name = "labelLicensedTo";
            this.labelLicensedTo.Size = new System.Drawing.Size(192, 16);
            this.labelLicensedTo.TabIndex = 6;
            this.labelLicensedTo.Text = "This Product is licensed to:";
            // 
            // groupBox2
            // 
            this.groupBox2.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.groupBox2.Controls.Add(this.linkLabelVNC);
            this.groupBox2.Controls.Add(this.labelInfoLine2);
            this.groupBox2.Controls.Add(this.labelInfoLine1);
            this.groupBox2.Controls.Add(this.groupBox3);
            this.groupBox2.Controls.Add(this.labelLicenseComment);
            this.groupBox2.Controls.Add(this.labelLicenseCompany);
            this.groupBox2.Controls.Add(this.labelInfoLineSubscription);
            this.groupBox2.Controls.Add(this.labelInfoLine3);
            this.groupBox2.Controls.Add(this.labelLicenseExpiration);
            this.groupBox2.Location = new System.Drawing.Point(8, 221);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Size = new System.Drawing.Size(466, 188);
            this.groupBox2.TabIndex = 7;
            this.groupBox2.TabStop = false;
            // 
            // linkLabelVNC
            // 
            this.linkLabelVNC.AutoSize = true;
            this.linkLabelVNC.Location = new System.Drawing.Point(239, 123);
            this.linkLabelVNC.Name = "linkLabelVNC";
            this.linkLabelVNC.Size = new System.Drawing.Size(102, 13);
            this.linkLabelVNC.TabIndex = 5;
            this.linkLabelVNC.TabStop = true;
            this.linkLabelVNC.Text = "SmartCard Solutions";
            this.linkLabelVNC.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.linkLabelVNC_LinkClicked);
            // 
            // labelInfoLine2
            // 
            this.labelInfoLine2.AutoSize = true;
            this.labelInfoLine2.Location = new System.Drawing.Point(8, 146);
            this.labelInfoLine2.Name = "labelInfoLine2";
            this.labelInfoLine2.Size = new System.Drawing.Size(25, 13);
            this.labelInfoLine2.TabIndex = 6;
            this.labelInfoLine2.Text = "Info";
            // 
            // labelInfoLine1
            // 
            this.labelInfoLine1.AutoSize = true;
            this.labelInfoLine1.Location = new System.Drawing.Point(8, 123);
            this.labelInfoLine1.Name = "labelInfoLine1";
            this.labelInfoLine1.Size = new System.Drawing.Size(25, 13);
            this.labelInfoLine1.TabIndex = 4;
            this.labelInfoLine1.Text = "Info";
            // 
            // groupBox3
            // 
            this.groupBox3.Location = new System.Drawing.Point(8, 104);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.Size = new System.Drawing.Size(450, 8);
            this.groupBox3.TabIndex = 3;
            this.groupBox3.TabStop = false;
            // 
            // labelLicenseComment
            // 
            this.labelLicenseComment.Location = new System.Drawing.Point(8, 41);
            this.labelLicenseComment.Name = "labelLicenseComment";
            this.labelLicenseComment.Size = new System.Drawing.Size(453, 13);
            this.labelLicenseComment.TabIndex = 1;
            this.labelLicenseComment.Text = "labelLicenseComment";
            // 
            // labelLicenseCompany
            // 
            this.labelLicenseCompany.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelLicenseCompany.Location = new System.Drawing.Point(8, 16);
            this.labelLicenseCompany.Name = "labelLicenseCompany";
            this.labelLicenseCompany.Size = new System.Drawing.Size(456, 23);
            this.labelLicenseCompany.TabIndex = 0;
            this.labelLicenseCompany.Text = "labelLicenseCompany";
            // 
            // labelInfoLineSubscription
            // 
            this.labelInfoLineSubscription.AutoSize = true;
            this.labelInfoLineSubscription.Location = new System.Drawing.Point(8, 85);
            this.labelInfoLineSubscription.Name = "labelInfoLineSubscription";
            this.labelInfoLineSubscription.Size = new System.Drawing.Size(65, 13);
            this.labelInfoLineSubscription.TabIndex = 8;
            this.labelInfoLineSubscription.Text = "Subscription";
            // 
            // labelInfoLine3
            // 
            this.labelInfoLine3.AutoSize = true;
            this.labelInfoLine3.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelInfoLine3.Location = new System.Drawing.Point(8, 166);
            this.labelInfoLine3.Name = "labelInfoLine3";
            this.labelInfoLine3.Size = new System.Drawing.Size(27, 13);
            this.labelInfoLine3.TabIndex = 7;
            this.labelInfoLine3.Text = "Info";
            // 
            // labelLicenseExpiration
            // 
            this.labelLicenseExpiration.AutoSize = true;
            this.labelLicenseExpiration.Location = new System.Drawing.Point(8, 62);
            this.labelLicenseExpiration.Name = "labelLicenseExpiration";
            this.labelLicenseExpiration.Size = new System.Drawing.Size(56, 13);
            this.labelLicenseExpiration.TabIndex = 2;
            this.labelLicenseExpiration.Text = "Expiration:";
            // 
            // openFileDialog
            // 
            this.openFileDialog.DefaultExt = "xml";
            this.openFileDialog.Filter = "License files (*.xml)|*.xml|All files (*.*)|*.*";
            this.openFileDialog.RestoreDirectory = true;
            // 
            // linkLabelInternetAddress
            // 
            this.linkLabelInternetAddress.AutoSize = true;
            this.linkLabelInternetAddress.Location = new System.Drawing.Point(8, 158);
            this.linkLabelInternetAddress.Name = "linkLabelInternetAddress";
            this.linkLabelInternetAddress.Size = new System.Drawing.Size(74, 13);
            this.linkLabelInternetAddress.TabIndex = 4;
            this.linkLabelInternetAddress.TabStop = true;
            this.linkLabelInternetAddress.Text = "www.jalvotro.com";
            this.linkLabelInternetAddress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.linkLabelInternetAddress.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.linkLabelInternetAddress_LinkClicked);
            // 
            // buttonImportLicense
            // 
            this.buttonImportLicense.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.buttonImportLicense.Location = new System.Drawing.Point(8, 415);
            this.buttonImportLicense.Name = "buttonImportLicense";
            this.buttonImportLicense.Size = new System.Drawing.Size(168, 23);
            this.buttonImportLicense.TabIndex = 8;
            this.buttonImportLicense.Text = "Import license";
            this.buttonImportLicense.UseVisualStyleBackColor = true;
            this.buttonImportLicense.Click += new System.EventHandler(this.buttonImportLicense_Click);
            // 
            // DialogInfoAbout
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.AcceptButton = this.buttonClose;
            this.CancelButton = this.buttonClose;
            this.ClientSize = new System.Drawing.Size(482, 444);
            this.Controls.Add(this.buttonImportLicense);
            this.Controls.Add(this.linkLabelInternetAddress);
            this.Controls.Add(this.groupBox2);
            this.Controls.Add(this.labelLicensedTo);
            this.Controls.Add(this.linkLabelReadEULA);
            this.Controls.Add(this.buttonClose);
            this.Controls.Add(this.labelCopyright);
            this.Controls.Add(this.labelVersionNumber);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.pictureBox1);
            this.Controls.Add(this.labelProductName);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.HelpButton = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "DialogInfoAbout";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "About ...";
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

    }
}
