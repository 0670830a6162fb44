using System;
using System.Windows.Forms;
using CloudAdminAPI.Access;
using CloudAdminCommon.DataObjects;
using PlugInVMware.Helper;
using PlugInVMware.Properties;
using prileno.vVE;
using prileno.vVE.vVM;
using prileno.vVE.vVM.Frontend;

namespace PlugInVMware.Controls
{
    public partial class EsxConsoleControl
    {
        #region IClientControl Members

        /// <summary>
        /// Opens the console of the machine behind the connection. The environment and its
        /// credentials come from the folder the machine was synced from; the console control of
        /// the connected vSphere version is docked into panel1. A failure is reported and gives
        /// false.
        /// </summary>
        public bool Connect(ConnectionParameter connParams, CredentialsParameter credParams)
        {
            m_ConnParams = connParams;

            VirtualEnvironment env = VMwareActionHelper.GetVirtualEnvironment(connParams.BaseItem.ItemId);
            // GetVirtualEnvironment has already posted a warning when it returns null.
            if (env == null)
                return false;
            m_Env = env;

            if (!m_Environment.ConnectEnvironment(m_Env))
            {
                MessagesAccessor.Messages.AddMessage(this, MessageTypes.Error, Resources.ErrorLoadingConsoleControl, Resources.NoValidEsxServer);
                return false;
            }

            Control parent = panel1;
            GetConsoleResult result = VMwareLogicHelperClass.GetConsole(m_Environment, connParams.BaseItem.ExternalId, ref parent);
            foreach (Control control in panel1.Controls)
            {
                if (control is ESXConsoleControlBase)
                    m_EsxConsole = (ESXConsoleControlBase)control;
            }

            // GetConsole reports Complete also when the console could not open the session, so
            // the console itself is asked as well.
            if (result.Result != FunctionResults.Complete || m_EsxConsole == null || !m_EsxConsole.IsConnected)
            {
                MessagesAccessor.Messages.AddMessage(this, MessageTypes.Error, Resources.ErrorLoadingConsoleControl, result.ErrorDescription);
                return false;
            }

            m_VirtualMachine = result.VMObject;
            m_EsxConsole.ConnectionStateChanged += new ConnectionStateChangedEventHandler(EsxConsole_ConnectionStateChanged);

            if (OnConnected != null)
                OnConnected();

            return true;
        }

        /// <summary>
        /// Not used. Suppress
        /// </summary>
        public void LeaveFullScreen()
        {
        }

        #endregion

        /// <summary>
        /// A console that loses its session ends the connection of the container.
        /// </summary>
        private void EsxConsole_ConnectionStateChanged(object sender, ConnectionStateChangedEventArgs e)
        {
            if (!e.IsConnected && OnDisconnected != null)
                OnDisconnected();
        }
    }
}
