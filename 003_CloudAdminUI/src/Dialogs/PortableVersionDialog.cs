using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Windows.Forms;

using CloudAdminAPI.Access;
using CloudAdminCommon.Access;
using CloudAdminCommon.Config;
using CommonHelper.Helper;

namespace CloudAdminUI.Dialogs
{
	/// <summary>
	/// Makes a portable version in a folder: copies the program files (unless the folder
	/// already holds them), the current environment file and the profile, and writes the
	/// portable file that PortableData reads at start (profile, environment file or database
	/// connection string, protection), with paths relative to the program's folder if asked.
	/// </summary>
	public class PortableVersionDialog : Form
	{
		private Label labelHeader;
		private Label labelInfo;
		private TextBox textBoxDestination;
		private Button buttonBrowse;
		private CheckBox checkBoxCopyProgramFiles;
		private CheckBox checkBoxRelativePath;
		private Button buttonApply;
		private Button buttonCancel;

		public PortableVersionDialog()
		{
			InitializeComponent();
			EnvironmentData env = EnvironmentAccessor.CurrentEnvironment;
			if (env == null)
				labelInfo.Text = string.Empty;
			else if (env.EnvironmentType == EnvironmentTypes.SQL)
				labelInfo.Text = Properties.Resources.PortableVersion_Info_DatabaseMode;
			else if (env.EnvironmentProtection == EnvironmentProtectionTypes.EnvironmentPassword)
				labelInfo.Text = Properties.Resources.PortableVersion_Info_FilePassword;
			else if (env.EnvironmentProtection == EnvironmentProtectionTypes.WindowsAccount)
				labelInfo.Text = Properties.Resources.PortableVersion_Info_FileUserAccount;
			else
				labelInfo.Text = Properties.Resources.PortableVersion_Info_FileStandard;
		}

		private void InitializeComponent()
		{
			this.labelHeader = new Label { Location = new Point(12, 9), Size = new Size(456, 60), Text = Properties.Resources.PortableVersion_Header1 + Environment.NewLine + Properties.Resources.PortableVersion_Header2 };
			this.labelInfo = new Label { Location = new Point(12, 72), Size = new Size(456, 18), Font = new Font(Font, FontStyle.Bold) };
			Label labelDestination = new Label { Location = new Point(12, 99), Size = new Size(90, 16), Text = Properties.Resources.PortableVersion_Destination };
			this.textBoxDestination = new TextBox { Location = new Point(104, 96), Size = new Size(328, 20) };
			this.buttonBrowse = new Button { Location = new Point(438, 95), Size = new Size(30, 22), Text = "..." };
			this.checkBoxCopyProgramFiles = new CheckBox { Location = new Point(104, 124), Size = new Size(364, 20), Text = Properties.Resources.PortableVersion_CopyProgramFiles, Checked = true };
			this.checkBoxRelativePath = new CheckBox { Location = new Point(104, 148), Size = new Size(364, 20), Text = Properties.Resources.PortableVersion_PathRelativeToStartup, Checked = true };
			Label labelCopyInfo = new Label { Location = new Point(12, 176), Size = new Size(456, 30), Text = Properties.Resources.PortableVersion_CopyFilesInfo };
			this.buttonApply = new Button { Location = new Point(292, 214), Size = new Size(85, 23), Text = Properties.Resources.PortableVersion_CopyFiles };
			this.buttonCancel = new Button { Location = new Point(383, 214), Size = new Size(85, 23), Text = "Cancel", DialogResult = DialogResult.Cancel };
			this.buttonBrowse.Click += new EventHandler(buttonBrowse_Click);
			this.buttonApply.Click += new EventHandler(buttonApply_Click);
			this.checkBoxCopyProgramFiles.CheckedChanged += delegate { labelCopyInfo.Visible = checkBoxCopyProgramFiles.Checked; };
			this.Controls.AddRange(new Control[] { labelHeader, labelInfo, labelDestination, textBoxDestination, buttonBrowse,
				checkBoxCopyProgramFiles, checkBoxRelativePath, labelCopyInfo, buttonApply, buttonCancel });
			this.ClientSize = new Size(480, 249);
			this.Text = Properties.Resources.PortableVersion_Title;
			this.FormBorderStyle = FormBorderStyle.FixedDialog;
			this.MaximizeBox = this.MinimizeBox = this.ShowInTaskbar = false;
			this.StartPosition = FormStartPosition.CenterParent;
			this.AcceptButton = this.buttonApply;
			this.CancelButton = this.buttonCancel;
		}

		private void buttonBrowse_Click(object sender, EventArgs e)
		{
			using (FolderBrowserDialog dialog = new FolderBrowserDialog())
			{
				dialog.SelectedPath = textBoxDestination.Text;
				if (dialog.ShowDialog(this) == DialogResult.OK)
					textBoxDestination.Text = dialog.SelectedPath;
			}
		}

