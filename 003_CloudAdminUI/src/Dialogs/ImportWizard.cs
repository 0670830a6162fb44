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
using CommonHelper.Directory;
using CommonHelper.Helper;
using NodeTypeIds = CloudAdminAPI.BaseIds.NodeTypeIds;

namespace CloudAdminUI.Dialogs
{
	/// <summary>
	/// Imports a CSV file of connections (the layout of the CSV export: a header line of
	/// CsvColumns names, ';' separated) into a connections folder, merged through
	/// CommonSyncHelper; or the items, properties and settings of a settings file written by
	/// the export wizard, existing items only replaced when the user says so; or Remote Desktop
	/// (.rdp) files as RDP connections, read by the RDP plug-in; or the computer objects below a
	/// directory path that the user keeps checked, merged as the directory sync merges them. The
	/// last page counts what was imported.
	/// </summary>
	public class ImportWizard : WizardForm
	{
		private RadioButton radioButtonCsv;
		private RadioButton radioButtonRde;
		private RadioButton radioButtonRdp;
		private RadioButton radioButtonAd;
		private TextBox textBoxFile;
		private ComboBox comboBoxDestination;
		private CheckBox checkBoxImportOnly;
		private CheckBox checkBoxOverwrite;
		private TextBox textBoxPassword;
		private ComboBox comboBoxMapping;
		private ListView listViewComputers;
		private ListView listViewStatus;

		public ImportWizard()
		{
			Text = Properties.Resources.ImportWizard_Title;

			Panel page = AddPage(Properties.Resources.ImportWizard_SelectType_Title, Properties.Resources.ImportWizard_SelectType_Description);
			radioButtonCsv = AddRow(page, null, new RadioButton { Text = Properties.Resources.ImportWizard_ImportCSV, Checked = true }, 0);
			radioButtonRde = AddRow(page, null, new RadioButton { Text = Properties.Resources.ImportWizard_ImportRDE }, 26);
			radioButtonRdp = AddRow(page, null, new RadioButton { Text = Properties.Resources.ImportWizard_RDPTitle, Enabled = CreateRdpFileReader() != null }, 52);
			radioButtonAd = AddRow(page, null, new RadioButton { Text = Properties.Resources.ImportWizard_ImportAD }, 78);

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
			comboBoxMapping = AddRow(page, Properties.Resources.ImportWizard_ADSyncMapping, new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList }, 90);
			comboBoxMapping.Items.AddRange(new object[] { Properties.Resources.ImportWizard_ADSyncMapping_NameName, Properties.Resources.ImportWizard_ADSyncMapping_NameFQDN, Properties.Resources.ImportWizard_ADSyncMapping_FQDNFQDN });
			comboBoxMapping.SelectedIndex = 1;
			listViewComputers = AddRow(page, null, new ListView { View = View.Details, CheckBoxes = true, Height = 170 }, 120);
			listViewComputers.Columns.Add(Properties.Resources.ImportWizard_AddRemoveServersToList, 240);
			listViewComputers.Columns.Add("FQDN", 230);
			textBoxFile.TextChanged += delegate { listViewComputers.Items.Clear(); };

			page = AddPage(Properties.Resources.ImportWizard_StatusTitle, Properties.Resources.ImportWizard_StatusDescription);
			listViewStatus = AddRow(page, null, new ListView { View = View.Details, Height = 250 }, 0);
			listViewStatus.Columns.Add(Properties.Resources.ImportWizard_StatusColumHeader_Type, 300);
			listViewStatus.Columns.Add(Properties.Resources.ImportWizard_StatusColumHeader_Count, 100);
		}

		private bool Csv
		{
			get { return radioButtonCsv.Checked; }
		}

		private bool Rde
		{
			get { return radioButtonRde.Checked; }
		}

		private bool Rdp
		{
			get { return radioButtonRdp.Checked; }
		}

		private bool Ad
		{
			get { return radioButtonAd.Checked; }
		}

