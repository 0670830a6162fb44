// Stand-in for the maker's password cipher (prileno.vSIT2 / prileno.vSIT), whose algorithm and keys are not to be had.
// This is a cipher of the stand-in's own: AES-256-CBC with a random IV, then HMAC-SHA256 over IV and cipher text,
// both keys derived with PBKDF2 from a pass phrase. Data written by the real library cannot be read with it.
using System;
using System.Security.Cryptography;
using System.Text;

namespace prileno.vSIT2
{
    internal sealed class StandInCipher
    {
        private static readonly byte[] Salt = Encoding.UTF8.GetBytes("stand-in cipher salt");
        private readonly byte[] m_encKey;
        private readonly byte[] m_macKey;

        public StandInCipher(string passPhrase)
        {
            using (Rfc2898DeriveBytes kdf = new Rfc2898DeriveBytes(passPhrase ?? string.Empty, Salt, 10000))
            {
                m_encKey = kdf.GetBytes(32);
                m_macKey = kdf.GetBytes(32);
            }
        }

        public byte[] Encrypt(byte[] clear)
        {
            using (Aes aes = Aes.Create())
            {
                aes.Key = m_encKey;
                aes.GenerateIV();
                byte[] cipher;
                using (ICryptoTransform enc = aes.CreateEncryptor())
                    cipher = enc.TransformFinalBlock(clear, 0, clear.Length);
                byte[] result = new byte[16 + cipher.Length + 32];
                Buffer.BlockCopy(aes.IV, 0, result, 0, 16);
                Buffer.BlockCopy(cipher, 0, result, 16, cipher.Length);
                Buffer.BlockCopy(Mac(result, 16 + cipher.Length), 0, result, 16 + cipher.Length, 32);
                return result;
            }
        }

        /// <summary>Throws CryptographicException for a wrong key or altered data.</summary>
        public byte[] Decrypt(byte[] data)
        {
            if (data == null || data.Length < 16 + 16 + 32)
                throw new CryptographicException("The data is not a value of this cipher.");
            int bodyLength = data.Length - 32;
            byte[] mac = Mac(data, bodyLength);
            int diff = 0;
            for (int i = 0; i < 32; i++)
                diff |= mac[i] ^ data[bodyLength + i];
            if (diff != 0)
                throw new CryptographicException("Wrong key or damaged data.");
            using (Aes aes = Aes.Create())
            {
                aes.Key = m_encKey;
                byte[] iv = new byte[16];
                Buffer.BlockCopy(data, 0, iv, 0, 16);
                aes.IV = iv;
                using (ICryptoTransform dec = aes.CreateDecryptor())
                    return dec.TransformFinalBlock(data, 16, bodyLength - 16);
            }
        }

        private byte[] Mac(byte[] data, int count)
        {
            using (HMACSHA256 hmac = new HMACSHA256(m_macKey))
                return hmac.ComputeHash(data, 0, count);
        }

        public string EncryptString(string clear)
        {
            return Convert.ToBase64String(Encrypt(Encoding.UTF8.GetBytes(clear ?? string.Empty)));
        }

        public string DecryptString(string encoded)
        {
            try
            {
                return Encoding.UTF8.GetString(Decrypt(Convert.FromBase64String(encoded)));
            }
            catch (FormatException ex)
            {
                throw new CryptographicException("The value is not encrypted text.", ex);
            }
        }
    }
}
