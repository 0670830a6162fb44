/*
 * Holds the user-wide HTTP choice of standard browser; equality and hashing both rest on that one
 * field, and Clone returns a shallow copy.
 */
using System;

namespace PlugInHttp.DataObjects
{
    [Serializable]
    public class HttpSettings
    {
        public BrowserTypes StandardBrowser;

        public override bool Equals(object obj)
        {
            if (!(obj is HttpSettings))
                return false;
            HttpSettings HttpSettings = (HttpSettings)obj;
            return StandardBrowser.Equals(HttpSettings.StandardBrowser);
        }

        /// <summary>
        /// Hashes StandardBrowser, so two equal settings share a hash.
        /// </summary>
        public override int GetHashCode()
        {
            return StandardBrowser.GetHashCode();
        }

        /// <summary>
        /// MemberwiseClone is enough because the only field is an enum value.
        /// </summary>
        public object Clone()
        {
            return MemberwiseClone();

        }
    }
}
