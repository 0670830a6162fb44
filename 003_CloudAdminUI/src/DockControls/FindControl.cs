/*
 * Builds a search panel over the connection, credential and application items held in an AdvTree.
 * RefreshData walks the tree's top-level root nodes and turns every item under the chosen roots
 * into a FindItem cached in m_AllItems. ExecuteFind filters that cache through
 * CheckMatchingCriteria and binds the matches to the grid. Typing restarts a timer whose Tick runs
 * the find, so filtering waits for a pause. The selection decides which action buttons show, and
 * the context menu gains plug-in entries only while it is open.
 */
using System;
using System.Windows.Forms;
using DevComponents.AdvTree;
using DevComponents.DotNetBar;
using DevComponents.DotNetBar.Controls;
using CloudAdminResources;
using CloudAdminCommon.Interfaces;

namespace CloudAdminUI.DockControls
{
	/// <summary>
	/// Dockable user control; FloatWindowIcon is the only IFloatExtension member shown, and it just
	/// stores the icon passed in.
	/// </summary>
	public class FindControl : UserControl, IFloatExtension
	{
		// IFloatExtension


		private System.Drawing.Icon m_Icon = null;
		public System.Drawing.Icon FloatWindowIcon
		{
			get { return m_Icon; }
			set { m_Icon = value; }
		}

		// End of IFloatExtension

		private PanelEx panelExFilter;
		private ComboBoxEx comboBoxExIn;
		private LabelX labelXIn;
		private ComboBoxEx comboBoxExAttribute;
		private LabelX labelXAttribute;
		private TextBox textBoxFind;
		private LabelX labelXFind;
		private DataGridViewX dataGridViewX1;
		private DataGridViewImageColumn columnHeaderImage;
		private DataGridViewTextBoxColumn Id;
		private DataGridViewTextBoxColumn BaseItem;
		private DataGridViewTextBoxColumn columnHeaderName;
		private DataGridViewTextBoxColumn columnHeaderDescription;
		private DataGridViewTextBoxColumn columnHeaderType;
		private DataGridViewTextBoxColumn columnHeaderPath;
		private ContextMenuStrip contextMenuStrip1;
		private DataGridViewTextBoxColumn NodeType;
		private ButtonX buttonXStart;
		private ButtonX buttonXConnect;
		private ButtonX buttonXGoto;
		private ContextMenuBar contextMenuBar1;
		private ButtonItem buttonItemContextMenu;
		private ButtonItem buttonItemGoto;
		private ButtonItem buttonItemProperties;
		private DataGridViewTextBoxColumn columnHeaderDestination;
		private DataGridViewTextBoxColumn columnHeaderIpAddress;
		private ButtonX buttonXRefresh;
		/// <summary>
		/// Tree the search reads from; RefreshData returns early while it is null.
		/// </summary>
		private AdvTree m_AdvTree;
		/// <summary>
		/// Debounce timer for the find box; each Tick runs ExecuteFind once and stops the timer.
		/// </summary>
		private System.Windows.Forms.Timer m_Timer;
		private System.ComponentModel.IContainer components;

		/// <summary>
		/// Assigning a tree rebuilds the item cache straight away but does not filter; the grid
		/// changes only on the next ExecuteFind.
		/// </summary>
		public AdvTree AdvTree
		{
			get { return m_AdvTree; }
			set
			{
				m_AdvTree = value;
				RefreshData();
			}
		}

		#region Fields

		/// <summary>
		/// Stays true until LocalizeControls ends. Setting the combo SelectedIndex values there
		/// fires their change handlers, and this flag turns the ExecuteFind calls they make into
		/// no-ops.
		/// </summary>
		private bool m_DoNotRefresh = true;
		/// <summary>
		/// Compared in the single-selection branch of dataGridViewX1_SelectionChanged. A selected
		/// item whose NodeType equals this value leaves the buttons as they were.
		/// </summary>
		private Guid m_LastSelectedNodeType = Guid.Empty;
		/// <summary>
		/// Attribute index in force when the cache was last built. TreeViewItemInFindItem reads it
		/// to decide whether to load Destination and IpAddress.
		/// </summary>
		private int m_LastSelectedAttribute = -1;

		/// <summary>
		/// Cache of every item in the chosen scope, built by RefreshData. ExecuteFind filters it on
		/// each search instead of walking the tree again.
		/// </summary>
		private System.Collections.Generic.List<CloudAdminCommon.Helper.FindItem> m_AllItems =
			new System.Collections.Generic.List<CloudAdminCommon.Helper.FindItem>();

		#endregion

		#region Constructor

		public FindControl()
		{
			InitializeComponent();
			
			LocalizeControls();

			// Bind the events
			dataGridViewX1.SelectionChanged += dataGridViewX1_SelectionChanged;
			// The designer wires the combo, text box and button handlers; these grid and popup
			// handlers are attached here instead.
			dataGridViewX1.DoubleClick += dataGridViewX1_DoubleClick;
			dataGridViewX1.MouseClick += dataGridViewX1_MouseClick;
			buttonItemContextMenu.PopupOpen += buttonItemContextMenu_PopupOpen;
			buttonItemContextMenu.PopupFinalized += buttonItemContextMenu_PopupFinalized;

			// Do initialization
			dataGridViewX1_SelectionChanged(null, null);
			// Runs the selection logic once on the empty grid, so Goto starts disabled and Connect
			// and Start start hidden.
			HelpRequested += FindControl_HelpRequested;

			// Timer
			m_Timer = new System.Windows.Forms.Timer();
			// A timeout of zero or less leaves the timer's current interval unchanged here.
			if(CloudAdminCommon.Access.ProfileAccessor.Profile.SearchBufferExpireTimeout > 0)
			{
				m_Timer.Interval = CloudAdminCommon.Access.ProfileAccessor.Profile.SearchBufferExpireTimeout;
			}
			m_Timer.Tick += m_Timer_Tick;
		}

		void m_Timer_Tick(object sender, EventArgs e)
		{
			// Stopping first makes the find run once per typing pause rather than repeating every
			// interval.
			if(m_Timer.Enabled == true)
			{
				m_Timer.Stop();
			}

			ExecuteFind();
		}

