using CloudAdminAPI.Interfaces;

namespace CloudAdminAPI.DataObjects {
	/// <summary>
	/// Internal Use Only!
	/// </summary>
	public class PlugIn
	{
		/// <summary>
		/// Pairs a loaded plug-in instance with the assembly it came from.
		/// </summary>
		public IPlugIn PlugInInstance;
		public string AssemblyName;
	}
}
