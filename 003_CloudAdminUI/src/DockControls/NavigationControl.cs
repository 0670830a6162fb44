/*
 * Hosts a navigation tree under a live search box and filters the tree as the user types. A
 * WinForms timer debounces the filtering: each text change restarts the timer, and its tick stops
 * it and sets the visibility of every top-level node through TreeHelper. The tree is handed in
 * once through the AdvTree setter; until then, text changes are ignored. While the search box has
 * focus, the desktop's delete shortcut is switched off, and it is switched back on when focus
 * leaves.
 */
using System;
using System.Windows.Forms;
using CloudAdminResources;
using CloudAdminCommon.Access;
using CloudAdminCommon.Helper;
using CloudAdminUI.DockControls;
using CloudAdminCommon;

namespace CloudAdminUI.DockControls
{
    public partial class NavigationControl : UserControl, CloudAdminCommon.Interfaces.IFloatExtension
    {
        /// <summary>
        /// Backing field for FloatWindowIcon; it stays null until someone sets it.
        /// </summary>
        private System.Drawing.Icon m_Icon = null;

        #region Ctor

        /// <summary>
        /// Set only by the AdvTree setter; both the TextChanged guard and the tick depend on it.
        /// </summary>
        private DevComponents.AdvTree.AdvTree m_NavTree;
        private System.Windows.Forms.Timer m_Timer;

        public NavigationControl()
        {
            InitializeComponent();
            this.LocalizeControls();

            this.HelpRequested += new HelpEventHandler(NavigationControl_HelpRequested);
            textBoxXSearch.GotFocus += new EventHandler(textBoxXSearch_GotFocus);
            textBoxXSearch.Leave += new EventHandler(textBoxXSearch_Leave);

            // The profile timeout is used only when it is positive; otherwise the timer keeps its
            // default interval of 100 ms.
            m_Timer = new Timer();
            if (ProfileAccessor.Profile.SearchBufferExpireTimeout > 0)
            {
                m_Timer.Interval = ProfileAccessor.Profile.SearchBufferExpireTimeout;
            }
            m_Timer.Tick += new EventHandler(m_Timer_Tick);
        }

        void m_Timer_Tick(object sender, EventArgs e)
        {
            // Stopping here makes each burst of typing cause only one filter pass.
            if (m_Timer.Enabled)
            {
                m_Timer.Stop();
            }

            // Only top-level nodes are visited, each judged against the current search text.
            foreach (DevComponents.AdvTree.Node item in m_NavTree.Nodes)
            {
                item.Visible = TreeHelper.CheckNodeVisibleBySearch(item, this.textBoxXSearch.Text);
            }
        }

        void textBoxXSearch_Leave(object sender, EventArgs e)
        {
            CloudAdminAPI.Access.DesktopAccessor.DesktopInterface.SetDelShortcut(true);
        }

        void textBoxXSearch_GotFocus(object sender, EventArgs e)
        {
            CloudAdminAPI.Access.DesktopAccessor.DesktopInterface.SetDelShortcut(false);
        }

        #endregion Ctor

        /// <summary>
        /// Blendet oder zeigt die Suche in der Navigation an.
        /// </summary>
        /// <value><c>true</c> Suche ausblenden; <c>false</c> Suche anzeigen</value>
        public Boolean HideLiveSearch
        {
            set
            {
                // True hides the box. Clearing the text raises TextChanged only if there was text,
                // and that re-runs the filter.
                this.textBoxXSearch.Visible = !value;

                if (!value)
                {
                    this.textBoxXSearch.Text = string.Empty;
                }
            }
        }

        private void NavigationControl_HelpRequested(object sender, HelpEventArgs hlpevent)
        {
            HelpFileCaller.OpenHelpTopic(HelpTopicIds.Navigation);
        }

        /// <summary>
        /// Setzt den AdvTree für die Navigation
        /// </summary>
        public DevComponents.AdvTree.AdvTree AdvTree
        {
            set
            {
                // Only the first tree is accepted; later assignments are ignored while the panel
                // holds any control.
                if (this.panelTree.Controls.Count == 0)
                {
                    this.panelTree.Controls.Add(value);
                    m_NavTree = value;
                }
            }
        }

        #region Language

        private void LocalizeControls()
        {
            this.textBoxXSearch.WatermarkText = Properties.Resources.Navigation_Watermark_Search;
        }

        #endregion

        #region IFloatExtension

        public System.Drawing.Icon FloatWindowIcon
        {
            get { return m_Icon; }
            set { m_Icon = value; }
        }

        #endregion

        private void textBoxXSearch_TextChanged(object sender, EventArgs e)
        {
            if (this.m_NavTree == null)
            {
                return;
            }

            if (m_Timer.Enabled)
            {
                m_Timer.Stop();
            }
            // Setting Enabled to true starts the timer even when the timeout is not positive.
            // Example with a timeout of 500: typing "a" then "b" within 500 ms restarts the timer,
            // so one filter runs 500 ms after "b".
            m_Timer.Enabled = true;

            if (ProfileAccessor.Profile.SearchBufferExpireTimeout > 0)
            {
                m_Timer.Interval = ProfileAccessor.Profile.SearchBufferExpireTimeout;
                m_Timer.Start();
            }
        }
    }
}
