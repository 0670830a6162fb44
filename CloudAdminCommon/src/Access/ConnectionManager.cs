using System;
using System.Collections.Generic;
using CloudAdminAPI.Access;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Helper;
using CloudAdminCommon.Interfaces;
using DevComponents.DotNetBar;

namespace CloudAdminCommon.Access
{
    /// <summary>
    /// Opens connection items as documents of the connection panel, keeps the open documents and
    /// closes, reconnects and restores them.
    /// </summary>
    public class ConnectionManager
    {
        /// <summary>
        /// Pseudo item ids of connections that have no stored item, and of the three roots.
        /// </summary>
        public static readonly Guid ID_FOR_QUICKCONNECT = new Guid("7C3F5B0E-2D41-4A8E-9F57-1B6E0D2C4A01");
        public static readonly Guid ID_FOR_INTERNAL_WEBLINKS = new Guid("7C3F5B0E-2D41-4A8E-9F57-1B6E0D2C4A02");
        public static readonly Guid ID_FOR_INTERNAL_HELPLINKS = new Guid("7C3F5B0E-2D41-4A8E-9F57-1B6E0D2C4A03");
        public static readonly Guid ID_CONNECTIONS_ROOT = new Guid("A49EC8A7-829D-4F7B-93CC-45212E2C2A0C");
        public static readonly Guid ID_CREDENTIALS_ROOT = new Guid("16C28A47-16AD-42B9-85BA-9DE886E1A1C9");
        public static readonly Guid ID_APPLICATIONS_ROOT = new Guid("547F8066-BB00-45C0-85B7-98B4F73B9477");

        private IConnectionPanel m_Panel;
        private IOverviewDocument m_OverviewDocument;
        private List<IConnectionDocument> m_ConnectionDocuments = new List<IConnectionDocument>();
        private List<IConnectionDocument> m_DelayedConnections = new List<IConnectionDocument>();
        private List<IConnectionDocument> m_ConnectedDocuments = new List<IConnectionDocument>();

        public void Initialize(IConnectionPanel panel)
        {
            m_Panel = panel;
            ExtAppManagerAccessor.ExtAppManager.Initialize(panel);
        }

        /// <summary>
        /// The open connection documents.
        /// </summary>
        public List<IConnectionDocument> ConnectionDocuments
        {
            get { return m_ConnectionDocuments; }
        }

        public void Connect(Guid itemId)
        {
            Connect(itemId, null);
        }

        public void Connect(Guid itemId, ConnectionOptions options)
        {
            IConnectionDocument connDoc;
            Connect(itemId, options, out connDoc);
        }

        public void Connect(List<Guid> itemIds, ConnectionOptions options)
        {
            foreach (Guid itemId in itemIds)
                Connect(itemId, options);
        }

        /// <summary>
        /// Opens the stored connection with the options applied. With DelayConnect the document
        /// is opened now and connected by StartDelayedConnections. False when the item is no
        /// connection or the connect fails.
        /// </summary>
        public bool Connect(Guid itemId, ConnectionOptions options, out IConnectionDocument connDoc)
        {
            connDoc = null;
            ConnectionParameter connParams = StandardItemHelper.GetConnection(itemId);
            if (connParams == null) return false;
            if (options != null)
                ApplyOptions(connParams, options);

            if (options != null && options.DelayConnect)
            {
                connDoc = OpenDocument(connParams);
                m_DelayedConnections.Add(connDoc);
                return true;
            }
            return Connect(connParams, ref connDoc);
        }

        public bool Connect(ConnectionParameter connParams)
        {
            IConnectionDocument connDoc = null;
            return Connect(connParams, ref connDoc);
        }

        /// <summary>
        /// Connects in the given document, or in a new one when it is null. A parameter marked
        /// "NewWindowOnly" only gets its window: the caller connects it.
        /// </summary>
        public bool Connect(ConnectionParameter connParams, ref IConnectionDocument connDoc)
        {
            // internal web and help links store no pages: they take the defaults, as a stored connection does
            if (IsInternalLink(connParams.BaseItem.ItemId))
                StandardItemHelper.AddMissingProperties(connParams, connParams.BaseItem.ItemId);
            if (connDoc == null)
                connDoc = OpenDocument(connParams);
            if (connParams.SpecialParameters != null && connParams.SpecialParameters.ContainsKey("NewWindowOnly"))
                return true;
            return connDoc.Connect(connParams);
        }

