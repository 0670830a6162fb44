using System;
using System.Windows.Forms;
using CloudAdminAPI.BaseIds;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using CloudAdminCommon.Interfaces;

namespace CloudAdminCommon.PlugIns.Controls
{
    /// <summary>
    /// NodeRolePropertyIds.BaseProperties: name and description of the item itself. It has no
    /// property row: reading Properties writes both into the item, which the dialog then stores,
    /// and gives null.
    /// An empty name switches the dialog's OK button off. A folder also chooses whether it sorts
    /// its children by name or keeps the order they are moved into.
    /// </summary>
    public class BasePropertiesControl : UserControl, IPropertiesControl, INodeRolePropertiesBaseItemAccess, ICustomPropertiesDialogOKEnabled, IPropertiesControlSave
    {
        private static readonly Guid[] Folders = { NodeTypeIds.FolderConnections, NodeTypeIds.FolderApplications, NodeTypeIds.FolderCredentials, NodeTypeIds.FavoritesFolder };
        private IBaseItem m_BaseItem;
        private bool m_StoredSort;
        private readonly TextBox textBoxName = new TextBox { Name = "Text", Dock = DockStyle.Fill };
        private readonly TextBox textBoxDescription = new TextBox { Name = "Description", Dock = DockStyle.Fill, Multiline = true, Height = 80 };
        private readonly CheckBox checkBoxSort = new CheckBox { Name = "Sort", Text = "Ascending sort", Dock = DockStyle.Fill };

        public BasePropertiesControl()
        {
            TableLayoutPanel table = new TableLayoutPanel { Dock = DockStyle.Top, ColumnCount = 2, AutoSize = true };
            table.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 200F));
            table.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100F));
            table.Controls.Add(new Label { Text = "Name", Dock = DockStyle.Fill }, 0, 0);
            table.Controls.Add(textBoxName, 1, 0);
            table.Controls.Add(new Label { Text = "Description", Dock = DockStyle.Fill }, 0, 1);
            table.Controls.Add(textBoxDescription, 1, 1);
            table.Controls.Add(checkBoxSort, 1, 2);
            Controls.Add(table);
            Size = new System.Drawing.Size(450, 300);
            textBoxName.TextChanged += delegate
            {
                if (OKEnabled != null)
                    OKEnabled(textBoxName.Text.Trim().Length > 0);
            };
        }

        public CustomPropertiesDialogOKEnabled OKEnabled { get; set; }

        public IBaseItem BaseItem
        {
            get { return m_BaseItem; }
            set
            {
                m_BaseItem = value;
                Properties = null;
            }
        }

        public object Properties
        {
            get
            {
                if (m_BaseItem != null)
                {
                    m_BaseItem.Text = textBoxName.Text.Trim();
                    m_BaseItem.Description = textBoxDescription.Text;
                    if (IsFolder)
                        ((CloudAdminAPI.DataObjects.BaseItem)m_BaseItem).Sort = checkBoxSort.Checked;
                }
                return null;
            }
            set
            {
                textBoxName.Text = m_BaseItem == null ? string.Empty : m_BaseItem.Text;
                textBoxDescription.Text = m_BaseItem == null ? string.Empty : m_BaseItem.Description;
                m_StoredSort = m_BaseItem == null || m_BaseItem.Sort;
                checkBoxSort.Checked = m_StoredSort;
                checkBoxSort.Visible = IsFolder;
            }
        }

        private bool IsFolder
        {
            get { return m_BaseItem != null && Array.IndexOf(Folders, m_BaseItem.NodeTypeId) >= 0; }
        }

        /// <summary>
        /// A changed sort is stored once the item is: the store keeps it, and the children's
        /// ParentSort, apart from the item.
        /// </summary>
        public void AfterSave()
        {
            if (!IsFolder || m_BaseItem.Sort == m_StoredSort)
                return;
            DataAccessor.BaseItemSortSet(m_BaseItem);
            m_StoredSort = m_BaseItem.Sort;
        }

        public bool ReadOnly
        {
            set
            {
                textBoxName.ReadOnly = value;
                textBoxDescription.ReadOnly = value;
                checkBoxSort.Enabled = !value;
            }
        }
    }
}
