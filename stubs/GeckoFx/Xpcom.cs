// Stands in for GeckoFx's engine-wide services (Xpcom start/stop, the certificate override service, the prompt
// service and the XPCOM interfaces that the authentication prompt uses); no registry serves GeckoFx. The stand-in
// browser (GeckoWebBrowser) asks the registered prompt service for credentials when a page answers 401.
using System;
using System.Collections.Generic;
using System.Net;

namespace Gecko
{
    public static class Xpcom
    {
        public static bool IsInitialized { get; private set; }

        /// <summary>binDirectory: the engine's folder; the stand-in needs none.</summary>
        public static void Initialize(string binDirectory)
        {
            IsInitialized = true;
        }

        public static void Shutdown()
        {
            IsInitialized = false;
        }
    }

    public static class CertOverrideService
    {
        private static readonly HashSet<string> m_Hosts = new HashSet<string>();

        /// <summary>Accepts the certificate that the server of uri presented last time.</summary>
        public static void RememberRecentBadCert(Uri uri)
        {
            lock (m_Hosts) m_Hosts.Add(uri.Authority);
        }

        internal static bool IsRemembered(Uri uri)
        {
            lock (m_Hosts) return m_Hosts.Contains(uri.Authority);
        }
    }

    public static class PromptFactory
    {
        /// <summary>Creates the prompt service that answers authentication requests.</summary>
        public static Func<PromptService> PromptServiceCreator;

        /// <summary>Credentials for the attempt'th try (0 = first); null when the prompt declines.</summary>
        internal static NetworkCredential AskCredentials(int attempt)
        {
            nsIAuthPrompt2 prompt = (PromptServiceCreator != null ? PromptServiceCreator() : new PromptService()) as nsIAuthPrompt2;
            AuthInformation info = new AuthInformation(attempt == 0 ? 0u : 16u);
            if (prompt == null || !prompt.PromptAuth(null, 0, info) || string.IsNullOrEmpty(info.Username))
                return null;
            int slash = info.Username.IndexOf('\\');
            return slash < 0 ? new NetworkCredential(info.Username, info.Password)
                : new NetworkCredential(info.Username.Substring(slash + 1), info.Password, info.Username.Substring(0, slash));
        }
    }

    public class PromptService
    {
        /// <summary>Accepts the credentials entered into authInfo; declines when it holds no user name.</summary>
        public bool PromptAuth(nsIChannel aChannel, uint level, nsIAuthInformation authInfo)
        {
            AuthInformation info = authInfo as AuthInformation;
            return info != null && !string.IsNullOrEmpty(info.Username);
        }
    }

    public interface nsISupports { }
    public interface nsIChannel { }
    public interface nsIAuthPromptCallback { }
    public interface nsICancelable { }

    public interface nsIAuthInformation
    {
        uint GetFlagsAttribute();
        void SetUsernameAttribute(string value);
        void SetPasswordAttribute(string value);
    }

    public interface nsIAuthPrompt2
    {
        bool PromptAuth(nsIChannel aChannel, uint level, nsIAuthInformation authInfo);
        nsICancelable AsyncPromptAuth(nsIChannel aChannel, nsIAuthPromptCallback aCallback, nsISupports aContext, uint level, nsIAuthInformation authInfo);
    }

    public static class nsString
    {
        public static void Set(Action<string> setter, string value)
        {
            setter(value);
        }
    }

    internal class AuthInformation : nsIAuthInformation
    {
        private readonly uint m_Flags;
        public string Username;
        public string Password;

        /// <summary>flags: 16 = the credentials of the previous try failed.</summary>
        public AuthInformation(uint flags) { m_Flags = flags; }
        public uint GetFlagsAttribute() { return m_Flags; }
        public void SetUsernameAttribute(string value) { Username = value; }
        public void SetPasswordAttribute(string value) { Password = value; }
    }
}
