using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;

using CloudAdminAPI.Access;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using CloudAdminCommon.Helper;
using CloudAdminDataAccess;
using NodeTypeIds = CloudAdminAPI.BaseIds.NodeTypeIds;

namespace CloudAdminUI.Dialogs
{
	/// <summary>
	/// Imports a CSV file of connections (the layout of the CSV export: a header line of
	/// CsvColumns names, ';' separated) into a connections folder, merged through
	/// CommonSyncHelper; or the items, properties and settings of a settings file written by
	/// the export wizard, existing items only replaced when the user says so. The last page
	/// counts what was imported.
	/// </summary>
	public class ImportWizard : WizardForm
	{
		private RadioButton radioButtonCsv;
		private RadioButton radioButtonRde;
		private TextBox textBoxFile;
		private ComboBox comboBoxDestination;
		private CheckBox checkBoxImportOnly;
		private CheckBox checkBoxOverwrite;
		private TextBox textBoxPassword;
		private ListView listViewStatus;

		public ImportWizard()
		{
			Text = Properties.Resources.ImportWizard_Title;

			Panel page = AddPage(Properties.Resources.ImportWizard_SelectType_Title, Properties.Resources.ImportWizard_SelectType_Description);
			radioButtonCsv = AddRow(page, null, new RadioButton { Text = Properties.Resources.ImportWizard_ImportCSV, Checked = true }, 0);
			radioButtonRde = AddRow(page, null, new RadioButton { Text = Properties.Resources.ImportWizard_ImportRDE }, 26);

			page = AddPage(Properties.Resources.ImportWizard_SourceTitle, Properties.Resources.ImportWizard_SourceDescription);
			textBoxFile = AddRow(page, Properties.Resources.ImportWizard_SourceFile, new TextBox { Width = 320 }, 0);
			Button browse = AddRow(page, null, new Button { Text = "...", Width = 30, Height = 22 }, 0);
			browse.Left = 464;
			browse.Click += new EventHandler(buttonBrowse_Click);
			comboBoxDestination = AddRow(page, Properties.Resources.ImportWizard_Destination, new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, DisplayMember = "Key" }, 30);
			checkBoxImportOnly = AddRow(page, null, new CheckBox { Text = Properties.Resources.ImportWizard_ImportOnly }, 60);
			checkBoxOverwrite = AddRow(page, null, new CheckBox { Text = Properties.Resources.ImportWizard_OverwriteExistingData }, 30);
			textBoxPassword = AddRow(page, Properties.Resources.ExportWizard_PasswordProtection, new TextBox { UseSystemPasswordChar = true }, 60);
			checkBoxImportOnly.Left = checkBoxOverwrite.Left = 134;

			page = AddPage(Properties.Resources.ImportWizard_StatusTitle, Properties.Resources.ImportWizard_StatusDescription);
			listViewStatus = AddRow(page, null, new ListView { View = View.Details, Height = 250 }, 0);
			listViewStatus.Columns.Add(Properties.Resources.ImportWizard_StatusColumHeader_Type, 300);
			listViewStatus.Columns.Add(Properties.Resources.ImportWizard_StatusColumHeader_Count, 100);
		}

		private bool Csv
		{
			get { return radioButtonCsv.Checked; }
		}

		protected override bool LeavePage(int page)
		{
			if (page == 0)
			{
				comboBoxDestination.Visible = checkBoxImportOnly.Visible = Csv;
				checkBoxOverwrite.Visible = textBoxPassword.Visible = !Csv;
				foreach (Control control in comboBoxDestination.Parent.Controls)
				{
					if (control is Label && control.Top == comboBoxDestination.Top + 3)
						control.Visible = Csv;
					if (control is Label && control.Top == textBoxPassword.Top + 3)
						control.Visible = !Csv;
				}
				if (Csv && comboBoxDestination.Items.Count == 0)
					FillFolders(DataAccessor.GetRootItem(NodeTypeIds.FolderConnections), string.Empty);
				if (comboBoxDestination.SelectedIndex < 0 && comboBoxDestination.Items.Count > 0)
					comboBoxDestination.SelectedIndex = 0;
			}
			else if (page == 1)
			{
				return Import();
			}
			return true;
		}

