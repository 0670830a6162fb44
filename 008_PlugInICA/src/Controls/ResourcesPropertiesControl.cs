using System.Windows.Forms;
using CloudAdminAPI.Interfaces;
using PlugInICA.DataObjects;
using PlugInICA.Properties;

namespace PlugInICA.Controls
{
    /// <summary>
    /// Page of the local resources an ICA session gets (ICAResourcesProperties).
    /// </summary>
    public class ResourcesPropertiesControl : UserControl, IPropertiesControl
    {
        private ICAResourcesProperties m_Properties;
        private TableLayoutPanel tableLayoutPanel1;
        private DevComponents.DotNetBar.LabelX labelXResources;
        private Label labelAudio;
        private DevComponents.DotNetBar.Controls.ComboBoxEx comboBoxExAudio;
        private CheckBox checkBoxLocalDrives;
        private CheckBox checkBoxPrinter;
        private CheckBox checkBoxLPTPort;
        private CheckBox checkBoxCOMPort;

        public ResourcesPropertiesControl()
        {
            InitializeComponent();
            LocalizeControls();
        }

        private void LocalizeControls()
        {
            labelXResources.Text = Resources.Properties_Resources_Caption;
            labelAudio.Text = Resources.Properties_Audio;
            checkBoxLocalDrives.Text = Resources.Properties_LocalDrives;
            checkBoxPrinter.Text = Resources.Properties_Printer;
            checkBoxLPTPort.Text = Resources.Properties_LPTPort;
            checkBoxCOMPort.Text = Resources.Properties_COMPort;

            // in the order of ICAAudioTypes: the index is the value
            comboBoxExAudio.Items.AddRange(new object[] { Resources.Audio_None, Resources.Audio_Low, Resources.Audio_Medium, Resources.Audio_High });
        }

        #region IPropertiesControl Members

        public object Properties
        {
            get
            {
                m_Properties.Audio = (ICAAudioTypes)comboBoxExAudio.SelectedIndex;
                m_Properties.LocalDrives = checkBoxLocalDrives.Checked;
                m_Properties.Printer = checkBoxPrinter.Checked;
                m_Properties.LPTPort = checkBoxLPTPort.Checked;
                m_Properties.COMPort = checkBoxCOMPort.Checked;
                return m_Properties;
            }
            set
            {
                // Works on a copy; anything else than ICAResourcesProperties gives the defaults.
                m_Properties = value is ICAResourcesProperties
                    ? (ICAResourcesProperties)((ICAResourcesProperties)value).Clone() : new ICAResourcesProperties();

                comboBoxExAudio.SelectedIndex = (int)m_Properties.Audio;
                checkBoxLocalDrives.Checked = m_Properties.LocalDrives;
                checkBoxPrinter.Checked = m_Properties.Printer;
                checkBoxLPTPort.Checked = m_Properties.LPTPort;
                checkBoxCOMPort.Checked = m_Properties.COMPort;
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
            this.labelXResources = new DevComponents.DotNetBar.LabelX();
            this.labelAudio = new Label();
            this.comboBoxExAudio = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.checkBoxLocalDrives = new CheckBox();
            this.checkBoxPrinter = new CheckBox();
            this.checkBoxLPTPort = new CheckBox();
            this.checkBoxCOMPort = new CheckBox();
            this.tableLayoutPanel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // tableLayoutPanel1
            // 
            this.tableLayoutPanel1.ColumnCount = 3;
            this.tableLayoutPanel1.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 25F));
            this.tableLayoutPanel1.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 150F));
            this.tableLayoutPanel1.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100F));
            this.tableLayoutPanel1.Controls.Add(this.labelXResources, 0, 0);
            this.tableLayoutPanel1.SetColumnSpan(this.labelXResources, 3);
            this.tableLayoutPanel1.Controls.Add(this.labelAudio, 1, 1);
            this.tableLayoutPanel1.Controls.Add(this.comboBoxExAudio, 2, 1);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxLocalDrives, 1, 2);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxPrinter, 1, 3);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxLPTPort, 1, 4);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxCOMPort, 1, 5);
            this.tableLayoutPanel1.Dock = DockStyle.Fill;
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            this.tableLayoutPanel1.RowCount = 7;
            for (int i = 0; i < 6; i++)
                this.tableLayoutPanel1.RowStyles.Add(new RowStyle(SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new RowStyle(SizeType.Percent, 100F));
            // 
            // labelXResources, labelAudio, comboBoxExAudio
            // 
            this.labelXResources.Dock = DockStyle.Fill;
            this.labelXResources.Name = "labelXResources";
            this.labelAudio.Dock = DockStyle.Fill;
            this.labelAudio.Name = "labelAudio";
            this.comboBoxExAudio.Dock = DockStyle.Fill;
            this.comboBoxExAudio.DropDownStyle = ComboBoxStyle.DropDownList;
            this.comboBoxExAudio.Name = "comboBoxExAudio";
            this.comboBoxExAudio.TabIndex = 1;
            // 
            // check boxes
            // 
            this.checkBoxLocalDrives.AutoSize = true;
            this.checkBoxLocalDrives.Name = "checkBoxLocalDrives";
            this.checkBoxLocalDrives.TabIndex = 2;
            this.checkBoxPrinter.AutoSize = true;
            this.checkBoxPrinter.Name = "checkBoxPrinter";
            this.checkBoxPrinter.TabIndex = 3;
            this.checkBoxLPTPort.AutoSize = true;
            this.checkBoxLPTPort.Name = "checkBoxLPTPort";
            this.checkBoxLPTPort.TabIndex = 4;
            this.checkBoxCOMPort.AutoSize = true;
            this.checkBoxCOMPort.Name = "checkBoxCOMPort";
            this.checkBoxCOMPort.TabIndex = 5;
            // 
            // ResourcesPropertiesControl
            // 
            this.Controls.Add(this.tableLayoutPanel1);
            this.Name = "ResourcesPropertiesControl";
            this.Size = new System.Drawing.Size(450, 220);
            this.tableLayoutPanel1.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
