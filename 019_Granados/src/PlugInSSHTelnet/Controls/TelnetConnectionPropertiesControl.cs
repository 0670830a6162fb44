using System;
using System.Collections.Generic;
using System.Windows.Forms;
using CloudAdminAPI.Interfaces;
using PlugInSSHTelnet.DataObjects;
using PlugInSSHTelnet.Properties;

namespace PlugInSSHTelnet.Controls
{
    /// <summary>
    /// Property page of a Telnet connection: the port.
    /// </summary>
    public class TelnetConnectionPropertiesControl : UserControl, IPropertiesControl, IPropertiesControlMultiEditCustomizeProperties
    {
        private TableLayoutPanel tableLayoutPanel1;
        private DevComponents.DotNetBar.LabelX labelXGeneral;
        private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX2;
        private Label labelPort;
        private MaskedTextBox textBoxPort;

        private TelnetConnectionProperties m_Properties;

        public TelnetConnectionPropertiesControl()
        {
            InitializeComponent();
            labelXGeneral.Text = Resources.Properties_General_Caption;
            labelPort.Text = Resources.Properties_Port;
            RegisterFocusLostHandlers(Controls);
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

        private void InitializeComponent()
        {
            tableLayoutPanel1 = new TableLayoutPanel();
            labelXGeneral = new DevComponents.DotNetBar.LabelX();
            checkBoxX2 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            labelPort = new Label();
            textBoxPort = new MaskedTextBox();
            tableLayoutPanel1.SuspendLayout();
            SuspendLayout();
            tableLayoutPanel1.ColumnCount = 3;
            tableLayoutPanel1.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 25F));
            tableLayoutPanel1.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 110F));
            tableLayoutPanel1.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100F));
            tableLayoutPanel1.RowCount = 3;
            tableLayoutPanel1.RowStyles.Add(new RowStyle(SizeType.Absolute, 35F));
            tableLayoutPanel1.RowStyles.Add(new RowStyle(SizeType.Absolute, 27F));
            tableLayoutPanel1.RowStyles.Add(new RowStyle());
            tableLayoutPanel1.Controls.Add(labelXGeneral, 0, 0);
            tableLayoutPanel1.SetColumnSpan(labelXGeneral, 3);
            tableLayoutPanel1.Controls.Add(checkBoxX2, 0, 1);
            tableLayoutPanel1.Controls.Add(labelPort, 1, 1);
            tableLayoutPanel1.Controls.Add(textBoxPort, 2, 1);
            tableLayoutPanel1.Dock = DockStyle.Fill;
            tableLayoutPanel1.Name = "tableLayoutPanel1";
            labelXGeneral.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            labelXGeneral.Dock = DockStyle.Fill;
            labelXGeneral.Font = new System.Drawing.Font("Tahoma", 9.75F);
            labelXGeneral.Name = "labelXGeneral";
            labelXGeneral.Text = "General";
            // hidden until the page is shown for several items at once (multi edit)
            checkBoxX2.BackColor = System.Drawing.Color.FromArgb(255, 192, 128);
            checkBoxX2.Dock = DockStyle.Fill;
            checkBoxX2.Name = "checkBoxX2";
            checkBoxX2.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            checkBoxX2.Tag = "MultiEdit:TelnetPort";
            checkBoxX2.Visible = false;
            labelPort.Dock = DockStyle.Fill;
            labelPort.Name = "labelPort";
            labelPort.Text = "Port";
            labelPort.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            textBoxPort.Dock = DockStyle.Fill;
            textBoxPort.HidePromptOnLeave = true;
            textBoxPort.Mask = "09999";
            textBoxPort.Name = "textBoxPort";
            textBoxPort.Text = "23";
            AutoScaleMode = AutoScaleMode.Font;
            Controls.Add(tableLayoutPanel1);
            Name = "TelnetConnectionPropertiesControl";
            Size = new System.Drawing.Size(642, 411);
            tableLayoutPanel1.ResumeLayout(false);
            tableLayoutPanel1.PerformLayout();
            ResumeLayout(false);
        }

        public object Properties
        {
            get
            {
                GetProperties();
                return m_Properties;
            }
            set
            {
                TelnetConnectionProperties props = value is TelnetConnectionProperties ? (TelnetConnectionProperties)((TelnetConnectionProperties)value).Clone() : new TelnetConnectionProperties();
                textBoxPort.Text = props.Port;
            }
        }

        private void GetProperties()
        {
            if (m_Properties == null)
                m_Properties = new TelnetConnectionProperties();
            m_Properties.Port = textBoxPort.Text;
        }

        public bool ReadOnly
        {
            set
            {
                labelPort.Enabled = !value;
                textBoxPort.ReadOnly = value;
            }
        }

        public object CustomizePropertiesWithMultiEditTags(object oldProperties, object customizedProperties, List<string> multiEditTags)
        {
            if (oldProperties is TelnetConnectionProperties && customizedProperties is TelnetConnectionProperties)
            {
                TelnetConnectionProperties newProperties = (TelnetConnectionProperties)((TelnetConnectionProperties)oldProperties).Clone();
                if (multiEditTags.Contains("TelnetPort"))
                    newProperties.Port = ((TelnetConnectionProperties)customizedProperties).Port;
                return newProperties;
            }
            return null;
        }
    }
}
