using System.Security;

namespace CommonHelper.Directory
{
    /// <summary>
    /// Opens the directory of a server: with the logged-on user's rights, or with the given user and password.
    /// </summary>
    public static class GetDirProvider
    {
        public static DirProvider GetProvider(string server)
        {
            return new DirProviderLDAP(server);
        }

        public static DirProvider GetProvider(string server, string user, string clearPwd)
        {
            SecureString pwd = new SecureString();
            foreach (char c in clearPwd ?? string.Empty)
                pwd.AppendChar(c);
            pwd.MakeReadOnly();
            return new DirProviderLDAP(server, user, pwd);
        }
    }
}
