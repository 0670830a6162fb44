using System;
using System.Drawing;
using CloudAdminAPI.Interfaces;

namespace CloudAdminCommon.Helper
{
    /// <summary>
    /// One row of the search result grid.
    /// </summary>
    public class FindItem
    {
        public IBaseItem BaseItem { get; set; }
        public Guid Id { get; set; }
        public Guid NodeType { get; set; }
        public Image TypeImage { get; set; }
        public string TypeText { get; set; } = string.Empty;
        public string DisplayName { get; set; } = string.Empty;
        public string DisplayPath { get; set; } = string.Empty;
        public string Description { get; set; } = string.Empty;
        public string Destination { get; set; } = string.Empty;
        public string IpAddress { get; set; } = string.Empty;
    }
}
