/*
 * Names fixed Guid values for groups of node role properties. These cover shared base groups;
 * per-protocol groups for RDP, HTTP, VMware, HyperV, ICA, SSH, Telnet and VNC; external
 * application and sync groups; and a Categories region for profile, user and environment settings.
 * Each field is static and parsed from its literal once, when the class is first used, and none is
 * computed. Values compare by Guid equality, so any code that matches against them depends on the
 * literal digits staying the same.
 */
using System;
using System.Runtime.InteropServices;

namespace CloudAdminAPI.BaseIds
{
    /// <summary>
    /// GuidAttribute from System.Runtime.InteropServices gives the class itself a fixed GUID for
    /// COM interop. It is separate from the field values below.
    /// </summary>
    [Guid("18DD440D-A5A1-4FA5-93E5-6810E6E708BA")]
    public class NodeRolePropertyIds
    {
        /// <summary>
        /// These three names end in Properties, like BaseProperties, but each is an independent
        /// Guid with no link to the Base group.
        /// </summary>
        public static Guid ConnectionProperties = new Guid("ECBEDED6-E62E-452C-84B7-697D5834D53D");
        public static Guid ExtAppProperties = new Guid("B7B483E8-7407-4A28-8B67-E72CF57AD7BC");
        public static Guid CredentialProperties = new Guid("5B5AA970-E8EA-4162-BECE-6A366E150C92");

        public static Guid BaseProperties = new Guid("C4B9F164-9B27-4600-8DCB-000483A96BBC");
        public static Guid BaseDisplay = new Guid("CE36404D-A563-4258-8CBE-3CC7A23E8194");
        public static Guid BaseSecurity = new Guid("AC6BCB25-281B-4304-AF85-0583CF7F689C");
        public static Guid BaseRoles = new Guid("74F13BFD-E521-4B73-B943-8CE892EC287A");
        public static Guid CredAssignment = new Guid("DE830943-8687-4C45-AADE-1FC83C5BEDB6");
        public static Guid ExtAppAssignment = new Guid("DCC53E35-4E1E-47DF-9527-BC77DA4AF036");

        public static Guid RDP_Connection = new Guid("C86F7236-CAF8-46C9-8CE8-5752993E1746");
        public static Guid RDP_Resources = new Guid("A0AD0593-DF13-43A5-B02B-4C73915BCC9A");
        public static Guid RDP_Experience = new Guid("F5162146-15CF-466F-8F49-CA8D34E6F693");
        public static Guid RDP_Program = new Guid("BD19E6AF-A5E3-4E82-977B-689036428385");
        public static Guid RDP_Gateway = new Guid("403C2495-5673-46C6-9FD4-3A25F4D68669");

        public static Guid HTTP_General = new Guid("76A232C3-7971-4A21-B2FF-0D572365D8FD");

        public static Guid VMware_Folder_Sync = new Guid("1D40B289-C6AE-4C7E-A10B-BFD1A975538D");
        public static Guid VMware_Folder_Host = new Guid("B96E6939-501F-4D71-8A11-EA9D4F93BD63");
        public static Guid VMware_Connection = new Guid("2002AFDF-0400-4FAC-A25C-F600BB86E783");

        public static Guid HyperV_Folder_Sync = new Guid("37AF349F-BD29-48FD-A042-748DA81FD9B6");
        public static Guid HyperV_Folder_Host = new Guid("89169477-4F67-4E48-BAFD-EB95A22AAA81");
        public static Guid HyperV_Connection = new Guid("66F4ECD2-1656-4013-8C3B-853AD1C3BC30");

        public static Guid ICA_Connection = new Guid("FB4807A0-92BD-49F9-BA3B-9EB97F17D7FC");
        public static Guid ICA_Resources = new Guid("E3CF83AC-3156-479B-86D6-BBA51FE925B0");

        public static Guid SSH_Connection = new Guid("1B44BCDD-AB0B-4CA2-BE24-937729BB1842");

        public static Guid Telnet_Connection = new Guid("23797310-F1E5-49DD-AF87-9A34681C3BFD");

        public static Guid VNC_Connection = new Guid("8EFCF313-3093-4534-9BA4-B33255B97DB7");
        public static Guid VNC_Experience = new Guid("14048347-BFDE-47B8-9A15-5DD901967FF4");
        public static Guid VNC_Resources = new Guid("4EE72D25-564B-4FDE-A078-9EFD6D7CC5F1");

        public static Guid ExtApp_General = new Guid("9C3793C0-257F-4A1C-8D4E-ACCA766F89C3");

        public static Guid Sync_Folder_ActiveDirectory = new Guid("DBA2D051-05DB-4CBC-826A-D4370562D3DF");
        public static Guid Sync_ActiveDirectory_Object = new Guid("BD87E759-6287-4EF3-9B97-4B8C69C0AAFA");
        public static Guid Sync_Folder_Csv = new Guid("FF0A76E6-8E37-45DD-B407-35FC622E477D");

        #region Categories

        /// <summary>
        /// These category values are distinct from the Category_ values in ImageIds. Only the names
        /// relate them.
        /// </summary>
        public static Guid ProfileSettings_Common = new Guid("6BB86125-AA21-4900-8280-6CC2B992D7F0");
        public static Guid UserSettings_Application = new Guid("B34E8B25-FAE8-4D1B-97C6-CA8A6F9F853C");
        public static Guid UserSettings_Connections = new Guid("CBCBEDD6-258B-4CA3-A149-075EB1D8EC16");
        public static Guid UserSettings_Layout = new Guid("073450E8-30B1-45B2-9523-753793B7614C");
        public static Guid UserSettings_Media = new Guid("EA6A687D-C48A-4ED2-A9D6-D53C2209E023");

        public static Guid UserSettings_Internal = new Guid("AE7C7018-9DE0-4861-B53C-6D7B8AD8836F");
        public static Guid UserSettings_Http = new Guid("588105E5-EF9B-45E7-99E6-DC6881EDA39B");

        public static Guid EnvironmentSettings_Domain = new Guid("3C7F0B8E-2473-488D-A345-0BD90E3AFA4A");
        public static Guid EnvironmentSettings_Permissions = new Guid("2924F6D4-8AB0-4EA4-8FE7-1BB078EC86B7");
        public static Guid EnvironmentSettings_Icons = new Guid("5AF3DC7F-CCCA-4D00-A3D7-7F469AC8AF4E");
        public static Guid EnvironmentSettings_Logs = new Guid("866C4579-D05B-4913-8538-57FCA007EFB9");
        public static Guid EnvironmentSettings_Network = new Guid("A36D80ED-11D5-4FBD-B75A-AE966B1F5EBD");
        public static Guid EnvironmentSettings_Environment = new Guid("1E6F572A-EAB2-446D-826A-A55B4CE92963");

        #endregion
    }
}
