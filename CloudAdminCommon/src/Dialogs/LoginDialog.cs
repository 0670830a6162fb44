using System;
using System.Windows.Forms;

namespace CloudAdminCommon.Dialogs
{
    /// <summary>
    /// Asks a plug-in's connection for its user, password and domain; only the active fields can
    /// be changed.
    /// </summary>
    public class LoginDialog : DialogBase
    {
        [Flags]
        public enum ActiveFields
        {
            Username = 1,
            Password = 2,
            Domain = 4
        }

        private TextBox m_Username;
        private TextBox m_Password;
        private TextBox m_Domain;

        public LoginDialog(string username, string password, string domain, ActiveFields activeFields) : base("Log on")
        {
            m_Username = AddRow("User name:", new TextBox { Text = username ?? string.Empty, Enabled = (activeFields & ActiveFields.Username) != 0 });
            m_Password = AddRow("Password:", new TextBox { Text = password ?? string.Empty, UseSystemPasswordChar = true, Enabled = (activeFields & ActiveFields.Password) != 0 });
            m_Domain = AddRow("Domain:", new TextBox { Text = domain ?? string.Empty, Enabled = (activeFields & ActiveFields.Domain) != 0 });
        }

        public string Username { get { return m_Username.Text; } }
        public string Password { get { return m_Password.Text; } }
        public string Domain { get { return m_Domain.Text; } }
    }
}
