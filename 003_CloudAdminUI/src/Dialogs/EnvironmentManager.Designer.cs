namespace CloudAdminUI.Dialogs
{
    partial class EnvironmentManager
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.Windows.Forms.ListViewGroup listViewGroup1 = new System.Windows.Forms.ListViewGroup("File", System.Windows.Forms.HorizontalAlignment.Left);
            System.Windows.Forms.ListViewGroup listViewGroup2 = new System.Windows.Forms.ListViewGroup("Database", System.Windows.Forms.HorizontalAlignment.Left);
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(EnvironmentManager));
            this.listViewExEnvironments = new DevComponents.DotNetBar.Controls.ListViewEx();
            this.columnHeaderName = new System.Windows.Forms.ColumnHeader();
            this.columnHeaderProtection = new System.Windows.Forms.ColumnHeader();
            this.contextMenuStrip1 = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.addToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.databaseToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.fileToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.editToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.removeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.connectToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.shortcutToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.copyClipboardToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.labelXActiveEnvironment = new DevComponents.DotNetBar.LabelX();
            this.buttonXAdd = new DevComponents.DotNetBar.ButtonX();
            this.buttonItemDatabase = new DevComponents.DotNetBar.ButtonItem();
            this.commandAddDatabase = new DevComponents.DotNetBar.Command(this.components);
            this.buttonItemFile = new DevComponents.DotNetBar.ButtonItem();
            this.commandAddFile = new DevComponents.DotNetBar.Command(this.components);
            this.buttonXEdit = new DevComponents.DotNetBar.ButtonX();
            this.commandEdit = new DevComponents.DotNetBar.Command(this.components);
            this.buttonXClose = new DevComponents.DotNetBar.ButtonX();
            this.buttonXRemove = new DevComponents.DotNetBar.ButtonX();
            this.commandRemove = new DevComponents.DotNetBar.Command(this.components);
            this.buttonXConnect = new DevComponents.DotNetBar.ButtonX();
            this.commandConnect = new DevComponents.DotNetBar.Command(this.components);
            this.checkBoxRunNewInstance = new System.Windows.Forms.CheckBox();
            this.contextMenuStrip1.SuspendLayout();
            this.SuspendLayout();
            // 
            // listViewExEnvironments
            // 
            this.listViewExEnvironments.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            |System.Windows.Forms.AnchorStyles.Left) 
            |System.Windows.Forms.AnchorStyles.Right)));
            this.listViewExEnvironments.Border.Class = "ListViewBorder";
            this.listViewExEnvironments.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.listViewExEnvironments.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.columnHeaderName,
            this.columnHeaderProtection});
            this.listViewExEnvironments.ContextMenuStrip = this.contextMenuStrip1;
            this.listViewExEnvironments.FullRowSelect = true;
            listViewGroup1.Header = "File";
            listViewGroup1.Name = "listViewGroupFile";
            listViewGroup2.Header = "Database";
            listViewGroup2.Name = "listViewGroupDatabase";
            this.listViewExEnvironments.Groups.AddRange(new System.Windows.Forms.ListViewGroup[] {
            listViewGroup1,
            listViewGroup2});
            this.listViewExEnvironments.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
            this.listViewExEnvironments.Location = new System.Drawing.Point(12, 42);
            this.listViewExEnvironments.MultiSelect = false;
            this.listViewExEnvironments.Name = "listViewExEnvironments";
            this.listViewExEnvironments.Size = new System.Drawing.Size(461, 303);
            this.listViewExEnvironments.TabIndex = 1;
            this.listViewExEnvironments.UseCompatibleStateImageBehavior = false;
            this.listViewExEnvironments.View = System.Windows.Forms.View.Details;
            // 
            // columnHeaderName
            // 
            this.columnHeaderName.Text = "Name";
            this.columnHeaderName.Width = 250;
            // 
            // columnHeaderProtection
            // 
            this.columnHeaderProtection.Text = "Protection";
            this.columnHeaderProtection.Width = 140;
            // 
            // contextMenuStrip1
            // 
            this.contextMenuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.addToolStripMenuItem,
            this.toolStripSeparator1,
            this.editToolStripMenuItem,
            this.removeToolStripMenuItem,
            this.connectToolStripMenuItem,
            this.toolStripSeparator2,
            this.shortcutToolStripMenuItem,
            this.copyClipboardToolStripMenuItem});
            this.contextMenuStrip1.Name = "contextMenuStrip1";
            this.contextMenuStrip1.Size = new System.Drawing.Size(158, 148);
            // 
            // addToolStripMenuItem
            // 
            this.addToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.databaseToolStripMenuItem,
            this.fileToolStripMenuItem});
            this.addToolStripMenuItem.Name = "addToolStripMenuItem";
            this.addToolStripMenuItem.Size = new System.Drawing.Size(157, 22);
            this.addToolStripMenuItem.Text = "Add";
            // 
            // databaseToolStripMenuItem
            // 
            this.databaseToolStripMenuItem.Name = "databaseToolStripMenuItem";
            this.databaseToolStripMenuItem.Size = new System.Drawing.Size(122, 22);
            this.databaseToolStripMenuItem.Text = "Database";
            this.databaseToolStripMenuItem.Click += new System.EventHandler(this.databaseToolStripMenuItem_Click);
            // 
            // fileToolStripMenuItem
            // 
            this.fileToolStripMenuItem.Name = "fileToolStripMenuItem";
            this.fileToolStripMenuItem.Size = new System.Drawing.Size(122, 22);
            this.fileToolStripMenuItem.Text = "File";
            this.fileToolStripMenuItem.Click += new System.EventHandler(this.fileToolStripMenuItem_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(154, 6);
            // 
            // editToolStripMenuItem
            // 
            this.editToolStripMenuItem.Name = "editToolStripMenuItem";
            this.editToolStripMenuItem.Size = new System.Drawing.Size(157, 22);
            this.editToolStripMenuItem.Text = "Edit";
            this.editToolStripMenuItem.Click += new System.EventHandler(this.editToolStripMenuItem_Click);
            // 
            // removeToolStripMenuItem
            // 
            this.removeToolStripMenuItem.Name = "removeToolStripMenuItem";
            this.removeToolStripMenuItem.Size = new System.Drawing.Size(157, 22);
            this.removeToolStripMenuItem.Text = "Remove";
            this.removeToolStripMenuItem.Click += new System.EventHandler(this.removeToolStripMenuItem_Click);
            // 
            // connectToolStripMenuItem
            // 
            this.connectToolStripMenuItem.Name = "connectToolStripMenuItem";
            this.connectToolStripMenuItem.Size = new System.Drawing.Size(157, 22);
            this.connectToolStripMenuItem.Text = "Connect";
            this.connectToolStripMenuItem.Click += new System.EventHandler(this.connectToolStripMenuItem_Click);
            // 
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            this.toolStripSeparator2.Size = new System.Drawing.Size(154, 6);
            // 
            // shortcutToolStripMenuItem
            // 
            this.shortcutToolStripMenuItem.Name = "shortcutToolStripMenuItem";
            this.shortcutToolStripMenuItem.Size = new System.Drawing.Size(157, 22);
            this.shortcutToolStripMenuItem.Text = "Shortcut";
            this.shortcutToolStripMenuItem.Click += new System.EventHandler(this.shortcutToolStripMenuItem_Click);
            // 
            // copyClipboardToolStripMenuItem
            // 
            this.copyClipboardToolStripMenuItem.Name = "copyClipboardToolStripMenuItem";
            this.copyClipboardToolStripMenuItem.Size = new System.Drawing.Size(157, 22);
            this.copyClipboardToolStripMenuItem.Text = "Copy Clipboard";
            this.copyClipboardToolStripMenuItem.Click += new System.EventHandler(this.copyClipboardToolStripMenuItem_Click);
            // 
            // labelXActiveEnvironment
            // 
            this.labelXActiveEnvironment.AutoSize = true;
            this.labelXActiveEnvironment.BackgroundStyle.Class = "";
            this.labelXActiveEnvironment.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.labelXActiveEnvironment.Location = new System.Drawing.Point(12, 12);
            this.labelXActiveEnvironment.Name = "labelXActiveEnvironment";
            this.labelXActiveEnvironment.Size = new System.Drawing.Size(97, 15);
            this.labelXActiveEnvironment.TabIndex = 0;
            this.labelXActiveEnvironment.Text = "Active Environment";
            // 
            // buttonXAdd
            // 
            this.buttonXAdd.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonXAdd.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.buttonXAdd.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.buttonXAdd.Location = new System.Drawing.Point(480, 42);
            this.buttonXAdd.Name = "buttonXAdd";
            this.buttonXAdd.Size = new System.Drawing.Size(113, 23);
            this.buttonXAdd.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010;
            this.buttonXAdd.SubItems.AddRange(new DevComponents.DotNetBar.BaseItem[] {
            this.buttonItemDatabase,
            this.buttonItemFile});
            this.buttonXAdd.TabIndex = 2;
            this.buttonXAdd.Text = "Add";
            this.buttonXAdd.Click += new System.EventHandler(this.buttonXAdd_Click);
            // 
            // buttonItemDatabase
            // 
            this.buttonItemDatabase.Command = this.commandAddDatabase;
            this.buttonItemDatabase.Name = "buttonItemDatabase";
            this.buttonItemDatabase.Text = "Database...";
            // 
            // commandAddDatabase
            // 
            this.commandAddDatabase.Name = "commandAddDatabase";
            this.commandAddDatabase.Executed += new System.EventHandler(this.commandAddDatabase_Executed);
            // 
            // buttonItemFile
            // 
            this.buttonItemFile.Command = this.commandAddFile;
            this.buttonItemFile.Name = "buttonItemFile";
            this.buttonItemFile.Text = "File...";
            // 
            // commandAddFile
            // 
            this.commandAddFile.Name = "commandAddFile";
            this.commandAddFile.Executed += new System.EventHandler(this.commandAddFile_Executed);
            // 
            // buttonXEdit
            // 
            this.buttonXEdit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonXEdit.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.buttonXEdit.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.buttonXEdit.Command = this.commandEdit;
            this.buttonXEdit.Location = new System.Drawing.Point(481, 71);
            this.buttonXEdit.Name = "buttonXEdit";
            this.buttonXEdit.Size = new System.Drawing.Size(112, 23);
            this.buttonXEdit.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010;
            this.buttonXEdit.TabIndex = 3;
            this.buttonXEdit.Text = "Edit";
            // 
            // commandEdit
            // 
            this.commandEdit.Name = "commandEdit";
            this.commandEdit.Executed += new System.EventHandler(this.commandEdit_Executed);
            // 
            // buttonXClose
            // 
            this.buttonXClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonXClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.buttonXClose.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.buttonXClose.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.buttonXClose.Location = new System.Drawing.Point(480, 322);
            this.buttonXClose.Name = "buttonXClose";
            this.buttonXClose.Size = new System.Drawing.Size(112, 23);
            this.buttonXClose.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010;
            this.buttonXClose.TabIndex = 7;
            this.buttonXClose.Text = "Close";
            this.buttonXClose.Click += new System.EventHandler(this.buttonXClose_Click);
            // 
            // buttonXRemove
            // 
            this.buttonXRemove.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonXRemove.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.buttonXRemove.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.buttonXRemove.Command = this.commandRemove;
            this.buttonXRemove.Location = new System.Drawing.Point(481, 100);
            this.buttonXRemove.Name = "buttonXRemove";
            this.buttonXRemove.Size = new System.Drawing.Size(112, 23);
            this.buttonXRemove.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010;
            this.buttonXRemove.TabIndex = 4;
            this.buttonXRemove.Text = "Remove";
            // 
            // commandRemove
            // 
            this.commandRemove.Name = "commandRemove";
            this.commandRemove.Executed += new System.EventHandler(this.commandRemove_Executed);
            // 
            // buttonXConnect
            // 
            this.buttonXConnect.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonXConnect.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.buttonXConnect.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.buttonXConnect.Command = this.commandConnect;
            this.buttonXConnect.Location = new System.Drawing.Point(481, 161);
            this.buttonXConnect.Name = "buttonXConnect";
            this.buttonXConnect.Size = new System.Drawing.Size(112, 23);
            this.buttonXConnect.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010;
            this.buttonXConnect.TabIndex = 5;
            this.buttonXConnect.Text = "Connect";
            // 
            // commandConnect
            // 
            this.commandConnect.Name = "commandConnect";
            this.commandConnect.Executed += new System.EventHandler(this.commandConnect_Executed);
            // 
            // checkBoxRunNewInstance
            // 
            this.checkBoxRunNewInstance.CheckAlign = System.Drawing.ContentAlignment.TopLeft;
            this.checkBoxRunNewInstance.Location = new System.Drawing.Point(481, 203);
            this.checkBoxRunNewInstance.Name = "checkBoxRunNewInstance";
            this.checkBoxRunNewInstance.Size = new System.Drawing.Size(119, 66);
            this.checkBoxRunNewInstance.TabIndex = 6;
            this.checkBoxRunNewInstance.Text = "Run new instance on connect";
            this.checkBoxRunNewInstance.TextAlign = System.Drawing.ContentAlignment.TopLeft;
            this.checkBoxRunNewInstance.UseVisualStyleBackColor = true;
            // 
            // EnvironmentManager
            // 
            this.AcceptButton = this.buttonXConnect;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.buttonXClose;
            this.ClientSize = new System.Drawing.Size(601, 356);
            this.Controls.Add(this.checkBoxRunNewInstance);
            this.Controls.Add(this.buttonXConnect);
            this.Controls.Add(this.buttonXRemove);
            this.Controls.Add(this.buttonXClose);
            this.Controls.Add(this.buttonXEdit);
            this.Controls.Add(this.buttonXAdd);
            this.Controls.Add(this.labelXActiveEnvironment);
            this.Controls.Add(this.listViewExEnvironments);
            this.HelpButton = true;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "EnvironmentManager";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Environment Manager";
            this.contextMenuStrip1.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private DevComponents.DotNetBar.Controls.ListViewEx listViewExEnvironments;
        private DevComponents.DotNetBar.LabelX labelXActiveEnvironment;
        private DevComponents.DotNetBar.ButtonX buttonXAdd;
        private DevComponents.DotNetBar.ButtonItem buttonItemDatabase;
        private DevComponents.DotNetBar.ButtonItem buttonItemFile;
        private DevComponents.DotNetBar.ButtonX buttonXEdit;
        private DevComponents.DotNetBar.ButtonX buttonXClose;
        private DevComponents.DotNetBar.ButtonX buttonXRemove;
        private DevComponents.DotNetBar.ButtonX buttonXConnect;
        private DevComponents.DotNetBar.Command commandAddDatabase;
        private DevComponents.DotNetBar.Command commandAddFile;
        private DevComponents.DotNetBar.Command commandEdit;
        private DevComponents.DotNetBar.Command commandRemove;
        private DevComponents.DotNetBar.Command commandConnect;
        private System.Windows.Forms.ColumnHeader columnHeaderName;
        private System.Windows.Forms.ColumnHeader columnHeaderProtection;
        private System.Windows.Forms.ContextMenuStrip contextMenuStrip1;
        private System.Windows.Forms.ToolStripMenuItem addToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem databaseToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem fileToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem editToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem removeToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem connectToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem shortcutToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem copyClipboardToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
        private System.Windows.Forms.CheckBox checkBoxRunNewInstance;
    }
}
