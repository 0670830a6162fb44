using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Security;

namespace CloudAdminUI.DockControls
{
	/// <summary>
	/// The connection history: which connection was opened or closed, with which protocol,
	/// destination and credentials. Deleting needs the history delete permission.
	/// </summary>
	public class HistoryControl : LogControl
	{
		protected override LogTypes LogType
		{
			get { return LogTypes.History; }
		}

		protected override string DeletedAction
		{
			get { return "HistoryLogDeleted"; }
		}

		protected override bool DeleteAllowed
		{
			get { return DataAccessor.SecurityItemIsAllowedForIdent(SecurityIdents.ConnectionHistoryDelete); }
		}

		protected override string[] DetailHeaders
		{
			get
			{
				return new string[] { Properties.Resources.HistoryLog_ColumnName, Properties.Resources.HistoryLog_ColumnAction, Properties.Resources.HistoryLog_ColumnProtocol,
					Properties.Resources.HistoryLog_ColumnDestination, Properties.Resources.HistoryLog_ColumnUsedCreds };
			}
		}

		protected override string[] GetDetailValues(LogItem log)
		{
			ConnectionLogDetails details = GetDetails<ConnectionLogDetails>(log);
			return new string[] { log.ItemName, details.Disconnect ? Properties.Resources.Connection_MenuExtension_Disconnect : Properties.Resources.HistoryLog_Connect,
				details.ConnectionProtocol, details.ConnectToComputer, details.ConnectWithUser };
		}
	}
}
