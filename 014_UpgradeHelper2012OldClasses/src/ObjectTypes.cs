/*
 * Numbers for each kind of object the tree items and store calls work with: ITreeNodeItem reports
 * one through ObjectType, and IStoreProvider.GetItemOrderNum takes one together with an item Id.
 * Every member has an explicit int value, the values fall into blocks by prefix, and no two
 * members share a value, so casting a number back gives exactly one name. Source order does not
 * follow value order, so a list sorted by value differs from the declaration order. Casting an int
 * that no member uses, such as 1113, still succeeds but gives an unnamed value.
 */
using System;
using System.Collections.Generic;

namespace UpgradeHelper2012.OldClasses
{
    public enum ObjectTypes
    {
        // virtual object type - for internal purposes only
        VirtualRootItem = -1,

        /// <summary>
        /// Also default(ObjectTypes), so an unset field reads as All; Enum.GetValues orders by
        /// unsigned magnitude, listing All first and VirtualRootItem (-1) last.
        /// </summary>
        All = 0, // Used for searches etc. only, not stored to, or read from, DB

        // selbeTix - Operations Control Center
        selbeTix_TimeFrame = 1040,


        // vDep - Deployment of Commands (Unassigned Objects, Site Job History)
        vDeploy_OSDeployment = 1050,
        /// <summary>
        /// The vDeploy values, 1050 and 1051, sit just below the vICM block that starts at 1101.
        /// </summary>
        vDeploy_SoftwareDeployment = 1051,


        // vICM - Management Controls
        vICM_Root = 1101,
        vICM_Category_ICM = 1102,
        vICM_Site = 1104,
        
        /// <summary>
        /// vICM numbers 1101 to 1120 are declared out of order: 1103 and 1105 come after 1106 and
        /// 1109, and 1113, 1114, 1118 and 1119 are unused.
        /// </summary>
        vICM_Category_InstallationScripts = 1106,
        vICM_Category_InstallationScriptSets = 1109,
        
        vICM_Category_Packages = 1103,
        vICM_PackagesFolder = 1105,
        vICM_Packages = 1112,    
        
        /// <summary>
        /// The item (1108) is declared before its folder (1107); the script set pair below is
        /// likewise 1111 then 1110.
        /// </summary>
        vICM_InstallationScripts = 1108,
        vICM_InstallationScriptsFolder = 1107,

        vICM_InstallationScriptSets = 1111,
        vICM_InstallationScriptSetsFolder = 1110,
        
        vICM_Category_Location = 1115,
        vICM_Location = 1116,

        vICM_PackagesImport = 1117,

        vICM_Category_Replication = 1120,
        
        /// <summary>
        /// The replication service pair, 1179 and 1180, lies outside the 1101 to 1120 run of the
        /// other vICM members.
        /// </summary>
        vICM_Category_ReplicationService = 1179,    
        vICM_ReplicationService = 1180,

        // vCPS - vCenter Provisioning Services Plug-in
        vCPS_Category=1452,
        /// <summary>
        /// vCPS values (1452 to 1473) are declared before vADS (1201), so source order is not value
        /// order across blocks either.
        /// </summary>
        vCPS_SiteFolder=1453,
        vCPS_Site=1454,

        /// <summary>
        /// Each vCPS group gives category, folder and item consecutive numbers, here 1462, 1463 and
        /// 1464.
        /// </summary>
        vCPS_Category_Images=1462,
        vCPS_ImagesFolder=1463,
        vCPS_Images=1464,

        vCPS_Category_ImageSysPrepSet=1467,
        vCPS_ImageSysPrepSetFolder=1468,
        vCPS_ImageSysPrepSet=1469,

        vCPS_Category_PersonalSettings = 1470,
        vCPS_PersonalSettingsFolder = 1471,
        vCPS_PersonalSettings = 1472,

        vCPS_ITILStage = 1473,

        // vADS - Active Directory Services
        vADS_Category_ADS = 1201,
        /// <summary>
        /// vADS takes the contiguous run 1201 to 1209.
        /// </summary>
        vADS_Category_Images = 1202,
        vADS_ImagesFolder = 1203,
        vADS_Images = 1204,
        vADS_ImagesCapture = 1205,
        vADS_ADSServer = 1206,
        vADS_Category_ImageSysPrepSet = 1207,
        vADS_ImageSysPrepSetFolder = 1208,
        vADS_ImageSysPrepSet = 1209,

