namespace CloudAdminCommon.DataObjects
{
    /// <summary>
    /// State of a terminal-server session (the values of WTS_CONNECTSTATE_CLASS).
    /// </summary>
    public enum SessionState
    {
        Active,
        Connected,
        ConnectQuery,
        Shadow,
        Disconnected,
        Idle,
        Listen,
        Reset,
        Down,
        Init
    }

    /// <summary>
    /// One session on a server, as the session watcher reads it.
    /// </summary>
    public class SessionItem
    {
        /// <summary>
        /// Protocol of the session's client (WTSClientProtocolType: 0 console, 1 ICA, 2 RDP).
        /// </summary>
        public enum ProtocolType
        {
            Console,
            ICA,
            RDP
        }

        public int SessionID { get; set; }
        public SessionState SessionState { get; set; }
        public string UserName { get; set; }
        public string ClientName { get; set; }
        public ProtocolType ClientProtocolType { get; set; }
    }
}
