/*
 * Carries connection fields as plain properties with no validation or conversion. Every string
 * field starts as an empty string, so a fresh instance returns no nulls, though each setter stores
 * null if given null.
 */
namespace UpgradeHelper2012.OldClasses
{
    using System;

    public class ConnectionImportParams
    {
        /// <summary>
        /// Plain int with no range check; it defaults to 0 and negative values are stored as given.
        /// </summary>
        private int m_Index;
        private string m_ConnectionName = string.Empty;
        private string m_Console = string.Empty;
        private string m_Description = string.Empty;
        private string m_Folder = string.Empty;
        /// <summary>
        /// Stored as given; no format or separator is checked.
        /// </summary>
        private string m_MACAddress = string.Empty;
        /// <summary>
        /// Kept as a raw string; it is not parsed as a URI here.
        /// </summary>
        private string m_MgmtBoardUrl = string.Empty;
        private string m_Port = string.Empty;
        private string m_Protocol = string.Empty;
        private string m_ServerName = string.Empty;

        public int Index
        {
            get
            {
                return this.m_Index;
            }
            set
            {
                this.m_Index = value;
            }
        }

        public string ConnectionName
        {
            get
            {
                return this.m_ConnectionName;
            }
            set
            {
                this.m_ConnectionName = value;
            }
        }

        public string Console
        {
            get
            {
                return this.m_Console;
            }
            set
            {
                this.m_Console = value;
            }
        }

        public string Description
        {
            get
            {
                return this.m_Description;
            }
            set
            {
                this.m_Description = value;
            }
        }

        public string Folder
        {
            get
            {
                return this.m_Folder;
            }
            set
            {
                this.m_Folder = value;
            }
        }

        public string MACAddress
        {
            get
            {
                return this.m_MACAddress;
            }
            set
            {
                this.m_MACAddress = value;
            }
        }

        public string MgmtBoardUrl
        {
            get
            {
                return this.m_MgmtBoardUrl;
            }
            set
            {
                this.m_MgmtBoardUrl = value;
            }
        }

        /// <summary>
        /// Text, not a number, so a non-numeric port is not rejected here and callers must parse it
        /// themselves.
        /// </summary>
        public string Port
        {
            get
            {
                return this.m_Port;
            }
            set
            {
                this.m_Port = value;
            }
        }

        /// <summary>
        /// Free text; nothing here checks it against a set of known protocols.
        /// </summary>
        public string Protocol
        {
            get
            {
                return this.m_Protocol;
            }
            set
            {
                this.m_Protocol = value;
            }
        }

        public string ServerName
        {
            get
            {
                return this.m_ServerName;
            }
            set
            {
                this.m_ServerName = value;
            }
        }
    }
}
