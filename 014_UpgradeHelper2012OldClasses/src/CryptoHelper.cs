using System;
using System.IO;
using System.Text;
using System.Xml;
using System.Runtime.InteropServices;
using System.Security.Cryptography;
using System.ComponentModel;
using System.Security.Principal;

using CloudAdminDataAccess;
using CommonHelper.Dialogs;

namespace UpgradeHelper2012.OldClasses
{
    /// <summary>
    /// Encrypt and Decrypt an XML document using password encryption key and system SID key
    /// </summary>
    public class CryptoHelper
    {

        /// <summary>
        /// Constructor for the class
        /// </summary>
        public CryptoHelper()
        {
        }

        /// <summary>
        /// Encrypts a file using the user provided password
        /// </summary>
        /// <param name="xmlDoc">Xml Document to encrypt</param>
        /// <param name="fileName">File name to write the encrypted data to</param>
        /// <returns>SPResul</returns>
        public static SPResult EncryptWithPassword(XmlDocument xmlDoc, string fileName)
        {
            SymmetricAlgorithm sProv = GetSymemetrcPasswordProvider(true);
            if (sProv == null) return SPResult.Cancelled;
            SPResult result = SPResult.Ok;
            FileStream fsOutput = null;
            CryptoStream cryptStream = null;
            try
            {
                //set up a stream that encrypts as we save the file
                fsOutput = new System.IO.FileStream(fileName,
                 System.IO.FileMode.Create, System.IO.FileAccess.Write);
                cryptStream = new CryptoStream(fsOutput,
                 sProv.CreateEncryptor(),
                 System.Security.Cryptography.CryptoStreamMode.Write);

                xmlDoc.Save(cryptStream);

            }
            catch (Exception)
            {
                result = SPResult.Fail;
            }
            if (cryptStream != null) cryptStream.Close();
            if (fsOutput != null) fsOutput.Close();

            return result;
        }

        /// <summary>
        /// Descrypts an xml file using the user provided password
        /// </summary>
        /// <param name="fileName">File name to read the encrypted data from</param>
        /// <param name="xmlDoc">Xml Document with decrypted data</param>
        public static SPResult DecryptWithPassword(string fileName, XmlDocument xmlDoc)
        {
            SymmetricAlgorithm sProv = GetSymemetrcPasswordProvider(false);
            if (sProv == null) return SPResult.Cancelled;
            SPResult result = SPResult.Ok;
            FileStream fsInput = null;
            CryptoStream cryptStream = null;
            try
            {
                //setup a stream that decrypts as we open the file
                fsInput = new System.IO.FileStream(fileName,
                    System.IO.FileMode.Open, System.IO.FileAccess.Read);
                cryptStream = new CryptoStream(fsInput,
                 sProv.CreateDecryptor(),
                 System.Security.Cryptography.CryptoStreamMode.Read);

                //load our serialized data into memory
                try
                {
                    xmlDoc.XmlResolver = null;
                    xmlDoc.Load(cryptStream);
                    if (cryptStream != null) cryptStream.Close();
                }
                catch (Exception)
                {
                    result = SPResult.Fail_WrongPassword;
                }
            }
            catch (Exception)
            {
                result = SPResult.Fail;
            }
            if (fsInput != null) fsInput.Close();
            return result;

        }    
		
		/// <summary>
		/// Decrypts a string created by mRemote
		/// </summary>
		/// <param name="strToDecrypt">The string to be decrypted</param>
		/// <param name="strSecret">The secret to decrypt the string with</param>
		/// <returns>The decrypted string</returns>
		public static string mRemoteDecrypt(string strToDecrypt, string strSecret)
        {
            // Will be used later. It represents mRemote's block size
            int keySize = 16;
            string strReturn;
            if (strToDecrypt == "" || strSecret == "")
            {
                return strToDecrypt;
            }
            try
            {
                RijndaelManaged rijndaelCipher = new RijndaelManaged();
                // Convert strings into byte arrays
                // Encoding according to the original mRemote source
                MD5CryptoServiceProvider md5Provider = new MD5CryptoServiceProvider();
                byte[] pwdBytes = md5Provider.ComputeHash(System.Text.Encoding.UTF8.GetBytes(strSecret));
                md5Provider.Clear();
                byte[] encryptedData = Convert.FromBase64String(strToDecrypt);
                MemoryStream memoryStream = new MemoryStream(encryptedData);
                // Get the initialization vector from the encrypted stream
                // Consider it to be of block size length
                byte[] IV = new byte[keySize];
                memoryStream.Read(IV, 0, keySize);
                // Create decryptor
                rijndaelCipher.IV = IV;
                rijndaelCipher.Key = pwdBytes;
                ICryptoTransform decryptor = rijndaelCipher.CreateDecryptor();
                // Read encrypted bytes from memory stream and write decrypted ones to another stream.
                // Simultaneously convert them into base64 string
                CryptoStream cryptoStream = new CryptoStream(memoryStream, decryptor, CryptoStreamMode.Read);
                byte[] plainTextBytes = new byte[memoryStream.Length - keySize + 1];
                int len = cryptoStream.Read(plainTextBytes, 0, plainTextBytes.Length);
                cryptoStream.Close();
                // Clear the RijndaelMabaged class.
                rijndaelCipher.Clear();

                strReturn = System.Text.Encoding.UTF8.GetString(plainTextBytes, 0, len);
                return strReturn;
            }
            catch (Exception)
            {
                // nothing to do
            }
            return strToDecrypt;
        }

