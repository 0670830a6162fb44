using System;
using System.Collections.Generic;
using System.Windows.Forms;
using CloudAdminAPI.Access;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Interfaces;
using DevComponents.DotNetBar;

namespace CloudAdminCommon.Access
{
    /// <summary>
    /// The program's message list. Messages are kept for the status window; the overloads with
    /// buttons ask the user in a task dialog. In silent runs no dialog is shown: every message is
    /// appended to the silent-mode output file and questions get no answer.
    /// </summary>
    public class MessageHandler : IMessageHandler
    {
        private List<MessageData> m_Messages = new List<MessageData>();

        public void AddMessage(IWin32Window owner, MessageTypes type, string text)
        {
            AddMessage(owner, type, text, string.Empty, string.Empty);
        }

        public void AddMessage(IWin32Window owner, MessageTypes type, string header, string text)
        {
            AddMessage(owner, type, header, text, string.Empty);
        }

        public void AddMessage(IWin32Window owner, MessageTypes type, string header, string text, Exception ex)
        {
            Store(type, header, text, ex == null ? string.Empty : ex.ToString(), ex);
        }

        public void AddMessage(IWin32Window owner, MessageTypes type, string header, Exception ex)
        {
            Store(type, header, ex == null ? string.Empty : ex.Message, ex == null ? string.Empty : ex.ToString(), ex);
        }

        public void AddMessage(IWin32Window owner, MessageTypes type, string header, string text, string details)
        {
            Store(type, header, text, details, null);
        }

        public eTaskDialogResult AddMessage(IWin32Window owner, MessageTypes messageType, string content, Exception exception, bool logError, eTaskDialogButton buttons)
        {
            return AddMessage(owner, messageType, content, exception == null ? string.Empty : exception.Message, exception, logError, buttons);
        }

        public eTaskDialogResult AddMessage(IWin32Window owner, MessageTypes messageType, string content, string details, bool logError, eTaskDialogButton buttons)
        {
            return AddMessage(owner, messageType, content, details, null, logError, buttons);
        }

        public eTaskDialogResult AddMessage(IWin32Window owner, MessageTypes messageType, string content, string details, Exception exception, bool logError, eTaskDialogButton buttons)
        {
            Store(messageType, content, details, exception == null ? string.Empty : exception.ToString(), logError ? exception : null);
            if (ConfigDataAccessor.RunInSilentMode)
                return default(eTaskDialogResult);
            return TaskDialog.Show(owner, new TaskDialogInfo(ProgramName.Fullname, GetIcon(messageType), content, details, buttons));
        }

        public List<MessageData> GetAllMessages()
        {
            return m_Messages;
        }

        public void ClearAllMessages()
        {
            m_Messages.Clear();
        }

        /// <summary>
        /// Keeps the message, writes it to the output file in silent runs (otherwise tells the
        /// desktop to show it) and puts an exception into the error log.
        /// </summary>
        private void Store(MessageTypes type, string header, string content, string details, Exception logException)
        {
            MessageData data = new MessageData();
            data.TimestampUtc = DateTime.UtcNow;
            data.MessageType = type;
            data.Header = header;
            data.Content = content;
            data.Details = details;
            lock (m_Messages)
                m_Messages.Add(data);

            if (ConfigDataAccessor.RunInSilentMode)
            {
                if (!string.IsNullOrEmpty(ConfigDataAccessor.SilentModeOutputFile))
                    System.IO.File.AppendAllText(ConfigDataAccessor.SilentModeOutputFile, data.ToString());
            }
            else if (DesktopAccessor.DesktopInterface != null)
                DesktopAccessor.DesktopInterface.RefreshMessages();

            if (logException != null)
                DataAccessor.AddErrorLogItem(type, logException);
        }

        private static eTaskDialogIcon GetIcon(MessageTypes type)
        {
            switch (type)
            {
                case MessageTypes.Error:
                    return eTaskDialogIcon.Stop;
                case MessageTypes.Warning:
                    return eTaskDialogIcon.Exclamation;
                case MessageTypes.Question:
                    return eTaskDialogIcon.Help;
                default:
                    return eTaskDialogIcon.Information;
            }
        }
    }
}
