using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Security.Principal;

namespace CloudAdminCommon.User
{
    /// <summary>
    /// Runs the calling thread as another Windows account (LogonUser) until Undo.
    /// </summary>
    public class ImpersonateUser
    {
        private const int LOGON32_LOGON_INTERACTIVE = 2;
        private const int LOGON32_PROVIDER_DEFAULT = 0;

        [DllImport("advapi32.dll", SetLastError = true, CharSet = CharSet.Unicode)]
        private static extern bool LogonUser(string user, string domain, string password, int logonType, int logonProvider, out IntPtr token);

        [DllImport("kernel32.dll", SetLastError = true)]
        private static extern bool CloseHandle(IntPtr handle);

        private string m_User;
        private string m_Password;
        private IntPtr m_Token = IntPtr.Zero;
        private WindowsImpersonationContext m_Context;

        /// <summary>
        /// user is "user@domain" or a local account name.
        /// </summary>
        public ImpersonateUser(string user, string password)
        {
            m_User = user;
            m_Password = password;
        }

        /// <summary>
        /// Logs the account on; a wrong name or password throws.
        /// </summary>
        public void Impersonate()
        {
            if (!LogonUser(m_User, m_User.Contains("@") ? null : ".", m_Password, LOGON32_LOGON_INTERACTIVE, LOGON32_PROVIDER_DEFAULT, out m_Token))
                throw new Win32Exception(Marshal.GetLastWin32Error());
            m_Context = WindowsIdentity.Impersonate(m_Token);
        }

        public void Undo()
        {
            if (m_Context != null)
                m_Context.Undo();
            m_Context = null;
            if (m_Token != IntPtr.Zero)
                CloseHandle(m_Token);
            m_Token = IntPtr.Zero;
        }
    }
}
