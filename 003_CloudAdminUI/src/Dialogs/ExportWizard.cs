using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;

using CloudAdminAPI.Access;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Helper;
using CloudAdminDataAccess;

namespace CloudAdminUI.Dialogs
{
	/// <summary>
	/// Exports the items the user selects, with everything nested below them, either as a CSV
	/// file of connections (CsvExportHelper, with the columns chosen) or as a settings file
	/// (SettingsHelper) with their properties, optionally with the environment and user settings
	/// and protected by a password; or the entries of one log, as the command line writes them
	/// (LogHelper).
	/// </summary>
	public class ExportWizard : WizardForm
	{
		private RadioButton radioButtonCsv;
		private RadioButton radioButtonRde;
		private RadioButton radioButtonLogs;
		private TreeView treeViewSource;
		private ListBox listBoxLogs;
		private CheckedListBox checkedListBoxColumns;
		private Label labelColumns;
		private CheckBox checkBoxSettingsEnvironment;
		private CheckBox checkBoxSettingsUser;
		private TextBox textBoxFile;
		private CheckBox checkBoxPassword;
		private TextBox textBoxPassword;

		public ExportWizard()
		{
			Text = Properties.Resources.ExportWizard_Title;

			Panel page = AddPage(Properties.Resources.ExportWizard_SelectType_Title, Properties.Resources.ExportWizard_SelectType_Description);
			radioButtonCsv = AddRow(page, null, new RadioButton { Text = Properties.Resources.ExportWizard_SelectType_CSV, Checked = true }, 0);
			radioButtonRde = AddRow(page, null, new RadioButton { Text = Properties.Resources.ExportWizard_SelectType_RDE }, 26);
			radioButtonLogs = AddRow(page, null, new RadioButton { Text = Properties.Resources.ExportWizard_Logs }, 52);

			page = AddPage(Properties.Resources.ExportWizard_SourceSelectionTitle, Properties.Resources.ExportWizard_SourceSelectionDescription);
			treeViewSource = AddRow(page, null, new TreeView { CheckBoxes = true, Width = 250, Height = 270 }, 0);
			treeViewSource.AfterCheck += delegate(object sender, TreeViewEventArgs e) { CheckChildren(e.Node); };
			listBoxLogs = AddRow(page, null, new ListBox { DisplayMember = "Key", Width = 250, Height = 270 }, 0);
			listBoxLogs.Items.AddRange(new object[] { new KeyValuePair<string, LogTypes>(Properties.Resources.ExportWizard_LogChange, LogTypes.Change),
				new KeyValuePair<string, LogTypes>(Properties.Resources.ExportWizard_LogConnectionHistory, LogTypes.History),
				new KeyValuePair<string, LogTypes>(Properties.Resources.ExportWizard_LogError, LogTypes.Error),
				new KeyValuePair<string, LogTypes>(Properties.Resources.ExportWizard_LogLogBook, LogTypes.Logbook),
				new KeyValuePair<string, LogTypes>(Properties.Resources.ExportWizard_LogSecurity, LogTypes.Security) });
			listBoxLogs.SelectedIndex = 0;
			checkedListBoxColumns = AddRow(page, null, new CheckedListBox { CheckOnClick = true, Width = 236, Height = 250 }, 20);
			checkedListBoxColumns.Left = 258;
			labelColumns = AddRow(page, null, new Label { Text = Properties.Resources.ExportWizard_SelectCsvColumns, Width = 236 }, 0);
			labelColumns.Left = 258;
			checkBoxSettingsEnvironment = AddRow(page, null, new CheckBox { Text = Properties.Resources.ExportWizard_Settings_Environment, Width = 236 }, 0);
			checkBoxSettingsUser = AddRow(page, null, new CheckBox { Text = Properties.Resources.ExportWizard_Settings_User, Width = 236 }, 26);
			checkBoxSettingsEnvironment.Left = checkBoxSettingsUser.Left = 258;
			List<string> columns = ConfigDataAccessor.InternalSettings.CsvColumns;
			foreach (System.Reflection.FieldInfo field in typeof(CsvColumns).GetFields())
			{
				string name = (string)field.GetValue(null);
				checkedListBoxColumns.Items.Add(name, columns.Count == 0 || columns.Contains(name));
			}

			page = AddPage(Properties.Resources.ExportWizard_Destination_Title, Properties.Resources.ExportWizard_DestinationFile);
			textBoxFile = AddRow(page, Properties.Resources.ImportWizard_Destination, new TextBox { Width = 280 }, 0);
			Button browse = AddRow(page, null, new Button { Text = "...", Width = 30, Height = 22 }, 0);
			browse.Left = 464;
			browse.Click += new EventHandler(buttonBrowse_Click);
			checkBoxPassword = AddRow(page, null, new CheckBox { Text = Properties.Resources.ExportWizard_PasswordProtection }, 40);
			textBoxPassword = AddRow(page, Properties.Resources.ExportWizard_Security, new TextBox { UseSystemPasswordChar = true }, 66);
			checkBoxPassword.CheckedChanged += delegate { textBoxPassword.Enabled = checkBoxPassword.Checked; };
			textBoxPassword.Enabled = false;
		}

