/*
 * Holds one process-wide IDesktop in a static field that any caller can read.
 */
using CloudAdminAPI.Interfaces;

namespace CloudAdminAPI.Access {
	/// <summary>
	/// Internal Class
	/// </summary>
	public class DesktopAccessor
	{
		static DesktopAccessor() {
		}

		private static IDesktop m_Desktop = null;
		public static IDesktop DesktopInterface
		{
			get { return m_Desktop; }
			set
			{
				// Only the first non-null assignment sticks; later assignments are ignored.
				if (m_Desktop == null)
				{
					m_Desktop = value;
				}
			}
		}
	}
}
