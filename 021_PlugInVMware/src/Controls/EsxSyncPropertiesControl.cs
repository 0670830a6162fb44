/*
 * A Windows Forms properties panel for configuring a VMware ESX sync: host name, credential,
 * delete option, sync type and name mapping. The Properties setter stores the incoming object and
 * pushes its values into the controls through SetProperties, while the getter, and every LostFocus
 * of any child control, reads the controls back into one reused EsxSyncProperties through
 * GetProperties. BaseItem must be assigned before Properties or ReadOnly is set, because both
 * setters read m_BaseItem.ItemId for the SyncRun security check. The Sync button can save a new
 * item through the save operator, then asks for confirmation before starting the sync with the
 * values currently shown.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using CommonUIHelper.KeyValue;
using DevComponents.DotNetBar;

using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Interfaces;

using PlugInVMware.DataObjects;
using PlugInVMware.Properties;
using PlugInVMware.Helper;
using CloudAdminCommon.Access;
using CloudAdminCommon.Security;
using CloudAdminCommon;
using CommonHelper;
using CloudAdminCommon.Helper;
using CloudAdminCommon.Dialogs;

namespace PlugInVMware.Controls
{
    /// <summary>
    /// Plugs into the properties dialog through the implemented interfaces: the host sets BaseItem,
    /// CreateItem, SaveOperator, Properties and ReadOnly, and reads Properties back.
    /// </summary>
    public class EsxSyncPropertiesControl : System.Windows.Forms.UserControl, IPropertiesControl, INodeRolePropertiesBaseItemAccess, IPropertiesItemCreate, IPropertiesItemAccessSave
    {
        /// <summary>
        /// Item being edited; its ItemId drives the SyncRun permission check, the sync call and the
        /// command-line dialog.
        /// </summary>
        private IBaseItem m_BaseItem;
        /// <summary>
        /// Once set to true it stays true, since the CreateItem setter ignores false; it disables
        /// the Sync button in SetProperties and forces a save before syncing.
        /// </summary>
        private bool m_CreateItem = false;
        private bool m_ReadOnly = false;
        /// <summary>
        /// Created lazily by GetProperties and then reused, so every read returns the same instance
        /// with its fields overwritten from the controls.
        /// </summary>
        private EsxSyncProperties m_Properties = null;
        /// <summary>
        /// Object handed in through the Properties setter; GetProperties writes into m_Properties,
        /// not into this one.
        /// </summary>
        private EsxSyncProperties m_OrgProperties = null;
        /// <summary>
        /// Stays null unless the host assigns it; buttonXSync_Click refuses to sync a new item
        /// without it.
        /// </summary>
        private ICustomPropertiesDialogSave m_SaveOperator = null;

        #region Dispose control
        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose( bool disposing )
        {
            if ( disposing && (components != null ) )
            {
                components.Dispose();
            }
            base.Dispose( disposing );
        }
        #endregion            

        #region Windows Form Designer generated code
        private System.ComponentModel.IContainer components;
		// NOTE: The following procedure is required by the Windows Form Designer
		// It can be modified using the Windows Form Designer.  
		// Do not modify it using the code editor.
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
        private DevComponents.DotNetBar.LabelX labelXOptions;
        private DevComponents.DotNetBar.LabelX labelXGeneral;
        private System.Windows.Forms.Label labelHost;
        private System.Windows.Forms.Label labelCredentials;
        private System.Windows.Forms.TextBox textBoxEsxHost;
        private System.Windows.Forms.Label labelDeleteObjects;
        private System.Windows.Forms.Label labelCompareField;
        private System.Windows.Forms.CheckBox checkBoxStructure;
        private DevComponents.DotNetBar.ButtonX buttonXSync;
        private DevComponents.DotNetBar.Controls.ComboBoxEx comboBoxExCompare;
        private DevComponents.DotNetBar.Controls.ComboTree comboTreeCredentials;
        private DevComponents.DotNetBar.Controls.ComboBoxEx comboBoxExDeleteObjects;
        /// <summary>
        /// These CheckBoxX fields start hidden and each carries a Tag of the form
        /// MultiEdit:&lt;setting&gt; matching one of the settings rows.
        /// </summary>
        private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX5;
        private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX3;
        private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX2;
        private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX1;
        private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX4;
        private DevComponents.DotNetBar.Controls.ComboBoxEx comboBoxExSyncType;
        private Label labelSyncType;
        private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX6;
        private DevComponents.DotNetBar.ButtonX buttonXCommandLine;
        private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX7;
        private Label labelMapping;
        private DevComponents.DotNetBar.Controls.ComboBoxEx comboBoxExMapping;

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.checkBoxX7 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.comboBoxExSyncType = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.labelSyncType = new System.Windows.Forms.Label();
            this.checkBoxX6 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.checkBoxX5 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.checkBoxX3 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.checkBoxX2 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.checkBoxX1 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.checkBoxX4 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.labelXOptions = new DevComponents.DotNetBar.LabelX();
            this.labelXGeneral = new DevComponents.DotNetBar.LabelX();
            this.labelHost = new System.Windows.Forms.Label();
            this.labelCredentials = new System.Windows.Forms.Label();
            this.textBoxEsxHost = new System.Windows.Forms.TextBox();
            this.labelDeleteObjects = new System.Windows.Forms.Label();
            this.labelCompareField = new System.Windows.Forms.Label();
            this.checkBoxStructure = new System.Windows.Forms.CheckBox();
            this.buttonXSync = new DevComponents.DotNetBar.ButtonX();
            this.comboBoxExCompare = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.comboTreeCredentials = new DevComponents.DotNetBar.Controls.ComboTree();
            this.comboBoxExDeleteObjects = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.buttonXCommandLine = new DevComponents.DotNetBar.ButtonX();
            this.labelMapping = new System.Windows.Forms.Label();
            this.comboBoxExMapping = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.tableLayoutPanel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // tableLayoutPanel1
            // 
            this.tableLayoutPanel1.AutoScroll = true;
            this.tableLayoutPanel1.ColumnCount = 5;
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 25F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX7, 0, 7);
            this.tableLayoutPanel1.Controls.Add(this.comboBoxExSyncType, 2, 4);
            this.tableLayoutPanel1.Controls.Add(this.labelSyncType, 1, 4);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX6, 0, 4);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX5, 0, 8);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX3, 0, 6);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX2, 0, 1);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX1, 0, 5);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX4, 0, 2);
            this.tableLayoutPanel1.Controls.Add(this.labelXOptions, 0, 3);
            this.tableLayoutPanel1.Controls.Add(this.labelXGeneral, 0, 0);
            this.tableLayoutPanel1.Controls.Add(this.labelHost, 1, 1);
            this.tableLayoutPanel1.Controls.Add(this.labelCredentials, 1, 2);
            this.tableLayoutPanel1.Controls.Add(this.textBoxEsxHost, 2, 1);
            this.tableLayoutPanel1.Controls.Add(this.labelDeleteObjects, 1, 5);
            this.tableLayoutPanel1.Controls.Add(this.labelCompareField, 1, 6);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxStructure, 2, 8);
            this.tableLayoutPanel1.Controls.Add(this.buttonXSync, 2, 9);
            this.tableLayoutPanel1.Controls.Add(this.comboBoxExCompare, 2, 6);
            this.tableLayoutPanel1.Controls.Add(this.comboTreeCredentials, 2, 2);
            this.tableLayoutPanel1.Controls.Add(this.comboBoxExDeleteObjects, 2, 5);
            this.tableLayoutPanel1.Controls.Add(this.buttonXCommandLine, 3, 9);
            this.tableLayoutPanel1.Controls.Add(this.labelMapping, 1, 7);
            this.tableLayoutPanel1.Controls.Add(this.comboBoxExMapping, 2, 7);
            this.tableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tableLayoutPanel1.Location = new System.Drawing.Point(0, 0);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            this.tableLayoutPanel1.RowCount = 11;
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tableLayoutPanel1.Size = new System.Drawing.Size(622, 420);
            this.tableLayoutPanel1.TabIndex = 0;
            // 
            // checkBoxX7
            // 
            this.checkBoxX7.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
            this.checkBoxX7.BackgroundStyle.Class = "";
            this.checkBoxX7.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.checkBoxX7.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxX7.Location = new System.Drawing.Point(3, 209);
            this.checkBoxX7.Name = "checkBoxX7";
            this.checkBoxX7.Size = new System.Drawing.Size(19, 21);
            this.checkBoxX7.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.checkBoxX7.TabIndex = 17;
            this.checkBoxX7.Tag = "MultiEdit:VMMapping";
            this.checkBoxX7.Visible = false;
            // 
            // comboBoxExSyncType
            // 
            this.tableLayoutPanel1.SetColumnSpan(this.comboBoxExSyncType, 2);
            this.comboBoxExSyncType.DisplayMember = "Value";
            this.comboBoxExSyncType.Dock = System.Windows.Forms.DockStyle.Fill;
            this.comboBoxExSyncType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.comboBoxExSyncType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxExSyncType.FormattingEnabled = true;
            this.comboBoxExSyncType.ItemHeight = 14;
            this.comboBoxExSyncType.Location = new System.Drawing.Point(148, 127);
            this.comboBoxExSyncType.Name = "comboBoxExSyncType";
            this.comboBoxExSyncType.Size = new System.Drawing.Size(470, 20);
            this.comboBoxExSyncType.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.comboBoxExSyncType.TabIndex = 10;
            this.comboBoxExSyncType.ValueMember = "Key";
            // 
            // labelSyncType
            // 
            this.labelSyncType.AutoSize = true;
            this.labelSyncType.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelSyncType.Location = new System.Drawing.Point(28, 124);
            this.labelSyncType.Name = "labelSyncType";
            this.labelSyncType.Size = new System.Drawing.Size(114, 27);
            this.labelSyncType.TabIndex = 9;
            this.labelSyncType.Text = "Type";
            this.labelSyncType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // checkBoxX6
            // 
            this.checkBoxX6.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
            this.checkBoxX6.BackgroundStyle.Class = "";
            this.checkBoxX6.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.checkBoxX6.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxX6.Location = new System.Drawing.Point(3, 127);
            this.checkBoxX6.Name = "checkBoxX6";
            this.checkBoxX6.Size = new System.Drawing.Size(19, 21);
            this.checkBoxX6.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.checkBoxX6.TabIndex = 8;
            this.checkBoxX6.Tag = "MultiEdit:VMType";
            this.checkBoxX6.Visible = false;
            // 
            // checkBoxX5
            // 
            this.checkBoxX5.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
            this.checkBoxX5.BackgroundStyle.Class = "";
            this.checkBoxX5.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.checkBoxX5.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxX5.Location = new System.Drawing.Point(3, 236);
            this.checkBoxX5.Name = "checkBoxX5";
            this.checkBoxX5.Size = new System.Drawing.Size(19, 21);
            this.checkBoxX5.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.checkBoxX5.TabIndex = 20;
            this.checkBoxX5.Tag = "MultiEdit:VMIncludeFolderStructure";
            this.checkBoxX5.Visible = false;
            // 
            // checkBoxX3
            // 
            this.checkBoxX3.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
            this.checkBoxX3.BackgroundStyle.Class = "";
            this.checkBoxX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.checkBoxX3.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxX3.Location = new System.Drawing.Point(3, 181);
            this.checkBoxX3.Name = "checkBoxX3";
            this.checkBoxX3.Size = new System.Drawing.Size(19, 22);
            this.checkBoxX3.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.checkBoxX3.TabIndex = 14;
            this.checkBoxX3.Tag = "MultiEdit:VMCompareField";
            this.checkBoxX3.Visible = false;
            // 
            // checkBoxX2
            // 
            this.checkBoxX2.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
            this.checkBoxX2.BackgroundStyle.Class = "";
            this.checkBoxX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.checkBoxX2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxX2.Location = new System.Drawing.Point(3, 38);
            this.checkBoxX2.Name = "checkBoxX2";
            this.checkBoxX2.Size = new System.Drawing.Size(19, 21);
            this.checkBoxX2.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.checkBoxX2.TabIndex = 1;
            this.checkBoxX2.Tag = "MultiEdit:VMEsxHost";
            this.checkBoxX2.Visible = false;
            // 
            // checkBoxX1
            // 
            this.checkBoxX1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
            this.checkBoxX1.BackgroundStyle.Class = "";
            this.checkBoxX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.checkBoxX1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxX1.Location = new System.Drawing.Point(3, 154);
            this.checkBoxX1.Name = "checkBoxX1";
            this.checkBoxX1.Size = new System.Drawing.Size(19, 21);
            this.checkBoxX1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.checkBoxX1.TabIndex = 11;
            this.checkBoxX1.Tag = "MultiEdit:VMDeleteObjects";
            this.checkBoxX1.Visible = false;
            // 
            // checkBoxX4
            // 
            this.checkBoxX4.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
            this.checkBoxX4.BackgroundStyle.Class = "";
            this.checkBoxX4.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.checkBoxX4.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxX4.Location = new System.Drawing.Point(3, 65);
            this.checkBoxX4.Name = "checkBoxX4";
            this.checkBoxX4.Size = new System.Drawing.Size(19, 21);
            this.checkBoxX4.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.checkBoxX4.TabIndex = 4;
            this.checkBoxX4.Tag = "MultiEdit:VMCredentials";
            this.checkBoxX4.Visible = false;
            // 
            // labelXOptions
            // 
            this.labelXOptions.BackgroundStyle.Class = "";
            this.labelXOptions.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.tableLayoutPanel1.SetColumnSpan(this.labelXOptions, 4);
            this.labelXOptions.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelXOptions.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelXOptions.Location = new System.Drawing.Point(3, 92);
            this.labelXOptions.Name = "labelXOptions";
            this.labelXOptions.Size = new System.Drawing.Size(615, 29);
            this.labelXOptions.TabIndex = 7;
            this.labelXOptions.Text = "Options";
            // 
            // labelXGeneral
            // 
            this.labelXGeneral.BackgroundStyle.Class = "";
            this.labelXGeneral.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.tableLayoutPanel1.SetColumnSpan(this.labelXGeneral, 4);
            this.labelXGeneral.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelXGeneral.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelXGeneral.Location = new System.Drawing.Point(3, 3);
            this.labelXGeneral.Name = "labelXGeneral";
            this.labelXGeneral.Size = new System.Drawing.Size(615, 29);
            this.labelXGeneral.TabIndex = 0;
            this.labelXGeneral.Text = "General";
            // 
            // labelHost
            // 
            this.labelHost.AutoSize = true;
            this.labelHost.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelHost.Location = new System.Drawing.Point(28, 35);
            this.labelHost.Name = "labelHost";
            this.labelHost.Size = new System.Drawing.Size(114, 27);
            this.labelHost.TabIndex = 2;
            this.labelHost.Text = "ESX-Host";
            this.labelHost.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // labelCredentials
            // 
            this.labelCredentials.AutoSize = true;
            this.labelCredentials.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelCredentials.Location = new System.Drawing.Point(28, 62);
            this.labelCredentials.Name = "labelCredentials";
            this.labelCredentials.Size = new System.Drawing.Size(114, 27);
            this.labelCredentials.TabIndex = 5;
            this.labelCredentials.Text = "Credentials";
            this.labelCredentials.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // textBoxEsxHost
            // 
            this.tableLayoutPanel1.SetColumnSpan(this.textBoxEsxHost, 2);
            this.textBoxEsxHost.Dock = System.Windows.Forms.DockStyle.Fill;
            this.textBoxEsxHost.Location = new System.Drawing.Point(148, 38);
            this.textBoxEsxHost.Name = "textBoxEsxHost";
            this.textBoxEsxHost.Size = new System.Drawing.Size(470, 20);
            this.textBoxEsxHost.TabIndex = 3;
            // 
            // labelDeleteObjects
            // 
            this.labelDeleteObjects.AutoSize = true;
            this.labelDeleteObjects.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelDeleteObjects.Location = new System.Drawing.Point(28, 151);
            this.labelDeleteObjects.Name = "labelDeleteObjects";
            this.labelDeleteObjects.Size = new System.Drawing.Size(114, 27);
            this.labelDeleteObjects.TabIndex = 12;
            this.labelDeleteObjects.Text = "Delete objects";
            this.labelDeleteObjects.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // labelCompareField
            // 
            this.labelCompareField.AutoSize = true;
            this.labelCompareField.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelCompareField.Location = new System.Drawing.Point(28, 178);
            this.labelCompareField.Name = "labelCompareField";
            this.labelCompareField.Size = new System.Drawing.Size(114, 28);
            this.labelCompareField.TabIndex = 15;
            this.labelCompareField.Text = "Compare Field";
            this.labelCompareField.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.labelCompareField.Visible = false;
            // 
            // checkBoxStructure
            // 
            this.checkBoxStructure.AutoSize = true;
            this.tableLayoutPanel1.SetColumnSpan(this.checkBoxStructure, 2);
            this.checkBoxStructure.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxStructure.Location = new System.Drawing.Point(148, 236);
            this.checkBoxStructure.Name = "checkBoxStructure";
            this.checkBoxStructure.Size = new System.Drawing.Size(470, 21);
            this.checkBoxStructure.TabIndex = 21;
            this.checkBoxStructure.Text = "Include folder structure";
            this.checkBoxStructure.UseVisualStyleBackColor = true;
            this.checkBoxStructure.Visible = false;
            // 
            // buttonXSync
            // 
            this.buttonXSync.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonXSync.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.buttonXSync.Location = new System.Drawing.Point(148, 263);
            this.buttonXSync.Name = "buttonXSync";
            this.buttonXSync.Size = new System.Drawing.Size(120, 21);
            this.buttonXSync.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.buttonXSync.TabIndex = 22;
            this.buttonXSync.Text = "Sync";
            this.buttonXSync.Click += new System.EventHandler(this.buttonXSync_Click);
            // 
            // comboBoxExCompare
            // 
            this.tableLayoutPanel1.SetColumnSpan(this.comboBoxExCompare, 2);
            this.comboBoxExCompare.DisplayMember = "Value";
            this.comboBoxExCompare.Dock = System.Windows.Forms.DockStyle.Fill;
            this.comboBoxExCompare.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.comboBoxExCompare.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxExCompare.FormattingEnabled = true;
            this.comboBoxExCompare.ItemHeight = 16;
            this.comboBoxExCompare.Location = new System.Drawing.Point(148, 181);
            this.comboBoxExCompare.Name = "comboBoxExCompare";
            this.comboBoxExCompare.Size = new System.Drawing.Size(470, 22);
            this.comboBoxExCompare.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.comboBoxExCompare.TabIndex = 16;
            this.comboBoxExCompare.ValueMember = "Key";
            this.comboBoxExCompare.Visible = false;
            // 
            // comboTreeCredentials
            // 
            this.comboTreeCredentials.BackColor = System.Drawing.SystemColors.Window;
            this.comboTreeCredentials.BackgroundStyle.Class = "TextBoxBorder";
            this.comboTreeCredentials.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.comboTreeCredentials.ButtonDropDown.Visible = true;
            this.tableLayoutPanel1.SetColumnSpan(this.comboTreeCredentials, 2);
            this.comboTreeCredentials.Dock = System.Windows.Forms.DockStyle.Fill;
            this.comboTreeCredentials.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F";
            this.comboTreeCredentials.Location = new System.Drawing.Point(148, 65);
            this.comboTreeCredentials.Name = "comboTreeCredentials";
            this.comboTreeCredentials.Size = new System.Drawing.Size(470, 21);
            this.comboTreeCredentials.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.comboTreeCredentials.TabIndex = 6;
            // 
            // comboBoxExDeleteObjects
            // 
            this.tableLayoutPanel1.SetColumnSpan(this.comboBoxExDeleteObjects, 2);
            this.comboBoxExDeleteObjects.DisplayMember = "Value";
            this.comboBoxExDeleteObjects.Dock = System.Windows.Forms.DockStyle.Fill;
            this.comboBoxExDeleteObjects.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.comboBoxExDeleteObjects.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxExDeleteObjects.FormattingEnabled = true;
            this.comboBoxExDeleteObjects.ItemHeight = 14;
            this.comboBoxExDeleteObjects.Location = new System.Drawing.Point(148, 154);
            this.comboBoxExDeleteObjects.Name = "comboBoxExDeleteObjects";
            this.comboBoxExDeleteObjects.Size = new System.Drawing.Size(470, 20);
            this.comboBoxExDeleteObjects.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.comboBoxExDeleteObjects.TabIndex = 13;
            this.comboBoxExDeleteObjects.ValueMember = "Key";
            // 
            // buttonXCommandLine
            // 
            this.buttonXCommandLine.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonXCommandLine.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.buttonXCommandLine.Dock = System.Windows.Forms.DockStyle.Right;
            this.buttonXCommandLine.Location = new System.Drawing.Point(498, 263);
            this.buttonXCommandLine.Name = "buttonXCommandLine";
            this.buttonXCommandLine.Size = new System.Drawing.Size(120, 21);
            this.buttonXCommandLine.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.buttonXCommandLine.TabIndex = 23;
            this.buttonXCommandLine.Text = "Command line";
            this.buttonXCommandLine.Click += new System.EventHandler(this.buttonXCommandLine_Click);
            // 
            // labelMapping
            // 
            this.labelMapping.AutoSize = true;
            this.labelMapping.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelMapping.Location = new System.Drawing.Point(28, 206);
            this.labelMapping.Name = "labelMapping";
            this.labelMapping.Size = new System.Drawing.Size(114, 27);
            this.labelMapping.TabIndex = 18;
            this.labelMapping.Text = "Mapping";
            this.labelMapping.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // comboBoxExMapping
            // 
            this.tableLayoutPanel1.SetColumnSpan(this.comboBoxExMapping, 2);
            this.comboBoxExMapping.DisplayMember = "Value";
            this.comboBoxExMapping.Dock = System.Windows.Forms.DockStyle.Fill;
            this.comboBoxExMapping.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.comboBoxExMapping.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxExMapping.FormattingEnabled = true;
            this.comboBoxExMapping.ItemHeight = 14;
            this.comboBoxExMapping.Location = new System.Drawing.Point(148, 209);
            this.comboBoxExMapping.Name = "comboBoxExMapping";
            this.comboBoxExMapping.Size = new System.Drawing.Size(470, 20);
            this.comboBoxExMapping.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.comboBoxExMapping.TabIndex = 19;
            this.comboBoxExMapping.ValueMember = "Key";
            // 
            // EsxSyncPropertiesControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tableLayoutPanel1);
            this.Name = "EsxSyncPropertiesControl";
            this.Size = new System.Drawing.Size(622, 420);
            this.tableLayoutPanel1.ResumeLayout(false);
            this.tableLayoutPanel1.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        #region IPropertiesControl Members

        /// <summary>
        /// Must be set before Properties or ReadOnly, whose setters dereference m_BaseItem.
        /// </summary>
        public IBaseItem BaseItem
        {
            get { return m_BaseItem; }
            set { m_BaseItem = value; }
        }

        /// <summary>
        /// Order matters: controls must exist before LocalizeControls fills the combos, and
        /// handlers are attached only after every control is created.
        /// </summary>
        public EsxSyncPropertiesControl()
        {
            InitializeComponent();

            LocalizeControls();

            RegisterFocusLostHandlers(this.Controls);
        }

        /// <summary>
        /// Recurses first into each control's children, so nested controls such as those inside the
        /// table layout panel also get the handler.
        /// </summary>
        private void RegisterFocusLostHandlers(ControlCollection controls)
        {
            foreach (Control c in controls)
            {
                RegisterFocusLostHandlers(c.Controls);

                // Any control losing focus re-reads all values, keeping m_Properties in step with
                // what the user edits.
                c.LostFocus += new EventHandler(ValueChanged);
            }
        }

        private void ValueChanged(object sender, EventArgs e)
        {
            GetProperties();
        }

        /// <summary>
        /// Besides setting localized captions, it fills the combos with KeyValueIntString items
        /// whose Key is the enum value as int and whose Value is display text, matching the
        /// ValueMember and DisplayMember set in the designer.
        /// </summary>
        private void LocalizeControls()
        {
            labelHost.Text = Resources.Properties_EsxHost;
            labelCredentials.Text = Resources.Properties_Credentials;
            labelDeleteObjects.Text = CloudAdminResources.Resources.Sync_DeleteOptions;
            labelCompareField.Text = Resources.Properties_CompareField;
            buttonXSync.Text = CloudAdminResources.Resources.Sync_SynchNow;
            checkBoxStructure.Text = CloudAdminResources.Resources.Sync_SynchSubFolders;
            labelXGeneral.Text = Resources.Properties_General;
            labelXOptions.Text = Resources.Properties_Options;
            labelSyncType.Text = Resources.Properties_SyncType;
            buttonXCommandLine.Text = CloudAdminResources.Resources.Button_CommandLineSync;
            labelMapping.Text = Resources.Properties_Mapping;

            comboBoxExDeleteObjects.Items.Add(new KeyValueIntString((int)SyncOptions.SyncDeleteOptions.Delete, CloudAdminResources.Resources.Sync_DeleteOptionDelete));
            comboBoxExDeleteObjects.Items.Add(new KeyValueIntString((int)SyncOptions.SyncDeleteOptions.ShowDeleteIcon, CloudAdminResources.Resources.Sync_DeleteOptionShowDeleteIcon));
            comboBoxExDeleteObjects.Items.Add(new KeyValueIntString((int)SyncOptions.SyncDeleteOptions.Ignore, CloudAdminResources.Resources.Sync_DeleteOptionIgnore));

            comboBoxExSyncType.Items.Add(new KeyValueIntString((int)SyncType.HostAndClusters, Resources.SyncType_HostAndClusters));
            comboBoxExSyncType.Items.Add(new KeyValueIntString((int)SyncType.VMsAndTemplates, Resources.SyncType_VMsAndTemplates));

            comboBoxExMapping.Items.Add(new KeyValueIntString((int)SyncMapping.NameName, Resources.SyncMapping_NameName));
            comboBoxExMapping.Items.Add(new KeyValueIntString((int)SyncMapping.NameIPv4, Resources.SyncMapping_IPv4Name));
        }

        /// <summary>
        /// Rebuilds the settings from the current control state on each call; the fields are
        /// reassigned in full rather than merged with m_OrgProperties.
        /// </summary>
        private EsxSyncProperties GetProperties()
        {
            if (m_Properties == null)
                m_Properties = new EsxSyncProperties();

            m_Properties.EsxHost = textBoxEsxHost.Text;
            // Without a selected credential node CredId keeps its current value; a selected node's
            // Tag must hold a Guid, and each combo below needs a selected KeyValueIntString;
            // otherwise these casts throw.
            if (comboTreeCredentials.SelectedNode != null)
                m_Properties.CredId = (Guid)comboTreeCredentials.SelectedNode.Tag;
            m_Properties.DeleteOption = (SyncOptions.SyncDeleteOptions)((KeyValueIntString)comboBoxExDeleteObjects.SelectedItem).Key;
            m_Properties.SyncType = (SyncType)((KeyValueIntString)comboBoxExSyncType.SelectedItem).Key;
            m_Properties.Mapping = (SyncMapping)((KeyValueIntString)comboBoxExMapping.SelectedItem).Key;

            return m_Properties;
        }

        /// <summary>
        /// Assumes the combos were filled by LocalizeControls so that the helper can find the item
        /// whose Key equals each enum value.
        /// </summary>
        private void SetProperties(EsxSyncProperties props)
        {
            textBoxEsxHost.Text = props.EsxHost;
            KeyValueComboHelper.SetComboIndexKeyString(comboBoxExDeleteObjects, (int)props.DeleteOption);
            KeyValueComboHelper.SetComboIndexKeyString(comboBoxExSyncType, (int)props.SyncType);
            KeyValueComboHelper.SetComboIndexKeyString(comboBoxExMapping, (int)props.Mapping);

            // The credential tree is refilled on every call before props.CredId is selected in it.
            ComboTreeHelper.FillWithCredentials(comboTreeCredentials);
            ComboTreeHelper.SetItem(comboTreeCredentials, props.CredId);

            // Sync is enabled only when the item allows SyncRun and is not being created; the
            // ReadOnly setter recomputes this from the read-only flag instead, so whichever setter
            // runs last decides.
            buttonXSync.Enabled = DataAccessor.SecurityItemIsAllowedForIdent(m_BaseItem.ItemId, SecurityIdents.SyncRun) && !m_CreateItem;
        }

        #endregion

        #region IPropertiesControl Members

        /// <summary>
        /// Reading refreshes from the controls and returns m_Properties; writing anything that is
        /// not an EsxSyncProperties, including null, loads a default EsxSyncProperties instead.
        /// </summary>
        public object Properties
        {
            get
            {
                GetProperties();
                return m_Properties;
            }
            set
            {
                if (value != null && value is EsxSyncProperties)
                    m_OrgProperties = (EsxSyncProperties)value;
                else
                    m_OrgProperties = new EsxSyncProperties();

                SetProperties(m_OrgProperties);
            }
        }

        #endregion

        #region IPropertiesControl Members

        /// <summary>
        /// Write-only; textBoxEsxHost is made read-only rather than disabled, while the combos and
        /// labels are disabled; checkBoxStructure and the command-line button are left unchanged.
        /// </summary>
        public bool ReadOnly
        {
            set
            {
                m_ReadOnly = value;
                comboBoxExCompare.Enabled = !m_ReadOnly;
                comboTreeCredentials.Enabled = !m_ReadOnly;
                labelHost.Enabled = !m_ReadOnly;
                labelCredentials.Enabled = !m_ReadOnly;
                labelDeleteObjects.Enabled = !m_ReadOnly;
                labelSyncType.Enabled = !m_ReadOnly;
                comboBoxExSyncType.Enabled = !m_ReadOnly;
                labelCompareField.Enabled = !m_ReadOnly;
                textBoxEsxHost.ReadOnly = m_ReadOnly;
                comboBoxExDeleteObjects.Enabled = !m_ReadOnly;
                buttonXSync.Enabled = DataAccessor.SecurityItemIsAllowedForIdent(m_BaseItem.ItemId, SecurityIdents.SyncRun) && !m_ReadOnly;

                labelMapping.Enabled = !m_ReadOnly;
                comboBoxExMapping.Enabled = !m_ReadOnly;
            }
        }

        #endregion

        /// <summary>
        /// Values are captured before any save or prompt, so the sync runs with what the controls
        /// showed at the moment of the click.
        /// </summary>
        private void buttonXSync_Click(object sender, EventArgs e)
        {
            EsxSyncProperties props = GetProperties();

            // A new item must be stored first; a missing save operator or a failed save shows an
            // error and stops without prompting.
            if (m_CreateItem)
            {
                if (m_SaveOperator == null)
                {
                    TaskDialog.Show(this, new TaskDialogInfo("JALVOTRO-RemoteDesktop 2015", eTaskDialogIcon.Stop, Resources.Sync_SaveFailedTitle, Resources.Sync_SaveFailedDetails, eTaskDialogButton.Ok));
                    return;
                }

                if (!m_SaveOperator.Save(false, false))
                {
                    TaskDialog.Show(this, new TaskDialogInfo("JALVOTRO-RemoteDesktop 2015", eTaskDialogIcon.Stop, Resources.Sync_SaveFailedTitle, Resources.Sync_SaveFailedDetails, eTaskDialogButton.Ok));
                    return;
                }
            }

            // The sync starts only if the user answers Yes; No or closing the dialog returns.
            if (TaskDialog.Show(this, new TaskDialogInfo("JALVOTRO-RemoteDesktop 2015", eTaskDialogIcon.Stop, Resources.RunSyncTitle, Resources.RunSyncAreYouSure, eTaskDialogButton.Yes | eTaskDialogButton.No)) != eTaskDialogResult.Yes)
                return;

            SyncHelper.StartSyncVMware(this, m_BaseItem, props, false);
        }


        #region IPropertiesItemCreate Members

        /// <summary>
        /// Only true has an effect, disabling Sync immediately; assigning false leaves the earlier
        /// state untouched.
        /// </summary>
        public bool CreateItem
        {
            set
            {
                if (value)
                {
                    m_CreateItem = value;
                    buttonXSync.Enabled = false;
                }
            }
        }

        #endregion

        #region IPropertiesItemAccessSave Members

        public ICustomPropertiesDialogSave SaveOperator
        {
            set { m_SaveOperator = value; }
        }

        #endregion

        /// <summary>
        /// Opens a modal dialog built from the fixed type string "VM" and the item's id; it does
        /// not read the values currently in the controls.
        /// </summary>
        private void buttonXCommandLine_Click(object sender, EventArgs e)
        {
            SyncCommandLineInfo syncCommandLine = new SyncCommandLineInfo("VM", m_BaseItem.ItemId);
            syncCommandLine.ShowDialog();
        }
    }
}
