/*
 * Declares the enumerations for VNC connection settings: encoding, authentication, key storage,
 * colour depth, cursor handling, proxy, DSM plug-in and auto-size. No member has an explicit
 * value, so each one's number is its position counting from zero.
 */
using System.Net.Sockets;

namespace PlugInVNC.DataObjects
{
    public enum VNCEncodingTypes
    {
        RAW,
        RRE,
        CORRE,
        HEXTILE,
        ZLIB,
        TIGHT,
        ZLIBHEX,
        ZRLE,
        ULTRA,
        ZYWRLE
    }

    public enum VNCAuthenticationTypes
    {
        VNC,
        MSWIN
    }

    public enum VNCKeyStorageTypes 
    {
        None,
        File,
        Hex
    }
    /// <summary>
    /// Members run from fewest to most colours, so Colors8 is 0 and ColorsFull is 3, which is the
    /// reverse of ViewerX.ColorDepth.
    /// </summary>
    public enum VNCColorDepth
    {
        Colors8,
        Colors64,
        Colors256,
        ColorsFull
    }

    public enum VNCCursorTypes
    {
        TrackLocally,
        RemoteDeal,
        DontShow
    }
    public enum VNCCursorShapeTypes
    {
        NoCursor,
        DotCursor,
        NormalCursor,
        SmallCursor
    }

    public enum VNCProxyTypes
    {
        None,
        Socks5,
        HTTP,
        UnltraVNCRepeater
    }

    public enum VNCDSMPlugin
    {
        None,
        MSRC4,
        SecureVNC
    }

    public enum VNCAutoSizeTypes 
    { 
        FreeAutoSize,
        AspectAutoSize,
        NoAutoSize
    }
}
