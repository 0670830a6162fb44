using System;
using System.Collections.Generic;
using System.Windows.Forms;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Helper;
using CommonUIHelper.KeyValue;
using DevComponents.DotNetBar.Controls;
using PlugInRDP.DataObjects;
using PlugInRDP.Properties;

namespace PlugInRDP.Controls
{
    /// <summary>
    /// Page for the Remote Desktop Gateway a connection goes through (RDPGatewayProperties).
    /// </summary>
    public class RDGatewayPropertiesControl : UserControl, IPropertiesControl, IPropertiesControlMultiEditCustomizeProperties
    {
        private RDPGatewayProperties m_Properties;
        private bool m_ReadOnly;
        private TableLayoutPanel tableLayoutPanel1;
        private DevComponents.DotNetBar.LabelX labelXGateway;
        private RadioButton radioButtonAutoDetect;
        private RadioButton radioButtonUseThese;
        private RadioButton radioButtonDoNotUse;
        private Label labelServername;
        private TextBox textBoxServername;
        private Label labelLogonMethod;
        private ComboBoxEx comboBoxExLogonMethod;
        private CheckBox checkBoxBypass;
        private CheckBox checkBoxUseConnectionCredentials;
        private Label labelCredentials;
        private DevComponents.DotNetBar.Controls.ComboTree comboTreeCredentials;
        private CheckBoxX[] multiEditCheckBoxes;

        public RDGatewayPropertiesControl()
        {
            InitializeComponent();
            LocalizeControls();
            RegisterFocusLostHandlers(this.Controls);
        }

        private void RegisterFocusLostHandlers(Control.ControlCollection controls)
        {
            foreach (Control control in controls)
            {
                RegisterFocusLostHandlers(control.Controls);
                control.LostFocus += ValueChanged;
            }
        }

        private void ValueChanged(object sender, EventArgs e)
        {
            GetProperties();
        }

        private void LocalizeControls()
        {
            labelXGateway.Text = Resources.Properties_RDG_Caption;
            radioButtonAutoDetect.Text = Resources.Properties_RDG_AutoDetect;
            radioButtonUseThese.Text = Resources.Properties_RDG_UseThese;
            radioButtonDoNotUse.Text = Resources.Properties_RDG_DoNotUse;
            labelServername.Text = Resources.Properties_RDG_Servername;
            labelLogonMethod.Text = Resources.Properties_RDG_LogonMethod;
            checkBoxBypass.Text = Resources.Properties_RDG_ByPassLocalAddresses;
            checkBoxUseConnectionCredentials.Text = Resources.Properties_RDG_UseConnectionCredentials;
            labelCredentials.Text = Resources.Properties_RDG_Credentials;

            // The keys are the values of RDGatewayLogonTypes, which are not contiguous.
            comboBoxExLogonMethod.Items.Clear();
            comboBoxExLogonMethod.Items.Add(new KeyValueIntString((int)RDGatewayLogonTypes.UsernamePassword, Resources.LogonMethod_UsernamePassword));
            comboBoxExLogonMethod.Items.Add(new KeyValueIntString((int)RDGatewayLogonTypes.SmartCard, Resources.LogonMethod_Smartcard));
            comboBoxExLogonMethod.Items.Add(new KeyValueIntString((int)RDGatewayLogonTypes.Auto, Resources.LogonMethod_Automatic));
            comboBoxExLogonMethod.ValueMember = "Key";
            comboBoxExLogonMethod.DisplayMember = "Value";
        }

        #region IPropertiesControl implementation

        public object Properties
        {
            get
            {
                GetProperties();
                return m_Properties;
            }
            set
            {
                if (value is RDPGatewayProperties)
                    m_Properties = (RDPGatewayProperties)((RDPGatewayProperties)value).Clone();
                else
                    m_Properties = new RDPGatewayProperties();

                SetProperties();
            }
        }

        private void SetProperties()
        {
            radioButtonAutoDetect.Checked = m_Properties.UsageType == RDPGatewayProperties.RDGatewayUsageTypes.AutoDetect;
            radioButtonUseThese.Checked = m_Properties.UsageType == RDPGatewayProperties.RDGatewayUsageTypes.UseThese;
            radioButtonDoNotUse.Checked = m_Properties.UsageType == RDPGatewayProperties.RDGatewayUsageTypes.DoNotUse;
            textBoxServername.Text = m_Properties.Servername;
            KeyValueComboHelper.SetComboIndexKeyString(comboBoxExLogonMethod, (int)m_Properties.LogonType);
            checkBoxBypass.Checked = m_Properties.BypassRDG;
            checkBoxUseConnectionCredentials.Checked = m_Properties.UseConnectionCredentials;

            // The tree is filled before the stored credentials are looked up among its nodes.
            ComboTreeHelper.FillWithCredentials(comboTreeCredentials);
            ComboTreeHelper.SetItem(comboTreeCredentials, m_Properties.CredentialsId);

            CustomizeControls();
        }

