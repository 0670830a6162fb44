// Stands in for the SHDocVw interop types (Microsoft Internet Explorer browser object, shdocvw.dll) that the HTTP
// plug-in's Internet Explorer path uses: the browser object behind WebBrowser.ActiveXInstance and its NewWindow2 event.
// Only Internet Explorer itself supplies such an object; on other platforms WebBrowser hands out none.
namespace SHDocVw
{
    public delegate void DWebBrowserEvents2_NewWindow2EventHandler(ref object ppDisp, ref bool Cancel);

    public interface InternetExplorer
    {
        object Application { get; }
        bool RegisterAsBrowser { get; set; }
        event DWebBrowserEvents2_NewWindow2EventHandler NewWindow2;
    }
}