        // OSDeploy - OS Deployment
        vOSDeploy_Category_SysPrepStore = 1250,
        /// <summary>
        /// vOSDeploy fills 1250 to 1258 without gaps, three members per group.
        /// </summary>
        vOSDeploy_SysPrepStoreFolder = 1251,
        vOSDeploy_SysPrepConfiguration = 1252,
        vOSDeploy_PEAScriptStore = 1253,
        vOSDeploy_PEAScriptStoreFolder = 1254,
        vOSDeploy_PEAScript = 1255,
        vOSDeploy_Categorie_Templates = 1256,
        vOSDeploy_Templates_Folder = 1257,
        vOSDeploy_Template = 1258,

        // vVE - Virtual Machine Environment
        vVE_RootCategorie = 1300,
        vVE_ESXCategorie = 1301,
        vVE_ESXEnvironment = 1302,
        vVE_ESXDatacenter = 1303,
        vVE_ESXFolder = 1304,
        vVE_ESXCluster = 1305,
        vVE_ESXHost = 1306,
        vVE_ESXGroupFolder = 1307,
        /// <summary>
        /// The CXS group mirrors ESX at an offset of 10 and MSH at 20: ESXHost is 1306, CXSHost
        /// 1316, MSHHost 1326.
        /// </summary>
        vVE_CXSCategorie = 1311,
        vVE_CXSEnvironment = 1312,
        vVE_CXSDatacenter = 1313,
        vVE_CXSFolder = 1314,
        vVE_CXSCluster = 1315,
        vVE_CXSHost = 1316,  
        vVE_CXSGroupFolder = 1317,
        vVE_MSHCategorie = 1321,
        vVE_MSHEnvironment = 1322,
        vVE_MSHDatacenter = 1323,
        vVE_MSHFolder = 1324,
        vVE_MSHCluster = 1325,
        vVE_MSHHost = 1326,
        vVE_MSHGroupFolder = 1327,

        /// <summary>
        /// Still declared, so 1399 keeps a name; without it, ToString on that value would print the
        /// number 1399.
        /// </summary>
        vVE_TemplateCategorie = 1399, // obsolete

        // vBM - Build Management
        // Value is important, reg. SOAP
        vBM_Root = 2101,
        vBM_Folder = 2102,
        vBM_DataItemsFarm = 2103,
        vBM_DataItemsServer = 2104,
        vBM_DataItemsLinuxServer = 2105,

        /// <summary>
        /// These vCM values, 2110 and 2111, are numbered inside the vBM 21xx range.
        /// </summary>
        vCM_DataItemsClient=2110,
        vCM_DataItemsLinuxClient=2111,

        vBM_ServerFolder = 2201,

        // vAP (Access Portal)
        // Value is important, reg. SOAP
        vAP_Root = 3101,
        vAP_Category_Infrastructure = 3102,
        vAP_Category_UserInterfaceComponents = 3103,
        vAP_Category_Applications = 3104,
        vAP_Category_Operating = 3105,
        vAP_Category_Sites = 3106,
        vAP_Category_PortalOptions = 3107,
        vAP_Category_Page = 3108,
        vAP_Category_Design = 3109,
        vAP_Category_Webparts = 3110,
        vAP_Category_Resourcen = 3111,
        vAP_Category_Languages = 3112,
        vAP_Category_Categories = 3113,
        vAP_Category_IcaTemplates = 3114,
        vAP_Category_WebApplications = 3115,
        vAP_Category_WTSFarms = 3116,
        vAP_Farms = 3117,
        vAP_Category_News = 3118,
        vAP_Category_User = 3119,
        vAP_Category_Logs = 3120,
        vAP_Sites = 3121,
        vAP_Category_WebServerProperties = 3122,
        /// <summary>
        /// 3123, 3124 and 3126 are unused in the vAP run of 3101 to 3149.
        /// </summary>
        vAP_WebInterface = 3125,
        vAP_Virtual = 3127,
        vAP_SubFarm = 3128,
        vAP_Category_SecuritySettings = 3129,
        
        vAP_SecuritySetting = 3130,
        vAP_SiteFolder = 3131,
        vAP_FarmFolder = 3132,
        vAP_Environment = 3133,

