using System;
using System.Collections.Generic;


using System.Drawing;
using System.Windows.Forms;
using prileno.vVE.vVM;
using prileno.vVE.vVM.Frontend;
using prileno.vVE;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Interfaces;
using PlugInVMware.Properties;
using PlugInVMware.Helper;

namespace PlugInVMware.Controls
{
    public partial class EsxConsoleControl : UserControl, IClientControl
    {
        #region Fields

        private System.ComponentModel.IContainer components;
        private Panel panel1;

        #endregion

        #region Events

        public event ClientEventHandlerDelegate OnConnected;
        public event ClientEventHandlerDelegate OnDisconnected;
        public event ClientEventHandlerDelegate OnRequestLeaveFullScreen;
        public event ClientEventHandlerDelegate OnRequestGoFullScreen;
        public event ClientEventHandlerDelegate OnRequestContainerMinimize;
        public event ClientEventHandlerDelegate OnConfirmClose;

        #endregion


        #region Methods

        /// <summary>
        /// 
        /// </summary>
        /// <param name="disposing"></param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }


        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.panel1 = new System.Windows.Forms.Panel();
            this.SuspendLayout();
            // 
            // panel1
            // 
            this.panel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.panel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel1.Location = new System.Drawing.Point(0, 0);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(413, 321);
            this.panel1.TabIndex = 0;
            // 
            // EsxConsoleControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.panel1);
            this.Name = "EsxConsoleControl";
            this.Size = new System.Drawing.Size(413, 321);
            this.ResumeLayout(false);

        }

        #endregion


        #endregion

        #region Properties

        #region Not used because the client will not be shown fullscreen

        /// <summary>
        /// Not used because the client will not be shown fullscreen
        /// </summary>
        public int DesktopWidth
        {
            get
            {
                return 0; // always 0
            }
        }

        /// <summary>
        /// Not used because the client will not be shown fullscreen
        /// </summary>
        public int DesktopHeight
        {
            get
            {
                return 0; // always 0
            }
        }

        /// <summary>
        /// Not used because the client will not be shown fullscreen
        /// </summary>
        public bool SizeAdjusted
        {
            get
            {
                return false; // no adjusment allowed
            }
        }

        #endregion

        /// <summary>
        /// Gets the ((other) menu items for the adminiostration Toolbar of the container. The parameters are used by the application to access
        /// the administration properties of the client.
        /// </summary>
        /// <returns>A list of user controles for a toolbar containing 0-n items, any derived from
        /// the ClientAdminMenueItem class. If there are no special items for the toolbar, you have to initialize the generic list or return null.</returns>
        /// <remarks>
        /// The client is allowed to access the properties in the Administrator interface from here.
        /// The Interface offers access to the server and the connection, the disembodied content of the connection,
        /// the container and the plugIn itself. Access is only allowed for read access to the server (and the items for a connection with matching (dummy)itemId).
        /// The Context additionally shows the settings of the plugIn and the container.
        /// Even the application (Setting for PlugIns and Conatiner as well as the version information is readable.
        /// <para>Settings of the application usable to reflect appearance or additional tools should be accessed from here as well.</para>
        /// <para>Write access to the settings of the server is usually not needed and therefor not implemented. If you feel it should be added, contact us.
        /// In cases, where additional write access would be needed, the container and the application invoke special
        /// methods for changes.</para>
        /// <para>The interface IClientAdmins might be refined in different ways, if necessary</para>
        /// <para>Communication, detailed design and detailed object oriented descripion of individual PlugIns, however, 
        /// are your responsibility.</para>
        /// </remarks>
        public List<ToolStripItem> AdministrationToolbarMenuItems
        {
            get
            {
                return new List<ToolStripItem>() { btnVM };
            }
        }

