/*
 * Wraps native Windows calls that enumerate domain trusts, local groups and local users, copying
 * each buffer of unmanaged structures into managed LocalUserInfo, LocalGroupInfo or DsDomainTrust
 * objects. Each enumeration receives one API-allocated buffer, steps a pointer through it by the
 * marshalled structure size, and frees the buffer with NetApiBufferFree in a finally block. Groups
 * and users also get their SID string from GetSidForAccount, which does one account lookup per
 * entry and throws on failure, ending the whole enumeration.
 */
using System;
using System.Text;
using System.Runtime.InteropServices;
using CommonHelper.Win32API;
using System.ComponentModel;
using System.Security.Principal;
using CommonHelper.Helper;


namespace CommonHelper.Win32API
{
    public class vWin32API
    {
        public const int NO_ERROR = 0;

        public const int ERROR_INSUFFICIENT_BUFFER = 122;

        /// <summary>
        /// Returns the trusts reported by DsEnumerateDomainTrusts for the local computer with flag
        /// value 3; an error code or a zero count gives an empty array.
        /// </summary>
        public static DsDomainTrust[] getAllTrustetDomains()
        {
            IntPtr domainTrusts = new IntPtr();

            uint iDomainsCount = 0;

            uint iErrorCode = Win32APIExternals.DsEnumerateDomainTrusts(null,
                                                                        3,
                                                                        out domainTrusts,
                                                                        out iDomainsCount);
            try
            {
                if (iDomainsCount > 0 && iErrorCode == NO_ERROR)
                {
                    DS_DOMAIN_TRUSTS lDomainTrusts;
                    DsDomainTrust[] Trusts = new DsDomainTrust[iDomainsCount];

                    int ultimateCount = 0;

                    // The native result is a contiguous array, so entry i sits at the base pointer
                    // plus i times the structure size.
                    IntPtr iterator = domainTrusts;

                    for (int i = 0; i < iDomainsCount; i++)
                    {
                        lDomainTrusts = (DS_DOMAIN_TRUSTS)Marshal.PtrToStructure(iterator, typeof(DS_DOMAIN_TRUSTS));
                        // An entry whose SID can't be converted, or that fails to build, is left
                        // null and not counted, instead of ending the enumeration.
                        try
                        {
                            SecurityIdentifier domainSecurityIdentifier = new SecurityIdentifier(lDomainTrusts.DomainSid);
                            Trusts[i] = new DsDomainTrust(lDomainTrusts.NetbiosDomainName != null ? lDomainTrusts.NetbiosDomainName : string.Empty,
                                                          lDomainTrusts.DnsDomainName != null ? lDomainTrusts.DnsDomainName : string.Empty,
                                                          domainSecurityIdentifier.Value,
                                                          lDomainTrusts.Flags,
                                                          lDomainTrusts.ParentIndex,
                                                          lDomainTrusts.TrustType,
                                                          lDomainTrusts.TrustAttributes);
                            ultimateCount++;
                        }
                        catch (Exception)
                        {
                            Trusts[i] = null;
                            //ignore error .
                            //just use the ones which are successful.
                        }
                        
                        // On 64-bit the address is advanced through a long so it isn't truncated;
                        // the 32-bit branch uses IntPtr addition.
                        if ( OSHelper.RunAs64Bit)
                        {
                            iterator = (IntPtr)( ( (long)iterator) + (Convert.ToInt64((Marshal.SizeOf(typeof(DS_DOMAIN_TRUSTS))))));
                        }
                        else
                        {
                            iterator = iterator + Marshal.SizeOf(typeof(DS_DOMAIN_TRUSTS));
                        }
                        
                    }
                    
                    // When some entries failed, the rest are copied in their original order into
                    // an array of exactly ultimateCount elements; 4 trusts with the second failing
                    // give a 3-element array.
                    if (ultimateCount < iDomainsCount)
                    {
                        //we need to cleanup "null" references
                        DsDomainTrust[] CleanTrusts = new DsDomainTrust[ultimateCount];

                        int ultimateIterator = 0;

                        for (int i = 0; i < iDomainsCount; i++)
                        {
                            if (Trusts[i] != null)
                            {
                                CleanTrusts[ultimateIterator++] = Trusts[i];
                            }
                        }
                        return CleanTrusts;
                    }
                    else
                    {
                        return Trusts; 
                    }
                }
            }
            finally
            {
                // Runs on every exit, including the returns inside the try, because PtrToStructure
                // has already copied the entries into managed objects.
                Win32APIExternals.NetApiBufferFree(domainTrusts);
            }

            return new DsDomainTrust[0];
        }
        
