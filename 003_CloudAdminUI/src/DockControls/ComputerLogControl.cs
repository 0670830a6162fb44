/*
 * Shows the logbook entries of one current item in a grid and lets the user add, replace, delete
 * and export them. An outside caller picks the item through SetCurrentItem, which stores its id
 * and text and calls RefreshData. RefreshData loads the entries through DataAccessor, binds them
 * as a DataTable and restores the previous sort. Every handler that changes data calls
 * DataAccessor and then RefreshData again. Button states come from permission checks, the number
 * of selected rows and the text box contents, and are recomputed in the selection and text
 * handlers.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Data;

using DevComponents.DotNetBar;
using DevComponents.DotNetBar.Controls;

using CommonHelper.Helper;

using CloudAdminCommon.Access;
using CloudAdminCommon.Security;
using CloudAdminCommon.Helper;

using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Dialogs;
using CloudAdminCommon.Interfaces;
using System.Runtime.InteropServices;


namespace CloudAdminUI.DockControls
{
	public class ComputerLogControl : UserControl, IFloatExtension
	{
		#region Designer variables

		private System.ComponentModel.IContainer components = null;
		private DevComponents.DotNetBar.PanelEx panelEx1;
		private DevComponents.DotNetBar.Controls.DataGridViewX dataGridViewX1;
		private DevComponents.DotNetBar.ButtonX buttonXAddLog;
		private System.Windows.Forms.TextBox textBoxLogText;
		private System.Windows.Forms.Label labelLogText;
		private DevComponents.DotNetBar.Bar bar1;
		private DevComponents.DotNetBar.LabelItem labelItemCurrentItem;
		private DevComponents.DotNetBar.TextBoxItem textBoxItemCurrent;
		private DevComponents.DotNetBar.ButtonItem buttonItemDeleteSelected;
		private DevComponents.DotNetBar.ButtonItem buttonItemDeleteAll;
		private DevComponents.DotNetBar.ButtonX buttonXUpdateLog;
		private DevComponents.DotNetBar.ButtonItem buttonItemExport;

		#endregion

		#region Local variables

		/// <summary>
		/// Guid.Empty means no item is chosen; RefreshData then clears the grid and disables
		/// adding, deleting and text entry.
		/// </summary>
		Guid m_CurrentItemId = Guid.Empty;
		/// <summary>
		/// Shown read-only in the toolbar text box so the user can see which item the entries
		/// belong to.
		/// </summary>
		string m_CurrentItemText = String.Empty;

		#endregion

		/// <summary>
		/// Konstruktor
		/// </summary>
		public ComputerLogControl()
		{
			//
			// The InitializeComponent() call is required for Windows Forms designer support.
			//
			InitializeComponent();

			LocalizeControls();

			dataGridViewX1.SelectionChanged += new EventHandler(dataGridViewX1_SelectionChanged);
			// Called directly with null arguments, which the handler ignores, so the delete and
			// update buttons start in the state that matches the still-empty grid.
			dataGridViewX1_SelectionChanged(null, null);

			// These first permission checks only cover the time before any item is set;
			// RefreshData and the text handler set these buttons again later.
			buttonItemDeleteAll.Enabled = DataAccessor.SecurityItemIsAllowedForIdent(SecurityIdents.LogbookDelete);
			buttonXAddLog.Enabled = DataAccessor.SecurityItemIsAllowedForIdent(SecurityIdents.LogbookEdit);

			// Opens the logbook help topic when the user asks for help, for example with F1.
			HelpRequested += new HelpEventHandler(ComputerLogControl_HelpRequested);
		}

		#region Dispose
		/// <summary>
		/// Disposes resources used by the control.
		/// </summary>
		/// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}
		#endregion

		#region Windows Forms Designer generated code
		/// <summary>
		/// This method is required for Windows Forms designer support.
		/// </summary>
		private void InitializeComponent()
		{
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
			this.panelEx1 = new DevComponents.DotNetBar.PanelEx();
			this.buttonXUpdateLog = new DevComponents.DotNetBar.ButtonX();
			this.buttonXAddLog = new DevComponents.DotNetBar.ButtonX();
			this.textBoxLogText = new System.Windows.Forms.TextBox();
			this.labelLogText = new System.Windows.Forms.Label();
			this.dataGridViewX1 = new DevComponents.DotNetBar.Controls.DataGridViewX();
			this.bar1 = new DevComponents.DotNetBar.Bar();
			this.labelItemCurrentItem = new DevComponents.DotNetBar.LabelItem();
			this.textBoxItemCurrent = new DevComponents.DotNetBar.TextBoxItem();
			this.buttonItemDeleteSelected = new DevComponents.DotNetBar.ButtonItem();
			this.buttonItemDeleteAll = new DevComponents.DotNetBar.ButtonItem();
			this.buttonItemExport = new DevComponents.DotNetBar.ButtonItem();
			this.panelEx1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.dataGridViewX1)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.bar1)).BeginInit();
			this.SuspendLayout();
			// 
			// panelEx1
			// 
			this.panelEx1.CanvasColor = System.Drawing.SystemColors.Control;
			this.panelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
			this.panelEx1.Controls.Add(this.buttonXUpdateLog);
			this.panelEx1.Controls.Add(this.buttonXAddLog);
			this.panelEx1.Controls.Add(this.textBoxLogText);
			this.panelEx1.Controls.Add(this.labelLogText);
			this.panelEx1.Dock = System.Windows.Forms.DockStyle.Top;
			this.panelEx1.Location = new System.Drawing.Point(0, 25);
			this.panelEx1.Name = "panelEx1";
			this.panelEx1.Size = new System.Drawing.Size(664, 73);
			this.panelEx1.Style.Alignment = System.Drawing.StringAlignment.Center;
			this.panelEx1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
			this.panelEx1.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2;
			this.panelEx1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine;
			this.panelEx1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder;
			this.panelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
			this.panelEx1.Style.GradientAngle = 90;
			this.panelEx1.TabIndex = 0;
			// 
			// buttonXUpdateLog
			// 
			this.buttonXUpdateLog.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
			this.buttonXUpdateLog.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
			this.buttonXUpdateLog.Location = new System.Drawing.Point(542, 44);
			this.buttonXUpdateLog.Name = "buttonXUpdateLog";
			this.buttonXUpdateLog.Size = new System.Drawing.Size(100, 23);
			this.buttonXUpdateLog.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
			this.buttonXUpdateLog.TabIndex = 5;
			this.buttonXUpdateLog.Text = "update log";
			this.buttonXUpdateLog.Click += new System.EventHandler(this.buttonXUpdateLog_Click);
			// 
			// buttonXAddLog
			// 
			this.buttonXAddLog.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
			this.buttonXAddLog.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
			this.buttonXAddLog.Location = new System.Drawing.Point(541, 8);
			this.buttonXAddLog.Name = "buttonXAddLog";
			this.buttonXAddLog.Size = new System.Drawing.Size(100, 23);
			this.buttonXAddLog.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
			this.buttonXAddLog.TabIndex = 4;
			this.buttonXAddLog.Text = "Add log";
			this.buttonXAddLog.Click += new System.EventHandler(this.buttonXAddLog_Click);
			// 
			// textBoxLogText
			// 
			this.textBoxLogText.Location = new System.Drawing.Point(117, 9);
			this.textBoxLogText.Multiline = true;
			this.textBoxLogText.Name = "textBoxLogText";
			this.textBoxLogText.ScrollBars = System.Windows.Forms.ScrollBars.Both;
			this.textBoxLogText.Size = new System.Drawing.Size(418, 58);
			this.textBoxLogText.TabIndex = 3;
			this.textBoxLogText.TextChanged += new System.EventHandler(this.textBoxLogText_TextChanged);
			// 
			// labelLogText
			// 
			this.labelLogText.AutoSize = true;
			this.labelLogText.Location = new System.Drawing.Point(4, 12);
			this.labelLogText.Name = "labelLogText";
			this.labelLogText.Size = new System.Drawing.Size(66, 13);
			this.labelLogText.TabIndex = 2;
			this.labelLogText.Text = "New log text";
			// 
			// dataGridViewX1
			// 
			this.dataGridViewX1.AllowUserToAddRows = false;
			this.dataGridViewX1.AllowUserToDeleteRows = false;
			this.dataGridViewX1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
			this.dataGridViewX1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
			dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window;
			dataGridViewCellStyle1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText;
			dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight;
			dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.ControlText;
			dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
			this.dataGridViewX1.DefaultCellStyle = dataGridViewCellStyle1;
			this.dataGridViewX1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.dataGridViewX1.GridColor = System.Drawing.Color.FromArgb(170, 170, 170);
			this.dataGridViewX1.HighlightSelectedColumnHeaders = false;
			this.dataGridViewX1.Location = new System.Drawing.Point(0, 98);
			this.dataGridViewX1.Name = "dataGridViewX1";
			this.dataGridViewX1.ReadOnly = true;
			this.dataGridViewX1.RowHeadersWidth = 20;
			this.dataGridViewX1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
			this.dataGridViewX1.Size = new System.Drawing.Size(664, 280);
			this.dataGridViewX1.TabIndex = 1;
			// 
			// bar1
			// 
			this.bar1.AntiAlias = true;
			this.bar1.Dock = System.Windows.Forms.DockStyle.Top;
			this.bar1.Items.AddRange(new DevComponents.DotNetBar.BaseItem[] {
			this.labelItemCurrentItem,
			this.textBoxItemCurrent,
			this.buttonItemDeleteSelected,
			this.buttonItemDeleteAll,
			this.buttonItemExport});
			this.bar1.Location = new System.Drawing.Point(0, 0);
			this.bar1.Name = "bar1";
			this.bar1.Size = new System.Drawing.Size(664, 25);
			this.bar1.Stretch = true;
			this.bar1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
			this.bar1.TabIndex = 7;
			this.bar1.TabStop = false;
			this.bar1.Text = "bar1";
			// 
			// labelItemCurrentItem
			// 
			this.labelItemCurrentItem.Name = "labelItemCurrentItem";
			this.labelItemCurrentItem.Text = "Current Item";
			// 
			// textBoxItemCurrent
			// 
			this.textBoxItemCurrent.Enabled = false;
			this.textBoxItemCurrent.Name = "textBoxItemCurrent";
			this.textBoxItemCurrent.TextBoxWidth = 180;
			this.textBoxItemCurrent.WatermarkColor = System.Drawing.SystemColors.GrayText;
			// 
			// buttonItemDeleteSelected
			// 
			this.buttonItemDeleteSelected.BeginGroup = true;
			this.buttonItemDeleteSelected.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText;
			this.buttonItemDeleteSelected.Name = "buttonItemDeleteSelected";
			this.buttonItemDeleteSelected.Text = "Delete selected";
			this.buttonItemDeleteSelected.Click += new System.EventHandler(this.buttonItemDeleteSelected_Click);
			// 
			// buttonItemDeleteAll
			// 
			this.buttonItemDeleteAll.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText;
			this.buttonItemDeleteAll.Name = "buttonItemDeleteAll";
			this.buttonItemDeleteAll.Text = "Delete all";
			this.buttonItemDeleteAll.Click += new System.EventHandler(this.buttonItemDeleteAll_Click);
			// 
			// buttonItemExport
			// 
			this.buttonItemExport.BeginGroup = true;
			this.buttonItemExport.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText;
			this.buttonItemExport.Name = "buttonItemExport";
			this.buttonItemExport.Text = "Export";
			this.buttonItemExport.Click += new System.EventHandler(this.buttonItemExport_Click);
			// 
			// ComputerLogControl
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.dataGridViewX1);
			this.Controls.Add(this.panelEx1);
			this.Controls.Add(this.bar1);
			this.Name = "ComputerLogControl";
			this.Size = new System.Drawing.Size(664, 378);
			this.panelEx1.ResumeLayout(false);
			this.panelEx1.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.dataGridViewX1)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.bar1)).EndInit();
			this.ResumeLayout(false);
		}
		#endregion

		void ComputerLogControl_HelpRequested(object sender, HelpEventArgs hlpevent)
		{
			HelpFileCaller.OpenHelpTopic(HelpTopicIds.LogbookScreen);
		}

		#region LocalizeControls
		/// <summary>
		/// LocalizeControls
		/// </summary>
		private void LocalizeControls()
		{
			labelLogText.Text = CloudAdminUI.Properties.Resources.Logbook_LogText;
			labelItemCurrentItem.Text = CloudAdminUI.Properties.Resources.Logbook_CurrentItem;
			buttonItemDeleteSelected.Text = CloudAdminUI.Properties.Resources.Logs_DeleteSelected;
			buttonItemDeleteAll.Text = CloudAdminUI.Properties.Resources.Logs_DeleteAll;
			buttonXAddLog.Text = CloudAdminUI.Properties.Resources.Logbook_AddLog;
			buttonXUpdateLog.Text = CloudAdminUI.Properties.Resources.Logbook_UpdateLog;

			buttonItemDeleteSelected.Image = CloudAdminResources.Images.document_delete16;
			buttonItemDeleteAll.Image = CloudAdminResources.Images.document_delete16;
		}
		#endregion

		#region dataGridViewX1_SelectionChanged
		/// <summary>
		/// Behandelt das Ändern der AUswahl in der Liste
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		void dataGridViewX1_SelectionChanged(object sender, EventArgs e)
		{
			// Depends on whether the grid has any rows, not on the selection; the delete handler
			// then removes only whatever rows are selected at click time.
			buttonItemDeleteSelected.Enabled = dataGridViewX1.Rows.Count > 0 && DataAccessor.SecurityItemIsAllowedForIdent(SecurityIdents.LogbookDelete);

			// Editing needs exactly one row: with none or several selected, the text box is
			// cleared and update is disabled, which is what lets the update handler safely read
			// SelectedRows[0].
			if (dataGridViewX1.SelectedRows.Count == 1)
			{
				// The grid is bound to the DataTable built in RefreshData, so each bound item is a
				// DataRowView whose Row holds the columns.
				DataRow dr = ((DataRowView)dataGridViewX1.SelectedRows[0].DataBoundItem).Row;
				// Setting Text raises TextChanged, so the add button is re-evaluated from this
				// loaded text as well.
				textBoxLogText.Text = CommonHelper.Helper.Helper.GetStringFromDataRow(dr, "Details");
				buttonXUpdateLog.Enabled = DataAccessor.SecurityItemIsAllowedForIdent(SecurityIdents.LogbookEdit);
			}
			else
			{
				textBoxLogText.Text = string.Empty;
				buttonXUpdateLog.Enabled = false;
			}
		}
		#endregion

		#region IFloatExtension Members

		/// <summary>
		/// Convenience properrty for the icon to be displayed when the control is floating in a DevComponents.DotNetBar.DockTabbedWindow.
		/// </summary>
		public Icon FloatWindowIcon
		{
			// Only stores the icon for the interface; nothing in this control reads it.
			get { return m_Icon; }
			set { m_Icon = value; }
		}
		private System.Drawing.Icon m_Icon;

		#endregion

		#region SetCurrentItem
		/// <summary>
		/// Public entry point; passing Guid.Empty clears the view instead of loading entries.
		/// </summary>
		public void SetCurrentItem(System.Guid id, string text)
		{
			m_CurrentItemId = id;
			m_CurrentItemText = text;
			RefreshData();
		}
		#endregion

		#region RefreshData
		/// <summary>
		/// Aktualisiert die angezeigt Liste
		/// </summary>
		private void RefreshData()
		{
			Cursor = Cursors.WaitCursor;

			if (m_CurrentItemId.Equals(Guid.Empty))
			{
				textBoxItemCurrent.Text = string.Empty;
				dataGridViewX1.DataSource = null;
				buttonXAddLog.Enabled = false;
				buttonItemDeleteAll.Enabled = false;
				buttonItemDeleteSelected.Enabled = false;
				textBoxLogText.Enabled = false;
			}
			else 
			{
				buttonXAddLog.Enabled = DataAccessor.SecurityItemIsAllowedForIdent(SecurityIdents.LogbookEdit);
				buttonItemDeleteAll.Enabled = DataAccessor.SecurityItemIsAllowedForIdent(SecurityIdents.LogbookDelete);
				textBoxLogText.Enabled = true;

				textBoxItemCurrent.Text = m_CurrentItemText;
				// Loads only the Logbook type of log for the current item, then turns the list
				// into the table the grid binds to.
				List<LogItem> logItems = DataAccessor.LogsGet(LogTypes.Logbook, m_CurrentItemId);
				DataTable dtLogItems = LogHelper.GetComputerLogDataTable(logItems);

				// The sort column and direction are saved before rebinding, because replacing the
				// DataSource drops the grid's sort.
				int colIndex = -1;
				if (dataGridViewX1.SortedColumn != null)
				{
					colIndex = dataGridViewX1.SortedColumn.Index;
				}
				SortOrder sortOrder = dataGridViewX1.SortOrder;

				dataGridViewX1.SuspendLayout();
				// Clearing the source first makes the grid build its columns anew from the new
				// table.
				dataGridViewX1.DataSource = null;
				dataGridViewX1.DataSource = dtLogItems;
				// These column names must match the ones created by
				// LogHelper.GetComputerLogDataTable; a missing name gives a null column here and
				// the property access throws.
				dataGridViewX1.Columns["LogId"].Visible = false;
				dataGridViewX1.Columns["Timestamp"].ReadOnly = true;
				dataGridViewX1.Columns["Timestamp"].Width = 160;
				dataGridViewX1.Columns["Username"].ReadOnly = true;
				dataGridViewX1.Columns["Username"].Width = 160;
				dataGridViewX1.Columns["Details"].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
				dataGridViewX1.Columns["Details"].ReadOnly = true;
				dataGridViewX1.Columns["Timestamp"].HeaderText = CloudAdminUI.Properties.Resources.Logbook_ColumnTimestamp;
				dataGridViewX1.Columns["Username"].HeaderText = CloudAdminUI.Properties.Resources.Logbook_ColumnUsername;
				dataGridViewX1.Columns["Details"].HeaderText = CloudAdminUI.Properties.Resources.Logbook_ColumnDetails;

				if (colIndex > -1)
				{
					// Brings back the user's sort; for example, column 1 sorted ascending is
					// sorted ascending again, and any other order maps to descending.
					dataGridViewX1.Sort(dataGridViewX1.Columns[colIndex], sortOrder == SortOrder.Ascending ? System.ComponentModel.ListSortDirection.Ascending : System.ComponentModel.ListSortDirection.Descending);
				}
				else
				{
					// With no earlier sort, Timestamp descending is the default.
					dataGridViewX1.Sort(dataGridViewX1.Columns["Timestamp"], System.ComponentModel.ListSortDirection.Descending);
				}
				dataGridViewX1.ResumeLayout();
				dataGridViewX1_SelectionChanged(null, null);
			}

			// Runs on both branches, so with no item the text box is also cleared and update is
			// disabled.
			dataGridViewX1_SelectionChanged(null, null);

			Cursor = Cursors.Default;
		}
		#endregion

		#region buttonXAddLog_Click
		/// <summary>
		/// Eintrag wird in Log eingetragen
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void buttonXAddLog_Click(object sender, EventArgs e)
		{
			Cursor = Cursors.WaitCursor;
			// Adds the text box contents as a new entry for the current item; the button is only
			// enabled when the box is non-empty and the user has edit permission.
			DataAccessor.AddLogbookItem(m_CurrentItemId, textBoxLogText.Text);
			RefreshData();
			Cursor = Cursors.Default;
		}
		#endregion

		#region textBoxLogText_TextChanged
		/// <summary>
		/// Button "neuen Eintrag hinzufügen" aktivieren
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void textBoxLogText_TextChanged(object sender, EventArgs e)
		{
			// Both conditions are needed: an empty box never enables adding, even for users with
			// edit permission.
			buttonXAddLog.Enabled = (textBoxLogText.Text.Length > 0 && DataAccessor.SecurityItemIsAllowedForIdent(SecurityIdents.LogbookEdit));
		}
		#endregion

		#region buttonItemDeleteSelected_Click
		/// <summary>
		/// löscht aus den selektierten Zeilen die Logeinträge
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void buttonItemDeleteSelected_Click(object sender, EventArgs e)
		{
			// Asks for confirmation; any result other than Yes leaves the log unchanged.
			eTaskDialogResult result = TaskDialog.Show(this, new TaskDialogInfo(
				"JALVOTRO-RemoteDesktop 2015", 
				eTaskDialogIcon.Delete,
				CloudAdminUI.Properties.Resources.Logs_DeleteTitle,
				CloudAdminUI.Properties.Resources.Logs_DeleteQuestion,
				eTaskDialogButton.YesNo));

			if (result != eTaskDialogResult.Yes)
				return;
				
			Cursor = Cursors.WaitCursor;

			List<Guid> removeItems = new List<Guid>();
			// Collects the LogId of every selected row, so several entries are removed in one
			// DataAccessor call.
			foreach (DataGridViewRow dataGridViewRow in dataGridViewX1.SelectedRows)
			{
				DataRow dr = ((DataRowView)dataGridViewRow.DataBoundItem).Row;

				removeItems.Add(CommonHelper.Helper.Helper.GetGuidFromDataRow(dr, "LogId"));
			}
			DataAccessor.LogsRemove(LogTypes.Logbook, m_CurrentItemId, removeItems);
			RefreshData();

			Cursor = Cursors.Default;
		}
		#endregion
		
		#region buttonItemDeleteAll_Click
		/// <summary>
		/// löscht alle Einträge in Log
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void buttonItemDeleteAll_Click(object sender, EventArgs e)
		{
			eTaskDialogResult result = TaskDialog.Show(this, new TaskDialogInfo(
				"JALVOTRO-RemoteDesktop 2015", 
				eTaskDialogIcon.Delete,
				CloudAdminUI.Properties.Resources.Logs_DeleteTitle,
				CloudAdminUI.Properties.Resources.Logs_DeleteQuestion,
				eTaskDialogButton.YesNo));

			if (result != eTaskDialogResult.Yes)
				return;

			Cursor = Cursors.WaitCursor;

			// Passes null instead of a list of ids, which is what separates this call from the
			// selected-rows delete.
			DataAccessor.LogsRemove(LogTypes.Logbook, m_CurrentItemId, null);

			RefreshData();

			Cursor = Cursors.Default;
		}
		#endregion

		#region buttonXUpdateLog_Click
		/// <summary>
		/// Markierten Eintrag aktualisieren
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void buttonXUpdateLog_Click(object sender, EventArgs e)
		{
			// Replaces the selected entry rather than editing it in place: the old entry is
			// removed and the box text is added as a new entry.
			Cursor = Cursors.WaitCursor;

			// The update button is only enabled while exactly one row is selected, so index 0 is
			// that row.
			DataRow dr = ((DataRowView)dataGridViewX1.SelectedRows[0].DataBoundItem).Row;

			Guid oldLogItemId = CommonHelper.Helper.Helper.GetGuidFromDataRow(dr, "LogId");

			// Removal comes first, then the add, so the list never holds both the old and the new
			// text after the refresh.
			DataAccessor.LogsRemove(LogTypes.Logbook, m_CurrentItemId, new List<Guid>() { oldLogItemId });
			DataAccessor.AddLogbookItem(m_CurrentItemId, textBoxLogText.Text);

			RefreshData();

			Cursor = Cursors.Default;
		}
		#endregion

		#region buttonItemExport_Click
		/// <summary>
		/// exportiert die Liste in eine csv-Datei
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void buttonItemExport_Click(object sender, EventArgs e)
		{
			// Writes the grid as currently shown, with its sort and visible columns, to a CSV file
			// chosen through the given file filter.
			DataGridViewXHelper.ExportDataGrid(dataGridViewX1, "(*.csv) | *.csv");
		}
		#endregion
	}
}
