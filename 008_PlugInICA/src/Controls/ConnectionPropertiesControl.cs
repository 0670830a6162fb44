using System;
using System.Windows.Forms;
using CloudAdminAPI.Interfaces;
using PlugInICA.DataObjects;
using PlugInICA.Properties;

namespace PlugInICA.Controls
{
    /// <summary>
    /// Page of an ICA connection (ICAConnectionProperties): port, encryption, colours and session options.
    /// </summary>
    public class ConnectionPropertiesControl : UserControl, IPropertiesControl
    {
        private ICAConnectionProperties m_Properties;
        private TableLayoutPanel tableLayoutPanel1;
        private DevComponents.DotNetBar.LabelX labelXConnection;
        private Label labelPort;
        private MaskedTextBox maskedTextBoxPort;
        private Label labelEncryption;
        private DevComponents.DotNetBar.Controls.ComboBoxEx comboBoxExEncryption;
        private Label labelColorDepth;
        private DevComponents.DotNetBar.Controls.ComboBoxEx comboBoxExColorDepth;
        private CheckBox checkBoxCompression;
        private CheckBox checkBoxSmartSizing;
        private CheckBox checkBoxSessionReliability;

        public ConnectionPropertiesControl()
        {
            InitializeComponent();
            LocalizeControls();
        }

        private void LocalizeControls()
        {
            labelXConnection.Text = Resources.Properties_Connection_Caption;
            labelPort.Text = Resources.Properties_Port;
            labelEncryption.Text = Resources.Properties_Encryption;
            labelColorDepth.Text = Resources.Properties_ColorDepth;
            checkBoxCompression.Text = Resources.Properties_Compression;
            checkBoxSmartSizing.Text = Resources.Properties_SmartSizing;
            checkBoxSessionReliability.Text = Resources.Properties_SessionReliability;

            // in the order of the enums: the index is the value
            comboBoxExEncryption.Items.AddRange(new object[] { Resources.Encryption_Basic, Resources.Encryption_128BitLogon,
                Resources.Encryption_40Bit, Resources.Encryption_56Bit, Resources.Encryption_128Bit });
            comboBoxExColorDepth.Items.AddRange(new object[] { Resources.ColorDepth_16Colors, Resources.ColorDepth_256Colors,
                Resources.ColorDepth_16Bit, Resources.ColorDepth_24Bit, Resources.ColorDepth_32Bit });
        }

        #region IPropertiesControl Members

        public object Properties
        {
            get
            {
                m_Properties.Port = maskedTextBoxPort.Text.Trim();
                m_Properties.Encryption = (ICAEncryptionTypes)comboBoxExEncryption.SelectedIndex;
                m_Properties.ColorDepth = (ICAColorDepthTypes)comboBoxExColorDepth.SelectedIndex;
                m_Properties.Compression = checkBoxCompression.Checked;
                m_Properties.SmartSizing = checkBoxSmartSizing.Checked;
                m_Properties.SessionReliability = checkBoxSessionReliability.Checked;
                return m_Properties;
            }
            set
            {
                // Works on a copy; anything else than ICAConnectionProperties gives the defaults.
                m_Properties = value is ICAConnectionProperties
                    ? (ICAConnectionProperties)((ICAConnectionProperties)value).Clone() : new ICAConnectionProperties();

                maskedTextBoxPort.Text = m_Properties.Port;
                comboBoxExEncryption.SelectedIndex = (int)m_Properties.Encryption;
                comboBoxExColorDepth.SelectedIndex = (int)m_Properties.ColorDepth;
                checkBoxCompression.Checked = m_Properties.Compression;
                checkBoxSmartSizing.Checked = m_Properties.SmartSizing;
                checkBoxSessionReliability.Checked = m_Properties.SessionReliability;
            }
        }

        public bool ReadOnly
        {
            set { tableLayoutPanel1.Enabled = !value; }
        }

        #endregion