		/// <summary>
		/// The connection folders, by their path.
		/// </summary>
		private void FillFolders(IBaseItem folder, string path)
		{
			if (folder == null)
				return;
			path = path.Length == 0 ? folder.Text : path + "\\" + folder.Text;
			comboBoxDestination.Items.Add(new KeyValuePair<string, IBaseItem>(path, folder));
			foreach (IBaseItem child in DataAccessor.BaseItemGetChilds(folder.ItemId))
			{
				if (child.NodeTypeId == NodeTypeIds.FolderConnections)
					FillFolders(child, path);
			}
		}

		private void buttonBrowse_Click(object sender, EventArgs e)
		{
			using (OpenFileDialog dialog = new OpenFileDialog())
			{
				dialog.Filter = Csv ? Properties.Resources.ExportWizard_FileFilter_CSV : Properties.Resources.ExportWizard_FileFilter_RDE;
				if (dialog.ShowDialog(this) == DialogResult.OK)
					textBoxFile.Text = dialog.FileName;
			}
		}

		private bool Import()
		{
			string file = textBoxFile.Text.Trim();
			if (!File.Exists(file))
			{
				MessagesAccessor.Messages.AddMessage(this, MessageTypes.Warning, Properties.Resources.Import_LoadError, file);
				return false;
			}
			listViewStatus.Items.Clear();
			bool ok;
			Cursor = Cursors.WaitCursor;
			try
			{
				DataAccessor.StartTransaction();
				ok = Csv ? ImportCsv(file) : ImportSettingsFile(file);
				DataAccessor.EndTransaction(ok);
			}
			catch (Exception ex)
			{
				DataAccessor.EndTransaction(false);
				MessagesAccessor.Messages.AddMessage(this, MessageTypes.Error, Properties.Resources.Import_Error, ex);
				return false;
			}
			finally
			{
				Cursor = Cursors.Default;
			}
			return ok;
		}

		private void AddStatus(string type, int count)
		{
			listViewStatus.Items.Add(new ListViewItem(new string[] { type, count.ToString() }));
		}

		/// <summary>
		/// The connections of the file, each in the folder its FolderName column names
		/// (a path with '\'), below the destination folder. Rows whose field count differs from
		/// the header are left out.
		/// </summary>
		private bool ImportCsv(string file)
		{
			IBaseItem destination = ((KeyValuePair<string, IBaseItem>)comboBoxDestination.SelectedItem).Value;
			string[] lines = File.ReadAllLines(file);
			if (lines.Length == 0)
				return false;
			string[] header = lines[0].Split(';');
			SyncColumns columns = new SyncColumns();
			foreach (string column in header)
			{
				System.Reflection.FieldInfo field = typeof(SyncColumns).GetField(column.Trim(), System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.IgnoreCase);
				if (field != null)
					field.SetValue(columns, true);
			}

			List<SyncParameter> syncList = new List<SyncParameter>();
			for (int row = 1; row < lines.Length; row++)
			{
				string[] values = lines[row].Split(';');
				if (lines[row].Length == 0 || values.Length != header.Length)
					continue;
				Func<string, string> value = name => { int i = Array.FindIndex(header, h => h.Trim().Equals(name, StringComparison.InvariantCultureIgnoreCase)); return i < 0 ? string.Empty : values[i]; };
				SyncParameter sp = new SyncParameter();
				sp.NodeTypeId = NodeTypeIds.Connection;
				sp.Name = value(CsvColumns.ConnectionName);
				sp.Description = value(CsvColumns.ConnectionDescription);
				sp.ComputerName = value(CsvColumns.ConnectionDestination);
				sp.ExternalIdentifier = value(CsvColumns.ConnectionExternalId);
				sp.IPv4 = value(CsvColumns.ConnectionIpAddress);
				sp.MACAddress = value(CsvColumns.ConnectionMACAddress);
				sp.Url = value(CsvColumns.ConnectionUrl);
				Guid.TryParse(value(CsvColumns.ConnectionImageId), out sp.ImageId);
				int.TryParse(value(CsvColumns.ConnectionPort), out sp.Port);
				if (!Enum.TryParse(value(CsvColumns.ConnectionProtocol), out sp.Protocol))
					sp.Protocol = ConnectionProtocols.Default;
				GetFolder(syncList, value(CsvColumns.FolderName)).Add(sp);
			}

			SyncOptions options = new SyncOptions();
			options.ImportOnly = checkBoxImportOnly.Checked;
			Dictionary<Guid, string> updatedItems = null;
			CommonSyncHelper.SyncSubObjects(this, destination, syncList, options, columns, ref updatedItems);
			int count = 0;
			foreach (Guid id in updatedItems.Keys)
			{
				IBaseItem item = DataAccessor.BaseItemGet(id);
				if (item != null && item.NodeTypeId == NodeTypeIds.Connection)
					count++;
			}
			AddStatus(Properties.Resources.ImportWizard_DestConnections, count);
			return true;
		}

