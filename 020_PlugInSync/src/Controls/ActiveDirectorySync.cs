using System;
using System.Windows.Forms;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Helper;
using CloudAdminCommon.Interfaces;
using DevComponents.DotNetBar;
using DevComponents.DotNetBar.Controls;
using PlugInSync.DataObjects;

namespace PlugInSync.Controls
{
    /// <summary>
    /// Property page of a folder synced from Active Directory: the OU to read, OUs to leave out (one
    /// a line), the credentials, how names are mapped and compared, what happens to items no longer
    /// found, subfolders and flat sync; "Sync now" and the command line, as on the CSV page.
    /// </summary>
    public class ActiveDirectorySync : UserControl, IPropertiesControl, INodeRolePropertiesBaseItemAccess, IPropertiesItemCreate, IPropertiesItemAccessSave
    {
        private IBaseItem m_BaseItem;
        private bool m_ReadOnly;
        private bool m_CreateItem;
        private ActiveDirectoryProperties m_Properties;
        private ActiveDirectoryProperties m_OrgProperties = new ActiveDirectoryProperties();
        private ICustomPropertiesDialogSave m_SaveOperator;

        private TableLayoutPanel tableLayoutPanel1;
        private LabelX labelXSource, labelXOptions;
        private Label labelOU, labelExcludes, labelCredentials, labelMapping, labelCompareField, labelDeleteObjects;
        private TextBox textBoxOU, textBoxExcludes;
        private ComboTree comboTreeCredentials;
        private ComboBoxEx comboBoxExMapping, comboBoxExCompare, comboBoxExDeleteObjects;
        private CheckBox checkBoxIncludeSubfolders, checkBoxFlatSync;
        private ButtonX buttonXSync, buttonXCommandLine;

        public ActiveDirectorySync()
        {
            InitializeComponent();
            LocalizeControls();
            ComboTreeHelper.FillWithCredentials(comboTreeCredentials);
            RegisterFocusLostHandlers(Controls);
        }

        private void RegisterFocusLostHandlers(Control.ControlCollection controls)
        {
            foreach (Control c in controls)
            {
                RegisterFocusLostHandlers(c.Controls);
                c.LostFocus += ValueChanged;
            }
        }

        private void ValueChanged(object sender, EventArgs e)
        {
            GetProperties();
        }