		private bool Csv
		{
			get { return radioButtonCsv.Checked; }
		}

		private bool Rde
		{
			get { return radioButtonRde.Checked; }
		}

		protected override bool LeavePage(int page)
		{
			if (page == 0)
			{
				FillTree();
				treeViewSource.Visible = !radioButtonLogs.Checked;
				listBoxLogs.Visible = radioButtonLogs.Checked;
				checkedListBoxColumns.Visible = labelColumns.Visible = Csv;
				if (radioButtonLogs.Checked)
					SetHeader(1, Properties.Resources.ExportWizard_Logs, "Select the log to export.");
				else
					SetHeader(1, Properties.Resources.ExportWizard_SourceSelectionTitle, Properties.Resources.ExportWizard_SourceSelectionDescription);
				checkBoxSettingsEnvironment.Visible = checkBoxSettingsUser.Visible = Rde;
				checkBoxPassword.Visible = textBoxPassword.Visible = Rde;
			}
			else if (page == 2)
			{
				return Export();
			}
			return true;
		}

		/// <summary>
		/// The connections tree for a CSV export, all roots for a settings file.
		/// </summary>
		private void FillTree()
		{
			treeViewSource.Nodes.Clear();
			foreach (IBaseItem root in DataAccessor.GetRootItems())
			{
				if (!Csv || root.NodeTypeId == CloudAdminAPI.BaseIds.NodeTypeIds.FolderConnections)
					treeViewSource.Nodes.Add(CreateNode(root));
			}
		}

		private static TreeNode CreateNode(IBaseItem item)
		{
			TreeNode node = new TreeNode(item.Text) { Tag = item };
			foreach (IBaseItem child in DataAccessor.BaseItemGetChilds(item.ItemId))
				node.Nodes.Add(CreateNode(child));
			return node;
		}

		private static void CheckChildren(TreeNode node)
		{
			foreach (TreeNode child in node.Nodes)
				child.Checked = node.Checked;
		}

		/// <summary>
		/// The checked items; a checked folder's nested items are checked with it.
		/// </summary>
		private static void GetChecked(TreeNodeCollection nodes, List<IBaseItem> items)
		{
			foreach (TreeNode node in nodes)
			{
				if (node.Checked)
					items.Add((IBaseItem)node.Tag);
				GetChecked(node.Nodes, items);
			}
		}

		private void buttonBrowse_Click(object sender, EventArgs e)
		{
			using (SaveFileDialog dialog = new SaveFileDialog())
			{
				dialog.Filter = Rde ? Properties.Resources.ExportWizard_FileFilter_RDE : Properties.Resources.ExportWizard_FileFilter_CSV;
				dialog.OverwritePrompt = false;
				if (dialog.ShowDialog(this) == DialogResult.OK)
					textBoxFile.Text = dialog.FileName;
			}
		}

