// Stand-in for prileno.vSIT.vSecureIT, the maker's older password cipher (outside code that no registry serves).
// It encrypts with the stand-in cipher and a standard key of its own; values of the real library cannot be read.
namespace prileno.vSIT
{
    public static class vSecureIT
    {
        private static readonly prileno.vSIT2.StandInCipher s_cipher = new prileno.vSIT2.StandInCipher("vSecureIT stand-in standard key");

        public static string Encrypt(string clearText)
        {
            return s_cipher.EncryptString(clearText);
        }

        /// <summary>Throws CryptographicException for text that this cipher did not write.</summary>
        public static string Decrypt(string encryptedText)
        {
            return s_cipher.DecryptString(encryptedText);
        }
    }
}