        private void InitializeComponent()
        {
            tableLayoutPanel1 = new TableLayoutPanel { Dock = DockStyle.Fill, ColumnCount = 3, AutoScroll = true };
            tableLayoutPanel1.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 25F));
            tableLayoutPanel1.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 150F));
            tableLayoutPanel1.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100F));
            labelXSource = Caption();
            labelXOptions = Caption();
            labelOU = Text1(); labelExcludes = Text1(); labelCredentials = Text1();
            labelMapping = Text1(); labelCompareField = Text1(); labelDeleteObjects = Text1();
            textBoxOU = new TextBox { Dock = DockStyle.Fill, Name = "textBoxOU" };
            textBoxExcludes = new TextBox { Dock = DockStyle.Fill, Multiline = true, ScrollBars = ScrollBars.Vertical, Height = 60, Name = "textBoxExcludes" };
            comboTreeCredentials = new ComboTree { Dock = DockStyle.Fill, Name = "comboTreeCredentials" };
            comboBoxExMapping = List("comboBoxExMapping");
            comboBoxExCompare = List("comboBoxExCompare");
            comboBoxExDeleteObjects = List("comboBoxExDeleteObjects");
            checkBoxIncludeSubfolders = new CheckBox { Dock = DockStyle.Fill, Name = "checkBoxIncludeSubfolders" };
            checkBoxFlatSync = new CheckBox { Dock = DockStyle.Fill, Name = "checkBoxFlatSync" };
            buttonXSync = new ButtonX { ColorTable = eButtonColor.OrangeWithBackground, Width = 140, Name = "buttonXSync" };
            buttonXCommandLine = new ButtonX { ColorTable = eButtonColor.OrangeWithBackground, Width = 140, Name = "buttonXCommandLine" };
            buttonXSync.Click += buttonXSync_Click;
            buttonXCommandLine.Click += buttonXCommandLine_Click;

            Row(labelXSource, null, 35F);
            Row(labelOU, textBoxOU, 27F);
            Row(labelExcludes, textBoxExcludes, 66F);
            Row(labelCredentials, comboTreeCredentials, 27F);
            Row(labelXOptions, null, 35F);
            Row(labelMapping, comboBoxExMapping, 27F);
            Row(labelCompareField, comboBoxExCompare, 27F);
            Row(labelDeleteObjects, comboBoxExDeleteObjects, 27F);
            Row(checkBoxIncludeSubfolders, null, 27F);
            Row(checkBoxFlatSync, null, 27F);
            FlowLayoutPanel buttons = new FlowLayoutPanel { Dock = DockStyle.Fill };
            buttons.Controls.AddRange(new Control[] { buttonXSync, buttonXCommandLine });
            Row(buttons, null, 35F);

            AutoScaleMode = AutoScaleMode.Font;
            Controls.Add(tableLayoutPanel1);
            Name = "ActiveDirectorySync";
            Size = new System.Drawing.Size(614, 480);
        }

        private static LabelX Caption()
        {
            LabelX label = new LabelX { Dock = DockStyle.Fill, Font = new System.Drawing.Font("Tahoma", 9.75F) };
            label.BackgroundStyle.CornerType = eCornerType.Square;
            return label;
        }

        private static Label Text1()
        {
            return new Label { Dock = DockStyle.Fill, TextAlign = System.Drawing.ContentAlignment.MiddleLeft };
        }

        private static ComboBoxEx List(string name)
        {
            return new ComboBoxEx { Dock = DockStyle.Fill, DropDownStyle = ComboBoxStyle.DropDownList, Name = name };
        }

        /// <summary>A caption spans the page; a label and its field take the second and third column.</summary>
        private void Row(Control label, Control field, float height)
        {
            int row = tableLayoutPanel1.RowCount++;
            tableLayoutPanel1.RowStyles.Add(new RowStyle(SizeType.Absolute, height));
            bool caption = label is LabelX || label is FlowLayoutPanel;
            tableLayoutPanel1.Controls.Add(label, caption ? 0 : 1, row);
            tableLayoutPanel1.SetColumnSpan(label, caption ? 3 : field == null ? 2 : 1);
            if (field != null)
                tableLayoutPanel1.Controls.Add(field, 2, row);
        }

        private void LocalizeControls()
        {
            labelXSource.Text = global::PlugInSync.Properties.Resources.Properties_Source;
            labelXOptions.Text = global::PlugInSync.Properties.Resources.Properties_SynchOptions;
            labelOU.Text = global::PlugInSync.Properties.Resources.Properties_OU;
            labelExcludes.Text = global::PlugInSync.Properties.Resources.Properties_OUExcludes;
            labelCredentials.Text = global::PlugInSync.Properties.Resources.Properties_Credentials;
            labelMapping.Text = global::PlugInSync.Properties.Resources.Properties_SyncMapping;
            labelCompareField.Text = global::PlugInSync.Properties.Resources.Properties_SynchField;
            labelDeleteObjects.Text = CloudAdminResources.Resources.Sync_DeleteOptions;
            checkBoxIncludeSubfolders.Text = global::PlugInSync.Properties.Resources.Properties_IncludeSubfolders;
            checkBoxFlatSync.Text = global::PlugInSync.Properties.Resources.Properties_FlatSync;
            buttonXSync.Text = CloudAdminResources.Resources.Sync_SynchNow;
            buttonXCommandLine.Text = CloudAdminResources.Resources.Button_CommandLineSync;

            // the orders match the enums, since the selected index is cast to them
            comboBoxExMapping.Items.Add(global::PlugInSync.Properties.Resources.Properties_SyncMapping_NameName);
            comboBoxExMapping.Items.Add(global::PlugInSync.Properties.Resources.Properties_SyncMapping_NameFQDN);
            comboBoxExMapping.Items.Add(global::PlugInSync.Properties.Resources.Properties_SyncMapping_FQDNFQDN);
            comboBoxExCompare.Items.Add(ActiveDirectoryProperties.SyncField.objectSid);
            comboBoxExCompare.Items.Add(ActiveDirectoryProperties.SyncField.Name);
            comboBoxExDeleteObjects.Items.Add(CloudAdminResources.Resources.Sync_DeleteOptionDelete);
            comboBoxExDeleteObjects.Items.Add(CloudAdminResources.Resources.Sync_DeleteOptionShowDeleteIcon);
            comboBoxExDeleteObjects.Items.Add(CloudAdminResources.Resources.Sync_DeleteOptionIgnore);
        }

        /// <summary>
        /// Reads the controls into a copy of the shown properties, so the settings the page has no
        /// field for (import only, deactivated objects) are kept.
        /// </summary>
        private ActiveDirectoryProperties GetProperties()
        {
            if (m_Properties == null)
                m_Properties = (ActiveDirectoryProperties)m_OrgProperties.Clone();
            m_Properties.OU = textBoxOU.Text.Trim();
            m_Properties.ExcludeOU = string.Join("||", textBoxExcludes.Lines);
            m_Properties.CredentialsId = comboTreeCredentials.SelectedNode != null ? (Guid)comboTreeCredentials.SelectedNode.Tag : Guid.Empty;
            m_Properties.NameMapping = (ActiveDirectoryProperties.SyncNameMapping)Math.Max(0, comboBoxExMapping.SelectedIndex);
            m_Properties.CompareField = (ActiveDirectoryProperties.SyncField)Math.Max(0, comboBoxExCompare.SelectedIndex);
            m_Properties.DeleteOption = (SyncOptions.SyncDeleteOptions)Math.Max(0, comboBoxExDeleteObjects.SelectedIndex);
            m_Properties.IncludeStructure = checkBoxIncludeSubfolders.Checked;
            m_Properties.FlatSync = checkBoxFlatSync.Checked;
            return m_Properties;
        }

        private void SetProperties(ActiveDirectoryProperties props)
        {
            textBoxOU.Text = props.OU;
            textBoxExcludes.Lines = props.ExcludeOU.Split(new[] { "||" }, StringSplitOptions.RemoveEmptyEntries);
            ComboTreeHelper.SetItem(comboTreeCredentials, props.CredentialsId);
            comboBoxExMapping.SelectedIndex = (int)props.NameMapping;
            comboBoxExCompare.SelectedIndex = (int)props.CompareField;
            comboBoxExDeleteObjects.SelectedIndex = (int)props.DeleteOption;
            checkBoxIncludeSubfolders.Checked = props.IncludeStructure;
            checkBoxFlatSync.Checked = props.FlatSync;
            m_Properties = null;
            CustomizeControls();
        }

        public object Properties
        {
            get { return GetProperties(); }
            set
            {
                m_OrgProperties = value as ActiveDirectoryProperties ?? new ActiveDirectoryProperties();
                SetProperties(m_OrgProperties);
            }
        }

        public bool ReadOnly
        {
            set
            {
                m_ReadOnly = value;
                CustomizeControls();
            }
        }

        public IBaseItem BaseItem
        {
            get { return m_BaseItem; }
            set { m_BaseItem = value; }
        }

        public bool CreateItem
        {
            set
            {
                m_CreateItem = value;
                CustomizeControls();
            }
        }

        public ICustomPropertiesDialogSave SaveOperator
        {
            set { m_SaveOperator = value; }
        }

        private void CustomizeControls()
        {
            foreach (Control c in new Control[] { textBoxOU, textBoxExcludes, comboTreeCredentials, comboBoxExMapping, comboBoxExCompare, comboBoxExDeleteObjects, checkBoxIncludeSubfolders, checkBoxFlatSync })
                c.Enabled = !m_ReadOnly;
            buttonXSync.Enabled = m_BaseItem != null && !m_ReadOnly && CloudAdminCommon.Access.DataAccessor.SecurityItemIsAllowedForIdent(m_BaseItem.ItemId,
                CloudAdminCommon.Security.SecurityIdents.SyncRun);
        }

        private void buttonXSync_Click(object sender, EventArgs e)
        {
            if (CloudAdminCommon.Access.ConfigDataAccessor.License.ProdLicType == CommonHelper.License.ProductType.RemoteDeluxeFreeware)
            {
                TaskDialog.Show(this, new TaskDialogInfo(CloudAdminCommon.Access.ProgramName.Fullname, eTaskDialogIcon.Information,
                    CloudAdminResources.Resources.Information, CloudAdminResources.Resources.Sync_Freeware_NotAllowed, eTaskDialogButton.Ok));
                return;
            }
            if (TaskDialog.Show(this, new TaskDialogInfo(CloudAdminCommon.Access.ProgramName.Fullname, eTaskDialogIcon.Exclamation,
                global::PlugInSync.Properties.Resources.RunSyncTitle, global::PlugInSync.Properties.Resources.RunSyncAreYouSure, eTaskDialogButton.Yes | eTaskDialogButton.No)) != eTaskDialogResult.Yes)
                return;
            if (m_CreateItem && (m_SaveOperator == null || m_SaveOperator.Save(false, false) == false))
            {
                TaskDialog.Show(this, new TaskDialogInfo(CloudAdminCommon.Access.ProgramName.Fullname, eTaskDialogIcon.Exclamation,
                    global::PlugInSync.Properties.Resources.Sync_SaveFailedTitle, global::PlugInSync.Properties.Resources.Sync_SaveFailedDetails, eTaskDialogButton.Ok));
                return;
            }
            Helper.SyncHelper.SyncAD(this, m_BaseItem.ItemId, GetProperties());
        }

        private void buttonXCommandLine_Click(object sender, EventArgs e)
        {
            new CloudAdminCommon.Dialogs.SyncCommandLineInfo("AD", m_BaseItem.ItemId).ShowDialog();
        }
    }
}
