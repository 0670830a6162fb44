/*
 * Shuts down or restarts Linux hosts over SSH after the user confirms in a dialog.
 * OnShutdownOrRestartServerLinux builds a warning text that depends on how many connections are
 * selected and asks Yes/No. It then runs a reboot or halt command on each connection that has
 * stored credentials, and logs each success in the change log. The SSH executor sends its output
 * to OutputReceiver, which appends it to a static buffer. The loop clears that buffer before each
 * host and attaches its contents to the warning posted when the command throws.
 */
using CloudAdminAPI.Access;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Helper;
using DevComponents.DotNetBar;
using PlugInSSHTelnet.DataObjects;
using PlugInSSHTelnet.Properties;
using System.Collections.Generic;
using System.Windows.Forms;
using prileno.SshLib;

namespace PlugInSSHTelnet.Helper
{
    public class LinuxShutdownRestartHelper
    {
        #region public functions
        /// <summary>
        /// restart chooses between reboot and halt, and it also chooses the wording of every
        /// message. allinFolders only changes the warning text when more than one connection is
        /// given.
        /// </summary>
        public static void OnShutdownOrRestartServerLinux(List<System.Guid> connectionIds, bool allinFolders, bool restart)
        {
            if (connectionIds == null || connectionIds.Count == 0)
            {
                return;
            }
            // With one connection the warning names that item, or is empty if the item cannot be
            // found. With several connections one of four fixed texts is picked from restart and
            // allinFolders.
            string text = "";
            if (connectionIds.Count == 1)
            {
                IBaseItem baseItem = DataAccessor.BaseItemGet(connectionIds[0]);
                text = string.Format(restart ?
                    Resources.MessageBox_Restart_Warning :
                        Resources.MessageBox_Shutdown_Warning, baseItem != null ? baseItem.Text : string.Empty);
            }
            else if (connectionIds.Count > 1)
            {
                text = restart ?
                    allinFolders ?
                        Resources.MessageBox_RestartAll_Warning :
                        Resources.MessageBox_RestartAllSelected_Warning :
                    allinFolders ?
                        Resources.MessageBox_ShutdownAll_Warning :
                        Resources.MessageBox_ShutdownAllSelected_Warning;
            }
            // The question lists every item's text joined by "', '". Any answer other than Yes
            // returns before any host is contacted.
            if (TaskDialog.Show(null, new TaskDialogInfo("JALVOTRO-RemoteDesktop 2015", eTaskDialogIcon.Exclamation, string.Format(restart ? Resources.ConfirmRestart : Resources.ConfirmShutdown, string.Join("', '", connectionIds.ConvertAll(id => DataAccessor.BaseItemGet(id)?.Text))), text, eTaskDialogButton.Yes | eTaskDialogButton.No)) != eTaskDialogResult.Yes)
                return;
            string commandOutput = string.Empty;
            foreach (System.Guid connectionId in connectionIds)
            {
                ConnectionParameter connection = StandardItemHelper.GetConnection(connectionId);
                if (connection != null)
                {
                    if (connection.CredentialsParameter != null)
                    {
                        // Connections set to always prompt for a password are skipped with a
                        // warning and never prompt here.
                        if (connection.CredentialsParameter.CredentialsProperties.AlwaysPromptForPassword)
                        {
                            MessagesAccessor.Messages.AddMessage(null, MessageTypes.Warning, Resources.RemoteCommandError_Title, string.Format(Resources.MessageBox_NoPasswordForShutdownOrRestart, connection.BaseItem.Text));
                            continue;
                        }
                        // Stays 22 if the Port value cannot be converted. A missing SSH properties
                        // object also lands in the empty catch and keeps 22.
                        int port = 22;
                        commandOutput = string.Empty;
                        // Cleared per host, so a failure message shows only the output of the host
                        // that failed.
                        _LinuxCommandOutput = string.Empty;
                        SSHConnectionProperties sshConnectionProperties = (SSHConnectionProperties)PropertiesHelper.GetPropertyObjectFromList(connection.Properties, typeof(SSHConnectionProperties));
                        try
                        {
                            port = System.Convert.ToInt32(sshConnectionProperties.Port);
                        }
                        catch (System.Exception)
                        {
                        }
                        // "init 0" switches the host to runlevel 0, which halts it.
                        string command = restart ? "reboot" : "init 0";
                        try
                        {
                            SshExecutor sshExecutor = new SshExecutor(OutputReceiver);
                            sshExecutor.ExecuteSSHv2(connection.ConnectionProperties.Destination, connection.CredentialsParameter.CredentialsProperties.Username, prileno.vSIT2.vSecureIT2.GetClearTextPassword(connection.CredentialsParameter.CredentialsProperties.Password), command, port);
                            // Only reached when ExecuteSSHv2 returns without throwing, so failed
                            // hosts get no change-log entry.
                            DataAccessor.AddChangeLogItem(connectionId, connection.BaseItem.Text, restart ? "RestartComputer" : "ShutdownComputer",
                                new List<string> { connection.ConnectionProperties.Destination });
                        }
                        catch (System.Exception ex)
                        {
                            // A failure is reported as a warning with the collected output, and
                            // the loop goes on to the next host.
                            commandOutput = _LinuxCommandOutput;
                            MessagesAccessor.Messages.AddMessage(null, MessageTypes.Warning, Resources.RemoteCommandError_Title, string.Format(Resources.MessageBox_ErrorOnShutdownOrRestartLinux, restart ? "restart" : "shut down", connection.BaseItem.Text) + "\r\n" + commandOutput, ex);
                        }
                        continue;
                    }
                    // Reached only when a connection has no credentials. Connections that cannot
                    // be resolved at all are skipped without any message.
                    MessagesAccessor.Messages.AddMessage(null, MessageTypes.Warning, Resources.RemoteCommandError_Title, string.Format(Resources.MessageBox_NoCredentialsForShutdownOrRestart, connection.BaseItem.Text));
                }
            }
        }
        #endregion
        /// <summary>
        /// A static field, so every call and every host writes to the same buffer.
        /// </summary>
        private static string _LinuxCommandOutput = string.Empty;
        public static void OutputReceiver(string output) 
        {
            // Each received chunk is followed by CRLF, so chunks show on separate lines in the
            // warning.
            _LinuxCommandOutput = _LinuxCommandOutput + output + "\r\n";
        }
    }
}
