// Stand-in for the ADSI COM interop library "vActiveDs" (Active DS type library). There is no COM here: the
// interfaces are what the directory code casts DirectoryEntry.NativeObject to; NameTranslateClass does its one
// translation (a domain's distinguished name to its NT4 form) itself.
using System;
using System.Collections;

namespace vActiveDs
{
    public interface IADsUser
    {
        bool AccountDisabled { get; set; }
        bool IsAccountLocked { get; set; }
        object Get(string name);
        void SetInfo();
        void ChangePassword(string oldPassword, string newPassword);
        void SetPassword(string newPassword);
    }

    public interface IADsSecurityDescriptor
    {
        object DiscretionaryAcl { get; set; }
    }

    public interface SecurityDescriptor : IADsSecurityDescriptor
    {
    }

    public interface IADsAccessControlList : IEnumerable
    {
    }

    public interface IADsAccessControlEntry
    {
        string ObjectType { get; set; }
        string Trustee { get; set; }
        int AceType { get; set; }
    }

    public class LargeIntegerClass
    {
        public int HighPart { get; set; }
        public int LowPart { get; set; }
    }

    public interface IADsNameTranslate
    {
        void Init(int setType, string adsPath);
        void Set(int setType, string adsPath);
        string Get(int formatType);
    }

    /// <summary>
    /// Name types as ADSI numbers them: 1 = RFC 1779 distinguished name, 3 = NT4 ("DOMAIN\").
    /// Only a domain's distinguished name (DC= parts only) can be turned into its NT4 form here.
    /// </summary>
    public class NameTranslateClass : IADsNameTranslate
    {
        private string m_name;
        private int m_type;

        public void Init(int setType, string adsPath)
        {
            m_name = null;
        }

        public void Set(int setType, string adsPath)
        {
            m_type = setType;
            m_name = adsPath;
        }

        public string Get(int formatType)
        {
            if (m_name == null)
                throw new InvalidOperationException("No name was set.");
            if (formatType == m_type)
                return m_name;
            if (m_type == 1 && formatType == 3)
            {
                string[] parts = m_name.Split(',');
                foreach (string part in parts)
                {
                    if (!part.Trim().StartsWith("DC=", StringComparison.OrdinalIgnoreCase))
                        throw new ArgumentException("Not the distinguished name of a domain: " + m_name);
                }
                return parts[0].Trim().Substring(3).ToUpperInvariant() + "\\";
            }
            throw new NotSupportedException("Name translation from type " + m_type + " to type " + formatType + " is not supported.");
        }
    }
}