        // GroupPolicy in form of folders
        vAP_Category_Monitor = 3134,
        vAP_Farm_Citrix = 3135,
        vAP_Farm_WTS = 3136,
        vAP_Farm_External = 3137,
        /// <summary>
        /// Each SubFarm value is its Farm value plus 3, as with Citrix 3135 and 3138; the
        /// XenDesktop pair below is 3148 and 3149 instead.
        /// </summary>
        vAP_SubFarm_Citrix = 3138,
        vAP_SubFarm_WTS = 3139,
        vAP_SubFarm_External = 3140,
        vAP_Category_Gateway = 3141,
        // GW
        vAP_Gateway_Citrix = 3142,
        vAP_Gateway_Microsoft = 3143,
        vAP_SecuritySettingGroup = 3144,
        vAP_Category_AppProvider = 3145,
        vAP_AppProvider = 3146,
        vAP_Category_Webtops = 3147,
        vAP_Farm_XenDesktop = 3148,
        vAP_SubFarm_XenDesktop = 3149,

        vSRV_ServiceCategorie = 3501,
        vSRV_ServicesItem = 3505,
        vSRV_ServiceServer = 3510,

        vMFLoadEvaluators_Categorie = 3600,
        vMFLoadEvaluators_Folder = 3601,
        vMFLoadEvaluators_Item = 3611,

        /// <summary>
        /// Policy members use 3620 to 3632 with gaps; computer and user variants differ by 1, as
        /// with 3631 and 3632.
        /// </summary>
        vMFPoliciesProperties_Categorie = 3620,
        vMFComputerPoliciesProperties_Folder = 3621,
        vMFUserPoliciesProperties_Folder = 3622,    
        vMFPoliciesComputerProperties_GroupFolder =3627,
        vMFPoliciesUserProperties_GroupFolder =3628,    
        vMFComputerPolicyProperties_Item = 3631,
        vMFUserPolicyProperties_Item = 3632,

        // *******************************************************

        // vBM - Build Management - Template

        // Templates

        // Obsolete, was during the development
        vBM_Template_VersionFolder   = 3999,
        /// <summary>
        /// The version folder above (3999) has a lower number than this template root (4100).
        /// </summary>
        vBM_Template_Root            = 4100,
        vBM_Template_ParameterFolder = 4101,
        vBM_Template_ServerFolder    = 4102,
        vBM_Template_DataItemsFarm   = 4103,
        vBM_Template_DataItemsServer = 4104,
        vBM_Template_CustomRolesFolder = 4105,
        vBM_Template_ServerFolderLinux = 4106,
        vBM_Template_DataItemsServerLinux = 4107,

        /// <summary>
        /// The vCM template values 4108 to 4110 and 4120 share the vBM template 41xx range.
        /// </summary>
        vCM_Template_ClientFolderLinux=4108,
        vCM_Template_DataItemsClientLinux=4109,
        vCM_Template_DataItemsClient=4110,
        vCM_Template_DataItemsClientFolder=4120,

        // Value is important, reg. SOAP
        vBM_Template_CustomRole      = 4150,
        vBM_Template_Default         = 4151,
        vBM_Template_WTS             = 4152,
        vBM_Template_CustomSettings  = 4153,
        vBM_Template_Webserver       = 4154,
        vBM_Template_Database        = 4155,
        vBM_Template_SoftGrid        = 4156,
        vBM_Template_WebInterface    = 4157,
        vBM_Template_vAP             = 4158,
        /// <summary>
        /// 4159 is a vCM member placed inside the vBM template run of 4150 to 4163.
        /// </summary>
        vCM_Template_DefaultClient=4159,
        vBM_Template_WebAccess       = 4160,
        vBM_Template_CPSServer = 4161,
        vBM_Template_LinuxServer = 4162,
        vCM_Template_LinuxClient = 4163,

        vBM_Template_ManagementServer = 4170,
        vBM_Template_PowerSavingFarm = 4171,
        vBM_Template_QLSServer = 4172,

        /// <summary>
        /// Template categories take 4191 to 4194; 4199 below is the client category.
        /// </summary>
        vBM_Template_CategoryFarm    = 4191,
        vBM_Template_CategoryServer  = 4192,
        vBM_Template_CategoryServerLinux = 4193,
        vBM_Template_CategoryClientsLinux = 4194,

