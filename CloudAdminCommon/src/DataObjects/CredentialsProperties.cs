using System;

namespace CloudAdminCommon.DataObjects
{
    /// <summary>
    /// Credential item page. Password holds the encrypted bytes (vSecureIT2), never clear text.
    /// </summary>
    [Serializable]
    public class CredentialsProperties : ICloneable
    {
        public string Username = string.Empty;
        public string Domain = string.Empty;
        public byte[] Password;
        public bool AlwaysPromptForPassword;
        public bool UseLocalComputer;

        public object Clone()
        {
            return MemberwiseClone();
        }
    }
}
