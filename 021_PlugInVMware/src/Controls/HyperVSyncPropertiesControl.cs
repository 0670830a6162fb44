/*
 * A WinForms user control that edits the Hyper-V sync settings of one item: host name, credential,
 * delete option and sync type, held in a HyperVSyncProperties object. Assigning Properties stores
 * the given object, or a new one, and SetProperties copies its values into the controls. Reading
 * Properties, or any control losing focus, runs GetProperties, which copies the control values
 * into a separate instance, m_Properties. BaseItem must be assigned before Properties or ReadOnly,
 * because both read m_BaseItem.ItemId. The Sync button saves the item first when it is being
 * created, asks for confirmation and then starts the sync through SyncHelper.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon;
using CloudAdminCommon.Access;
using CloudAdminCommon.Dialogs;
using CloudAdminCommon.Helper;
using static CloudAdminCommon.Helper.SyncOptions;
using CloudAdminCommon.Interfaces;
using CloudAdminCommon.Security;
using CloudAdminResources;
using CommonHelper;
using CommonUIHelper;
using DevComponents.DotNetBar;
using PlugInVMware.DataObjects;
using PlugInVMware.Helper;
using CommonUIHelper.KeyValue;

namespace PlugInVMware.Controls
{
    public partial class HyperVSyncPropertiesControl : UserControl, IPropertiesControl, INodeRolePropertiesBaseItemAccess, IPropertiesItemCreate, IPropertiesItemAccessSave
    {
        #region INodeRolePropertiesBaseItemAccess Member

        /// <summary>
        /// The item these settings belong to. Its ItemId is used for the SyncRun permission check
        /// and is passed to the sync and command-line helpers.
        /// </summary>
        private IBaseItem m_BaseItem;
        public IBaseItem BaseItem
        {
            get
            {
                return m_BaseItem;
            }
            set
            {
                m_BaseItem = value;
            }
        }

        #endregion

        /// <summary>
        /// The order matters. InitializeComponent creates the controls, LocalizeControls then
        /// replaces the designer texts and fills the combo lists, and only after that are the focus
        /// handlers attached to the finished control tree.
        /// </summary>
        public HyperVSyncPropertiesControl()
        {
            InitializeComponent();
            LocalizeControls();
            RegisterFocusLostHandlers(this.Controls);
        }

        /// <summary>
        /// Walks the tree depth-first, so containers such as the table layout panel get the handler
        /// as well as every control nested inside them.
        /// </summary>
        private void RegisterFocusLostHandlers(Control.ControlCollection controls)
        {
            foreach (Control control in controls)
            {
                RegisterFocusLostHandlers(control.Controls);
                control.LostFocus += ValueChanged;
            }
        }

        /// <summary>
        /// The return value is discarded. The call is made only to refresh m_Properties from the
        /// current control values.
        /// </summary>
        private void ValueChanged(object sender, EventArgs e)
        {
            GetProperties();
        }

        private void LocalizeControls()
        {
            this.labelHost.Text = global::PlugInVMware.Properties.Resources.Properties_HyperVHost;
            this.labelCredentials.Text = global::PlugInVMware.Properties.Resources.Properties_Credentials;
            this.labelDeleteObjects.Text = Resources.Sync_DeleteOptions;
            this.labelCompareField.Text = global::PlugInVMware.Properties.Resources.Properties_CompareField;
            this.buttonXSync.Text = Resources.Sync_SynchNow;
            this.checkBoxStructure.Text = Resources.Sync_SynchSubFolders;
            this.labelXGeneral.Text = global::PlugInVMware.Properties.Resources.Properties_General;
            this.labelXOptions.Text = global::PlugInVMware.Properties.Resources.Properties_Options;
            this.labelSyncType.Text = global::PlugInVMware.Properties.Resources.Properties_SyncType;
            this.buttonXCommandLine.Text = Resources.Button_CommandLineSync;

            // Each entry's Key holds the enum value as an int, and the designer binds Key as the
            // ValueMember and Value as the display text. GetProperties casts Key back to the enum,
            // and SetProperties selects an entry by its key.
            comboBoxExDeleteObjects.Items.Add(new KeyValueIntString((int)SyncDeleteOptions.Delete,
                                                                    Resources.Sync_DeleteOptionDelete));
            comboBoxExDeleteObjects.Items.Add(new KeyValueIntString((int) SyncDeleteOptions.ShowDeleteIcon,
                                                                     Resources.Sync_DeleteOptionShowDeleteIcon));
            comboBoxExDeleteObjects.Items.Add(new KeyValueIntString((int)SyncDeleteOptions.Ignore,
                                                                     Resources.Sync_DeleteOptionIgnore));


            // Only one entry is added, so HostAndClusters is the only sync type that can be
            // chosen.
            comboBoxExSyncType.Items.Add(new KeyValueIntString((int)SyncType.HostAndClusters,
                                                                     global::PlugInVMware.Properties.Resources.SyncType_HostAndClusters));
        }

        /// <summary>
        /// Creates m_Properties on first use and then overwrites its host, credential, delete
        /// option and sync type from the controls. Every call returns that same instance.
        /// </summary>
        private HyperVSyncProperties GetProperties()
        {
            if (m_Properties == null)
            {
                m_Properties = new HyperVSyncProperties();
            }
            m_Properties.HyperVHost = textBoxHyperVHost.Text;
            // CredId keeps its value when no credential node is selected; a selected node's Tag
            // must be a Guid, and both combo boxes need a selected item.
            if (comboTreeCredentials.SelectedNode != null)
            {
                m_Properties.CredId = (Guid)comboTreeCredentials.SelectedNode.Tag;
            }
            m_Properties.DeleteOption = (SyncDeleteOptions) (comboBoxExDeleteObjects.SelectedItem as KeyValueIntString).Key;
            m_Properties.SyncType = (SyncType)(comboBoxExSyncType.SelectedItem as KeyValueIntString).Key;
            
            return m_Properties;
        }


        /// <summary>
        /// Refills the credential tree on every call before selecting props.CredId. The Sync button
        /// is enabled only when the SyncRun permission check passes for the item and the item is
        /// not being created.
        /// </summary>
        private void SetProperties(HyperVSyncProperties props)
        {
            this.textBoxHyperVHost.Text = props.HyperVHost;

            comboBoxExDeleteObjects.SetComboIndexKeyString((int)props.DeleteOption);
            comboBoxExSyncType.SetComboIndexKeyString((int)props.SyncType);
            
            ComboTreeHelper.FillWithCredentials(comboTreeCredentials);
            ComboTreeHelper.SetItem(comboTreeCredentials, props.CredId);

            buttonXSync.Enabled = DataAccessor.SecurityItemIsAllowedForIdent(m_BaseItem.ItemId, SecurityIdents.SyncRun) && !m_CreateItem;

        }

        /// <summary>
        /// The instance that GetProperties writes to and Properties returns. It is never the object
        /// passed to the Properties setter.
        /// </summary>
        private HyperVSyncProperties m_Properties;
        /// <summary>
        /// The object last passed to Properties. It is only read, to fill the controls.
        /// </summary>
        private HyperVSyncProperties m_OrgProperties;

        #region IPropertiesControl Member

        public object Properties
        {
            get
            {
                GetProperties();
                return m_Properties;

            }
            set
            {
                // A null value, or a value of any other type, is replaced by a new
                // HyperVSyncProperties, so the controls still get filled.
                if (value != null && value is HyperVSyncProperties)
                {
                    m_OrgProperties = ((HyperVSyncProperties)value);
                }
                else
                {
                    m_OrgProperties = new HyperVSyncProperties();
                }
                SetProperties(m_OrgProperties);
            }
        }

        #endregion

        #region IPropertiesControl Member


        private bool m_ReadOnly;

        /// <summary>
        /// Write-only. The host text box uses ReadOnly instead of Enabled, while the other inputs
        /// and labels are disabled. The Sync button state here depends only on the permission check
        /// and the read-only flag.
        /// </summary>
        public bool ReadOnly
        {
            set
            {
                m_ReadOnly = value;
                comboBoxExCompare.Enabled = !m_ReadOnly;
                comboTreeCredentials.Enabled = !m_ReadOnly;
                labelHost.Enabled = !m_ReadOnly;
                labelCredentials.Enabled = !m_ReadOnly;
                labelDeleteObjects.Enabled = !m_ReadOnly;
                labelSyncType.Enabled = !m_ReadOnly;
                comboBoxExSyncType.Enabled = !m_ReadOnly;
                labelCompareField.Enabled = !m_ReadOnly;
                this.textBoxHyperVHost.ReadOnly = m_ReadOnly;
                comboBoxExDeleteObjects.Enabled = !m_ReadOnly;

                buttonXSync.Enabled = DataAccessor.SecurityItemIsAllowedForIdent(m_BaseItem.ItemId, SecurityIdents.SyncRun) && !m_ReadOnly;
            }
        }

        #endregion

        /// <summary>
        /// The values are read before any save. When the item is being created, a missing save
        /// operator or a failed Save shows a warning and stops. In every other case the sync starts
        /// only if the user answers Yes.
        /// </summary>
        private void buttonXSync_Click(object sender, EventArgs e)
        {
            HyperVSyncProperties props = GetProperties();

            if (m_CreateItem)
            {
                if ((this.m_SaveOperator == null || !this.m_SaveOperator.Save(false, false)))
                {
                    TaskDialog.Show(this, new TaskDialogInfo("JALVOTRO-RemoteDesktop 2015", eTaskDialogIcon.Exclamation,
                                                             global::PlugInVMware.Properties.Resources.
                                                                 Sync_SaveFailedTitle,
                                                             global::PlugInVMware.Properties.Resources.
                                                                 Sync_SaveFailedDetails,
                                                             eTaskDialogButton.Ok));
                    return;
                }
            }


            if (TaskDialog.Show(this, new TaskDialogInfo("JALVOTRO-RemoteDesktop 2015", eTaskDialogIcon.Exclamation,
                                                       global::PlugInVMware.Properties.Resources.RunSyncTitle,
                                                         global::PlugInVMware.Properties.Resources.RunSyncAreYouSure,
                                                       eTaskDialogButton.Yes | eTaskDialogButton.No)) ==
            eTaskDialogResult.Yes)
            {
                SyncHelper.StartSyncHyperV(this, m_BaseItem, props, false);
            }
        }

        private bool m_CreateItem;

        /// <summary>
        /// Only true is recorded. Assigning false leaves the flag and the button as they are.
        /// </summary>
        public bool CreateItem
        {
            set
            {
                if (value)
                {
                    m_CreateItem = value;
                    buttonXSync.Enabled = false;

                }
            }
        }

        /// <summary>
        /// Supplied by the hosting dialog and used only by the Sync button, to save an item that is
        /// still being created.
        /// </summary>
        private ICustomPropertiesDialogSave m_SaveOperator;
        public ICustomPropertiesDialogSave SaveOperator
        {
            set { this.m_SaveOperator = value; }
        }

        /// <summary>
        /// Opens the SyncCommandLineInfo form modally, passing "HV" and the item's id.
        /// </summary>
        private void buttonXCommandLine_Click(object sender, EventArgs e)
        {
            var frm = new SyncCommandLineInfo("HV", this.m_BaseItem.ItemId);
            frm.ShowDialog();
        }




    }
}
