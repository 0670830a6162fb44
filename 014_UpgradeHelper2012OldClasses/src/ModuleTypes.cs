/*
 * Module numbers: members without a value count on from the one before, so vICM to vMF are 1 to 5.
 */
namespace UpgradeHelper2012.OldClasses
{
    public enum ModuleTypes
    {
        selbeTix = 000,
        vICM,
        vBM,
        vIR,
        vAC,
        vMF,
        /// <summary>
        /// Leading zeros are decimal in C#, not octal: 010 is 10 and 018 is 18.
        /// </summary>
        vIP = 010,
        vINV = 012,
        vQM = 013,
        vWDS = 018,
        vRD = 019,
        vSL = 020,
        vITIL = 021,
        vCM=022,
        vCPS=023,
        vOSDeploy = 024,
        vVE = 025,
        vVM=026,
        vCXS=027,
        vMSH = 028,    
        
        GuardControl = 201,
        PerformaControl = 202,
        VirtuaControl = 203,
        ProfileControl = 204,

        Custom = 99999
    }
}
