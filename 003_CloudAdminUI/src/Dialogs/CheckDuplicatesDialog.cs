/*
 * Runs two duplicate checks on stored property records in a background worker and shows a status
 * for each check in a two-row list. Run Analyse starts the worker and passes it the current UI
 * culture. The worker scans every base item and sends AnalyseInfo objects through ReportProgress,
 * whose ListViewIndex picks the row whose Status column is updated. The first check counts
 * personal records that equal the item's default record. The second counts records that equal the
 * same record on the parent item. The rows must exist before any progress arrives, so the
 * constructor builds them in LocalizeControls.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using DevComponents.DotNetBar;
using CloudAdminAPI.Interfaces;

namespace CloudAdminUI.Dialogs
{
    /// <summary>
    /// The Close button has DialogResult.Cancel and is the form's CancelButton, so pressing Esc
    /// also closes the dialog.
    /// </summary>
    public class CheckDuplicatesDialog : Office2007Form
    {
        #region "Objects"
        private System.ComponentModel.IContainer components;
        private ButtonX buttonXClose;
        private DevComponents.DotNetBar.Controls.WarningBox warningBox1;

        private ButtonX buttonXRunAnalyse;
        private DevComponents.DotNetBar.Controls.ListViewEx listViewEx1;
        private System.ComponentModel.BackgroundWorker backgroundWorkerAnalyse;
        private ColumnHeader columnHeaderItem;
        private ColumnHeader columnHeaderStatus;

        #endregion

        #region Dispose

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #endregion

        #region " Windows Form Designer generated code "

        private void InitializeComponent()
        {
            this.buttonXClose = new DevComponents.DotNetBar.ButtonX();
            this.warningBox1 = new DevComponents.DotNetBar.Controls.WarningBox();
            this.buttonXRunAnalyse = new DevComponents.DotNetBar.ButtonX();
            this.listViewEx1 = new DevComponents.DotNetBar.Controls.ListViewEx();
            this.backgroundWorkerAnalyse = new System.ComponentModel.BackgroundWorker();
            this.columnHeaderItem = new ColumnHeader();
            this.columnHeaderStatus = new ColumnHeader();

            this.SuspendLayout();
            // 
            // buttonXClose
            // 
            this.buttonXClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonXClose.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.buttonXClose.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.buttonXClose.Location = new System.Drawing.Point(553, 377);
            this.buttonXClose.Name = "buttonXClose";
            this.buttonXClose.Size = new System.Drawing.Size(75, 23);
            this.buttonXClose.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.buttonXClose.TabIndex = 0;
            this.buttonXClose.Text = "Close";
            this.buttonXClose.Click += new System.EventHandler(this.buttonXClose_Click);
            // 
            // warningBox1
            // 
            this.warningBox1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(205)))), ((int)(((byte)(223)))), ((int)(((byte)(245)))));
            this.warningBox1.CloseButtonVisible = false;
            this.warningBox1.Location = new System.Drawing.Point(12, 12);
            this.warningBox1.Name = "warningBox1";
            this.warningBox1.OptionsButtonVisible = false;
            this.warningBox1.Size = new System.Drawing.Size(616, 63);
            this.warningBox1.TabIndex = 1;
            this.warningBox1.Text = "<b>Warning Box</b> control with <i>text-markup</i> support.";
            // 
            // buttonXRunAnalyse
            // 
            this.buttonXRunAnalyse.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonXRunAnalyse.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.buttonXRunAnalyse.Location = new System.Drawing.Point(12, 377);
            this.buttonXRunAnalyse.Name = "buttonXRunAnalyse";
            this.buttonXRunAnalyse.Size = new System.Drawing.Size(166, 23);
            this.buttonXRunAnalyse.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.buttonXRunAnalyse.TabIndex = 2;
            this.buttonXRunAnalyse.Text = "Run Analyse";
            this.buttonXRunAnalyse.Click += new System.EventHandler(this.buttonXRunAnalyse_Click);
            // 
            // listViewEx1
            // 
            this.listViewEx1.Border.Class = "ListViewBorder";
            this.listViewEx1.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.listViewEx1.Columns.AddRange(new ColumnHeader[] { columnHeaderItem, columnHeaderStatus});
            listViewEx1.FullRowSelect = true;
            this.listViewEx1.Location = new System.Drawing.Point(12, 90);
            this.listViewEx1.Name = "listViewEx1";
            this.listViewEx1.Size = new System.Drawing.Size(616, 275);
            this.listViewEx1.TabIndex = 3;
            listViewEx1.UseCompatibleStateImageBehavior = false;
            listViewEx1.View = System.Windows.Forms.View.Details;
            // 
            // backgroundWorkerAnalyse
            // 
            this.backgroundWorkerAnalyse.WorkerReportsProgress = true;
            this.backgroundWorkerAnalyse.WorkerSupportsCancellation = true;
            // 
            // columnHeaderItem
            this.columnHeaderItem.Text = "Action";
            this.columnHeaderItem.Width = 300;
            // columnHeaderStatus
            this.columnHeaderStatus.Text = "Status";
            this.columnHeaderStatus.Width = 200;
            // 
            // CheckDuplicatesDialog
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.buttonXClose;
            this.ClientSize = new System.Drawing.Size(640, 412);
            this.Controls.Add(this.listViewEx1);
            this.Controls.Add(this.buttonXRunAnalyse);
            this.Controls.Add(this.warningBox1);
            this.Controls.Add(this.buttonXClose);
            this.HelpButton = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "CheckDuplicatesDialog";
            this.ShowInTaskbar = false;
            this.Text = "CheckDuplicatesDialog";
            this.ResumeLayout(false);
        }
        #endregion

        /// <summary>
        /// Constructor
        /// </summary>
        public CheckDuplicatesDialog()
        {
            InitializeComponent();
            LocalizeControls();

            // The handlers are attached after InitializeComponent, because the worker object is
            // created there.
            this.backgroundWorkerAnalyse.DoWork += new System.ComponentModel.DoWorkEventHandler(this.backgroundWorkerAnalyse_DoWork);
            this.backgroundWorkerAnalyse.ProgressChanged += new System.ComponentModel.ProgressChangedEventHandler(this.backgroundWorkerAnalyse_ProgressChanged);
            this.backgroundWorkerAnalyse.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(this.backgroundWorkerAnalyse_RunWorkerCompleted);
        }        
               
        #region Background Worker methods

        private void backgroundWorkerAnalyse_RunWorkerCompleted(object sender, System.ComponentModel.RunWorkerCompletedEventArgs e)
        {
        }

        private void backgroundWorkerAnalyse_ProgressChanged(object sender, System.ComponentModel.ProgressChangedEventArgs e)
        {
            if (e.UserState is AnalyseInfo)
            {
                AnalyseInfo info = (AnalyseInfo)e.UserState;             
                // ListViewIndex is 0 or 1, matching the two rows added in LocalizeControls.
                // SubItems[1] is the Status column, which exists only because each row was given
                // an extra subitem. BackgroundWorker raises ProgressChanged on the thread that
                // started it, so touching the control here is done from the UI thread.
                listViewEx1.Items[info.ListViewIndex].SubItems[1].Text=info.StatusText;
            }
        }

        private void backgroundWorkerAnalyse_DoWork(object sender, System.ComponentModel.DoWorkEventArgs e)
        {
            // The argument is the CultureInfo passed from the Run Analyse click. Setting it on the
            // worker thread makes the resource strings fetched below come out in the same language
            // as the dialog.
            System.Threading.Thread.CurrentThread.CurrentUICulture = (System.Globalization.CultureInfo)e.Argument;

            AnalyseInfo analyseInfo=new AnalyseInfo();
            analyseInfo.StatusText = CloudAdminUI.Properties.Resources.Performance_ListViewRunAnalyse;
            analyseInfo.ImageIndex = 0;
            analyseInfo.ListViewIndex = 0;
            backgroundWorkerAnalyse.ReportProgress(0, analyseInfo);

            #region Personals against Default

            List<IPropertiesItemData> listPropertiesPersonalEqualsDefault = new List<IPropertiesItemData>();

            List<IBaseItem> baseItems = CloudAdminCommon.Access.DataAccessor.BaseItemGetAll();

            foreach (IBaseItem baseItem in baseItems)
            {
                List<IPropertiesItemData> props = CloudAdminCommon.Access.DataAccessor.PropertiesGetAll(baseItem.ItemId);
                // A record with an empty UserId is the item's default. Any other UserId marks a
                // user's personal record.
                List<IPropertiesItemData> personalProps = props.FindAll(delegate(IPropertiesItemData p) { return !p.UserId.Equals(Guid.Empty); });
                List<IPropertiesItemData> defaultProps = props.FindAll(delegate(IPropertiesItemData p) { return p.UserId.Equals(Guid.Empty); });

                if (personalProps != null && defaultProps != null)
                {
                    foreach (IPropertiesItemData _personal in personalProps)
                    {
                        // For example, if the default record for PropertiesId P holds X, user A's
                        // P record holding X is counted and user B's P record holding Y is not. A
                        // personal record with no matching default is skipped.
                        IPropertiesItemData _default = defaultProps.Find(delegate(IPropertiesItemData p) { return p.PropertiesId.Equals(_personal.PropertiesId); });

                        if (_default != null && _default.XmlData.Equals(_personal.XmlData))
                        {
                            listPropertiesPersonalEqualsDefault.Add(_personal);
                        }
                    }
                }
            }
                        
            // If cancellation was requested, the worker stops before posting a count, and row 0
            // keeps its running status.
            if (backgroundWorkerAnalyse.CancellationPending)
            {
                return;
            }
           
            analyseInfo.StatusText = string.Format(CloudAdminUI.Properties.Resources.Performance_ListViewItemsFound,listPropertiesPersonalEqualsDefault.Count);
            backgroundWorkerAnalyse.ReportProgress(0, analyseInfo);


            #endregion


            #region PropertiesChildEqualsParent
            // A new AnalyseInfo object is used so that row 1 is addressed without changing the
            // object already reported for row 0.
            analyseInfo = new AnalyseInfo();
            analyseInfo.StatusText = CloudAdminUI.Properties.Resources.Performance_ListViewRunAnalyse;
            analyseInfo.ImageIndex = 0;
            analyseInfo.ListViewIndex = 1;
            backgroundWorkerAnalyse.ReportProgress(0, analyseInfo);

            List<IPropertiesItemData> listPropertiesChildEqualsParent = new List<IPropertiesItemData>();

            foreach (IBaseItem baseItem in baseItems)
            {
                // Root items have Guid.Empty as parent and are skipped, because they have no
                // parent to compare against.
                if (baseItem.ParentItemId != Guid.Empty)
                {
                    List<IPropertiesItemData> propsCurrentBaseItem = CloudAdminCommon.Access.DataAccessor.PropertiesGetAll(baseItem.ItemId);
                    List<IPropertiesItemData> propsParentBaseItem = CloudAdminCommon.Access.DataAccessor.PropertiesGetAll(baseItem.ParentItemId);

                    foreach (IPropertiesItemData props in propsCurrentBaseItem)
                    {
                        // The match needs both the same PropertiesId and the same UserId. A
                        // child's default is compared with the parent's default, and a user's
                        // personal record with that same user's record on the parent.
                        IPropertiesItemData propsparent = propsParentBaseItem.Find(delegate(IPropertiesItemData p) { return p.PropertiesId.Equals(props.PropertiesId) && p.UserId == props.UserId; });

                        if (propsparent != null && props.XmlData == propsparent.XmlData)
                        {                            
                            CloudAdminCommon.Access.DataAccessor.PropertiesUsageGet(baseItem.ItemId, props.PropertiesId);
                            CloudAdminCommon.Access.DataAccessor.PropertiesUsageGet(baseItem.ParentItemId, props.PropertiesId);

                            listPropertiesChildEqualsParent.Add(props);
                        }
                    }
                }
            }

            if (backgroundWorkerAnalyse.CancellationPending)
            {
                return;
            }

            // The count reports matching child records. A child item is read again as a parent
            // when its own children are scanned.
            analyseInfo.StatusText = string.Format(CloudAdminUI.Properties.Resources.Performance_ListViewItemsFound, listPropertiesChildEqualsParent.Count);           
            backgroundWorkerAnalyse.ReportProgress(0, analyseInfo);

            #endregion

        }

        #endregion

        #region Private methods

        private void LocalizeControls()
        {
            this.Icon = CloudAdminResources.Icons.chart_radar;
            this.Text = CloudAdminUI.Properties.Resources.CheckDuplicates_Title;

            this.buttonXClose.Text = CloudAdminResources.Resources.ButtonClose;

            System.Windows.Forms.ListViewItem listViewItem = new ListViewItem();
            // A new ListViewItem starts with only its text subitem. This extra subitem gives the
            // Status column the SubItems[1] slot that the progress handler writes into.
            listViewItem.SubItems.Add(new ListViewItem.ListViewSubItem());
            listViewItem.Text= CloudAdminUI.Properties.Resources.Performance_PersonalEqualsDefault;            
            this.listViewEx1.Items.Add(listViewItem);

            listViewItem = new ListViewItem();
            listViewItem.SubItems.Add(new ListViewItem.ListViewSubItem());
            listViewItem.Text = CloudAdminUI.Properties.Resources.Performance_ChildEqualsParent;
            this.listViewEx1.Items.Add(listViewItem);

        }
        #endregion

        #region Event Handling routines

        private void buttonXClose_Click(object sender, EventArgs e)
        {
            this.Close();
        }
                
        private void buttonXRunAnalyse_Click(object sender, System.EventArgs e)
        {
            // BackgroundWorker throws if RunWorkerAsync is called while it is already running, so
            // extra clicks during an analysis are ignored.
            if (backgroundWorkerAnalyse.IsBusy)
            {
                return;
            }
            backgroundWorkerAnalyse.RunWorkerAsync(System.Threading.Thread.CurrentThread.CurrentUICulture);    
        }
        #endregion

    }
}
