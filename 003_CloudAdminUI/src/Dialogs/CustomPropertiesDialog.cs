using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using CloudAdminAPI.Access;
using CloudAdminAPI.BaseIds;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Interfaces;
using CloudAdminAPI.Security;
using CloudAdminCommon.Access;
using CloudAdminCommon.Config;
using CloudAdminCommon.Helper;
using CloudAdminCommon.Interfaces;
using CommonHelper.Helper;
using CommonUIHelper.KeyValue;
using DevComponents.AdvTree;
using DevComponents.DotNetBar;
using DevComponents.DotNetBar.Controls;

namespace CloudAdminUI.Dialogs
{
    /// <summary>
    /// Properties of an item: the property pages that the plug-ins registered for its node type
    /// and roles, each with its values taken as the item's standard values, inherited from the
    /// parent or personal. OK stores the item (creating a new one) and every page opened. Also
    /// edits the settings (propertiesOnly), the default connection (UseAsDefaultProperties) and
    /// several items of one type at once (the fields ticked on the pages).
    /// </summary>
    public class CustomPropertiesDialog : Office2007Form, ICustomPropertiesDialogSave
    {
        private class Page
        {
            public INodeRoleProperties Role;
            public IPropertiesControl Control;
            public PropertiesUsageTypes Usage;
            public string Info = string.Empty;

            public override string ToString()
            {
                return Role.Text;
            }
        }

        private IBaseItem m_BaseItem;
        private AdvTree m_Tree;
        private bool m_PropertiesOnly;
        private bool m_New;
        private List<Guid> m_ItemIds;
        private readonly List<Page> m_Pages = new List<Page>();
        private Page m_Current;
        private bool m_Updating;
        private bool m_PagesRead;

        private ListBox listBoxPages;
        private ComboBoxEx comboBoxExUsage;
        private LabelX labelXInfo;
        private Panel panelPage;
        private LabelX labelXAffected;
        private CheckBox checkBoxSetUsage;
        private CheckBox checkBoxRemovePersonal;
        private CheckBox checkBoxRemoveDefault;
        private ButtonX buttonXOK;
        private ButtonX buttonXCancel;

        /// <param name="baseItem">the item edited; a new one (not stored yet) is created on OK</param>
        /// <param name="tree">the navigation tree whose node shows the item, or null</param>
        public CustomPropertiesDialog(IBaseItem baseItem, AdvTree tree)
            : this(baseItem, tree, false)
        {
        }

        /// <param name="propertiesOnly">the item is not stored itself, only its pages (the settings)</param>
        public CustomPropertiesDialog(IBaseItem baseItem, AdvTree tree, bool propertiesOnly)
        {
            Init(baseItem, tree, propertiesOnly, null);
        }

        /// <summary>
        /// The properties of a stored item, e.g. the default connection.
        /// </summary>
        public CustomPropertiesDialog(Guid itemId)
        {
            if (itemId == DataAccessor.ID_DEFAULT_CONNECTION && DataAccessor.BaseItemGet(itemId) == null)
                DataAccessor.ReadAndCacheDefaultParameters();
            Init(DataAccessor.BaseItemGet(itemId), null, false, null);
        }

        /// <summary>
        /// Multi-edit of items of one type: the fields ticked on the pages are set on all of them.
        /// </summary>
        public CustomPropertiesDialog(List<Guid> itemIds)
        {
            Init(DataAccessor.BaseItemGet(itemIds[0]), null, false, itemIds);
        }

        /// <summary>
        /// The item holds the default properties of new connections: every page with data is
        /// shown, always as the item's own values.
        /// </summary>
        public bool UseAsDefaultProperties { get; set; }

        /// <summary>
        /// A new credential created from outside the tree (e.g. from a page); it goes to the
        /// credentials root when it has no parent.
        /// </summary>
        public bool CreateCredOutside { get; set; }

        /// <summary>
        /// The id of the item created by the last save (Guid.Empty when none was created).
        /// </summary>
        public Guid LastCreatedGuid { get; private set; }

