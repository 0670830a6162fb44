using System.Windows.Forms;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Interfaces;

namespace CloudAdminCommon.PlugIns.Controls
{
    /// <summary>
    /// NodeRolePropertyIds.BaseProperties: name and description of the item itself. It has no
    /// property row: reading Properties writes both into the item, which the dialog then stores,
    /// and gives null.
    /// An empty name switches the dialog's OK button off.
    /// </summary>
    public class BasePropertiesControl : UserControl, IPropertiesControl, INodeRolePropertiesBaseItemAccess, ICustomPropertiesDialogOKEnabled
    {
        private IBaseItem m_BaseItem;
        private readonly TextBox textBoxName = new TextBox { Name = "Text", Dock = DockStyle.Fill };
        private readonly TextBox textBoxDescription = new TextBox { Name = "Description", Dock = DockStyle.Fill, Multiline = true, Height = 80 };

        public BasePropertiesControl()
        {
            TableLayoutPanel table = new TableLayoutPanel { Dock = DockStyle.Top, ColumnCount = 2, AutoSize = true };
            table.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 200F));
            table.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100F));
            table.Controls.Add(new Label { Text = "Name", Dock = DockStyle.Fill }, 0, 0);
            table.Controls.Add(textBoxName, 1, 0);
            table.Controls.Add(new Label { Text = "Description", Dock = DockStyle.Fill }, 0, 1);
            table.Controls.Add(textBoxDescription, 1, 1);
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
                }
                return null;
            }
            set
            {
                textBoxName.Text = m_BaseItem == null ? string.Empty : m_BaseItem.Text;
                textBoxDescription.Text = m_BaseItem == null ? string.Empty : m_BaseItem.Description;
            }
        }

        public bool ReadOnly
        {
            set
            {
                textBoxName.ReadOnly = value;
                textBoxDescription.ReadOnly = value;
            }
        }
    }
}
