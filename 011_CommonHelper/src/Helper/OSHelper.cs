/*
 * Reports the machine's processor architecture as X86, X64 or Unknown by reading SYSTEM_INFO from
 * kernel32. GetPlatform picks the native or plain system-info call by Windows version, then maps
 * the architecture code. A static RunAs64Bit flag is also kept, and GetPlatform does not read it.
 */
using System;
using System.Runtime.InteropServices;

namespace CommonHelper.Helper
{
    public class OSHelper
    {
        #region Invocações P/Invoke

        internal const UInt16 PROCESSOR_ARCHITECTURE_INTEL = 0;
        internal const UInt16 PROCESSOR_ARCHITECTURE_IA64 = 6;
        internal const UInt16 PROCESSOR_ARCHITECTURE_AMD64 = 9;
        internal const UInt16 PROCESSOR_ARCHITECTURE_UNKNOWN = 0xffff;
        /// <summary>
        /// Sequential layout must match the native SYSTEM_INFO field by field; the IntPtr and
        /// UIntPtr members change size with process bitness just as the native pointers do.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        internal struct SYSTEM_INFO
        {
            public UInt16 wProcessorArchitecture;
            public UInt16 wReserved;
            public UInt32 dwPageSize;
            public IntPtr lpMinimumApplicationAddress;
            public IntPtr lpMaximumApplicationAddress;
            public UIntPtr dwActiveProcessorMask;
            public UInt32 dwNumberOfProcessors;
            public UInt32 dwProcessorType;
            public UInt32 dwAllocationGranularity;
            public UInt16 wProcessorLevel;
            public UInt16 wProcessorRevision;
        };

        [DllImport("kernel32.dll")]
        internal static extern void GetNativeSystemInfo(ref SYSTEM_INFO lpSystemInfo);

        [DllImport("kernel32.dll")]
        internal static extern void GetSystemInfo(ref SYSTEM_INFO lpSystemInfo);


        #endregion

        public enum Platform { X86, X64, Unknown };


        /// <summary>
        /// Process-wide value shared by all callers; the property only stores and returns it.
        /// </summary>
        private static bool m_RunAs64Bit = false;
        public static bool RunAs64Bit
        {
            get { return OSHelper.m_RunAs64Bit; }
            set { OSHelper.m_RunAs64Bit = value; }
        }


        public static Platform GetPlatform()
        {


            SYSTEM_INFO sysInfo = new SYSTEM_INFO();

            // GetNativeSystemInfo exists from Windows 5.1 on and reports the real architecture
            // even in a 32-bit process under WOW64; earlier versions fall back to GetSystemInfo.
            if ((System.Environment.OSVersion.Version.Major > 5) ||
               ((System.Environment.OSVersion.Version.Major == 5) && (System.Environment.OSVersion.Version.Minor >= 1)))
            {
                GetNativeSystemInfo(ref sysInfo);
            }
            else
            {
                GetSystemInfo(ref sysInfo);
            }

            switch (sysInfo.wProcessorArchitecture)
            {
                // IA64 falls through to the AMD64 case, so it is reported as X64; any other value
                // gives Unknown.
                case PROCESSOR_ARCHITECTURE_IA64:

                case PROCESSOR_ARCHITECTURE_AMD64:
                    return Platform.X64;

                case PROCESSOR_ARCHITECTURE_INTEL:
                    return Platform.X86;

            }
            return Platform.Unknown;
        }
    }
}
