using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace CloudAdminUI.Dialogs
{
	/// <summary>
	/// Base of the import and export wizards: pages with a title and a description, Back, Next
	/// (Finish on the last page) and Cancel. Leaving a page forward asks LeavePage, which may do
	/// the page's work and refuse; Finish closes the wizard with OK.
	/// </summary>
	public class WizardForm : Form
	{
		private Label labelTitle;
		private Label labelDescription;
		private Panel panelPages;
		protected Button buttonBack;
		protected Button buttonNext;
		protected Button buttonCancel;
		private List<Panel> m_Pages = new List<Panel>();
		private List<string[]> m_Headers = new List<string[]>();
		private int m_Page = -1;

		public WizardForm()
		{
			ClientSize = new Size(528, 420);
			labelTitle = new Label { Dock = DockStyle.Top, Height = 22, Font = new Font(Font, FontStyle.Bold), Padding = new Padding(8, 6, 0, 0) };
			labelDescription = new Label { Dock = DockStyle.Top, Height = 34, Padding = new Padding(16, 2, 8, 0) };
			panelPages = new Panel { Dock = DockStyle.Fill, Padding = new Padding(12) };
			Panel panelButtons = new Panel { Dock = DockStyle.Bottom, Size = new Size(ClientSize.Width, 40) };
			buttonBack = new Button { Text = "< Back", Size = new Size(80, 23), Location = new Point(262, 8), Anchor = AnchorStyles.Right | AnchorStyles.Bottom };
			buttonNext = new Button { Text = "Next >", Size = new Size(80, 23), Location = new Point(346, 8), Anchor = AnchorStyles.Right | AnchorStyles.Bottom };
			buttonCancel = new Button { Text = "Cancel", Size = new Size(80, 23), Location = new Point(440, 8), Anchor = AnchorStyles.Right | AnchorStyles.Bottom, DialogResult = DialogResult.Cancel };
			buttonBack.Click += delegate { ShowPage(m_Page - 1); };
			buttonNext.Click += new EventHandler(buttonNext_Click);
			panelButtons.Controls.AddRange(new Control[] { buttonBack, buttonNext, buttonCancel });
			Controls.Add(panelPages);
			Controls.Add(panelButtons);
			Controls.Add(labelDescription);
			Controls.Add(labelTitle);
			FormBorderStyle = FormBorderStyle.FixedDialog;
			MaximizeBox = MinimizeBox = ShowInTaskbar = false;
			StartPosition = FormStartPosition.CenterParent;
			CancelButton = buttonCancel;
		}

		/// <summary>
		/// Adds a page; the first one added is shown first.
		/// </summary>
		protected Panel AddPage(string title, string description)
		{
			Panel page = new Panel { Dock = DockStyle.Fill, Visible = false };
			panelPages.Controls.Add(page);
			m_Pages.Add(page);
			m_Headers.Add(new string[] { title, description });
			ShowPage(Math.Max(m_Page, 0));
			return page;
		}

		/// <summary>
		/// Sets the title and description a page shows, for a page whose content follows a choice
		/// made before it.
		/// </summary>
		protected void SetHeader(int page, string title, string description)
		{
			m_Headers[page] = new string[] { title, description };
		}

		protected int CurrentPage
		{
			get { return m_Page; }
		}

		protected void ShowPage(int index)
		{
			if (m_Page >= 0)
				m_Pages[m_Page].Visible = false;
			m_Page = index;
			m_Pages[index].Visible = true;
			labelTitle.Text = m_Headers[index][0];
			labelDescription.Text = m_Headers[index][1];
			buttonBack.Enabled = index > 0;
			buttonNext.Text = index == m_Pages.Count - 1 ? "Finish" : "Next >";
		}

		/// <summary>
		/// Called before the wizard goes on from the page; false stays on it.
		/// </summary>
		protected virtual bool LeavePage(int page)
		{
			return true;
		}

		private void buttonNext_Click(object sender, EventArgs e)
		{
			if (!LeavePage(m_Page))
				return;
			if (m_Page == m_Pages.Count - 1)
			{
				DialogResult = DialogResult.OK;
				Close();
			}
			else
			{
				ShowPage(m_Page + 1);
			}
		}

		/// <summary>
		/// A label and a control beside it at the row y of a page.
		/// </summary>
		protected static T AddRow<T>(Panel page, string label, T control, int y) where T : Control
		{
			if (label != null)
				page.Controls.Add(new Label { Text = label, Location = new Point(0, y + 3), Size = new Size(130, 16) });
			control.Location = new Point(label != null ? 134 : 0, y);
			if (control.Width < 200 && !(control is Button))
				control.Width = label != null ? 360 : 494;
			page.Controls.Add(control);
			return control;
		}
	}
}
