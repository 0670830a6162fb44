/*
 * Block-cipher contract that encrypts or decrypts a byte range of data into result starting at
 * result_offset.
 */
using System.Security.Cryptography;

namespace Granados.SSHC
{
    interface Cipher
    {
        void Encrypt(byte[] data, int offset, int len, byte[] result, int result_offset);
        void Decrypt(byte[] data, int offset, int len, byte[] result, int result_offset);
        int BlockSize { get; }
    }
}