		/// <summary>
		/// The child list of the folder path, found or added in the list; the list itself for
		/// no path.
		/// </summary>
		private static List<SyncParameter> GetFolder(List<SyncParameter> list, string path)
		{
			foreach (string name in path.Split(new char[] { '\\' }, StringSplitOptions.RemoveEmptyEntries))
			{
				SyncParameter folder = list.Find(sp => sp.NodeTypeId == NodeTypeIds.FolderConnections && sp.Name == name);
				if (folder == null)
				{
					folder = new SyncParameter { NodeTypeId = NodeTypeIds.FolderConnections, Name = name };
					list.Add(folder);
				}
				list = folder.Childs;
			}
			return list;
		}

		/// <summary>
		/// Items whose parent is neither in the file nor in the store go below the root of their
		/// type. Settings pages of a user become the current user's.
		/// </summary>
		private bool ImportSettingsFile(string file)
		{
			int version;
			bool pwdError;
			XmlDataStruct data = SettingsHelper.LoadDataFromSettingsFile(this, file, textBoxPassword.Text, false, out version, out pwdError);
			if (data == null)
			{
				MessagesAccessor.Messages.AddMessage(this, MessageTypes.Error, Properties.Resources.Import_LoadError, file);
				return false;
			}

			List<Guid> imported = new List<Guid>();
			foreach (BaseItem item in data.BaseItems)
			{
				if (DataAccessor.BaseItemGet(item.ItemId) != null && !checkBoxOverwrite.Checked)
					continue;
				if (!data.BaseItems.Exists(cp => cp.ItemId == item.ParentItemId) && DataAccessor.BaseItemGet(item.ParentItemId) == null)
				{
					IBaseItem root = DataAccessor.GetRootItem(RootTypeOf(item.NodeTypeId));
					if (root != null && root.ItemId != item.ItemId)
						item.ParentItemId = root.ItemId;
				}
				DataAccessor.BaseItemSet(item);
				imported.Add(item.ItemId);
			}

			int settings = 0;
			foreach (PropertiesItemData props in data.Properties)
			{
				if (props.ItemId == ConfigDataAccessor.SettingsId)
				{
					if (!checkBoxOverwrite.Checked && DataAccessor.PropertiesGetAll(props.ItemId).Exists(cp => cp.PropertiesId == props.PropertiesId))
						continue;
					if (!Guid.Empty.Equals(props.UserId))
						props.UserId = DataAccessor.UserId;
					settings++;
				}
				else if (!imported.Contains(props.ItemId))
				{
					continue;
				}
				DataAccessor.PropertiesSet(props);
			}
			foreach (PropertiesItemUsage usage in data.PropertiesUsage)
			{
				if (imported.Contains(usage.ItemId))
					DataAccessor.PropertiesUsageSet(usage);
			}
			AddStatus(Properties.Resources.ImportWizard_ListView_BaseItems, imported.Count);
			AddStatus(Properties.Resources.ImportWizard_ListView_Settings, settings);
			return true;
		}

		private static Guid RootTypeOf(Guid nodeTypeId)
		{
			if (nodeTypeId == NodeTypeIds.Credential || nodeTypeId == NodeTypeIds.FolderCredentials)
				return NodeTypeIds.FolderCredentials;
			if (nodeTypeId == NodeTypeIds.Application || nodeTypeId == NodeTypeIds.FolderApplications)
				return NodeTypeIds.FolderApplications;
			return NodeTypeIds.FolderConnections;
		}
	}
}
