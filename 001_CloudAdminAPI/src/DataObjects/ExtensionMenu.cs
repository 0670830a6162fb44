/*
 * A menu caption with its list of sub-items.
 */
using System.Collections.Generic;

namespace CloudAdminAPI.DataObjects {
	/// <summary>
	/// Internal Class
	/// </summary>
	public class ExtensionMenu
	{
		public string Text;
		public List<ExtensionMenuSubItem> SubItems;
	}
}
