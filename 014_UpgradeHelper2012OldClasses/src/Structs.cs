/*
 * Managed counterparts of the Windows SID_AND_ATTRIBUTES and TOKEN_USER structures.
 */
using System;

namespace UpgradeHelper2012.OldClasses
{
	public struct SidAndAttributes
	{
		public IntPtr pSid;
		public uint Attributes;
	}

	public struct TokenUser
	{
		public SidAndAttributes User;
	}
}