        private void InitializeComponent()
        {
            this.tableLayoutPanel1 = new TableLayoutPanel();
            this.labelXConnection = new DevComponents.DotNetBar.LabelX();
            this.labelPort = new Label();
            this.maskedTextBoxPort = new MaskedTextBox();
            this.labelEncryption = new Label();
            this.comboBoxExEncryption = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.labelColorDepth = new Label();
            this.comboBoxExColorDepth = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.checkBoxCompression = new CheckBox();
            this.checkBoxSmartSizing = new CheckBox();
            this.checkBoxSessionReliability = new CheckBox();
            this.tableLayoutPanel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // tableLayoutPanel1
            // 
            this.tableLayoutPanel1.ColumnCount = 3;
            this.tableLayoutPanel1.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 25F));
            this.tableLayoutPanel1.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 150F));
            this.tableLayoutPanel1.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100F));
            this.tableLayoutPanel1.Controls.Add(this.labelXConnection, 0, 0);
            this.tableLayoutPanel1.SetColumnSpan(this.labelXConnection, 3);
            this.tableLayoutPanel1.Controls.Add(this.labelPort, 1, 1);
            this.tableLayoutPanel1.Controls.Add(this.maskedTextBoxPort, 2, 1);
            this.tableLayoutPanel1.Controls.Add(this.labelEncryption, 1, 2);
            this.tableLayoutPanel1.Controls.Add(this.comboBoxExEncryption, 2, 2);
            this.tableLayoutPanel1.Controls.Add(this.labelColorDepth, 1, 3);
            this.tableLayoutPanel1.Controls.Add(this.comboBoxExColorDepth, 2, 3);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxCompression, 1, 4);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxSmartSizing, 1, 5);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxSessionReliability, 1, 6);
            this.tableLayoutPanel1.Dock = DockStyle.Fill;
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            this.tableLayoutPanel1.RowCount = 8;
            for (int i = 0; i < 7; i++)
                this.tableLayoutPanel1.RowStyles.Add(new RowStyle(SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new RowStyle(SizeType.Percent, 100F));
            // 
            // labels
            // 
            this.labelXConnection.Dock = DockStyle.Fill;
            this.labelXConnection.Name = "labelXConnection";
            this.labelPort.Dock = DockStyle.Fill;
            this.labelPort.Name = "labelPort";
            this.labelEncryption.Dock = DockStyle.Fill;
            this.labelEncryption.Name = "labelEncryption";
            this.labelColorDepth.Dock = DockStyle.Fill;
            this.labelColorDepth.Name = "labelColorDepth";
            // 
            // maskedTextBoxPort
            // 
            this.maskedTextBoxPort.Mask = "09999";
            this.maskedTextBoxPort.Name = "maskedTextBoxPort";
            this.maskedTextBoxPort.TabIndex = 1;
            // 
            // comboBoxExEncryption, comboBoxExColorDepth
            // 
            this.comboBoxExEncryption.Dock = DockStyle.Fill;
            this.comboBoxExEncryption.DropDownStyle = ComboBoxStyle.DropDownList;
            this.comboBoxExEncryption.Name = "comboBoxExEncryption";
            this.comboBoxExEncryption.TabIndex = 2;
            this.comboBoxExColorDepth.Dock = DockStyle.Fill;
            this.comboBoxExColorDepth.DropDownStyle = ComboBoxStyle.DropDownList;
            this.comboBoxExColorDepth.Name = "comboBoxExColorDepth";
            this.comboBoxExColorDepth.TabIndex = 3;
            // 
            // check boxes
            // 
            this.checkBoxCompression.AutoSize = true;
            this.checkBoxCompression.Name = "checkBoxCompression";
            this.checkBoxCompression.TabIndex = 4;
            this.checkBoxSmartSizing.AutoSize = true;
            this.checkBoxSmartSizing.Name = "checkBoxSmartSizing";
            this.checkBoxSmartSizing.TabIndex = 5;
            this.checkBoxSessionReliability.AutoSize = true;
            this.checkBoxSessionReliability.Name = "checkBoxSessionReliability";
            this.checkBoxSessionReliability.TabIndex = 6;
            // 
            // ConnectionPropertiesControl
            // 
            this.Controls.Add(this.tableLayoutPanel1);
            this.Name = "ConnectionPropertiesControl";
            this.Size = new System.Drawing.Size(450, 250);
            this.tableLayoutPanel1.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
