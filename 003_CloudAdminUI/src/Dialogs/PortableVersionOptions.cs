/*
 * Plain mutable holder of options for making a portable copy, with copying and overwriting turned
 * on by default.
 */
using System.Globalization;

namespace CloudAdminUI.Dialogs
{
	public class PortableVersionOptions
	{
		public bool DatabaseMode;
		public string DestinationDir = string.Empty;
		public bool CopyProgramFiles = true;
		public bool CopySettingsFile = true;
		public string SettingsSourcePath = string.Empty;
		public bool CopyProfileFile = true;
		public string ProfileSourcePath = string.Empty;

		public bool OverwriteExistingFiles = true;

		/// <summary>
		/// Stays null unless a caller sets it.
		/// </summary>
		public CultureInfo Culture;
	}
}
