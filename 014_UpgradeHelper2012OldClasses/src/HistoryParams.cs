using System;

namespace UpgradeHelper2012.OldClasses
{
    /// <summary>
    /// Class, resp. struktura údajov potrebných pre uloženie histórie spojení
    /// </summary>
    public class HistoryParams
    {
        /// <summary>
        /// Legacy connection history record. One instance is a single connect or disconnect event.
        /// </summary>
        private int m_Id;
        private bool m_Disconnect;
        private DateTime m_ConnectionDate;
        private ConnectionProtocol m_Protocol;
        private string m_UserName;
        private string m_ConsoleUser;
        private string m_ServerName;
        private string m_ConnectionName;
        private string m_ClientName;

        /// <summary>
        /// ID záznamu
        /// </summary>
        public int Id
        {
            get { return m_Id; }
            set { m_Id = value; }
        }

        /// <summary>
        /// true, ak ide o ukončenie spojenia
        /// </summary>
        public bool Disconnect
        {
            get { return m_Disconnect; }
            set { m_Disconnect = value; }
        }

        /// <summary>
        /// názov použitej operácie
        /// </summary>
        public string Operation
        {
            // Derived from Disconnect. False gives "Connect" and true gives "Disconnect". There is
            // no setter, so the operation can only be changed through Disconnect.
            get { if (!m_Disconnect) return "Connect"; else return "Disconnect"; }
        }

        /// <summary>
        /// dátum a čas použitej operácie
        /// </summary>
        public DateTime ConnectionDate
        {
            get { return m_ConnectionDate; }
            set { m_ConnectionDate = value; }
        }

        /// <summary>
        /// použitý protokol
        /// </summary>
        public ConnectionProtocol Protocol
        {
            get { return m_Protocol; }
            set { m_Protocol = value; }
        }

        /// <summary>
        /// používateľské meno pri nadviazaní spojenia
        /// </summary>
        public string UserName
        {
            get { return m_UserName; }
            set { m_UserName = value; }
        }

        /// <summary>
        /// true, ak pri nadväzovaní spojenia bol použitý "Console mode"
        /// </summary>
        public string ConsoleUser
        {
            get { return m_ConsoleUser; }
            set { m_ConsoleUser = value; }
        }

        /// <summary>
        /// adresa serveru
        /// </summary>
        public string ServerName
        {
            get { return m_ServerName; }
            set { m_ServerName = value; }
        }

        /// <summary>
        /// názov pripojenia (inštancie)
        /// </summary>
        public string ConnectionName
        {
            get { return m_ConnectionName; }
            set { m_ConnectionName = value; }
        }

        /// <summary>
        /// názov klienta (z pohľadu servera prehliadača)
        /// </summary>
        public string ClientName
        {
            get { return m_ClientName; }
            set { m_ClientName = value; }
        }
    }
}
