namespace prileno.CommonLib.Helper
{
    /// <summary>
    /// Escapes the XML markup characters of a text written between tags, and turns them back on read.
    /// </summary>
    public static class XmlHelper
    {
        public static string ReplaceSpecialChars(string text)
        {
            return text.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("\"", "&quot;").Replace("'", "&apos;");
        }

        public static string ReplaceSpecialCharsBack(string text)
        {
            return text.Replace("&lt;", "<").Replace("&gt;", ">").Replace("&quot;", "\"").Replace("&apos;", "'").Replace("&amp;", "&");
        }
    }
}
