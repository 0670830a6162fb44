/*
 * Keeps the SSH settings of a connection (port, compression, PuTTY session, log file, append flag)
 * in step between an SSHConnectionProperties object and the designer's controls. Assigning
 * Properties fills the controls from a copy of the value; reading Properties, or any control
 * losing focus, copies the control values back into a working object. The Configure button runs
 * putty.exe and then reloads the session list. CustomizePropertiesWithMultiEditTags builds a
 * merged object for multi-edit, taking only the tagged fields from the edited values.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Windows.Forms;
using CloudAdminAPI.Interfaces;
using PlugInSSHTelnet.DataObjects;
using PlugInSSHTelnet.Helper;
using PlugInSSHTelnet.Properties;
using System.IO;

namespace PlugInSSHTelnet.Controls
{
    /// <summary>
    /// Class providing controls to edit connection properties
    /// </summary>
    public partial class SSHConnectionPropertiesControl : UserControl, IPropertiesControl, IPropertiesControlMultiEditCustomizeProperties
    {
        /// <summary>
        /// Working object filled from the controls and returned by the Properties getter; kept
        /// apart from m_OrgProperties, so reading back never touches the copy taken on assignment.
        /// </summary>
        private SSHConnectionProperties m_Properties;
        /// <summary>
        /// Copy of the last assigned value, or fresh defaults, used only to fill the controls.
        /// </summary>
        private SSHConnectionProperties m_OrgProperties;
        private bool m_ReadOnly;       

        /// <summary>
        /// Constructor
        /// </summary>
        public SSHConnectionPropertiesControl()
        {
            InitializeComponent();
            LocalizeControls();
            // The combo is filled here, before any Properties assignment, so
            // SelectPuttySessionItem has entries to choose from.
            PuttyHelper.FillPuTTYSessionCombo(comboBoxExSession);

            RegisterFocusLostHandlers(this.Controls);
        }

        /// <summary>
        /// RegisterFocusLostHandlers.
        /// </summary>
        /// <param name="controls">The controls.</param>
        private void RegisterFocusLostHandlers(Control.ControlCollection controls)
        {
            foreach (Control control in controls)
            {
                // Recursing first means controls nested inside tableLayoutPanel1 are wired too;
                // without it only the panel itself would get the handler.
                RegisterFocusLostHandlers(control.Controls);
                control.LostFocus += ValueChanged;
            }
        }

        /// <summary>
        /// Value change event handler
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void ValueChanged(object sender, EventArgs e)
        {
            // Refreshes m_Properties whenever any control loses focus, not only when Properties is
            // read.
            GetProperties();
        }

        /// <summary>
        /// Localize controls
        /// </summary>
        private void LocalizeControls()
        {
            labelXGeneral.Text = Resources.Properties_General_Caption;
            labelXPutty.Text = Resources.Properties_Putty_Caption;
            labelPort.Text = Resources.Properties_Port;
            labelSession.Text = Resources.Properties_Session;
            checkBoxCompression.Text = Resources.Properties_Compression;
            labelLogFile.Text = Resources.Properties_Logfile;
            checkBoxAppendLog.Text = Resources.Properties_AppendLogfile;
            labelXLogSettings.Text = Resources.Properties_Log_Caption;
            buttonXBrowseLogfile.Text = CloudAdminResources.Resources.ButtonBrowse;
            buttonXConfigure.Text = Resources.Properties_ConfigurePutty;
        }

        /// <summary>
        /// Property (Getter/Setter)
        /// </summary>
        public object Properties
        {
            get
            {
                // Reading the controls again here picks up text typed into a field that still has
                // focus, which LostFocus has not yet reported.
                GetProperties();
                return m_Properties;
            }
            set
            {
                // Any other value, null included, falls through to a default
                // SSHConnectionProperties.
                if (value is SSHConnectionProperties)
                {
                    // Clone gives the control its own object, separate from the one the caller
                    // passed in.
                    m_OrgProperties = (SSHConnectionProperties)((SSHConnectionProperties)value).Clone();
                }
                else
                {
                    m_OrgProperties = new SSHConnectionProperties();
                }
                
                SetProperties(m_OrgProperties);
            }
        }

        /// <summary>
        /// Set the controls with property values
        /// </summary>
        /// <param name="props"></param>
        private void SetProperties(SSHConnectionProperties props)
        {
            checkBoxCompression.Checked             = props.Compression;
            textBoxPort.Text                        = props.Port;
            // Finding the entry that matches the stored session name is left to PuttyHelper.
            PuttyHelper.SelectPuttySessionItem(comboBoxExSession, props.PuTTYSession);
            textBoxLogFile.Text                     = props.Logfile;
            checkBoxAppendLog.Checked               = props.AppendLogFile;
        }

        /// <summary>
        /// Get the properties from the controls
        /// </summary>
        private void GetProperties()
        {
            // Created on the first read, then reused. Later reads overwrite this same instance, so
            // an object returned earlier also shows later edits.
            if (m_Properties == null)
            {
                m_Properties = new SSHConnectionProperties();
            }

            m_Properties.Compression    = checkBoxCompression.Checked;
            m_Properties.Port           = textBoxPort.Text;
            // The selected combo entry is cast to PuttySessionComboItem, so an entry is expected
            // to be selected whenever values are read back.
            m_Properties.PuTTYSession   = ((PuttySessionComboItem)comboBoxExSession.SelectedItem).Value;
            m_Properties.AppendLogFile  = checkBoxAppendLog.Checked;
            m_Properties.Logfile        = textBoxLogFile.Text;
        }

        /// <summary>
        /// ReadOnly (Setter)
        /// </summary>
        public bool ReadOnly
        {
            // Port and log path boxes use ReadOnly instead of Enabled, so their text can still be
            // selected. The section caption labels are left as they are.
            set
            {
                m_ReadOnly                      = value;
                labelPort.Enabled               = !value;
                labelSession.Enabled            = !value;
                checkBoxCompression.Enabled     = !value;
                textBoxPort.ReadOnly            = value;
                comboBoxExSession.Enabled       = !value;
                textBoxLogFile.ReadOnly         = value;
                checkBoxAppendLog.Enabled       = !value;
                buttonXConfigure.Enabled        = !value;
                buttonXBrowseLogfile.Enabled    = !value;
                labelLogFile.Enabled            = !value;
            }
        }

        /// <summary>
        /// Configure button click event handler
        /// Starts the putty client configuration
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void buttonXConfigure_Click(object sender, EventArgs e)
        {
            Process process;
            var pi = new ProcessStartInfo();
            pi.FileName = Path.Combine(Application.StartupPath, "putty.exe");
            // The session name is captured before PuTTY runs, because refilling the combo
            // afterwards replaces its entries.
            var selectedSessionName = ((PuttySessionComboItem)comboBoxExSession.SelectedItem).Value;
            process = Process.Start(pi);
            // Blocks the UI thread until PuTTY exits, so the session list is reloaded only after
            // the user closes it.
            process.WaitForExit();

            //Refresh sessionlist after configuration change
            PuttyHelper.FillPuTTYSessionCombo(comboBoxExSession);
            //Restore previous selection
            PuttyHelper.SelectPuttySessionItem(comboBoxExSession, selectedSessionName);
        }

        /// <summary>
        /// Browse logfile click event handler
        /// Open thy SaveFileDialog
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void buttonXBrowseLogfile_Click(object sender, EventArgs e)
        {
            var sfd = new SaveFileDialog();
            sfd.RestoreDirectory = true;
            // The part before the bar is the display text and the part after it is the pattern, so
            // only .log files are listed.
            sfd.Filter = "*.log|*.log";
            if (sfd.ShowDialog(this) == DialogResult.OK)
            {
                textBoxLogFile.Text = sfd.FileName;
            }
        }


        /// <summary>
        /// Prepares the property object used for multi edit changes accepting all tagged properties in the user interface
        /// </summary>
        /// <param name="oldProperties"></param>
        /// <param name="customizedProperties"></param>
        /// <param name="multiEditTags"></param>
        /// <returns></returns>
        public object CustomizePropertiesWithMultiEditTags(object oldProperties, object customizedProperties, List<string> multiEditTags)
        {
            // Returns null unless both arguments are SSHConnectionProperties.
            if (oldProperties is SSHConnectionProperties && customizedProperties is SSHConnectionProperties)
            {
                // Starting from a clone of the old values keeps every untagged field unchanged.
                // Example: with tags ["SshPort"], old port 22 with compression on, and customized
                // port 2222 with compression off, the result has port 2222 and compression still
                // on.
                var newProperties = (SSHConnectionProperties) ((SSHConnectionProperties) oldProperties).Clone();
                SSHConnectionProperties changesProperties = (SSHConnectionProperties) customizedProperties;

                // These tag strings match the Tag values after "MultiEdit:" on the hidden
                // CheckBoxX controls in the designer, one tag per field.
                if (multiEditTags.Contains("SshPort"))
                {
                    newProperties.Port = changesProperties.Port;
                }
                if (multiEditTags.Contains("SshCompression"))
                {
                    newProperties.Compression = changesProperties.Compression;
                }
                if (multiEditTags.Contains("SshSession"))
                {
                    newProperties.PuTTYSession = changesProperties.PuTTYSession;
                }
                if (multiEditTags.Contains("SshLogfile"))
                {
                    newProperties.Logfile = changesProperties.Logfile;
                }
                if (multiEditTags.Contains("SshAppendLog"))
                {
                    newProperties.AppendLogFile = changesProperties.AppendLogFile;
                }
                return newProperties;
            }

            return null;
        }
    }
}
