/*
 * Edits and runs a CSV synchronization for one item on a property page. Values arrive through the
 * Properties setter and SetProperties writes them to the controls. GetProperties reads them back
 * into m_Properties when any control loses focus, when Properties is read and when Sync is
 * clicked. CustomizeControls uses the read-only flag and the item's SyncRun permission to decide
 * which controls are enabled. Sync asks for confirmation, saves a new item through the save
 * operator, runs the CSV sync for the item's id and then refreshes the item's child nodes.
 */
using System;
using System.Windows.Forms;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Interfaces;
using DevComponents.DotNetBar;
using PlugInSync.DataObjects;

namespace PlugInSync.Controls
{
    public partial class CsvSync : UserControl, IPropertiesControl, INodeRolePropertiesBaseItemAccess, IPropertiesItemCreate, IPropertiesItemAccessSave
    {
        /// <summary>
        /// Item being edited; CustomizeControls reads its ItemId, so it must be set before
        /// ReadOnly, CreateItem or Properties is assigned.
        /// </summary>
        private IBaseItem m_BaseItem;

        private bool m_ReadOnly;

        /// <summary>
        /// True while the item is new, which makes Sync save it before running.
        /// </summary>
        private bool m_CreateItem;

        /// <summary>
        /// Working copy filled from the controls by GetProperties; it is created on first use and
        /// never refers to m_OrgProperties, so the object passed in stays unchanged.
        /// </summary>
        private CsvProperties m_Properties;

        /// <summary>
        /// backup copy
        /// </summary>
        private CsvProperties m_OrgProperties;

        /// <summary>
        /// Set by the host; only Sync uses it, and Sync stops when a new item has no save operator.
        /// </summary>
        private ICustomPropertiesDialogSave m_SaveOperator;

        public CsvSync()
        {
            InitializeComponent();
            // Must follow InitializeComponent because it writes control texts and fills both combo
            // boxes.
            LocalizeControls();

            openFileDialog1.Filter = global::PlugInSync.Properties.Resources.SyncCsv_OpenFileFilter;
            openFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
            openFileDialog1.RestoreDirectory = true;

            // Runs last so every control built above gets hooked.
            RegisterFocusLostHandlers(Controls);
        }

        /// <summary>
        /// register an event handler to save values which has changed, that when the user switches to other tab page and the data controller does not force a focus loss after validation
        /// </summary>
        private void RegisterFocusLostHandlers(Control.ControlCollection controls)
        {
            // Recurses depth first, so controls nested in the table layout panel are hooked as
            // well as the panel itself.
            foreach (Control c in controls)
            {
                RegisterFocusLostHandlers(c.Controls);

                // Using focus loss means m_Properties is refreshed whenever focus leaves any
                // control, with no change event per control.
                c.LostFocus += ValueChanged;
            }
        }

        private void ValueChanged(object sender, EventArgs e)
        {
            GetProperties();
        }

        private void LocalizeControls()
        {
            labelCompareField.Text = global::PlugInSync.Properties.Resources.Properties_SynchField;
            labelDeleteObjects.Text = CloudAdminResources.Resources.Sync_DeleteOptions;
            labelFilename.Text = global::PlugInSync.Properties.Resources.Properties_Filename;

            labelXOptions.Text = global::PlugInSync.Properties.Resources.Properties_Options;
            labelXSource.Text = global::PlugInSync.Properties.Resources.Properties_Source;

            buttonXSync.Text = CloudAdminResources.Resources.Sync_SynchNow;

            buttonXCommandLine.Text = CloudAdminResources.Resources.Button_CommandLineSync;

            // These three items must stay in the numeric order of SyncDeleteOptions, because
            // GetProperties casts the selected index straight to that enum and SetProperties casts
            // it back.
            comboBoxExDeleteObjects.Items.Add(CloudAdminResources.Resources.Sync_DeleteOptionDelete);
            comboBoxExDeleteObjects.Items.Add(CloudAdminResources.Resources.Sync_DeleteOptionShowDeleteIcon);
            comboBoxExDeleteObjects.Items.Add(CloudAdminResources.Resources.Sync_DeleteOptionIgnore);
            
            // Only one compare entry is offered, at index 0; the index is stored, not this text.
            comboBoxExCompare.Items.Add(ActiveDirectoryProperties.SyncField.Name);
        }

        /// <summary>
        /// read properties from text boxes
        /// </summary>
        private CsvProperties GetProperties()
        {
            if (m_Properties == null)
            {
                m_Properties = new CsvProperties(); 
            }
            
            m_Properties.SourceFile = textBoxFileName.Text;
            // When nothing is selected, SelectedIndex is -1 and that value is cast to the enum as
            // it is.
            m_Properties.CompareField = (CsvProperties.SyncField)comboBoxExCompare.SelectedIndex;
            m_Properties.DeleteOption = (CloudAdminCommon.Helper.SyncOptions.SyncDeleteOptions)comboBoxExDeleteObjects.SelectedIndex;
            
            return m_Properties;
        }

