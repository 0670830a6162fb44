/*
 * Groups a directory provider's start-up settings in one value type: LDAP server lists,
 * credentials, a timeout and an XML configuration node.
 */
using System.Collections.Specialized;
using System.Security;
using System.Xml;

namespace CommonHelper.Directory
{
    public struct DirProvInit_Struct
    {
        /// <summary>
        /// Defaults to false, since a struct's fields start zeroed.
        /// </summary>
        public bool initialized;
        public StringCollection _01_ldapServer;
        public StringCollection _02_ldapServerFailover;
        public bool _03_loadBalanced;
        public int _04_badServerTimeOut;
        public DirAuthType _05_authType;
        public int _06_maxPwdAge;
        public string _07_ldapRoot;
        public string _08_ldapUser;
        public SecureString _09_ldapPwd;
        public string _12_displayName;
        public string _13_netbiosName;
        public XmlNode _14_dirConfiguration;
    }
}
