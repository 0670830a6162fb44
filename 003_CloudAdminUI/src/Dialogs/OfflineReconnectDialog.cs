/*
 * Lets the user try to reconnect to the database right away, or pick an interval for automatic
 * retries, while the application is offline. The constructor builds the controls and then fills in
 * the texts and the interval list. "Try now" calls DataAccessor.TryReconnectFromOffline. If that
 * succeeds, the desktop leaves offline mode and the dialog closes with OK; if it fails, a warning
 * is shown and the dialog stays open. Close returns Yes when automatic retry is checked and Cancel
 * otherwise. On Yes, the caller is expected to read ReconnectInterval.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using DevComponents.DotNetBar;
using CloudAdminResources;
using CommonHelper;
using CommonUIHelper.KeyValue;
using CloudAdminCommon.Access;
using CommonHelper.Helper;
using CloudAdminCommon.Helper;
using CloudAdminAPI.Access;

namespace CloudAdminUI.Dialogs
{
    /// <summary>
    /// Dialog zum verwalten des Offlinemodusses
    /// </summary>
    public partial class OfflineReconnectDialog : Office2007Form
    {
        /// <summary>
        /// Konstruktor
        /// </summary>
        public OfflineReconnectDialog()
        {
            InitializeComponent();
            // Must run after InitializeComponent, because it overwrites the designer texts and
            // fills a combo box that has to exist by then.
            this.LocalizeControls();
        }

        /// <summary>
        /// Uebersetzung
        /// </summary>
        private void LocalizeControls()
        {
            this.Icon = Icons.data_refresh;
            this.Text = Properties.Resources.OfflineReconnect_Title;
            buttonXClose.Text = Resources.ButtonClose;

            this.labelXHowReconnecting.Text = Properties.Resources.OfflineReconnect_Info;
            checkBoxAutomaticRetry.Text = Properties.Resources.OfflineReconnect_AutomaticRetry;
            labelManuallyRetry.Text = Properties.Resources.OfflineReconnect_ManuallyRetry;
            buttonXTryNow.Text = Properties.Resources.OfflineReconnect_TryNow;

            //init ComboBox
            comboBoxExInterval.Items.Clear();
            // Each key is a number of minutes, and the displayed text is the resource format
            // filled with that same number.
            comboBoxExInterval.Items.Add(new KeyValueIntString(1, String.Format(Properties.Resources.OfflineReconnect_Time, 1)));
            comboBoxExInterval.Items.Add(new KeyValueIntString(5, String.Format(Properties.Resources.OfflineReconnect_Time, 5)));
            comboBoxExInterval.Items.Add(new KeyValueIntString(15, String.Format(Properties.Resources.OfflineReconnect_Time, 15)));
            comboBoxExInterval.Items.Add(new KeyValueIntString(30, String.Format(Properties.Resources.OfflineReconnect_Time, 30)));
            comboBoxExInterval.Items.Add(new KeyValueIntString(60, String.Format(Properties.Resources.OfflineReconnect_Time, 60)));

            // Index 2 selects 15 minutes as the default, so ReconnectInterval always finds a
            // selected item; the DropDownList style prevents free text.
            comboBoxExInterval.SelectedIndex = 2;
        }

        /// <summary>
        /// Ermittelt den eingestellten Reoconnect-Intervall in ms
        /// </summary>
        public int ReconnectInterval
        {
            get
            {
                // Converts minutes to milliseconds, e.g. 15 gives 15*60*1000 = 900000. The largest
                // entry, 60, gives 3600000, which fits in an int.
                int min = ((KeyValueIntString)comboBoxExInterval.SelectedItem).Key;
                return Convert.ToInt32((min * 60 * 1000));
            }
        }

        /// <summary>
        /// Prüft die Verbindung zu DB
        /// </summary>
        /// <param name="sender">Event</param>
        /// <param name="e">Event</param>
        private void buttonXTryNow_Click(object sender, EventArgs e)
        {
            if (DataAccessor.TryReconnectFromOffline())
            {
                TaskDialog.Show(new TaskDialogInfo(this.Text, eTaskDialogIcon.Announcements, Properties.Resources.OfflineReconnect_DatabaseAvailable_Header, Properties.Resources.OfflineReconnect_DatabaseAvailable_Info, eTaskDialogButton.Ok));

                // The desktop switches out of offline mode before the dialog closes, so an OK
                // result means the application is already online.
                DesktopAccessor.DesktopInterface.SwitchOfflineMode(false);
                this.DialogResult = DialogResult.OK;
                this.Close();
            }
            else
            {
                // The dialog stays open on failure, so the user can try again or close it.
                TaskDialog.Show(new TaskDialogInfo(this.Text, eTaskDialogIcon.DatabaseWarning, Properties.Resources.OfflineReconnect_DatabaseNotAvailable_Header, Properties.Resources.OfflineReconnect_DatabaseNotAvailable_Info, eTaskDialogButton.Ok));
            }
        }

        /// <summary>
        /// Schliesst den Dialog
        /// </summary>
        /// <param name="sender">Event</param>
        /// <param name="e">Event</param>
        private void buttonXClose_Click(object sender, EventArgs e)
        {
            // Yes is how the caller learns to start automatic retries with ReconnectInterval;
            // plain closing reports Cancel.
            if (checkBoxAutomaticRetry.Checked == true)
            {
                this.DialogResult = DialogResult.Yes;
            }
            else
            {
                this.DialogResult = DialogResult.Cancel;
            }
            this.Close();
        }
    }
}
