using System;
using System.Runtime.InteropServices;
using System.Text;

namespace CommonHelper.Win32API
{
    /// <summary>
    /// The netapi32, advapi32 and kernel32 functions behind vWin32API (Windows only).
    /// </summary>
    public static class Win32APIExternals
    {
        public const int MAX_PREFERRED_LENGTH = -1;

        [DllImport("netapi32.dll", CharSet = CharSet.Auto, SetLastError = true)]
        public static extern uint DsEnumerateDomainTrusts(string serverName, uint flags, out IntPtr domains, out uint domainCount);

        [DllImport("netapi32.dll")]
        public static extern int NetApiBufferFree(IntPtr buffer);

        [DllImport("netapi32.dll", CharSet = CharSet.Unicode)]
        public static extern int NetLocalGroupEnum(string serverName, int level, out IntPtr bufPtr, int prefMaxLen, out int entriesRead, out int totalEntries, out int resumeHandle);

        [DllImport("netapi32.dll", CharSet = CharSet.Unicode)]
        public static extern int NetUserEnum(string serverName, int level, int filter, out IntPtr bufPtr, int prefMaxLen, out int entriesRead, out int totalEntries, out int resumeHandle);

        [DllImport("advapi32.dll", CharSet = CharSet.Auto, SetLastError = true)]
        public static extern bool LookupAccountName(string systemName, string accountName, byte[] sid, ref uint cbSid, StringBuilder referencedDomainName, ref uint cbReferencedDomainName, out SID_NAME_USE use);

        [DllImport("advapi32.dll", CharSet = CharSet.Auto, SetLastError = true)]
        public static extern bool ConvertSidToStringSid(byte[] sid, out IntPtr stringSid);

        [DllImport("kernel32.dll")]
        public static extern IntPtr LocalFree(IntPtr mem);
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Auto)]
    public struct DS_DOMAIN_TRUSTS
    {
        [MarshalAs(UnmanagedType.LPTStr)]
        public string NetbiosDomainName;
        [MarshalAs(UnmanagedType.LPTStr)]
        public string DnsDomainName;
        public uint Flags;
        public uint ParentIndex;
        public uint TrustType;
        public uint TrustAttributes;
        public IntPtr DomainSid;
        public Guid DomainGuid;
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
    public struct GROUP_INFO_1
    {
        public string GroupName;
        public string Comment;
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
    public struct USER_INFO_10
    {
        public string Username;
        public string Comment;
        public string UserComment;
        public string FullName;
    }

    public enum SID_NAME_USE
    {
        SidTypeUser = 1,
        SidTypeGroup,
        SidTypeDomain,
        SidTypeAlias,
        SidTypeWellKnownGroup,
        SidTypeDeletedAccount,
        SidTypeInvalid,
        SidTypeUnknown,
        SidTypeComputer
    }
}
