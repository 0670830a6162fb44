/*
 * Enumerates three settings-check outcomes: invalid, encrypted or unknown.
 */
namespace CloudAdminDataAccess {
    public enum CheckSettingsTypes {
        Invalid,
        Encrypted,
        Unknown
    }
}
