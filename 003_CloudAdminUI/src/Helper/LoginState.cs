/*
 * Names the possible logon outcomes; the members without explicit values continue the sequence as
 * 4 and 5.
 */
namespace CloudAdminUI.Helper
{
    public enum LoginState
    {
        NormalLogon = 0,
        EvalLicenseExpired = 1,
        LicenseExpired = 2,
        HostNotAllowed = 3,
        ErrorVerifyTimeBomb,
        ErrorModulesNotFound,
    }
}
