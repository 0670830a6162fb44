/*
 * Fills an About dialog with product, version and license details when it is built, and wires its
 * links and buttons to their actions. The constructor runs the designer layout, hooks the help
 * events, sets the banner image and then calls ReadLicenseInfos, which reads the license through
 * ConfigDataAccessor and finally calls LocalizeControls to replace the designer placeholder texts
 * with resource strings. The link handlers open a EULA dialog or hand a web address to the shell.
 * ImportLicense lets the user pick a license file and, if the import succeeds, shows a notice and
 * restarts the application.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using DevComponents.DotNetBar;
using CloudAdminResources;
using CloudAdminUI.Properties;


namespace CloudAdminUI.Dialogs
{
    /// <summary>
    /// Zeigt die Applikationseigenschaften an
    /// </summary>
    public partial class DialogInfoAbout : Office2007Form
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="T:DialogInfoAbout"/> class.
        /// </summary>
        public DialogInfoAbout()
        {
            //
            // Erforderlich für die Windows Form-Designerunterstützung
            //
            InitializeComponent();

            // Both the title-bar help button and the F1 key lead to the same help topic.
            HelpButtonClicked += new System.ComponentModel.CancelEventHandler(DialogInfoAbout_HelpButtonClicked);
            HelpRequested += new HelpEventHandler(DialogInfoAbout_HelpRequested);

            this.pictureBox1.Image = CloudAdminResources.Images.img_about;

            // Read license info
            ReadLicenseInfos();
        }

        /// <summary>
        /// Hilfeanzeige
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="hlpevent"></param>
        private void DialogInfoAbout_HelpRequested(object sender, HelpEventArgs hlpevent)
        {
            // Null arguments are passed here, which is why the click handler checks e for null
            // before using it.
            DialogInfoAbout_HelpButtonClicked(null, null);
        }

        /// <summary>
        /// Hilfeanzeige
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void DialogInfoAbout_HelpButtonClicked(object sender, System.ComponentModel.CancelEventArgs e)
        {
            CloudAdminCommon.Helper.HelpFileCaller.OpenHelpTopic(CloudAdminCommon.Helper.HelpTopicIds.AboutJALVOTRO_vCloudClient);

            // Disable Help Dialog
            if (e != null)
            {
                // Cancelling stops WinForms from switching into its own context-help mode, the
                // question-mark cursor, after the help topic has been opened.
                e.Cancel = true;
            }
        }   

        /// <summary>
        /// Read license infos
        /// </summary>
        private void ReadLicenseInfos()
        {
            // LocalizeControls and the import button's enabled state are set inside this try, so
            // an exception while reading the license skips them as well: the dialog keeps its
            // designer texts and an error message is reported instead.
            try
            {
                labelLicenseCompany.Text = CloudAdminCommon.Access.ConfigDataAccessor.License.Company;
                if (CloudAdminCommon.Access.ConfigDataAccessor.License.EvalLicense)
                {
                    // Evaluation licenses show a fixed resource text instead of the comment stored
                    // in the license.
                    labelLicenseComment.Text = Properties.Resources.InfoAbout_Eval_Comment;
                }
                else
                {
                    // Each ampersand is doubled so the label shows it literally rather than
                    // treating it as a mnemonic prefix that underlines the next character.
                    labelLicenseComment.Text = CloudAdminCommon.Access.ConfigDataAccessor.License.Comment.Replace("&", "&&");
                }
                if (CloudAdminCommon.Access.ConfigDataAccessor.License.IsTimeBombed)
                {
                    // Read last expiration info from license text
                    try
                    {
                        // Install and last logon dates come from the raw license text; if this
                        // parse or anything below it fails, the inner catch ignores the error and
                        // the expiration label keeps its designer text.
                        CommonHelper.License.TimeBomb timebombLicense = CommonHelper.License.LicenseHandler.GetTimeBombInfoFromLicense(CloudAdminCommon.Access.ConfigDataAccessor.LicenseText);
                        // DateTime.MaxValue serves as "no fixed end date", and int.MaxValue plays
                        // the same role for ExpireDays below; if both are set, the days-left text
                        // overwrites the date text.
                        if (CloudAdminCommon.Access.ConfigDataAccessor.License.ExpireDate != System.DateTime.MaxValue)
                        {
                            System.Globalization.CultureInfo curCulture = System.Threading.Thread.CurrentThread.CurrentCulture;
                            // The thread culture is switched to the UI culture for the duration of
                            // formatting, so the long date is written in the interface language,
                            // and is then set back.
                            System.Threading.Thread.CurrentThread.CurrentCulture = System.Threading.Thread.CurrentThread.CurrentUICulture;
                            labelLicenseExpiration.Text = string.Format(Properties.Resources.InfoAbout_LicenseExpireDate, CloudAdminCommon.Access.ConfigDataAccessor.License.ExpireDate.ToLongDateString());
                            System.Threading.Thread.CurrentThread.CurrentCulture = curCulture;
                        }
                        if (CloudAdminCommon.Access.ConfigDataAccessor.License.ExpireDays != int.MaxValue)
                        {
                            // Days left are the allowed days minus the whole days between install
                            // and last logon: with ExpireDays 30, install on day 0 and last logon
                            // on day 12, the label shows 18.
                            int EvalDays = (CloudAdminCommon.Access.ConfigDataAccessor.License.ExpireDays - ((TimeSpan)(timebombLicense.LastLogonDate.Subtract(timebombLicense.InstallDate))).Days);
                            labelLicenseExpiration.Text = string.Format(Properties.Resources.InfoAbout_LicenseDaysLeft, EvalDays);

                        }
                    }
                    catch (Exception)
                    {
                    }
                }
                else
                {
                    labelLicenseExpiration.Text = Properties.Resources.InfoAbout_NoExpiration;
                }

                DateTime maintenanceEnd = DateTime.MaxValue;
                maintenanceEnd = CloudAdminCommon.Access.ConfigDataAccessor.License.MaintenanceEnd;

                // A subscription end date is shown only for licenses that are neither rental nor
                // evaluation and that carry a real maintenance end date; every other case gets the
                // "no subscription" text.
                if (CloudAdminCommon.Access.ConfigDataAccessor.License.ProdLicType != CommonHelper.License.ProductType.Rent &&
                    !CloudAdminCommon.Access.ConfigDataAccessor.License.EvalLicense && maintenanceEnd != DateTime.MaxValue)
                {
                    System.Globalization.CultureInfo culture = System.Threading.Thread.CurrentThread.CurrentCulture;
                    // Same temporary culture switch as for the expiration date, so the maintenance
                    // end is formatted in the UI language.
                    System.Threading.Thread.CurrentThread.CurrentCulture = System.Threading.Thread.CurrentThread.CurrentUICulture;
                    labelInfoLineSubscription.Text = string.Format(Properties.Resources.InfoAbout_SubscriptionInfo, maintenanceEnd.ToLongDateString());
                    System.Threading.Thread.CurrentThread.CurrentCulture = culture;
                }
                else
                {
                    labelInfoLineSubscription.Text = Properties.Resources.InfoAbout_NoSubscriptionInfo;
                }


                LocalizeControls();
                // Import is allowed only for administrators, and only when the license is not
                // taken from the registry.
                buttonImportLicense.Enabled = CloudAdminCommon.Access.DataAccessor.SecurityIsAdministrator() && !CloudAdminCommon.Access.ConfigDataAccessor.ReadLicenseFromRegistry;

                // Beta builds always disable import, overriding the result of the check above.
                if (CloudAdminCommon.Access.ConfigDataAccessor.BetaBuild)
                {
                    buttonImportLicense.Enabled = false;
                }
            }
            catch (Exception ex)
            {
                CloudAdminAPI.Access.MessagesAccessor.Messages.AddMessage(this, CloudAdminAPI.Access.MessageTypes.Error, Properties.Resources.InfoAbout_ErrorReadingLicense, ex);
            }
        }

        /// <summary>
        /// Localizes the controls.
        /// </summary>
        private void LocalizeControls()
        {
            // General
            this.Text = Properties.Resources.InfoAbout_Title + CloudAdminCommon.Access.ProgramName.Fullname;
            labelProductName.Text = CloudAdminCommon.Access.ProgramName.Fullname;
            
            // The assembly version is shown in full, with all four parts, for example 2.1.0.5.
            labelVersionNumber.Text = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString();
            // Two fixed version strings are displayed as "Dev" instead of the number.
            if (labelVersionNumber.Text == "999.999.999.999" || labelVersionNumber.Text == "888.888.888.888") { labelVersionNumber.Text = "Dev"; }
            
            labelCopyright.Text = string.Format(Properties.Resources.ProductCopyright, Properties.Resources.ProductVendor);
            // Mnemonics are turned off so that an ampersand in the vendor text is displayed as
            // written.
            labelCopyright.UseMnemonic = false;

            linkLabelReadEULA.Text = Properties.Resources.InfoAbout_ReadEULA_LinkLabel;
            labelLicensedTo.Text = Properties.Resources.InfoAbout_LicensedTo;
            labelLicensedTo.UseMnemonic = false;
            buttonImportLicense.Text = Properties.Resources.InfoAbout_ImportLicense;
            linkLabelInternetAddress.Text = Properties.Resources.ProductVendorUrl;
            openFileDialog.Filter = Properties.Resources.InfoAbout_ImportLicense_FileFilter;
            buttonClose.Text = CloudAdminResources.Resources.ButtonClose;

            // The three info lines inside the license group box get fixed resource texts.
            labelInfoLine1.Text = Properties.Resources.InfoAbout_VNCLicInfo;
            labelInfoLine2.Text = Properties.Resources.InfoAbout_PuttyInfo;
            labelInfoLine3.Text = Properties.Resources.InfoAbout_Splicer;

        }

        private void linkLabelReadEULA_LinkClicked(object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
        {
            // The EULA dialog is owned by this dialog and shown modally on top of it.
            DialogEULA dlg = new DialogEULA();
            dlg.Owner = this;
            dlg.ShowDialog();
        }

        /// <summary>
        /// The shell opens whatever LocalizeControls put into the label text, the vendor address
        /// from resources; ErrorDialog is false and any exception is ignored, so a failed launch
        /// has no visible effect.
        /// </summary>
        private void linkLabelInternetAddress_LinkClicked(object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
        {
            try
            {
                System.Diagnostics.Process process = new System.Diagnostics.Process();
                process.StartInfo.ErrorDialog = false;
                process.StartInfo.FileName = linkLabelInternetAddress.Text;
                process.StartInfo.UseShellExecute = true;
                process.StartInfo.Verb = "OPEN";
                process.StartInfo.WindowStyle = System.Diagnostics.ProcessWindowStyle.Normal;
                process.Start();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Opens a fixed web address through the shell; start errors are ignored, and the Process
        /// object is closed afterwards in the finally block.
        /// </summary>
        private void linkLabelVNC_LinkClicked(object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
        {
            System.Diagnostics.Process process = null;
            try
            {
                string url = "http://www.s-code.com/products/viewerx/";

                process = new System.Diagnostics.Process();

                process.StartInfo.ErrorDialog = false;
                process.StartInfo.FileName = url;
                process.StartInfo.UseShellExecute = true;
                process.StartInfo.CreateNoWindow = true;
                process.Start();
            }
            catch (Exception)
            {
            }
            finally
            {
                process.Close();
            }
         }

        private void ImportLicense()
        {
            // The conditions are evaluated left to right, so the import is attempted only after
            // the user confirmed the file dialog with a non-empty file name.
            if (openFileDialog.ShowDialog() == System.Windows.Forms.DialogResult.OK &&
                !openFileDialog.FileName.Equals(String.Empty) &&
                CloudAdminCommon.Helper.LicenseHelper.ImportNewLicenseFromFile(openFileDialog.FileName, true))
            {
                // info msg
                TaskDialog.Show(this, new TaskDialogInfo("JALVOTRO-RemoteDesktop 2015", eTaskDialogIcon.Information2, Properties.Resources.RestartApp_Title, Properties.Resources.RestartApp_Info, eTaskDialogButton.Ok));

                // restart app
                CloudAdminAPI.Access.DesktopAccessor.DesktopInterface.RestartApp();
            }
        }

        private void buttonImportLicense_Click(object sender, EventArgs e)
        {
            // All import logic lives in ImportLicense; the click handler only forwards to it.
            ImportLicense();
        }
     }
}
