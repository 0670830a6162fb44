/*
 * Holds the settings of one HTTP connection: its URL, whether the standard browser is used, an
 * explicit browser type and a Gecko certificate flag. Equals compares all four fields, the hash
 * uses only the URL, and Clone gives a shallow copy.
 */
using System;

namespace PlugInHttp.DataObjects
{
    [Serializable]
    public class HttpConnectionProperties : ICloneable
    {
        public string Url = String.Empty;
        public bool UseStandardBrowser = true;
        public BrowserTypes BrowserType;

        public bool IgnoreSecurityCertGecko;

        public override bool Equals(object obj)
        {
            if (!(obj is HttpConnectionProperties))
                return false;

            HttpConnectionProperties HttpConnectionProperties = (HttpConnectionProperties)obj;

            // Url must not be null here, since Equals is called on it; the field starts as an
            // empty string.
            return Url.Equals(HttpConnectionProperties.Url) && BrowserType.Equals(HttpConnectionProperties.BrowserType)
                && UseStandardBrowser.Equals(HttpConnectionProperties.UseStandardBrowser) && IgnoreSecurityCertGecko.Equals(HttpConnectionProperties.IgnoreSecurityCertGecko);
        }

        /// <summary>
        /// Hashes Url only, so equal objects share a hash.
        /// </summary>
        public override int GetHashCode()
        {
            return Url == null ? 0 : Url.GetHashCode();
        }

        #region ICloneable Members

        public object Clone()
        {
            return MemberwiseClone();

        }

        #endregion
    }
}
