/*
 * Contract for reporting messages: every overload takes an owner window and a MessageTypes
 * severity, plus some mix of header, text, details and exception. The overloads that also take
 * eTaskDialogButton and a logError flag return an eTaskDialogResult. Collected messages can be
 * read back as MessageData or cleared.
 */
using System;
using System.Collections.Generic;

using CloudAdminAPI.Access;
using CloudAdminAPI.DataObjects;
using System.Windows.Forms;
using DevComponents.DotNetBar;

namespace CloudAdminAPI.Interfaces
{
    /// <summary>
    /// Schnittstelle zur Message-Behandlung im XYZ
    /// </summary>
    public interface IMessageHandler
    {
        /// <summary>Fehler in Fehlerdatei protokollieren.</summary>
        /// <param name="owner">Parentfenster.</param>
        /// <param name="type">Typ des Messageeintrages</param>
        /// <param name="text">Fehlerkurzmeldung.</param>
        void AddMessage(IWin32Window owner, MessageTypes type, string text);
        /// <summary>
        /// The header is passed apart from the body text.
        /// </summary>
        void AddMessage(IWin32Window owner, MessageTypes type, string header, string text);
        /// <summary>
        /// Attaches the exception behind the message to the header and text.
        /// </summary>
        void AddMessage(IWin32Window owner, MessageTypes type, string header, string text, System.Exception ex);
        /// <summary>
        /// The exception takes the place of the body text.
        /// </summary>
        void AddMessage(IWin32Window owner, MessageTypes type, string header, System.Exception ex);
        void AddMessage(IWin32Window owner, MessageTypes type, string header, string text, string details);
        
        /// <summary>
        /// The buttons argument picks the buttons to offer, logError decides whether the message is
        /// also logged, and the result reports the outcome to the caller.
        /// </summary>
        eTaskDialogResult AddMessage(IWin32Window owner, MessageTypes messageType, string content, Exception exception, bool logError, eTaskDialogButton buttons);
        eTaskDialogResult AddMessage(IWin32Window owner, MessageTypes messageType, string content, string details, bool logError, eTaskDialogButton buttons);
        eTaskDialogResult AddMessage(IWin32Window owner, MessageTypes messageType, string content, string details, Exception exception, bool logError, eTaskDialogButton buttons);

        /// <summary>
        /// Reads back the collected messages, which ClearAllMessages empties.
        /// </summary>
        List<MessageData> GetAllMessages();
        void ClearAllMessages();
    }
}
