using System;
using System.Collections.Generic;
using System.Drawing;
using System.Text;
using System.Windows.Forms;

using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using CloudAdminCommon.Interfaces;

namespace CloudAdminUI.DockControls
{
	/// <summary>
	/// Dock window with the component checks of every plug-in (and the monitor setup): the
	/// result of each, a fix button where the plug-in offers a fix, and a copy of the whole
	/// list to the clipboard.
	/// </summary>
	public class ComponentsCheckControl : UserControl, IFloatExtension
	{
		private DataGridView dataGridView1;
		private ToolStrip toolStrip1;
		private ToolStripButton buttonCheck;
		private ToolStripButton buttonCopy;
		private DataGridViewButtonColumn columnFix;

		public ComponentsCheckControl()
		{
			InitializeComponent();
			RefreshData();
		}

		private void InitializeComponent()
		{
			this.dataGridView1 = new DataGridView();
			this.toolStrip1 = new ToolStrip();
			this.buttonCheck = new ToolStripButton(Properties.Resources.ComponentsCheck_MainCategory);
			this.buttonCopy = new ToolStripButton(Properties.Resources.ButtonCopyComponentCheckText);
			this.columnFix = new DataGridViewButtonColumn();
			((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).BeginInit();
			this.SuspendLayout();

			this.buttonCheck.Click += delegate { RefreshData(); };
			this.buttonCopy.Click += new EventHandler(buttonCopy_Click);
			this.toolStrip1.GripStyle = ToolStripGripStyle.Hidden;
			this.toolStrip1.Items.AddRange(new ToolStripItem[] { this.buttonCheck, this.buttonCopy });

			this.dataGridView1.AllowUserToAddRows = false;
			this.dataGridView1.AllowUserToDeleteRows = false;
			this.dataGridView1.ReadOnly = true;
			this.dataGridView1.RowHeadersVisible = false;
			this.dataGridView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
			this.dataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
			this.dataGridView1.Dock = DockStyle.Fill;
			this.dataGridView1.Columns.Add("Category", string.Empty);
			this.dataGridView1.Columns.Add("Text", Properties.Resources.ComponentsCheck_DisplaySetup);
			this.dataGridView1.Columns.Add("Result", Properties.Resources.SecurityLog_ColumnStatus);
			this.columnFix.Name = "Fix";
			this.columnFix.HeaderText = string.Empty;
			this.dataGridView1.Columns.Add(this.columnFix);
			this.dataGridView1.Columns["Text"].FillWeight = 300;
			this.dataGridView1.CellContentClick += new DataGridViewCellEventHandler(dataGridView1_CellContentClick);

			this.Controls.Add(this.dataGridView1);
			this.Controls.Add(this.toolStrip1);
			this.Size = new Size(664, 378);
			((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();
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
		/// Runs the checks of all plug-ins again.
		/// </summary>
		public void RefreshData()
		{
			Cursor = Cursors.WaitCursor;
			dataGridView1.Rows.Clear();
			List<ComponentCheckData> checks = PlugInAccessor.ExecuteComponentChecks();
			checks.AddRange(GetDisplayChecks());
			foreach (ComponentCheckData check in checks)
			{
				DataGridViewRow row = dataGridView1.Rows[dataGridView1.Rows.Add(check.Category, check.Text, check.Result.ToString(), check.ShowFixButton ? check.FixButtonText : string.Empty)];
				row.Tag = check;
				if (!check.ShowFixButton)
					row.Cells["Fix"] = new DataGridViewTextBoxCell();
			}
			Cursor = Cursors.Default;
		}

		/// <summary>
		/// The monitor setup, as information.
		/// </summary>
		private static List<ComponentCheckData> GetDisplayChecks()
		{
			string category = Properties.Resources.ComponentsCheck_Display_YourMonitorSetup;
			List<ComponentCheckData> checks = new List<ComponentCheckData>();
			checks.Add(new ComponentCheckData { Category = category, Result = ComponentCheckResult.Info,
				Text = Properties.Resources.ComponentsCheck_Display_TotalMonitors + ": " + Screen.AllScreens.Length });
			foreach (Screen screen in Screen.AllScreens)
			{
				checks.Add(new ComponentCheckData { Category = category, Result = ComponentCheckResult.Info,
					Text = string.Format("{0}: {1}, {2}: {3}x{4}, {5}: {6}", Properties.Resources.ComponentsCheck_Display_MonitorDeviceName, screen.DeviceName,
						Properties.Resources.ComponentsCheck_Display_MonitorResolution, screen.Bounds.Width, screen.Bounds.Height,
						Properties.Resources.ComponentsCheck_Display_MonitorIsPrimary, screen.Primary ? Properties.Resources.ComponentsCheck_Display_Yes : Properties.Resources.ComponentsCheck_Display_No) });
			}
			return checks;
		}

		/// <summary>
		/// A fix button runs the plug-in's fix, then the checks run again.
		/// </summary>
		private void dataGridView1_CellContentClick(object sender, DataGridViewCellEventArgs e)
		{
			if (e.RowIndex < 0 || e.ColumnIndex != columnFix.Index)
				return;
			ComponentCheckData check = (ComponentCheckData)dataGridView1.Rows[e.RowIndex].Tag;
			if (!check.ShowFixButton || check.FixButtonClick == null)
				return;
			check.FixButtonClick(this, EventArgs.Empty);
			RefreshData();
		}

		private void buttonCopy_Click(object sender, EventArgs e)
		{
			StringBuilder text = new StringBuilder();
			foreach (DataGridViewRow row in dataGridView1.Rows)
			{
				ComponentCheckData check = (ComponentCheckData)row.Tag;
				text.AppendLine(string.Format("{0}\t{1}\t{2}", check.Category, check.Text, check.Result));
			}
			Clipboard.SetText(text.ToString());
		}
	}
}
