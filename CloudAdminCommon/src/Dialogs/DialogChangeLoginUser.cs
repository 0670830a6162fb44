using System.Windows.Forms;
using CloudAdminCommon.User;
using CommonHelper.Win32API;

namespace CloudAdminCommon.Dialogs
{
    /// <summary>
    /// Asks for the user to log in as: the current Windows user (integrated) or a user with
    /// password, in one of the trusted domains for Windows logins.
    /// </summary>
    public class DialogChangeLoginUser : DialogBase
    {
        public CheckBox checkBoxIntegrated;
        public TextBox textBoxUser;
        public TextBox textBoxPassword;
        public ComboBox comboBoxDomain;

        public DialogChangeLoginUser(selbeTixAuthType authType) : base("Change user")
        {
            bool windows = authType == selbeTixAuthType.SELBETIX_AUTH_WINDOWS;
            checkBoxIntegrated = AddRow(string.Empty, new CheckBox { Text = "Current Windows user", Visible = windows });
            textBoxUser = AddRow("User name:", new TextBox());
            textBoxPassword = AddRow("Password:", new TextBox { UseSystemPasswordChar = true });
            comboBoxDomain = AddRow("Domain:", new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Visible = windows });
            if (windows)
            {
                foreach (DsDomainTrust trust in vWin32API.getAllTrustetDomains())
                    comboBoxDomain.Items.Add(trust);
                if (comboBoxDomain.Items.Count > 0) comboBoxDomain.SelectedIndex = 0;
            }
            checkBoxIntegrated.CheckedChanged += delegate
            {
                textBoxUser.Enabled = textBoxPassword.Enabled = comboBoxDomain.Enabled = !checkBoxIntegrated.Checked;
            };
        }

        public string Username { get { return textBoxUser.Text; } }
        public string Password { get { return textBoxPassword.Text; } }
    }
}
