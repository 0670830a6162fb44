/*
 * Categories of log entries, numbered explicitly from zero to four.
 */
using CloudAdminAPI.Security;

namespace CloudAdminAPI.Interfaces
{
    public enum LogTypes
    {
        Error = 0,
        Change = 1,
        History = 2,
        Security = 3,
        Logbook = 4
    }    
}
