using System;
using System.Collections.Generic;
using System.Windows.Forms;
using CloudAdminAPI.Access;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Helper;
using CloudAdminCommon.Interfaces;
using PlugInICA.DataObjects;
using prileno.vSIT2;
using WFICALib;
using Resources = PlugInICA.Properties.Resources;

namespace PlugInICA.Controls
{
    /// <summary>
    /// Shows one ICA session in the ICA client object and reports its start and end to the host.
    /// </summary>
    public class ICAClientControl : UserControl, IClientControl
    {
        // session encryption and colour names of the ICA client, in the order of the enums
        private static readonly string[] EncryptionLevels = { "Encrypt", "EncRC5-0", "EncRC5-40", "EncRC5-56", "EncRC5-128" };
        // 16 colours, 256 colours, 16 bit, 24 bit; 24 bit is the deepest the client offers
        private static readonly string[] ColorDepths = { "1", "2", "4", "8", "8" };

        private readonly ICAClient m_Client = new ICAClient();

        public event ClientEventHandlerDelegate OnConnected;
        public event ClientEventHandlerDelegate OnDisconnected;
        public event ClientEventHandlerDelegate OnRequestLeaveFullScreen;
        public event ClientEventHandlerDelegate OnRequestGoFullScreen;
        public event ClientEventHandlerDelegate OnRequestContainerMinimize;
        public event ClientEventHandlerDelegate OnConfirmClose;

        public ICAClientControl()
        {
            m_Client.Dock = DockStyle.Fill;
            m_Client.OnConnect += delegate { if (OnConnected != null) OnConnected(); };
            m_Client.OnDisconnect += delegate { if (OnDisconnected != null) OnDisconnected(); };
            m_Client.OnConnectFailed += client_OnConnectFailed;
            Controls.Add(m_Client);
        }

        /// <summary>
        /// The ICA client object that holds the session.
        /// </summary>
        public ICAClient Client
        {
            get { return m_Client; }
        }

        public bool Connect(ConnectionParameter connParams, CredentialsParameter credParams)
        {
            ICAConnectionProperties connProps = (ICAConnectionProperties)PropertiesHelper.GetPropertyObjectFromList(connParams.Properties, typeof(ICAConnectionProperties))
                ?? new ICAConnectionProperties();
            ICAResourcesProperties resProps = (ICAResourcesProperties)PropertiesHelper.GetPropertyObjectFromList(connParams.Properties, typeof(ICAResourcesProperties))
                ?? new ICAResourcesProperties();

            // Host name precedence: Destination, then IpAddress.
            m_Client.Address = !string.IsNullOrEmpty(connParams.ConnectionProperties.Destination)
                ? connParams.ConnectionProperties.Destination : connParams.ConnectionProperties.IpAddress;
            m_Client.ICAPortNumber = connParams.QuickConnect && connParams.QuickConnectPort > 0
                ? connParams.QuickConnectPort : int.Parse(connProps.Port);

            if (credParams != null && credParams.CredentialsProperties != null)
            {
                m_Client.Username = credParams.CredentialsProperties.Username;
                m_Client.Domain = credParams.CredentialsProperties.Domain;
                if (credParams.CredentialsProperties.Password != null && !credParams.CredentialsProperties.AlwaysPromptForPassword)
                    m_Client.SetProp("Password", vSecureIT2.GetClearTextPassword(credParams.CredentialsProperties.Password));
            }

            if (connParams.DisplayProperties != null && !connParams.DisplayProperties.ShowInTab)
            {
                m_Client.DesiredHRes = connParams.DisplayProperties.ResolutionX;
                m_Client.DesiredVRes = connParams.DisplayProperties.ResolutionY;
            }
            m_Client.SetProp("EncryptionLevelSession", EncryptionLevels[(int)connProps.Encryption]);
            m_Client.SetProp("DesiredColor", ColorDepths[(int)connProps.ColorDepth]);
            m_Client.SetProp("Compress", OnOff(connProps.Compression));
            m_Client.SetProp("SmartSizing", OnOff(connProps.SmartSizing));
            m_Client.SetProp("SessionReliability", OnOff(connProps.SessionReliability));
            m_Client.SetProp("ClientAudio", OnOff(resProps.Audio != ICAAudioTypes.None));
            // 0 = high, 1 = medium, 2 = low quality
            if (resProps.Audio != ICAAudioTypes.None)
                m_Client.SetProp("AudioBandwidthLimit", (ICAAudioTypes.High - resProps.Audio).ToString());
            m_Client.SetProp("CDMAllowed", OnOff(resProps.LocalDrives));
            m_Client.SetProp("ClientPrinter", OnOff(resProps.Printer));
            m_Client.SetProp("LPTMappingAllowed", OnOff(resProps.LPTPort));
            m_Client.SetProp("COMMappingAllowed", OnOff(resProps.COMPort));

            m_Client.Connect();
            return true;
        }

        private static string OnOff(bool value)
        {
            return value ? "On" : "Off";
        }

        private void client_OnConnectFailed(object sender, EventArgs e)
        {
            MessagesAccessor.Messages.AddMessage(this, MessageTypes.Error, string.Format(Resources.Message_ConnectFailed, m_Client.Address, m_Client.ICAPortNumber));
            if (OnDisconnected != null)
                OnDisconnected();
        }

        public void Disconnect()
        {
            m_Client.Disconnect();
        }

        public void FullScreen()
        {
            if (OnRequestGoFullScreen != null)
                OnRequestGoFullScreen();
        }

        public void LeaveFullScreen()
        {
            if (OnRequestLeaveFullScreen != null)
                OnRequestLeaveFullScreen();
        }

        public int DesktopWidth
        {
            get { return m_Client.DesiredHRes; }
        }

        public int DesktopHeight
        {
            get { return m_Client.DesiredVRes; }
        }

        public bool SizeAdjusted
        {
            get { return false; }
        }

        public List<ToolStripItem> AdministrationToolbarMenuItems
        {
            get { return new List<ToolStripItem>(); }
        }

        public List<ToolStripItem> AdministrationContextMenuItems
        {
            get { return new List<ToolStripItem>(); }
        }
    }
}