		void dataGridViewX1_MouseClick(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			// Check the right click mouse event
			if(e.Button == System.Windows.Forms.MouseButtons.Right)
			{
				// Check if more than one item is selected
				if(dataGridViewX1.SelectedRows.Count != 1) return;			
				// Acts on a right-click only when exactly one row is selected. It then moves the
				// selection to the clicked row, so the context menu and its handlers, which read
				// SelectedRows[0], act on the row under the mouse. RowIndex is -1 over headers or
				// empty space, and then nothing changes.
				System.Windows.Forms.DataGridView.HitTestInfo htt = dataGridViewX1.HitTest(e.X, e.Y);
				if(dataGridViewX1.SelectedRows[0].Index != htt.RowIndex &&
					htt.RowIndex > -1)
				{
					// Deselect all
					dataGridViewX1.Rows[dataGridViewX1.SelectedRows[0].Index].Selected = false;
					dataGridViewX1.Rows[htt.RowIndex].Selected = true;
				}
			}
		}

		private void FindControl_HelpRequested(object sender, System.Windows.Forms.HelpEventArgs hlpevent)
		{
			CloudAdminCommon.Helper.HelpFileCaller.OpenHelpTopic(CloudAdminCommon.Helper.HelpTopicIds.SearchTab);
		}

		void dataGridViewX1_DoubleClick(object sender, EventArgs e)
		{
			// Connect is visible only when every selected row is a connection, and Start only when
			// every row is an application. At most one of the two calls runs for a non-empty
			// selection.
			if(buttonXConnect.Visible == true)
			{
				buttonXConnect_Click(null, null);
			}
			if(buttonXStart.Visible == true)
			{
				buttonXStart_Click(null, null);
			}
		}

		#endregion
		
		#region Methods

		/// <summary>
		/// Fills texts and images from resources. The combo item order matters: the attribute
		/// indices 0 to 4 are tested in CheckMatchingCriteria and the "&gt; 2" checks, and the
		/// scope indices 0 to 3 in RefreshData.
		/// </summary>
		private void LocalizeControls()
		{
			// The top buttons
			buttonItemProperties.Text = Properties.Resources.Find_Button_Properties;
			buttonItemProperties.Image = Images.preferences16;
			// Strips '&' from the Goto text for the menu item only; the bottom button keeps the
			// text unchanged.
			buttonItemGoto.Text = Properties.Resources.Find_Button_Goto.Replace("&", string.Empty);
			buttonItemGoto.Image = Images.arrow_right_blue16;
			buttonXRefresh.Text = Properties.Resources.Find_Button_Refresh;
			buttonXRefresh.Image = Images.data_refresh16;

			// The filter text
			labelXFind.Text = Properties.Resources.Find_Text;
			labelXIn.Text = Properties.Resources.Find_In;
			labelXAttribute.Text = Properties.Resources.Find_Attribute;

			comboBoxExAttribute.Items.Clear();
			comboBoxExAttribute.Items.Add(Properties.Resources.Find_Attribute_Name);
			comboBoxExAttribute.Items.Add(Properties.Resources.Find_Attribute_Description);
			comboBoxExAttribute.Items.Add(Properties.Resources.Find_Attribute_NameDescription);
			comboBoxExAttribute.Items.Add(Properties.Resources.Find_Attribute_Destination);
			comboBoxExAttribute.Items.Add(Properties.Resources.Find_Attribute_IpAddress);
			// Default attribute is index 2, name or description. This fires
			// comboBoxExAttribute_SelectedIndexChanged, whose ExecuteFind call does nothing yet
			// because m_DoNotRefresh is still true.
			comboBoxExAttribute.SelectedIndex = 2;

			comboBoxExIn.Items.Clear();
			comboBoxExIn.Items.Add(Properties.Resources.Find_In_All);
			comboBoxExIn.Items.Add(Properties.Resources.Find_In_Connections);
			comboBoxExIn.Items.Add(Properties.Resources.Find_In_Credentials);
			comboBoxExIn.Items.Add(Properties.Resources.Find_In_Applications);
			// Default scope is index 0, everything. This fires comboBoxExIn_SelectedIndexChanged,
			// so RefreshData runs while m_AdvTree is still null and only records the attribute
			// index.
			comboBoxExIn.SelectedIndex = 0;

			// The column headers
			columnHeaderName.HeaderText = Properties.Resources.Find_Column_Name;
			columnHeaderDescription.HeaderText = Properties.Resources.Find_Column_Description;
			columnHeaderPath.HeaderText = Properties.Resources.Find_Column_Path;
			columnHeaderType.HeaderText = Properties.Resources.Find_Column_Type;
			columnHeaderDestination.HeaderText = Properties.Resources.Find_Column_Destination;
			columnHeaderIpAddress.HeaderText = Properties.Resources.Find_Column_IPAddress;
			
			// The bottom buttons
			buttonXConnect.Text = Properties.Resources.Find_Button_Connect;
			buttonXConnect.Image = Images.server_to_client16;
			buttonXGoto.Text = Properties.Resources.Find_Button_Goto;
			buttonXGoto.Image = Images.arrow_right_blue16;
			buttonXStart.Text = Properties.Resources.Find_Button_Start;
			buttonXStart.Image = Images.application_run16;

			// From here on ExecuteFind really filters and binds.
			m_DoNotRefresh = false; // ready!
		}

		/// <summary>
		/// Undoes buttonItemContextMenu_PopupOpen after the menu closes. It removes only sub-items
		/// whose Tag is the string "ExtensionItem".
		/// </summary>
		void buttonItemContextMenu_PopupFinalized(object sender, EventArgs e)
		{
			// Remove all extension item that we added
			System.Collections.Generic.List<string> toRemove = new System.Collections.Generic.List<string>();
			// Names are collected first and removed in a second loop, because removing items while
			// enumerating SubItems would change the collection during the foreach.
			foreach(ButtonItem item in buttonItemContextMenu.SubItems)
			{
				if(item.Tag is string && (string)item.Tag == "ExtensionItem")
				{
					toRemove.Add(item.Name);
				}
			}
			// With the extensions gone, SubItems[0] is the Goto item again, which is why the next
			// step clears its separator.
			foreach(string name in toRemove)
			{
				buttonItemContextMenu.SubItems.Remove(name);
			}
			// Set to back to original
			buttonItemContextMenu.SubItems[0].BeginGroup = false;
		}