        private void GetProperties()
        {
            if (m_Properties == null)
                m_Properties = new RDPGatewayProperties();

            if (radioButtonAutoDetect.Checked)
                m_Properties.UsageType = RDPGatewayProperties.RDGatewayUsageTypes.AutoDetect;
            else if (radioButtonUseThese.Checked)
                m_Properties.UsageType = RDPGatewayProperties.RDGatewayUsageTypes.UseThese;
            else
                m_Properties.UsageType = RDPGatewayProperties.RDGatewayUsageTypes.DoNotUse;
            m_Properties.Servername = textBoxServername.Text;
            if (comboBoxExLogonMethod.SelectedItem != null)
                m_Properties.LogonType = (RDGatewayLogonTypes)((KeyValueIntString)comboBoxExLogonMethod.SelectedItem).Key;
            m_Properties.BypassRDG = checkBoxBypass.Checked;
            m_Properties.UseConnectionCredentials = checkBoxUseConnectionCredentials.Checked;
            // No selected node means no stored credentials.
            m_Properties.CredentialsId = comboTreeCredentials.SelectedNode != null ? (Guid)comboTreeCredentials.SelectedNode.Tag : Guid.Empty;
        }

        public bool ReadOnly
        {
            set
            {
                m_ReadOnly = value;
                CustomizeControls();
            }
        }

        #endregion

        /// <summary>
        /// The server settings count only with "use these settings"; stored credentials only when the connection's own
        /// are not used.
        /// </summary>
        private void CustomizeControls()
        {
            bool useThese = radioButtonUseThese.Checked && !m_ReadOnly;
            radioButtonAutoDetect.Enabled = !m_ReadOnly;
            radioButtonUseThese.Enabled = !m_ReadOnly;
            radioButtonDoNotUse.Enabled = !m_ReadOnly;
            labelServername.Enabled = useThese;
            textBoxServername.Enabled = useThese;
            labelLogonMethod.Enabled = useThese;
            comboBoxExLogonMethod.Enabled = useThese;
            checkBoxBypass.Enabled = useThese;
            checkBoxUseConnectionCredentials.Enabled = useThese;
            labelCredentials.Enabled = useThese && !checkBoxUseConnectionCredentials.Checked;
            comboTreeCredentials.Enabled = useThese && !checkBoxUseConnectionCredentials.Checked;
        }

        private void Option_CheckedChanged(object sender, EventArgs e)
        {
            CustomizeControls();
        }

        #region IPropertiesControlMultiEditCustomizeProperties

        public object CustomizePropertiesWithMultiEditTags(object oldProperties, object customizedProperties, List<string> multiEditTags)
        {
            if (oldProperties is RDPGatewayProperties && customizedProperties is RDPGatewayProperties)
            {
                RDPGatewayProperties oldProps = (RDPGatewayProperties)((RDPGatewayProperties)oldProperties).Clone();
                RDPGatewayProperties customProps = (RDPGatewayProperties)customizedProperties;

                if (multiEditTags.Contains("RdpGatewayUsage"))
                    oldProps.UsageType = customProps.UsageType;
                if (multiEditTags.Contains("RdpGatewayServer"))
                    oldProps.Servername = customProps.Servername;
                if (multiEditTags.Contains("RdpGatewayLogonMethod"))
                    oldProps.LogonType = customProps.LogonType;
                if (multiEditTags.Contains("RdpGatewayBypass"))
                    oldProps.BypassRDG = customProps.BypassRDG;
                if (multiEditTags.Contains("RdpGatewayUseConnectionCredentials"))
                    oldProps.UseConnectionCredentials = customProps.UseConnectionCredentials;
                if (multiEditTags.Contains("RdpGatewayCredentials"))
                    oldProps.CredentialsId = customProps.CredentialsId;

                return oldProps;
            }
            return null;
        }

        #endregion

