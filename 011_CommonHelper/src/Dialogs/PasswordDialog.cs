using System;
using System.Windows.Forms;

namespace CommonHelper.Dialogs
{
    /// <summary>
    /// Asks for the password of an encrypted file; with confirm, the password is typed twice and must match.
    /// </summary>
    public class PasswordDialog : Form
    {
        private readonly TextBox m_password = new TextBox();
        private readonly TextBox m_confirm = new TextBox();
        private readonly bool m_confirmNeeded;

        public PasswordDialog(bool confirm)
        {
            m_confirmNeeded = confirm;
            Text = "Password";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            MinimizeBox = MaximizeBox = ShowInTaskbar = false;
            ClientSize = new System.Drawing.Size(300, confirm ? 120 : 90);

            AddRow("Password:", m_password, 12);
            if (confirm)
                AddRow("Confirm:", m_confirm, 42);

            Button ok = new Button { Text = "OK", DialogResult = DialogResult.OK, Left = 130, Top = ClientSize.Height - 35, Width = 75 };
            Button cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Left = 213, Top = ok.Top, Width = 75 };
            Controls.Add(ok);
            Controls.Add(cancel);
            AcceptButton = ok;
            CancelButton = cancel;
        }

        public string Password
        {
            get { return m_password.Text; }
        }

        private void AddRow(string label, TextBox box, int top)
        {
            Controls.Add(new Label { Text = label, Left = 12, Top = top + 3, Width = 80 });
            box.UseSystemPasswordChar = true;
            box.Left = 95;
            box.Top = top;
            box.Width = 193;
            Controls.Add(box);
        }

        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            if (DialogResult == DialogResult.OK && m_confirmNeeded && m_password.Text != m_confirm.Text)
            {
                MessageBox.Show(this, "The passwords do not match.", Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                e.Cancel = true;
            }
            base.OnFormClosing(e);
        }
    }
}