		private bool Export()
		{
			string file = textBoxFile.Text.Trim();
			if (file.Length == 0)
			{
				MessagesAccessor.Messages.AddMessage(this, MessageTypes.Warning, Properties.Resources.ExportWizard_DestinationFile);
				return false;
			}
			if (File.Exists(file) && MessageBox.Show(this, string.Format(Properties.Resources.ExportWizard_OverwriteFile_Text, file),
				Properties.Resources.ExportWizard_OverwriteFile_Header, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
				return false;

			List<IBaseItem> items = new List<IBaseItem>();
			GetChecked(treeViewSource.Nodes, items);
			try
			{
				Cursor = Cursors.WaitCursor;
				if (Csv)
					ExportCsv(file, items);
				else if (Rde)
					ExportSettingsFile(file, items);
				else if (LogHelper.Export(file, ((KeyValuePair<string, LogTypes>)listBoxLogs.SelectedItem).Value, DateTime.MinValue, DateTime.MaxValue) < 0)
				{
					MessagesAccessor.Messages.AddMessage(this, MessageTypes.Error, Properties.Resources.ExportWizard_ErrorExportCSV);
					return false;
				}
			}
			catch (Exception ex)
			{
				MessagesAccessor.Messages.AddMessage(this, MessageTypes.Error, Rde ? Properties.Resources.ExportWizard_Destination_Description : Properties.Resources.ExportWizard_ErrorExportCSV, ex);
				return false;
			}
			finally
			{
				Cursor = Cursors.Default;
			}
			MessageBox.Show(this, Rde ? Properties.Resources.ExportWizard_ExportRDEDone : Properties.Resources.ExportWizard_ExportCSVDone,
				Properties.Resources.ExportWizard_ExportTitle, MessageBoxButtons.OK, MessageBoxIcon.Information);
			return true;
		}

		/// <summary>
		/// The checked connections with the checked columns, which are kept for the next export.
		/// </summary>
		private void ExportCsv(string file, List<IBaseItem> items)
		{
			List<Guid> ids = new List<Guid>();
			foreach (IBaseItem item in items)
			{
				if (item.NodeTypeId == CloudAdminAPI.BaseIds.NodeTypeIds.Connection && !ids.Contains(item.ItemId))
					ids.Add(item.ItemId);
			}
			List<string> columns = new List<string>();
			foreach (object column in checkedListBoxColumns.CheckedItems)
				columns.Add((string)column);

			InternalSettings settings = ConfigDataAccessor.InternalSettings;
			settings.CsvColumns = columns;
			ConfigDataAccessor.InternalSettings = settings;
			new CsvExportHelper().ExportCsv(file, ids, columns);
		}

		/// <summary>
		/// The checked items with their properties and property usages, and the settings pages
		/// chosen, as a settings file.
		/// </summary>
		private void ExportSettingsFile(string file, List<IBaseItem> items)
		{
			XmlDataStruct data = new XmlDataStruct();
			data.BaseItems = ExportHelper.ConvertIBaseItemList(items);
			foreach (IBaseItem item in items)
			{
				data.Properties.AddRange(ExportHelper.ConvertIPropertiesItemDataList(DataAccessor.PropertiesGetAll(item.ItemId)));
				data.PropertiesUsage.AddRange(ExportHelper.ConvertIPropertiesItemUsageList(DataAccessor.PropertiesUsageGet(item.ItemId)));
			}
			foreach (IPropertiesItemData page in DataAccessor.PropertiesGetAll(ConfigDataAccessor.SettingsId))
			{
				bool userPage = !Guid.Empty.Equals(page.UserId);
				if (userPage ? checkBoxSettingsUser.Checked : checkBoxSettingsEnvironment.Checked)
					data.Properties.AddRange(ExportHelper.ConvertIPropertiesItemDataList(new List<IPropertiesItemData> { page }));
			}
			SettingsHelper.SaveDataToSettings(this, data, new SettingsData(), checkBoxPassword.Checked, textBoxPassword.Text, file);
		}
	}
}
