/*
 * Holds string constants naming security rights: StandardSecurityIdents has underscore-wrapped
 * tokens and OldSecurityIdents has named rights. Because they are const fields, their values are
 * copied at compile time into any assembly that uses them, so changing a value needs those
 * assemblies rebuilt.
 */
namespace UpgradeHelper2012.OldClasses
{
	public static class StandardSecurityIdents
	{
		public const string DELETE = "_Delete_";
		public const string EDIT = "_Edit_";
		public const string READ = "_Read_";
		public const string CREATESUBITEMS = "_CreateSubItems_";
		public const string NOINHERIT = "_NoInherit_";
	}

	public static class OldSecurityIdents
	{
		public const string ChangeOfCreds = "ChangeOfCreds";
		public const string ChangeOfDefaultCreds = "ChangeOfDefaultCreds";
		public const string AdministrationMenu = "AdministrationMenu";
		public const string ConnectWithOptions = "ConnectWithOptions";
		public const string ConnectWithProtocols = "ConnectWithProtocols";
		public const string ConnectAs = "ConnectAs";
		public const string ConnectAll = "ConnectAll";
		public const string RebootAll = "RebootAll";
		/// <summary>
		/// The constant name and its string differ here (SynchEdit is "FolderSynchEdit"), so
		/// matching by text must use the value, not the name.
		/// </summary>
		public const string SynchEdit = "FolderSynchEdit";
		public const string SynchRun = "FolderSynchRun";
		public const string ExtAppStartAs = "ExtAppStartAs";
		public const string HistoryDelete = "HistoryDelete";
		public const string LogbookDelete = "LogbookDelete";
		public const string LogbookEdit = "LogbookEdit";
		public const string RecordVideos = "RecordVideos";
		public const string AllowPrivateToPublic = "AllowPrivateToPublic";
		public const string AllowMultiEdit = "AllowMultiEdit";
	}
}
