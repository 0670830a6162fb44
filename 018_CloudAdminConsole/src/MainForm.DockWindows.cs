/*
 * Manages the main form's tool dock windows (error log, change log, security log, logbook,
 * components check, find, navigation, messages, quick connect, history and overview), all hosted
 * by sandDockManager1. Each CreateDockWin method builds its window on the first call and only
 * activates it on later calls. It then creates the content control once, adds it, and runs
 * DockControl_DockSituationChanged so a floating form gets the right icon; later calls refresh the
 * existing control instead. The same handler also adjusts floating forms and turns floating off
 * when the DeactivateDocking setting is on and a window docks. Connection-document callbacks swap
 * tree node images, the selection properties wrap advTree1, node moves write the new index back
 * through DataAccessor, and the last method checks whether the foreground window belongs to this
 * process or to a hosted client.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using CloudAdminAPI;
using CloudAdminAPI.Access;
using CloudAdminAPI.BaseIds;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon;
using CloudAdminCommon.Access;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Helper;
using CloudAdminCommon.Interfaces;

using CloudAdminUI;
using CloudAdminUI.Dialogs;
using CloudAdminUI.DockControls;
using DevComponents.AdvTree;
using DevComponents.DotNetBar;
using System.Diagnostics;
using TD.SandDock;

using System.Security.Principal;

namespace CloudAdminConsole
{
    public partial class MainForm : Form, IConnectionPanel, IDesktop
    {
        /// <summary>
        /// Occurs when an connection-document has been closed
        /// </summary>
        /// <param name="connDoc">The closed connection-document</param>
        private void DocumentClosing(IConnectionDocument connDoc)
        {
            // Root items carry Guid.Empty as their id and never get a connected image, so
            // restoring one is skipped.
            // if not root item
            if (!Guid.Empty.Equals(connDoc.ConnectionParameter.BaseItem.ItemId))

                if (ConnectionManagerAccessor.ConnectionManager.GetOpenedConnections(connDoc.ConnectionParameter.BaseItem.ItemId).Count == 1)
                {
                    // A count of exactly 1 is taken to mean this document is the item's last open
                    // connection. With two documents open on the same item the count is 2, and the
                    // connected image stays for the one still open.
                    ChangeNodeImage(connDoc.ConnectionParameter.BaseItem.ItemId, Guid.Empty);    // Restore image
                    // An item can also appear as favourites entries with ids of their own, so each
                    // favourite copy found for the item is reset as well. An empty list simply
                    // skips the loop.
                    List<IBaseItem> cis = DataAccessor.SearchFavoritesItem(connDoc.ConnectionParameter.BaseItem.ItemId);  // Search connection in favorites
                    foreach (IBaseItem ci in cis)
                    {
                        ChangeNodeImage(ci.ItemId, Guid.Empty);  // Restore connected imgage in tree view
                    }
                }
        }
        /// <summary>
        /// Occurs when an connection of an connection-document was successful
        /// </summary>
        /// <param name="connDoc">The connection-document</param>
        private void OnConnected(IConnectionDocument connDoc)
        {
            // if not root item and Do not show connected icon is not checked
            // The root item (Guid.Empty) and the user setting to hide the connected icon both
            // suppress the tree marker. Going full screen below is decided separately from both.
            if (!Guid.Empty.Equals(connDoc.ConnectionParameter.BaseItem.ItemId) &&
                !ConfigDataAccessor.ConnectionSettings.DoNotShowConnectedIconInTreeView)
            {
                // Runs on every successful connect, even when another document for the same item
                // already set this image, so setting it again is harmless.
                ChangeNodeImage(connDoc.ConnectionParameter.BaseItem.ItemId, ImageIds.Connection_Connected);
                // Favourite copies of the connection are marked the same way, so both places in
                // the tree show the connected state.
                List<IBaseItem> cis = DataAccessor.SearchFavoritesItem(connDoc.ConnectionParameter.BaseItem.ItemId); // Search connection in favorites
                foreach (IBaseItem ci in cis)
                {
                    ChangeNodeImage(ci.ItemId, ImageIds.Connection_Connected);  // Set connected imgage in tree view
                }
            }

            // Switching to full screen needs a client control, so a document without one stays
            // where it is even when its ConnPlace is FullScreen.
            if (connDoc.ClientControl != null)
                if (connDoc.ConnectionParameter.ConnPlace == ConnectionPlace.FullScreen)
                {
                    connDoc.ClientControl.FullScreen();
                }
        }
        /// <summary>
        /// Gives a dock window every docking option: floating, all four edges and tabbing. It also
        /// hides the options button and sets PersistState so SandDock includes the window in its
        /// saved layout. Every dock window below passes false as the second argument.
        /// </summary>
        private static void AllowAllDocking(DockControl dockControl, bool connectionTab)
        {
            // Floating starts enabled here. DockControl_DockSituationChanged may later switch it
            // off when DeactivateDocking is set and the window is docked.
            dockControl.DockingRules.AllowFloat = true;
            dockControl.DockingRules.AllowDockBottom = true;
            dockControl.DockingRules.AllowDockLeft = true;
            dockControl.DockingRules.AllowDockRight = true;
            dockControl.DockingRules.AllowDockTop = true;
            dockControl.DockingRules.AllowTab = true;
            dockControl.ShowOptions = false;
            dockControl.PersistState = true;
        }

        /// <summary>
        /// Set dockControl for errorlog
        /// </summary>
        private void CreateDockWinErrorLog()
        {
            // The window is built only once. On later calls the existing instance is brought
            // forward with Activate rather than recreated, so its layout position is kept.
            if (dockWinErrorLog == null)
            {
                dockWinErrorLog = new ExtendedDockWIndow();
                AllowAllDocking(dockWinErrorLog, false);
                dockWinErrorLog.FloatingSize = new Size(550, 400);
                // Assigning Manager attaches the window to sandDockManager1. The fixed Guid
                // identifies it in the layout string, which IsWindowInLayout searches.
                dockWinErrorLog.Manager = sandDockManager1;
                dockWinErrorLog.Size = new Size(515, 318);
                dockWinErrorLog.Guid = GUID_ERRORLOG_WINDOW;
                dockWinErrorLog.TabImage = CloudAdminResources.Images.scroll_error16;
                dockWinErrorLog.Text = Properties.Resources.ErrorLogDialog_Title;
            }
            else
            {
                dockWinErrorLog.Activate();
            }

            // The content control is created separately from the window. The handler call must
            // come after Controls.Add because it reads Controls[0] to find the floating icon.
            // Passing null event arguments is fine because the handler only uses the sender.
            if (m_ErrorLogControl == null)
            {
                m_ErrorLogControl = new ErrorLogControl();
                m_ErrorLogControl.Dock = DockStyle.Fill;
                m_ErrorLogControl.FloatWindowIcon = CloudAdminResources.Icons.scroll_error;
                dockWinErrorLog.Controls.Add(m_ErrorLogControl);
                DockControl_DockSituationChanged(dockWinErrorLog, null);
            }
            else
            {
                // When the log window is reopened, the existing control reloads its entries
                // instead of being rebuilt.
                m_ErrorLogControl.RefreshData();
            }
        }

        /// <summary>
        /// Set dockControl for changelog
        /// </summary>
        private void CreateDockWinChangeLog()
        {
            // Same lazy pattern as the error log, but with a flat border and no explicit floating
            // size.
            if (dockWinChangeLog == null)
            {
                dockWinChangeLog = new ExtendedDockWIndow();
                AllowAllDocking(dockWinChangeLog, false);
                dockWinChangeLog.Manager = sandDockManager1;
                dockWinChangeLog.BorderStyle = TD.SandDock.Rendering.BorderStyle.Flat;
                dockWinChangeLog.Guid = GUID_CHANGELOG_WINDOW;
                dockWinChangeLog.TabImage = CloudAdminResources.Images.scroll_information16;
                dockWinChangeLog.Text = Properties.Resources.ChangeLogDialog_Title;
            }
            else
            {
                dockWinChangeLog.Activate();
            }

            // On a repeat call the change log control keeps its instance and only refreshes its
            // data.
            if (m_ChangeLogControl == null)
            {
                m_ChangeLogControl = new ChangeLogControl();
                m_ChangeLogControl.Dock = DockStyle.Fill;
                m_ChangeLogControl.FloatWindowIcon = CloudAdminResources.Icons.scroll_information;
                dockWinChangeLog.Controls.Add(m_ChangeLogControl);
                DockControl_DockSituationChanged(dockWinChangeLog, null);
            }
            else
            {
                m_ChangeLogControl.RefreshData();
            }
        }

        /// <summary>
        /// Set dockControl for securitylog
        /// </summary>
        private void CreateDockWinSecurityLog()
        {
            // Same lazy pattern for the security log window, identified in the layout by
            // GUID_SECURITYLOG_WINDOW.
            if (dockWinSecurityLog == null)
            {
                dockWinSecurityLog = new ExtendedDockWIndow();
                AllowAllDocking(dockWinSecurityLog, false);
                dockWinSecurityLog.Manager = sandDockManager1;
                dockWinSecurityLog.BorderStyle = TD.SandDock.Rendering.BorderStyle.Flat;
                dockWinSecurityLog.Guid = GUID_SECURITYLOG_WINDOW;
                dockWinSecurityLog.TabImage = CloudAdminResources.Images.document_lock16;
                dockWinSecurityLog.Text = Properties.Resources.SecurityLogDialog_Title;
            }
            else
            {
                dockWinSecurityLog.Activate();
            }

            // Created once and then refreshed on each later call, like the other log controls.
            if (m_SecurityLogControl == null)
            {
                m_SecurityLogControl = new SecurityLogControl();
                m_SecurityLogControl.Dock = DockStyle.Fill;
                m_SecurityLogControl.FloatWindowIcon = CloudAdminResources.Icons.document_lock;
                dockWinSecurityLog.Controls.Add(m_SecurityLogControl);
                DockControl_DockSituationChanged(dockWinSecurityLog, null);
            }
            else
            {
                m_SecurityLogControl.RefreshData();
            }
        }

        /// <summary>
        /// Set dockControl for logbook
        /// </summary>
        private void CreateDockWinLogbook()
        {
            // Unlike the other log windows, the logbook has no refresh branch. Instead, every call
            // passes the item currently selected in the tree.
            if (dockWinLogbook == null)
            {
                dockWinLogbook = new ExtendedDockWIndow();
                AllowAllDocking(dockWinLogbook, false);
                dockWinLogbook.Manager = sandDockManager1;
                dockWinLogbook.BorderStyle = TD.SandDock.Rendering.BorderStyle.Flat;
                dockWinLogbook.Guid = GUID_LOGBOOK_WINDOW;
                dockWinLogbook.TabImage = CloudAdminResources.Images.scroll2_edit16;
                dockWinLogbook.Text = Properties.Resources.DialogLogbook_Title;
            }
            else
            {
                dockWinLogbook.Activate();
            }

            if (m_ComputerLogControl == null)
            {
                m_ComputerLogControl = new ComputerLogControl();
                m_ComputerLogControl.Dock = DockStyle.Fill;
                m_ComputerLogControl.FloatWindowIcon = CloudAdminResources.Icons.scroll2_edit;
                dockWinLogbook.Controls.Add(m_ComputerLogControl);
                DockControl_DockSituationChanged(dockWinLogbook, null);
            }

            // The selected node's Tag holds the item's Guid. The logbook is updated only if that
            // item can still be loaded and the window is visible; otherwise it keeps showing its
            // previous item.
            if (advTree1.SelectedNode != null)
            {
                Guid itemId = (Guid)advTree1.SelectedNode.Tag;
                IBaseItem item = DataAccessor.BaseItemGet(itemId);
                if (item != null)
                {
                    if (m_ComputerLogControl != null && dockWinLogbook.Visible)
                    {
                        m_ComputerLogControl.SetCurrentItem(itemId, item.Text);
                    }
                }
            }
        }

        /// <summary>
        /// Set dockControl for components check
        /// </summary>
        private void CreateDockWinComponentsCheck()
        {
            // Same creation pattern for the components check window. It is the only one here that
            // takes keyboard focus after every call, whether it was created or reused.
            if (dockWinComponents == null)
            {
                dockWinComponents = new ExtendedDockWIndow();
                AllowAllDocking(dockWinComponents, false);
                dockWinComponents.Manager = sandDockManager1;
                dockWinComponents.Guid = GUID_COMPONENTS_WINDOW;
                dockWinComponents.TabImage = CloudAdminResources.Images.crystal_ball16;
                dockWinComponents.Text = Properties.Resources.DialogComponentsCheck_Title;
            }
            else
            {
                dockWinComponents.Activate();
            }

            if (m_ComponentCheckControl == null)
            {
                m_ComponentCheckControl = new ComponentsCheckControl();
                m_ComponentCheckControl.Dock = DockStyle.Fill;
                m_ComponentCheckControl.FloatWindowIcon = CloudAdminResources.Icons.crystal_ball;
                dockWinComponents.Controls.Add(m_ComponentCheckControl);
                DockControl_DockSituationChanged(dockWinComponents, null);
            }
            else
            {
                // On a repeat call the check results are rebuilt by RefreshData before the window
                // receives focus.
                m_ComponentCheckControl.RefreshData();
            }
            dockWinComponents.Focus();
        }

        /// <summary>
        /// Find window: built once, then activated on later calls. Its control has no refresh step.
        /// </summary>
        private void CreateDockWinFind()
        {
            if (dockWinFind == null)
            {
                dockWinFind = new ExtendedDockWIndow();
                AllowAllDocking(dockWinFind, false);
                dockWinFind.Manager = sandDockManager1;
                dockWinFind.BorderStyle = TD.SandDock.Rendering.BorderStyle.Flat;
                dockWinFind.Guid = GUID_FIND_WINDOW;
                dockWinFind.TabImage = CloudAdminResources.Images.find16;
                dockWinFind.Text = Properties.Resources.FindDialog_Title;
            }
            else
            {
                dockWinFind.Activate();
            }

            if (m_FindControl == null)
            {
                m_FindControl = new FindControl();
                // The find control is given the main tree so it searches the same nodes shown in
                // advTree1. It is wired only if the tree exists when the control is first created.
                if (advTree1 != null)
                {
                    m_FindControl.AdvTree = advTree1;
                }
                m_FindControl.Dock = DockStyle.Fill;
                m_FindControl.FloatWindowIcon = CloudAdminResources.Icons.find;
                dockWinFind.Controls.Add(m_FindControl);
                DockControl_DockSituationChanged(dockWinFind, null);
            }
        }
        /// <summary>
        /// Navigation window, created the same way. It also receives focus, but only on the call
        /// that creates it.
        /// </summary>
        private void CreateDockWinNavigation()
        {
            if (dockWinNavigation == null)
            {
                dockWinNavigation = new ExtendedDockWIndow();
                AllowAllDocking(dockWinNavigation, false);
                dockWinNavigation.Manager = sandDockManager1;
                dockWinNavigation.BorderStyle = TD.SandDock.Rendering.BorderStyle.Flat;
                dockWinNavigation.Guid = GUID_NAVIGATION_WINDOW;
                dockWinNavigation.TabImage = CloudAdminResources.Images.earth16;
                // remove "&"
                dockWinNavigation.Text = Properties.Resources.Command_Navigation.Replace("&", "");
                // An ampersand would show literally in the tab caption, so a caption like
                // "&Navigation" from the menu command resource is shown as "Navigation".
                dockWinNavigation.Focus();
            }
            else
            {
                dockWinNavigation.Activate();
            }

            // The navigation control gets the main tree reference once, at creation time, as the
            // find control does.
            if (m_NavigationControl == null)
            {
                m_NavigationControl = new NavigationControl();
                if (advTree1 != null)
                {
                    m_NavigationControl.AdvTree = advTree1;
                }
                m_NavigationControl.Dock = DockStyle.Fill;
                m_NavigationControl.FloatWindowIcon = CloudAdminResources.Icons.earth;
                dockWinNavigation.Controls.Add(m_NavigationControl);
                DockControl_DockSituationChanged(dockWinNavigation, null);
            }
            // The live-search visibility is applied from the layout settings on every call, so a
            // changed setting takes effect whenever the window is opened again.
            OnChangeHideLiveSearch(CloudAdminCommon.Access.ConfigDataAccessor.LayoutSettings.HideLiveSearch);
        }

        /// <summary>
        /// Set dockControl for Messages
        /// </summary>
        private void CreateDockWinMessages()
        {
            // Messages window, with the same create-or-activate pattern.
            if (dockWinMessages == null)
            {
                dockWinMessages = new ExtendedDockWIndow();
                AllowAllDocking(dockWinMessages, false);
                dockWinMessages.Manager = sandDockManager1;
                dockWinMessages.BorderStyle = TD.SandDock.Rendering.BorderStyle.Flat;
                dockWinMessages.Guid = GUID_MESSAGES_WINDOW;
                dockWinMessages.TabImage = CloudAdminResources.Images.document_warning16;
                dockWinMessages.Text = Properties.Resources.MessagesDialog_Title;
            }
            else
            {
                dockWinMessages.Activate();
            }

            if (m_MessagesControl == null)
            {
                m_MessagesControl = new MessagesControl();
                m_MessagesControl.Dock = DockStyle.Fill;
                m_MessagesControl.FloatWindowIcon = CloudAdminResources.Icons.document_warning;
                dockWinMessages.Controls.Add(m_MessagesControl);
                DockControl_DockSituationChanged(dockWinMessages, null);
            }
            else
            {
                // Reopening the messages window reloads its list instead of creating a new
                // control.
                m_MessagesControl.RefreshList();
            }
        }

        /// <summary>
        /// Quick connect window. Pressing Escape closes it while it floats; when docked, Escape has
        /// no such effect.
        /// </summary>
        private void CreateDockWinQuickConnect()
        {
            if (dockWinQuickConnect == null)
            {
                dockWinQuickConnect = new ExtendedDockWIndow();
                AllowAllDocking(dockWinQuickConnect, false);
                dockWinQuickConnect.Manager = sandDockManager1;
                // PersistState was already set by AllowAllDocking; it is set again here to the
                // same value.
                dockWinQuickConnect.PersistState = true;
                dockWinQuickConnect.BorderStyle = TD.SandDock.Rendering.BorderStyle.Flat;
                dockWinQuickConnect.Guid = GUID_QUICKCONNECT_WINDOW;
                dockWinQuickConnect.TabImage = CloudAdminResources.Images.magic_wand16;
                dockWinQuickConnect.Text = Properties.Resources.QuickConnectDialog_Title;
                dockWinQuickConnect.CloseOnEscapeWhenFloating = true;
            }
            else
            {
                dockWinQuickConnect.Activate();
            }

            if (m_QuickConnectControl == null)
            {
                m_QuickConnectControl = new QuickConnectControl();
                m_QuickConnectControl.Dock = DockStyle.Fill;
                m_QuickConnectControl.FloatWindowIcon = CloudAdminResources.Icons.magic_wand;
                // The control gets this form as its IConnectionPanel, so connections started from
                // quick connect are opened through MainForm.
                m_QuickConnectControl.ConnectionPanel = this;
                dockWinQuickConnect.Controls.Add(m_QuickConnectControl);
                // The floating size is set only when the control is first created, after it has
                // been added. A size the user changes later is not reset on reopen.
                dockWinQuickConnect.FloatingSize = new Size(340, 227);
                DockControl_DockSituationChanged(dockWinQuickConnect, null);
            }
            else
            {
                // On later calls the existing control reloads its stored credentials.
                m_QuickConnectControl.RefreshCreds();
            }
        }

        /// <summary>
        /// History window. Unlike most windows here, it sets an explicit name, location, size and
        /// floating size on creation.
        /// </summary>
        private void CreateDockWinHistory()
        {
            if (dockWinHistory == null)
            {
                dockWinHistory = new ExtendedDockWIndow();
                AllowAllDocking(dockWinHistory, false);
                dockWinHistory.FloatingSize = new Size(550, 400);
                dockWinHistory.PersistState = true;
                dockWinHistory.Location = new Point(2, 24);
                dockWinHistory.Name = "dockWinHistory76";
                dockWinHistory.Manager = sandDockManager1;
                dockWinHistory.Size = new Size(515, 318);
                dockWinHistory.BorderStyle = TD.SandDock.Rendering.BorderStyle.Flat;
                dockWinHistory.Guid = GUID_HISTORY_WINDOW;
                dockWinHistory.TabImage = CloudAdminResources.Images.history16;
                dockWinHistory.Text = Properties.Resources.HistoryDialog_Title;
            }
            else
            {
                dockWinHistory.Activate();
            }
            // The history control is built once and refreshed on each later call.
            if (m_HistoryControl == null)
            {
                m_HistoryControl = new HistoryControl();
                m_HistoryControl.Dock = DockStyle.Fill;
                m_HistoryControl.FloatWindowIcon = CloudAdminResources.Icons.history;
                dockWinHistory.Controls.Add(m_HistoryControl);
                DockControl_DockSituationChanged(dockWinHistory, null);
            }
            else
            {
                m_HistoryControl.RefreshData();
            }
        }

        /// <summary>
        /// Overview window, with the same pattern plus a fixed name and tab index.
        /// </summary>
        private void CreateDockWinOverview()
        {
            if (dockWinOverview == null)
            {
                dockWinOverview = new ExtendedDockWIndow();
                AllowAllDocking(dockWinOverview, false);
                dockWinOverview.FloatingSize = new Size(550, 400);
                dockWinOverview.PersistState = true;
                dockWinOverview.Location = new Point(2, 24);
                dockWinOverview.Name = "Overview";
                dockWinOverview.Manager = sandDockManager1;
                dockWinOverview.Size = new Size(515, 318);
                dockWinOverview.TabIndex = 0;
                dockWinOverview.Guid = GUID_OVERVIEW_WINDOW;
                dockWinOverview.TabImage = CloudAdminResources.Images.plasma_tv16;
                dockWinOverview.Text = Properties.Resources.OverviewDocument_Title;
            }
            else
            {
                dockWinOverview.Activate();
            }
            if (m_OverviewControl == null)
            {
                m_OverviewControl = new OverviewControl();
                m_OverviewControl.Dock = DockStyle.Fill;
                m_OverviewControl.FloatWindowIcon = CloudAdminResources.Icons.plasma_tv;
                dockWinOverview.Controls.Add(m_OverviewControl);
                DockControl_DockSituationChanged(dockWinOverview, null);
            }
            // Runs on every call, both first and repeat, so the connection manager re-initialises
            // the overview contents each time the window is opened.
            ConnectionManagerAccessor.ConnectionManager.InitOverviewDocument(m_OverviewControl);
        }

        /// <summary>
        /// Serves both as the SandDock event handler and as a direct call after a content control
        /// is added. Only the sender is read, so the null EventArgs passed by the create methods
        /// are never used.
        /// </summary>
        private void DockControl_DockSituationChanged(object sender, System.EventArgs e)
        {
            if (((DockControl)sender).DockSituation == DockSituation.Floating)
            {
                DockControl dock = (DockControl)sender;

                // Unfortunaltely there are docks without floating form
                // Thats why we could not use dock.FloatingForm
                Form floatForm = dock.GetFloatingForm();

                // A window that was docked while DeactivateDocking was on had floating switched
                // off. Floating is re-enabled here so the rule matches the window's actual
                // floating state.
                if (dock.DockingRules.AllowFloat == false)
                {
                    dock.DockingRules.AllowFloat = true;
                }

                // Some floating docks have no form, so everything below is skipped when none is
                // returned.
                if (floatForm != null)
                {
                    // Makes the floating form a resizable top-level window that appears in the
                    // taskbar. Clearing Owner detaches it from the main form, so it no longer
                    // minimises with the main form or stays in front of it.
                    floatForm.FormBorderStyle = FormBorderStyle.Sizable;
                    floatForm.ShowInTaskbar = true;
                    floatForm.Owner = null;

                    // Icon choice: with no child controls, the icon comes from TabImage; with a
                    // first child implementing IFloatExtension, its FloatWindowIcon is used;
                    // otherwise the form keeps its default icon.
                    if (dock.Controls == null || dock.Controls.Count == 0)
                    {
                        //no controls defined, Icon is taken from tabimage

                        if (dock.TabImage == null) // no tabimage defined?
                        {
                            // Without a tab image there is nothing to build an icon from, so the
                            // form's default icon is left in place.
                            return;				   // no icon... exit			
                        }

                        // dock has tabimage defined
                        var bitmap = new Bitmap(dock.TabImage);
                        // The tab bitmap is converted to a native icon handle, which
                        // Icon.FromHandle wraps so it can be set as the form icon.
                        var iconHandle = bitmap.GetHicon();
                        var icon = Icon.FromHandle(iconHandle);
                        floatForm.Icon = icon;
                    }
                    else
                    {
                        // Only the first child control is examined; further children never affect
                        // the icon.
                        if (dock.Controls[0] is IFloatExtension)
                        {
                            floatForm.Icon = ((IFloatExtension)dock.Controls[0]).FloatWindowIcon;
                        }

                    }

                }



            }
            else if ((((DockControl)sender).DockSituation == DockSituation.Docked) ||
              (((DockControl)sender).DockSituation == DockSituation.Document))
            {
                //the dock window gets docked

                if (ConfigDataAccessor.ConnectionSettings.DeactivateDocking == true)
                {
                    // When the user setting DeactivateDocking is on, a window that docks (either
                    // at an edge or as a document) cannot be torn off again. The Floating branch
                    // above turns floating back on if the window floats anyway.
                    DockControl dock = (DockControl)sender;
                    if (dock.DockingRules.AllowFloat == true)
                    {
                        dock.DockingRules.AllowFloat = false;
                    }
                }


            }
        }

        /// <summary>
        /// Reports whether the window's Guid occurs in the SandDock layout string. The test is true
        /// when either the first or the last search hit is found.
        /// </summary>
        private bool IsWindowInLayout(Guid guid)
        {
            // Both strings are lower-cased, so a Guid written in upper case in the layout XML
            // still matches the lower-case form produced by ToString.
            string lower = sandDockManager1.GetLayout().ToLower();
            string value = guid.ToString().ToLower();
            int index1 = lower.IndexOf(value);
            int index2 = lower.LastIndexOf(value);
            return ((index1 > -1) || (index2 > -1));
        }

        /// <summary>
        /// Returns Guid.Empty when nothing is selected; otherwise returns the node's Tag, which
        /// must hold a Guid or the cast throws. Guid.Empty is also the root item id checked in
        /// DocumentClosing and OnConnected.
        /// </summary>
        public Guid SelectedNodeId
        {
            get
            {
                if (advTree1.SelectedNode == null)
                    return Guid.Empty;
                return (Guid)advTree1.SelectedNode.Tag;
            }
            set
            {
                // The setter looks the id up among the tree's nodes. An unknown id leaves the
                // current selection unchanged, while a found node is selected and scrolled into
                // view.
                Node node = TreeHelper.GetNodeById(advTree1.Nodes, value);
                if (node != null)
                {
                    advTree1.SelectedNode = node;
                    node.EnsureVisible();

                }
            }

        }
        public Node SelectedNode
        {
            get
            {
                return advTree1.SelectedNode;
            }

            // Setting null clears the selection, and the null check skips scrolling.
            set
            {
                advTree1.SelectedNode = value;
                if (advTree1.SelectedNode != null)
                    advTree1.SelectedNode.EnsureVisible();
            }
        }

        public NodeCollection SelectedNodes
        {
            get
            {
                return advTree1.SelectedNodes;
            }
        }

        /// <summary>
        /// Builds a new list on every read, in the order of SelectedNodes. Each node's Tag must be
        /// a Guid.
        /// </summary>
        public List<Guid> SelectedNodeIds
        {
            get
            {
                List<Guid> ids = new List<Guid>();

                foreach (Node node in advTree1.SelectedNodes)
                {
                    ids.Add((Guid)node.Tag);
                }
                return ids;
            }
        }

        private void toolStripMenuItemQuickConnect_Click(object sender, EventArgs e)
        {
            ShowQuickConnect();
        }

        /// <summary>
        /// Writes each child's current position into its item's Sequence, but only where the two
        /// differ. Example: after B and C swap in [A,B,C], only B and C are saved; A keeps index 0
        /// and is not written.
        /// </summary>
        private void CheckChildNodesSequence(Node parentNode)
        {
            IBaseItem bi;

            foreach (Node node in parentNode.Nodes)
            {
                bi = DataAccessor.BaseItemGet((Guid)node.Tag);
                if (bi.Sequence != node.Index)
                {
                    ((CloudAdminAPI.DataObjects.BaseItem)bi).Sequence = node.Index;
                    DataAccessor.BaseItemSequenceSet(bi);
                }
            }
        }
        /// <summary>
        /// Same persistence step for top-level nodes, which have no parent node to pass in.
        /// </summary>
        private void CheckRootNodesSequence(NodeCollection rootNodes)
        {
            IBaseItem bi;

            foreach (Node node in rootNodes)
            {
                bi = DataAccessor.BaseItemGet((Guid)node.Tag);
                if (bi.Sequence != node.Index)
                {
                    ((CloudAdminAPI.DataObjects.BaseItem)bi).Sequence = node.Index;
                    DataAccessor.BaseItemSequenceSet(bi);
                }
            }
        }

        /// <summary>
        /// Move active node down
        /// </summary>
        public void NodeMoveDown(object sender, EventArgs e)
        {
            Node selectedNode;
            Node parentNode;
            int nodeIndex;
            NodeCollection nodes = null;

            // Expects a selected node. A null Parent means the node is at root level, so the
            // tree's own collection is reordered.
            selectedNode = SelectedNode;
            parentNode = selectedNode.Parent;
            nodeIndex = selectedNode.Index;

            if (parentNode == null)
                nodes = advTree1.Nodes;
            else
                nodes = parentNode.Nodes;

            // With four siblings the last index is 3, so the last node cannot move down and the
            // method returns without any change.
            if (nodeIndex == nodes.Count - 1)
                return;
            nodes.RemoveAt(nodeIndex);
            // Removing first shifts later siblings up. For [A,B,C,D] with B at 1, removal gives
            // [A,C,D], and inserting at 2 gives [A,C,B,D].
            nodes.Insert(nodeIndex + 1, selectedNode);
            // Selection is set again on the moved node so it stays selected after the remove and
            // insert.
            advTree1.SelectedNode = selectedNode;

            // Saves the new order so it survives a reload; only siblings whose index changed are
            // written.
            if (parentNode == null)
                CheckRootNodesSequence(nodes);
            else
                CheckChildNodesSequence(parentNode);
        }

        /// <summary>
        /// Move active node up
        /// </summary>
        public void NodeMoveUp(object sender, EventArgs e)
        {
            Node selectedNode;
            Node parentNode;
            int nodeIndex;
            NodeCollection nodes = null;

            selectedNode = SelectedNode;
            parentNode = selectedNode.Parent;
            nodeIndex = selectedNode.Index;

            if (parentNode == null)
                nodes = advTree1.Nodes;
            else
                nodes = parentNode.Nodes;

            // The first node cannot move up, so index 0 returns without any change.
            if (nodeIndex == 0)
                return;
            nodes.RemoveAt(nodeIndex);
            // For [A,B,C] moving C from 2, removal gives [A,B], and inserting at 1 gives [A,C,B].
            nodes.Insert(nodeIndex - 1, selectedNode);
            advTree1.SelectedNode = selectedNode;

            if (parentNode == null)
                CheckRootNodesSequence(nodes);
            else
                CheckChildNodesSequence(parentNode);
        }

        private void commandImport_Executed(object sender, EventArgs e)
        {

            ImportWizard importWizard = new ImportWizard();
            // The tree is reloaded only when the wizard returns OK, since only then may the import
            // have added items.
            if (importWizard.ShowDialog() == DialogResult.OK)
            {
                RefreshTree();
            }
        }

        private void commandExport_Executed(object sender, EventArgs e)
        {
            ExportWizard exportWizard = new ExportWizard();
            // The export result is ignored; exporting changes nothing shown in the tree.
            exportWizard.ShowDialog();
        }



        private void buttonItemPortableVersion_Click(object sender, EventArgs e)
        {
            PortableVersionDialog dlg = new PortableVersionDialog();
            dlg.ShowDialog();
        }

        /// <summary>
        /// Finds the process that owns the foreground window through the Win32 GetForegroundWindow
        /// and GetWindowThreadProcessId calls. An exception from GetProcessById is left to the
        /// caller.
        /// </summary>
        private Process GetActiveProcess()
        {
            int processId;
            var foregroundWindowHandle = GetForegroundWindow();
            GetWindowThreadProcessId(foregroundWindowHandle, out processId);

            Process process = System.Diagnostics.Process.GetProcessById(processId);
            return process;
        }

        /// <summary>
        /// Returns true when the foreground window belongs to this process, to a process tied to a
        /// hosted ConnectionControl, or to the process of an ExternalAppControl. Lookup errors are
        /// posted as an error message and yield false.
        /// </summary>
        private bool IsVrdOrSubWindowActive()
        {
            Process currentProcess = null;
            Process activeProcess = null;

            try
            {
                currentProcess = Process.GetCurrentProcess();
                activeProcess = GetActiveProcess();

                // Any window of this process, including floating dock forms, counts as active, so
                // no further checks are needed.
                if (currentProcess.Id == activeProcess.Id)
                    return true;
            }
            catch (Exception e)
            {
                MessagesAccessor.Messages.AddMessage(this, MessageTypes.Error, e.Message, e);
                return false;
            }


            // Only the first child of each dock is inspected. The type tests compare exact types,
            // so subclasses of ConnectionControl or ExternalAppControl are not matched.
            var dockControls = this.sandDockManager1.GetDockControls();
            foreach (DockControl dockControl in dockControls)
            {
                if (dockControl.Controls.Count <= 0) continue;
                var windowControl = dockControl.Controls[0];

                if (windowControl.GetType() == typeof(ConnectionControl))
                {
                    var clientControl = (ConnectionControl)windowControl;
                    // The plug-in layer decides whether this client control belongs to the active
                    // process; if not, the next dock is checked.
                    if (!PlugInAccessor.CheckClientControlForKnwonType(clientControl, activeProcess.Id))
                        continue;
                    return true;

                }

                if (windowControl.GetType() == typeof(ExternalAppControl))
                {
                    var extAppControl = (ExternalAppControl)windowControl;
                    // An embedded external application counts as active when its process is the
                    // one owning the foreground window.
                    if (extAppControl.ExtAppProcess.Id == activeProcess.Id)
                        return true;
                }
            }

            // No dock hosts the foreground process, and it is not this process either.
            return false;

        }

    }
}
