using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using CloudAdminCommon.DataObjects;

namespace CloudAdminUI.DockControls
{
	/// <summary>
	/// The security log: logins and logouts and whether they succeeded; warns while the
	/// environment does not write it.
	/// </summary>
	public class SecurityLogControl : LogControl
	{
		public SecurityLogControl()
		{
			labelWarning.Text = Properties.Resources.Logs_WarningLogNotActivated;
			labelWarning.Visible = !ConfigDataAccessor.LogSettings.ActivateSecurityLog;
		}

		protected override LogTypes LogType
		{
			get { return LogTypes.Security; }
		}

		protected override string DeletedAction
		{
			get { return "SecurityLogDeleted"; }
		}

		protected override string[] DetailHeaders
		{
			get { return new string[] { Properties.Resources.SecurityLog_ColumnAction, Properties.Resources.SecurityLog_ColumnStatus }; }
		}

		protected override string[] GetDetailValues(LogItem log)
		{
			SecurityLogDetails details = GetDetails<SecurityLogDetails>(log);
			return new string[] { details.Login ? "Login" : "Logout", details.Successful ? "Successful" : "Failed" };
		}
	}
}
