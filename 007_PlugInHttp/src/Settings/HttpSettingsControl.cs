/*
 * Edits HttpSettings with one combo box offering IE and GeckoFx. Setting Properties shows the
 * given object, or a default one for null or another type; reading Properties copies the current
 * selection into a separate object, so the object passed in is left unchanged.
 */
using CommonUIHelper.KeyValue;
using System.ComponentModel;
using System.Windows.Forms;

namespace PlugInHttp.Settings
{
    public partial class HttpSettingsControl : UserControl, CloudAdminAPI.Interfaces.IPropertiesControl
    {
        /// <summary>
        /// Result object handed back by the Properties getter, created on first read.
        /// </summary>
        private DataObjects.HttpSettings m_Properties;
        /// <summary>
        /// Object last passed to the Properties setter; it is only used to fill the controls.
        /// </summary>
        private DataObjects.HttpSettings m_OrgProperties;

        private bool m_ReadOnly;

        #region Constructors

        public HttpSettingsControl()
        {
            InitializeComponent();
            LocalizeControls();
        }

        #endregion

        #region Private Methods

        /// <summary>
        /// Replaces the designer texts with resources and rebuilds the list; each item's key is the
        /// BrowserTypes value as an int, which SetValues passes in and ReadValues casts back.
        /// </summary>
        private void LocalizeControls()
        {
            this.labelXBrowserControl.Text = global::PlugInHttp.Properties.Resources.HttpSettings_BrowserControl;
            this.labelStandardBrowser.Text = global::PlugInHttp.Properties.Resources.HttpSettings_StandardBrowser;

            this.comboBoxExBrowser.Items.Clear();
            this.comboBoxExBrowser.Items.Add(new KeyValueIntString((int)DataObjects.BrowserTypes.IE, global::PlugInHttp.Properties.Resources.Properties_Browser_IE));
            this.comboBoxExBrowser.Items.Add(new KeyValueIntString((int)DataObjects.BrowserTypes.GeckoFx, global::PlugInHttp.Properties.Resources.Properties_Browser_GeckoFx));
        }


        private void SetValues(DataObjects.HttpSettings props)
        {
            this.comboBoxExBrowser.SetComboIndexKeyString((int)props.StandardBrowser);
        }

        private void ReadValues()
        {
            if (m_Properties == null)
                m_Properties = new DataObjects.HttpSettings();

            // Requires a selected item: with none, the cast yields null and reading Key throws.
            m_Properties.StandardBrowser = (DataObjects.BrowserTypes)((KeyValueIntString)this.comboBoxExBrowser.SelectedItem).Key;
        }

        #endregion

        #region IPropertiesControl Members

        public object Properties
        {
            get
            {
                ReadValues();
                return m_Properties;
            }
            set
            {
                if (value != null && value is DataObjects.HttpSettings)
                    m_OrgProperties = (DataObjects.HttpSettings)value;
                else
                    m_OrgProperties = new DataObjects.HttpSettings();

                SetValues(m_OrgProperties);
            }
        }

        public bool ReadOnly
        {
            // There is no getter; the flag only disables the combo box and its label.
            set
            {

                m_ReadOnly = value;
                this.comboBoxExBrowser.Enabled = !m_ReadOnly;
                this.labelStandardBrowser.Enabled = !m_ReadOnly;
            }
        }

        #endregion
    }
}