		void buttonItemContextMenu_PopupOpen(object sender, PopupOpenEventArgs e)
		{
			// Asks the plug-ins for menu items matching the first selected row's item. With no
			// selection, or an empty list, the menu keeps only Goto and Properties.
			if(dataGridViewX1.SelectedRows.Count == 0) return;
			// Fetch all extension menus and add them to the context menu
			System.Collections.Generic.List<ButtonItem> rcmExtensionMenuItems =
				CloudAdminCommon.Access.PlugInAccessor.GetExtensionMenuItemsForNode(((CloudAdminCommon.Helper.FindItem)dataGridViewX1.SelectedRows[0].DataBoundItem).BaseItem, dataGridViewX1, null);
			// Nothing is inserted here, so PopupFinalized finds no tagged items and only resets
			// the separator.
			if(rcmExtensionMenuItems.Count == 0)
			{
				return;
			}
			// Set the context menu item to have begin group = true
			buttonItemContextMenu.SubItems[0].BeginGroup = true;

			// BeginGroup is set on Goto before the inserts, so Goto keeps the separator once the
			// items are above it. Inserting at 0, 1, 2, … keeps the plug-in order on top of the
			// menu. Example: two items end up at indices 0 and 1, and Goto at 2.
			int i = 0;
			foreach(ButtonItem item in rcmExtensionMenuItems)
			{
				buttonItemContextMenu.SubItems.Insert(i, item);
				i++;
			}
		}

		/// <summary>
		/// Enables or shows the action buttons for the current selection. Goto and Properties need
		/// exactly one row; Connect and Start need every selected row to share that type.
		/// </summary>
		private void dataGridViewX1_SelectionChanged(object sender, EventArgs e)
		{
			if(dataGridViewX1.SelectedRows.Count == 0)
			{
				// No item is selected
				buttonXGoto.Enabled = false;
				buttonXConnect.Visible = false;
				buttonXStart.Visible = false;
				buttonItemGoto.Enabled = false;
				buttonItemProperties.Enabled = false;
			}
			else
			{
				// A selection exists, decide which buttons should be visible
				buttonXGoto.Enabled = true;
				if(dataGridViewX1.SelectedRows.Count == 1)
				{
					// Only one item is selected
					DataGridViewRow row = dataGridViewX1.SelectedRows[0];
					// Single selection: Start appears only for an application and Connect only for
					// a connection, so a credential shows neither.
					CloudAdminCommon.Helper.FindItem foundItem = (CloudAdminCommon.Helper.FindItem)row.DataBoundItem;
					// Don't update interface if not all is needed
					if(foundItem.NodeType == m_LastSelectedNodeType) return;
					
					buttonXGoto.Visible = true;
					buttonXStart.Visible = (foundItem.NodeType == CloudAdminAPI.BaseIds.NodeTypeIds.Application);
					buttonXConnect.Visible = (foundItem.NodeType == CloudAdminAPI.BaseIds.NodeTypeIds.Connection);

					buttonItemGoto.Enabled = true;
					buttonItemProperties.Enabled = true;
				}
				else if(dataGridViewX1.SelectedRows.Count > 1)
				{
					// Multiple items selected
					bool onlyConnections = true;
					// Both flags start true and each row that is not of the type clears one.
					// Example: one connection and one application clear both, so neither button
					// shows.
					bool onlyApplications = true;
					// Don't show goto as we don't know which one to go to
					buttonXGoto.Visible = false;
					foreach(DataGridViewRow row in dataGridViewX1.SelectedRows)
					{
						CloudAdminCommon.Helper.FindItem foundItem = (CloudAdminCommon.Helper.FindItem)row.DataBoundItem;
						if(foundItem.NodeType != CloudAdminAPI.BaseIds.NodeTypeIds.Application)
						{
							onlyApplications = false;
						}
						if(foundItem.NodeType != CloudAdminAPI.BaseIds.NodeTypeIds.Connection)
						{
							onlyConnections = false;
						}
					}
					buttonXStart.Visible = onlyApplications;
					buttonXConnect.Visible = onlyConnections;

					buttonItemGoto.Enabled = false;
					buttonItemProperties.Enabled = false;
				}
			}
		}

		public void FocusSearchField()
		{
			textBoxFind.Focus();
		}

		#endregion

		#region Events

		// Controls

		private void textBoxFind_TextChanged(object sender, EventArgs e)
		{
			// Timer
			if(m_Timer.Enabled == true)
			{
				// Stopping and re-enabling restarts the countdown, so each keystroke pushes the
				// search back. Example: with a 500 ms timeout and keys typed 100 ms apart, the
				// find runs once, 500 ms after the last key.
				m_Timer.Stop();
			}
			// Setting Enabled to true already starts the timer with its current interval.
			m_Timer.Enabled = true;
			// Start the timer if enabled
			if(CloudAdminCommon.Access.ProfileAccessor.Profile.SearchBufferExpireTimeout > 0)
			{
				// A positive profile timeout is re-read on every keystroke, so a changed setting
				// applies to the next search.
				m_Timer.Interval = CloudAdminCommon.Access.ProfileAccessor.Profile.SearchBufferExpireTimeout;
				m_Timer.Start();
			}
		}

		private void comboBoxExAttribute_SelectedIndexChanged(object sender, EventArgs e)
		{
			// Check if fetch is needed? it needed to fill up the cache if not all is already filled up
			if(m_LastSelectedAttribute < 3 && comboBoxExAttribute.SelectedIndex > 2)
			{
				// A cache built while the attribute was 0 to 2 has no Destination or IpAddress.
				// Moving from there to 3 or 4 rebuilds it with properties. Example: last 2, new 3
				// refreshes; last 4, new 3 does not.
				RefreshData();
			}
			// Execute the find
			ExecuteFind();
		}

		private void comboBoxExIn_SelectedIndexChanged(object sender, EventArgs e)
		{
			// A new scope changes which roots go into the cache, so the cache is rebuilt before
			// filtering.
			RefreshData();
			ExecuteFind();
		}
		
		#endregion

		#region Logic

