using System;
using System.Windows.Forms;
using CloudAdminAPI.Interfaces;
using CommonUIHelper.KeyValue;
using PlugInHttp.DataObjects;
using PlugInHttp.Properties;

namespace PlugInHttp.Controls
{
    /// <summary>
    /// Page of an HTTP connection (HttpConnectionProperties): address, browser engine, certificate errors.
    /// </summary>
    public class ConnectionPropertiesControl : UserControl, IPropertiesControl
    {
        private HttpConnectionProperties m_Properties;
        private bool m_ReadOnly;
        private TableLayoutPanel tableLayoutPanel1;
        private DevComponents.DotNetBar.LabelX labelXGeneral;
        private Label labelUrl;
        private TextBox textBoxUrl;
        private RadioButton radioButtonStandardBrowser;
        private RadioButton radioButtonCustomBrowser;
        private DevComponents.DotNetBar.Controls.ComboBoxEx comboBoxExBrowser;
        private CheckBox checkBoxIgnoreSecurityCert;

        public ConnectionPropertiesControl()
        {
            InitializeComponent();
            LocalizeControls();
        }

        private void LocalizeControls()
        {
            labelXGeneral.Text = Resources.Properties_General_Caption;
            labelUrl.Text = Resources.Properties_Url;
            radioButtonStandardBrowser.Text = Resources.Properties_StandardBrowser;
            radioButtonCustomBrowser.Text = Resources.Properties_CustomBrowser;
            checkBoxIgnoreSecurityCert.Text = Resources.Properties_IgnoreSecurityCertGecko;

            comboBoxExBrowser.Items.Clear();
            comboBoxExBrowser.Items.Add(new KeyValueIntString((int)BrowserTypes.IE, Resources.Properties_Browser_IE));
            comboBoxExBrowser.Items.Add(new KeyValueIntString((int)BrowserTypes.GeckoFx, Resources.Properties_Browser_GeckoFx));
        }

        #region IPropertiesControl Members