        private static void ApplyOptions(ConnectionParameter connParams, ConnectionOptions options)
        {
            if (options.SetCreds)
                connParams.CredentialsParameter = Guid.Empty.Equals(options.CredentialsId) ? null : StandardItemHelper.GetCredentials(options.CredentialsId);
            if (options.SetMonitor)
                connParams.MonitorId = options.Monitor;
            if (options.SetPlace)
            {
                connParams.ConnPlace = options.Place;
                if (connParams.DisplayProperties != null)
                    connParams.DisplayProperties.ConnectionPlace = options.Place;
            }
            if (options.SetProtocol)
                connParams.Protocol = options.Protocol;
            if (!Guid.Empty.Equals(options.TabId))
                connParams.TabId = options.TabId;
            connParams.DoNotSetLocation = options.DoNotSetLocation;

            if (connParams.SpecialParameters == null)
                connParams.SpecialParameters = new Dictionary<string, object>();
            if (options.SetHyperVConsole)
                connParams.SpecialParameters["HyperVConsole"] = true;
            if (options.SpecialParams != null)
                foreach (KeyValuePair<string, object> pair in options.SpecialParams)
                    connParams.SpecialParameters[pair.Key] = pair.Value;
        }

        private IConnectionDocument OpenDocument(ConnectionParameter connParams)
        {
            IConnectionDocument connDoc = m_Panel.AddNewConnectionDocument(connParams);
            connDoc.DocumentClosing += DocumentClosing;
            connDoc.DocumentRefreshThumbnail += DocumentRefreshThumbnail;
            connDoc.OnConnected += DocumentConnected;
            m_ConnectionDocuments.Add(connDoc);
            return connDoc;
        }

        /// <summary>
        /// The first connect of a document goes into the connection history; its closing then
        /// writes the disconnect.
        /// </summary>
        private void DocumentConnected(IConnectionDocument connDoc)
        {
            if (m_ConnectedDocuments.Contains(connDoc))
                return;
            m_ConnectedDocuments.Add(connDoc);
            AddHistory(connDoc.ConnectionParameter, false);
        }

        private void DocumentClosing(IConnectionDocument connDoc)
        {
            if (m_ConnectedDocuments.Remove(connDoc))
                AddHistory(connDoc.ConnectionParameter, true);
            m_ConnectionDocuments.Remove(connDoc);
            m_DelayedConnections.Remove(connDoc);
            if (m_OverviewDocument != null)
                m_OverviewDocument.RemoveThumbnail(connDoc);
        }

        private void DocumentRefreshThumbnail(IConnectionDocument connDoc)
        {
            if (m_OverviewDocument != null)
                m_OverviewDocument.RefreshThumbnail(connDoc);
        }

        /// <summary>
        /// Connects the documents opened with DelayConnect.
        /// </summary>
        public void StartDelayedConnections()
        {
            List<IConnectionDocument> delayed = new List<IConnectionDocument>(m_DelayedConnections);
            m_DelayedConnections.Clear();
            foreach (IConnectionDocument connDoc in delayed)
                connDoc.Connect(connDoc.ConnectionParameter);
        }

        public void Disconnect(IConnectionDocument connDoc)
        {
            connDoc.Disconnect();
            connDoc.CloseDocument();
        }

        /// <summary>
        /// Closes the document and opens its connection again in a new one.
        /// </summary>
        public void Reconnect(IConnectionDocument connDoc)
        {
            ConnectionParameter connParams = connDoc.ConnectionParameter;
            Disconnect(connDoc);
            Connect(connParams);
        }

        /// <summary>
        /// Disconnects every open document, after asking when confirm is set.
        /// </summary>
        public void DisconnectAll(bool confirm)
        {
            if (confirm && MessagesAccessor.Messages.AddMessage(null, MessageTypes.Question, "Disconnect all connections?",
                string.Format("{0} connections are open.", m_ConnectionDocuments.Count), false, eTaskDialogButton.Yes | eTaskDialogButton.No) != eTaskDialogResult.Yes)
                return;
            foreach (IConnectionDocument connDoc in new List<IConnectionDocument>(m_ConnectionDocuments))
                Disconnect(connDoc);
        }

        public void ReconnectAll()
        {
            foreach (IConnectionDocument connDoc in new List<IConnectionDocument>(m_ConnectionDocuments))
                Reconnect(connDoc);
        }