        private void Init(IBaseItem baseItem, AdvTree tree, bool propertiesOnly, List<Guid> itemIds)
        {
            m_BaseItem = baseItem;
            m_Tree = tree;
            m_PropertiesOnly = propertiesOnly;
            m_ItemIds = itemIds;
            m_New = !propertiesOnly && itemIds == null && (baseItem.ItemId == Guid.Empty || DataAccessor.BaseItemGet(baseItem.ItemId) == null);
            // the pages see the final id of a new item
            if (m_New && baseItem.ItemId == Guid.Empty)
                ((CloudAdminAPI.DataObjects.BaseItem)baseItem).ItemId = Guid.NewGuid();
            InitializeComponent();
            Text = itemIds == null ? baseItem.Text : Properties.Resources.MultiEdit_Title;
            buttonXOK.Text = "OK";
            buttonXCancel.Text = CloudAdminResources.Resources.ButtonCancel;
            comboBoxExUsage.Items.Add(new KeyValueIntString((int)PropertiesUsageTypes.Default, Properties.Resources.PropertiesUsage_Default));
            comboBoxExUsage.Items.Add(new KeyValueIntString((int)PropertiesUsageTypes.Inherit, Properties.Resources.PropertiesUsage_Inherited));
            comboBoxExUsage.Items.Add(new KeyValueIntString((int)PropertiesUsageTypes.Personal, Properties.Resources.PropertiesUsage_Personal));
            labelXAffected.Text = itemIds == null ? string.Empty : string.Format("{0}: {1}", Properties.Resources.MultiEdit_AffectedItems, itemIds.Count);
            checkBoxSetUsage.Text = Properties.Resources.CustomProperties_MultiEditSetUsage;
            checkBoxRemovePersonal.Text = Properties.Resources.CustomProperties_MultiEditRemovePersonalProps;
            checkBoxRemoveDefault.Text = Properties.Resources.CustomProperties_MultiEditRemoveDefaultProps;
            foreach (Control c in new Control[] { labelXAffected, checkBoxSetUsage, checkBoxRemovePersonal, checkBoxRemoveDefault })
                c.Visible = itemIds != null;
        }

        private void InitializeComponent()
        {
            listBoxPages = new ListBox { Location = new Point(12, 12), Size = new Size(180, 380), IntegralHeight = false, Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left };
            comboBoxExUsage = new ComboBoxEx { Location = new Point(200, 12), Size = new Size(200, 21), DropDownStyle = ComboBoxStyle.DropDownList, DisplayMember = "Value", ValueMember = "Key" };
            labelXInfo = new LabelX { Location = new Point(410, 12), Size = new Size(298, 21), Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right };
            panelPage = new Panel { Location = new Point(200, 40), Size = new Size(508, 352), Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right };
            labelXAffected = new LabelX { Location = new Point(12, 400), Size = new Size(180, 21), Anchor = AnchorStyles.Bottom | AnchorStyles.Left };
            checkBoxSetUsage = new CheckBox { Location = new Point(200, 400), Size = new Size(160, 21), Anchor = AnchorStyles.Bottom | AnchorStyles.Left };
            checkBoxRemovePersonal = new CheckBox { Location = new Point(364, 400), Size = new Size(170, 21), Anchor = AnchorStyles.Bottom | AnchorStyles.Left };
            checkBoxRemoveDefault = new CheckBox { Location = new Point(538, 400), Size = new Size(170, 21), Anchor = AnchorStyles.Bottom | AnchorStyles.Left };
            buttonXOK = new ButtonX { Location = new Point(552, 445), Size = new Size(75, 23), Anchor = AnchorStyles.Bottom | AnchorStyles.Right };
            buttonXCancel = new ButtonX { Location = new Point(633, 445), Size = new Size(75, 23), Anchor = AnchorStyles.Bottom | AnchorStyles.Right, DialogResult = DialogResult.Cancel };
            listBoxPages.SelectedIndexChanged += listBoxPages_SelectedIndexChanged;
            // roles ticked show their pages as soon as the list is used
            listBoxPages.Enter += delegate { if (m_Current != null && m_Current.Role.RolePropertiesId == NodeRolePropertyIds.BaseRoles) RefreshPageList(); };
            comboBoxExUsage.SelectedIndexChanged += comboBoxExUsage_SelectedIndexChanged;
            buttonXOK.Click += delegate { Save(true, false); };
            // sized before the anchored controls are added, so that they keep their places
            ClientSize = new Size(720, 480);
            Controls.AddRange(new Control[] { listBoxPages, comboBoxExUsage, labelXInfo, panelPage, labelXAffected, checkBoxSetUsage,
                checkBoxRemovePersonal, checkBoxRemoveDefault, buttonXOK, buttonXCancel });
            AcceptButton = buttonXOK;
            CancelButton = buttonXCancel;
            MinimizeBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            RefreshPageList();
            if (listBoxPages.Items.Count > 0)
                listBoxPages.SelectedIndex = 0;
        }

