/*
 * Serializable record of a user's membership in a security group, with equality on username,
 * domain and SID.
 */
using System;

namespace CloudAdminAPI.Security {
	[Serializable]
	public class SecurityGroupUsers
	{
		 public Guid Id;
		 public Guid GroupId;
		 public SecurityGroupUserTypes UserType;
		 public string Username = String.Empty;
		 public string Domain = String.Empty;
		 public string SID = string.Empty;

		public override bool Equals(object obj)
		{
			if (obj is SecurityGroupUsers == false)
			{
				return false;
			}

			SecurityGroupUsers x = (SecurityGroupUsers)obj;

			// Id, GroupId and UserType are ignored here, so the same user in two different groups
			// compares equal.
			if (x.Username == Username && x.Domain == Domain && x.SID == SID)
			{
				return true;
			}

			return false;
		}

		/// <summary>
		/// Hashes Username only, so equal instances land in the same hash bucket.
		/// </summary>
		public override int GetHashCode()
		{
			return Username == null ? 0 : Username.GetHashCode();
		}
	}
}