		/// <summary>
		/// Rebuilds m_AllItems from the tree for the scope in comboBoxExIn (0 all, 1 connections, 2
		/// credentials, 3 applications). It does not touch the grid, so callers follow it with
		/// ExecuteFind.
		/// </summary>
		private void RefreshData()
		{
			// Show the wait cursor
			Cursor = System.Windows.Forms.Cursors.WaitCursor;
			// Store the last selected attribute
			m_LastSelectedAttribute = comboBoxExAttribute.SelectedIndex;
			// The attribute index is recorded before the null check, so the property-loading
			// choice is updated even when no tree is set.
			if(m_AdvTree == null)
			{
				Cursor = System.Windows.Forms.Cursors.Default;
				return;
			}
			Node connectionRoot = null;
			Node credentialRoot = null;
			Node applicationRoot = null;
			// Get all nodes
			m_AllItems.Clear();
            // Only top-level nodes are checked for root ids. A root that is missing leaves its
            // variable null and that group is skipped.
            foreach (Node node in m_AdvTree.Nodes)
			{
				// Root node?
				if(node.Tag is Guid)
				{
					Guid id = (Guid)node.Tag;
					if(id == CloudAdminCommon.Access.ConnectionManager.ID_CONNECTIONS_ROOT)
					{
						connectionRoot = node;
					}
					else if(id == CloudAdminCommon.Access.ConnectionManager.ID_CREDENTIALS_ROOT)
					{
						credentialRoot = node;
					}
					else if(id == CloudAdminCommon.Access.ConnectionManager.ID_APPLICATIONS_ROOT)
					{
						applicationRoot = node;
					}
				}
			}
			// Fill up the find items
			if(comboBoxExIn.SelectedIndex == 2 || comboBoxExIn.SelectedIndex == 0)
			{
				// Scope 0 adds credentials, then connections, then applications; this is the
				// unsorted order the results start in.
				if(credentialRoot != null)
				{
					System.Collections.Generic.List<CloudAdminAPI.Interfaces.IBaseItem> credentials = CloudAdminCommon.Helper.TreeHelper.GetNodeChildBaseItemsByType(credentialRoot, null, Guid.Empty);
					if(credentials != null)
					{
						foreach(CloudAdminAPI.Interfaces.IBaseItem item in credentials)
						{
							m_AllItems.Add(TreeViewItemInFindItem(item));
						}
						credentials.Clear();
					}
				}
			}
			if(comboBoxExIn.SelectedIndex == 1 || comboBoxExIn.SelectedIndex == 0)
			{
				if(connectionRoot != null)
				{
					System.Collections.Generic.List<CloudAdminAPI.Interfaces.IBaseItem> connections = CloudAdminCommon.Helper.TreeHelper.GetNodeChildBaseItemsByType(connectionRoot, null, Guid.Empty);
					if(connections != null)
					{
						foreach(CloudAdminAPI.Interfaces.IBaseItem item in connections)
						{
							m_AllItems.Add(TreeViewItemInFindItem(item));
						}
						connections.Clear();
					}
				}
			}
			if(comboBoxExIn.SelectedIndex == 3 || comboBoxExIn.SelectedIndex == 0)
			{
				if(applicationRoot != null)
				{
					System.Collections.Generic.List<CloudAdminAPI.Interfaces.IBaseItem> applications = CloudAdminCommon.Helper.TreeHelper.GetNodeChildBaseItemsByType(applicationRoot, null, Guid.Empty);
					if(applications != null)
					{
						foreach(CloudAdminAPI.Interfaces.IBaseItem item in applications)
						{
							m_AllItems.Add(TreeViewItemInFindItem(item));
						}
						applications.Clear();
					}
				}
			}
			// Reset the cursor
			Cursor = System.Windows.Forms.Cursors.Default;
		}

		/// <summary>
		/// Filters the cache with the current text and attribute and rebinds the grid to a new list
		/// of the matches. It does not re-read the tree.
		/// </summary>
		private void ExecuteFind()
		{
			// Check if refresh is allowed!
			if(m_DoNotRefresh) return;
			// Show the wait cursor
			Cursor = System.Windows.Forms.Cursors.WaitCursor;
			// An empty find text matches every cached item, so the grid lists the whole scope.
			System.Collections.Generic.List<CloudAdminCommon.Helper.FindItem> finds =
				new System.Collections.Generic.List<CloudAdminCommon.Helper.FindItem>();
			// Build up the result
			if(m_AllItems != null)
			{
				foreach(CloudAdminCommon.Helper.FindItem item in m_AllItems)
				{
					// Check each one of them
					if(CheckMatchingCriteria(item))
					{
						finds.Add(item);
					}
				}
			}
			// Layout is suspended while the data source is replaced, then resumed.
			dataGridViewX1.SuspendLayout();
			// Bind the list
			if(finds != null)
			{
				CommonHelper.Helper.SortableBindingList<CloudAdminCommon.Helper.FindItem> list =
					new CommonHelper.Helper.SortableBindingList<CloudAdminCommon.Helper.FindItem>(finds);

                dataGridViewX1.DataSource = list;
			}
			else
			{
				dataGridViewX1.DataSource = null;
			}
			dataGridViewX1.ResumeLayout();
			// Reset the cursor
			Cursor = System.Windows.Forms.Cursors.Default;
		}

