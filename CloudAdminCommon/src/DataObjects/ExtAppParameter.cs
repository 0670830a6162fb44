using CloudAdminAPI.DataObjects;

namespace CloudAdminCommon.DataObjects
{
    public class ExtAppParameter
    {
        public BaseItem BaseItem;
        public ExtAppProperties ExtAppProperties;
    }
}
