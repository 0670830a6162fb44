using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using CloudAdminCommon.DataObjects;

namespace CloudAdminCommon.Access
{
    /// <summary>
    /// The Windows terminal-services calls the session watcher and shutdown manager use.
    /// </summary>
    internal static class WtsApi
    {
        [StructLayout(LayoutKind.Sequential)]
        private struct WTS_SESSION_INFO
        {
            public int SessionId;
            [MarshalAs(UnmanagedType.LPStr)] public string WinStationName;
            public int State;
        }

        private const int WTSUserName = 5, WTSClientName = 10, WTSClientProtocolType = 16;

        [DllImport("wtsapi32.dll", SetLastError = true)] private static extern IntPtr WTSOpenServer(string serverName);
        [DllImport("wtsapi32.dll")] private static extern void WTSCloseServer(IntPtr server);
        [DllImport("wtsapi32.dll", SetLastError = true)] private static extern bool WTSEnumerateSessions(IntPtr server, int reserved, int version, out IntPtr sessionInfo, out int count);
        [DllImport("wtsapi32.dll", SetLastError = true)] private static extern bool WTSQuerySessionInformation(IntPtr server, int sessionId, int infoClass, out IntPtr buffer, out int bytes);
        [DllImport("wtsapi32.dll")] private static extern void WTSFreeMemory(IntPtr memory);
        [DllImport("wtsapi32.dll", SetLastError = true)] private static extern bool WTSLogoffSession(IntPtr server, int sessionId, bool wait);
        [DllImport("wtsapi32.dll", SetLastError = true)] private static extern bool WTSSendMessage(IntPtr server, int sessionId, string title, int titleLength, string message, int messageLength, int style, int timeout, out int response, bool wait);

        /// <summary>
        /// The user sessions of a server (listeners and services without a user are left out).
        /// </summary>
        public static List<SessionItem> GetSessions(string serverName)
        {
            List<SessionItem> sessions = new List<SessionItem>();
            IntPtr server = Open(serverName);
            try
            {
                IntPtr info;
                int count;
                if (!WTSEnumerateSessions(server, 0, 1, out info, out count))
                    throw new System.ComponentModel.Win32Exception();
                int size = Marshal.SizeOf(typeof(WTS_SESSION_INFO));
                for (int i = 0; i < count; i++)
                {
                    WTS_SESSION_INFO si = (WTS_SESSION_INFO)Marshal.PtrToStructure(new IntPtr(info.ToInt64() + i * size), typeof(WTS_SESSION_INFO));
                    string user = QueryString(server, si.SessionId, WTSUserName);
                    if (string.IsNullOrEmpty(user)) continue;
                    sessions.Add(new SessionItem
                    {
                        SessionID = si.SessionId,
                        SessionState = (SessionState)si.State,
                        UserName = user,
                        ClientName = QueryString(server, si.SessionId, WTSClientName),
                        ClientProtocolType = (SessionItem.ProtocolType)QueryShort(server, si.SessionId, WTSClientProtocolType)
                    });
                }
                WTSFreeMemory(info);
            }
            finally
            {
                WTSCloseServer(server);
            }
            return sessions;
        }

        public static void LogOff(string serverName, int sessionId)
        {
            IntPtr server = Open(serverName);
            try
            {
                if (!WTSLogoffSession(server, sessionId, false))
                    throw new System.ComponentModel.Win32Exception();
            }
            finally { WTSCloseServer(server); }
        }

        public static void SendMessage(string serverName, int sessionId, string title, string message)
        {
            IntPtr server = Open(serverName);
            try
            {
                int response;
                if (!WTSSendMessage(server, sessionId, title, title.Length * 2, message, message.Length * 2, 0, 0, out response, false))
                    throw new System.ComponentModel.Win32Exception();
            }
            finally { WTSCloseServer(server); }
        }

        private static IntPtr Open(string serverName)
        {
            IntPtr server = WTSOpenServer(serverName);
            if (server == IntPtr.Zero)
                throw new System.ComponentModel.Win32Exception();
            return server;
        }

        private static string QueryString(IntPtr server, int sessionId, int infoClass)
        {
            IntPtr buffer;
            int bytes;
            if (!WTSQuerySessionInformation(server, sessionId, infoClass, out buffer, out bytes)) return string.Empty;
            string value = Marshal.PtrToStringAnsi(buffer);
            WTSFreeMemory(buffer);
            return value;
        }

        private static int QueryShort(IntPtr server, int sessionId, int infoClass)
        {
            IntPtr buffer;
            int bytes;
            if (!WTSQuerySessionInformation(server, sessionId, infoClass, out buffer, out bytes)) return 0;
            int value = Marshal.ReadInt16(buffer);
            WTSFreeMemory(buffer);
            return value;
        }
    }
}