		protected override bool LeavePage(int page)
		{
			if (page == 0)
			{
				comboBoxDestination.Visible = !Rde;
				checkBoxImportOnly.Visible = Csv || Ad;
				checkBoxOverwrite.Visible = textBoxPassword.Visible = Rde;
				comboBoxMapping.Visible = listViewComputers.Visible = Ad;
				foreach (Control control in comboBoxDestination.Parent.Controls)
				{
					if (control is Label && control.Top == comboBoxDestination.Top + 3)
						control.Visible = !Rde;
					if (control is Label && control.Top == textBoxPassword.Top + 3)
						control.Visible = Rde;
					if (control is Label && control.Top == comboBoxMapping.Top + 3)
						control.Visible = Ad;
					if (control is Label && control.Top == textBoxFile.Top + 3)
						control.Text = Ad ? Properties.Resources.ImportWizard_ADTitle : Properties.Resources.ImportWizard_SourceFile;
				}
				if (Rdp)
					SetHeader(1, Properties.Resources.ImportWizard_RDPTitle, Properties.Resources.ImportWizard_RDPDescription);
				else if (Ad)
					SetHeader(1, Properties.Resources.ImportWizard_ADTitle, Properties.Resources.ImportWizard_ADRootInfo);
				else
					SetHeader(1, Properties.Resources.ImportWizard_SourceTitle, Properties.Resources.ImportWizard_SourceDescription);
				if (!Rde && comboBoxDestination.Items.Count == 0)
					FillFolders(DataAccessor.GetRootItem(NodeTypeIds.FolderConnections), string.Empty);
				if (comboBoxDestination.SelectedIndex < 0 && comboBoxDestination.Items.Count > 0)
					comboBoxDestination.SelectedIndex = 0;
			}
			else if (page == 1)
			{
				// the computers are listed first, to be checked or unchecked before the import
				if (Ad && listViewComputers.Items.Count == 0)
				{
					ReadComputers();
					return false;
				}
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
			if (Ad)
			{
				ReadComputers();
				return;
			}
			using (OpenFileDialog dialog = new OpenFileDialog())
			{
				dialog.Filter = Csv ? Properties.Resources.ExportWizard_FileFilter_CSV : Rdp ? Properties.Resources.ExportWizard_FileFilter_RDP : Properties.Resources.ExportWizard_FileFilter_RDE;
				dialog.Multiselect = Rdp;
				if (dialog.ShowDialog(this) == DialogResult.OK)
					textBoxFile.Text = string.Join(";", dialog.FileNames);
			}
		}

		/// <summary>
		/// The computer objects below the directory path, all checked. The directory server is
		/// named by the path's DC= parts, as the directory sync takes it.
		/// </summary>
		private void ReadComputers()
		{
			listViewComputers.Items.Clear();
			string server = string.Empty;
			foreach (string token in textBoxFile.Text.Split(','))
			{
				if (token.Trim().StartsWith("DC=", StringComparison.InvariantCultureIgnoreCase))
					server += (server.Length == 0 ? string.Empty : ".") + token.Trim().Substring(3);
			}
			Cursor = Cursors.WaitCursor;
			try
			{
				DirProvider directory = CommonHelper.Directory.GetDirProvider.GetProvider(server);
				if (directory.SearchDirObject("objectCategory=computer", textBoxFile.Text.Trim(), DirSearchType.SubTree, new string[] { "Name", "dNSHostName", "objectSid", "Description" }, true) > 0)
				{
					do
					{
						SyncParameter sp = new SyncParameter { NodeTypeId = NodeTypeIds.Connection, Description = directory.GetStringForSearchObject("Description") };
						sp.ExternalIdentifier = string.Join("-", Array.ConvertAll(directory.GetByteArrayForSearchObject("objectSid") ?? new byte[0], b => b.ToString()));
						string[] names = { directory.GetStringForSearchObject("Name"), directory.GetStringForSearchObject("dNSHostName") };
						listViewComputers.Items.Add(new ListViewItem(names) { Checked = true, Tag = sp });
					} while (directory.SetNextSearchObject());
				}
			}
			catch (Exception ex)
			{
				MessagesAccessor.Messages.AddMessage(this, MessageTypes.Error, Properties.Resources.Import_Error, ex);
			}
			finally
			{
				Cursor = Cursors.Default;
			}
		}

		private bool Import()
		{
			string file = textBoxFile.Text.Trim();
			string[] files = Rdp ? file.Split(new char[] { ';' }, StringSplitOptions.RemoveEmptyEntries) : new string[] { file };
			foreach (string name in Ad ? new string[0] : files)
			{
				if (!File.Exists(name))
				{
					MessagesAccessor.Messages.AddMessage(this, MessageTypes.Warning, Properties.Resources.Import_LoadError, name);
					return false;
				}
			}
			listViewStatus.Items.Clear();
			bool ok;
			Cursor = Cursors.WaitCursor;
			try
			{
				DataAccessor.StartTransaction();
				ok = Csv ? ImportCsv(file) : Rde ? ImportSettingsFile(file) : Rdp ? ImportRdpFiles(files) : ImportComputers();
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
			return Merge(syncList, columns);
		}

		/// <summary>
		/// The checked computers, named and addressed as the mapping says.
		/// </summary>
		private bool ImportComputers()
		{
			List<SyncParameter> syncList = new List<SyncParameter>();
			foreach (ListViewItem computer in listViewComputers.CheckedItems)
			{
				SyncParameter sp = (SyncParameter)computer.Tag;
				sp.Name = comboBoxMapping.SelectedIndex == 2 ? computer.SubItems[1].Text : computer.Text;
				sp.ComputerName = comboBoxMapping.SelectedIndex == 0 ? computer.Text : computer.SubItems[1].Text;
				syncList.Add(sp);
			}
			return Merge(syncList, SyncColumns.GetADSyncColumns());
		}

		/// <summary>
		/// Merges the connections and folders into the destination folder and counts the
		/// connections created or updated.
		/// </summary>
		private bool Merge(List<SyncParameter> syncList, SyncColumns columns)
		{
			IBaseItem destination = ((KeyValuePair<string, IBaseItem>)comboBoxDestination.SelectedItem).Value;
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
		/// The RDP plug-in's reader of .rdp files, from the plug-ins the program has loaded; null
		/// when it is not loaded.
		/// </summary>
		private static object CreateRdpFileReader()
		{
			foreach (PlugIn plugIn in PlugInAccessor.PlugIns)
			{
				object reader = plugIn.PlugInInstance.GetType().Assembly.CreateInstance("PlugInRDP.Helper.ReadRdpFile");
				if (reader != null)
					return reader;
			}
			return null;
		}

		/// <summary>
		/// Each file as a new RDP connection in the destination folder, named after the file; the
		/// RDP plug-in reads the destination and settings into the connection's pages, which are
		/// stored with its connection and display pages.
		/// </summary>
		private bool ImportRdpFiles(string[] files)
		{
			IBaseItem destination = ((KeyValuePair<string, IBaseItem>)comboBoxDestination.SelectedItem).Value;
			object reader = CreateRdpFileReader();
			foreach (string file in files)
			{
				BaseItem item = new BaseItem { ItemId = Guid.NewGuid(), ParentItemId = destination.ItemId, NodeTypeId = NodeTypeIds.Connection,
					ImageId = CloudAdminAPI.BaseIds.ImageIds.Connection, Text = Path.GetFileNameWithoutExtension(file), Description = string.Empty };
				DataAccessor.BaseItemSet(item);
				ConnectionParameter param = StandardItemHelper.GetConnection(item.ItemId);
				param.ConnectionProperties.Protocol = ConnectionProtocols.RDP;
				reader.GetType().GetMethod("ReadFile").Invoke(reader, new object[] { file, param });
				SetProperties(item.ItemId, CloudAdminAPI.BaseIds.NodeRolePropertyIds.ConnectionProperties, param.ConnectionProperties);
				SetProperties(item.ItemId, CloudAdminAPI.BaseIds.NodeRolePropertyIds.BaseDisplay, param.DisplayProperties);
				foreach (INodeRoleProperties page in NodeRolePropertiesAccessor.GetNodeTypeProperties(NodeTypeIds.Connection))
				{
					if (page.PropertyDataType != null && page.PropertyDataType.Assembly == reader.GetType().Assembly)
						SetProperties(item.ItemId, page.RolePropertiesId, PropertiesHelper.GetPropertyObjectFromList(param.Properties, page.PropertyDataType));
				}
			}
			AddStatus(Properties.Resources.ImportWizard_DestConnections, files.Length);
			return true;
		}

		private static void SetProperties(Guid itemId, Guid propertiesId, object props)
		{
			DataAccessor.PropertiesSet(new PropertiesItemData { ItemId = itemId, PropertiesId = propertiesId, XmlData = SerializerFunctions.GetXmlStringForObject(props.GetType(), props) });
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
