using CloudAdminAPI.Interfaces;
using CloudAdminCommon.DataObjects;

namespace CloudAdminUI.DockControls
{
	/// <summary>
	/// The error log: type, message and stack trace of each reported error.
	/// </summary>
	public class ErrorLogControl : LogControl
	{
		protected override LogTypes LogType
		{
			get { return LogTypes.Error; }
		}

		protected override string DeletedAction
		{
			get { return "ErrorLogDeleted"; }
		}

		protected override string[] DetailHeaders
		{
			get { return new string[] { Properties.Resources.ErrorLog_ColumnType, Properties.Resources.ErrorLog_ColumnMessage, Properties.Resources.ErrorLog_ColumnStacktrace }; }
		}

		protected override string[] GetDetailValues(LogItem log)
		{
			ErrorLogDetails details = GetDetails<ErrorLogDetails>(log);
			return new string[] { details.ErrorLogType.ToString(), details.Message, details.StackTrace };
		}
	}
}