        /// <summary>
        /// Gets the ((other) menu items for the adminiostration Toolbar of the container. The parameters are used by the application to access
        /// the administration properties of the client.
        /// </summary>
        /// <returns>A list of user controles for a toolbar containing 0-n items, any derived from
        /// the ClientAdminMenueItem class. If there are no special items for the toolbar, you have to initialize the generic list or return null.</returns>
        /// <remarks>
        /// The client is allowed to access the properties in the Administrator interface from here.
        /// The Interface offers access to the server and the connection, the disembodied content of the connection,
        /// the container and the plugIn itself. Access is only allowed for read access to the server (and the items for a connection with matching (dummy)itemId).
        /// The Context additionally shows the settings of the plugIn and the container.
        /// Even the application (Setting for PlugIns and Conatiner as well as the version information is readable.
        /// <para>Settings of the application usable to reflect appearance or additional tools should be accessed from here as well.</para>
        /// <para>Write access to the settings of the server is usually not needed and therefor not implemented. If you feel it should be added, contact us.
        /// In cases, where additional write access would be needed, the container and the application invoke special
        /// methods for changes.</para>
        /// <para>The interface IClientAdmins might be refined in different ways, if necessary</para>
        /// <para>Communication, detailed design and detailed object oriented descripion of individual PlugIns, however, 
        /// are your responsibility.</para>
        /// </remarks>
        public List<ToolStripItem> AdministrationContextMenuItems
        {
            get
            {
                return new List<ToolStripItem>() { btnVM2 };
            }
        }

        #endregion

        private ESXEnvironment m_Environment = new ESXEnvironment();
        private VirtualEnvironment m_Env = new prileno.vVE.VirtualEnvironment();
        private VirtualMachine m_VirtualMachine = new prileno.vVE.VirtualMachine();
        private ESXConsoleControlBase m_EsxConsole;
        private ConnectionParameter m_ConnParams;
        private ToolStripMenuItem btnVM = new ToolStripMenuItem();
        private ToolStripMenuItem btnVM2 = new ToolStripMenuItem();
        private ToolStripMenuItem btSendCtrlAltDel = new ToolStripMenuItem();
        private ToolStripMenuItem btSendCtrlAltDel2 = new ToolStripMenuItem();
        private ToolStripMenuItem buttonItemEsxShutdown = new ToolStripMenuItem();
        private ToolStripMenuItem buttonItemEsxShutdown2 = new ToolStripMenuItem();
        private ToolStripMenuItem buttonItemEsxReboot = new ToolStripMenuItem();
        private ToolStripMenuItem buttonItemEsxReboot2 = new ToolStripMenuItem();
        private ToolStripMenuItem buttonItemEsxStart = new ToolStripMenuItem();
        private ToolStripMenuItem buttonItemEsxStart2 = new ToolStripMenuItem();
        private ToolStripMenuItem buttonItemEsxStop = new ToolStripMenuItem();
        private ToolStripMenuItem buttonItemEsxStop2 = new ToolStripMenuItem();
        private ToolStripMenuItem buttonItemEsxPause = new ToolStripMenuItem();
        private ToolStripMenuItem buttonItemEsxPause2 = new ToolStripMenuItem();
        private ToolStripMenuItem buttonItemEsxReset = new ToolStripMenuItem();
        private ToolStripMenuItem buttonItemEsxReset2 = new ToolStripMenuItem();
        private ToolStripSeparator menEsxSep1 = new ToolStripSeparator();
        private ToolStripSeparator menEsxSep2 = new ToolStripSeparator();

        /// <summary>
        /// Constructor
        /// </summary>
        public EsxConsoleControl()
        {
            InitializeComponent();

            CreateMenuItems();
        }

