using System;
using System.Windows.Forms;
using CloudAdminAPI.BaseIds;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using CloudAdminCommon.DataObjects;
using PlugInExtApp.Properties;

namespace PlugInExtApp.Controls
{
    /// <summary>
    /// Page of an external application connection (ConnectionExtAppProperties): the application item and its port.
    /// </summary>
    public class ConnectionPropertiesControl : UserControl, IPropertiesControl
    {
        private ConnectionExtAppProperties m_Properties;
        private TableLayoutPanel tableLayoutPanel1;
        private DevComponents.DotNetBar.LabelX labelXGeneral;
        private Label labelApplication;
        private DevComponents.DotNetBar.Controls.ComboBoxEx comboBoxExApplication;
        private Label labelPort;
        private NumericUpDown numericUpDownPort;

        public ConnectionPropertiesControl()
        {
            InitializeComponent();
            labelXGeneral.Text = Resources.Properties_General_Caption;
            labelApplication.Text = Resources.Properties_Application;
            labelPort.Text = Resources.Properties_Port;

            foreach (IBaseItem item in DataAccessor.BaseItemGetAll())
                if (item.NodeTypeId == NodeTypeIds.Application)
                    comboBoxExApplication.Items.Add(item);
        }

        #region IPropertiesControl Members

        public object Properties
        {
            get
            {
                IBaseItem item = comboBoxExApplication.SelectedItem as IBaseItem;
                m_Properties.ExtAppId = item == null ? Guid.Empty : item.ItemId;
                m_Properties.Port = (int)numericUpDownPort.Value;
                return m_Properties;
            }
            set
            {
                // Works on a copy; anything else than ConnectionExtAppProperties gives the defaults.
                m_Properties = value is ConnectionExtAppProperties
                    ? (ConnectionExtAppProperties)((ConnectionExtAppProperties)value).Clone() : new ConnectionExtAppProperties();

                comboBoxExApplication.SelectedItem = null;
                foreach (IBaseItem item in comboBoxExApplication.Items)
                    if (item.ItemId == m_Properties.ExtAppId)
                        comboBoxExApplication.SelectedItem = item;
                numericUpDownPort.Value = m_Properties.Port;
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
            this.labelXGeneral = new DevComponents.DotNetBar.LabelX();
            this.labelApplication = new Label();
            this.comboBoxExApplication = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.labelPort = new Label();
            this.numericUpDownPort = new NumericUpDown();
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
            this.tableLayoutPanel1.Controls.Add(this.labelApplication, 1, 1);
            this.tableLayoutPanel1.Controls.Add(this.comboBoxExApplication, 2, 1);
            this.tableLayoutPanel1.Controls.Add(this.labelPort, 1, 2);
            this.tableLayoutPanel1.Controls.Add(this.numericUpDownPort, 2, 2);
            this.tableLayoutPanel1.Dock = DockStyle.Fill;
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            this.tableLayoutPanel1.RowCount = 4;
            for (int i = 0; i < 3; i++)
                this.tableLayoutPanel1.RowStyles.Add(new RowStyle(SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new RowStyle(SizeType.Percent, 100F));
            // 
            // labelXGeneral, labelApplication, labelPort
            // 
            this.labelXGeneral.Dock = DockStyle.Fill;
            this.labelXGeneral.Name = "labelXGeneral";
            this.labelApplication.Dock = DockStyle.Fill;
            this.labelApplication.Name = "labelApplication";
            this.labelPort.Dock = DockStyle.Fill;
            this.labelPort.Name = "labelPort";
            // 
            // comboBoxExApplication
            // 
            this.comboBoxExApplication.DisplayMember = "Text";
            this.comboBoxExApplication.Dock = DockStyle.Fill;
            this.comboBoxExApplication.DropDownStyle = ComboBoxStyle.DropDownList;
            this.comboBoxExApplication.Name = "comboBoxExApplication";
            this.comboBoxExApplication.TabIndex = 1;
            // 
            // numericUpDownPort
            // 
            this.numericUpDownPort.Maximum = 65535;
            this.numericUpDownPort.Name = "numericUpDownPort";
            this.numericUpDownPort.TabIndex = 2;
            // 
            // ConnectionPropertiesControl
            // 
            this.Controls.Add(this.tableLayoutPanel1);
            this.Name = "ConnectionPropertiesControl";
            this.Size = new System.Drawing.Size(450, 120);
            this.tableLayoutPanel1.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
