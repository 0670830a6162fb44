using System.Drawing;
using System.Windows.Forms;

namespace CloudAdminCommon.Dialogs
{
    /// <summary>
    /// A fixed dialog laid out as rows of a label and a field above OK and Cancel.
    /// </summary>
    public class DialogBase : Form
    {
        protected readonly TableLayoutPanel m_Table = new TableLayoutPanel();
        protected readonly Button m_ButtonOk = new Button();
        protected readonly Button m_ButtonCancel = new Button();

        public DialogBase(string title)
        {
            Text = title;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            AutoSize = true;
            AutoSizeMode = AutoSizeMode.GrowAndShrink;
            Padding = new Padding(8);

            m_Table.ColumnCount = 2;
            m_Table.AutoSize = true;
            m_Table.Dock = DockStyle.Fill;
            m_ButtonOk.Text = "OK";
            m_ButtonOk.DialogResult = DialogResult.OK;
            m_ButtonCancel.Text = "Cancel";
            m_ButtonCancel.DialogResult = DialogResult.Cancel;
            FlowLayoutPanel buttons = new FlowLayoutPanel { FlowDirection = FlowDirection.RightToLeft, AutoSize = true, Dock = DockStyle.Bottom };
            buttons.Controls.Add(m_ButtonCancel);
            buttons.Controls.Add(m_ButtonOk);
            Controls.Add(m_Table);
            Controls.Add(buttons);
            AcceptButton = m_ButtonOk;
            CancelButton = m_ButtonCancel;
        }

        protected T AddRow<T>(string label, T field) where T : Control
        {
            field.Width = 240;
            m_Table.Controls.Add(new Label { Text = label, AutoSize = true, Anchor = AnchorStyles.Left });
            m_Table.Controls.Add(field);
            return field;
        }
    }
}