        vCM_Template_CategoryClients=4199,

        vBM_Template_MetaFrame        = 4251,

        vBM_Template_Citrix_XenDesktopController = 4252,
        vBM_Template_Citrix_XenDesktopAgent      = 4253,

        /// <summary>
        /// vVE templates step by 5 per group: ESX from 4281, CXS from 4286, MSH from 4291.
        /// </summary>
        vVE_ESXServerTemplate        = 4281,
        vVE_ESXTemplateFolder        = 4282,
        vVE_ESXCloneTemplate        = 4283,      
        vVE_CXSServerTemplate        = 4286,
        vVE_CXSTemplateFolder        = 4287,
        vVE_MSHServerTemplate        = 4291,
        vVE_MSHTemplateFolder        = 4292,

        // vBM - Build Management - Template

        // BM - Roles

        // Value is important, reg. SOAP
        vBM_Role_WindowsServer       = 4301,
        vBM_Role_WindowsClient       = 4302,
        vBM_Role_SQLServer           = 4303,
        vBM_Role_WTS                 = 4304,
        vBM_Role_IIS                 = 4305,
        vBM_Role_vAC                 = 4306,
        vBM_Role_vQDS                = 4307,
        vBM_Role_WebAccess           = 4308,
        vBM_Role_Citrix_WebInterface = 4309,
        vBM_Role_Citrix      		   = 4310,
        vBM_Role_vQLS                = 4311,
        vBM_Role_PowerSaving         = 4312,
        vBM_Role_Softgrid           = 4313,
        /// <summary>
        /// The vVE roles continue the role run without a gap, so roles fill 4301 to 4321.
        /// </summary>
        vVE_Role_VM                  = 4314,
        vVE_Role_CXS                 = 4315,
        vVE_Role_MSH                 = 4316,
        vVE_Role_CitrixXenDesktopController  = 4317,
        vVE_Role_CitrixProvisioningServices  = 4318,
        vVE_Role_CitrixXenDesktopAgent = 4319,
        vVE_Role_LinuxServer = 4320,
        vVE_Role_LinuxClient = 4321,



        // vWDS - WDS Manager
        vWDS_Category_WDS            = 1501,
        /// <summary>
        /// vWDS (1501 to 1509) is declared after the 43xx roles although its values are lower.
        /// </summary>
        vWDS_WDSServer               = 1502,
        vWDS_Category_Images         = 1503,
        vWDS_ImagesFolder            = 1504,
        vWDS_Images                  = 1505,
        vWDS_ImagesCapture           = 1506,
        vWDS_Category_TargetProfiles = 1507,
        vWDS_TargetProfiles_Folder   = 1508,
        vWDS_TargetProfile           = 1509,

        // SAL - Service Access List
        vSAL_Root        = 7000,
        /// <summary>
        /// vSAL values step by hundreds, then by tens: 7000, 7100, 7110, 7120.
        /// </summary>
        vSAL_Environment = 7100,
        vSAL_Options     = 7110,
        vSAL_Resources   = 7120,

        // PD - Physical Desktop Manager

        // < Version 10
        vPD_Root         = 8001,
        /// <summary>
        /// The vPD root is 8001, and the other vPD members are 8101 to 8103.
        /// </summary>
        vPD_Library      = 8101,
        vPD_LibraryFolder= 8102,
        vPD_Project      = 8103,
      
        // RD - Remote Desktop Manager
        vRD_Connections_Root     = 8501,
        /// <summary>
        /// vRD roots are 8501 to 8503, but 8503 is declared further down with the external
        /// application members.
        /// </summary>
        vRD_Credentials_Root     = 8502,
        vRD_CredentialsPrivate   = 8601,
        vRD_Connection           = 8602,
        vRD_Folder               = 8603,
        vRD_Session              = 8604,
        vRD_CredentialsPublic    = 8605,
        vRD_CredentialsFolder    = 8606,

        /// <summary>
        /// The external application members take 8621 and 8622, after the vRD items at 8601 to
        /// 8606.
        /// </summary>
        vRD_ExternalApplications_Root = 8503,
        vRD_ExternalApplicationsFolder = 8621,
        vRD_ExternalApplications = 8622
    }
}
