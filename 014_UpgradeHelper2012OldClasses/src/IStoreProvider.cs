using System.Collections.Generic;

namespace UpgradeHelper2012.OldClasses
{
    /// <summary>
    /// Read side of the old store; Initialize must run after the connection is open and before any
    /// Get call.
    /// </summary>
    public interface IStoreProvider
    {
        // open connection to DB
        // returns: error code
        SPResult OpenConnection();

        // close connection to DB
        // returns: error code
        SPResult CloseConnection();

        // initialize store provider,
        //   has to be called after OpenConnection() or OpenConnectionAsync() finished
        // parameters:
        //   rootFolderParams: store root folder from application objects
        //   rootCredFolderParams: store root folder from credential objects
        //   rootAppFolderParams: store root folder from external application objects
        void Initialize(FolderParams rootFolderParams, FolderParams rootCredFolderParams, FolderParams rootAppFolderParams);

        // Gets credentials data
        // Parameters:
        //    itemId: object Id from store
        // Return value:
        //    credentials class containing data for the itemId
        CredentialsParams GetCredentials(int itemId);

        // Gets list of sub credentials for given parent Id
        // Parameters:
        //    parentItemId: object Id of parent folder
        // Return value:
        //    list of credentials objects contained in the parent folder object
        //    NOTE: folders are not returned by this function, each object in the returned list is parent for the calling object
        List<CredentialsParams> GetSubCredentials(int parentItemId);

        // Gets folder data
        // Parameters:
        //    itemId: object Id from store
        // Return value:
        //    folder class containing data for the itemId
        FolderParams GetFolder(int itemId);
        /// <summary>
        /// With loadStructureDataOnly set, only the tree-building data is expected, which makes
        /// loading faster.
        /// </summary>
        FolderParams GetFolder(int itemId, bool loadStructureDataOnly);

        // Gets list of sub folders for given parent Id
        // Parameters:
        //    parentItemId: object Id of parent folder
        //    folderType: the type of folder to load (application, credential, ...)
        // Return value:
        //    list of folder objects contained in the parent folder object
        List<FolderParams> GetSubFolders(int parentItemId, FolderTypes folderType);

        // Gets connection data
        // Parameters:
        //    itemId: object Id from store
        // Return value:
        //    connection class containing data for the itemId
        ConnectionParams GetConnection(int itemId);

        // Gets list of sub connections for given parent Id
        // Parameters:
        //    parentItemId: object Id of parent folder;
        // Return value:
        //    list of connection objects contained in the parent folder object
        //    NOTE: folders are not returned by this function, each object in the returned list is parent for the calling object
        List<ConnectionParams> GetSubConnections(int parentItemId);
        /// <summary>
        /// Same as the overload above, with the option to load structure data only.
        /// </summary>
        List<ConnectionParams> GetSubConnections(int parentItemId, bool loadStructureDataOnly);

        // Gets external application data
        // Parameters:
        //    itemId: object Id from store
        // Return value:
        //    connection class containing data for the itemId
        ExternalAppParams GetExternalApplication(int itemId);

        // Gets list of sub external application folders for given parent Id
        // Parameters:
        //    parentItemId: object Id of parent folder;
        // Return value:
        //    list of application objects contained in the parent folder object
        //    NOTE: folders are not returned by this function, each object in the returned list is parent for the calling object
        List<ExternalAppParams> GetSubExternalApps(int parentItemId);

        // get direct parent object Id
        // Parameters:
        //   itemId: object Id from store
        // Return value:
        //   parent object Id from object
        int GetParentItemId(int itemId);

        // Gets list of connection history items
        // Return value:
        //    list of history objects
        List<HistoryParams> GetHistory();

        // Get file order number for an object in its parent folder
        // Parameters:
        //   itemId: object Id from store
        //   itemType: object type of object with itemId
        // Return value:
        //   Number of the item within a folder
        int GetItemOrderNum(int itemId, ObjectTypes itemType);

        // Gets list of connections using the same credentials
        // Parameters:
        //    credentialsId: object Id of credentials object
        // Return value:
        //    list of connection objects using the given credentials (by object Id)
        //    NOTE: folders are not returned by this function, each object in the returned list is parent for the calling object
        List<int> GetConnectionsOfCredentials(int credentialsId);

        // Gets list of sub connections within a given folder together with inherited
        //   subconnections from its parent folders' sub connections
        // Parameters:
        //    parentItemId: object Id of parent folder;
        // Return value:
        //    list of connection objects contained in the parent folder object
        //    NOTE: folders are not returned by this function, each object in the returned list is parent for the calling object
        List<int> GetInheritedSubConnections(int parentItemId);

        // Gets the connection that is defined as default connection for all other connections
        // Return value:
        //    connection object that has the defaultConnection flag set to true
        ConnectionParams GetDefaultConnection();

        // Gets list of all available icons stored in store
        // Return value:
        //    list of icon objects
        List<IconParams> GetIcons();

        // Switches between getting all passwords (possibly only personal passwords otherwise)
        bool GetAllCredentialsForPwdChange { set; }

        // Gets list of server event log entries
        // Parameters:
        //    serverId: object Id of server to retrieve log entries from
        // Return value:
        //    list of log entry objects
        List<ServerLogData> GetServerLogEntries(int serverId);
    }
}
