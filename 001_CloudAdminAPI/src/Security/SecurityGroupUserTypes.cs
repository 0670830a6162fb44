/*
 * Account kinds for group users; LocalAccount is 1 here, unlike in SecurityUserTypes.
 */
namespace CloudAdminAPI.Security
{
    public enum SecurityGroupUserTypes
    {
        ActiveDirectory = 0,
        LocalAccount = 1,
        InternalUsername = 2
    }
}