        /// <summary>
        /// True when a document is open; withoutInternalLinks leaves the internal web and help
        /// pages out.
        /// </summary>
        public bool HasOpenedConnection(bool withoutInternalLinks)
        {
            if (!withoutInternalLinks) return m_ConnectionDocuments.Count > 0;
            return m_ConnectionDocuments.Exists(d => !IsInternalLink(d.ConnectionParameter.BaseItem.ItemId));
        }

        private static bool IsInternalLink(Guid itemId)
        {
            return itemId == ID_FOR_INTERNAL_WEBLINKS || itemId == ID_FOR_INTERNAL_HELPLINKS;
        }

        /// <summary>
        /// A history entry with the protocol, the destination and the user of the credentials;
        /// the internal web and help pages are no connections.
        /// </summary>
        private static void AddHistory(ConnectionParameter connParams, bool disconnect)
        {
            if (IsInternalLink(connParams.BaseItem.ItemId))
                return;
            ConnectionProperties props = connParams.ConnectionProperties;
            CredentialsProperties creds = connParams.CredentialsParameter == null ? null : connParams.CredentialsParameter.CredentialsProperties;
            string destination = props == null ? string.Empty : string.IsNullOrEmpty(props.Destination) ? props.Url : props.Destination;
            string user = creds == null ? string.Empty : string.IsNullOrEmpty(creds.Domain) ? creds.Username : creds.Domain + "\\" + creds.Username;
            DataAccessor.AddHistoryItem(connParams.BaseItem.ItemId, connParams.BaseItem.Text, connParams.Protocol.ToString(), destination, user, disconnect);
        }

        private static bool IsStoredItem(Guid itemId)
        {
            return !Guid.Empty.Equals(itemId) && itemId != ID_FOR_QUICKCONNECT && !IsInternalLink(itemId);
        }

        public List<IConnectionDocument> GetOpenedConnections(Guid itemId)
        {
            return m_ConnectionDocuments.FindAll(d => d.ConnectionParameter.BaseItem.ItemId == itemId);
        }

        /// <summary>
        /// The ids of the stored items that are open, each once.
        /// </summary>
        public List<Guid> GetOpenedConnIds()
        {
            List<Guid> ids = new List<Guid>();
            foreach (IConnectionDocument connDoc in m_ConnectionDocuments)
            {
                Guid itemId = connDoc.ConnectionParameter.BaseItem.ItemId;
                if (IsStoredItem(itemId) && !ids.Contains(itemId))
                    ids.Add(itemId);
            }
            return ids;
        }

        /// <summary>
        /// The open stored connections as they are to be reopened at the next start.
        /// </summary>
        public List<ConnStateParams> GetRestoreConnectionOptions()
        {
            List<ConnStateParams> result = new List<ConnStateParams>();
            foreach (IConnectionDocument connDoc in m_ConnectionDocuments)
            {
                ConnectionParameter connParams = connDoc.ConnectionParameter;
                if (!IsStoredItem(connParams.BaseItem.ItemId)) continue;
                result.Add(new ConnStateParams
                {
                    ItemId = connParams.BaseItem.ItemId,
                    CredId = connParams.CredentialsParameter != null ? connParams.CredentialsParameter.BaseItem.ItemId : Guid.Empty,
                    Monitor = connParams.MonitorId,
                    Place = connParams.ConnPlace,
                    Protocol = connParams.Protocol,
                    TabId = connDoc.DockControl != null ? connDoc.DockControl.Guid : connParams.TabId
                });
            }
            return result;
        }

        /// <summary>
        /// Brings the first open document of the item to the front, or the item's external
        /// application.
        /// </summary>
        public void Select(Guid itemId)
        {
            List<IConnectionDocument> docs = GetOpenedConnections(itemId);
            if (docs.Count > 0)
                docs[0].SelectDocument();
            else
                ExtAppManagerAccessor.ExtAppManager.Select(itemId);
        }

        /// <summary>
        /// Shows the open documents in the overview and selects a document when its thumbnail is
        /// chosen.
        /// </summary>
        public void InitOverviewDocument(IOverviewDocument overviewDocument)
        {
            m_OverviewDocument = overviewDocument;
            overviewDocument.ThumbnailSelected += delegate(IConnectionDocument connDoc) { connDoc.SelectDocument(); };
            foreach (IConnectionDocument connDoc in m_ConnectionDocuments)
                overviewDocument.RefreshThumbnail(connDoc);
        }

        public void CloseAllExtApps()
        {
            ExtAppManagerAccessor.ExtAppManager.CloseAll();
        }
    }
}