        /// <summary>
        /// Create the Menu Items for the Toolbar and the Tree mouse right-click menu
        /// </summary>
        private void CreateMenuItems()
        {
            btnVM.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
            btnVM.ImageTransparentColor = Color.Magenta;
            btnVM.Name = "btnVM";
            btnVM.Size = new System.Drawing.Size(60, 22);
            btnVM.Image = Resources.VMware16;
            btnVM.Text = "VMware";
            btnVM.DropDownItems.Add(btSendCtrlAltDel);
            btnVM.DropDownItems.Add(menEsxSep1);

            btnVM2.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
            btnVM2.ImageTransparentColor = Color.Magenta;
            btnVM2.Name = "btnRDP2";
            btnVM2.Size = new System.Drawing.Size(60, 22);
            btnVM2.Image = Resources.VMware16;
            btnVM2.Text = "VMware";
            btnVM2.DropDownItems.Add(btSendCtrlAltDel2);
            btnVM2.DropDownItems.Add(menEsxSep2);

            btSendCtrlAltDel.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
            btSendCtrlAltDel.Name = "btSendCtrlAltDel";
            btSendCtrlAltDel.Text = Resources.Connection_MenuExtension_SendCtrlAltDel;
            btSendCtrlAltDel.Image = Resources.keyboard_key16;
            btSendCtrlAltDel.Click += new EventHandler(btnSendCtrlAltDel_Click);

            btSendCtrlAltDel2.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
            btSendCtrlAltDel2.Name = "btSendCtrlAltDel2";
            btSendCtrlAltDel2.Text = Resources.Connection_MenuExtension_SendCtrlAltDel;
            btSendCtrlAltDel2.Image = Resources.keyboard_key16;
            btSendCtrlAltDel2.Click += new EventHandler(btnSendCtrlAltDel_Click);

            #region Esx

            buttonItemEsxStart.Name = "buttonItemEsxStart";
            buttonItemEsxStart.Text = Resources.MenuItem_EsxStart;
            buttonItemEsxStart.Click += new EventHandler(buttonItemEsxStart_Click);
            btnVM.DropDownItems.Add(buttonItemEsxStart);

            buttonItemEsxStart2.Name = "buttonItemEsxStart2";
            buttonItemEsxStart2.Text = Resources.MenuItem_EsxStart;
            buttonItemEsxStart2.Click += new EventHandler(buttonItemEsxStart_Click);
            btnVM2.DropDownItems.Add(buttonItemEsxStart2);

            buttonItemEsxStop.Name = "buttonItemEsxStop";
            buttonItemEsxStop.Text = Resources.MenuItem_EsxStop;
            buttonItemEsxStop.Click += new EventHandler(buttonItemEsxStop_Click);
            btnVM.DropDownItems.Add(buttonItemEsxStop);

            buttonItemEsxStop2.Name = "buttonItemEsxStop2";
            buttonItemEsxStop2.Text = Resources.MenuItem_EsxStop;
            buttonItemEsxStop2.Click += new EventHandler(buttonItemEsxStop_Click);
            btnVM2.DropDownItems.Add(buttonItemEsxStop2);

            buttonItemEsxPause.Name = "buttonItemEsxPause";
            buttonItemEsxPause.Text = Resources.MenuItem_EsxPause;
            buttonItemEsxPause.Click += new EventHandler(buttonItemEsxPause_Click);
            btnVM.DropDownItems.Add(buttonItemEsxPause);

            buttonItemEsxPause2.Name = "buttonItemEsxPause2";
            buttonItemEsxPause2.Text = Resources.MenuItem_EsxPause;
            buttonItemEsxPause2.Click += new EventHandler(buttonItemEsxPause_Click);
            btnVM2.DropDownItems.Add(buttonItemEsxPause2);

            buttonItemEsxReset.Name = "buttonItemEsxReset";
            buttonItemEsxReset.Text = Resources.MenuItem_EsxReset;
            buttonItemEsxReset.Click += new EventHandler(buttonItemEsxReset_Click);
            btnVM.DropDownItems.Add(buttonItemEsxReset);
            
            buttonItemEsxReset2.Name = "buttonItemEsxReset2";
            buttonItemEsxReset2.Text = Resources.MenuItem_EsxReset;
            buttonItemEsxReset2.Click += new EventHandler(buttonItemEsxReset_Click);
            btnVM2.DropDownItems.Add(buttonItemEsxReset2);
            
            buttonItemEsxReboot.Name = "buttonItemEsxReboot";
            buttonItemEsxReboot.Text = Resources.MenuItem_EsxReboot;
            buttonItemEsxReboot.Click += new EventHandler(buttonItemEsxReboot_Click);
            btnVM.DropDownItems.Add(buttonItemEsxReboot);

            buttonItemEsxReboot2.Name = "buttonItemEsxReboot2";
            buttonItemEsxReboot2.Text = Resources.MenuItem_EsxReboot;
            buttonItemEsxReboot2.Click += new EventHandler(buttonItemEsxReboot_Click);
            btnVM2.DropDownItems.Add(buttonItemEsxReboot2);

            buttonItemEsxShutdown.Name = "buttonItemEsxShutdown";
            buttonItemEsxShutdown.Text = Resources.MenuItem_EsxShutdown;
            buttonItemEsxShutdown.Click += new EventHandler(buttonItemEsxShutdown_Click);
            btnVM.DropDownItems.Add(buttonItemEsxShutdown);

            buttonItemEsxShutdown2.Name = "buttonItemEsxShutdown2";
            buttonItemEsxShutdown2.Text = Resources.MenuItem_EsxShutdown;
            buttonItemEsxShutdown2.Click += new EventHandler(buttonItemEsxShutdown_Click);
            btnVM2.DropDownItems.Add(buttonItemEsxShutdown2);

            #endregion
        }

