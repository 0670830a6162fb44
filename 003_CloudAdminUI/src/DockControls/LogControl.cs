using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Windows.Forms;

using DevComponents.DotNetBar;

using CloudAdminAPI.Access;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using CloudAdminCommon.Helper;
using CloudAdminCommon.Interfaces;
using CommonHelper.Helper;

namespace CloudAdminUI.DockControls
{
	/// <summary>
	/// Dock window of one log type (error, change, security, connection history): its entries
	/// in a grid, newest first, filtered by a date range, with delete and CSV export. A deletion
	/// is recorded in the change log.
	/// </summary>
	public abstract class LogControl : UserControl, IFloatExtension
	{
		protected DataGridView dataGridView1;
		private ToolStrip toolStrip1;
		private DateTimePicker dateTimePickerFrom;
		private DateTimePicker dateTimePickerTo;
		private ToolStripButton buttonRefresh;
		private ToolStripButton buttonDeleteSelected;
		private ToolStripButton buttonDeleteAll;
		private ToolStripButton buttonExport;
		protected Label labelWarning;

		protected LogControl()
		{
			InitializeComponent();
			dataGridView1.SelectionChanged += delegate { SetButtons(); };
		}

		/// <summary>
		/// The log type shown.
		/// </summary>
		protected abstract LogTypes LogType { get; }

		/// <summary>
		/// The change-log action (a ChangeLogResources key) that records a deletion.
		/// </summary>
		protected abstract string DeletedAction { get; }

		/// <summary>
		/// Headers of the columns that follow Timestamp, Username and Client.
		/// </summary>
		protected abstract string[] DetailHeaders { get; }

		/// <summary>
		/// The values of the detail columns of one entry.
		/// </summary>
		protected abstract string[] GetDetailValues(LogItem log);

		protected virtual bool DeleteAllowed
		{
			get { return true; }
		}

