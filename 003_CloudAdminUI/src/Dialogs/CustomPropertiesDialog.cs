using System;
using System.Drawing;
using System.Windows.Forms;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using DevComponents.AdvTree;
using DevComponents.DotNetBar;

namespace CloudAdminUI.Dialogs
{
    /// <summary>
    /// Properties of one item: its name and description, stored on OK. (First version for the
    /// find tab; the property pages of the plug-ins are not shown yet.)
    /// </summary>
    public class CustomPropertiesDialog : Office2007Form
    {
        private readonly IBaseItem m_BaseItem;
        private LabelX labelXName;
        private TextBox textBoxName;
        private LabelX labelXDescription;
        private TextBox textBoxDescription;
        private ButtonX buttonXOK;
        private ButtonX buttonXCancel;

        /// <param name="baseItem">the item edited</param>
        /// <param name="tree">the navigation tree whose node shows the item, or null</param>
        public CustomPropertiesDialog(IBaseItem baseItem, AdvTree tree)
        {
            m_BaseItem = baseItem;
            InitializeComponent();
            Text = baseItem.Text;
            labelXName.Text = Properties.Resources.Find_Attribute_Name;
            labelXDescription.Text = Properties.Resources.Find_Attribute_Description;
            buttonXOK.Text = CloudAdminResources.Resources.ButtonFinish;
            buttonXCancel.Text = CloudAdminResources.Resources.ButtonCancel;
            textBoxName.Text = baseItem.Text;
            textBoxDescription.Text = baseItem.Description;
        }

        private void InitializeComponent()
        {
            labelXName = new LabelX { Location = new Point(12, 12), Size = new Size(100, 20) };
            textBoxName = new TextBox { Location = new Point(118, 12), Size = new Size(294, 20) };
            labelXDescription = new LabelX { Location = new Point(12, 40), Size = new Size(100, 20) };
            textBoxDescription = new TextBox { Location = new Point(118, 40), Size = new Size(294, 60), Multiline = true };
            buttonXOK = new ButtonX { Location = new Point(256, 112), Size = new Size(75, 23) };
            buttonXCancel = new ButtonX { Location = new Point(337, 112), Size = new Size(75, 23), DialogResult = DialogResult.Cancel };
            textBoxName.TextChanged += delegate { buttonXOK.Enabled = textBoxName.Text.Trim().Length > 0; };
            buttonXOK.Click += buttonXOK_Click;
            Controls.AddRange(new Control[] { labelXName, textBoxName, labelXDescription, textBoxDescription, buttonXOK, buttonXCancel });
            AcceptButton = buttonXOK;
            CancelButton = buttonXCancel;
            ClientSize = new Size(424, 147);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
        }

        private void buttonXOK_Click(object sender, EventArgs e)
        {
            m_BaseItem.Text = textBoxName.Text.Trim();
            m_BaseItem.Description = textBoxDescription.Text;
            DataAccessor.BaseItemSet(m_BaseItem);
            Node node = m_BaseItem.GetAssignedNode();
            if (node != null)
                node.Text = m_BaseItem.Text;
            DialogResult = DialogResult.OK;
            Close();
        }
    }
}
