using System;
using System.Collections.Generic;
using System.Windows.Forms;
using CloudAdminAPI.Interfaces;
using PlugInRDP.DataObjects;
using PlugInRDP.Properties;

namespace PlugInRDP.Controls
{
    /// <summary>
    /// Page for the program that is started in the remote session instead of the desktop (RDPStartProgramProperties).
    /// </summary>
    public class RemoteProgramPropertiesControl : UserControl, IPropertiesControl, IPropertiesControlMultiEditCustomizeProperties
    {
        private RDPStartProgramProperties m_Properties;
        private bool m_ReadOnly;
        private TableLayoutPanel tableLayoutPanel1;
        private DevComponents.DotNetBar.LabelX labelXStartProgram;
        private CheckBox checkBoxStartProgram;
        private Label labelExecutablePath;
        private TextBox textBoxExecutablePath;
        private Label labelStartFolder;
        private TextBox textBoxStartFolder;
        private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX1;
        private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX2;
        private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX3;

        public RemoteProgramPropertiesControl()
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
            labelXStartProgram.Text = Resources.Properties_StartProgram_Caption;
            checkBoxStartProgram.Text = Resources.Properties_StartProgram_Start;
            labelExecutablePath.Text = Resources.Properties_StartProgram_ExecutablePath;
            labelStartFolder.Text = Resources.Properties_StartProgram_StartFolder;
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
                // Works on a clone; anything else than RDPStartProgramProperties gives the defaults.
                if (value is RDPStartProgramProperties)
                    m_Properties = (RDPStartProgramProperties)((RDPStartProgramProperties)value).Clone();
                else
                    m_Properties = new RDPStartProgramProperties();

