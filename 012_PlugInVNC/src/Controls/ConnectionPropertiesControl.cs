/*
 * Edits VNC connection settings (port, authentication mode, encoding, CopyRect, shared connection
 * and proxy settings) in a WinForms user control. Setting Properties works on a clone of the given
 * object, or a new default one, and copies its fields into the controls. Reading Properties, or
 * any control losing focus, copies the control values back into that same object. Combo box
 * indexes are cast straight to the enum types, so the order of the items added in LocalizeControls
 * must follow the numeric order of the enum values. For multi-edit, only the tagged fields are
 * copied from edited properties onto a clone of the old ones.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using CloudAdminAPI.Interfaces;
using PlugInVNC.DataObjects;
using PlugInVNC.Properties;
using CloudAdminCommon.Helper;

namespace PlugInVNC.Controls
{
    public partial class ConnectionPropertiesControl : UserControl, 
                                                    IPropertiesControl,
                                                    IPropertiesControlMultiEditCustomizeProperties
    {
        #region Private Members

        /// <summary>
        /// Working copy that the controls read from and write to. It stays null until Properties is
        /// set, and GetProperties writes into it without a null check, so Properties must be
        /// assigned before any control can lose focus.
        /// </summary>
        VNCConnectionProperties m_Properties;
        /// <summary>
        /// Defaults to false, so the control is editable until ReadOnly is set to true.
        /// </summary>
        private bool m_ReadOnly;

        #endregion

        public ConnectionPropertiesControl()
         {
           // Must run first, because the steps below use the controls created here.
           InitializeComponent();
         
            LocalizeControls();
            // Starts from the top-level controls. The recursion then reaches every nested control,
            // including those inside tableLayoutPanel1.
            RegisterFocusLostHandlers(this.Controls);
         }


        /// <summary>
        /// Walks depth-first and handles children before their parent. Each control gets one
        /// LostFocus subscription per call, so calling this again would run GetProperties twice on
        /// each focus loss.
        /// </summary>
        private void RegisterFocusLostHandlers( Control.ControlCollection controls )
        {
            foreach ( Control parent in controls )
            {
               RegisterFocusLostHandlers( parent.Controls );
               parent.LostFocus += ValueChanged;
            }
        }

       private void ValueChanged(object sender, EventArgs e)
       {
          // Keeps m_Properties in step with the controls each time the user leaves a field.
          GetProperties();
       } 


        #region Private Methods

        /// <summary>
        /// Replaces the designer texts with resource strings and rebuilds the three combo lists.
        /// The lists are cleared first so that calling this again does not duplicate items.
        /// SetProperties depends on these items to set SelectedIndex.
        /// </summary>
        private void LocalizeControls()
        {
             labelXGeneral.Text = Resources.Properties_General_Caption;
             labelXProxy.Text = Resources.Properties_Proxy_Caption;
             labelPort.Text = Resources.Properties_Port;
             labelEncoding.Text = Resources.Properties_Encoding;
             labelAuthMode.Text = Resources.Properties_AuthenticationMode;
             labelProxyIp.Text = Resources.Properties_Proxy_IP;
             labelProxyType.Text = Resources.Properties_Proxy_Type;
             labelProxyPort.Text = Resources.Properties_Proxy_Port;
             labelCredentials.Text = Resources.Properties_Proxy_Credentials;
             checkBoxCopyRect.Text = Resources.Properties_CopyRect;
             checkBoxSharedConnection.Text = Resources.Properties_SharedConnection;     

             comboBoxExEncoding.Items.Clear();
             // Position matters: index 3 (Hextile) is read back as (VNCEncodingTypes)3 in
             // GetProperties.
             comboBoxExEncoding.Items.Add(Resources.Encoding_Raw);
             comboBoxExEncoding.Items.Add(Resources.Encoding_RRE);
             comboBoxExEncoding.Items.Add(Resources.Encoding_CoRRE);
             comboBoxExEncoding.Items.Add(Resources.Encoding_Hextile);
             comboBoxExEncoding.Items.Add(Resources.Encoding_Zlib);
             comboBoxExEncoding.Items.Add(Resources.Encoding_Tight);
             comboBoxExEncoding.Items.Add(Resources.Encoding_ZlibHex);
             comboBoxExEncoding.Items.Add(Resources.Encoding_ZRLE);
             comboBoxExEncoding.Items.Add(Resources.Encoding_ULTRA);
             comboBoxExEncoding.Items.Add(Resources.Encoding_ZYWRLE);  

             comboBoxExProxyType.Items.Clear();
             // Index 0 is the "no proxy" entry. CustomizeControls treats any index above 0 as a
             // configured proxy.
             comboBoxExProxyType.Items.Add(Resources.ProxyType_None);
             comboBoxExProxyType.Items.Add(Resources.ProxyType_Socks5);
             comboBoxExProxyType.Items.Add(Resources.ProxyType_HTTP);
             comboBoxExProxyType.Items.Add(Resources.ProxyType_UltraVNCRepeater);   

             comboBoxExAuthMode.Items.Clear();
             comboBoxExAuthMode.Items.Add(Resources.AuthMode_VNC);
             comboBoxExAuthMode.Items.Add(Resources.AuthMode_Windows);
        }

        #endregion

        #region IPropertiesControl Member

        public object Properties
        {
            set
            {
                if (value is VNCConnectionProperties)
                {
                    // Keeps the result of Clone, so the control's edits go into that object and
                    // not into the argument.
                    m_Properties = (VNCConnectionProperties)((VNCConnectionProperties)value).Clone();
                }
                else
                {
                    // Any other value, including null, is replaced by a fresh default properties
                    // object.
                    m_Properties = new VNCConnectionProperties();
                }

                SetProperties();
            }

            get
            {
                GetProperties();
                return m_Properties;
            }
        }

        private void SetProperties()
        {

            textBoxPort.Text = m_Properties.Port;
            // The enum value is used as a list index. The value must lie within the items added in
            // LocalizeControls, or the assignment throws.
            comboBoxExAuthMode.SelectedIndex = (int)m_Properties.AuthenticationMode;
            comboBoxExEncoding.SelectedIndex = (int)m_Properties.Encoding;
            checkBoxCopyRect.Checked = m_Properties.CopyRect;
            checkBoxSharedConnection.Checked = m_Properties.SharedConnection;

            comboBoxExProxyType.SelectedIndex = (int) m_Properties.ProxyType;
            // Applies the enable and disable rules for the new proxy type straight away, since the
            // event only fires when the index actually changes.
            comboBoxExProxyType_SelectedIndexChanged(null, null);

            textBoxProxyPort.Text = m_Properties.ProxyPort.ToString();
            textBoxProxyIp.Text = m_Properties.ProxyIP;

            // The credentials tree is filled before the node matching the stored id is selected.
            // Selecting first would find no nodes.
            ComboTreeHelper.FillWithCredentials(comboTreeCredentials);
            ComboTreeHelper.SetItem(this.comboTreeCredentials, m_Properties.ProxyCredentialsId);
            
            CustomizeControls();
        }

        private void GetProperties()
        {     
            m_Properties.Port = textBoxPort.Text;
            // If nothing is selected, SelectedIndex is -1 and is stored as enum value -1.
            m_Properties.AuthenticationMode =(VNCAuthenticationTypes) (comboBoxExAuthMode.SelectedIndex);
            m_Properties.Encoding = (VNCEncodingTypes) (comboBoxExEncoding.SelectedIndex);
            m_Properties.CopyRect = checkBoxCopyRect .Checked;
            m_Properties.SharedConnection = checkBoxSharedConnection .Checked;
            m_Properties.ProxyType = (VNCProxyTypes)(comboBoxExProxyType.SelectedIndex);
            int proxyPort;
            // TryParse leaves 0 when it fails. For example, an empty proxy port box gives
            // ProxyPort 0.
            int.TryParse(textBoxProxyPort.Text, out proxyPort);
            m_Properties.ProxyPort = proxyPort;
            m_Properties.ProxyIP = textBoxProxyIp.Text;
            // Unboxes the selected node's Tag as a Guid. This needs a node to be selected whose
            // Tag holds a Guid, or the cast throws.
            m_Properties.ProxyCredentialsId = (Guid) this.comboTreeCredentials.SelectedNode.Tag;
        }

        #endregion

        #region IPropertiesControl Members


        /// <summary>
        /// This property has a setter only. It reapplies the enable rules at once so that the
        /// controls reflect the new mode.
        /// </summary>
        public bool ReadOnly
        {
            set 
            { 
                m_ReadOnly = value;
                CustomizeControls();
            }
        }


        #endregion

        private void comboBoxExProxyType_SelectedIndexChanged(object sender, EventArgs e)
        {
            CustomizeControls();
        }

        private void CustomizeControls()
        {
            // Example: with ReadOnly false and HTTP (index 2) selected, this is true and the proxy
            // IP, port and credentials fields are enabled. With index 0, or with ReadOnly true, it
            // is false.
            bool proxyConfigured = 
                (comboBoxExProxyType.SelectedIndex > 0) 
                && (!m_ReadOnly);

            labelPort.Enabled = !m_ReadOnly;
            labelAuthMode.Enabled = !m_ReadOnly;
            labelEncoding.Enabled = !m_ReadOnly;

            // The port box is made read-only rather than disabled, so its text can still be
            // selected while editing is blocked.
            textBoxPort.ReadOnly = m_ReadOnly;
            comboBoxExAuthMode.Enabled = !m_ReadOnly;
            comboBoxExEncoding.Enabled = !m_ReadOnly;
            checkBoxCopyRect.Enabled = !m_ReadOnly;
            checkBoxSharedConnection.Enabled = !m_ReadOnly;       

            comboBoxExProxyType.Enabled = !m_ReadOnly;
            textBoxProxyPort.Enabled = proxyConfigured && !m_ReadOnly;
            textBoxProxyIp.Enabled = proxyConfigured && !m_ReadOnly;
            labelProxyPort.Enabled = proxyConfigured && !m_ReadOnly;
            labelProxyIp.Enabled = proxyConfigured && !m_ReadOnly;
            labelProxyType.Enabled = !m_ReadOnly;

            labelCredentials.Enabled = proxyConfigured && !m_ReadOnly;
            comboTreeCredentials.Enabled = proxyConfigured && !m_ReadOnly;
         }

        #region IPropertiesControlMultiEditCustomizeProperties Members

        /// <summary>
        /// Returns a clone of oldProperties in which each field named in multiEditTags is
        /// overwritten from customizedProperties. The tag names match the "MultiEdit:" suffixes on
        /// the hidden designer checkboxes. For example, tags ["VncPort"] change only Port. Untagged
        /// fields keep their old values.
        /// </summary>
        public object CustomizePropertiesWithMultiEditTags(object oldProperties,
                                                        object customizedProperties,
                                                        List<string> multiEditTags)
        {
            if (oldProperties is VNCConnectionProperties)
            {
                if (customizedProperties is VNCConnectionProperties)
                {
                    VNCConnectionProperties oldVNCProperties =
                        (VNCConnectionProperties)((VNCConnectionProperties)oldProperties).Clone();

                    VNCConnectionProperties customziedVNCProperties =
                        (VNCConnectionProperties)customizedProperties;

                    // check all connection specific tags
                    if (multiEditTags.Contains("VncPort"))
                    {
                        oldVNCProperties.Port = customziedVNCProperties.Port;
                    }
                    if (multiEditTags.Contains("VncAuthentication"))
                    {
                        oldVNCProperties.AuthenticationMode = customziedVNCProperties.AuthenticationMode;
                    }
                    if (multiEditTags.Contains("VncEncoding"))
                    {
                        oldVNCProperties.Encoding = customziedVNCProperties.Encoding;
                    }
                    if (multiEditTags.Contains("VncCopyRect"))
                    {
                        oldVNCProperties.CopyRect = customziedVNCProperties.CopyRect;
                    }
                    if (multiEditTags.Contains("VncSharedConnection"))
                    {
                        oldVNCProperties.SharedConnection = customziedVNCProperties.SharedConnection;
                    }
                    if (multiEditTags.Contains("VncProxyType"))
                    {
                        oldVNCProperties.ProxyType = customziedVNCProperties.ProxyType;
                    }
                    if (multiEditTags.Contains("VncProxyIpAddress"))
                    {
                        oldVNCProperties.ProxyIP = customziedVNCProperties.ProxyIP;
                    }
                    if (multiEditTags.Contains("VncProxyPort"))
                    {
                        oldVNCProperties.ProxyPort = customziedVNCProperties.ProxyPort;
                    }
                    if (multiEditTags.Contains("VncProxyCredentials"))
                    {
                        oldVNCProperties.ProxyCredentialsId = customziedVNCProperties.ProxyCredentialsId;
                    }

                    return oldVNCProperties;
                }
            }

            // Reached when either argument is not VNCConnectionProperties, including when it is
            // null.
            return null;
        }

        #endregion
   }
}