        #region Action Menu Handlers

        #region Esx

        /// <summary>
        /// Button Item Start ESX VM Clicked
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void buttonItemEsxStart_Click(object sender, EventArgs e)
        {
            VMwareActionHelper.EsxStartAction(new List<Guid> { m_ConnParams.BaseItem.ItemId }, EsxActionTypes.StartVM);
        }
        /// <summary>
        /// Button Item Stop ESX VM Clicked
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void buttonItemEsxStop_Click(object sender, EventArgs e)
        {
            VMwareActionHelper.EsxStartAction(new List<Guid> { m_ConnParams.BaseItem.ItemId }, EsxActionTypes.StopVM);
        }
        /// <summary>
        /// Button Item Pause ESX VM Clicked
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void buttonItemEsxPause_Click(object sender, EventArgs e)
        {
            VMwareActionHelper.EsxStartAction(new List<Guid> { m_ConnParams.BaseItem.ItemId }, EsxActionTypes.PauseVM);
        }

        /// <summary>
        /// Button Item Reset ESX VM Clicked
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void buttonItemEsxReset_Click(object sender, EventArgs e)
        {
            VMwareActionHelper.EsxStartAction(new List<Guid> { m_ConnParams.BaseItem.ItemId }, EsxActionTypes.ResetVM);
        }

        /// <summary>
        /// Button Item Reboot ESX VM Clicked
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void buttonItemEsxReboot_Click(object sender, EventArgs e)
        {
            VMwareActionHelper.EsxStartAction(new List<Guid> { m_ConnParams.BaseItem.ItemId }, EsxActionTypes.RebootVM);
        }

        /// <summary>
        /// Button Item Shutdown ESX VM Clicked
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void buttonItemEsxShutdown_Click(object sender, EventArgs e)
        {
            VMwareActionHelper.EsxStartAction(new List<Guid> { this.m_ConnParams.BaseItem.ItemId }, EsxActionTypes.ShutdownVM);
        }
        #endregion

        /// <summary>
        /// Send CTRL-ALT-DEL
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnSendCtrlAltDel_Click(Object sender, EventArgs e)
        {
            if (this.m_EsxConsole != null)
                this.m_EsxConsole.SendControlAltDelete();
        }
        #endregion

        #region IClientControl Members

        public void Disconnect()
        {
            if (this.m_EsxConsole != null)
                this.m_EsxConsole.Disconnect();
        }

        /// <summary>
        /// Not used. Suppress
        /// </summary>
        public void FullScreen()
        {
        }
        #endregion
    }
}
