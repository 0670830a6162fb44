/*
 * Holds one process-wide IMessageHandler. The setter keeps only the first non-null value, so later
 * assignments are ignored.
 */
using CloudAdminAPI.Interfaces;

namespace CloudAdminAPI.Access
{
    public class MessagesAccessor
    {
        #region IMessageHandler

        private static IMessageHandler m_MessageHandler;

        public static IMessageHandler Messages
        {
            get { return m_MessageHandler; }
            set
            {
                if (m_MessageHandler == null)
                    m_MessageHandler = value;
            }
        }

        #endregion
    }
}
