using CloudAdminAPI.DataObjects;

namespace CloudAdminCommon.DataObjects
{
    public class CredentialsParameter
    {
        public BaseItem BaseItem;
        public CredentialsProperties CredentialsProperties;
    }
}
