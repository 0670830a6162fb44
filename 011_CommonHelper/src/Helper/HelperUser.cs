using System;
using System.Security.Principal;

namespace CommonHelper.Helper
{
    public class HelperUser
    {
        public static string GetUserWithoutDomain(string user)
        {
            if (user.IndexOf("@") >=0 )
            {
                return user.Substring(0,user.IndexOf("@"));
            }
            if (user.IndexOf("\\") >= 0)
            {
                return user.Substring(user.LastIndexOf("\\") + 1);
            }
            return user;
        }
        /// <summary>
        /// dnsStyle is true only for the user@domain form; a name with neither separator gives an
        /// empty string.
        /// </summary>
        public static string GetDomainWithoutUser(string user, out bool dnsStyle)
        {
            dnsStyle = false;
            if (user.IndexOf("@") >= 0)
            {
                dnsStyle = true;
                return user.Substring(user.IndexOf("@") + 1);
            }
            if (user.IndexOf("\\") >= 0)
            {
                dnsStyle = false;
                return user.Substring(0,user.IndexOf("\\"));
            }
            return string.Empty;
        }
        /// <summary>
        /// Takes the text after the first three characters up to the first comma, so
        /// "CN=Admins,OU=Groups" gives "Admins"; with no comma, or one before index 3, the input
        /// comes back unchanged.
        /// </summary>
        public static string GetGroupNameNT(string ldapGroup)
        {
            string ret = ldapGroup;
            int commaIndex = ldapGroup.IndexOf(",");
            if (commaIndex <= 0) return ret;
            try
            {
                ret = ldapGroup.Substring(3, ldapGroup.IndexOf(",") - 3);
            }
            catch (Exception)
            {

            }
            return ret;
        }
    }
}
