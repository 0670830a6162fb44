/*
 * Declares two advapi32 entry points for managed callers: GetTokenInformation, which fills a
 * caller-supplied byte buffer with token data, and InitiateSystemShutdownEx.
 */
namespace UpgradeHelper2012.OldClasses
{
    using System;
    using System.Runtime.InteropServices;

    public class AdvapiWrapper
    {
        /// <summary>
        /// With SetLastError set, a caller can read the Win32 error through
        /// Marshal.GetLastWin32Error after a false return.
        /// </summary>
        [DllImport("advapi32.dll", ExactSpelling=true, SetLastError=true)]
        public static extern bool GetTokenInformation(IntPtr tokenHandle, TokenInformationClass tokenInformationClass, [Out] byte[] tokenInformation, uint tokenInformationLength, ref uint returnLength);
        [DllImport("advapi32.dll", CharSet=CharSet.Auto, SetLastError=true)]
        public static extern bool InitiateSystemShutdownEx(string lpMachineName, string lpMessage, uint dwTimeout, bool bForceAppsClosed, bool bRebootAfterShutdown, ShutdownReason dwReason);
    }
}