		private void InitializeComponent()
		{
			this.dataGridView1 = new DataGridView();
			this.toolStrip1 = new ToolStrip();
			this.dateTimePickerFrom = new DateTimePicker();
			this.dateTimePickerTo = new DateTimePicker();
			this.buttonRefresh = new ToolStripButton();
			this.buttonDeleteSelected = new ToolStripButton();
			this.buttonDeleteAll = new ToolStripButton();
			this.buttonExport = new ToolStripButton();
			this.labelWarning = new Label();
			((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).BeginInit();
			this.SuspendLayout();

			this.dateTimePickerFrom.Format = DateTimePickerFormat.Short;
			this.dateTimePickerFrom.ShowCheckBox = true;
			this.dateTimePickerFrom.Checked = false;
			this.dateTimePickerFrom.Width = 110;
			this.dateTimePickerTo.Format = DateTimePickerFormat.Short;
			this.dateTimePickerTo.ShowCheckBox = true;
			this.dateTimePickerTo.Checked = false;
			this.dateTimePickerTo.Width = 110;
			this.buttonRefresh.Click += delegate { RefreshData(); };
			this.buttonDeleteSelected.Click += new EventHandler(buttonDeleteSelected_Click);
			this.buttonDeleteAll.Click += new EventHandler(buttonDeleteAll_Click);
			this.buttonExport.Click += new EventHandler(buttonExport_Click);
			this.toolStrip1.GripStyle = ToolStripGripStyle.Hidden;
			this.toolStrip1.Items.AddRange(new ToolStripItem[] {
				new ToolStripLabel(Properties.Resources.Logs_From.TrimEnd(')')),
				new ToolStripControlHost(this.dateTimePickerFrom),
				new ToolStripLabel(Properties.Resources.Logs_To),
				new ToolStripControlHost(this.dateTimePickerTo),
				this.buttonRefresh,
				new ToolStripSeparator(),
				this.buttonDeleteSelected,
				this.buttonDeleteAll,
				new ToolStripSeparator(),
				this.buttonExport});
			this.buttonRefresh.Text = Properties.Resources.Logs_Refresh;
			this.buttonDeleteSelected.Text = Properties.Resources.Logs_DeleteSelected;
			this.buttonDeleteSelected.Image = CloudAdminResources.Images.document_delete16;
			this.buttonDeleteAll.Text = Properties.Resources.Logs_DeleteAll;
			this.buttonDeleteAll.Image = CloudAdminResources.Images.document_delete16;
			this.buttonExport.Text = Properties.Resources.Logs_Export;

			this.labelWarning.Dock = DockStyle.Top;
			this.labelWarning.ForeColor = Color.DarkRed;
			this.labelWarning.Visible = false;

			this.dataGridView1.AllowUserToAddRows = false;
			this.dataGridView1.AllowUserToDeleteRows = false;
			this.dataGridView1.ReadOnly = true;
			this.dataGridView1.RowHeadersWidth = 20;
			this.dataGridView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
			this.dataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
			this.dataGridView1.Dock = DockStyle.Fill;

			this.Controls.Add(this.dataGridView1);
			this.Controls.Add(this.labelWarning);
			this.Controls.Add(this.toolStrip1);
			this.Size = new Size(664, 378);
			((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		/// <summary>
		/// The list is read when the window first shows.
		/// </summary>
		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad(e);
			RefreshData();
		}

		#region IFloatExtension Members

		public Icon FloatWindowIcon
		{
			get { return m_Icon; }
			set { m_Icon = value; }
		}
		private Icon m_Icon;

		#endregion

		private DateTime StartDate
		{
			get { return dateTimePickerFrom.Checked ? dateTimePickerFrom.Value.Date : DateTime.MaxValue; }
		}

		private DateTime EndDate
		{
			get { return dateTimePickerTo.Checked ? dateTimePickerTo.Value.Date.AddDays(1) : DateTime.MaxValue; }
		}

		/// <summary>
		/// Reads the entries of the log type within the date range again.
		/// </summary>
		public void RefreshData()
		{
			Cursor = Cursors.WaitCursor;
			DataTable table = new DataTable();
			table.Columns.Add("LogId", typeof(Guid));
			table.Columns.Add("Timestamp", typeof(DateTime));
			table.Columns.Add("Username", typeof(string));
			table.Columns.Add("Client", typeof(string));
			string[] headers = DetailHeaders;
			for (int i = 0; i < headers.Length; i++)
				table.Columns.Add("Detail" + i, typeof(string));

			foreach (LogItem log in DataAccessor.LogsGet(LogType, Guid.Empty))
			{
				if ((dateTimePickerFrom.Checked && log.Timestamp < StartDate) || log.Timestamp >= EndDate)
					continue;
				List<object> values = new List<object> { log.LogId, log.Timestamp, log.Username, log.Computername };
				values.AddRange(GetDetailValues(log));
				table.Rows.Add(values.ToArray());
			}
			table.DefaultView.Sort = "Timestamp DESC";

			dataGridView1.DataSource = null;
			dataGridView1.DataSource = table.DefaultView;
			dataGridView1.Columns["LogId"].Visible = false;
			dataGridView1.Columns["Timestamp"].HeaderText = Properties.Resources.Logs_ColumnTimestamp;
			dataGridView1.Columns["Username"].HeaderText = Properties.Resources.Logs_ColumnUsername;
			dataGridView1.Columns["Client"].HeaderText = Properties.Resources.Logs_ColumnClient;
			for (int i = 0; i < headers.Length; i++)
				dataGridView1.Columns["Detail" + i].HeaderText = headers[i];
			SetButtons();
			Cursor = Cursors.Default;
		}

		private void SetButtons()
		{
			buttonDeleteSelected.Enabled = DeleteAllowed && dataGridView1.SelectedRows.Count > 0;
			buttonDeleteAll.Enabled = DeleteAllowed && dataGridView1.Rows.Count > 0;
		}

		private void buttonDeleteSelected_Click(object sender, EventArgs e)
		{
			List<Guid> ids = new List<Guid>();
			foreach (DataGridViewRow row in dataGridView1.SelectedRows)
				ids.Add((Guid)((DataRowView)row.DataBoundItem).Row["LogId"]);
			DeleteLogs(ids, Properties.Resources.Logs_DeleteSelectedQuestion);
		}

		private void buttonDeleteAll_Click(object sender, EventArgs e)
		{
			DeleteLogs(null, Properties.Resources.Logs_DeleteAllQuestion);
		}

		/// <summary>
		/// After the user confirms, removes the entries (all of the type when ids is null) and
		/// records the deletion in the change log.
		/// </summary>
		private void DeleteLogs(List<Guid> ids, string question)
		{
			if (TaskDialog.Show(this, new TaskDialogInfo(ProgramName.Fullname, eTaskDialogIcon.Delete,
				Properties.Resources.Logs_DeleteTitle, question, eTaskDialogButton.YesNo)) != eTaskDialogResult.Yes)
				return;

			Cursor = Cursors.WaitCursor;
			DataAccessor.LogsRemove(LogType, Guid.Empty, ids);
			DataAccessor.AddChangeLogItem(Guid.Empty, string.Empty, DeletedAction,
				new List<string> { ids == null ? "All" : ids.Count.ToString() });
			RefreshData();
			Cursor = Cursors.Default;
		}

		private void buttonExport_Click(object sender, EventArgs e)
		{
			using (SaveFileDialog dialog = new SaveFileDialog())
			{
				dialog.Filter = Properties.Resources.ExportWizard_FileFilter_CSV;
				if (dialog.ShowDialog(this) == DialogResult.OK && LogHelper.Export(dialog.FileName, LogType, StartDate, EndDate) < 0)
					MessagesAccessor.Messages.AddMessage(this, MessageTypes.Error, Properties.Resources.ExportWizard_ErrorExportCSV);
			}
		}

		/// <summary>
		/// The details object of an entry, of the log type's details class.
		/// </summary>
		protected static T GetDetails<T>(LogItem log) where T : new()
		{
			object details = SerializerFunctions.GetObjectFromXmlString(typeof(T), log.Details);
			return details == null ? new T() : (T)details;
		}
	}
}