        private void InitializeComponent()
        {
            this.tableLayoutPanel1 = new TableLayoutPanel();
            this.labelXGateway = new DevComponents.DotNetBar.LabelX();
            this.radioButtonAutoDetect = new RadioButton();
            this.radioButtonUseThese = new RadioButton();
            this.radioButtonDoNotUse = new RadioButton();
            this.labelServername = new Label();
            this.textBoxServername = new TextBox();
            this.labelLogonMethod = new Label();
            this.comboBoxExLogonMethod = new ComboBoxEx();
            this.checkBoxBypass = new CheckBox();
            this.checkBoxUseConnectionCredentials = new CheckBox();
            this.labelCredentials = new Label();
            this.comboTreeCredentials = new DevComponents.DotNetBar.Controls.ComboTree();
            this.tableLayoutPanel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // tableLayoutPanel1: one row per setting; column 0 holds the multi-edit markers
            // 
            this.tableLayoutPanel1.ColumnCount = 3;
            this.tableLayoutPanel1.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 25F));
            this.tableLayoutPanel1.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 150F));
            this.tableLayoutPanel1.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100F));
            this.tableLayoutPanel1.Dock = DockStyle.Fill;
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            this.tableLayoutPanel1.RowCount = 11;
            this.tableLayoutPanel1.Controls.Add(this.labelXGateway, 0, 0);
            this.tableLayoutPanel1.SetColumnSpan(this.labelXGateway, 3);
            Control[] spanning = { this.radioButtonAutoDetect, this.radioButtonUseThese, this.radioButtonDoNotUse };
            for (int i = 0; i < spanning.Length; i++)
            {
                this.tableLayoutPanel1.Controls.Add(spanning[i], 1, 1 + i);
                this.tableLayoutPanel1.SetColumnSpan(spanning[i], 2);
            }
            this.tableLayoutPanel1.Controls.Add(this.labelServername, 1, 4);
            this.tableLayoutPanel1.Controls.Add(this.textBoxServername, 2, 4);
            this.tableLayoutPanel1.Controls.Add(this.labelLogonMethod, 1, 5);
            this.tableLayoutPanel1.Controls.Add(this.comboBoxExLogonMethod, 2, 5);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxBypass, 1, 6);
            this.tableLayoutPanel1.SetColumnSpan(this.checkBoxBypass, 2);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxUseConnectionCredentials, 1, 7);
            this.tableLayoutPanel1.SetColumnSpan(this.checkBoxUseConnectionCredentials, 2);
            this.tableLayoutPanel1.Controls.Add(this.labelCredentials, 1, 8);
            this.tableLayoutPanel1.Controls.Add(this.comboTreeCredentials, 2, 8);
            for (int i = 0; i < 9; i++)
                this.tableLayoutPanel1.RowStyles.Add(new RowStyle(SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new RowStyle(SizeType.Percent, 100F));
            // 
            // multi-edit markers, shown by the host when several connections are edited
            // 
            string[] tags = { "RdpGatewayUsage", "RdpGatewayServer", "RdpGatewayLogonMethod", "RdpGatewayBypass", "RdpGatewayUseConnectionCredentials", "RdpGatewayCredentials" };
            int[] rows = { 1, 4, 5, 6, 7, 8 };
            this.multiEditCheckBoxes = new CheckBoxX[tags.Length];
            for (int i = 0; i < tags.Length; i++)
            {
                this.multiEditCheckBoxes[i] = new CheckBoxX() { Name = "checkBoxX" + (i + 1), Tag = "MultiEdit:" + tags[i], Visible = false };
                this.tableLayoutPanel1.Controls.Add(this.multiEditCheckBoxes[i], 0, rows[i]);
            }
            foreach (Control c in new Control[] { this.labelXGateway, this.radioButtonAutoDetect, this.radioButtonUseThese, this.radioButtonDoNotUse,
                this.labelServername, this.textBoxServername, this.labelLogonMethod, this.comboBoxExLogonMethod, this.checkBoxBypass,
                this.checkBoxUseConnectionCredentials, this.labelCredentials, this.comboTreeCredentials })
                c.Dock = DockStyle.Fill;
            this.labelXGateway.Name = "labelXGateway";
            this.radioButtonAutoDetect.Name = "radioButtonAutoDetect";
            this.radioButtonUseThese.Name = "radioButtonUseThese";
            this.radioButtonDoNotUse.Name = "radioButtonDoNotUse";
            this.radioButtonUseThese.CheckedChanged += new EventHandler(this.Option_CheckedChanged);
            this.labelServername.Name = "labelServername";
            this.textBoxServername.Name = "textBoxServername";
            this.labelLogonMethod.Name = "labelLogonMethod";
            this.comboBoxExLogonMethod.Name = "comboBoxExLogonMethod";
            this.comboBoxExLogonMethod.DropDownStyle = ComboBoxStyle.DropDownList;
            this.checkBoxBypass.Name = "checkBoxBypass";
            this.checkBoxUseConnectionCredentials.Name = "checkBoxUseConnectionCredentials";
            this.checkBoxUseConnectionCredentials.CheckedChanged += new EventHandler(this.Option_CheckedChanged);
            this.labelCredentials.Name = "labelCredentials";
            this.comboTreeCredentials.Name = "comboTreeCredentials";
            // 
            // RDGatewayPropertiesControl
            // 
            this.Controls.Add(this.tableLayoutPanel1);
            this.Name = "RDGatewayPropertiesControl";
            this.Size = new System.Drawing.Size(450, 320);
            this.tableLayoutPanel1.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
