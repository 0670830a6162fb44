/*
 * Holds one connection's fields as public members with no behavior; its strings start empty rather
 * than null, ImageId starts as Guid.Empty, and Port and Protocol take their default values.
 */
using System;
using CloudAdminAPI.DataObjects;

namespace PlugInSync.DataObjects
{
    public class CsvConnection
    {
        public String Name = string.Empty;
        public String Destination = string.Empty;
        public String Folder = string.Empty;
        public int Port;
        public ConnectionProtocols Protocol;
        public String Description = string.Empty;
        public String ExternalId = string.Empty;
        public Guid ImageId = Guid.Empty;
        public String Url = string.Empty;
        public String MACAddress = string.Empty;
    }
}
