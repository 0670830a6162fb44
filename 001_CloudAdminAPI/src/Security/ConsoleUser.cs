/*
 * Serializable console user record whose identity for equality is the username, domain and SID.
 */
using System;

namespace CloudAdminAPI.Security {
	[Serializable]
	public class ConsoleUser
	{
		 public Guid Id;
		 public SecurityUserTypes UserType;
		 public string Username = String.Empty;
		 public string Domain = String.Empty;
		 public string Sid = string.Empty;

		public override bool Equals(object obj)
		{
			if (obj is ConsoleUser == false)
			{
				return false;
			}

			ConsoleUser x = (ConsoleUser)obj;

			// Id and UserType are not compared, and string == is case-sensitive, so different
			// casing of the same name counts as a different user.
			if (x.Username == Username && x.Domain == Domain && x.Sid == Sid)
			{
				return true;
			}

			return false;
		}

		/// <summary>
		/// Hashes Username only, so equal users share a hash.
		/// </summary>
		public override int GetHashCode()
		{
			return Username == null ? 0 : Username.GetHashCode();
		}
	}
}
