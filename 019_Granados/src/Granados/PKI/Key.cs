/*
 * Declares the contracts for writing key numbers, signing and verifying data, and names the two
 * public-key algorithms.
 */
using System.Numerics;

namespace Granados.PKI
{
    public interface IKeyWriter
    {
        void Write(BigInteger bi);
    }

    public interface ISigner
    {
        byte[] Sign(byte[] data);
    }

    public interface IVerifier
    {
        void Verify(byte[] data, byte[] expected);
    }

    public enum PublicKeyAlgorithm
    {
        DSA,
        RSA
    }
}
