/*
 * Imports connection entries into the item tree from two sources: a delimited text file or a
 * directory server. Each source is first turned into a tree of SyncParameter nodes, which is then
 * handed to CommonSyncHelper.SyncSubObjects below the start item. SyncCsv and SyncAD check their
 * settings, call the matching Create...SourceStructureList builder, run the sync inside a
 * DataAccessor transaction that is committed or rolled back, and then write a change-log entry.
 * OUInExcludes is the shared filter that stops directory paths from being read or descended into.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Windows.Forms;
using System.IO;
using System.Runtime.InteropServices;
using PlugInSync.DataObjects;
using PlugInSync.Properties;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Access;
using CloudAdminCommon.Helper;
using CommonHelper.Directory;
using CloudAdminCommon.Config;
using CloudAdminAPI.BaseIds;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Access;
using CloudAdminAPI.Interfaces;
using System.ComponentModel;
using Microsoft.Win32;

namespace PlugInSync.Helper
{
  /// <summary>
  /// Holds only static methods and no fields, so nothing is kept between calls.
  /// </summary>
  public class SyncHelper
  {
    #region static
    /// <summary>
    /// For callers without a background worker; with null, cancellation is never checked and the
    /// sync runs to the end.
    /// </summary>
    public static bool SyncCsv(IWin32Window owner, Guid startItemId, CsvProperties props)
    {
      return SyncCsv(owner, startItemId, props, null);
    }

    /// <summary>
    /// Returns false before any transaction is opened when the file is missing or parsing fails.
    /// Exceptions thrown by the sync itself are not swallowed: the transaction is rolled back and
    /// the exception is rethrown to the caller.
    /// </summary>
    public static bool SyncCsv(IWin32Window owner, Guid startItemId, CsvProperties props, BackgroundWorker bgw)
    {
      if (!File.Exists(props.SourceFile))
      {
        MessagesAccessor.Messages.AddMessage(owner, MessageTypes.Error, Resources.FileNotSpecified);
        return false;
      }

      List<SyncParameter> syncList = new List<SyncParameter>();
      SyncColumns syncColumns = new SyncColumns();
      // The builder fills syncList with the parsed tree and marks in syncColumns which known
      // header names were found; both are passed on to the sync step.
      if(!CreateCsvSourceStructureList(props, ref syncList, ref syncColumns, bgw))
        return false;
      
      SyncOptions syncOptions = new SyncOptions();
      syncOptions.DeleteOption = props.DeleteOption;
      // External id matching is switched off for CSV imports, while SyncAD leaves this option at
      // its SyncOptions default.
      syncOptions.SyncExternalId = false;
      syncOptions.ImportOnly = props.ImportOnly;
      syncOptions.MessageImport = props.MessageImport;

      IBaseItem startObject = DataAccessor.BaseItemGet(startItemId);

      Dictionary<Guid, string> updatedItems = null;
      // Every path below must close this transaction: rollback on an exception or a cancellation,
      // commit otherwise.
      DataAccessor.StartTransaction();
      try
      {
        CommonSyncHelper.SyncSubObjects(owner, startObject, syncList, syncOptions, syncColumns, bgw, ref updatedItems);
      }
      catch (Exception)
      {
        DataAccessor.EndTransaction(false);
        throw;
      }
      // Cancellation is checked only after SyncSubObjects returns, so a cancelled run discards all
      // its changes instead of keeping part of the import.
      if (bgw != null && bgw.CancellationPending)
      {
        DataAccessor.EndTransaction(false);
        return false;
      }
      DataAccessor.EndTransaction(true);
      // Written only after the commit, so the change log records only imports that were kept; the
      // source file path is its single argument.
      DataAccessor.AddChangeLogItem(startItemId, startObject.Text, "SyncSuccessful", new List<string> { props.SourceFile });
      return true;
    }

    /// <summary>
    /// Unlike SyncCsv, this catches every exception, rolls back and returns false instead of
    /// rethrowing. It takes no background worker, so it cannot be cancelled, and the finally block
    /// restores the cursor on every path.
    /// </summary>
    public static bool SyncAD(IWin32Window owner, Guid startItemId, ActiveDirectoryProperties props)
    {
      if (string.IsNullOrEmpty(props.OU))
      {
        MessagesAccessor.Messages.AddMessage(owner, MessageTypes.Error, Resources.OUNotSpecified);
        return false;
      }

      try
      {
        Cursor.Current = Cursors.WaitCursor;

        List<SyncParameter> syncList = new List<SyncParameter>();
        if (!CreateADSourceStructureList(props, ref syncList))
          return false;

        SyncOptions syncOptions = new SyncOptions();
        syncOptions.DeleteOption = props.DeleteOption;
        syncOptions.ImportOnly = props.ImportOnly;

        IBaseItem startObject = DataAccessor.BaseItemGet(startItemId);
        DataAccessor.StartTransaction(); 
        Dictionary<Guid, string> updatedItems = null;
        // The column set comes from SyncColumns.GetADSyncColumns, because the directory builder
        // produces no SyncColumns of its own.
        CommonSyncHelper.SyncSubObjects(owner, startObject, syncList, syncOptions, SyncColumns.GetADSyncColumns(), ref updatedItems);
        DataAccessor.EndTransaction(true);
        DataAccessor.AddChangeLogItem(startItemId, startObject.Text, "SyncSuccessful", new List<string> { props.OU });
        
        // The tree node is refreshed only outside silent mode, so silent runs never call the
        // desktop interface.
        if (!ConfigDataAccessor.RunInSilentMode)
          DesktopAccessor.DesktopInterface.RefreshNodeChilds(startObject);
        
        return true;
      }
      catch (Exception)
      {
        DataAccessor.EndTransaction(false);
        return false;
      }
      finally
      {
        Cursor.Current = Cursors.Default;
      }

    }

    /// <summary>
    /// Create the Source Structures
    /// </summary>
    /// <returns></returns>
    public static bool CreateCsvSourceStructureList(CsvProperties props, ref List<SyncParameter> syncList, ref SyncColumns syncColumns, BackgroundWorker bgw)
    {
      // The header row fixes the column layout, and every later row is read through the indexes
      // found there. Any exception while reading or parsing is reported and becomes a false
      // return, so callers only see true or false.
      try
      {        
        // Callers may pass null; a new instance is created and handed back through the ref
        // parameter.
        if (syncColumns == null)
          syncColumns = new SyncColumns();

        Dictionary<string, Guid> createdFolders = new Dictionary<string, Guid>();

        // Read from File
        string[] file = System.IO.File.ReadAllLines(props.SourceFile);
        // An empty file counts as success with nothing added, so the caller goes on to sync an
        // empty list.
        if (file == null || file.GetLength(0) == 0)
        {
          return true;
        }

        // Analyse first Line and find out the used columns
        string firstLine = file[0];
        string[] firstLineSplit = firstLine.Split(props.Delimiter);
        int columnCount = firstLineSplit.GetLength(0);
        // An index of -1 means the column is absent; the row loop tests for > -1 before reading
        // each field.
        int ConnectionNameCol = -1;
        int ConnectionDestinationCol = -1;
        int ConnectionPortCol = -1;
        int ConnectionDescriptionCol = -1;
        int ConnectionExternalIdCol = -1;
        int ConnectionImageIdCol = -1;
        int ConnectionProtocolCol = -1;
        int ConnectionUrlCol = -1;
        int ConnectionMacAddressCol = -1;
        int FolderNameCol = -1;
        int loopCol = 0;

        // Header names are compared case-insensitively and trimmed of nothing, so a stray space
        // makes a name unrecognised. Unknown names are ignored but still advance loopCol, which
        // keeps indexes aligned with split positions; if ConnectionName is the first header and
        // ConnectionPort the third, their indexes become 0 and 2. A repeated name keeps its later
        // index. ConnectionId, ConnectionIpAddress, FolderId, FolderDescription and
        // FolderExternalId only set flags and get no index.
        foreach (string col in firstLineSplit)
        {
          // Connection columns
          if (col.Equals(CsvColumns.ConnectionId, StringComparison.InvariantCultureIgnoreCase))
            syncColumns.ConnectionId = true;
          else if (col.Equals(CsvColumns.ConnectionName, StringComparison.InvariantCultureIgnoreCase))
          {
            ConnectionNameCol = loopCol;
            syncColumns.ConnectionName = true;
          }
          else if (col.Equals(CsvColumns.ConnectionDestination, StringComparison.InvariantCultureIgnoreCase))
          {
            ConnectionDestinationCol = loopCol;
            syncColumns.ConnectionDestination = true;
          }
          else if (col.Equals(CsvColumns.ConnectionDescription, StringComparison.InvariantCultureIgnoreCase))
          {
            ConnectionDescriptionCol = loopCol;
            syncColumns.ConnectionDescription = true;
          }
          else if (col.Equals(CsvColumns.ConnectionPort, StringComparison.InvariantCultureIgnoreCase))
          {
            ConnectionPortCol = loopCol;
            syncColumns.ConnectionPort = true;
          }
          else if (col.Equals(CsvColumns.ConnectionProtocol, StringComparison.InvariantCultureIgnoreCase))
          {
            ConnectionProtocolCol = loopCol;
            syncColumns.ConnectionProtocol = true;
          }
          else if (col.Equals(CsvColumns.ConnectionUrl, StringComparison.InvariantCultureIgnoreCase))
          {
            ConnectionUrlCol = loopCol;
            syncColumns.ConnectionUrl = true;
          }
          else if (col.Equals(CsvColumns.ConnectionMACAddress, StringComparison.InvariantCultureIgnoreCase))
          {
            ConnectionMacAddressCol = loopCol;
            syncColumns.ConnectionMACAddress = true;
          }
          else if (col.Equals(CsvColumns.ConnectionIpAddress, StringComparison.InvariantCultureIgnoreCase))
          {
            // can't store IP Address in database
            syncColumns.ConnectionIpAddress = true;
          }
          else if (col.Equals(CsvColumns.ConnectionExternalId, StringComparison.InvariantCultureIgnoreCase))
          {
            ConnectionExternalIdCol = loopCol;
            syncColumns.ConnectionExternalId = true;
          }
          else if (col.Equals(CsvColumns.ConnectionImageId, StringComparison.InvariantCultureIgnoreCase))
          {
            ConnectionImageIdCol = loopCol;
            syncColumns.ConnectionImageId = true;
          }

          // Folder columns
          else if (col.Equals(CsvColumns.FolderId, StringComparison.InvariantCultureIgnoreCase))
            syncColumns.FolderId = true;
          else if (col.Equals(CsvColumns.FolderName, StringComparison.InvariantCultureIgnoreCase))
          {
            FolderNameCol = loopCol;
            syncColumns.FolderName = true;
          }
          else if (col.Equals(CsvColumns.FolderDescription, StringComparison.InvariantCultureIgnoreCase))
            syncColumns.FolderDescription = true;
          else if (col.Equals(CsvColumns.FolderExternalId, StringComparison.InvariantCultureIgnoreCase))
            syncColumns.FolderExternalId = true;

          // Advanced for every header cell, matched or not.
          loopCol++;
        }

        // Build SyncList
        bool first = true;
        // Collects the data-row numbers of lines whose cell count differs from the header; those
        // lines are skipped.
        List<int> invalidColumns =new List<int>();
        // Counts data rows only, so the first line after the header is row 1.
        int loopRow = 0;
        foreach (string line in file)
        {
          // Skip header line
          if (first)
          {
            first = false;
            continue;
          }
          loopRow++;
          string[] lineSplit = line.Split(props.Delimiter);
          // A row must split into exactly as many cells as the header. With ';' as delimiter,
          // "a;b" under a three-column header gives 2 cells and is skipped. Split does no quoting,
          // so a delimiter inside a value also changes the count.
          if (lineSplit.GetLength(0) != columnCount)
          {
            invalidColumns.Add(loopRow);
            continue;
          }
          // Each valid row becomes one CsvConnection; fields whose column is absent keep the
          // CsvConnection defaults.
          CsvConnection conn = new CsvConnection();
          if(ConnectionNameCol >-1)
            conn.Name = lineSplit[ConnectionNameCol];
          if(ConnectionDestinationCol >-1)
            conn.Destination = lineSplit[ConnectionDestinationCol];
          if(ConnectionDescriptionCol >-1)
            conn.Description = lineSplit[ConnectionDescriptionCol];
          if (ConnectionPortCol > -1)
          {
            // Convert.ToInt32 throws on an empty or non-numeric cell and on values outside the
            // Int32 range; both cases end in the catch below.
            try
            {
              conn.Port = Convert.ToInt32(lineSplit[ConnectionPortCol]);
            }
            catch (Exception)
            {
              // invalid port value keeps the default port
            }
          }
          if (ConnectionProtocolCol > -1)
          {
            try
            {
              // Enum.Parse here is case-sensitive and also accepts a numeric string, which is cast
              // even when no member has that value; anything that fails to parse becomes Default.
              conn.Protocol = (ConnectionProtocols)Enum.Parse(typeof(ConnectionProtocols), lineSplit[ConnectionProtocolCol]);
            }
            catch (Exception)
            {
              conn.Protocol = ConnectionProtocols.Default;
            }
          }
          if(ConnectionUrlCol >-1)
            conn.Url = lineSplit[ConnectionUrlCol];
          if(ConnectionMacAddressCol >-1)
            conn.MACAddress = lineSplit[ConnectionMacAddressCol];
          if(ConnectionExternalIdCol >-1)
            conn.ExternalId = lineSplit[ConnectionExternalIdCol];
          // TryParse sets ImageId to Guid.Empty when the cell is not a valid GUID, so a bad value
          // never drops the row.
          if(ConnectionImageIdCol >-1)
            Guid.TryParse(lineSplit[ConnectionImageIdCol], out conn.ImageId);
          if(FolderNameCol >-1)
            conn.Folder = lineSplit[FolderNameCol];

          // A connection without a folder goes to the top level; otherwise it goes under the
          // deepest node of its folder path.
          SyncParameter sp = null;
          // connection is in folder
          if (!string.IsNullOrEmpty(conn.Folder))
          {
            // find last generated Folder
            sp = GetFolderObject(syncList, lineSplit[FolderNameCol]);
          }
          
          // GetFolderObject never returns null, so sp is null only when the folder cell is empty
          // or there is no folder column.
          if (sp == null)
            syncList.Add(GetConnectionObject(conn));
          else
            sp.Childs.Add(GetConnectionObject(conn));
        }
      }
      catch (Exception ex)
      {
        // Reported with a null owner because this method receives no window.
        MessagesAccessor.Messages.AddMessage(null, MessageTypes.Error, Resources.Error_CSV_Import, ex);
        return false;
      }
      return true;
    }

    /// <summary>
    /// Maps a parsed row onto a connection-type node. Destination becomes ComputerName, and Folder
    /// is not copied because the node's place in the tree already reflects it.
    /// </summary>
    private static SyncParameter GetConnectionObject(CsvConnection conn)
    {
      return new SyncParameter()
      { 
        ComputerName = conn.Destination, 
        Description = conn.Description, 
        ExternalIdentifier = conn.ExternalId, 
        ImageId = conn.ImageId, 
        Name = conn.Name, 
        NodeTypeId = NodeTypeIds.Connection, 
        Protocol = conn.Protocol, Url = conn.Url, 
        MACAddress = conn.MACAddress, 
        Port = conn.Port };
    }
    
    /// <summary>
    /// Finds or creates one folder node per backslash-separated segment and returns the deepest.
    /// Lookup matches exact name and folder type within the current level only, so rows sharing a
    /// path reuse the same nodes. For "A\B" it finds or adds folder A in syncList, strips "A\" to
    /// leave "B", recurses into A's Childs, and returns B.
    /// </summary>
    private static SyncParameter GetFolderObject(List<SyncParameter> syncList, string folderName)
    {
      string[] folders = folderName.Split('\\');
      string firstName = folders[0];
      SyncParameter sp = syncList.Find(cp => cp.Name == firstName && cp.NodeTypeId == NodeTypeIds.FolderConnections);

      if (sp == null)
      {
        sp = new SyncParameter();
        sp.NodeTypeId = NodeTypeIds.FolderConnections;
        sp.Name = firstName;
        // New folders always get a Childs list, so the recursion and the caller can add to it
        // directly.
        sp.Childs = new List<SyncParameter>();
        syncList.Add(sp);
      }
      
      int foldersCount = folders.GetLength(0);
      if (foldersCount == 1)
        return sp;

      // Removes the first segment and its separator; the count check above guarantees a separator
      // exists. A trailing backslash, as in "A\", leaves an empty segment, which becomes a folder
      // with an empty name under A.
      folderName = folderName.Remove(0, firstName.Length +1);
      return GetFolderObject(sp.Childs, folderName);
    }

    /// <summary>
    /// Create the Source Structures
    /// </summary>
    /// <returns></returns>
    public static bool CreateADSourceStructureList(ActiveDirectoryProperties props, ref List<SyncParameter> syncList)
    {
      // Works in two passes over the same distinguished name. The first pass reads child
      // containers and, with IncludeStructure, recurses into each one not excluded. The second
      // pass reads computers lying directly in this container. A failure at any depth is reported
      // once by the level that caught it, and the false return is passed up through every caller
      // level.
      try
      {
        if(!OUInExcludes(props.OU, props.ExcludeOU))
        {
          // The server name is built from the DC= parts in order: "OU=X,DC=corp,DC=example" gives
          // "corp.example". StartsWith is case-sensitive and a space after the comma stops the
          // token from matching.
          string[] ouTokens = props.OU.Split(new char[] { ',' });
          String dirServer = string.Empty;
          foreach (string token in ouTokens)
          {
            if (token.StartsWith("DC="))
            {
              string serverToken = token.Replace("DC=", string.Empty);
              dirServer = dirServer + serverToken + ".";
            }
          }
          if (dirServer.EndsWith("."))
            dirServer = dirServer.Substring(0, dirServer.Length - 1);

          DirProvider AD = null;
          // Guid.Empty means no stored credentials, so the provider is opened without a user name
          // or password. Otherwise, the stored password is converted to clear text before it is
          // passed on.
          if (!Guid.Empty.Equals(props.CredentialsId))
          {
            // use stored Credentials
            CredentialsParameter creds = StandardItemHelper.GetCredentials(props.CredentialsId);
            if (creds == null)
              throw new Exception(Resources.SyncErrorReadingCreds);

            AD = GetDirProvider.GetProvider(dirServer, creds.CredentialsProperties.Username, prileno.vSIT2.vSecureIT2.GetClearTextPassword(creds.CredentialsProperties.Password));
          }
          else
            AD = GetDirProvider.GetProvider(dirServer);

          // Get Container
          int count = AD.SearchDirObject("(|(objectClass=organizationalUnit)(objectClass=Container)(objectClass=builtInDomain))", props.OU, DirSearchType.OneLevel, new string[] { "Name", "objectGuid", "Description", "objectClass" }, true);
          // The one-level search returns organizational units, containers and builtinDomain
          // objects. The loop reads the current result before calling SetNextSearchObject, so it
          // relies on the first result being current after the search.
          if (count > 0)
          {
            do
            {
              // The GUID bytes are joined as decimal numbers with no separator, so bytes 1, 23, 4
              // give "1234". This string becomes the folder's external identifier.
              byte[] guidByte = AD.GetByteArrayForSearchObject("objectGuid");
              string guidString = string.Empty;
              foreach (byte bv in guidByte)
              {
                guidString += bv.ToString();
              }
              StringCollection objectClass = CommonHelper.Helper.Helper.StringCollectionToUpper(AD.GetStringCollectionForSearchObject("objectClass"));

              SyncParameter sp = new SyncParameter();
              string prefix = string.Empty;
              // The prefix is used to rebuild the child's distinguished name: only organizational
              // units get OU=, and everything else, including builtinDomain, gets CN=.
              if (objectClass.Contains("ORGANIZATIONALUNIT"))
                prefix = "OU=";
              else if (objectClass.Contains("CONTAINER"))
                prefix = "CN=";
              else
                prefix = "CN=";

              sp.Description = AD.GetStringForSearchObject("Description");
              sp.Name = AD.GetStringForSearchObject("Name");
              sp.NodeTypeId = NodeTypeIds.FolderConnections;
              sp.ExternalIdentifier = guidString;
              sp.NodeTypeId = NodeTypeIds.FolderConnections;
              if (props.IncludeStructure)
              {
                // Commas in the name are escaped so the name is not split into extra DN parts:
                // name "A,B" under "OU=P,DC=x" gives "OU=A\,B,OU=P,DC=x".
                string includeStructure = prefix + sp.Name.Replace(",", "\\,") + "," + props.OU;

                // An excluded child is skipped together with its whole subtree, because the
                // recursion never starts for it.
                if (!OUInExcludes(includeStructure, props.ExcludeOU))
                {
                  // The recursion gets a cloned settings object whose OU is set to the child path.
                  ActiveDirectoryProperties newProps = (ActiveDirectoryProperties)props.Clone();
                  newProps.OU = includeStructure;

                  // With FlatSync, the recursion appends into the same list, so all computers end
                  // up at one level and no folder nodes are created.
                  if (props.FlatSync) //Don't add Folders if FlatSync selected
                  {
                    if (!CreateADSourceStructureList(newProps, ref syncList))
                      return false;
                  }
                  else
                  {
                    // The folder is added before its children are read; sp.Childs is passed by ref
                    // so the recursive call fills it.
                    syncList.Add(sp);
                    sp.Childs = new List<SyncParameter>();
                    if (!CreateADSourceStructureList(newProps, ref sp.Childs))
                      return false;
                  }
                }
              }
            } while (AD.SetNextSearchObject());
          }
        }

        // Get Connections from OU
        if (!OUInExcludes(props.OU, props.ExcludeOU))
        {
          string[] ouTokens = props.OU.Split(new char[] { ',' });
          String dirServer = string.Empty;
          foreach (string token in ouTokens)
          {
            if (token.StartsWith("DC="))
            {
              string serverToken = token.Replace("DC=", string.Empty);
              dirServer = dirServer + serverToken + ".";
            }
          }
          if (dirServer.EndsWith("."))
            dirServer = dirServer.Substring(0, dirServer.Length - 1);

          DirProvider AD = null;
          if (!Guid.Empty.Equals(props.CredentialsId))
          {
            // use stored Credentials
            CredentialsParameter creds = StandardItemHelper.GetCredentials(props.CredentialsId);
            if (creds == null)
              throw new Exception(Resources.SyncErrorReadingCreds);

            AD = GetDirProvider.GetProvider(dirServer, creds.CredentialsProperties.Username, prileno.vSIT2.vSecureIT2.GetClearTextPassword(creds.CredentialsProperties.Password));
          }
          else
            AD = GetDirProvider.GetProvider(dirServer);

          // Only computers directly in this container are read here; computers in subcontainers
          // come from the recursive calls above.
          int count = AD.SearchDirObject("objectCategory=computer", props.OU, DirSearchType.OneLevel, new string[] { "Name", "dNSHostName", "objectSid", "Description", "userAccountControl" }, true);
          if (count > 0)
          {
            do
            {
              // if we should not sync deactivated objects and the object is deactivated (bit 2 set to 1), then skip object
              if (!props.SyncDeactivatedObjects && ((AD.GetInt32ForSearchObject("userAccountControl") & 2) > 0))
                continue;

              // The SID bytes are joined as decimal numbers separated by '-', so bytes 1, 5, 0
              // give "1-5-0". This is not the textual "S-" form of the SID. It becomes the
              // connection's external identifier.
              byte[] sidByte = AD.GetByteArrayForSearchObject("objectSid");
              string sidString = string.Empty;
              foreach (byte bv in sidByte)
              {
                sidString += (sidString.Length > 0 ? "-" : string.Empty) + bv.ToString();
              }

              SyncParameter sp = new SyncParameter();
              sp.Description = AD.GetStringForSearchObject("Description");

              // NameName uses the short name for both fields. NameFQDN keeps the short name as the
              // label but connects to dNSHostName. FQDNFQDN uses dNSHostName for both. Any other
              // value leaves Name and ComputerName unset.
              switch (props.NameMapping)
              {
                case ActiveDirectoryProperties.SyncNameMapping.NameName:
                  sp.Name = AD.GetStringForSearchObject("Name");
                  sp.ComputerName = sp.Name;
                  break;
                case ActiveDirectoryProperties.SyncNameMapping.NameFQDN:
                  sp.Name = AD.GetStringForSearchObject("Name");
                  sp.ComputerName = AD.GetStringForSearchObject("dNSHostName");
                  break;
                case ActiveDirectoryProperties.SyncNameMapping.FQDNFQDN:
                  sp.Name = AD.GetStringForSearchObject("dNSHostName");
                  sp.ComputerName = sp.Name;
                  break;
              }

              sp.ExternalIdentifier = sidString;
              sp.NodeTypeId = NodeTypeIds.Connection;

              // A caller may pass a null list; it is created with the first computer found and
              // handed back through ref.
              if (syncList == null)
                syncList = new List<SyncParameter>();

              syncList.Add(sp);
            } while (AD.SetNextSearchObject());
          }
        }
      }
      catch (Exception ex)
      {
        MessagesAccessor.Messages.AddMessage(null, MessageTypes.Error, Resources.SyncErrorReadingFromAD, ex);
        return false;
      }
      return true;
    }

    /// <summary>
    /// Create the Source Structures
    /// </summary>
    /// <returns></returns>
    public static bool SyncADFolder(Guid itemId, ActiveDirectoryProperties props)
    {
      // Reads the computers directly in props.OU and, when IncludeStructure is set, the child
      // containers that are not excluded. Each read that fails is reported, and the method then
      // returns false.
      List<SyncParameter> syncList = new List<SyncParameter>();
      IBaseItem startObject = DataAccessor.BaseItemGet(itemId);
      try
      {
        if (!OUInExcludes(props.OU, props.ExcludeOU))
        {
          string[] ouTokens = props.OU.Split(new char[] { ',' });
          String dirServer = string.Empty;
          foreach (string token in ouTokens)
          {
            if (token.StartsWith("DC="))
            {
              string serverToken = token.Replace("DC=", string.Empty);
              dirServer = dirServer + serverToken + ".";
            }
          }
          if (dirServer.EndsWith("."))
            dirServer = dirServer.Substring(0, dirServer.Length - 1);

          DirProvider AD = null;
          if (!Guid.Empty.Equals(props.CredentialsId))
          {
            // use stored Credentials
            CredentialsParameter creds = StandardItemHelper.GetCredentials(props.CredentialsId);
            AD = GetDirProvider.GetProvider(dirServer, creds.CredentialsProperties.Username, prileno.vSIT2.vSecureIT2.GetClearTextPassword(creds.CredentialsProperties.Password));
          }
          else
            AD = GetDirProvider.GetProvider(dirServer);

          // Unlike CreateADSourceStructureList, this search does not request userAccountControl
          // and does not skip deactivated computers.
          int count = AD.SearchDirObject("objectCategory=computer", props.OU, DirSearchType.OneLevel, new string[] { "Name", "dNSHostName", "objectSid", "Description" }, true);
          if (count > 0)
          {
            do
            {
              byte[] sidByte = AD.GetByteArrayForSearchObject("objectSid");
              string sidString = string.Empty;
              foreach (byte bv in sidByte)
              {
                sidString += (sidString.Length > 0 ? "-" : string.Empty) + bv.ToString();
              }

              SyncParameter sp = new SyncParameter();
              sp.Description = AD.GetStringForSearchObject("Description");

              switch (props.NameMapping)
              {
                case ActiveDirectoryProperties.SyncNameMapping.NameName:
                  sp.Name = AD.GetStringForSearchObject("Name");
                  sp.ComputerName = sp.Name;
                  break;
                case ActiveDirectoryProperties.SyncNameMapping.NameFQDN:
                  sp.Name = AD.GetStringForSearchObject("Name");
                  sp.ComputerName = AD.GetStringForSearchObject("dNSHostName");
                  break;
                case ActiveDirectoryProperties.SyncNameMapping.FQDNFQDN:
                  sp.Name = AD.GetStringForSearchObject("dNSHostName");
                  sp.ComputerName = sp.Name;
                  break;
              }

              sp.ExternalIdentifier = sidString;
              sp.NodeTypeId = NodeTypeIds.Connection;
              syncList.Add(sp);
            } while (AD.SetNextSearchObject());
          }
        }
      }
      catch (Exception ex)
      {
        MessagesAccessor.Messages.AddMessage(null, MessageTypes.Error, Resources.SyncErrorReadingFromAD, ex);
        return false;
      }

      if (props.IncludeStructure)
      {
        Dictionary<string, object> foundOus = new Dictionary<string, object>();
        try
        {
          if (!OUInExcludes(props.OU, props.ExcludeOU))
          {
            string[] ouTokens = props.OU.Split(new char[] { ',' });
            String dirServer = string.Empty;
            foreach (string token in ouTokens)
            {
              if (token.StartsWith("DC="))
              {
                string serverToken = token.Replace("DC=", string.Empty);
                dirServer = dirServer + serverToken + ".";
              }
            }
            if (dirServer.EndsWith("."))
              dirServer = dirServer.Substring(0, dirServer.Length - 1);

            DirProvider AD = null;
            if (!Guid.Empty.Equals(props.CredentialsId))
            {
              // use stored Credentials
              CredentialsParameter creds = StandardItemHelper.GetCredentials(props.CredentialsId);
              if (creds == null)
                throw new Exception(Resources.SyncErrorReadingCreds);

              AD = GetDirProvider.GetProvider(dirServer, creds.CredentialsProperties.Username, prileno.vSIT2.vSecureIT2.GetClearTextPassword(creds.CredentialsProperties.Password));
            }
            else
              AD = GetDirProvider.GetProvider(dirServer);

            // Get Container
            int count = AD.SearchDirObject("(|(objectClass=organizationalUnit)(objectClass=Container)(objectClass=builtInDomain))", props.OU, DirSearchType.OneLevel, new string[] { "Name", "objectGuid", "Description", "objectClass" }, true);
            if (count > 0)
            {
              do
              {
                byte[] guidByte = AD.GetByteArrayForSearchObject("objectGuid");
                string guidString = string.Empty;
                foreach (byte bv in guidByte)
                {
                  guidString += bv.ToString();
                }
                StringCollection objectClass = CommonHelper.Helper.Helper.StringCollectionToUpper(AD.GetStringCollectionForSearchObject("objectClass"));

                SyncParameter sp = new SyncParameter();
                string prefix = string.Empty;
                if (objectClass.Contains("ORGANIZATIONALUNIT"))
                  prefix = "OU=";
                else if(objectClass.Contains("CONTAINER"))
                  prefix = "CN=";
                else
                  prefix = "CN=";

                sp.Description = AD.GetStringForSearchObject("Description");
                sp.Name = AD.GetStringForSearchObject("Name");
                sp.ExternalIdentifier = guidString;
                sp.NodeTypeId = NodeTypeIds.FolderConnections;

                // Excludes are checked against the child's rebuilt distinguished name, the same
                // way as in CreateADSourceStructureList.
                if (!OUInExcludes(prefix + AD.GetStringForSearchObject("Name").Replace(",", "\\,") + "," + props.OU, props.ExcludeOU))
                {
                  // The key is the joined GUID string when comparing by objectSid, and the folder
                  // name otherwise. Dictionary.Add throws on a duplicate key, so two containers
                  // with the same name end in the catch below and a false return.
                  if (props.CompareField == ActiveDirectoryProperties.SyncField.objectSid)
                    foundOus.Add(guidString, props);
                  else
                    foundOus.Add(sp.Name, props);
                }
              } while (AD.SetNextSearchObject());
            }
          }
        }
        catch (Exception ex)
        {
          MessagesAccessor.Messages.AddMessage(null, MessageTypes.Error, Resources.SyncErrorReadingFromAD, ex);
          return false;
        }
      }
      return true;
    }

    /// <summary>
    /// Matches the whole path exactly and case-sensitively against each "||"-separated entry.
    /// "OU=A,DC=x||OU=B,DC=x" matches only those two paths; their descendants are left out only
    /// because the recursion never reaches them. An empty excludes string yields no entries and
    /// nothing is excluded. A null excludes string makes Split throw, which each caller's catch
    /// reports.
    /// </summary>
    private static bool OUInExcludes(string ou, string excludes)
    {
      string[] exlude = excludes.Split(new string[] { "||" }, StringSplitOptions.RemoveEmptyEntries);
      foreach (string ex in exlude)
      {
        if (ex == ou)
          return true;
      }
      return false;
    }
    #endregion
  }
}
