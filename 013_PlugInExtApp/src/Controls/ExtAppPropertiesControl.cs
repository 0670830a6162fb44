/*
 * Edits an ExtAppGeneralProperties object through the form fields laid out in the designer part.
 * Assigning Properties stores a clone, or a fresh default object for any other value, and pushes
 * its fields into the controls. Reading Properties, or any control losing focus, copies the
 * controls back into that stored object. The setter has to run before any control loses focus,
 * because the write-back dereferences the stored object.
 */
using System;
using System.Windows.Forms;

using CloudAdminAPI.Interfaces;

using PlugInExtApp.DataObjects;
using PlugInExtApp.Properties;

namespace PlugInExtApp.Controls
{
	public partial class ExtAppPropertiesControl
		: UserControl, IPropertiesControl
	{
		/// <summary>
		/// Object being edited; null until Properties is first assigned.
		/// </summary>
		ExtAppGeneralProperties m_Properties;

		public ExtAppPropertiesControl()
		{
			InitializeComponent();

			LocalizeControls();

			RegisterFocusLostHandlers(this.Controls);
		}

		/// <summary>
		/// Walks the control tree depth first, so controls nested inside the table layout panel
		/// also write back when they lose focus.
		/// </summary>
		private void RegisterFocusLostHandlers(Control.ControlCollection controls)
		{
			foreach (System.Windows.Forms.Control c in controls)
			{
				RegisterFocusLostHandlers(c.Controls);

				c.LostFocus += ValueChanged;
			}
		}

		private void ValueChanged(object sender, EventArgs e)
		{
			GetProperties();
		}

		private void LocalizeControls()
		{
			labelXGeneral.Text = Resources.Properties_General_Caption;
			labelXOptions.Text = Resources.Properties_Options_Caption;

			labelFilename.Text = Resources.Properties_Filename;
			labelWorkingDir.Text = Resources.Properties_WorkingDir;
			labelArguments.Text = Resources.Properties_Arguments;

			labelTryToIntegrateMax.Text = Resources.Properties_TryToIntegrateMaxTime;
			labelTryToIntegrateMin.Text = Resources.Properties_TryToIntegrateMinTime;
			checkBoxTryToIntegrate.Text = Resources.Properties_TryToIntegrate;

			labelWaitForExitMax.Text = Resources.Properties_WaitForExitMaxTime;
			checkBoxWaitForExit.Text = Resources.Properties_WaitForExit;

			checkBoxStartAsShell.Text = Resources.Properties_StartAsShell;
		}

		#region IPropertiesControl Members

		public object Properties
		{
			get
			{
				GetProperties();

				return m_Properties;
			}
			set
			{
				if (value is ExtAppGeneralProperties)
				{
					// Cloning sends edits made through the controls to this copy, not to the
					// caller's instance, until the getter hands it back.
					m_Properties = (ExtAppGeneralProperties)((ExtAppGeneralProperties)value).Clone();
				}
				else
				{
					m_Properties = new ExtAppGeneralProperties();
				}

				SetProperties();
			}
		}

		private void SetProperties()
		{
			this.textBoxArguments.Text = m_Properties.Arguments;
			this.textBoxFilename.Text = m_Properties.Filename;
			this.textBoxWorkingDir.Text = m_Properties.WorkingDir;

			this.checkBoxTryToIntegrate.Checked = m_Properties.TryToIntegrate;
			this.checkBoxWaitForExit.Checked = m_Properties.WaitForExit;
			this.checkBoxStartAsShell.Checked = m_Properties.UseShellExecute;

			// NumericUpDown throws ArgumentOutOfRangeException for values outside Minimum to
			// Maximum. The designer sets Minimum to 1 here and for IntegrateMax, so a stored wait
			// of 0 throws.
			this.numericUpDownExit.Value = (decimal)m_Properties.WaitForExitMaximumWait;

			this.numericUpDownIntegrateMax.Value = (decimal)m_Properties.TryToIntegrateMaximumWait;
			this.numericUpDownIntegrateMin.Value = (decimal)m_Properties.TryToIntegrateMinimumWait;
		}

		private void GetProperties()
		{
			m_Properties.Arguments = this.textBoxArguments.Text;
			m_Properties.Filename = this.textBoxFilename.Text;
			m_Properties.WorkingDir = this.textBoxWorkingDir.Text;

			m_Properties.TryToIntegrate = this.checkBoxTryToIntegrate.Checked;
			m_Properties.WaitForExit = this.checkBoxWaitForExit.Checked;
			m_Properties.UseShellExecute = this.checkBoxStartAsShell.Checked;

			// DecimalPlaces is left at its default of 0, so the spinners hold whole numbers and
			// the int cast drops nothing.
			m_Properties.WaitForExitMaximumWait = (int)this.numericUpDownExit.Value;

			m_Properties.TryToIntegrateMaximumWait = (int)this.numericUpDownIntegrateMax.Value;
			m_Properties.TryToIntegrateMinimumWait = (int)this.numericUpDownIntegrateMin.Value;
		}

		public bool ReadOnly
		{
			set
			{
			}
		}
		#endregion
	}
}