		/// <summary>
		/// Copies an item's display fields into a new FindItem. When the attribute index was above
		/// 2 at refresh time, it also loads stored properties to fill Destination and IpAddress.
		/// </summary>
		private CloudAdminCommon.Helper.FindItem TreeViewItemInFindItem(CloudAdminAPI.Interfaces.IBaseItem baseItem)
		{
			// Convert the details into a FindItem
			CloudAdminCommon.Helper.FindItem findItem = new CloudAdminCommon.Helper.FindItem();
			findItem.BaseItem = baseItem;
			findItem.Description = baseItem.Description;
			findItem.DisplayName = baseItem.Text;
			// Example: a node path "Connections;Servers;Web" is shown as
			// "Connections\Servers\Web".
			findItem.DisplayPath = ((CloudAdminAPI.DataObjects.BaseItem)baseItem).GetAssignedNode().FullPath.Replace(';', '\\');
			findItem.Id = baseItem.ItemId;
			findItem.NodeType = baseItem.NodeTypeId;
			findItem.TypeText = CloudAdminAPI.Access.NodeTypesAccessor.GetNodeType(baseItem.NodeTypeId).Text;
			findItem.TypeImage = CloudAdminCommon.Access.ImagesAccessor.GetImage16(baseItem.ImageId);
			// Check if the properties of this node needs to be fetch
			object props = null;
			// Properties are read and deserialized from XML only for attribute indices 3 and 4.
			// Connections read ConnectionProperties and applications read ExtAppProperties;
			// credentials never get these fields.
			if(m_LastSelectedAttribute > 2)
			{
				if(baseItem.NodeTypeId == CloudAdminAPI.BaseIds.NodeTypeIds.Connection)
				{
					// Fetch the properties and cache it
					string val = CloudAdminCommon.Access.DataAccessor.PropertiesGet(baseItem.ItemId, baseItem.NodeTypeId,
						CloudAdminAPI.BaseIds.NodeRolePropertyIds.ConnectionProperties);
					// A null or empty stored value leaves props null, so Destination and IpAddress
					// stay unset.
					if(!string.IsNullOrEmpty(val))
					{
						props = CommonHelper.Helper.SerializerFunctions.GetObjectFromXmlString(
							typeof(CloudAdminCommon.DataObjects.ConnectionProperties), val);
					}
				}
				else if(baseItem.NodeTypeId == CloudAdminAPI.BaseIds.NodeTypeIds.Application)
				{
					// Fetch the properties and cache it
					string val = CloudAdminCommon.Access.DataAccessor.PropertiesGet(baseItem.ItemId, baseItem.NodeTypeId,
						CloudAdminAPI.BaseIds.NodeRolePropertyIds.ExtAppProperties);
					if(!string.IsNullOrEmpty(val))
					{
						props = CommonHelper.Helper.SerializerFunctions.GetObjectFromXmlString(
							typeof(CloudAdminCommon.DataObjects.ExtAppProperties), val);
					}
				}
			}
			// Fill in the additional information
			if(props != null)
			{
				// An application's Destination holds its Filename and its IpAddress is left unset.
				if(props is CloudAdminCommon.DataObjects.ConnectionProperties)
				{
					findItem.Destination = ((CloudAdminCommon.DataObjects.ConnectionProperties)props).Destination;
					findItem.IpAddress = ((CloudAdminCommon.DataObjects.ConnectionProperties)props).IpAddress;
				}
				else if(props is CloudAdminCommon.DataObjects.ExtAppProperties)
				{
					findItem.Destination = ((CloudAdminCommon.DataObjects.ExtAppProperties)props).Filename;
				}
			}
			return findItem;
		}

		/// <summary>
		/// Tests a case-insensitive substring match against the fields that the attribute index
		/// picks. Example: "Web" matches the name "prod-web-01" under index 0 or 2. An index
		/// outside 0 to 4 matches nothing.
		/// </summary>
		private bool CheckMatchingCriteria(CloudAdminCommon.Helper.FindItem item)
		{
			if(textBoxFind.Text.Length == 0) return true;
			if(comboBoxExAttribute.SelectedIndex == 0)
			{
				// Name
				if(item.DisplayName.ToLowerInvariant().IndexOf(
					textBoxFind.Text.ToLowerInvariant()) > -1) return true;
			}
			else if(comboBoxExAttribute.SelectedIndex == 1)
			{
				// Description
				if(item.Description.ToLowerInvariant().IndexOf(
					textBoxFind.Text.ToLowerInvariant()) > -1) return true;
			}
			else if(comboBoxExAttribute.SelectedIndex == 2)
			{
				// Name or description
				if(item.DisplayName.ToLowerInvariant().IndexOf(
					textBoxFind.Text.ToLowerInvariant()) > -1 ||
					item.Description.ToLowerInvariant().IndexOf(
						textBoxFind.Text.ToLowerInvariant()) > -1) return true;
			}
			else if(comboBoxExAttribute.SelectedIndex == 3)
			{
				// Destination
				if(item.Destination.ToLowerInvariant().IndexOf(
					textBoxFind.Text.ToLowerInvariant()) > -1) return true;
			}
			else if(comboBoxExAttribute.SelectedIndex == 4)
			{
				// IP address
				if(item.IpAddress.ToLowerInvariant().IndexOf(
					textBoxFind.Text.ToLowerInvariant()) > -1) return true;
			}
			return false;
		}

		#endregion

		/// <summary>
		/// Uses the first selected row; the menu item is enabled only when exactly one row is
		/// selected. It selects the item's tree node on the desktop.
		/// </summary>
		private void buttonItemGoto_Click(object sender, EventArgs e)
		{
			// Goto the node of the selected item
			Node node = ((CloudAdminCommon.Helper.FindItem)dataGridViewX1.SelectedRows[0].DataBoundItem).BaseItem.GetAssignedNode();
			CloudAdminAPI.Access.DesktopAccessor.DesktopInterface.SelectedNode = node;
		}

		/// <summary>
		/// Opens a modal properties dialog for the first selected row's item.
		/// </summary>
		private void buttonItemProperties_Click(object sender, EventArgs e)
		{
			// Show the custom properties dialog
			Dialogs.CustomPropertiesDialog dialog = new Dialogs.CustomPropertiesDialog(((CloudAdminCommon.Helper.FindItem)dataGridViewX1.SelectedRows[0].DataBoundItem).BaseItem, null);
			dialog.ShowDialog();
		}

		/// <summary>
		/// The bottom Goto button is hidden when several rows are selected, so it too acts on a
		/// single row.
		/// </summary>
		private void buttonXGoto_Click(object sender, EventArgs e)
		{
			buttonItemGoto_Click(null, null);
		}

		private void buttonXConnect_Click(object sender, EventArgs e)
		{
			// Connect all selected rows (connections only!!!)
			foreach(DataGridViewRow row in dataGridViewX1.SelectedRows)
			{
				// Connects every selected row by item id; the button shows only when all rows are
				// connections.
				CloudAdminCommon.Access.ConnectionManagerAccessor.ConnectionManager.Connect(((CloudAdminCommon.Helper.FindItem)row.DataBoundItem).Id);
			}
		}