                SetProperties();
            }
        }

        private void SetProperties()
        {
            checkBoxStartProgram.Checked = m_Properties.StartProgram;
            textBoxExecutablePath.Text = m_Properties.ExecutablePath ?? string.Empty;
            textBoxStartFolder.Text = m_Properties.StartFolder ?? string.Empty;
            CustomizeControls();
        }

        private void GetProperties()
        {
            if (m_Properties == null)
                m_Properties = new RDPStartProgramProperties();

            m_Properties.StartProgram = checkBoxStartProgram.Checked;
            m_Properties.ExecutablePath = textBoxExecutablePath.Text;
            m_Properties.StartFolder = textBoxStartFolder.Text;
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
        /// Path and folder can be edited only while the program start is switched on.
        /// </summary>
        private void CustomizeControls()
        {
            bool start = checkBoxStartProgram.Checked && !m_ReadOnly;
            checkBoxStartProgram.Enabled = !m_ReadOnly;
            labelExecutablePath.Enabled = start;
            textBoxExecutablePath.Enabled = start;
            labelStartFolder.Enabled = start;
            textBoxStartFolder.Enabled = start;
        }

        private void checkBoxStartProgram_CheckedChanged(object sender, EventArgs e)
        {
            CustomizeControls();
        }

        #region IPropertiesControlMultiEditCustomizeProperties

        public object CustomizePropertiesWithMultiEditTags(object oldProperties, object customizedProperties, List<string> multiEditTags)
        {
            if (oldProperties is RDPStartProgramProperties && customizedProperties is RDPStartProgramProperties)
            {
                RDPStartProgramProperties oldProps = (RDPStartProgramProperties)((RDPStartProgramProperties)oldProperties).Clone();
                RDPStartProgramProperties customProps = (RDPStartProgramProperties)customizedProperties;

                if (multiEditTags.Contains("RdpStartProgram"))
                    oldProps.StartProgram = customProps.StartProgram;
                if (multiEditTags.Contains("RdpExecutablePath"))
                    oldProps.ExecutablePath = customProps.ExecutablePath;
                if (multiEditTags.Contains("RdpStartFolder"))
                    oldProps.StartFolder = customProps.StartFolder;

                return oldProps;
            }
            return null;
        }

        #endregion

        private void InitializeComponent()
        {
            this.tableLayoutPanel1 = new TableLayoutPanel();
            this.labelXStartProgram = new DevComponents.DotNetBar.LabelX();
            this.checkBoxStartProgram = new CheckBox();
            this.labelExecutablePath = new Label();
            this.textBoxExecutablePath = new TextBox();
            this.labelStartFolder = new Label();
            this.textBoxStartFolder = new TextBox();
            this.checkBoxX1 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.checkBoxX2 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.checkBoxX3 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.tableLayoutPanel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // tableLayoutPanel1
            // 
            this.tableLayoutPanel1.ColumnCount = 3;
            this.tableLayoutPanel1.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 25F));
            this.tableLayoutPanel1.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 150F));
            this.tableLayoutPanel1.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100F));
            this.tableLayoutPanel1.Controls.Add(this.labelXStartProgram, 0, 0);
            this.tableLayoutPanel1.SetColumnSpan(this.labelXStartProgram, 3);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX1, 0, 1);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxStartProgram, 1, 1);
            this.tableLayoutPanel1.SetColumnSpan(this.checkBoxStartProgram, 2);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX2, 0, 2);
            this.tableLayoutPanel1.Controls.Add(this.labelExecutablePath, 1, 2);
            this.tableLayoutPanel1.Controls.Add(this.textBoxExecutablePath, 2, 2);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX3, 0, 3);
            this.tableLayoutPanel1.Controls.Add(this.labelStartFolder, 1, 3);
            this.tableLayoutPanel1.Controls.Add(this.textBoxStartFolder, 2, 3);
            this.tableLayoutPanel1.Dock = DockStyle.Fill;
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            this.tableLayoutPanel1.RowCount = 5;
            for (int i = 0; i < 4; i++)
                this.tableLayoutPanel1.RowStyles.Add(new RowStyle(SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new RowStyle(SizeType.Percent, 100F));
            this.tableLayoutPanel1.TabIndex = 0;
            // 
            // labelXStartProgram
            // 
            this.labelXStartProgram.Dock = DockStyle.Fill;
            this.labelXStartProgram.Name = "labelXStartProgram";
            this.labelXStartProgram.TabIndex = 0;
            // 
            // checkBoxStartProgram
            // 
            this.checkBoxStartProgram.Dock = DockStyle.Fill;
            this.checkBoxStartProgram.Name = "checkBoxStartProgram";
            this.checkBoxStartProgram.TabIndex = 1;
            this.checkBoxStartProgram.CheckedChanged += new EventHandler(this.checkBoxStartProgram_CheckedChanged);
            // 
            // labelExecutablePath, textBoxExecutablePath
            // 
            this.labelExecutablePath.Dock = DockStyle.Fill;
            this.labelExecutablePath.Name = "labelExecutablePath";
            this.labelExecutablePath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.textBoxExecutablePath.Dock = DockStyle.Fill;
            this.textBoxExecutablePath.Name = "textBoxExecutablePath";
            this.textBoxExecutablePath.TabIndex = 2;
            // 
            // labelStartFolder, textBoxStartFolder
            // 
            this.labelStartFolder.Dock = DockStyle.Fill;
            this.labelStartFolder.Name = "labelStartFolder";
            this.labelStartFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.textBoxStartFolder.Dock = DockStyle.Fill;
            this.textBoxStartFolder.Name = "textBoxStartFolder";
            this.textBoxStartFolder.TabIndex = 3;
            // 
            // checkBoxX1..3: multi-edit markers, shown by the host when several connections are edited
            // 
            this.checkBoxX1.Name = "checkBoxX1";
            this.checkBoxX1.Tag = "MultiEdit:RdpStartProgram";
            this.checkBoxX1.Visible = false;
            this.checkBoxX2.Name = "checkBoxX2";
            this.checkBoxX2.Tag = "MultiEdit:RdpExecutablePath";
            this.checkBoxX2.Visible = false;
            this.checkBoxX3.Name = "checkBoxX3";
            this.checkBoxX3.Tag = "MultiEdit:RdpStartFolder";
            this.checkBoxX3.Visible = false;
            // 
            // RemoteProgramPropertiesControl
            // 
            this.Controls.Add(this.tableLayoutPanel1);
            this.Name = "RemoteProgramPropertiesControl";
            this.Size = new System.Drawing.Size(450, 200);
            this.tableLayoutPanel1.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
