using System;
using System.Runtime.InteropServices;
using System.Security;
using System.Security.Principal;
using prileno.vSIT2;

namespace CommonHelper.Helper
{
    public static class Win32API
    {
        /// <summary>
        /// The string form ("S-1-5-...") of a binary SID as the directory stores it.
        /// </summary>
        public static string ConvertByteToStringSid(byte[] sid)
        {
            return new SecurityIdentifier(sid, 0).Value;
        }
    }

    public static class SecureStringConvert
    {
        public static string SecureStrToString(SecureString secure)
        {
            if (secure == null)
                return null;
            IntPtr ptr = Marshal.SecureStringToGlobalAllocUnicode(secure);
            try
            {
                return Marshal.PtrToStringUni(ptr);
            }
            finally
            {
                Marshal.ZeroFreeGlobalAllocUnicode(ptr);
            }
        }
    }

    /// <summary>
    /// Encrypts and decrypts the password of a connection string, with the cipher that ConnectionHelper uses.
    /// </summary>
    public static class SecretKey
    {
        public static string EncryptData(string clearText)
        {
            return vSecureIT2.Encrypt(clearText);
        }

        public static string DecryptData(string encryptedText)
        {
            return vSecureIT2.Decrypt(encryptedText);
        }
    }

    public enum TokenInformationClass
    {
        TokenUser = 1
    }

    public static class winerror
    {
        public const int ERROR_INSUFFICIENT_BUFFER = 122;
    }

    public class AdvapiWrapper
    {
        [DllImport("advapi32.dll", ExactSpelling = true, SetLastError = true)]
        public static extern bool GetTokenInformation(IntPtr tokenHandle, TokenInformationClass tokenInformationClass, [Out] byte[] tokenInformation, uint tokenInformationLength, ref uint returnLength);
    }
}
