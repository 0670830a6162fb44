using System;
using System.Data;

namespace UpgradeHelper2012.OldClasses
{
    // Database provider, combining all SQL functionality
    public interface IDbProvider
    {
        // Opens the DB connection
        // new connection string can contain password:
        //"Data Source=servername;Initial Catalog=dbName;user id=userName;password=userPassword;", 
        void OpenConnection(string DbConnectString);

        // Opens the DB connection asynchronously
        void OpenConnectionAsynch(string DbConnectString);

        /// <summary>
        /// A flag kept by the provider; this interface does not show what sets it.
        /// </summary>
        bool DataBaseOffline
        {
            get;
            set;
        }

        // Closes the connection
        void CloseConnection();
        /// <summary>
        /// Clears pooled connections for the current connection string, so the next open makes a
        /// fresh physical connection.
        /// </summary>
        void ClearPoolForConnection();

        // Starts a transaction
        void BeginTransaction(IsolationLevel IsoLevel);

        // Rolls back the complete transaction
        void RollbackTransaction();

        // Perform commit of current transaction
        void CommitTransaction();

        // Changes the database of the connection
        void ChangeDatabase(string dbName);

        // For selecting data
        // Create a stored procedure object
        // (StoredProcedureName: the name of the procedure)
        void SetCommand(string StoredProcedureName);

        // Sets a SQL statement
        void SetSqlCommand(string sqlStatement);

        // Clear all procedure parameters
        void ClearAllParameters();

        // Clear all dataset entries
        void ClearDataSet();

        // Add a parameter to the current procedure
        void AddParameter(string ParameterName, DbType Type,
           int Length, object Value);

        // Add an output parameter to the current procedure
        void AddParameter(string ParameterName, DbType Type,
           int Length, object Value, ParameterDirection Direction);

        // Adds a text parameter with a length above 8000
        void AddParameterLargeText(string ParameterName, string Value);
        /// <summary>
        /// Binary counterpart of the large-text parameter, for values stored as bytes.
        /// </summary>
        void AddParameterLargeObject(string ParameterName, byte[] Value);

        // Adds parameter @LastUpdateBy. 
        // Only adds parameter if it is defined in SP!
        // We cannot add this parameter to all SPs because of SOAP
        // authentication.
        void AddParamLastUpdateBy();
 
        // Execute a non-query (e.g. Insert-, or Update-) statement
        int ExecuteNonQuery();

        // Execute a non-query asynchronically
        void ExecuteNonQueryAsynch();

        // Execute a non-query statement, adds parameter @NoUpdateTimes
        int ExecuteNonQueryWithoutLog();

        // Builds up the object needed for reading rows from the DB
        void ExecuteReader();

        // Releases the data reader (should be called after reading using the reader)
        void CloseReader();

        // Returns a dataset with the rows according to the SQL statement 
        DataSet ExecuteDataSet();

        // Returns the dataset with an option to skip the time zone offset
        DataSet ExecuteDataSet(bool withTimeZoneAdjust);

        // Returns the dataset with the specified name
        DataSet ExecuteDataSet(string name);

        // Retrieves the next row from the reader object
        bool ReadNextRow();

        // Retrieves a field from the reader (field with index)
        object GetFromReader(int Index);

        // Retrieves a field from the reader (specify column name)
        object GetFromReader(string FieldName);

        // Retrieves value from an output parameter
        object GetOutputParameter(string FieldName);

        // Gets an integer field from the reader
        int GetInt32FromReader(int Index);

        // Gets an integer field from the reader
        int GetInt32FromReader(string FieldName);

        // Gets a string field from the reader
        string GetStringFromReader(int Index);

        // Gets a string field from the reader
        string GetStringFromReader(string FieldName);

        // Gets a boolean field from the reader
        bool GetBooleanFromReader(int Index);

        // Gets a boolean field from the reader
        bool GetBooleanFromReader(string FieldName);

        // Gets a DateTime field from the reader
        DateTime GetDateTimeFromReader(int Index);

        // Gets a DateTime field from the reader
        DateTime GetDateTimeFromReader(string FieldName);

        // Gets whether the field's value is null
        bool IsDBNull(int Index);

        // Gets whether the field's value is null
        bool IsDBNull(string FieldName);

        // Includes the log data into the "real" database log
        void LogTransaction(string UserName, string CommandType, string CommandText, string Parameter);

        // Set database name extension to database name
        string DatabaseFullName
        {
            // Write-only; there is no getter, so callers cannot read the full name back through
            // this interface.
            set;
        }

        // Switch exception throwing on and off
        void SetExceptionMode(bool ThrowException);

        // Set logging on and off
        void SetLogMode(bool on_off);

        // Call function for logging SQL transactions
        void SetLogFunction(LogActionFunction logAction);

        // Set "LastUpdateBy" for stored procedure
        void SetParamLastUpdateBy(string userName);

        // For cross check purposes, e.g. DB creation
        bool IsConnectionStringInitialized();
    }
}
