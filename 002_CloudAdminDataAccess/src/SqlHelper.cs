using System;
using System.Data.SqlClient;

namespace CloudAdminDataAccess
{
    /// <summary>
    /// Connection checks of the database wizard. A failure to connect returns ConnectionFailed
    /// with the cause in ex; ex stays untouched otherwise.
    /// </summary>
    public static class SqlHelper
    {
        public enum ConnectionCheckResults
        {
            ConnectionSuccessful,
            ConnectionFailed,
            DatabaseExists,
            DatabaseNotExists
        }

        /// <summary>
        /// Opens a stored (password-encrypted) connection string: ConnectionSuccessful or
        /// ConnectionFailed.
        /// </summary>
        public static ConnectionCheckResults CheckConnectionString(string connectionString, ref Exception ex)
        {
            try
            {
                using (SqlConnection connection = new SqlConnection(CommonHelper.Helper.ConnectionHelper.DecryptConnectionString(connectionString)))
                {
                    connection.Open();
                }
            }
            catch (Exception exc)
            {
                ex = exc;
                return ConnectionCheckResults.ConnectionFailed;
            }
            return ConnectionCheckResults.ConnectionSuccessful;
        }

        public static ConnectionCheckResults CheckConnectionString(string server, string database, string user, string password, bool integrated, ref Exception ex)
        {
            return CheckConnectionString(server, database, user, password, integrated, false, 0, string.Empty, ref ex);
        }

        /// <summary>
        /// Connects to the server's master database and tells whether the named database exists.
        /// A timeout of 0 keeps the client's default; an empty failover partner sets none.
        /// </summary>
        public static ConnectionCheckResults CheckConnectionString(string server, string database, string user, string password, bool integrated, bool encrypt, int connectionTimeout, string failoverPartner, ref Exception ex)
        {
            try
            {
                SqlConnectionStringBuilder builder = new SqlConnectionStringBuilder();
                builder.DataSource = server;
                builder.InitialCatalog = "master";
                builder.IntegratedSecurity = integrated;
                if (!integrated)
                {
                    builder.UserID = user;
                    builder.Password = password;
                }
                builder.Encrypt = encrypt;
                if (connectionTimeout > 0)
                {
                    builder.ConnectTimeout = connectionTimeout;
                }
                if (!string.IsNullOrEmpty(failoverPartner))
                {
                    builder.FailoverPartner = failoverPartner;
                }
                using (SqlConnection connection = new SqlConnection(builder.ConnectionString))
                {
                    connection.Open();
                    using (SqlCommand command = new SqlCommand("SELECT DB_ID(@Database)", connection))
                    {
                        command.Parameters.AddWithValue("@Database", database);
                        return command.ExecuteScalar() is DBNull ? ConnectionCheckResults.DatabaseNotExists : ConnectionCheckResults.DatabaseExists;
                    }
                }
            }
            catch (Exception exc)
            {
                ex = exc;
                return ConnectionCheckResults.ConnectionFailed;
            }
        }
    }
}
