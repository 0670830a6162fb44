using System.ComponentModel;
using System.Windows.Forms;

namespace CloudAdminCommon.Dialogs
{
    /// <summary>
    /// Asks for a new password twice; OK is refused while the two differ or, unless
    /// AllowEmptyPwd, the password is empty.
    /// </summary>
    public class DialogChangePwd : DialogBase
    {
        private TextBox m_Password;
        private TextBox m_Confirm;

        public DialogChangePwd() : base("Change password")
        {
            m_Password = AddRow("New password:", new TextBox { UseSystemPasswordChar = true });
            m_Confirm = AddRow("Confirm password:", new TextBox { UseSystemPasswordChar = true });
        }

        public bool AllowEmptyPwd { get; set; }

        public string NewPassword
        {
            get { return m_Password.Text; }
        }

        protected override void OnClosing(CancelEventArgs e)
        {
            if (DialogResult == DialogResult.OK)
            {
                string problem = m_Password.Text != m_Confirm.Text ? "The passwords differ." :
                    !AllowEmptyPwd && m_Password.Text.Length == 0 ? "The password must not be empty." : null;
                if (problem != null)
                {
                    MessageBox.Show(this, problem, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    e.Cancel = true;
                }
            }
            base.OnClosing(e);
        }
    }
}
