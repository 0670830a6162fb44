/*
 * Names fixed Guid values under image labels as they stand: roots, connections, applications,
 * credentials, sessions, folders, settings, categories and node roles. Each public static field is
 * parsed from its string literal once, when ImageIds is first used. After that it compares by
 * value with any Guid that holds the same digits. Nothing is computed, so each value is exactly
 * its literal.
 */
using System;

namespace CloudAdminAPI.BaseIds
{
    public class ImageIds
    {
        public static Guid RootConnections = new Guid("5CE4F004-5D7B-41CC-92C6-B5F44FB3D0DB");
        public static Guid RootApplications = new Guid("4372B065-0E1C-488F-A913-C353C1E16431");
        public static Guid RootCredentials = new Guid("CFEC3AD2-3FD8-4F43-B0EB-DE71E2C5949F");
        public static Guid RootFavorites = new Guid("CEBE0C92-EDFE-420E-B861-39ABD9BBDB15");

        /// <summary>
        /// Variant names such as Connection_Connected, Credential_Private or FolderGreen carry
        /// their own Guids. No variant is derived from its base value, so one cannot be computed
        /// from the other.
        /// </summary>
        public static Guid Connection = new Guid("A118CF0D-C47D-47DB-B03B-F50BEF1F6C0A");
        public static Guid Connection_Connected = new Guid("D2540E21-F9FF-4A80-8611-998D26FDEE45");

        public static Guid Application = new Guid("82624126-FD98-4A04-A125-BFBB8AD43E50");

        public static Guid Credential = new Guid("BFFACE4A-0CDD-40A5-9693-6C37D995EE42");
        public static Guid Credential_Private = new Guid("D15E3FCB-AAED-42D8-97BB-D7AC4F19D4B4");
        public static Guid Credential_Invalid = new Guid("A9EE57B5-1604-4521-953F-F7CF9F3C49C5");

        public static Guid Session = new Guid("2EECFFF4-CACA-4DAB-A96B-16B352A1B1A3");
        public static Guid DeletedServer = new Guid("F156388C-4DDE-4BFB-AF43-2A80B4D85FE0");

        public static Guid DeletedFolder = new Guid("1FD37717-2A18-4539-8237-B7B6D9EA65CE");
        public static Guid Folder = new Guid("D00A394F-D3E9-4349-8277-EA68DE7C57AB");
        public static Guid FolderGreen = new Guid("8AAD425D-E4A3-4854-BA93-9DAEAEE1F8E9");
        public static Guid FolderRed = new Guid("C4372AB3-EC4A-4794-A419-C01F20C756B3");
        public static Guid FolderBlue = new Guid("F6982DF6-92E2-4E52-A124-AAB381FB7452");

        public static Guid Settings = new Guid("6034A548-FE77-4E1F-ACD6-AF75387B38AC");

        /// <summary>
        /// None of the Category_ or NodeRole_ values here equals a value in NodeRolePropertyIds, so
        /// the two classes' Guids are not interchangeable.
        /// </summary>
        public static Guid Category_RemoteAccess = new Guid("1FC7E657-50EC-4ACB-9605-408E7FBCAD09");
        public static Guid NodeRole_HTTP = new Guid("CDF4F8C7-C83F-478E-9FFB-ACB993B55CF4");
        public static Guid NodeRole_VMware = new Guid("048730C7-DA44-40C1-9669-896C51C4A3BF");
        public static Guid NodeRole_HyperV = new Guid("1152FCB5-B7DC-4B36-9B4E-53CD89D56071");
        public static Guid NodeRole_ICA = new Guid("33D581B3-E0A0-46B5-B208-52A789969B96");
        public static Guid NodeRole_VNC = new Guid("A6412E9D-3564-484B-AF28-853FE3F46F12");
        public static Guid NodeRole_SSH = new Guid("70082A54-918F-4BA9-B847-713A7CF4743B");
        public static Guid NodeRole_Telnet = new Guid("65D38B2F-0699-4F55-BBBA-967429C68765");
        public static Guid NodeRole_RDP = new Guid("B3CB2307-513D-4BFA-B913-EEE1BB89B3B4");
        public static Guid NodeRole_SyncActiveDirectory = new Guid("2E1F25C6-3101-4D9F-8B2E-2C0B6BE427C6");
        public static Guid NodeRole_SyncCsv = new Guid("CFA74245-28A7-427F-BA87-8D2C8555543B");

        public static Guid Category_EnvironmentSettings = new Guid("E2101744-987E-45F7-8B60-4AA4B7122C80");
        public static Guid Category_UserSettings = new Guid("4EEBAAAB-7EEC-49F1-95B4-B12282815A3C");
        public static Guid Category_ProfileSettings = new Guid("742F8FA0-FC75-4752-A52F-9E3E864075DC");
        public static Guid Deleted = new Guid("4474FBEF-C4B5-4B3F-9E9D-B79504905436");
    }
}
