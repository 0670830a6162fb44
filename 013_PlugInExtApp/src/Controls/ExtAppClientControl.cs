using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Windows.Forms;
using CloudAdminAPI.Access;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Helper;
using CloudAdminCommon.Interfaces;
using PlugInExtApp.DataObjects;
using PlugInExtApp.Properties;

namespace PlugInExtApp.Controls
{
    /// <summary>
    /// Runs the external application of a connection: connected once it started, disconnected when it exits.
    /// </summary>
    public class ExtAppClientControl : UserControl, IClientControl
    {
        private Process m_Process;

        public event ClientEventHandlerDelegate OnConnected;
        public event ClientEventHandlerDelegate OnDisconnected;
        public event ClientEventHandlerDelegate OnRequestLeaveFullScreen;
        public event ClientEventHandlerDelegate OnRequestGoFullScreen;
        public event ClientEventHandlerDelegate OnRequestContainerMinimize;
        public event ClientEventHandlerDelegate OnConfirmClose;

        /// <summary>
        /// The started application; null before Connect.
        /// </summary>
        public Process ExtAppProcess
        {
            get { return m_Process; }
        }

        public bool Connect(ConnectionParameter connParams, CredentialsParameter credParams)
        {
            ExtAppGeneralProperties props = (ExtAppGeneralProperties)PropertiesHelper.GetPropertyObjectFromList(connParams.Properties, typeof(ExtAppGeneralProperties));
            if (props == null || string.IsNullOrEmpty(props.Filename))
            {
                MessagesAccessor.Messages.AddMessage(this, MessageTypes.Error, Resources.Message_NoApplication);
                return false;
            }

            Process process = new Process();
            process.StartInfo = new ProcessStartInfo(props.Filename, props.Arguments)
            {
                WorkingDirectory = props.WorkingDir,
                UseShellExecute = props.UseShellExecute
            };
            process.EnableRaisingEvents = true;
            // Exited is raised on the thread of this control.
            process.SynchronizingObject = this;
            process.Exited += process_Exited;
            try
            {
                process.Start();
            }
            catch (Exception ex)
            {
                MessagesAccessor.Messages.AddMessage(this, MessageTypes.Error, string.Format(Resources.Message_CannotStart, props.Filename), ex);
                return false;
            }
            m_Process = process;

            if (OnConnected != null)
                OnConnected();

            // A window of another process cannot be placed into this control here.
            if (props.TryToIntegrate)
                MessagesAccessor.Messages.AddMessage(this, MessageTypes.Information, string.Format(Resources.Message_CannotIntegrate, props.Filename));

            if (props.WaitForExit)
                process.WaitForExit(props.WaitForExitMaximumWait * 1000);
            return true;
        }

        private void process_Exited(object sender, EventArgs e)
        {
            if (OnDisconnected != null)
                OnDisconnected();
        }

        /// <summary>
        /// Asks the application to close its main window; one without a window is ended.
        /// </summary>
        public void Disconnect()
        {
            if (m_Process != null && !m_Process.HasExited && !m_Process.CloseMainWindow())
                m_Process.Kill();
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
            get { return Width; }
        }

        public int DesktopHeight
        {
            get { return Height; }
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
