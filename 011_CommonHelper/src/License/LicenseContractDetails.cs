/*
 * Declares an empty class whose parameterless constructor does nothing.
 */
namespace CommonHelper.License
{
    public class LicenseContractDetails
    {
        public LicenseContractDetails()
        {
        }
    }
}
