using CloudAdminAPI.Interfaces;

namespace CloudAdminCommon.Interfaces
{
    /// <summary>
    /// A property page that needs the item it edits.
    /// </summary>
    public interface INodeRolePropertiesBaseItemAccess
    {
        IBaseItem BaseItem { get; set; }
    }
}
