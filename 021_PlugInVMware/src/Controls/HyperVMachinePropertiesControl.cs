/*
 * Shows read-only Hyper-V details for a connection item: the host name, the item's external id and
 * the console identifier. A caller sets BaseItem first, then assigns Properties; the setter keeps
 * or replaces the object and fills the three text boxes through SetProperties. The Properties
 * getter hands back the same object that was assigned.
 */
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
    public partial class HyperVMachinePropertiesControl : UserControl, IPropertiesControl, INodeRolePropertiesBaseItemAccess
    {
        private HyperVMachineProperties m_Properties;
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

        public HyperVMachinePropertiesControl()
        {
            InitializeComponent();
            LocalizeControls();
            // Runs after InitializeComponent, so the handlers reach every control the designer
            // created, including nested ones.
            RegisterFocusLostHandlers(this.Controls);
        }

        /// <summary>
        /// Depth first: a control's children are handled before the control itself, so every
        /// descendant gets a LostFocus handler.
        /// </summary>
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
            labelEnvironment.Text = global::PlugInVMware.Properties.Resources.Properties_HyperVHost;
            labelIdentifier.Text = global::PlugInVMware.Properties.Resources.Properties_Identifier;
            labelConsoleIdentifier.Text = global::PlugInVMware.Properties.Resources.Properties_ConsoleIdentifier;
        }

        private HyperVMachineProperties GetProperties()
        {
            return m_Properties;
        }

        private void SetProperties()
        {
            // Items written by SyncHelper carry the sync folder's item id as HyperVHostId, so for
            // them this shows that folder's text; an id with no item shows Host_Unknown.
            IBaseItem hostItem = DataAccessor.BaseItemGet(m_Properties.HyperVHostId);
            if (hostItem != null)
                textBoxEsxHost.Text = hostItem.Text;
            else
                textBoxEsxHost.Text = global::PlugInVMware.Properties.Resources.Host_Unknown;

            // Reads m_BaseItem, so BaseItem must be set before Properties is assigned.
            textBoxIdentifier.Text = m_BaseItem.ExternalId;
            textBoxConsoleIdentifier.Text = m_Properties.ConsoleIdentifier;
        }

        public object Properties
        {
            get
            {
                return GetProperties();
            }
            set
            {
                // Null or any other type fails IsInstanceOfType and yields a fresh default
                // HyperVMachineProperties.
                if (typeof(HyperVMachineProperties).IsInstanceOfType(value))
                    m_Properties = (HyperVMachineProperties)value;
                else
                    m_Properties = new HyperVMachineProperties();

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
