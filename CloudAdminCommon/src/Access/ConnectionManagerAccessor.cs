namespace CloudAdminCommon.Access
{
    /// <summary>
    /// Holds the program's one connection manager.
    /// </summary>
    public static class ConnectionManagerAccessor
    {
        private static ConnectionManager m_ConnectionManager = new ConnectionManager();

        public static ConnectionManager ConnectionManager
        {
            get { return m_ConnectionManager; }
        }
    }
}