        /// <summary>
        /// The pages registered for the node type, once (also when saving without showing the dialog).
        /// </summary>
        private List<Page> Pages()
        {
            if (m_PagesRead)
                return m_Pages;
            m_PagesRead = true;
            foreach (INodeRoleProperties role in NodeRolePropertiesAccessor.GetNodeTypeProperties(m_BaseItem.NodeTypeId))
            {
                Page page = new Page { Role = role };
                // several items take only the pages that merge the ticked fields into each item's values
                if (m_ItemIds != null && (role.PropertyDataType == null || !Load(page) || !(page.Control is IPropertiesControlMultiEditCustomizeProperties)))
                    continue;
                m_Pages.Add(page);
            }
            return m_Pages;
        }

        protected override void OnFormClosed(FormClosedEventArgs e)
        {
            // the page controls are kept by their registration for the next dialog
            panelPage.Controls.Clear();
            base.OnFormClosed(e);
        }

        #region Pages

        private List<Guid> ItemIds
        {
            get { return m_ItemIds ?? new List<Guid> { m_BaseItem.ItemId }; }
        }

        /// <summary>
        /// The roles of the item: as ticked on its roles page once that is open, else the stored ones.
        /// </summary>
        private List<Guid> CurrentRoles()
        {
            Page rolesPage = m_Pages.Find(p => p.Control != null && p.Role.RolePropertiesId == NodeRolePropertyIds.BaseRoles);
            if (rolesPage != null)
            {
                object value = rolesPage.Control.Properties;
                if (value is IBaseItemRoleAssignments)
                    return ((IBaseItemRoleAssignments)value).RoleIds;
                if (value is List<Guid>)
                    return (List<Guid>)value;
            }
            List<Guid> roles = new List<Guid>();
            foreach (Guid id in ItemIds)
                roles.AddRange(DataAccessor.BaseItemRolesGet(id));
            return roles;
        }

        private bool IsShown(Page page, List<Guid> roles, List<Guid> parentRoles)
        {
            INodeRoleProperties role = page.Role;
            EnvironmentData env = EnvironmentAccessor.CurrentEnvironment;
            PropertiesAllowedEnvironmentTypes envType = env != null && env.EnvironmentType == EnvironmentTypes.SQL ? PropertiesAllowedEnvironmentTypes.Database : PropertiesAllowedEnvironmentTypes.File;
            if ((role.AllowedEnvironmentTypes & (int)envType) == 0)
                return false;
            if (m_PropertiesOnly)
                return true;
            if (UseAsDefaultProperties)
                return role.PropertyDataType != null;
            if (role.ShowOnParentNodeRoleId != Guid.Empty && !parentRoles.Contains(role.ShowOnParentNodeRoleId))
                return false;
            if (role.DoNotShowOnParentNodeRoleId != Guid.Empty && parentRoles.Contains(role.DoNotShowOnParentNodeRoleId))
                return false;
            return role.ShowAlways || role.NodeRoleId == Guid.Empty || role.NodeRoleId == NodeRoleIds.General || roles.Contains(role.NodeRoleId);
        }

        private List<Page> ShownPages()
        {
            List<Guid> roles = CurrentRoles();
            List<Guid> parentRoles = DataAccessor.BaseItemRolesGet(m_BaseItem.ParentItemId);
            return Pages().FindAll(p => IsShown(p, roles, parentRoles));
        }

        private void RefreshPageList()
        {
            m_Updating = true;
            listBoxPages.BeginUpdate();
            listBoxPages.Items.Clear();
            foreach (Page page in ShownPages())
                listBoxPages.Items.Add(page);
            if (m_Current != null && listBoxPages.Items.Contains(m_Current))
                listBoxPages.SelectedItem = m_Current;
            listBoxPages.EndUpdate();
            m_Updating = false;
        }

