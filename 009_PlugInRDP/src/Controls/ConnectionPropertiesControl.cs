/*
 * Shows the settings of an RDP connection in a form and moves them between the controls and an
 * RDPConnectionProperties object. The Properties setter stores the given object and pushes its
 * values into the controls through SetProperties. The getter and every LostFocus event run
 * GetProperties, which writes the control values back into one reused object. ReadOnly switches
 * the editable controls through CustomizeControls. For multi-edit,
 * CustomizePropertiesWithMultiEditTags copies only the fields whose tag is listed from the
 * customized object onto a clone of the old one. The combo boxes must be filled by
 * LocalizeControls before values are set or read, and the constructor does this.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using CommonUIHelper.KeyValue;
using PlugInRDP.DataObjects;
using CloudAdminAPI.Interfaces;
using PlugInRDP.Properties;
namespace PlugInRDP.Controls
{
    /// <summary>
    /// Control zur Anzeige der Eigenschaften der RDP-Verbindung
    /// </summary>
    public partial class ConnectionPropertiesControl : UserControl, IPropertiesControl, IPropertiesControlMultiEditCustomizeProperties
    {
        /// <summary>
        /// Object filled from the controls. It is created on the first read and then updated in
        /// place, so every read of Properties returns the same instance.
        /// </summary>
        private RDPConnectionProperties m_Properties;
        /// <summary>
        /// Object last passed to the Properties setter, or a new default one when the value was
        /// null or of another type.
        /// </summary>
        private RDPConnectionProperties m_OrgProperties;
        /// <summary>
        /// Flag gibt an ob die Eigenschaften schriebgeschützt sind
        /// </summary>
        private Boolean m_ReadOnly = false;

        public ConnectionPropertiesControl()
        {
            // Builds the controls first, because LocalizeControls sets texts and fills combo boxes
            // on them, and the handler registration walks the finished control tree.
            InitializeComponent();
            LocalizeControls();
            RegisterFocusLostHandlers(this.Controls);
        }

        /// <summary>
        /// Registriert alle Events für die verschiedenen Steuerelemente in der rekursiven Hierarchie 
        /// </summary>
        /// <param name="controls">Collection der Steuerelemente bei der das Register anfängt</param>
        private void RegisterFocusLostHandlers(Control.ControlCollection controls)
        {
            // Recurses before hooking each control, so the controls nested inside
            // tableLayoutPanel1 get the handler too, not only the top-level panel.
            foreach (Control c in controls)
            {
                RegisterFocusLostHandlers(c.Controls);
                // Leaving any control refreshes m_Properties, so it follows the form even when
                // Properties is never read.
                c.LostFocus += new EventHandler(ValueChanged);
            }
        }
        /// <summary>
        /// Wird aufgerufen wenn der Wert eines Steuerelements geändert wurde
        /// </summary>
        /// <param name="sender">Steuerelement dessen Wert geändert wurde</param>
        /// <param name="e">Argment</param>
        private void ValueChanged(object sender, EventArgs e)
        {
            GetProperties();
        }
        /// <summary>
        /// Beschriftet alle freien Labels der Steuerelemente in der Sprache des Betriebssystems
        /// </summary>
        private void LocalizeControls()
        {
            labelXGeneral.Text = Resources.Properties_Connection_General;
            labelXAuthentication.Text = Resources.Properties_Connection_ServerAuth;

            labelPort.Text = Resources.Properties_Connection_Port;
            checkBoxConsole.Text = Resources.Properties_Connection_ConnectToConsole;
            checkBoxReconnect.Text = Resources.Properties_Connection_ReconnectIfDropped;
            checkBoxCompression.Text = Resources.Properties_Connection_Compression;
            checkBoxUseMultimon.Text = Resources.Properties_Connection_UseMultiMonitor;
            checkBoxDisableCredSSP.Text =
                Resources.Properties_Connection_DisableCredSspSupport;
            checkBoxUsePluginDlls.Text = Resources.Properties_Connection_UsePluginDlls;
            labelClientProtocolSpec.Text =
                Resources.Properties_Connection_ClientProtocolSpec;
            // Clears the list first, so a second call does not duplicate entries. Each item pairs
            // the enum value as an Int32 key with the localized text, which fits the ValueMember
            // "Key" and DisplayMember "Value" set in the designer.
            this.comboBoxExClientProtocolSpec.Items.Clear();
            this.comboBoxExClientProtocolSpec.Items.Add(
                new KeyValueIntString(
                    (Int32)RDPConnectionProperties.ClientSpec.FullMode,
                    Resources.Properties_Connection_ClientCacheMode_FullMode));
            this.comboBoxExClientProtocolSpec.Items.Add(
                new KeyValueIntString(
                    (Int32)RDPConnectionProperties.ClientSpec.SmallCacheMode,
                    Resources.Properties_Connection_ClientCacheMode_SmallCacheMode));
            this.comboBoxExClientProtocolSpec.Items.Add(
                new KeyValueIntString(
                    (Int32)RDPConnectionProperties.ClientSpec.ThinClientMode,
                    Resources.Properties_Connection_ClientCacheMode_ThinClientMode));
            labelAuthenticationVerification.Text =
                Resources.Properties_Connection_Authentication;
            // Same scheme as the cache mode list: each key is the Int32 value of an
            // AuthenticationLevel member.
            this.comboBoxExAuthentication.Items.Clear();
            this.comboBoxExAuthentication.Items.Add(
                new KeyValueIntString(
                    (Int32)RDPConnectionProperties.AuthenticationLevel.NoAuth,
                    Resources.Properties_Connection_Authentication_NoAuth));
            this.comboBoxExAuthentication.Items.Add(
                new KeyValueIntString(
                    (Int32)RDPConnectionProperties.AuthenticationLevel.RequireAuth,
                    Resources.Properties_Connection_Authentication_RequireAuth));
            this.comboBoxExAuthentication.Items.Add(
                new KeyValueIntString(
                    (Int32)RDPConnectionProperties.AuthenticationLevel.AttemptAuth,
                    Resources.Properties_Connection_Authentication_AttemptAuth));
        }

        #region IPropertiesControl Member
        /// <summary>
        /// Properties werden an die aufrufende Methode zurückgegeben
        /// </summary>
        public object Properties
        {
            get
            {
                GetProperties();
                return this.m_Properties;
            }
            set
            {
                // Anything that is not an RDPConnectionProperties, null included, falls back to a
                // default object, so SetProperties always gets a non-null argument.
                if (value != null && value is RDPConnectionProperties)
                {
                    this.m_OrgProperties = (RDPConnectionProperties)value;
                }
                else
                {
                    this.m_OrgProperties = new RDPConnectionProperties();
                }
                // Fills the controls from the stored object. m_Properties is not touched here, but
                // the next read rebuilds it from the controls.
                SetProperties(this.m_OrgProperties);
            }
        }

        /// <summary>
        /// Steuert ob die Einstellungen der Properties änderbar sind
        /// </summary>
        public bool ReadOnly
        {
            // Write-only. Each assignment applies the enabled state to the controls at once.
            set
            {
                this.m_ReadOnly = value;
                CustomizeControls();
            }
        }

        /// <summary>
        /// Alle Steuerelemente werden aktiviert oder deaktiviert
        /// </summary>
        private void CustomizeControls()
        {
            checkBoxCompression.Enabled = !m_ReadOnly;
            checkBoxConsole.Enabled = !m_ReadOnly;
            checkBoxDisableCredSSP.Enabled = !m_ReadOnly;
            checkBoxReconnect.Enabled = !m_ReadOnly;
            checkBoxUsePluginDlls.Enabled = !m_ReadOnly;
            checkBoxUseMultimon.Enabled = !m_ReadOnly;
            comboBoxExClientProtocolSpec.Enabled = !m_ReadOnly;
            comboBoxExAuthentication.Enabled = !m_ReadOnly;
            // The port box is made read-only instead of disabled. The two section heading labels
            // keep their state.
            txtPort.ReadOnly = m_ReadOnly;

            labelAuthenticationVerification.Enabled = !m_ReadOnly;
            labelPort.Enabled = !m_ReadOnly;
            labelClientProtocolSpec.Enabled = !m_ReadOnly;
        }
        /// <summary>
        /// Setzt die Werte in die Steuerelemente
        /// </summary>
        /// <param name="props">Eigenschaften</param>
        private void SetProperties(RDPConnectionProperties props)
        {
            checkBoxCompression.Checked = props.Compression;
            checkBoxConsole.Checked = props.ConnectToConsole;
            checkBoxDisableCredSSP.Checked = props.DisableCredSSP;
            checkBoxReconnect.Checked = props.ReconnectIfConnectionDroped;
            checkBoxUseMultimon.Checked = props.UseMultiMonitor;
            checkBoxUsePluginDlls.Checked = props.PluginsEnabled;
            txtPort.Text = props.Port.ToString();
            // Convert.ToInt32 turns the enum into its underlying number, which is the same key the
            // combo items got in LocalizeControls. For example, AuthenticationLevel.RequireAuth
            // selects the item whose key is (Int32)RequireAuth.
            KeyValueComboHelper.SetComboIndexKeyString(comboBoxExClientProtocolSpec,
                                                       Convert.ToInt32(props.ClientProtocolSpec));
            KeyValueComboHelper.SetComboIndexKeyString(comboBoxExAuthentication,
                                                       Convert.ToInt32(props.Authentication));
        }
        /// <summary>
        /// Lies alle Werte aus den Steuerelementen und legt diese in Properties ab
        /// </summary>
        private void GetProperties()
        {
            // Created lazily on the first read, whether that comes from the getter or from a
            // LostFocus event.
            if (m_Properties == null)
            {
                this.m_Properties = new RDPConnectionProperties();
            }
            this.m_Properties.Compression = checkBoxCompression.Checked;
            this.m_Properties.ConnectToConsole = checkBoxConsole.Checked;
            this.m_Properties.DisableCredSSP = checkBoxDisableCredSSP.Checked;
            // Reads whatever the masked box holds. The mask "09999" allows one to five digits, so
            // values up to 99999 can pass. An empty box gives the standard RDP port 3389. No range
            // check happens here.
            int port;
            this.m_Properties.Port = int.TryParse(txtPort.Text, out port) ? port : 3389;
            this.m_Properties.ReconnectIfConnectionDroped = checkBoxReconnect.Checked;
            this.m_Properties.PluginsEnabled = checkBoxUsePluginDlls.Checked;
            this.m_Properties.UseMultiMonitor = checkBoxUseMultimon.Checked;
            // The casts expect the selected item to be one of the KeyValueIntString entries added
            // in LocalizeControls. Its Int32 key is cast back to the enum.
            this.m_Properties.ClientProtocolSpec =
                (RDPConnectionProperties.ClientSpec)
                ((KeyValueIntString)comboBoxExClientProtocolSpec.SelectedItem).Key;
            this.m_Properties.Authentication =
                (RDPConnectionProperties.AuthenticationLevel)
                ((KeyValueIntString)comboBoxExAuthentication.SelectedItem).Key;
        }
        #endregion

        #region IPropertiesControlMultiEditCutomizeProperties Members

        public object CustomizePropertiesWithMultiEditTags(object oldProperties, object customizedProperties, List<string> multiEditTags)
        {
            // Returns null when either argument is not an RDPConnectionProperties.
            if (oldProperties is RDPConnectionProperties && customizedProperties is RDPConnectionProperties)
            {
                // Starts from a clone of the old settings, so every field without a tag keeps its
                // old value. For example, with tags { "RdpPort" }, old port 3389 and changed port
                // 3390, the result has port 3390 and every other field from oldProperties.
                RDPConnectionProperties returnProps = (RDPConnectionProperties)((RDPConnectionProperties)oldProperties).Clone();
                RDPConnectionProperties changedProps = (RDPConnectionProperties)customizedProperties;
                // These tag names match the text after "MultiEdit:" in the Tag of the hidden
                // CheckBoxX controls beside each setting. List.Contains compares exact,
                // case-sensitive strings, so any spelling difference drops that field.
                if (multiEditTags.Contains("RdpPort"))
                {
                    returnProps.Port = changedProps.Port;
                }
                if (multiEditTags.Contains("RdpConnectConsole"))
                {
                    returnProps.ConnectToConsole = changedProps.ConnectToConsole;
                }
                if (multiEditTags.Contains("RdpReconnect"))
                {
                    returnProps.ReconnectIfConnectionDroped = changedProps.ReconnectIfConnectionDroped;
                }
                if (multiEditTags.Contains("RdpCompression"))
                {
                    returnProps.Compression = changedProps.Compression;
                }
                if (multiEditTags.Contains("RdpPluginDlls"))
                {
                    returnProps.PluginsEnabled = changedProps.PluginsEnabled;
                }
                if (multiEditTags.Contains("RdpMultiMonitor"))
                {
                    returnProps.UseMultiMonitor = changedProps.UseMultiMonitor;
                }
                if (multiEditTags.Contains("RdpAuthentication"))
                {
                    returnProps.Authentication = changedProps.Authentication;
                }
                if (multiEditTags.Contains("RdpDisableCredSSP"))
                {
                    returnProps.DisableCredSSP = changedProps.DisableCredSSP;
                }
                if (multiEditTags.Contains("RdpClientProtocolSpec"))
                {
                    returnProps.ClientProtocolSpec = changedProps.ClientProtocolSpec;
                }
                // Returns the clone. changedProps is only read, never assigned.
                return returnProps;
            }
            return null;
        }

        #endregion
    }
}
