/*
 * Builds the start dialog shown before the program runs, picking header image, texts and layout by
 * whether the license is an evaluation or freeware, and showing the remaining days for time-bombed
 * licenses. The constructor does all setup from ConfigDataAccessor and the resources, and
 * StartDialog shows the form modally. Continue returns OK, a successful license import returns
 * Retry after a restart notice, and Cancel is preset as the result otherwise. Buy, register and
 * more-info open web pages from URLs held in resources or in the controls' Tag.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.IO;

using DevComponents.DotNetBar;
using DevComponents.DotNetBar.Controls;

using CloudAdminCommon.Access;
using CloudAdminCommon.Helper;

using CommonHelper.Helper;
using CommonHelper.License;


namespace CloudAdminUI.Dialogs
{
	public partial class SplashScreen : DevComponents.DotNetBar.Office2007Form
	{
		public SplashScreen()
		{
			InitializeComponent();
			this.Text = ProgramName.Fullname;
			labelXEvalOver.Visible = false;
			CustomButtonStyles.SetGreenButtonStyle();
			buttonXContinue.Text = CloudAdminUI.Properties.Resources.SplashScreen_Button_Start;
			buttonXImportLicense.Text = Properties.Resources.SplashScreen_Button_ImportLicense;
			buttonXBuy.Text = Properties.Resources.SplashScreen_Button_BuyFullVersion;
			panelExMoreInfo.Text = Properties.Resources.SplashScreen_Panel_MoreInfo;
			// The Tag carries the URL that panelExMoreInfo_Click reads back with a string cast, so
			// it must stay a string.
			panelExMoreInfo.Tag = Properties.Resources.SplashScreen_LandingPage_Url;

			// Evaluation keeps the designer layout. The freeware branch grows the form and header
			// by 40 pixels and moves the controls below the header down by the same amount, e.g. a
			// control at Y 150 ends at Y 190; buttonOK and buttonCancel are not moved.
			if (ConfigDataAccessor.License.EvalLicense)
			{
				pictureBoxHeader.Image = Properties.Resources.header_eval_image;
				labelXInfoText.Text = Properties.Resources.SplashScreen_EvalInfo;
				labelXEvalOver.Text = Properties.Resources.SplashScreen_EvalOver;
				buttonXRegisterFreeware.Text = Properties.Resources.SplashScreen_Button_RegisterFreeware;
				buttonXBuy.Tag = Properties.Resources.SplashScreen_OrderLicense_Url;
			}
			else
			{
				// Freeware
				// enlarge window
				Height += 40;
				pictureBoxHeader.Height += 40;
				labelXInfoText.Location = new Point(labelXInfoText.Location.X, labelXInfoText.Location.Y + 40);
				labelXEvalOver.Location = new Point(labelXEvalOver.Location.X, labelXEvalOver.Location.Y + 40);

				buttonXRegisterFreeware.Location = new Point(buttonXRegisterFreeware.Location.X, buttonXRegisterFreeware.Location.Y + 40);
				
				buttonXBuy.Location = new Point(buttonXBuy.Location.X, buttonXBuy.Location.Y + 40);
				buttonXContinue.Location = new Point(buttonXContinue.Location.X, buttonXContinue.Location.Y + 40);
				buttonXImportLicense.Location = new Point(buttonXImportLicense.Location.X, buttonXImportLicense.Location.Y + 40);
				panelExMoreInfo.Location = new Point(panelExMoreInfo.Location.X, panelExMoreInfo.Location.Y + 40);
				labelXLeftTime.Location = new Point(labelXLeftTime.Location.X, labelXLeftTime.Location.Y + 40);
				pictureBox1.Location = new Point(pictureBox1.Location.X, pictureBox1.Location.Y + 40);
				// set controls
				pictureBoxHeader.Image = Properties.Resources.header_freeware_image;
				labelXInfoText.Text = Properties.Resources.SplashScreen_FreewareInfo;
				labelXEvalOver.Text = Properties.Resources.SplashScreen_EvalOver;
				buttonXRegisterFreeware.Text = Properties.Resources.SplashScreen_Button_RegisterFreeware;
				buttonXBuy.Tag = Properties.Resources.SplashScreen_OrderLicense_Url;
				buttonXContinue.Text = Properties.Resources.SplashScreen_Button_StartNow;
				// hide controls
				buttonXRegisterFreeware.Visible = false;
			}

			// Disable on betabuild
			if (ConfigDataAccessor.BetaBuild)
			{
				buttonXImportLicense.Enabled = false;
			}

			// leftDays stays 0 when the license is expired, and Continue is disabled then.
			// Otherwise it is ExpireDays minus the whole days from install to last logon:
			// ExpireDays 30 with logon 11 days after install gives 19. Any exception here is
			// swallowed, which leaves the designer label text and Continue enabled.
			if (ConfigDataAccessor.License.IsTimeBombed)
			{
				// Timebomb?
				try
				{
					TimeBomb timeBomb = LicenseHandler.GetTimeBombInfoFromLicense(ConfigDataAccessor.LicenseText);

					// Check if license is expired
					DateTime currentDateTime = DataAccessor.GetCurrentDate();
					int leftDays = 0;
					if (ConfigDataAccessor.CheckForExpiredLicense(timeBomb, currentDateTime, ConfigDataAccessor.License))
					{
						// Timebomb over
						buttonXContinue.Enabled = false;
						labelXEvalOver.Visible = true;
						labelXLeftTime.Visible = false;
					}
					else
					{
						// calculate left time time
						leftDays = ConfigDataAccessor.License.ExpireDays - (timeBomb.LastLogonDate.Subtract(timeBomb.InstallDate).Days);
					}
					labelXLeftTime.Text = string.Format(Properties.Resources.SplashScreen_EvalTimeLeft, leftDays);
				}
				catch (Exception)
				{
					// nothing todo
				}
			}
			else
			{
				// Without a time bomb, freeware gets its own text and any other product type shows
				// "??" in place of the day count.
				if (ConfigDataAccessor.License.ProdLicType == ProductType.Freeware)
				{
					labelXLeftTime.Text = Properties.Resources.SplashScreen_UsingFreeware;
				}
				else
				{
					labelXLeftTime.Text = String.Format(Properties.Resources.SplashScreen_EvalTimeLeft, "??");
				}
			}
			// Presets Cancel as the result the caller gets unless a handler sets OK or Retry.
			DialogResult = DialogResult.Cancel;
		}

		/// <summary>
		/// Starts the splashscreen as dialog
		/// </summary>
		/// <returns>the result chosen by the user</returns>
		public DialogResult StartDialog()
		{
			// Blocks until the form closes and returns the DialogResult set by the handlers or the
			// preset Cancel.
			return ShowDialog();
		}

		private void buttonXBuy_Click(object sender, EventArgs e)
		{
			// The Tag is set in the constructor, and both license branches store the same order
			// URL there.
			CommonHelper.Helper.StartProcess.StartUrlProcess((string)buttonXBuy.Tag);
		}

		private void buttonXContinue_Click(object sender, EventArgs e)
		{
			this.DialogResult = DialogResult.OK;
			this.Close();
		}

		private void buttonXImportLicense_Click(object sender, EventArgs e)
		{
			openFileDialog1.Filter = Properties.Resources.InfoAbout_ImportLicense_FileFilter;
			openFileDialog1.FileName = String.Empty;
			openFileDialog1.InitialDirectory = System.IO.Directory.GetCurrentDirectory();
			openFileDialog1.RestoreDirectory = true;

			// The empty-name check rejects an OK press with no file chosen.
			if (openFileDialog1.ShowDialog() == DialogResult.OK &&
				!openFileDialog1.FileName.Equals(String.Empty))
			{
				// Only a successful import closes the dialog, with Retry after the restart notice;
				// on failure the dialog stays open and the user can try again.
				if (CloudAdminCommon.Helper.LicenseHelper.ImportNewLicenseFromFile(openFileDialog1.FileName, true))
				{
					MessageBox.Show(this, Properties.Resources.RestartApp_Info,
						CloudAdminResources.Resources.Information, MessageBoxButtons.OK, MessageBoxIcon.Information);
					this.DialogResult = DialogResult.Retry;
					this.Close();
				}
			}
		}

		

		private void buttonXRegisterFreeware_Click(object sender, EventArgs e)
		{
			CommonHelper.Helper.StartProcess.StartUrlProcess(Properties.Resources.SplashScreen_FreewareReg_Url);
		}

		private void panelExMoreInfo_Click(object sender, EventArgs e)
		{
			CommonHelper.Helper.StartProcess.StartUrlProcess((string)panelExMoreInfo.Tag);
		}
	}
}
