// Stands in for GeckoFx's GeckoWebBrowser (the Gecko/XULRunner browser control, no registry serves it) and its event
// arguments. A small renderer: it fetches the page it is sent to with .NET's HTTP client, shows the page's text and
// title, keeps a back/forward history, and raises DocumentCompleted with the final URL, or NSSError on a certificate
// error. It runs no scripts, so it opens no windows of its own (CreateWindow, WindowClosed are never raised).
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using System.Windows.Forms;
using Gecko.Events;

namespace Gecko
{
    [Flags]
    public enum GeckoLoadFlags
    {
        None = 0,
        AllowThirdPartyFixup = 0x2000
    }

    public class GeckoWebBrowser : Control
    {
        private readonly TextBox m_View = new TextBox();
        private readonly List<Uri> m_History = new List<Uri>();
        private int m_Index = -1;
        private int m_Load;

        public event EventHandler WindowClosed;
        public event EventHandler<GeckoDocumentCompletedEventArgs> DocumentCompleted;
        public event EventHandler<GeckoCreateWindowEventArgs> CreateWindow;
        public event EventHandler<GeckoNSSErrorEventArgs> NSSError;

        public GeckoWebBrowser()
        {
            m_View.Multiline = true;
            m_View.ReadOnly = true;
            m_View.ScrollBars = ScrollBars.Vertical;
            m_View.Dock = DockStyle.Fill;
            Controls.Add(m_View);
        }

        public bool UseHttpActivityObserver { get; set; }
        public string DocumentTitle { get; private set; }
        /// <summary>The text of the page shown.</summary>
        public string DocumentText { get { return m_View.Text; } }
        public Uri Url { get { return m_Index >= 0 ? m_History[m_Index] : null; } }
        public bool CanGoBack { get { return m_Index > 0; } }
        public bool CanGoForward { get { return m_Index < m_History.Count - 1; } }

        public void Navigate(string url)
        {
            Navigate(url, GeckoLoadFlags.None, null);
        }

        public void Navigate(string url, GeckoLoadFlags flags, string referrer)
        {
            Uri uri;
            // like the engine's fixup, a bare host name is taken as http
            if (!Uri.TryCreate(url, UriKind.Absolute, out uri) && !Uri.TryCreate("http://" + url, UriKind.Absolute, out uri))
                uri = null;
            if (m_Index < m_History.Count - 1)
                m_History.RemoveRange(m_Index + 1, m_History.Count - m_Index - 1);
            m_History.Add(uri);
            m_Index = m_History.Count - 1;
            Load(uri, url, referrer);
        }

        public void GoBack()
        {
            if (CanGoBack) { m_Index--; Load(Url, null, null); }
        }

        public void GoForward()
        {
            if (CanGoForward) { m_Index++; Load(Url, null, null); }
        }

        public override void Refresh()
        {
            base.Refresh();
            if (m_Index >= 0) Load(Url, null, null);
        }

        private void Load(Uri uri, string text, string referrer)
        {
            if (!IsHandleCreated) CreateHandle();
            int load = ++m_Load;
            if (uri == null || uri.Scheme == "about")
            {
                // raised later, as the engine does, never inside Navigate
                BeginInvoke((MethodInvoker)delegate { Show(load, uri, uri == null ? "Problem loading page" : string.Empty,
                    uri == null ? "The address is not valid: " + text : string.Empty); });
                return;
            }
            ThreadPool.QueueUserWorkItem(delegate { Fetch(load, uri, referrer); });
        }

