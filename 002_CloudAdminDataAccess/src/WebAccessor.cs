using CloudAdminAPI;
using CloudAdminAPI.Exceptions;
using CloudAdminAPI.Constants;
using CloudAdminAPI.Interfaces;
using CloudAdminAPI.Objects;
using CloudAdminAPI.Enumerations;
using CloudAdminAPI.Filters;
using System.Web;

using CommonHelper.Helper;
using CloudAdminAPI.Service;
using CloudAdminDataAccess.SQL;
using CloudAdminDataAccess.Main;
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