        /// <summary>
        /// Enumerates local groups at information level 1 with MAX_PREFERRED_LENGTH, so the API
        /// allocates one buffer for all entries; the return code is not checked, only entriesRead.
        /// </summary>
        public static LocalGroupInfo[] getAllLocalGroups()
        {
            int entriesRead, totalEntriesAvail; IntPtr pGroupInfo;

            Win32APIExternals.NetLocalGroupEnum(null,
                1,
                out  pGroupInfo,
                Win32APIExternals.MAX_PREFERRED_LENGTH,
                out entriesRead,
                out totalEntriesAvail,
                out totalEntriesAvail);

            if (entriesRead > 0)
            {
                LocalGroupInfo[] groupInfo = new LocalGroupInfo[entriesRead];
                GROUP_INFO_1 lGroupInfo;
                IntPtr ptr= pGroupInfo;
                try
                {
                    for (int i = 0; i < entriesRead; i++)
                    {
                        lGroupInfo = (GROUP_INFO_1)Marshal.PtrToStructure(ptr, typeof(GROUP_INFO_1));
                        // A SID lookup failure throws out of the loop, and the finally block still
                        // frees the buffer.
                        groupInfo[i] = new LocalGroupInfo(lGroupInfo.GroupName, GetSidForAccount(lGroupInfo.GroupName), lGroupInfo.Comment);
                        if (OSHelper.RunAs64Bit)
                        {
                            ptr = (IntPtr)((long)ptr + (Convert.ToInt64((Marshal.SizeOf(typeof(GROUP_INFO_1))))));
                        }
                        else
                        {
                            // On 32-bit the address fits an int, so the pointer is advanced
                            // through int arithmetic.
                            ptr = (IntPtr)((int)ptr + Marshal.SizeOf(typeof(GROUP_INFO_1)));
                        }
                    }
                }
                finally
                {
                    Win32APIExternals.NetApiBufferFree(pGroupInfo);
                }

                return groupInfo;
            }
            return new LocalGroupInfo[0];
        }

        /// <summary>
        /// Same pattern as getAllLocalGroups, for users at information level 10, and it also
        /// carries each user's full name.
        /// </summary>
        public static LocalUserInfo[] getAllLocalUsers()
        {
            int entriesRead, totalEntriesAvail; IntPtr pUserInfo;

            // If we make FilterAccount constant to 2, we get all "dont show account in listings"
            Win32APIExternals.NetUserEnum(null,
                10,
                2,
                out  pUserInfo,
                Win32APIExternals.MAX_PREFERRED_LENGTH,
                out entriesRead,
                out totalEntriesAvail,
                out totalEntriesAvail);

            if (entriesRead > 0)
            {
                LocalUserInfo[] userInfo = new LocalUserInfo[entriesRead];
                USER_INFO_10 lUserInfo;
                IntPtr ptr= pUserInfo;
                try
                {
                    for (int i = 0; i < entriesRead; i++)
                    {
                        lUserInfo = (USER_INFO_10)Marshal.PtrToStructure(ptr, typeof(USER_INFO_10));
                        userInfo[i] = new LocalUserInfo(lUserInfo.Username, GetSidForAccount(lUserInfo.Username), lUserInfo.Comment, lUserInfo.FullName);
                        if (OSHelper.RunAs64Bit)
                        {
                            ptr = (IntPtr)((long)ptr + (Convert.ToInt64((Marshal.SizeOf(typeof(USER_INFO_10))))));
                        }
                        else
                        {
                            ptr = (IntPtr)((int)ptr + Marshal.SizeOf(typeof(USER_INFO_10)));
                        }
                    }
                }
                finally
                {
                    Win32APIExternals.NetApiBufferFree(pUserInfo);
                }
                return userInfo;
            }
            return new LocalUserInfo[0]; 
        }