        private void Fetch(int load, Uri uri, string referrer)
        {
            // a local file is read from the disk, as the engine opens file URLs
            if (uri.IsFile)
            {
                try { ShowPage(load, uri, File.ReadAllText(uri.LocalPath)); }
                catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException) { Show(load, uri, "Problem loading page", ex.Message); }
                return;
            }
            NetworkCredential credential = null;
            for (int attempt = 0; ; attempt++)
            {
                HttpWebRequest request = (HttpWebRequest)WebRequest.Create(uri);
                request.Referer = referrer;
                request.Credentials = credential;
                request.ServerCertificateValidationCallback = (s, cert, chain, errors) =>
                    errors == System.Net.Security.SslPolicyErrors.None || CertOverrideService.IsRemembered(uri);
                try
                {
                    using (HttpWebResponse response = (HttpWebResponse)request.GetResponse())
                        ShowPage(load, response.ResponseUri, Read(response));
                    return;
                }
                catch (WebException ex)
                {
                    HttpWebResponse response = ex.Response as HttpWebResponse;
                    if (response != null && response.StatusCode == HttpStatusCode.Unauthorized && attempt < 2
                        && (credential = PromptFactory.AskCredentials(attempt)) != null)
                        continue;
                    if (response != null)
                        ShowPage(load, response.ResponseUri, Read(response));
                    else if (ex.Status == WebExceptionStatus.TrustFailure || ex.Status == WebExceptionStatus.SecureChannelFailure)
                        BeginInvoke((MethodInvoker)delegate { CertificateError(load, uri, ex.Message); });
                    else
                        Show(load, uri, "Problem loading page", ex.Message);
                    return;
                }
            }
        }

        private void CertificateError(int load, Uri uri, string message)
        {
            GeckoNSSErrorEventArgs e = new GeckoNSSErrorEventArgs(uri);
            if (NSSError != null) NSSError(this, e);
            if (!e.Handled) Show(load, uri, "Insecure connection", message);
        }

        private static string Read(HttpWebResponse response)
        {
            Encoding encoding = Encoding.UTF8;
            try { if (!string.IsNullOrEmpty(response.CharacterSet)) encoding = Encoding.GetEncoding(response.CharacterSet); }
            catch (ArgumentException) { }
            using (StreamReader reader = new StreamReader(response.GetResponseStream(), encoding))
                return reader.ReadToEnd();
        }

        private void ShowPage(int load, Uri uri, string html)
        {
            Match title = Regex.Match(html, "<title[^>]*>(.*?)</title>", RegexOptions.IgnoreCase | RegexOptions.Singleline);
            string body = Regex.Replace(html, "<(script|style|title)[^>]*>.*?</\\1>", " ", RegexOptions.IgnoreCase | RegexOptions.Singleline);
            body = Regex.Replace(Regex.Replace(body, "<[^>]*>", " "), "\\s+", " ");
            Show(load, uri, WebUtility.HtmlDecode(title.Groups[1].Value).Trim(), WebUtility.HtmlDecode(body).Trim());
        }

        private void Show(int load, Uri uri, string title, string text)
        {
            if (InvokeRequired)
            {
                BeginInvoke((MethodInvoker)delegate { Show(load, uri, title, text); });
                return;
            }
            // a later navigation replaced this one
            if (load != m_Load || IsDisposed) return;
            if (uri != null && m_Index >= 0) m_History[m_Index] = uri;
            DocumentTitle = title;
            m_View.Text = text;
            if (DocumentCompleted != null)
                DocumentCompleted(this, new GeckoDocumentCompletedEventArgs(uri ?? new Uri("about:blank")));
        }
    }
}

namespace Gecko.Events
{
    public class GeckoDocumentCompletedEventArgs : EventArgs
    {
        public GeckoDocumentCompletedEventArgs(Uri uri) { Uri = uri; }
        public Uri Uri { get; private set; }
    }

    public class GeckoCreateWindowEventArgs : EventArgs
    {
        public string Uri { get; set; }
        public bool Cancel { get; set; }
    }

    public class GeckoNSSErrorEventArgs : EventArgs
    {
        public GeckoNSSErrorEventArgs(Uri uri) { Uri = uri; }
        public Uri Uri { get; private set; }
        public bool Handled { get; set; }
    }
}