		private void buttonApply_Click(object sender, EventArgs e)
		{
			EnvironmentData env = EnvironmentAccessor.CurrentEnvironment;
			if (env == null || textBoxDestination.Text.Trim().Length == 0)
				return;
			ProfileAccessor.SaveProfile();
			PortableVersionOptions options = new PortableVersionOptions();
			options.DatabaseMode = env.EnvironmentType == EnvironmentTypes.SQL;
			options.DestinationDir = Path.GetFullPath(textBoxDestination.Text.Trim());
			options.CopyProgramFiles = checkBoxCopyProgramFiles.Checked;
			options.CopySettingsFile = !options.DatabaseMode;
			options.SettingsSourcePath = options.DatabaseMode ? string.Empty : env.ConnectionString;
			options.ProfileSourcePath = ProfileAccessor.ProfileFilePath;
			options.Culture = CultureInfo.CurrentUICulture;

			if (!Directory.Exists(options.DestinationDir))
			{
				try
				{
					Directory.CreateDirectory(options.DestinationDir);
				}
				catch (Exception ex)
				{
					MessagesAccessor.Messages.AddMessage(this, MessageTypes.Error, string.Format(Properties.Resources.MessageBox_ErrorCreatingDirectory, options.DestinationDir), ex);
					return;
				}
			}

			try
			{
				Cursor = Cursors.WaitCursor;
				CreatePortableVersion(options, env);
			}
			catch (Exception ex)
			{
				MessagesAccessor.Messages.AddMessage(this, MessageTypes.Error, Properties.Resources.PortableVersion_ErrorCopyFiles, ex);
				return;
			}
			finally
			{
				Cursor = Cursors.Default;
			}
			DataAccessor.AddChangeLogItem(Guid.Empty, string.Empty, "PortableVersion", new List<string> { options.DestinationDir });
			MessageBox.Show(this, Properties.Resources.PortableVersion_SuccessfulCopyFiles, Properties.Resources.PortableVersion_Title, MessageBoxButtons.OK, MessageBoxIcon.Information);
			DialogResult = DialogResult.OK;
			Close();
		}

		private void CreatePortableVersion(PortableVersionOptions options, EnvironmentData env)
		{
			if (options.CopyProgramFiles)
				CopyDirectory(AppDomain.CurrentDomain.BaseDirectory, options.DestinationDir, options.OverwriteExistingFiles);

			List<string> lines = new List<string>();
			if (options.CopyProfileFile)
				lines.Add("ProfileFile=" + CopyFile(options.ProfileSourcePath, options));
			if (options.DatabaseMode)
				lines.Add("DCS=" + ConnectionHelper.DecryptConnectionString(env.ConnectionString));
			else if (options.CopySettingsFile)
				lines.Add("SettingsFile=" + CopyFile(options.SettingsSourcePath, options));
			lines.Add("EncryptionMode=" + env.EnvironmentProtection);
			File.WriteAllLines(Path.Combine(options.DestinationDir, PortableData.FileName), lines.ToArray());
		}

		/// <summary>
		/// Copies the file into the destination folder; returns the path the portable file names.
		/// </summary>
		private string CopyFile(string source, PortableVersionOptions options)
		{
			string name = Path.GetFileName(source);
			File.Copy(source, Path.Combine(options.DestinationDir, name), options.OverwriteExistingFiles);
			return checkBoxRelativePath.Checked ? name : Path.Combine(options.DestinationDir, name);
		}

		/// <summary>
		/// The program folder with its sub folders; a portable file of its own is left out, and
		/// so is the destination when it lies inside.
		/// </summary>
		private static void CopyDirectory(string source, string destination, bool overwrite)
		{
			string top = Path.GetFullPath(destination).TrimEnd(Path.DirectorySeparatorChar);
			if (Path.GetFullPath(source).TrimEnd(Path.DirectorySeparatorChar) != top)
				CopyDirectory(source, destination, overwrite, top);
		}

		private static void CopyDirectory(string source, string destination, bool overwrite, string top)
		{
			Directory.CreateDirectory(destination);
			foreach (string file in Directory.GetFiles(source))
			{
				if (Path.GetFileName(file) != PortableData.FileName)
					File.Copy(file, Path.Combine(destination, Path.GetFileName(file)), overwrite);
			}
			foreach (string dir in Directory.GetDirectories(source))
			{
				if (Path.GetFullPath(dir).TrimEnd(Path.DirectorySeparatorChar) != top)
					CopyDirectory(dir, Path.Combine(destination, Path.GetFileName(dir)), overwrite, top);
			}
		}
	}
}
