using System.Security.Cryptography;

namespace Granados.SSHC
{
    /// <summary>
    /// MAC interface.
    /// </summary>
    interface MAC
    {
        /// <summary>
        /// The whole input is passed as one array, with no offset or length.
        /// </summary>
        byte[] Calc(byte[] data);
        int Size { get; }
    }
}
