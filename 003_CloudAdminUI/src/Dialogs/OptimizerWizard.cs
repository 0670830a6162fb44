using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;

namespace CloudAdminUI.Dialogs
{
	/// <summary>
	/// Data optimizer: finds the property sets that change nothing, as the duplicates check
	/// counts them: a personal set equal to the item's default set, and an item's set equal to
	/// the same set of its parent while the item inherits that set anyway. The duplicates found
	/// are listed checked; Fix removes the ones still checked (administrators only).
	/// </summary>
	public class OptimizerWizard : Form
	{
		private Label labelInfo;
		private ListView listViewFound;
		private Label labelResult;
		private Button buttonAnalyse;
		private Button buttonFix;
		private Button buttonClose;

		public OptimizerWizard()
		{
			InitializeComponent();
			buttonFix.Enabled = false;
		}

		private void InitializeComponent()
		{
			this.labelInfo = new Label { Location = new Point(12, 9), Size = new Size(536, 44), Text = Properties.Resources.Optimizer_WelcomeInfo + Environment.NewLine + Properties.Resources.Optimizer_EqualParentChildInfo };
			this.listViewFound = new ListView { Location = new Point(12, 56), Size = new Size(536, 230), View = View.Details, CheckBoxes = true, FullRowSelect = true };
			this.listViewFound.Columns.Add(Properties.Resources.Logs_ColumnItemName, 200);
			this.listViewFound.Columns.Add(Properties.Resources.ImportWizard_StatusColumHeader_Type, 320);
			this.labelResult = new Label { Location = new Point(12, 292), Size = new Size(536, 44), Text = Properties.Resources.Optimizer_NotExecuted };
			this.buttonAnalyse = new Button { Location = new Point(292, 342), Size = new Size(80, 23), Text = Properties.Resources.OptimizerDialog_Analyse };
			this.buttonFix = new Button { Location = new Point(380, 342), Size = new Size(80, 23), Text = Properties.Resources.OptimizerDialog_Fix };
			this.buttonClose = new Button { Location = new Point(468, 342), Size = new Size(80, 23), Text = "Close", DialogResult = DialogResult.Cancel };
			this.buttonAnalyse.Click += delegate { Analyse(); };
			this.buttonFix.Click += new EventHandler(buttonFix_Click);
			this.Controls.AddRange(new Control[] { labelInfo, listViewFound, labelResult, buttonAnalyse, buttonFix, buttonClose });
			this.ClientSize = new Size(560, 377);
			this.Text = Properties.Resources.OptimizerDialog_Title;
			this.FormBorderStyle = FormBorderStyle.FixedDialog;
			this.MaximizeBox = this.MinimizeBox = this.ShowInTaskbar = false;
			this.StartPosition = FormStartPosition.CenterParent;
			this.CancelButton = this.buttonClose;
		}

		/// <summary>
		/// Lists the duplicate property sets of all items.
		/// </summary>
		private void Analyse()
		{
			Cursor = Cursors.WaitCursor;
			listViewFound.Items.Clear();
			int personal = 0, child = 0;
			foreach (IBaseItem item in DataAccessor.BaseItemGetAll())
			{
				List<IPropertiesItemData> rows = DataAccessor.PropertiesGetRows(item.ItemId);
				List<IPropertiesItemData> parentRows = Guid.Empty.Equals(item.ParentItemId) ? new List<IPropertiesItemData>() : DataAccessor.PropertiesGetRows(item.ParentItemId);
				foreach (IPropertiesItemData row in rows)
				{
					if (!Guid.Empty.Equals(row.UserId) && rows.Exists(cp => Guid.Empty.Equals(cp.UserId) && cp.PropertiesId == row.PropertiesId && cp.XmlData == row.XmlData))
					{
						AddFound(item, row, Properties.Resources.PropertiesUsage_Personal + " = " + Properties.Resources.PropertiesUsage_Default);
						personal++;
					}
					else if (parentRows.Exists(cp => cp.UserId == row.UserId && cp.PropertiesId == row.PropertiesId && cp.XmlData == row.XmlData) && IsInherited(item.ItemId, row))
					{
						AddFound(item, row, Properties.Resources.Properties_InheritedValues + " = " + Properties.Resources.Properties_InheritedItem);
						child++;
					}
				}
			}
			labelResult.Text = listViewFound.Items.Count == 0 ? Properties.Resources.Optimizer_NoStandardChildEqualsStandardParent :
				string.Format(Properties.Resources.Optimizer_StandardChildEqualsStandardParent, personal + child, string.Join(", ", ItemNames(false).ToArray()));
			bool admin = DataAccessor.SecurityIsAdministrator();
			buttonFix.Enabled = admin && listViewFound.Items.Count > 0;
			if (!admin)
				labelResult.Text += Environment.NewLine + Properties.Resources.Optimizer_ChildEqualParentNoAdminInfo;
			Cursor = Cursors.Default;
		}

		private static bool IsInherited(Guid itemId, IPropertiesItemData row)
		{
			IPropertiesItemUsage usage = DataAccessor.PropertiesUsageGet(itemId, row.PropertiesId);
			return usage != null && usage.UsageType == PropertiesUsageTypes.Inherit;
		}

		private void AddFound(IBaseItem item, IPropertiesItemData row, string kind)
		{
			ListViewItem entry = new ListViewItem(new string[] { item.Text, kind }) { Checked = true, Tag = row };
			listViewFound.Items.Add(entry);
		}

		private List<string> ItemNames(bool checkedOnly)
		{
			List<string> names = new List<string>();
			foreach (ListViewItem entry in listViewFound.Items)
			{
				if ((entry.Checked || !checkedOnly) && !names.Contains(entry.Text))
					names.Add(entry.Text);
			}
			return names;
		}

		/// <summary>
		/// Removes the checked duplicates.
		/// </summary>
		private void buttonFix_Click(object sender, EventArgs e)
		{
			if (!DataAccessor.SecurityIsAdministrator())
			{
				labelResult.Text = Properties.Resources.Optimizer_ActionCancelled;
				return;
			}
			Cursor = Cursors.WaitCursor;
			List<string> names = ItemNames(true);
			int count = 0;
			DataAccessor.StartTransaction();
			foreach (ListViewItem entry in listViewFound.CheckedItems)
			{
				IPropertiesItemData row = (IPropertiesItemData)entry.Tag;
				DataAccessor.PropertiesRemove(row.ItemId, row.PropertiesId, row.UserId);
				count++;
			}
			DataAccessor.EndTransaction(true);
			Analyse();
			labelResult.Text = string.Format(Properties.Resources.Optimizer_StandardChildEqualsStandardParentChanged, count, string.Join(", ", names.ToArray()));
			Cursor = Cursors.Default;
		}
	}
}