        private List<PropertiesUsageTypes> AllowedUsages(Page page)
        {
            List<PropertiesUsageTypes> usages = new List<PropertiesUsageTypes>();
            PropertiesAllowedUsageTypes allowed = page.Role.AllowedUsageType;
            if (allowed != PropertiesAllowedUsageTypes.Personal)
                usages.Add(PropertiesUsageTypes.Default);
            if ((allowed == PropertiesAllowedUsageTypes.DefaultInherit || allowed == PropertiesAllowedUsageTypes.DefaultInheritPersonal) && m_BaseItem.ParentItemId != Guid.Empty)
                usages.Add(PropertiesUsageTypes.Inherit);
            if (allowed == PropertiesAllowedUsageTypes.DefaultInheritPersonal || allowed == PropertiesAllowedUsageTypes.DefaultPersonal || allowed == PropertiesAllowedUsageTypes.Personal)
                usages.Add(PropertiesUsageTypes.Personal);
            return usages;
        }

        /// <summary>
        /// The usage is chosen per page only for items (not settings, defaults or several items)
        /// and only where the page stores a property row.
        /// </summary>
        private bool UsageSelectable(Page page)
        {
            return !m_PropertiesOnly && !UseAsDefaultProperties && m_ItemIds == null && page.Role.PropertyDataType != null;
        }

        /// <summary>
        /// Creates the page's control, hands it the item and the dialog, and shows its values.
        /// </summary>
        private bool Load(Page page)
        {
            if (page.Control != null)
                return true;
            IPropertiesControl control = page.Role.PropertyControl;
            if (control == null)
                return false;
            if (control is INodeRolePropertiesBaseItemAccess)
                ((INodeRolePropertiesBaseItemAccess)control).BaseItem = m_BaseItem;
            if (control is IPropertiesItemCreate)
                ((IPropertiesItemCreate)control).CreateItem = m_New;
            if (control is IPropertiesItemAccessSave)
                ((IPropertiesItemAccessSave)control).SaveOperator = this;
            if (control is ICustomPropertiesDialogOKEnabled)
                ((ICustomPropertiesDialogOKEnabled)control).OKEnabled = enabled => buttonXOK.Enabled = enabled;
            if (control is IPropertiesControlMultiEditMode)
                ((IPropertiesControlMultiEditMode)control).MultiEdit = m_ItemIds != null;
            ShowMultiEditTags((Control)control, m_ItemIds != null);
            page.Control = control;

            List<PropertiesUsageTypes> allowed = AllowedUsages(page);
            IPropertiesItemUsage stored = DataAccessor.PropertiesUsageGet(m_BaseItem.ItemId, page.Role.RolePropertiesId);
            if (m_PropertiesOnly)
                page.Usage = page.Role.NodeRoleId == NodeRoleIds.UserSettings ? PropertiesUsageTypes.Personal : allowed[0];
            else if (UsageSelectable(page) && stored != null && allowed.Contains(stored.UsageType))
                page.Usage = stored.UsageType;
            else
                page.Usage = allowed[0];
            LoadValue(page);
            return true;
        }

        private static IPropertiesItemData Row(Guid itemId, Guid propertiesId)
        {
            return DataAccessor.PropertiesGetAll(itemId).Find(cp => cp.PropertiesId == propertiesId);
        }

        /// <summary>
        /// The row an inheriting item takes: that of the nearest parent that does not inherit itself.
        /// </summary>
        private IPropertiesItemData InheritedRow(Guid propertiesId, out string info)
        {
            IBaseItem parent = DataAccessor.BaseItemGet(m_BaseItem.ParentItemId);
            while (parent != null)
            {
                IPropertiesItemUsage usage = DataAccessor.PropertiesUsageGet(parent.ItemId, propertiesId);
                IPropertiesItemData row = Row(parent.ItemId, propertiesId);
                if (usage == null || usage.UsageType != PropertiesUsageTypes.Inherit)
                {
                    if (row != null)
                    {
                        info = string.Format("{0}: {1}", Properties.Resources.Properties_InheritedItem, parent.Text);
                        return row;
                    }
                    if (usage != null)
                        break;
                }
                parent = DataAccessor.BaseItemGet(parent.ParentItemId);
            }
            info = Properties.Resources.Properties_DataNotDefined;
            return null;
        }

