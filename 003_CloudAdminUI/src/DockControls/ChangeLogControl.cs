using CloudAdminAPI.Interfaces;
using CloudAdminCommon.DataObjects;

namespace CloudAdminUI.DockControls
{
	/// <summary>
	/// The change log: the item, the action (shown in its ChangeLogResources text) and the
	/// changes of each entry.
	/// </summary>
	public class ChangeLogControl : LogControl
	{
		protected override LogTypes LogType
		{
			get { return LogTypes.Change; }
		}

		protected override string DeletedAction
		{
			get { return "ChangeLogDeleted"; }
		}

		protected override string[] DetailHeaders
		{
			get { return new string[] { Properties.Resources.ChangeLog_Name, Properties.Resources.ChangeLog_Action, Properties.Resources.Logbook_ColumnDetails }; }
		}

		protected override string[] GetDetailValues(LogItem log)
		{
			ChangeLogDetails details = GetDetails<ChangeLogDetails>(log);
			string action = string.IsNullOrEmpty(details.Action) ? null : Properties.ChangeLogResources.ResourceManager.GetString(details.Action);
			return new string[] { log.ItemName, action ?? details.Action, string.Join(", ", details.Changes.ToArray()) };
		}
	}
}
