/*
 * Choices of cipher and MAC algorithm; each cipher member carries a fixed explicit numeric value.
 */
namespace Granados.SSHC
{
    public enum CipherAlgorithm
    {
        TripleDES = 3,
        Blowfish = 6,
        AES128 = 10
    }

    public enum MACAlgorithm
    {
        HMACSHA1
    }
}
