using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using CloudAdminAPI;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using CloudAdminCommon.DataObjects;
using CommonHelper.Helper;

namespace CloudAdminCommon.Helper
{
    /// <summary>
    /// Exports connections to a semicolon separated file in the layout the CSV import reads
    /// (first line: the column names of CsvColumns).
    /// </summary>
    public class CsvExportHelper
    {
        /// <summary>
        /// The ids of all connections below the folder, sub folders included.
        /// </summary>
        public List<Guid> GetIdListForExportCsv(Guid folderId)
        {
            List<Guid> ids = new List<Guid>();
            foreach (IBaseItem child in DataAccessor.BaseItemGetChilds(folderId))
            {
                if (child.NodeTypeId == BaseIds.NodeTypeIds.Connection)
                    ids.Add(child.ItemId);
                else
                    ids.AddRange(GetIdListForExportCsv(child.ItemId));
            }
            return ids;
        }

        public void ExportCsv(string file, List<Guid> ids, List<string> columns)
        {
            StringBuilder text = new StringBuilder();
            text.AppendLine(string.Join(";", columns.ToArray()));
            foreach (Guid id in ids)
            {
                IBaseItem item = DataAccessor.BaseItemGet(id);
                if (item == null)
                    continue;
                IBaseItem folder = DataAccessor.BaseItemGet(item.ParentItemId);
                ConnectionProperties props = (ConnectionProperties)SerializerFunctions.GetObjectFromXmlString(typeof(ConnectionProperties),
                    DataAccessor.PropertiesGet(id, BaseIds.NodeTypeIds.Connection, BaseIds.NodeRolePropertyIds.ConnectionProperties)) ?? new ConnectionProperties();
                List<string> values = new List<string>();
                foreach (string column in columns)
                    values.Add(GetValue(column, item, folder, props).Replace(";", ","));
                text.AppendLine(string.Join(";", values.ToArray()));
            }
            File.WriteAllText(file, text.ToString(), Encoding.UTF8);
        }

        private static string GetValue(string column, IBaseItem item, IBaseItem folder, ConnectionProperties props)
        {
            if (Is(column, CsvColumns.ConnectionId)) return item.ItemId.ToString();
            if (Is(column, CsvColumns.ConnectionName)) return item.Text;
            if (Is(column, CsvColumns.ConnectionDescription)) return item.Description;
            if (Is(column, CsvColumns.ConnectionExternalId)) return item.ExternalId;
            if (Is(column, CsvColumns.ConnectionImageId)) return item.ImageId.ToString();
            if (Is(column, CsvColumns.ConnectionDestination)) return props.Destination ?? string.Empty;
            if (Is(column, CsvColumns.ConnectionIpAddress)) return props.IpAddress ?? string.Empty;
            if (Is(column, CsvColumns.ConnectionMACAddress)) return props.MacAddress ?? string.Empty;
            if (Is(column, CsvColumns.ConnectionUrl)) return props.Url ?? string.Empty;
            if (Is(column, CsvColumns.ConnectionProtocol)) return props.Protocol.ToString();
            if (Is(column, CsvColumns.ConnectionPort)) return PlugInAccessor.GetPort(props.Protocol, DataAccessor.PropertiesItemGet(item.ItemId, BaseIds.NodeTypeIds.Connection));
            if (folder != null)
            {
                if (Is(column, CsvColumns.FolderId)) return folder.ItemId.ToString();
                if (Is(column, CsvColumns.FolderName)) return folder.Text;
                if (Is(column, CsvColumns.FolderDescription)) return folder.Description;
                if (Is(column, CsvColumns.FolderExternalId)) return folder.ExternalId;
            }
            return string.Empty;
        }

        private static bool Is(string column, string name)
        {
            return column.Equals(name, StringComparison.InvariantCultureIgnoreCase);
        }
    }
}
