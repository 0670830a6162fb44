using System;
using System.Collections.Generic;
using System.Drawing;
using System.Text;
using System.Windows.Forms;

using CloudAdminAPI.Access;
using CloudAdminAPI.DataObjects;
using CloudAdminCommon.Interfaces;
using CloudAdminUI.Dialogs;

namespace CloudAdminUI.DockControls
{
	/// <summary>
	/// Dock window of the program's status messages (MessagesAccessor), newest first: clear
	/// the list, copy the selected messages, show the details of one.
	/// </summary>
	public class MessagesControl : UserControl, IFloatExtension
	{
		private DataGridView dataGridView1;
		private ToolStrip toolStrip1;
		private ToolStripButton buttonClear;
		private ToolStripButton buttonCopy;
		private ToolStripButton buttonDetails;

		public MessagesControl()
		{
			InitializeComponent();
		}

		private void InitializeComponent()
		{
			this.dataGridView1 = new DataGridView();
			this.toolStrip1 = new ToolStrip();
			this.buttonClear = new ToolStripButton(Properties.Resources.MessagesLog_Clear);
			this.buttonCopy = new ToolStripButton(Properties.Resources.MessagesLog_Copy);
			this.buttonDetails = new ToolStripButton(Properties.Resources.MessagesLog_Details);
			((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).BeginInit();
			this.SuspendLayout();

			this.buttonClear.Click += new EventHandler(buttonClear_Click);
			this.buttonCopy.Click += new EventHandler(buttonCopy_Click);
			this.buttonDetails.Click += new EventHandler(buttonDetails_Click);
			this.toolStrip1.GripStyle = ToolStripGripStyle.Hidden;
			this.toolStrip1.Items.AddRange(new ToolStripItem[] { this.buttonClear, this.buttonCopy, this.buttonDetails });

			this.dataGridView1.AllowUserToAddRows = false;
			this.dataGridView1.AllowUserToDeleteRows = false;
			this.dataGridView1.ReadOnly = true;
			this.dataGridView1.RowHeadersVisible = false;
			this.dataGridView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
			this.dataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
			this.dataGridView1.Dock = DockStyle.Fill;
			this.dataGridView1.Columns.Add("Timestamp", Properties.Resources.Logs_ColumnTimestamp);
			this.dataGridView1.Columns.Add("Type", Properties.Resources.ErrorLog_ColumnType);
			this.dataGridView1.Columns.Add("Message", Properties.Resources.MessagesLog_ColumnMessage);
			this.dataGridView1.Columns["Message"].FillWeight = 300;
			this.dataGridView1.CellDoubleClick += delegate { buttonDetails_Click(null, null); };

			this.Controls.Add(this.dataGridView1);
			this.Controls.Add(this.toolStrip1);
			this.Size = new Size(664, 200);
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
			RefreshList();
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
		/// Shows the messages collected so far, newest first.
		/// </summary>
		public void RefreshList()
		{
			List<MessageData> messages = new List<MessageData>(MessagesAccessor.Messages.GetAllMessages());
			messages.Reverse();
			dataGridView1.Rows.Clear();
			foreach (MessageData message in messages)
				dataGridView1.Rows[dataGridView1.Rows.Add(message.Timestamp, message.MessageType.ToString(), GetText(message))].Tag = message;
		}

		private static string GetText(MessageData message)
		{
			return string.IsNullOrEmpty(message.Content) || message.Content == message.Header ? message.Header : message.Header + ": " + message.Content;
		}

		private void buttonClear_Click(object sender, EventArgs e)
		{
			MessagesAccessor.Messages.ClearAllMessages();
			RefreshList();
		}

		private void buttonCopy_Click(object sender, EventArgs e)
		{
			StringBuilder text = new StringBuilder();
			foreach (DataGridViewRow row in dataGridView1.Rows)
			{
				if (row.Selected)
					text.AppendLine(row.Tag.ToString());
			}
			if (text.Length > 0)
				Clipboard.SetText(text.ToString());
		}

		private void buttonDetails_Click(object sender, EventArgs e)
		{
			if (dataGridView1.CurrentRow == null)
				return;
			MessageData message = (MessageData)dataGridView1.CurrentRow.Tag;
			using (ErrorDetailsDialog dialog = new ErrorDetailsDialog())
			{
				dialog.MessageType = message.MessageType;
				dialog.Message = GetText(message);
				dialog.Stacktrace = message.Details;
				dialog.ShowDialog(this);
			}
		}
	}
}
