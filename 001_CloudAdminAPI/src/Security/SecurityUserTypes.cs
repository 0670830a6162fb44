/*
 * Account kinds for users; here InternalUsername is 1 and LocalAccount is 2.
 */
namespace CloudAdminAPI.Security
{
    public enum SecurityUserTypes
    {
        ActiveDirectory = 0,
        InternalUsername = 1,
        LocalAccount = 2
    }
}
