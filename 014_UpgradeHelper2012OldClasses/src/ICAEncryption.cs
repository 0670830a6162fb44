/*
 * Five ICA encryption settings numbered 0 to 4; EncryptionBasic (0) is the default.
 */
namespace UpgradeHelper2012.OldClasses
{
    public enum ICAEncryption
    {
        EncryptionBasic = 0,
        Encryption128BitLogon,
        Encryption40Bit,
        Encryption56Bit,
        Encryption128Bit
    }
}
