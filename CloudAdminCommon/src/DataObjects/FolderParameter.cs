using CloudAdminAPI.DataObjects;

namespace CloudAdminCommon.DataObjects
{
    public class FolderParameter
    {
        public BaseItem BaseItem;
    }
}
