using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

using CloudAdminAPI.Access;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Helper;
using CloudAdminCommon.Interfaces;
using TD.SandDock;

namespace CloudAdminUI.DockControls
{
	/// <summary>
	/// Dock window that connects to a host that is no stored connection: host (with an optional
	/// ":port"), protocol, credentials and start mode, on the default connection's settings.
	/// The hosts typed are kept, newest first, in the internal settings.
	/// </summary>
	public class QuickConnectControl : UserControl, IFloatExtension
	{
		private Label labelServerName;
		private ComboBox comboBoxServerName;
		private Label labelProtocol;
		private ComboBox comboBoxProtocol;
		private Label labelCred;
		private ComboBox comboBoxCred;
		private Label labelDisplay;
		private ComboBox comboBoxDisplay;
		private CheckBox checkBoxCloseAfterConnect;
		private Button buttonConnect;

		public QuickConnectControl()
		{
			InitializeComponent();
			foreach (ConnectionProtocols protocol in Enum.GetValues(typeof(ConnectionProtocols)))
			{
				if (protocol != ConnectionProtocols.Default && protocol != ConnectionProtocols.ExtApp)
					comboBoxProtocol.Items.Add(protocol);
			}
			comboBoxDisplay.Items.AddRange(new object[] { Properties.Resources.QuickConnect_Display_TabView,
				Properties.Resources.QuickConnect_Display_Window, Properties.Resources.QuickConnect_Display_Fullscreen });
			comboBoxDisplay.SelectedIndex = 0;
			LoadData();
		}

		private void InitializeComponent()
		{
			this.labelServerName = new Label();
			this.comboBoxServerName = new ComboBox();
			this.labelProtocol = new Label();
			this.comboBoxProtocol = new ComboBox();
			this.labelCred = new Label();
			this.comboBoxCred = new ComboBox();
			this.labelDisplay = new Label();
			this.comboBoxDisplay = new ComboBox();
			this.checkBoxCloseAfterConnect = new CheckBox();
			this.buttonConnect = new Button();
			this.SuspendLayout();

			Label[] labels = { labelServerName, labelProtocol, labelCred, labelDisplay };
			ComboBox[] combos = { comboBoxServerName, comboBoxProtocol, comboBoxCred, comboBoxDisplay };
			string[] texts = { Properties.Resources.QuickConnectDialog_LabelServerName, Properties.Resources.QuickConnectDialog_LabelProtocol,
				Properties.Resources.QuickConnectDialog_LabelCred, Properties.Resources.QuickConnectDialog_LabelDisplay };
			for (int i = 0; i < labels.Length; i++)
			{
				labels[i].Text = texts[i];
				labels[i].Location = new Point(8, 11 + i * 28);
				labels[i].Size = new Size(110, 16);
				combos[i].Location = new Point(120, 8 + i * 28);
				combos[i].Size = new Size(220, 21);
				combos[i].Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
				if (i > 0)
					combos[i].DropDownStyle = ComboBoxStyle.DropDownList;
				this.Controls.Add(labels[i]);
				this.Controls.Add(combos[i]);
			}
			this.comboBoxServerName.KeyDown += new KeyEventHandler(comboBoxServerName_KeyDown);
			this.comboBoxCred.DisplayMember = "Text";

			this.checkBoxCloseAfterConnect.Text = Properties.Resources.QuickConnectDialog_CloseAfterConnect;
			this.checkBoxCloseAfterConnect.Location = new Point(120, 120);
			this.checkBoxCloseAfterConnect.Size = new Size(300, 20);
			this.buttonConnect.Text = Properties.Resources.QuickConnectDialog_ButtonConnect;
			this.buttonConnect.Location = new Point(120, 146);
			this.buttonConnect.Size = new Size(100, 23);
			this.buttonConnect.Click += new EventHandler(buttonConnect_Click);
			this.Controls.Add(this.checkBoxCloseAfterConnect);
			this.Controls.Add(this.buttonConnect);
			this.Size = new Size(360, 180);
			this.ResumeLayout(false);
		}

		#region IFloatExtension Members

		public Icon FloatWindowIcon
		{
			get { return m_Icon; }
			set { m_Icon = value; }
		}
		private Icon m_Icon;

		#endregion

		/// <summary>
		/// The main window, whose connection manager opens the documents.
		/// </summary>
		public IConnectionPanel ConnectionPanel { get; set; }