        /// <summary>
        /// Encrypts data
        /// </summary>
        /// <param name="data">Data to encrypt</param>
        /// <returns>Encrypted data</returns>
        public static byte[] EncryptWithPassword(string data)
        {
            SymmetricAlgorithm sProv = GetSymemetrcPasswordProvider(true);
            if (sProv == null) return null;

            MemoryStream memStream = new MemoryStream();
            CryptoStream cryptStream = new CryptoStream(memStream,
                sProv.CreateEncryptor(),
                System.Security.Cryptography.CryptoStreamMode.Write);
            UnicodeEncoding encoding = new UnicodeEncoding();
            Byte[] bData = encoding.GetBytes(data);
            cryptStream.Write(bData, 0, bData.Length);
            cryptStream.FlushFinalBlock();
            memStream.Position = 0;
            byte[] buffer = memStream.ToArray();
            cryptStream.Close();
            memStream.Close();
            return buffer;
        }

        /// <summary>
        /// Decrypts data
        /// </summary>
        /// <param name="bData">Data to decrypt</param>
        /// <returns>Decrypted data</returns>
        public static string DecryptWithPassword(byte[] bData)
        {
            SymmetricAlgorithm sProv = GetSymemetrcPasswordProvider(false);
            if (sProv == null) return "";

            string Result;
            MemoryStream memStream = new MemoryStream();
            memStream.Write(bData, 0, bData.Length);
            memStream.Position = 0;
            CryptoStream cryptStream = new CryptoStream(memStream,
									sProv.CreateDecryptor(),
                                    System.Security.Cryptography.CryptoStreamMode.Read);
            byte[] dBuffer = new byte[bData.Length];
            int decryptCount = cryptStream.Read(dBuffer, 0, dBuffer.Length);
            cryptStream.Close();
            memStream.Close();
            UnicodeEncoding encoding = new UnicodeEncoding();
            Result = encoding.GetString(dBuffer, 0, decryptCount);
            return Result;
        }

        /// <summary>
        /// Encrypt a string using TripleDES
        /// </summary>
        /// <param name="password">String to encrypt</param>
        /// <param name="binPreSharedKey">Key</param>
        /// <returns>Encrypted string</returns>
        public static string TripleDESEncrypt(string password, byte[] binPreSharedKey)
        {
            PasswordDeriveBytes binPassword = new PasswordDeriveBytes(binPreSharedKey, null);
            byte[] binSalt = new byte[8];
            byte[] binKey = binPassword.CryptDeriveKey("TripleDES", "SHA1", 168, binSalt);
            MemoryStream memStream = new MemoryStream();
            TripleDESCryptoServiceProvider des = new TripleDESCryptoServiceProvider();
            CryptoStream cryptStream = new CryptoStream(memStream,
                                    des.CreateEncryptor(binKey, binSalt),
                                    CryptoStreamMode.Write);
            Byte[] bData = System.Text.Encoding.Unicode.GetBytes(password);
            cryptStream.Write(bData, 0, bData.Length);
            cryptStream.Close();
            return Convert.ToBase64String(memStream.ToArray());
        }

        /// <summary>
        /// Get password provider
        /// </summary>
        /// <param name="bConfirm">Confirm the password</param>
        /// <returns>Symetric algoritm</returns>
        static private SymmetricAlgorithm GetSymemetrcPasswordProvider(bool bConfirm)
        {
            PasswordDialog dlg = new PasswordDialog(bConfirm);
            if (dlg.ShowDialog() != System.Windows.Forms.DialogResult.OK) return null;
            
            UnicodeEncoding encoding = new UnicodeEncoding();
            byte[] hashVal = encoding.GetBytes(dlg.Password.PadRight(256, ' '));
            SHA1Managed hash = new SHA1Managed();
            byte[] hashResult = hash.ComputeHash(hashVal);
            byte[] IV = new byte[16];
            Array.Copy(hashResult, 0, IV, 0, 16);
            byte[] key = new byte[32];
            Array.Copy(hashResult, 0, key, 0, 20);
            Array.Copy(hashResult, 0, key, 20, 12);

            RijndaelManaged sProv = new RijndaelManaged();
            sProv.KeySize = 256;
            sProv.IV = IV;
            sProv.Key = key;

            return sProv;
        }
    
        /// <summary>
        /// Get the current user's SID key
        /// </summary>
        /// <returns>Current user's key</returns>
        public static byte[] GetCurrentUserSID()
        {
            WindowsIdentity id = WindowsIdentity.GetCurrent();
            
            uint dwSize = 0;

            //call once to receive actual size required
            if (!AdvapiWrapper.GetTokenInformation(
                id.Token,
                TokenInformationClass.TokenUser,
                null,
                0,
                ref dwSize))
            {
                int Err = Marshal.GetLastWin32Error();

                // We are expecting to fail here so we should receive
                // ERROR_INSUFFICIENT_BUFFER. If we didn't (aka Err != 122) then
                // there was a much bigger problem and we really shouldn't continue.
                if (Err != 122)
                {
                    throw new Win32Exception(Err);
                }
            }

            //init buffers
            byte[] Result = new byte[dwSize];


            //get the actual structure this time
            if (!AdvapiWrapper.GetTokenInformation(
                id.Token,
                TokenInformationClass.TokenUser,
                Result,
                dwSize,
                ref dwSize))
            {
                int Err = Marshal.GetLastWin32Error();
                throw new Win32Exception(Err);
            }

            //transform into a a managed type and return
            byte[] Result2 = new byte[dwSize - IntPtr.Size * 2];
            Array.Copy(Result, IntPtr.Size * 2, Result2, 0, dwSize - IntPtr.Size * 2);
            return Result2;
        }
    }
}