		private void buttonXStart_Click(object sender, EventArgs e)
		{
			// Start all selected rows (applications only!!!)
			foreach(DataGridViewRow row in dataGridViewX1.SelectedRows)
			{
				// Starts every selected row by item id, passing Guid.Empty and false; the button
				// shows only when all rows are applications.
				CloudAdminCommon.Access.ExtAppManagerAccessor.ExtAppManager.Start(
					((CloudAdminCommon.Helper.FindItem)row.DataBoundItem).Id, Guid.Empty, false);
			}
		}

		/// <summary>
		/// Re-reads the tree to pick up changed items, then filters again with the current text.
		/// </summary>
		private void buttonXRefresh_Click(object sender, EventArgs e)
		{
			RefreshData();
			ExecuteFind();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			// Disposes the designer container that holds the components created in
			// InitializeComponent, such as the context menu strip.
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
			this.panelExFilter = new DevComponents.DotNetBar.PanelEx();
			this.buttonXStart = new DevComponents.DotNetBar.ButtonX();
			this.buttonXConnect = new DevComponents.DotNetBar.ButtonX();
			this.buttonXGoto = new DevComponents.DotNetBar.ButtonX();
			this.comboBoxExIn = new DevComponents.DotNetBar.Controls.ComboBoxEx();
			this.labelXIn = new DevComponents.DotNetBar.LabelX();
			this.comboBoxExAttribute = new DevComponents.DotNetBar.Controls.ComboBoxEx();
			this.labelXAttribute = new DevComponents.DotNetBar.LabelX();
			this.textBoxFind = new System.Windows.Forms.TextBox();
			this.labelXFind = new DevComponents.DotNetBar.LabelX();
			this.buttonXRefresh = new DevComponents.DotNetBar.ButtonX();
			this.dataGridViewX1 = new DevComponents.DotNetBar.Controls.DataGridViewX();
			this.columnHeaderImage = new System.Windows.Forms.DataGridViewImageColumn();
			this.Id = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.BaseItem = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.columnHeaderName = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.columnHeaderDescription = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.columnHeaderType = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.columnHeaderPath = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.NodeType = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.columnHeaderDestination = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.columnHeaderIpAddress = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.contextMenuStrip1 = new System.Windows.Forms.ContextMenuStrip(this.components);
			this.contextMenuBar1 = new DevComponents.DotNetBar.ContextMenuBar();
			this.buttonItemContextMenu = new DevComponents.DotNetBar.ButtonItem();
			this.buttonItemGoto = new DevComponents.DotNetBar.ButtonItem();
			this.buttonItemProperties = new DevComponents.DotNetBar.ButtonItem();
			this.panelExFilter.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.dataGridViewX1)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.contextMenuBar1)).BeginInit();
			this.SuspendLayout();
			// 
			// panelExFilter
			// 
			this.panelExFilter.CanvasColor = System.Drawing.SystemColors.Control;
			this.panelExFilter.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
			this.panelExFilter.Controls.Add(this.buttonXStart);
			this.panelExFilter.Controls.Add(this.buttonXConnect);
			this.panelExFilter.Controls.Add(this.buttonXGoto);
			this.panelExFilter.Controls.Add(this.comboBoxExIn);
			this.panelExFilter.Controls.Add(this.labelXIn);
			this.panelExFilter.Controls.Add(this.comboBoxExAttribute);
			this.panelExFilter.Controls.Add(this.labelXAttribute);
			this.panelExFilter.Controls.Add(this.textBoxFind);
			this.panelExFilter.Controls.Add(this.labelXFind);
			this.panelExFilter.Controls.Add(this.buttonXRefresh);
			this.panelExFilter.Dock = System.Windows.Forms.DockStyle.Top;
			this.panelExFilter.Location = new System.Drawing.Point(0, 0);
			this.panelExFilter.Name = "panelExFilter";
			this.panelExFilter.Padding = new System.Windows.Forms.Padding(8, 8, 8, 8);
			this.panelExFilter.Size = new System.Drawing.Size(901, 37);
			this.panelExFilter.Style.Alignment = System.Drawing.StringAlignment.Center;
			this.panelExFilter.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
			this.panelExFilter.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2;
			this.panelExFilter.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine;
			this.panelExFilter.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder;
			this.panelExFilter.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
			this.panelExFilter.Style.GradientAngle = 90;
			this.panelExFilter.TabIndex = 0;
			// 
			// buttonXStart
			// 
			this.buttonXStart.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
			this.buttonXStart.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
			this.buttonXStart.Dock = System.Windows.Forms.DockStyle.Left;
			this.buttonXStart.Location = new System.Drawing.Point(810, 8);
			this.buttonXStart.Name = "buttonXStart";
			this.buttonXStart.Shortcuts.Add(DevComponents.DotNetBar.eShortcut.F6);
			this.buttonXStart.Size = new System.Drawing.Size(100, 21);
			this.buttonXStart.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
			this.buttonXStart.TabIndex = 9;
			this.buttonXStart.Text = "Start";
			this.buttonXStart.Click += new System.EventHandler(this.buttonXStart_Click);
			// 
			// buttonXConnect
			// 
			this.buttonXConnect.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
			this.buttonXConnect.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
			this.buttonXConnect.Dock = System.Windows.Forms.DockStyle.Left;
			this.buttonXConnect.Location = new System.Drawing.Point(710, 8);
			this.buttonXConnect.Name = "buttonXConnect";
			this.buttonXConnect.Shortcuts.Add(DevComponents.DotNetBar.eShortcut.F4);
			this.buttonXConnect.Size = new System.Drawing.Size(100, 21);
			this.buttonXConnect.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
			this.buttonXConnect.TabIndex = 8;
			this.buttonXConnect.Text = "Connect";
			this.buttonXConnect.Click += new System.EventHandler(this.buttonXConnect_Click);
			// 
			// buttonXGoto
			// 
			this.buttonXGoto.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
			this.buttonXGoto.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
			this.buttonXGoto.Dock = System.Windows.Forms.DockStyle.Left;
			this.buttonXGoto.Location = new System.Drawing.Point(610, 8);
			this.buttonXGoto.Name = "buttonXGoto";
			this.buttonXGoto.Size = new System.Drawing.Size(100, 21);
			this.buttonXGoto.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
			this.buttonXGoto.TabIndex = 7;
			this.buttonXGoto.Text = "Goto";
			this.buttonXGoto.Click += new System.EventHandler(this.buttonXGoto_Click);
			// 
			// comboBoxExIn
			// 
			this.comboBoxExIn.DisplayMember = "Text";
			this.comboBoxExIn.Dock = System.Windows.Forms.DockStyle.Left;
			this.comboBoxExIn.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
			this.comboBoxExIn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboBoxExIn.FormattingEnabled = true;
			this.comboBoxExIn.ItemHeight = 14;
			this.comboBoxExIn.Location = new System.Drawing.Point(489, 8);
			this.comboBoxExIn.Name = "comboBoxExIn";
			this.comboBoxExIn.Size = new System.Drawing.Size(121, 20);
			this.comboBoxExIn.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
			this.comboBoxExIn.TabIndex = 5;
			this.comboBoxExIn.SelectedIndexChanged += new System.EventHandler(this.comboBoxExIn_SelectedIndexChanged);
			// 
			// labelXIn
			// 
			// 
			// 
			// 
			this.labelXIn.BackgroundStyle.Class = "";
			this.labelXIn.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
			this.labelXIn.Dock = System.Windows.Forms.DockStyle.Left;
			this.labelXIn.Location = new System.Drawing.Point(453, 8);
			this.labelXIn.Name = "labelXIn";
			this.labelXIn.PaddingLeft = 5;
			this.labelXIn.Size = new System.Drawing.Size(36, 21);
			this.labelXIn.TabIndex = 4;
			this.labelXIn.Text = "in";
			// 
			// comboBoxExAttribute
			// 
			this.comboBoxExAttribute.DisplayMember = "Text";
			this.comboBoxExAttribute.Dock = System.Windows.Forms.DockStyle.Left;
			this.comboBoxExAttribute.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
			this.comboBoxExAttribute.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboBoxExAttribute.FormattingEnabled = true;
			this.comboBoxExAttribute.ItemHeight = 14;
			this.comboBoxExAttribute.Location = new System.Drawing.Point(323, 8);
			this.comboBoxExAttribute.Name = "comboBoxExAttribute";
			this.comboBoxExAttribute.Size = new System.Drawing.Size(130, 20);
			this.comboBoxExAttribute.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
			this.comboBoxExAttribute.TabIndex = 3;
			this.comboBoxExAttribute.SelectedIndexChanged += new System.EventHandler(this.comboBoxExAttribute_SelectedIndexChanged);
			// 
			// labelXAttribute
			// 
			// 
			// 
			// 
			this.labelXAttribute.BackgroundStyle.Class = "";
			this.labelXAttribute.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
			this.labelXAttribute.Dock = System.Windows.Forms.DockStyle.Left;
			this.labelXAttribute.Location = new System.Drawing.Point(248, 8);
			this.labelXAttribute.Name = "labelXAttribute";
			this.labelXAttribute.PaddingLeft = 5;
			this.labelXAttribute.Size = new System.Drawing.Size(75, 21);
			this.labelXAttribute.TabIndex = 2;
			this.labelXAttribute.Text = "Attribute";
			// 
			// textBoxFind
			// 
			this.textBoxFind.Dock = System.Windows.Forms.DockStyle.Left;
			this.textBoxFind.Location = new System.Drawing.Point(148, 8);
			this.textBoxFind.Name = "textBoxFind";
			this.textBoxFind.Size = new System.Drawing.Size(100, 20);
			this.textBoxFind.TabIndex = 1;
			this.textBoxFind.TextChanged += new System.EventHandler(this.textBoxFind_TextChanged);
			// 
			// labelXFind
			// 
			// 
			// 
			// 
			this.labelXFind.BackgroundStyle.Class = "";
			this.labelXFind.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
			this.labelXFind.Dock = System.Windows.Forms.DockStyle.Left;
			this.labelXFind.Location = new System.Drawing.Point(88, 8);
			this.labelXFind.Name = "labelXFind";
			this.labelXFind.PaddingLeft = 5;
			this.labelXFind.Size = new System.Drawing.Size(60, 21);
			this.labelXFind.TabIndex = 0;
			this.labelXFind.Text = "Find";
			// 
			// buttonXRefresh
			// 
			this.buttonXRefresh.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
			this.buttonXRefresh.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
			this.buttonXRefresh.Dock = System.Windows.Forms.DockStyle.Left;
			this.buttonXRefresh.Location = new System.Drawing.Point(8, 8);
			this.buttonXRefresh.Name = "buttonXRefresh";
			this.buttonXRefresh.Shortcuts.Add(DevComponents.DotNetBar.eShortcut.F6);
			this.buttonXRefresh.Size = new System.Drawing.Size(80, 21);
			this.buttonXRefresh.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
			this.buttonXRefresh.TabIndex = 10;
			this.buttonXRefresh.Text = "Refresh";
			this.buttonXRefresh.Click += new System.EventHandler(this.buttonXRefresh_Click);
			// 
			// dataGridViewX1
			// 
			this.dataGridViewX1.AllowUserToAddRows = false;
			this.dataGridViewX1.AllowUserToDeleteRows = false;
			this.dataGridViewX1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			this.dataGridViewX1.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.columnHeaderImage,
            this.Id,
            this.BaseItem,
            this.columnHeaderName,
            this.columnHeaderDescription,
            this.columnHeaderType,
            this.columnHeaderPath,
            this.NodeType,
            this.columnHeaderDestination,
            this.columnHeaderIpAddress});
			this.contextMenuBar1.SetContextMenuEx(this.dataGridViewX1, this.buttonItemContextMenu);
			this.dataGridViewX1.ContextMenuStrip = this.contextMenuStrip1;
			dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
			dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window;
			dataGridViewCellStyle1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText;
			dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight;
			dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.ControlText;
			dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
			this.dataGridViewX1.DefaultCellStyle = dataGridViewCellStyle1;
			this.dataGridViewX1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.dataGridViewX1.GridColor = System.Drawing.Color.FromArgb(((int)(((byte)(208)))), ((int)(((byte)(215)))), ((int)(((byte)(229)))));
			this.dataGridViewX1.HighlightSelectedColumnHeaders = false;
			this.dataGridViewX1.Location = new System.Drawing.Point(0, 37);
			this.dataGridViewX1.Name = "dataGridViewX1";
			this.dataGridViewX1.ReadOnly = true;
			this.dataGridViewX1.RowHeadersWidth = 25;
			this.dataGridViewX1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
			this.dataGridViewX1.Size = new System.Drawing.Size(901, 315);
			this.dataGridViewX1.TabIndex = 1;
			// 
			// columnHeaderImage
			// 
			this.columnHeaderImage.DataPropertyName = "TypeImage";
			this.columnHeaderImage.HeaderText = "";
			this.columnHeaderImage.Name = "columnHeaderImage";
			this.columnHeaderImage.ReadOnly = true;
			this.columnHeaderImage.Width = 30;
			// 
			// Id
			// 
			this.Id.DataPropertyName = "Id";
			this.Id.HeaderText = "Id";
			this.Id.Name = "Id";
			this.Id.ReadOnly = true;
			this.Id.Visible = false;
			// 
			// BaseItem
			// 
			this.BaseItem.DataPropertyName = "BaseItem";
			this.BaseItem.HeaderText = "BaseItem";
			this.BaseItem.Name = "BaseItem";
			this.BaseItem.ReadOnly = true;
			this.BaseItem.Visible = false;
			// 
			// columnHeaderName
			// 
			this.columnHeaderName.DataPropertyName = "DisplayName";
			this.columnHeaderName.HeaderText = "Name";
			this.columnHeaderName.MinimumWidth = 50;
			this.columnHeaderName.Name = "columnHeaderName";
			this.columnHeaderName.ReadOnly = true;
			this.columnHeaderName.Width = 150;
			// 
			// columnHeaderDescription
			// 
			this.columnHeaderDescription.DataPropertyName = "Description";
			this.columnHeaderDescription.HeaderText = "Description";
			this.columnHeaderDescription.MinimumWidth = 50;
			this.columnHeaderDescription.Name = "columnHeaderDescription";
			this.columnHeaderDescription.ReadOnly = true;
			this.columnHeaderDescription.Width = 150;
			// 
			// columnHeaderType
			// 
			this.columnHeaderType.DataPropertyName = "TypeText";
			this.columnHeaderType.HeaderText = "Type";
			this.columnHeaderType.MinimumWidth = 50;
			this.columnHeaderType.Name = "columnHeaderType";
			this.columnHeaderType.ReadOnly = true;
			// 
			// columnHeaderPath
			// 
			this.columnHeaderPath.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
			this.columnHeaderPath.DataPropertyName = "DisplayPath";
			this.columnHeaderPath.HeaderText = "Path";
			this.columnHeaderPath.MinimumWidth = 50;
			this.columnHeaderPath.Name = "columnHeaderPath";
			this.columnHeaderPath.ReadOnly = true;
			// 
			// NodeType
			// 
			this.NodeType.DataPropertyName = "NodeType";
			this.NodeType.HeaderText = "NodeType";
			this.NodeType.Name = "NodeType";
			this.NodeType.ReadOnly = true;
			this.NodeType.Visible = false;
			// 
			// columnHeaderDestination
			// 
			this.columnHeaderDestination.DataPropertyName = "Destination";
			this.columnHeaderDestination.HeaderText = "Destination";
			this.columnHeaderDestination.Name = "columnHeaderDestination";
			this.columnHeaderDestination.ReadOnly = true;
			// 
			// columnHeaderIpAddress
			// 
			this.columnHeaderIpAddress.DataPropertyName = "IpAddress";
			this.columnHeaderIpAddress.HeaderText = "IP address";
			this.columnHeaderIpAddress.Name = "columnHeaderIpAddress";
			this.columnHeaderIpAddress.ReadOnly = true;
			// 
			// contextMenuStrip1
			// 
			this.contextMenuStrip1.Name = "contextMenuStrip1";
			this.contextMenuStrip1.Size = new System.Drawing.Size(61, 4);
			// 
			// contextMenuBar1
			// 
			this.contextMenuBar1.AntiAlias = true;
			this.contextMenuBar1.Items.AddRange(new DevComponents.DotNetBar.BaseItem[] {
            this.buttonItemContextMenu});
			this.contextMenuBar1.Location = new System.Drawing.Point(8, 81);
			this.contextMenuBar1.Name = "contextMenuBar1";
			this.contextMenuBar1.Size = new System.Drawing.Size(75, 25);
			this.contextMenuBar1.Stretch = true;
			this.contextMenuBar1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
			this.contextMenuBar1.TabIndex = 2;
			this.contextMenuBar1.TabStop = false;
			this.contextMenuBar1.Text = "contextMenuBar1";
			// 
			// buttonItemContextMenu
			// 
			this.buttonItemContextMenu.AutoExpandOnClick = true;
			this.buttonItemContextMenu.Name = "buttonItemContextMenu";
			this.buttonItemContextMenu.SubItems.AddRange(new DevComponents.DotNetBar.BaseItem[] {
            this.buttonItemGoto,
            this.buttonItemProperties});
			this.buttonItemContextMenu.Text = "buttonItem1";
			// 
			// buttonItemGoto
			// 
			this.buttonItemGoto.Name = "buttonItemGoto";
			this.buttonItemGoto.Text = "buttonItemGoto";
			this.buttonItemGoto.Click += new System.EventHandler(this.buttonItemGoto_Click);
			// 
			// buttonItemProperties
			// 
			this.buttonItemProperties.Name = "buttonItemProperties";
			this.buttonItemProperties.Text = "buttonItemProperties";
			this.buttonItemProperties.Click += new System.EventHandler(this.buttonItemProperties_Click);
			// 
			// FindControl
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.contextMenuBar1);
			this.Controls.Add(this.dataGridViewX1);
			this.Controls.Add(this.panelExFilter);
			this.Name = "FindControl";
			this.Size = new System.Drawing.Size(901, 352);
			this.panelExFilter.ResumeLayout(false);
			this.panelExFilter.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.dataGridViewX1)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.contextMenuBar1)).EndInit();
			this.ResumeLayout(false);

		}
	}
}
