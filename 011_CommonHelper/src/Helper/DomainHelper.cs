/*
 * Declares an empty class with only a parameterless constructor.
 */
using CommonHelper.Win32API;
namespace CommonHelper.Helper
{
    public class DomainHelper
    {
        public DomainHelper()
        {
        }
    }
}
