// Stand-in for prileno.vSIT2.vSecureIT2, the maker's password cipher (outside code that no registry serves).
// Own key handling: stored values (connection strings) use the stand-in's standard key; protected passwords use the
// key that the last Initialize* call chose (Windows user, standard, environment password, or user and password).
using System;

namespace prileno.vSIT2
{
    public static class vSecureIT2
    {
        private const string StandardPassPhrase = "vSecureIT2 stand-in standard key";

        private static readonly StandInCipher s_standard = new StandInCipher(StandardPassPhrase);
        private static StandInCipher s_current;

        /// <summary>Keys protected passwords to the Windows user that runs the program.</summary>
        public static void Initialize()
        {
            s_current = new StandInCipher("user:" + Environment.UserDomainName + "\\" + Environment.UserName);
        }

        public static void InitializeWithStandardPwd()
        {
            s_current = s_standard;
        }

        public static void InitializeWithPwd(string password)
        {
            s_current = new StandInCipher("pwd:" + password);
        }

        public static void InitializeWithUserPwd(string user, string password)
        {
            s_current = new StandInCipher("user:" + (user ?? string.Empty).ToUpperInvariant() + "\0" + password);
        }

        /// <summary>Encrypts a stored value (Base64 text) with the standard key.</summary>
        public static string Encrypt(string clearText)
        {
            return s_standard.EncryptString(clearText);
        }

        /// <summary>Throws CryptographicException for text that this cipher did not write.</summary>
        public static string Decrypt(string encryptedText)
        {
            return s_standard.DecryptString(encryptedText);
        }

        public static byte[] SetClearTextPassword(string clearText)
        {
            return Current.Encrypt(System.Text.Encoding.UTF8.GetBytes(clearText ?? string.Empty));
        }

        /// <summary>Throws CryptographicException when the password was protected with another key.</summary>
        public static string GetClearTextPassword(byte[] protectedPassword)
        {
            if (protectedPassword == null || protectedPassword.Length == 0)
                return string.Empty;
            return System.Text.Encoding.UTF8.GetString(Current.Decrypt(protectedPassword));
        }

        private static StandInCipher Current
        {
            get
            {
                if (s_current == null)
                    Initialize();
                return s_current;
            }
        }
    }
}
