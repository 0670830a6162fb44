/*
 * Reads three kinds of log records through an IDbProvider obtained for the given connection
 * string. Each GetAll method runs the same sequence: it sets the command name, adds the caller's
 * where text as the @Where parameter, executes a reader, maps each row into a new item and closes
 * the connection before returning the list. Rows keep the order the reader yields them, and a
 * query with no rows gives an empty list, not null.
 */
namespace UpgradeHelper2012.OldClasses
{
    using System;
    using System.Collections.Generic;
    using System.Data;

    public class LogsDb
    {
        /// <summary>
        /// Explicit values fix each member's number, so reordering the members leaves the numbers
        /// unchanged.
        /// </summary>
        public enum LogTypes
        {
            ErrorLog = 1,
            ChangeLog = 2,
            SecurityLog = 3
        }

        public static System.Collections.Generic.List<ErrorLogItem> GetAllErrorLogs(string connectionString, string where)
        {
            System.Collections.Generic.List<ErrorLogItem> list = new System.Collections.Generic.List<ErrorLogItem>();
            IDbProvider provider = GetDbProvider.GetProvider(connectionString);
            provider.SetCommand("selbeTixSelectAllErrorLogs");
            // The where text goes in as a String parameter sized 300 here and in the security log
            // query, and 500 for change logs.
            provider.AddParameter("@Where", DbType.String, 300, where);
            provider.ExecuteReader();
            // ReadNextRow advances the reader and returns false after the last row; the column
            // reads below refer to the current row.
            while (provider.ReadNextRow())
            {
                ErrorLogItem item = new ErrorLogItem();
                item.ErrorId = provider.GetInt32FromReader("ErrorId");
                item.ErrorTypeId = provider.GetInt32FromReader("ErrorTypeId");
                item.ErrorCategory = provider.GetStringFromReader("ErrorCategory");
                item.Title = provider.GetStringFromReader("Title");
                item.Details = provider.GetStringFromReader("Details");
                item.ExceptionMessage = provider.GetStringFromReader("ExceptionMessage");
                item.ExceptionStack = provider.GetStringFromReader("ExceptionStack");
                item.ExceptionType = provider.GetStringFromReader("ExceptionType");
                item.UserName = provider.GetStringFromReader("UserName");
                // The ServerName column fills Computer; change logs rename columns the same way,
                // with ThemeType feeding TopicType and ExternalId feeding ExternalIdentifier.
                item.Computer = provider.GetStringFromReader("ServerName");
                item.InsertDate = provider.GetDateTimeFromReader("_InsertDate");
                item.LastUpdateBy = provider.GetStringFromReader("LastUpdateBy");
                list.Add(item);
            }
            // The connection is closed only after the loop ends, so every row has been mapped into
            // the list by then.
            provider.CloseConnection();
            return list;
        }

        public static System.Collections.Generic.List<ChangeLogItem> GetAllChangeLogs(string connectionString, string where)
        {
            System.Collections.Generic.List<ChangeLogItem> list = new System.Collections.Generic.List<ChangeLogItem>();
            IDbProvider provider = GetDbProvider.GetProvider(connectionString);
            provider.SetCommand("selbeTixSelectAllChangeLogs");
            provider.AddParameter("@Where", DbType.String, 500, where);
            provider.ExecuteReader();
            while (provider.ReadNextRow())
            {
                ChangeLogItem item = new ChangeLogItem();
                item.Id = provider.GetInt32FromReader("Id");
                item.DataItemName = provider.GetStringFromReader("DataItemName");
                item.DataItemType = provider.GetInt32FromReader("DataItemType");
                item.ExternalIdentifier = provider.GetStringFromReader("ExternalId");
                item.TopicType = provider.GetInt32FromReader("ThemeType");
                item.ActionType = provider.GetInt32FromReader("ActionType");
                item.ModuleType = provider.GetInt32FromReader("ModuleType");
                item.ResourceId = provider.GetStringFromReader("ResourceId");
                item.Parameter = provider.GetStringFromReader("Parameter");
                item.Username = provider.GetStringFromReader("Username");
                item.Workstation = provider.GetStringFromReader("Workstation");
                item.InsertDate = provider.GetDateTimeFromReader("_InsertDate");
                list.Add(item);
            }
            provider.CloseConnection();
            return list;
        }

        public static System.Collections.Generic.List<SecurityLogItem> GetAllSecurityLogs(string connectionString, string where)
        {
            System.Collections.Generic.List<SecurityLogItem> list = new System.Collections.Generic.List<SecurityLogItem>();
            IDbProvider provider = GetDbProvider.GetProvider(connectionString);
            provider.SetCommand("selbeTixSelectAllSecurityLogs");
            provider.AddParameter("@Where", DbType.String, 300, where);
            provider.ExecuteReader();
            while (provider.ReadNextRow())
            {
                list.Add(ReadSecurityLogDataFromReader(provider));
            }
            provider.CloseConnection();
            return list;
        }

        /// <summary>
        /// Reads only the current row, so it must be called after ReadNextRow has returned true;
        /// the Successfull column fills the property spelled the same way.
        /// </summary>
        private static SecurityLogItem ReadSecurityLogDataFromReader(IDbProvider myDb)
        {
            return new SecurityLogItem { Id = myDb.GetInt32FromReader("Id"), ActionType = myDb.GetInt32FromReader("ActionType"), InsertDate = myDb.GetDateTimeFromReader("_InsertDate"), Computername = myDb.GetStringFromReader("Computer"), Username = myDb.GetStringFromReader("Username"), Successfull = myDb.GetBooleanFromReader("Successfull") };
        }
    }
}
