/*
 * Returns the current thread principal's identity cast to IvCCIdentity.
 */
using System.Threading;

namespace CloudAdminAPI.User {
	public class selbeTixUser
	{
		public static IvCCIdentity GetUserIdentity() {
			return (IvCCIdentity)Thread.CurrentPrincipal.Identity;
		}
	}
}