        /// <summary>
        /// We need to get the sid of accounts.
        /// </summary>
        internal static string GetSidForAccount(string accountName)
        {
            // call with null to get storage requirements
            byte[] sid = null;
            uint cbSid = 0;
            StringBuilder domainName = new StringBuilder();
            // The domain buffer starts at the StringBuilder's default capacity; its length is
            // passed by reference so the first call can report the size it needs.
            uint cbDomainName = (uint)domainName.Capacity;
            SID_NAME_USE eUse;

            // Two-call pattern: the first call, given no SID buffer and size 0, is expected to
            // fail while reporting the required SID and domain sizes; the second call fills
            // buffers of those sizes.
            if (!Win32APIExternals.LookupAccountName(null, accountName, sid, ref cbSid, domainName, ref cbDomainName, out eUse))
            {
                // allocate buffer for sid
                sid = new byte[cbSid];

                // allocate buffers
                domainName.EnsureCapacity((int)cbDomainName);

                // open the account
                IntPtr stringSid;
                // The SID is converted to its standard string form; the API allocates that string,
                // and it is released with LocalFree after being copied into a managed string.
                if (Win32APIExternals.LookupAccountName(null, accountName, sid, ref cbSid, domainName, ref cbDomainName, out eUse) && Win32APIExternals.ConvertSidToStringSid(sid, out stringSid))
                {
                    string retStr = Marshal.PtrToStringAuto(stringSid);
                    Win32APIExternals.LocalFree(stringSid);
                    return retStr;
                }
            }

            // Reached when the first call unexpectedly succeeds or either later call fails; the
            // message includes Marshal.GetLastWin32Error.
            throw new ApplicationException(
                 string.Format("Error in function GetSidForUserOrGroup(). Win32 error code: {0}",
                 Marshal.GetLastWin32Error()));
        }
    }

    /// <summary>
    /// Plain data holder for one local user, as built by getAllLocalUsers.
    /// </summary>
    public class LocalUserInfo
    {
        public string Name;
        public string Sid;
        public string Comment;
        public string FullName;

        public LocalUserInfo(string name, string sid, string comment, string fullName)
        {
            this.Name = name;
            this.Sid = sid;
            this.Comment = comment;
            this.FullName = fullName;
        }
    }

    /// <summary>
    /// Plain data holder for one local group, as built by getAllLocalGroups.
    /// </summary>
    public class LocalGroupInfo
    {
        public string Name;
        public string Sid;
        public string Comment;
        public LocalGroupInfo(string name, string sid, string comment)
        {
            this.Name = name;
            this.Sid = sid;
            this.Comment = comment;
        }
    }

    /// <summary>
    /// Managed copy of one trust entry; when it is built by getAllTrustetDomains, its name fields
    /// are empty strings rather than null.
    /// </summary>
    public class DsDomainTrust
    {
        public String NetbiosDomainName;
        public String DnsDomainName;
        public String DomainSid;
        public uint Flags;
        public uint ParentIndex;
        public uint TrustType;
        public uint TrustAttributes;

        /// <summary>
        /// name of the domain
        /// </summary>
        public string DisplayName
        {
            // Shows the DNS name, which is empty when the native entry had none.
            get
            {
                return DnsDomainName;
            }
        }


        /// <summary>
        /// Brief information about one domain with which this domain has a trust relationship.
        /// </summary>
        /// <param name="netbiosDomainName">Null-terminated Unicode string that contains the NetBIOS name of the domain with which this domain has a trust
        /// relationship.</param>
        /// <param name="dnsDomainName">Null-terminated Unicode string that contains the DNSname of the domain with which this domain has a trust relationship.</param>
        /// <param name="flags">One or more of the DS_DOMAIN_ flags.</param>
        /// <param name="parentIndex">Host to parent index. If there is no parent domain, the value is NO_PARENT_INDEX.</param>
        /// <param name="trustType">Type of domain trust one of the TRUST_TYPE_ flags.</param>
        /// <param name="trustAttributes">Attributes of the trust one of the TRUST_ATTRIBUTE_ flags.</param>
        public DsDomainTrust(string netbiosDomainName, string dnsDomainName, string domainSid, uint flags, uint parentIndex, uint trustType, uint trustAttributes)
        {
            this.NetbiosDomainName = netbiosDomainName;
            this.DnsDomainName = dnsDomainName;
            this.DomainSid = domainSid;
            this.Flags = flags;
            this.ParentIndex = parentIndex;
            this.TrustType = trustType;
            this.TrustAttributes = trustAttributes;
        }
    }
}
