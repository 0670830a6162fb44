/*
 * Numbers for known application files, each set explicitly rather than by position. The numbers
 * have gaps (8, 9, 11 and 14 are unused below 25), and the last five members are declared out of
 * value order.
 */
namespace UpgradeHelper2012.OldClasses
{
    // enumeration for handling known application files on updates server
    public enum FileTypes { None = 0, IcsSetupExe = 1, VttExe = 2, InsComAcExe = 3, vSitDll = 4, DefaultCss = 5, DefaultPrintCss = 6, 
        DefaultXsl = 7, DrsSetupExe = 10, vQDSSetupExe = 12, vQLSSetupExe = 13,
        IntelCpuCountDll = 15, WiseExt64Dll = 16, X64DispatcherDll = 17, InteropComAdminDll = 18, SetIdentityLocalSystemExe = 19,
        vADSSetup = 20, 
        AltirisDeployjob = 30,
        //vPD
        vPDSetupAssemblyInfoCs = 50,
        vPDSetupAppIco = 51,
        vPDSetupProgramCs = 52,
        DownloadLinksZip = 60,
        //MSH
        vTTServiceSetupExe = 21,
        // vCPS      
        OpsQuickCfgExe = 25,
        /// <summary>
        /// Values 22 to 24 fill the run between 21 and 25 declared just above, so 21 through 25 are
        /// all taken.
        /// </summary>
        vttINI = 22,
        ModComExe = 23,
        ModComINi = 24
    };
}