		/// <summary>
		/// Reads the host history, the default protocol and the credentials.
		/// </summary>
		public void LoadData()
		{
			string text = comboBoxServerName.Text;
			comboBoxServerName.Items.Clear();
			foreach (string host in ConfigDataAccessor.InternalSettings.QuickConnectItems)
				comboBoxServerName.Items.Add(host);
			comboBoxServerName.Text = text;
			if (comboBoxProtocol.SelectedIndex < 0)
				comboBoxProtocol.SelectedItem = StandardItemHelper.GetConnection(DataAccessor.ID_DEFAULT_CONNECTION).Protocol;
			if (comboBoxProtocol.SelectedIndex < 0)
				comboBoxProtocol.SelectedIndex = 0;
			RefreshCreds();
		}

		/// <summary>
		/// Lists the credential items again (first entry: none), keeping the selection.
		/// </summary>
		public void RefreshCreds()
		{
			Guid selected = comboBoxCred.SelectedItem is IBaseItem ? ((IBaseItem)comboBoxCred.SelectedItem).ItemId : Guid.Empty;
			comboBoxCred.Items.Clear();
			comboBoxCred.Items.Add(new BaseItem { ItemId = Guid.Empty, Text = string.Empty });
			List<IBaseItem> creds = DataAccessor.BaseItemGetAll().FindAll(item => item.NodeTypeId == CloudAdminAPI.BaseIds.NodeTypeIds.Credential);
			creds.Sort((a, b) => string.Compare(a.Text, b.Text, StringComparison.CurrentCultureIgnoreCase));
			foreach (IBaseItem cred in creds)
			{
				comboBoxCred.Items.Add(cred);
				if (cred.ItemId == selected)
					comboBoxCred.SelectedItem = cred;
			}
			if (comboBoxCred.SelectedIndex < 0)
				comboBoxCred.SelectedIndex = 0;
		}

		/// <summary>
		/// Empties the host list after the history was cleared.
		/// </summary>
		public void ResetHistory()
		{
			comboBoxServerName.Items.Clear();
			comboBoxServerName.Text = string.Empty;
		}

		private void comboBoxServerName_KeyDown(object sender, KeyEventArgs e)
		{
			if (e.KeyCode == Keys.Enter)
			{
				e.Handled = true;
				buttonConnect_Click(sender, e);
			}
		}

		private void buttonConnect_Click(object sender, EventArgs e)
		{
			string host = comboBoxServerName.Text.Trim();
			if (host.Length == 0)
				return;

			ConnectionParameter connParams = StandardItemHelper.GetConnection(DataAccessor.ID_DEFAULT_CONNECTION);
			connParams.BaseItem = new BaseItem { ItemId = ConnectionManager.ID_FOR_QUICKCONNECT, NodeTypeId = CloudAdminAPI.BaseIds.NodeTypeIds.Connection, Text = host };
			connParams.QuickConnect = true;
			int pos = host.LastIndexOf(':');
			int port;
			if (pos > 0 && host.IndexOf(':') == pos && int.TryParse(host.Substring(pos + 1), out port))
			{
				connParams.QuickConnectPort = port;
				connParams.ConnectionProperties.Destination = host.Substring(0, pos);
			}
			else
			{
				connParams.ConnectionProperties.Destination = host;
			}
			connParams.Protocol = (ConnectionProtocols)comboBoxProtocol.SelectedItem;
			connParams.ConnectionProperties.Protocol = connParams.Protocol;
			IBaseItem cred = (IBaseItem)comboBoxCred.SelectedItem;
			connParams.CredentialsParameter = cred == null || cred.ItemId == Guid.Empty ? null : StandardItemHelper.GetCredentials(cred.ItemId);
			connParams.ConnPlace = comboBoxDisplay.SelectedIndex == 2 ? ConnectionPlace.FullScreen : comboBoxDisplay.SelectedIndex == 1 ? ConnectionPlace.Application : ConnectionPlace.Tab;
			if (connParams.DisplayProperties != null)
				connParams.DisplayProperties.ConnectionPlace = connParams.ConnPlace;
			connParams.SpecialParameters = new Dictionary<string, object>();

			AddToHistory(host);
			try
			{
				ConnectionManagerAccessor.ConnectionManager.Connect(connParams);
			}
			catch (Exception ex)
			{
				MessagesAccessor.Messages.AddMessage(this, MessageTypes.Error, ex.Message, ex);
				return;
			}

			if (checkBoxCloseAfterConnect.Checked && Parent is DockControl)
				((DockControl)Parent).Close();
		}

		private void AddToHistory(string host)
		{
			InternalSettings settings = ConfigDataAccessor.InternalSettings;
			settings.QuickConnectItems.RemoveAll(item => string.Equals(item, host, StringComparison.OrdinalIgnoreCase));
			settings.QuickConnectItems.Insert(0, host);
			ConfigDataAccessor.InternalSettings = settings;
			LoadData();
		}
	}
}
