using WFICALib;

namespace PlugInICA.Helper
{
    /// <summary>
    /// Asks the installed ICA client for its version.
    /// </summary>
    public static class CheckIcaClient
    {
        /// <summary>
        /// "major.minor..." of the client; throws when no client can be created.
        /// </summary>
        public static string GetVersion()
        {
            using (ICAClient client = new ICAClient())
                return client.ClientVersion;
        }
    }
}
