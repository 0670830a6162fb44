/*
 * Holds one server log entry as plain get/set properties with no validation: date, user, server,
 * server and log ids, and details.
 */
using System;

namespace UpgradeHelper2012.OldClasses
{
    public class ServerLogData
    {
        private DateTime m_ServerLogDate;
        private string m_Username;
        private string m_Servername;
        private int m_ServerId;
        private int m_LogId;
        private string m_Details;

        public DateTime ServerLogDate
        {
            get { return m_ServerLogDate; }
            set { m_ServerLogDate = value; }
        }

        public string Username
        {
            get { return m_Username; }
            set { m_Username = value; }
        }

        public string Servername
        {
            get { return m_Servername; }
            set { m_Servername = value; }
        }

        public int ServerId
        {
            get { return m_ServerId; }
            set { m_ServerId = value; }
        }

        public int LogId
        {
            get { return m_LogId; }
            set { m_LogId = value; }
        }

        public string Details
        {
            get { return m_Details; }
            set { m_Details = value; }
        }

        public string DetailsForList
        {
            // Replaces each CRLF pair with a space so multi-line details fit one list row; a lone
            // LF or CR is left as is. Details must be set before this is read.
            get { return (m_Details.Replace("\r\n", " ")); }
        }
    }
}