        private void LoadValue(Page page)
        {
            Guid propertiesId = page.Role.RolePropertiesId;
            IPropertiesItemData row;
            if (page.Usage == PropertiesUsageTypes.Inherit)
            {
                row = InheritedRow(propertiesId, out page.Info);
            }
            else
            {
                row = Row(m_BaseItem.ItemId, propertiesId);
                page.Info = page.Usage == PropertiesUsageTypes.Personal ? Properties.Resources.Properties_PersonalValues
                    : row != null ? Properties.Resources.Properties_DataExists : Properties.Resources.Properties_DefaultValues;
                // a connection without values of its own starts from the default connection's
                if (row == null && m_BaseItem.NodeTypeId == NodeTypeIds.Connection && m_BaseItem.ItemId != DataAccessor.ID_DEFAULT_CONNECTION)
                    row = Row(DataAccessor.ID_DEFAULT_CONNECTION, propertiesId);
            }
            Type type = page.Role.PropertyDataType;
            page.Control.Properties = type == null ? null : SerializerFunctions.GetObjectFromXmlString(type, row == null ? null : row.XmlData);
            page.Control.ReadOnly = page.Usage == PropertiesUsageTypes.Inherit || !MayEdit(page, page.Usage);
            if (!UsageSelectable(page))
                page.Info = string.Empty;
        }

        /// <summary>
        /// Standard values need the edit right on the item (the parent for a new one), personal ones
        /// the personal edit right; environment settings are for administrators.
        /// </summary>
        private bool MayEdit(Page page, PropertiesUsageTypes usage)
        {
            if (m_PropertiesOnly)
                return page.Role.NodeRoleId != NodeRoleIds.EnvironmentSettings || DataAccessor.SecurityIsAdministrator();
            Guid id = m_New ? m_BaseItem.ParentItemId : m_BaseItem.ItemId;
            return DataAccessor.SecurityItemIsAllowedForIdent(id, usage == PropertiesUsageTypes.Personal ? StandardSecurityIdents.EDIT_PERSONAL : StandardSecurityIdents.EDIT_STANDARD);
        }

        /// <summary>
        /// The check boxes a page marks with the tag "MultiEdit:field" are shown when several items are edited.
        /// </summary>
        private static void ShowMultiEditTags(Control control, bool visible)
        {
            foreach (Control child in control.Controls)
            {
                if (child.Tag is string && ((string)child.Tag).StartsWith("MultiEdit:"))
                    child.Visible = visible;
                ShowMultiEditTags(child, visible);
            }
        }

        private static List<string> CheckedMultiEditTags(Control control, List<string> tags)
        {
            foreach (Control child in control.Controls)
            {
                string tag = child.Tag as string;
                if (tag != null && tag.StartsWith("MultiEdit:") && child is CheckBoxX && ((CheckBoxX)child).Checked)
                    tags.Add(tag.Substring("MultiEdit:".Length));
                CheckedMultiEditTags(child, tags);
            }
            return tags;
        }

        private void listBoxPages_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (m_Updating)
                return;
            Page page = listBoxPages.SelectedItem as Page;
            // the roles ticked decide which pages follow
            bool fromRoles = m_Current != null && m_Current.Role.RolePropertiesId == NodeRolePropertyIds.BaseRoles;
            m_Current = page;
            if (fromRoles)
                RefreshPageList();
            if (page == null || !Load(page))
                return;
            panelPage.Controls.Clear();
            Control control = (Control)page.Control;
            control.Dock = DockStyle.Fill;
            panelPage.Controls.Add(control);
            m_Updating = true;
            comboBoxExUsage.Visible = UsageSelectable(page);
            comboBoxExUsage.Items.Clear();
            foreach (PropertiesUsageTypes usage in AllowedUsages(page))
                comboBoxExUsage.Items.Add(new KeyValueIntString((int)usage, usage == PropertiesUsageTypes.Default ? Properties.Resources.PropertiesUsage_Default
                    : usage == PropertiesUsageTypes.Inherit ? Properties.Resources.PropertiesUsage_Inherited : Properties.Resources.PropertiesUsage_Personal));
            comboBoxExUsage.SetComboIndexKeyString((int)page.Usage);
            labelXInfo.Text = page.Info;
            m_Updating = false;
        }

