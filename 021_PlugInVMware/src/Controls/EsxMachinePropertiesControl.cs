using System;
using System.ComponentModel;
using System.Windows.Forms;

using PlugInVMware.DataObjects;
using CloudAdminCommon.Interfaces;
using CloudAdminCommon.DataObjects;
using CloudAdminAPI;
using CloudAdminAPI.Interfaces;
using CloudAdminAPI.DataObjects;
using CloudAdminCommon.Access;

namespace PlugInVMware.Controls
{
    /// <summary>
    /// The read-only page of a synced ESX machine: the sync folder it came from and its
    /// identifier on the host. The VMware twin of HyperVMachinePropertiesControl.
    /// </summary>
    public partial class EsxMachinePropertiesControl : UserControl, IPropertiesControl, INodeRolePropertiesBaseItemAccess
    {
        /// <summary>
        /// Never null once the Properties setter has run.
        /// </summary>
        private EsxMachineProperties m_Properties;
        private IBaseItem m_BaseItem;
        private bool m_ReadOnly;

        [Browsable(false)]
        public IBaseItem BaseItem
        {
            set
            {
                m_BaseItem = value;
            }
            get
            {
                return m_BaseItem;
            }
        }

        public EsxMachinePropertiesControl()
        {
            InitializeComponent();
            LocalizeControls();
            // Hooks LostFocus on every nested control, children first, so leaving any field calls
            // ValueChanged.
            RegisterFocusLostHandlers(this.Controls);
        }

        private void RegisterFocusLostHandlers(Control.ControlCollection controls)
        {
            foreach (Control control in controls)
            {
                RegisterFocusLostHandlers(control.Controls);
                control.LostFocus += new EventHandler(ValueChanged);
            }
        }

        private void ValueChanged(object sender, EventArgs e)
        {
            GetProperties();
        }

        private void LocalizeControls()
        {
            labelEnvironment.Text = global::PlugInVMware.Properties.Resources.Properties_EsxHost;
            labelIdentifier.Text = global::PlugInVMware.Properties.Resources.Properties_Identifier;
        }

        private EsxMachineProperties GetProperties()
        {
            return m_Properties;
        }

        private void SetProperties()
        {
            // A host item that no longer exists shows the Host_Unknown text instead of failing.
            IBaseItem hostItem = DataAccessor.BaseItemGet(m_Properties.EsxHostId);
            if (hostItem != null)
                textBoxEsxHost.Text = hostItem.Text;
            else
                textBoxEsxHost.Text = global::PlugInVMware.Properties.Resources.Host_Unknown;

            // BaseItem must be set before Properties, because the setter reads its ExternalId
            // here.
            textBoxIdentifier.Text = m_BaseItem.ExternalId;
        }

        public object Properties
        {
            get
            {
                return GetProperties();
            }
            set
            {
                // Any other value, including null, is replaced by a new EsxMachineProperties,
                // so the page can still display.
                if (typeof(EsxMachineProperties).IsInstanceOfType(value))
                    m_Properties = (EsxMachineProperties)value;
                else
                    m_Properties = new EsxMachineProperties();

                SetProperties();
            }
        }

        public bool ReadOnly
        {
            set
            {
                m_ReadOnly = value;
            }
        }
    }
}
