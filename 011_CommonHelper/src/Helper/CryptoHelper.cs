/*
 * Encrypts and decrypts data under a password with Rijndael using a 256-bit key. Both the key and
 * the IV come from a SHA-1 hash of the password, built in GetSymetricPasswordProvider. Each
 * EncryptWithPassword and DecryptWithPassword overload calls it first, and it shows PasswordDialog
 * when no password is given. The overloads differ by payload: a BinaryFormatter graph as a base64
 * string, an XmlSerializer object or an XmlDocument as a file, or a Unicode string as raw bytes. A
 * dismissed dialog makes them return an empty string, null or SPResult.Cancelled. The class also
 * has a TripleDES string encryptor and a reader for the current user's SID bytes.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Text;
using System.Security.Cryptography;
using System.Windows.Forms;
using System.Runtime.Serialization.Formatters.Binary;
using System.Runtime.Serialization;
using System.IO;
using CommonHelper.Dialogs;
using System.Xml;
using System.Xml.Serialization;
using System.Runtime.InteropServices;
using System.Security.Principal;
using System.ComponentModel;

namespace CommonHelper.Helper
{
    public class CryptoHelper
    {
        /// <summary>
        /// Lets the binary formatter rebuild only the given type and the types its serialized fields hold
        /// </summary>
        private class SerializedTypesBinder : SerializationBinder
        {
            /// <summary>
            /// Every type the formatter may bind to; the constructor fills it and BindToType only
            /// reads it.
            /// </summary>
            private readonly List<Type> m_Types = new List<Type>();

            public SerializedTypesBinder(Type type)
            {
                AddType(type);
            }

            /// <summary>
            /// Adds a type and, recursively, each type reachable from it. The Contains check stops
            /// at types already seen, so a type with a field of its own type, or two types
            /// referring to each other, ends instead of recursing forever. A null argument is
            /// ignored.
            /// </summary>
            private void AddType(Type type)
            {
                if (type == null || m_Types.Contains(type))
                    return;
                m_Types.Add(type);
                // Array element types are followed, so a field of type Bar[] admits both Bar[] and
                // Bar.
                if (type.HasElementType)
                    AddType(type.GetElementType());
                // Generic arguments are followed, so List<Bar> also admits Bar.
                foreach (Type argument in type.GetGenericArguments())
                    AddType(argument);
                // Walks the base chain and takes each level's declared instance fields, public or
                // private, because the binary formatter writes private and inherited fields too;
                // [NonSerialized] fields are skipped as they never appear in the stream.
                for (Type t = type; t != null; t = t.BaseType)
                    foreach (FieldInfo field in t.GetFields(BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.DeclaredOnly))
                        if (!field.IsNotSerialized)
                            AddType(field.FieldType);
            }

            /// <summary>
            /// The formatter calls this for each type name in the stream. A type outside the
            /// collected set, or a name Type.GetType cannot resolve (null is never added to the
            /// list), raises SerializationException and aborts deserialization.
            /// </summary>
            public override Type BindToType(string assemblyName, string typeName)
            {
                Type type = Type.GetType(string.Format("{0}, {1}", typeName, assemblyName));
                if (!m_Types.Contains(type))
                    throw new SerializationException(typeName);
                return type;
            }
        }

        /// <summary>
        /// Outcome codes of the file overloads: Ok on success, Cancelled when the dialog is
        /// dismissed, Fail when the file cannot be opened or written, Fail_WrongPassword when
        /// decrypting or parsing its content fails.
        /// </summary>
        public enum SPResult
        {
            Ok,
            Fail,
            Fail_WrongPassword,
            Fail_FileFormat,
            Cancelled,
            NotSupported,
            Fail_WrongVersion
        };

        /// <summary>
        /// Passes an empty password so that GetSymetricPasswordProvider shows the dialog.
        /// </summary>
        public static string EncryptWithPassword(System.Windows.Forms.IWin32Window owner, Object data, Type type)
        {
            return EncryptWithPassword(owner, data, type, string.Empty);
        }
        /// <summary>
        /// Serializes data with BinaryFormatter, encrypts the bytes in memory and returns base64.
        /// The string DecryptWithPassword overload reverses it when given the same password and a
        /// type matching data.
        /// </summary>
        public static string EncryptWithPassword(System.Windows.Forms.IWin32Window owner, Object data, Type type, string password)
        {
            string sResult = string.Empty;

            // bConfirm is true for every encrypting overload and false for every decrypting one.
            SymmetricAlgorithm pwAlg = GetSymetricPasswordProvider(owner, true, password);
            if (pwAlg == null)
            {
                return string.Empty;
            }

            IFormatter formatter = new BinaryFormatter();
            MemoryStream ms = new MemoryStream();
            formatter.Serialize(ms, data);
            ms.Position = 0;

            MemoryStream msOut = null;
            CryptoStream encStream = null;

            try
            {
                msOut = new MemoryStream();
            // Ciphertext length is the serialized length rounded up to a multiple of 16, with
            // PKCS7 adding at least one byte: 100 bytes become 112, and 96 also become 112.
            encStream = new CryptoStream(msOut, pwAlg.CreateEncryptor(), CryptoStreamMode.Write);
            encStream.Write(ms.ToArray(), 0, (int)ms.Length);
            // FlushFinalBlock writes the last padded block into msOut; without it ToArray would
            // miss that block and decryption would fail.
            encStream.FlushFinalBlock();
            }
            catch (Exception)
            {
                sResult = string.Empty;
            }
            msOut.Position = 0;
            // 112 ciphertext bytes encode to 152 base64 characters.
            sResult = Convert.ToBase64String(msOut.ToArray());
            if (msOut != null)
            {
                msOut.Close();
            }
            if (ms != null)
            {
                ms.Close();
            }
            return sResult;
        }

        /// <summary>
        /// Serializes data as XML for the given type straight into an encrypting stream over the
        /// file, creating or overwriting it; the file DecryptWithPassword overload taking ref
        /// result reads it back.
        /// </summary>
        public static SPResult EncryptWithPasswordToFile(System.Windows.Forms.IWin32Window owner, Object data, Type type, string fileName)
        {
            SymmetricAlgorithm pwAlg = GetSymetricPasswordProvider(owner, true);
            if (pwAlg == null)
            {
                return SPResult.Cancelled;
            }

            SPResult result = SPResult.Ok;
            FileStream fs = null;
            CryptoStream encStream = null;
            // Built before the try, so a type XmlSerializer cannot handle throws to the caller
            // instead of yielding Fail.
            XmlSerializer xml = new XmlSerializer(type);
            try
            {
                fs = new FileStream(fileName, FileMode.Create, FileAccess.Write);
                encStream = new CryptoStream(
                    fs, pwAlg.CreateEncryptor(), CryptoStreamMode.Write);
                xml.Serialize(encStream, data);
            }
            catch (Exception)
            {
                result = SPResult.Fail;
            }

            // The CryptoStream is closed while fs is still open so its final padded block reaches
            // the file.
            if (encStream != null)
            {
                encStream.Close();
            }
            if (fs != null)
            {
                fs.Close();
            }
            return result;
        }

        public static Object DecryptWithPassword(System.Windows.Forms.IWin32Window owner, string encodedText, Type type, ref System.Exception ex)
        {
            return DecryptWithPassword(owner, encodedText, type, ref ex, string.Empty);
        }
        /// <summary>
        /// Decoding happens before the try, so invalid base64 throws to the caller. Decryption or
        /// deserialization errors are stored in ex and give null. A cancelled dialog also returns
        /// null but leaves ex untouched, so ex tells the two cases apart.
        /// </summary>
        public static Object DecryptWithPassword(System.Windows.Forms.IWin32Window owner, string encodedText, Type type, ref System.Exception ex, string password)
        {
            object result = null;

            SymmetricAlgorithm pwAlg = GetSymetricPasswordProvider(owner, false, password);
            if (pwAlg == null)
            {
                return null;
            }

            CryptoStream decStream = null;
            IFormatter formatter = new BinaryFormatter();
            // The binder admits only type and the types reachable through its serialized fields,
            // so a payload holding anything else throws SerializationException, which ends up in
            // ex.
            formatter.Binder = new SerializedTypesBinder(type);
           
            MemoryStream msOut = new MemoryStream();

            MemoryStream inStream = new MemoryStream(Convert.FromBase64String(encodedText));
            try
            {
                decStream = new CryptoStream(
                inStream, pwAlg.CreateDecryptor(), CryptoStreamMode.Read);
                
                // Sized to the ciphertext, which is never shorter than the plaintext; unused
                // trailing bytes stay zero and deserialization starts at position 0.
                byte[] value = new byte[inStream.Length];
                decStream.Read(value, 0, (int)inStream.Length);
                
                MemoryStream msOut2 = new MemoryStream(value);

                msOut2.Position = 0;
                result = formatter.Deserialize(msOut2);

            }
            catch (Exception e)
            {
                ex = e;
            }
            if (inStream != null)
            {
                inStream.Close();
            }
            return result;
        }
        /// <summary>
        /// Decrypts the file and rebuilds the object with XmlSerializer into result; ex receives
        /// the exception on failure.
        /// </summary>
        public static SPResult DecryptWithPassword(System.Windows.Forms.IWin32Window owner, string fileName, ref Object result, Type type, ref System.Exception ex)
        {
            SymmetricAlgorithm pwAlg = GetSymetricPasswordProvider(owner, false);
            if (pwAlg == null)
            {
                return SPResult.Cancelled;
            }

            SPResult resultado = SPResult.Ok;
            FileStream fs = null;
            CryptoStream decStream = null;
            XmlSerializer xml = new XmlSerializer(type);
            try
            {
                fs = new FileStream(fileName, FileMode.Open, FileAccess.Read);
                decStream = new CryptoStream(
                 fs, pwAlg.CreateDecryptor(), CryptoStreamMode.Read);

                // The inner catch covers decryption and XML parsing, so a wrong password and a
                // corrupt file both give Fail_WrongPassword; the outer catch covers opening the
                // file and gives Fail.
                try
                {
                    result = xml.Deserialize(decStream);
                    if (decStream != null)
                    {
                        decStream.Close();
                    }
                }
                catch (Exception e)
                {
                    ex = e;
                    resultado = SPResult.Fail_WrongPassword;
                }
            }
            catch (Exception e)
            {
                ex = e;
                resultado = SPResult.Fail;
            }
            if (fs != null)
            {
                fs.Close();
            }
            return resultado;
        }
        /// <summary>
        /// Saves the XmlDocument encrypted into a new or overwritten file, with the same
        /// stream-closing order and result codes as EncryptWithPasswordToFile.
        /// </summary>
        public static SPResult EncryptWithPassword(System.Windows.Forms.IWin32Window owner, XmlDocument xmlDoc, string fileName)
        {
            SymmetricAlgorithm pwAlg = GetSymetricPasswordProvider(owner, true);
            if (pwAlg == null)
            {
                return SPResult.Cancelled;
            }

            SPResult result = SPResult.Ok;
            FileStream fs = null;
            CryptoStream encStream = null;
            try
            {
                fs = new FileStream(fileName, FileMode.Create, FileAccess.Write);
                encStream = new CryptoStream(
                    fs, pwAlg.CreateEncryptor(), CryptoStreamMode.Write);
                xmlDoc.Save(encStream);
            }
            catch (Exception)
            {
                result = SPResult.Fail;
            }

            if (encStream != null)
            {
                encStream.Close();
            }
            if (fs != null)
            {
                fs.Close();
            }
            return result;
        }
        /// <summary>
        /// Loads the decrypted file into the caller's xmlDoc, with the same Fail and
        /// Fail_WrongPassword split as the object overload, but no exception is passed back.
        /// </summary>
        public static SPResult DecryptWithPassword(System.Windows.Forms.IWin32Window owner, string fileName, XmlDocument xmlDoc)
        {
            SymmetricAlgorithm pwAlg = GetSymetricPasswordProvider(owner, false);
            if (pwAlg == null)
            {
                return SPResult.Cancelled;
            }

            SPResult result = SPResult.Ok;
            FileStream fs = null;
            CryptoStream decStream = null;
            try
            {
                fs = new FileStream(fileName, FileMode.Open, FileAccess.Read);
                decStream = new CryptoStream(
                 fs, pwAlg.CreateDecryptor(), CryptoStreamMode.Read);

                try
                {
                    xmlDoc.Load(decStream);
                    if (decStream != null)
                    {
                        decStream.Close();
                    }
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
            if (fs != null)
            {
                fs.Close();
            }
            return result;
        }

        /// <summary>
        /// Encodes the string as UTF-16 little-endian and returns raw ciphertext, e.g. "ab" is 4
        /// bytes and encrypts to one 16-byte block; returns null if the dialog is cancelled.
        /// </summary>
        public static byte[] EncryptWithPassword(System.Windows.Forms.IWin32Window owner, string data)
        {
            SymmetricAlgorithm pwAlg = GetSymetricPasswordProvider(owner, true);
            if (pwAlg == null)
            {
                return null;
            }

            MemoryStream msOut = new MemoryStream();
            CryptoStream encStream = new CryptoStream(msOut, pwAlg.CreateEncryptor(), CryptoStreamMode.Write);
            UnicodeEncoding encoding = new UnicodeEncoding();
            byte[] toEncrypt = encoding.GetBytes(data);

            encStream.Write(toEncrypt, 0, toEncrypt.Length);
            encStream.FlushFinalBlock();
            msOut.Position = 0;

            byte[] result = msOut.ToArray();
            encStream.Close();
            msOut.Close();

            return result;
        }
      /// <summary>
      /// Reverses the byte-array EncryptWithPassword; returns an empty string if the dialog is
      /// cancelled.
      /// </summary>
      public static string DecryptWithPassword(System.Windows.Forms.IWin32Window owner, byte[] bData)
      {
          SymmetricAlgorithm pwAlg = GetSymetricPasswordProvider(owner, false);
          if (pwAlg == null)
          {
              return "";
          }

          MemoryStream inStream = new MemoryStream();
          inStream.Write(bData, 0, bData.Length);
          inStream.Position = 0;
          CryptoStream decStream = new CryptoStream(
              inStream, pwAlg.CreateDecryptor(), CryptoStreamMode.Read);
          byte[] bText = new byte[bData.Length];

          int read = decStream.Read(bText, 0, bText.Length);
          UnicodeEncoding encoding = new UnicodeEncoding();
          // Only the bytes actually read are decoded, so the zero tail of the ciphertext-sized
          // buffer is ignored.
          string result = encoding.GetString(bText, 0, read);
          decStream.Close();
          inStream.Close();
          
          return result;
      }
      public static SymmetricAlgorithm GetSymetricPasswordProvider(IWin32Window owner, bool bConfirm)
      {
          return GetSymetricPasswordProvider(owner, bConfirm, string.Empty);
      }
        /// <summary>
        /// Builds the Rijndael instance used by the encrypt and decrypt overloads. With no password
        /// it shows PasswordDialog and returns null unless the result is OK. Key and IV depend only
        /// on the password, so the same password always gives the same pair and ciphertext from one
        /// call decrypts in a later one.
        /// </summary>
        public static SymmetricAlgorithm GetSymetricPasswordProvider(IWin32Window owner, bool bConfirm, string password)
        {
          PasswordDialog pd;
           if(string.IsNullOrEmpty(password))
           {
              pd = new PasswordDialog(bConfirm);
              if (pd.ShowDialog(owner) != DialogResult.OK)
              {
                  return null;
              }
              password = pd.Password;
           }

          // Generate the hash value(fingerprint) for the password
          UnicodeEncoding encoding = new UnicodeEncoding();
          // Pads to 256 characters before UTF-16 encoding, so "abc" gains 253 spaces and becomes
          // 512 bytes. PadRight never shortens, so longer passwords are hashed as typed, and
          // trailing spaces within that length do not change the key.
          byte[] passwordBytes = encoding.GetBytes(password.PadRight(256, ' '));

          SHA1Managed sha = new SHA1Managed();
          byte[] hashValue = sha.ComputeHash(passwordBytes);

          // Generate the Initialization Vector (IV 16 octets)
          byte[] IV = new byte[16];
          // SHA-1 yields 20 bytes; the IV is bytes 0 to 15 of that hash.
          Array.Copy(hashValue, 0, IV, 0, 16);

          // Generate the Encryption Key(32 Octets)
          byte[] Key = new byte[32];
          // The 32-byte key is the whole 20-byte hash followed by its first 12 bytes again.
          Array.Copy(hashValue, 0, Key, 0, 20);
          Array.Copy(hashValue, 0, Key, 20, 12);

          RijndaelManaged pwAlg = new RijndaelManaged();
          // KeySize is set before Key because setting KeySize discards any key already assigned;
          // reversed, the derived key would be lost.
          pwAlg.KeySize = 256;
          pwAlg.IV = IV;
          pwAlg.Key = Key;

            return pwAlg;
        }
        /// <summary>
        /// Encrypts the password text as UTF-16 with TripleDES under a key derived from
        /// binPreSharedKey and returns base64; CryptDeriveKey with SHA1 and 168 bits gives the
        /// three-key form.
        /// </summary>
        public static string TripleDESEncrypt(string password, byte[] binPreSharedKey)
        {
            PasswordDeriveBytes pwd =
                new PasswordDeriveBytes(binPreSharedKey , null);

            // This eight-byte array, one TripleDES block, is the IV for both CryptDeriveKey and
            // the encryptor.
            byte[] key = {0,0,0,0,0,0,0,0};

            // Derive the key bytes from the pre-shared key
            byte[] keyBytes = pwd.CryptDeriveKey(
                "TripleDES", "SHA1",  168, key);

            // Create a memory stream to store encrypted data
            MemoryStream encryptStream = new MemoryStream();

            // Create the triple des provider instance
            TripleDESCryptoServiceProvider tdes = new TripleDESCryptoServiceProvider();

            // Create the Crypto Stream
            CryptoStream encStream = new CryptoStream(encryptStream,
                tdes.CreateEncryptor(keyBytes, key), CryptoStreamMode.Write);
            
            // Convert the text to a byte array
            byte[] buffer = System.Text.Encoding.Unicode.GetBytes(password);
            
            // Write the binary buffer to the crypto stream
            encStream.Write(buffer, 0, buffer.Length);

            // Close the crypto stream to persist the buffer
            encStream.Close();

            // Write the base64 back to the string
            return Convert.ToBase64String(encryptStream.ToArray());
        }
        /// <summary>
        /// Gets the SID of user that's currently logged in
        /// </summary>
        /// <remarks>
        /// This will return the SDDL of the user that's currently
        /// logged in.  This is achieved through the following steps:
        /// 1. Get the WindowsIdentity (Security Token) from GetCurrent
        /// 2. Call GetTokenInformation to get the required buffer size
        /// 3. Call GetTokenInformation passing a buffer of required size, 
        /// returning the native TOKEN_USER structure
        /// 4. Strip the token_user structure down to just the sid_and_attribute
        /// structure to remove a pointer that can't be marshalled correctly.
        /// </remarks>
        public static byte[] GetCurrentUserSID()
        {
            WindowsIdentity wi = WindowsIdentity.GetCurrent();
            uint tokenInformationLength = 0;
            int tokenInfoResult;

            // Size query: with a null buffer and zero length the call fails and writes the needed
            // size into tokenInformationLength.
            if (!AdvapiWrapper.GetTokenInformation(wi.Token, TokenInformationClass.TokenUser, null, 0, ref tokenInformationLength))
            {
                tokenInfoResult = Marshal.GetLastWin32Error();
                // we expect GetLastError() to return that our buffer is too small, we need the tokeninfo size
                if (tokenInfoResult != winerror.ERROR_INSUFFICIENT_BUFFER)
                {
                    throw new Win32Exception(tokenInfoResult);
                }
            }

            // Exactly the reported size, covering TOKEN_USER plus the SID the API stores after it.
            byte[] tokenInformation = new byte[(int)tokenInformationLength];

            if (!AdvapiWrapper.GetTokenInformation(wi.Token, TokenInformationClass.TokenUser, tokenInformation, tokenInformationLength, ref tokenInformationLength))
            {
                tokenInfoResult = Marshal.GetLastWin32Error();
                throw new Win32Exception(tokenInfoResult);
            }

          // From SID_AND_ATTRIBUTES without the pointer.


          byte[] oByte = new byte[(int)(tokenInformationLength - IntPtr.Size * 2)];
          // Drops the SID_AND_ATTRIBUTES header, a pointer plus Attributes padded to pointer
          // width: 8 bytes in a 32-bit process, 16 in a 64-bit one. For example, a 44-byte buffer
          // in a 64-bit process returns the 28 SID bytes.
          Array.Copy(tokenInformation, IntPtr.Size * 2, oByte, 0, (int)tokenInformationLength - IntPtr.Size * 2);


          return oByte;
        }

    }
}
