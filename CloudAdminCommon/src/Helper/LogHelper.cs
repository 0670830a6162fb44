using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Reflection;
using System.Text;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using CloudAdminCommon.DataObjects;
using CommonHelper.Helper;

namespace CloudAdminCommon.Helper
{
    public static class LogHelper
    {
        /// <summary>
        /// Writes the log entries of one type between the two dates to a semicolon separated
        /// file. Returns 1 on success, -1 when the export failed (the reason goes to the
        /// silent-mode output).
        /// </summary>
        public static int Export(string file, LogTypes logType, DateTime startDate, DateTime endDate)
        {
            try
            {
                List<LogItem> logs = DataAccessor.LogsGet(logType, Guid.Empty, startDate, endDate);
                logs.Sort();
                logs.Reverse();
                StringBuilder text = new StringBuilder();
                text.AppendLine("Timestamp;Item;Username;Computer;Details");
                foreach (LogItem log in logs)
                    text.AppendLine(string.Join(";", new string[] { log.Timestamp.ToString("s"), Clean(log.ItemName), Clean(log.Username), Clean(log.Computername), Clean(GetDetailsText(log)) }));
                File.WriteAllText(file, text.ToString(), Encoding.UTF8);
                return 1;
            }
            catch (Exception ex)
            {
                if (!string.IsNullOrEmpty(ConfigDataAccessor.SilentModeOutputFile))
                    File.AppendAllText(ConfigDataAccessor.SilentModeOutputFile, Environment.NewLine + ex.Message);
                return -1;
            }
        }

        /// <summary>
        /// The logbook entries as a table with the columns LogId, Timestamp, Username, Details.
        /// </summary>
        public static DataTable GetComputerLogDataTable(List<LogItem> logItems)
        {
            DataTable table = new DataTable();
            table.Columns.Add("LogId", typeof(Guid));
            table.Columns.Add("Timestamp", typeof(DateTime));
            table.Columns.Add("Username", typeof(string));
            table.Columns.Add("Details", typeof(string));
            if (logItems != null)
                foreach (LogItem log in logItems)
                    table.Rows.Add(log.LogId, log.Timestamp, log.Username, GetDetailsText(log));
            return table;
        }

        private static readonly Dictionary<LogTypes, Type> DetailTypes = new Dictionary<LogTypes, Type>()
        {
            { LogTypes.Error, typeof(ErrorLogDetails) },
            { LogTypes.Change, typeof(ChangeLogDetails) },
            { LogTypes.History, typeof(ConnectionLogDetails) },
            { LogTypes.Security, typeof(SecurityLogDetails) },
            { LogTypes.Logbook, typeof(LogbookDetails) }
        };

        /// <summary>
        /// The details of a log entry as text: the logbook text itself, otherwise
        /// "Name=Value" pairs of its details object.
        /// </summary>
        private static string GetDetailsText(LogItem log)
        {
            object details = SerializerFunctions.GetObjectFromXmlString(DetailTypes[log.LogType], log.Details);
            if (details == null)
                return string.Empty;
            if (details is LogbookDetails)
                return ((LogbookDetails)details).Details;
            List<string> parts = new List<string>();
            foreach (MemberInfo member in details.GetType().GetMembers(BindingFlags.Public | BindingFlags.Instance))
            {
                object value = member is FieldInfo ? ((FieldInfo)member).GetValue(details) :
                    member is PropertyInfo ? ((PropertyInfo)member).GetValue(details, null) : null;
                if (value is System.Collections.IEnumerable && !(value is string))
                    value = string.Join(", ", new List<object>(System.Linq.Enumerable.Cast<object>((System.Collections.IEnumerable)value)));
                if (value != null)
                    parts.Add(member.Name + "=" + value);
            }
            return string.Join(", ", parts.ToArray());
        }

        private static string Clean(string value)
        {
            return value == null ? string.Empty : value.Replace(";", ",").Replace("\r", " ").Replace("\n", " ");
        }
    }
}