        /// <summary>
        /// write properties to texboxes
        /// </summary>
        private void SetProperties(CsvProperties props)
        {
            textBoxFileName.Text = props.SourceFile;
            // These indexes must fall within the items added in LocalizeControls: 0 for the
            // compare box, 0 to 2 for the delete box.
            comboBoxExCompare.SelectedIndex = (int)props.CompareField;
            comboBoxExDeleteObjects.SelectedIndex = (int)props.DeleteOption;

            CustomizeControls();
        }

        #region IPropertiesControl Member

        public object Properties
        {
            get
            {
                // Refreshes m_Properties from the controls, so the caller gets the values
                // currently on screen.
                GetProperties();
                return m_Properties;
            }
            set
            {
                // Null or any other type falls back to a new default CsvProperties, so the
                // controls are always filled.
                if (value != null && value is CsvProperties)
                {
                    m_OrgProperties = (CsvProperties)value;
                }
                else
                {
                    //create a new settings object
                    m_OrgProperties = new CsvProperties();
                }

                SetProperties(m_OrgProperties);
            }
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

        private void buttonXSync_Click(object sender, EventArgs e)
        {
            // A freeware license gets an information dialog and no sync.
            if (CloudAdminCommon.Access.ConfigDataAccessor.License.ProdLicType == CommonHelper.License.ProductType.RemoteDeluxeFreeware)
            {
                TaskDialog.Show(this, new TaskDialogInfo(CloudAdminCommon.Access.ProgramName.Fullname,
                    eTaskDialogIcon.Information,
                    CloudAdminResources.Resources.Information,
                    CloudAdminResources.Resources.Sync_Freeware_NotAllowed,
                    eTaskDialogButton.Ok));

                //no right message
                return;
            }

            // Any answer but Yes, including closing the dialog, cancels the sync.
            if (TaskDialog.Show(this, new TaskDialogInfo("JALVOTRO-RemoteDesktop 2015", eTaskDialogIcon.Exclamation,
                global::PlugInSync.Properties.Resources.RunSyncTitle,
                global::PlugInSync.Properties.Resources.RunSyncAreYouSure, eTaskDialogButton.Yes | eTaskDialogButton.No)) != eTaskDialogResult.Yes)
            {
                return;
            }

            //need to save the item before continue
            if (m_CreateItem && (m_SaveOperator == null || m_SaveOperator.Save(false, false) == false))
            {
                // Reached when a new item cannot be saved, either because no save operator is set
                // or because Save returned false; the sync does not run.
                TaskDialog.Show(this, new TaskDialogInfo("JALVOTRO-RemoteDesktop 2015",
                    eTaskDialogIcon.Exclamation,
                    global::PlugInSync.Properties.Resources.Sync_SaveFailedTitle,
                    global::PlugInSync.Properties.Resources.Sync_SaveFailedDetails, eTaskDialogButton.Ok));

                return;
            }

            // collect items
            CsvProperties props = GetProperties();

            // props comes from a fresh GetProperties call just above, so an edit still sitting in
            // a focused control is included. The node's children are refreshed afterwards.
            Helper.SyncHelper.SyncCsv(this, m_BaseItem.ItemId, props);

            //refresh node
            CloudAdminAPI.Access.DesktopAccessor.DesktopInterface.RefreshNodeChilds(m_BaseItem);
        }

        private void buttonXBrowse_Click(object sender, EventArgs e)
        {
            DialogResult result;
            
            // The chosen path replaces the text only on OK; cancelling leaves the text unchanged.
            result = openFileDialog1.ShowDialog();
            if (result == DialogResult.OK)
            {             
                textBoxFileName.Text = openFileDialog1.FileName;                
            }
        }

        #region IPropertiesItemCreate Member

        public bool CreateItem
        {
            set
            {
                m_CreateItem = value;

                CustomizeControls();
            }
        }

        #endregion

        /// <summary>
        /// adopt controls
        /// </summary>
        private void CustomizeControls()
        {
            // Read-only disables the editing controls, while the text box stays enabled but cannot
            // be edited.
            comboBoxExCompare.Enabled = !m_ReadOnly;
            labelFilename.Enabled = !m_ReadOnly;
            labelCompareField.Enabled = !m_ReadOnly;
            labelDeleteObjects.Enabled = !m_ReadOnly;
            textBoxFileName.ReadOnly = m_ReadOnly;
            buttonXBrowse.Enabled = !m_ReadOnly;
            comboBoxExDeleteObjects.Enabled = !m_ReadOnly;

            // Sync needs both the SyncRun permission on this item and a page that is not
            // read-only.
            buttonXSync.Enabled = CloudAdminCommon.Access.DataAccessor.SecurityItemIsAllowedForIdent(m_BaseItem.ItemId,
                   CloudAdminCommon.Security.SecurityIdents.SyncRun) && !m_ReadOnly;
        }

        #region IPropertiesItemAccessSave Member

        public ICustomPropertiesDialogSave SaveOperator
        {
            set
            {
                m_SaveOperator = value;
            }
        }

        #endregion


        private void buttonXCommandLine_Click(object sender, EventArgs e)
        {
            // Opens a modal dialog for this item's id, passing the type string CSV.
            CloudAdminCommon.Dialogs.SyncCommandLineInfo frm = new CloudAdminCommon.Dialogs.SyncCommandLineInfo("CSV", m_BaseItem.ItemId);
            frm.ShowDialog();
        }

    }
}
