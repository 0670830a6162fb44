namespace CloudAdminCommon.DataObjects
{
    /// <summary>
    /// What the shutdown manager does with a server or session.
    /// </summary>
    public enum SMOperation
    {
        Shutdown,
        Restart,
        LogOff,
        SendMessage
    }

    /// <summary>
    /// One job of the shutdown manager: a connection, the session it targets (-1 for the whole
    /// server), whether to force it, and the text of a message to send.
    /// </summary>
    public class SMConnectionItem
    {
        public SMConnectionItem(ConnectionParameter connection, int sessionId, bool force, string message, SMOperation operation)
        {
            Connection = connection;
            SessionId = sessionId;
            Force = force;
            Message = message;
            Operation = operation;
        }

        public ConnectionParameter Connection { get; private set; }
        public int SessionId { get; private set; }
        public bool Force { get; private set; }
        public string Message { get; private set; }
        public SMOperation Operation { get; private set; }
    }
}