        /// <summary>
        /// Inherit shows the parent's values read-only; the other usages keep the values shown as
        /// the start of the item's own ones.
        /// </summary>
        private void comboBoxExUsage_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (m_Updating || m_Current == null || comboBoxExUsage.SelectedItem == null)
                return;
            m_Current.Usage = (PropertiesUsageTypes)((KeyValueIntString)comboBoxExUsage.SelectedItem).Key;
            if (m_Current.Usage == PropertiesUsageTypes.Inherit)
            {
                LoadValue(m_Current);
            }
            else
            {
                m_Current.Control.ReadOnly = !MayEdit(m_Current, m_Current.Usage);
                m_Current.Info = m_Current.Usage == PropertiesUsageTypes.Personal ? Properties.Resources.Properties_PersonalValues : Properties.Resources.Properties_DefaultValues;
            }
            labelXInfo.Text = m_Current.Info;
        }

        #endregion

        #region Save

        /// <summary>
        /// Stores the item and the pages opened (all shown pages with saveAllWithoutChanges), then
        /// lets the pages save what they keep themselves and shows the item in the tree.
        /// </summary>
        public bool Save(bool closePropertiesDialog, bool saveAllWithoutChanges)
        {
            List<Page> pages = ShownPages();
            if (saveAllWithoutChanges)
                pages.ForEach(p => Load(p));
            pages = pages.FindAll(p => p.Control != null);
            // read every page first: the general page writes the name into the item
            Dictionary<Page, object> values = new Dictionary<Page, object>();
            foreach (Page page in pages)
                values[page] = page.Control.Properties;
            if (m_New && CreateCredOutside && m_BaseItem.ParentItemId == Guid.Empty)
                ((CloudAdminAPI.DataObjects.BaseItem)m_BaseItem).ParentItemId = DataAccessor.GetRootItem(NodeTypeIds.FolderCredentials).ItemId;
            DataAccessor.StartTransaction();
            try
            {
                if (m_ItemIds != null)
                {
                    SaveMultiEdit(pages, values);
                }
                else
                {
                    if (!m_PropertiesOnly)
                        DataAccessor.BaseItemSet(m_BaseItem);
                    foreach (Page page in pages)
                    {
                        if (values[page] is IBaseItemRoleAssignments)
                            SaveRoles(((IBaseItemRoleAssignments)values[page]).RoleIds);
                        SavePage(page, values[page]);
                    }
                }
                DataAccessor.EndTransaction(true);
            }
            catch (Exception ex)
            {
                DataAccessor.EndTransaction(false);
                MessagesAccessor.Messages.AddMessage(this, MessageTypes.Error, Text, ex);
                return false;
            }
            foreach (Page page in pages)
            {
                if (page.Control is IPropertiesControlSave)
                    ((IPropertiesControlSave)page.Control).AfterSave();
            }
            ShowInTree();
            if (closePropertiesDialog)
            {
                DialogResult = DialogResult.OK;
                Close();
            }
            return true;
        }

        private void SaveRoles(List<Guid> roles)
        {
            List<Guid> stored = DataAccessor.BaseItemRolesGet(m_BaseItem.ItemId);
            foreach (Guid roleId in roles)
                if (!stored.Contains(roleId))
                    DataAccessor.BaseItemRolesAdd(m_BaseItem.ItemId, roleId);
            foreach (Guid roleId in stored)
                if (!roles.Contains(roleId))
                    DataAccessor.BaseItemRolesRemove(m_BaseItem.ItemId, roleId);
        }

        /// <summary>
        /// One page of one item: the usage, and the values as the shared row (standard values) or
        /// the user's row (personal values); an inheriting item keeps no values of its own.
        /// </summary>
        private void SavePage(Page page, object value)
        {
            Type type = page.Role.PropertyDataType;
            Guid itemId = m_BaseItem.ItemId;
            Guid propertiesId = page.Role.RolePropertiesId;
            // a page without data object or value stores itself
            if (type == null || value == null)
                return;
            if (UsageSelectable(page))
                DataAccessor.PropertiesUsageSet(new PropertiesItemUsage { ItemId = itemId, UserId = DataAccessor.UserId, PropertiesId = propertiesId, UsageType = page.Usage });
            if (page.Usage == PropertiesUsageTypes.Inherit)
            {
                DataAccessor.PropertiesRemove(itemId, propertiesId, Guid.Empty);
                DataAccessor.PropertiesRemove(itemId, propertiesId, DataAccessor.UserId);
                return;
            }
            if (!MayEdit(page, page.Usage))
                return;
            bool personal = page.Usage == PropertiesUsageTypes.Personal;
            if (!personal)
                DataAccessor.PropertiesRemove(itemId, propertiesId, DataAccessor.UserId);
            DataAccessor.PropertiesSet(new PropertiesItemData { ItemId = itemId, PropertiesId = propertiesId, UserId = personal ? DataAccessor.UserId : Guid.Empty,
                XmlData = SerializerFunctions.GetXmlStringForObject(type, value) });
        }

        /// <summary>
        /// Sets the ticked fields of each page on every item, in the row the item uses; an
        /// inheriting item gets values of its own. The commands below the list apply to the pages opened.
        /// </summary>
        private void SaveMultiEdit(List<Page> pages, Dictionary<Page, object> values)
        {
            foreach (Page page in pages)
            {
                Type type = page.Role.PropertyDataType;
                Guid propertiesId = page.Role.RolePropertiesId;
                List<string> tags = CheckedMultiEditTags((Control)page.Control, new List<string>());
                foreach (Guid itemId in m_ItemIds)
                {
                    IPropertiesItemUsage usage = DataAccessor.PropertiesUsageGet(itemId, propertiesId);
                    if (checkBoxRemovePersonal.Checked)
                        DataAccessor.PropertiesRemove(itemId, propertiesId, DataAccessor.UserId);
                    if (checkBoxRemoveDefault.Checked)
                        DataAccessor.PropertiesRemove(itemId, propertiesId, Guid.Empty);
                    if (checkBoxSetUsage.Checked || (tags.Count > 0 && usage != null && usage.UsageType == PropertiesUsageTypes.Inherit))
                    {
                        usage = new PropertiesItemUsage { ItemId = itemId, UserId = DataAccessor.UserId, PropertiesId = propertiesId, UsageType = PropertiesUsageTypes.Default };
                        DataAccessor.PropertiesUsageSet(usage);
                    }
                    if (tags.Count == 0)
                        continue;
                    IPropertiesItemData row = Row(itemId, propertiesId);
                    object old = SerializerFunctions.GetObjectFromXmlString(type, row == null ? null : row.XmlData);
                    object merged = ((IPropertiesControlMultiEditCustomizeProperties)page.Control).CustomizePropertiesWithMultiEditTags(old, values[page], tags);
                    if (merged == null)
                        continue;
                    bool personal = usage != null && usage.UsageType == PropertiesUsageTypes.Personal;
                    DataAccessor.PropertiesSet(new PropertiesItemData { ItemId = itemId, PropertiesId = propertiesId, UserId = personal ? DataAccessor.UserId : Guid.Empty,
                        XmlData = SerializerFunctions.GetXmlStringForObject(type, merged) });
                }
            }
        }

        private void ShowInTree()
        {
            if (m_ItemIds != null || m_PropertiesOnly)
                return;
            if (!m_New)
            {
                TreeBuilder.RefreshNode(m_BaseItem, null);
                return;
            }
            LastCreatedGuid = m_BaseItem.ItemId;
            m_New = false;
            IBaseItem parent = DataAccessor.BaseItemGet(m_BaseItem.ParentItemId);
            if (m_Tree != null)
            {
                TreeBuilder.RefreshNodeChilds(m_Tree.Nodes, parent, null, ProfileAccessor.Profile.ImageSize);
                TreeHelper.SelectNodeById(m_Tree, m_BaseItem.ItemId);
            }
            else if (DesktopAccessor.DesktopInterface != null && parent != null)
            {
                DesktopAccessor.DesktopInterface.RefreshNodeChilds(parent);
            }
        }

        #endregion
    }
}
