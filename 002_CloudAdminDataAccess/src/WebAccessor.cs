using CloudAdminAPI;
using CloudAdminAPI.Interfaces;
using System.Web;

using CommonHelper.Helper;
using CommonHelper;
using System.Windows.Forms;
using CloudAdminAPI.Access;

namespace CloudAdminDataAccess
{
    /// <summary>
    /// Web file used for accessing the web service
    /// </summary>
    internal class WebAccessor
    {
    }
}
