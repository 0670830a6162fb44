/*
 * Fixed Guid identifiers for the built-in node roles, grouped as general, remote access,
 * virtualization, sync and settings roles. Like the group ids, these are plain static fields
 * rather than readonly ones.
 */
using System;
using CloudAdminAPI.Interfaces;

namespace CloudAdminAPI.BaseIds {

	public class NodeRoleIds
	{
		public static Guid General = new Guid("9D35FFDE-2109-471A-B555-2AB9A9C6B750");
		public static Guid Credentials = new Guid("F1A9D2F5-F702-46DF-B7EA-B65CBE4C62FE");

		// Remote Access Roles
		public static Guid RemoteAccessRDP = new Guid("97C7F4E7-6F08-411A-8FF5-E7D76BC65286");
		public static Guid RemoteAccessVNC = new Guid("C71B4868-7B52-422F-8E13-9A2533728263");
		public static Guid RemoteAccessICA = new Guid("260E2C0C-E76D-4268-8820-7DC7ACBEC964");
		public static Guid RemoteAccessSSH = new Guid("AE05B88C-56A7-4222-9DAB-5923821E0ED5");
		public static Guid RemoteAccessTelnet = new Guid("21A2EAE3-D946-4757-ADFE-FFE0FDBD91C6");
		public static Guid RemoteAccessHTTP = new Guid("E73995E0-7D45-4DD5-98B4-E7F3C696A6CE");
		public static Guid RemoteAccessExtApp = new Guid("95789763-6261-46F4-8267-63EFE3BBF748");


		// Virtualization Roles
		public static Guid Virtualization_VMware = new Guid("821D20FE-FAD3-466B-AF21-1E52EEE67238");
		public static Guid Virtualization_HyperV = new Guid("4971E26E-0508-425E-B1CB-DE593C53E046");

		// Sync Roles
		public static Guid Sync_ActiveDirectory = new Guid("44D6D3EB-F22E-48CD-B5AD-B20A9F09EE83");
		public static Guid Sync_Csv = new Guid("672A00BA-4FEB-4EBD-BEB5-DE1BAEB339CD");

		// Settings Roles
		public static Guid EnvironmentSettings = new Guid("900679CE-F515-4416-B94A-6F713016AD2B");
		public static Guid UserSettings = new Guid("FDBBB44A-9F5D-4C40-A721-860CB5EA8045");
		public static Guid ProfileSettings = new Guid("CFD80192-74B0-47A7-9C91-C5D09D461A7D");

	}
}