        public object Properties
        {
            get
            {
                GetProperties();
                return m_Properties;
            }
            set
            {
                // Works on a copy; anything else than HttpConnectionProperties gives the defaults.
                if (value is HttpConnectionProperties)
                    m_Properties = (HttpConnectionProperties)((HttpConnectionProperties)value).Clone();
                else
                    m_Properties = new HttpConnectionProperties();

                textBoxUrl.Text = m_Properties.Url;
                radioButtonStandardBrowser.Checked = m_Properties.UseStandardBrowser;
                radioButtonCustomBrowser.Checked = !m_Properties.UseStandardBrowser;
                comboBoxExBrowser.SetComboIndexKeyString((int)m_Properties.BrowserType);
                checkBoxIgnoreSecurityCert.Checked = m_Properties.IgnoreSecurityCertGecko;
                CustomizeControls();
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

        #endregion

        private void GetProperties()
        {
            if (m_Properties == null)
                m_Properties = new HttpConnectionProperties();

            m_Properties.Url = textBoxUrl.Text;
            m_Properties.UseStandardBrowser = radioButtonStandardBrowser.Checked;
            if (comboBoxExBrowser.SelectedItem is KeyValueIntString)
                m_Properties.BrowserType = (BrowserTypes)((KeyValueIntString)comboBoxExBrowser.SelectedItem).Key;
            m_Properties.IgnoreSecurityCertGecko = checkBoxIgnoreSecurityCert.Checked;
        }

        /// <summary>
        /// The browser can be chosen only for a custom browser.
        /// </summary>
        private void CustomizeControls()
        {
            textBoxUrl.ReadOnly = m_ReadOnly;
            radioButtonStandardBrowser.Enabled = !m_ReadOnly;
            radioButtonCustomBrowser.Enabled = !m_ReadOnly;
            comboBoxExBrowser.Enabled = !m_ReadOnly && radioButtonCustomBrowser.Checked;
            checkBoxIgnoreSecurityCert.Enabled = !m_ReadOnly;
        }

        private void radioButtonCustomBrowser_CheckedChanged(object sender, EventArgs e)
        {
            CustomizeControls();
        }

        private void InitializeComponent()
        {
            this.tableLayoutPanel1 = new TableLayoutPanel();
            this.labelXGeneral = new DevComponents.DotNetBar.LabelX();
            this.labelUrl = new Label();
            this.textBoxUrl = new TextBox();
            this.radioButtonStandardBrowser = new RadioButton();
            this.radioButtonCustomBrowser = new RadioButton();
            this.comboBoxExBrowser = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.checkBoxIgnoreSecurityCert = new CheckBox();
            this.tableLayoutPanel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // tableLayoutPanel1
            // 
            this.tableLayoutPanel1.ColumnCount = 3;
            this.tableLayoutPanel1.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 25F));
            this.tableLayoutPanel1.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 150F));
            this.tableLayoutPanel1.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100F));
            this.tableLayoutPanel1.Controls.Add(this.labelXGeneral, 0, 0);
            this.tableLayoutPanel1.SetColumnSpan(this.labelXGeneral, 3);
            this.tableLayoutPanel1.Controls.Add(this.labelUrl, 1, 1);
            this.tableLayoutPanel1.Controls.Add(this.textBoxUrl, 2, 1);
            this.tableLayoutPanel1.Controls.Add(this.radioButtonStandardBrowser, 1, 2);
            this.tableLayoutPanel1.SetColumnSpan(this.radioButtonStandardBrowser, 2);
            this.tableLayoutPanel1.Controls.Add(this.radioButtonCustomBrowser, 1, 3);
            this.tableLayoutPanel1.Controls.Add(this.comboBoxExBrowser, 2, 3);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxIgnoreSecurityCert, 1, 4);
            this.tableLayoutPanel1.SetColumnSpan(this.checkBoxIgnoreSecurityCert, 2);
            this.tableLayoutPanel1.Dock = DockStyle.Fill;
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            this.tableLayoutPanel1.RowCount = 6;
            for (int i = 0; i < 5; i++)
                this.tableLayoutPanel1.RowStyles.Add(new RowStyle(SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new RowStyle(SizeType.Percent, 100F));
            this.tableLayoutPanel1.TabIndex = 0;
            // 
            // labelXGeneral
            // 
            this.labelXGeneral.Dock = DockStyle.Fill;
            this.labelXGeneral.Name = "labelXGeneral";
            // 
            // labelUrl, textBoxUrl
            // 
            this.labelUrl.Dock = DockStyle.Fill;
            this.labelUrl.Name = "labelUrl";
            this.labelUrl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.textBoxUrl.Dock = DockStyle.Fill;
            this.textBoxUrl.Name = "textBoxUrl";
            this.textBoxUrl.TabIndex = 1;
            // 
            // radioButtonStandardBrowser, radioButtonCustomBrowser, comboBoxExBrowser
            // 
            this.radioButtonStandardBrowser.Dock = DockStyle.Fill;
            this.radioButtonStandardBrowser.Name = "radioButtonStandardBrowser";
            this.radioButtonStandardBrowser.TabIndex = 2;
            this.radioButtonCustomBrowser.Dock = DockStyle.Fill;
            this.radioButtonCustomBrowser.Name = "radioButtonCustomBrowser";
            this.radioButtonCustomBrowser.TabIndex = 3;
            this.radioButtonCustomBrowser.CheckedChanged += new EventHandler(this.radioButtonCustomBrowser_CheckedChanged);
            this.comboBoxExBrowser.DisplayMember = "Value";
            this.comboBoxExBrowser.Dock = DockStyle.Fill;
            this.comboBoxExBrowser.DropDownStyle = ComboBoxStyle.DropDownList;
            this.comboBoxExBrowser.Name = "comboBoxExBrowser";
            this.comboBoxExBrowser.TabIndex = 4;
            // 
            // checkBoxIgnoreSecurityCert
            // 
            this.checkBoxIgnoreSecurityCert.Dock = DockStyle.Fill;
            this.checkBoxIgnoreSecurityCert.Name = "checkBoxIgnoreSecurityCert";
            this.checkBoxIgnoreSecurityCert.TabIndex = 5;
            // 
            // ConnectionPropertiesControl
            // 
            this.Controls.Add(this.tableLayoutPanel1);
            this.Name = "ConnectionPropertiesControl";
            this.Size = new System.Drawing.Size(450, 200);
            this.tableLayoutPanel1.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
