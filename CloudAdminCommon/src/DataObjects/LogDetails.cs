using System;
using System.Collections.Generic;

namespace CloudAdminCommon.DataObjects
{
    // Details of one log entry, serialised as XML into LogItem.Details; one class per log type.

    [Serializable]
    public class ConnectionLogDetails
    {
        public string ConnectionProtocol = string.Empty;
        public string ConnectToComputer = string.Empty;
        public string ConnectWithUser = string.Empty;
        public bool Disconnect;
    }

    [Serializable]
    public class LogbookDetails
    {
        public string Details = string.Empty;
    }

    [Serializable]
    public class ErrorLogDetails
    {
        public ErrorLogTypes ErrorLogType;
        public string Message = string.Empty;
        public string StackTrace = string.Empty;
    }

    [Serializable]
    public class ChangeLogDetails
    {
        public string Action = string.Empty;
        public List<string> Changes = new List<string>();
    }

    [Serializable]
    public class SecurityLogDetails
    {
        public bool Login;
        public bool Successful;
    }
}
