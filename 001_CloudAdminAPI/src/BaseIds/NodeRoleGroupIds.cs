/*
 * Fixed Guid identifiers for node role groups. The fields are static but not readonly, so any code
 * can reassign them. RemoteAccess and Virtualization share their values with roles in NodeRoleIds.
 */
using System;

namespace CloudAdminAPI.BaseIds {
	public class NodeRoleGroupIds
	{
		public static Guid General = new Guid("8D35FFDE-2109-471A-B555-2AB9A9C6B750");
		public static Guid RemoteAccess = new Guid("97C7F4E7-6F08-411A-8FF5-E7D76BC65286");
		public static Guid Virtualization = new Guid("821D20FE-FAD3-466B-AF21-1E52EEE67238");
		public static Guid ProfileSettings = new Guid("094B0CDF-9637-45D3-B47D-B77987E270EB");
		public static Guid UserSettings = new Guid("145604BA-7914-4353-B2C4-B4786D545889");
		public static Guid EnvironmentSettings = new Guid("1FE66287-74B8-4979-A732-27190547BDBA");
	}
}
