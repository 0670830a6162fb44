namespace PlugInHttp.DataObjects
{
    /// <summary>
    /// Browser engine of an HTTP connection; stored by name. The first member is the default standard browser:
    /// the Gecko engine, as the Internet Explorer control completes no page where Internet Explorer is missing.
    /// </summary>
    public enum BrowserTypes
    {
        GeckoFx,
        IE
    }
}
