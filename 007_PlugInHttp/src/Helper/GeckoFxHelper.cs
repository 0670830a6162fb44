using System;
namespace PlugInHttp.Helper
{
    public static class GeckoFxHelper
    {
        /// <summary>
        /// Nothing shown sets this to true, so EndGecko only shuts down once another part flips it.
        /// </summary>
        static bool m_GeckoInitialized = false;
        public static bool GeckoInitialized
        {
            get
            {
                return m_GeckoInitialized;
            }
        }

        /// <summary>
        /// One shared prompt service instance holds the credentials used for every authentication
        /// prompt.
        /// </summary>
        static MyPromptService m_ThePromptService = new MyPromptService();
        public static MyPromptService ThePromptService
        {
            get
            {
                return m_ThePromptService;
            }
        }

        /// <summary>
        /// Starts the engine from its folder beside the program, once, and lets ThePromptService answer its
        /// authentication requests.
        /// </summary>
        public static void Start()
        {
            if (m_GeckoInitialized)
                return;
            Gecko.Xpcom.Initialize(System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "Firefox"));
            Gecko.PromptFactory.PromptServiceCreator = () => m_ThePromptService;
            m_GeckoInitialized = true;
        }

        /// <summary>
        /// Exceptions from Xpcom.Shutdown are discarded.
        /// </summary>
        public static void EndGecko()
        {
            try
            {
                if (GeckoInitialized)
                {
                    Gecko.Xpcom.Shutdown();
                }
            }
            catch (Exception ex)
            {
            }
        }
    }

    public class MyPromptService : Gecko.PromptService, Gecko.nsIAuthPrompt2
    {
        public string User;
        public string Pass;

        /// <summary>
        /// Credentials are kept as plain strings and reused on each later PromptAuth call.
        /// </summary>
        public void SetUserAndPassword(string aUser, string aPassword)
        {
            User = aUser;
            Pass = aPassword;
        }

        #region nsIAuthPrompt2

        public bool PromptAuth(
            Gecko.nsIChannel aChannel,
            uint level,
            Gecko.nsIAuthInformation authInfo)
        {
            // Credentials are filled in before deciding, so both the base path and the direct true
            // return see them.
            Gecko.nsString.Set(authInfo.SetUsernameAttribute, User);
            Gecko.nsString.Set(authInfo.SetPasswordAttribute, Pass);
            // 16 == UNKNOWN_FAILURE = previous authentification failed
            if (authInfo.GetFlagsAttribute() <= 16u || (authInfo.GetFlagsAttribute() & 16u) != 0)
            {
                // on the first try we return to the base implementation
                // since we don't know here if the user/pass for this url should be changed
                return base.PromptAuth(aChannel, level, authInfo);
            }
            else
            {
                // Flags above 16 without the failure bit accept the stored credentials without showing a prompt.
                return true;
            }
        }

        public Gecko.nsICancelable AsyncPromptAuth(
            Gecko.nsIChannel aChannel,
            Gecko.nsIAuthPromptCallback aCallback,
            Gecko.nsISupports aContext,
            uint level,
            Gecko.nsIAuthInformation authInfo)
        {
            // Asynchronous prompting is not supported; throwing a COM exception makes the engine
            // fall back to the synchronous PromptAuth.
            throw new System.Runtime.InteropServices.COMException();
        }

        #endregion
    }
}
