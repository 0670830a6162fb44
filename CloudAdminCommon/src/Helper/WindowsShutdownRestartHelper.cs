using System;
using System.Collections.Generic;
using CloudAdminAPI.Access;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Interfaces;
using DevComponents.DotNetBar;

namespace CloudAdminCommon.Helper
{
    /// <summary>
    /// Shuts down, restarts, logs off or messages Windows servers of connections, after asking,
    /// through the shutdown manager. Connections without stored credentials or password, or
    /// already waiting for a job, are reported and skipped.
    /// </summary>
    public static class WindowsShutdownRestartHelper
    {
        public static void OnShutdownOrRestartServer(List<Guid> connectionIds, bool force, bool restart)
        {
            if (connectionIds == null || connectionIds.Count == 0) return;
            if (!Confirm(restart ? "Restart the selected servers?" : "Shut down the selected servers?", connectionIds.Count))
                return;
            Run(connectionIds, -1, force, null, restart ? SMOperation.Restart : SMOperation.Shutdown);
        }

        public static void OnLogOffOrSendMessageAll(List<IBaseItem> items, bool sendMessage)
        {
            List<Guid> ids = new List<Guid>();
            foreach (IBaseItem item in items) ids.Add(item.ItemId);
            SessionLogOffOrSendMessage(ids, sendMessage);
        }

        /// <summary>
        /// Logs off (or messages) the own user's sessions on the servers of the open documents.
        /// </summary>
        public static void OnLogOffOrSendMessageAll(bool sendMessage, List<IConnectionDocument> documents)
        {
            List<Guid> ids = new List<Guid>();
            foreach (IConnectionDocument document in documents)
            {
                Guid id = document.ConnectionParameter.BaseItem.ItemId;
                if (!ids.Contains(id)) ids.Add(id);
            }
            string message = sendMessage ? AskMessage() : null;
            if (sendMessage ? message == null : !Confirm("Log off your sessions on the servers of the open connections?", ids.Count))
                return;
            Run(ids, -2, false, message, sendMessage ? SMOperation.SendMessage : SMOperation.LogOff);
        }

        /// <summary>
        /// Logs off (or messages) all sessions on the servers of the connections.
        /// </summary>
        public static void SessionLogOffOrSendMessage(List<Guid> connectionIds, bool sendMessage)
        {
            string message = sendMessage ? AskMessage() : null;
            if (sendMessage ? message == null : !Confirm("Log off all users on the selected servers?", connectionIds.Count))
                return;
            Run(connectionIds, -1, false, message, sendMessage ? SMOperation.SendMessage : SMOperation.LogOff);
        }

        /// <summary>
        /// Logs off the connection's own user session on its server.
        /// </summary>
        public static void UserSessionLogOff(Guid connectionId, ConnectionParameter connection)
        {
            if (Check(connectionId, connection))
                ShutdownManagerAccessor.ShutdownManager.DoOperation(new List<SMConnectionItem> { new SMConnectionItem(connection, -2, false, null, SMOperation.LogOff) });
        }

        private static void Run(List<Guid> connectionIds, int sessionId, bool force, string message, SMOperation operation)
        {
            List<SMConnectionItem> items = new List<SMConnectionItem>();
            foreach (Guid id in connectionIds)
            {
                ConnectionParameter connection = StandardItemHelper.GetConnection(id);
                if (Check(id, connection))
                    items.Add(new SMConnectionItem(connection, sessionId, force, message, operation));
            }
            if (items.Count > 0)
                ShutdownManagerAccessor.ShutdownManager.DoOperation(items);
        }

        private static bool Check(Guid id, ConnectionParameter connection)
        {
            if (connection == null || connection.BaseItem == null) return false;
            string problem = null;
            if (ShutdownManagerAccessor.ShutdownManager.IsAlreadyRequested(id))
                problem = "{0}: a shutdown, restart or log off is already running.";
            else if (connection.CredentialsParameter == null || connection.CredentialsParameter.CredentialsProperties == null)
                problem = "{0} has no credentials.";
            else if (connection.CredentialsParameter.CredentialsProperties.AlwaysPromptForPassword)
                problem = "{0}: the credentials have no stored password.";
            if (problem == null) return true;
            MessagesAccessor.Messages.AddMessage(null, MessageTypes.Warning, string.Format(problem, connection.BaseItem.Text));
            return false;
        }

        private static bool Confirm(string question, int count)
        {
            return MessagesAccessor.Messages.AddMessage(null, MessageTypes.Question, question, string.Format("{0} server(s).", count), false,
                eTaskDialogButton.Yes | eTaskDialogButton.No) == eTaskDialogResult.Yes;
        }

        private static string AskMessage()
        {
            string message = Microsoft.VisualBasic.Interaction.InputBox("Message to send:", ProgramName.Fullname, string.Empty);
            return string.IsNullOrEmpty(message) ? null : message;
        }
    }
}
