using System;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Helper;
using PlugInVNC.DataObjects;
using prileno.vSIT2;
using ViewerX;

namespace PlugInVNC.Controls
{
    public partial class VNCClientControl
    {
        /// <summary>
        /// Hands the connection's VNC pages, its address and the credentials to the viewer. A page the connection
        /// lacks counts with its defaults.
        /// </summary>
        private void SetParamsForAxVNCClient(ConnectionParameter connParams, CredentialsParameter credParams)
        {
            VNCConnectionProperties connProps = (VNCConnectionProperties)PropertiesHelper.GetPropertyObjectFromList(connParams.Properties, typeof(VNCConnectionProperties)) ?? new VNCConnectionProperties();
            VNCExperienceProperties expProps = (VNCExperienceProperties)PropertiesHelper.GetPropertyObjectFromList(connParams.Properties, typeof(VNCExperienceProperties)) ?? new VNCExperienceProperties();
            VNCResourcesProperties resProps = (VNCResourcesProperties)PropertiesHelper.GetPropertyObjectFromList(connParams.Properties, typeof(VNCResourcesProperties)) ?? new VNCResourcesProperties();

            // Host name precedence as for the other protocols: destination, IP address, the item's text.
            if (!String.IsNullOrEmpty(connParams.ConnectionProperties.Destination))
                axVNCClient.HostIP = connParams.ConnectionProperties.Destination;
            else if (!String.IsNullOrEmpty(connParams.ConnectionProperties.IpAddress))
                axVNCClient.HostIP = connParams.ConnectionProperties.IpAddress;
            else
                axVNCClient.HostIP = connParams.BaseItem.Text;

            int port;
            if (connParams.QuickConnect && connParams.QuickConnectPort > 0)
                axVNCClient.Port = connParams.QuickConnectPort;
            else if (int.TryParse(connProps.Port, out port))
                axVNCClient.Port = port;

            axVNCClient.EncodingType = connProps.Encoding.ToString();
            axVNCClient.CopyRect = connProps.CopyRect;
            axVNCClient.Shared = connProps.SharedConnection;
            axVNCClient.ProxyType = (int)connProps.ProxyType;
            axVNCClient.ProxyIP = connProps.ProxyIP;
            axVNCClient.ProxyPort = connProps.ProxyPort;
            if (connProps.ProxyType != VNCProxyTypes.None && connProps.ProxyCredentialsId != Guid.Empty)
            {
                CredentialsParameter proxyCred = StandardItemHelper.GetCredentials(connProps.ProxyCredentialsId);
                if (proxyCred != null)
                {
                    axVNCClient.ProxyUser = proxyCred.CredentialsProperties.Username;
                    axVNCClient.ProxyPassword = vSecureIT2.GetClearTextPassword(proxyCred.CredentialsProperties.Password);
                }
            }

            // VNC logon takes only the password, Windows logon user, domain and password. With
            // AlwaysPromptForPassword no password is passed, so the viewer asks for it.
            if (credParams != null)
            {
                string password = credParams.CredentialsProperties.AlwaysPromptForPassword ? string.Empty : vSecureIT2.GetClearTextPassword(credParams.CredentialsProperties.Password);
                if (connProps.AuthenticationMode == VNCAuthenticationTypes.MSWIN)
                {
                    axVNCClient.LoginType = 1;
                    axVNCClient.MsUser = credParams.CredentialsProperties.Username;
                    axVNCClient.MsDomain = credParams.CredentialsProperties.Domain;
                    axVNCClient.MsPassword = password;
                }
                else
                {
                    axVNCClient.LoginType = 0;
                    axVNCClient.Password = password;
                }
            }

            axVNCClient.ViewOnly = expProps.ViewOnly;
            btnVncViewOnly.Checked = expProps.ViewOnly;
            btnVncViewOnly2.Checked = expProps.ViewOnly;
            AutoSizeMode = expProps.AutoSizeMode;
            // The two colour enums run in opposite orders: convert by name (Colors8 -> COLOR_8, ColorsFull -> COLOR_FULL).
            axVNCClient.ColorDepth = expProps.ColorMode8Bit ? ColorDepth.COLOR_8
                : (ColorDepth)Enum.Parse(typeof(ColorDepth), "COLOR_" + expProps.ColorDepth.ToString().Substring("Colors".Length).ToUpperInvariant());
            axVNCClient.CustomCompressionLevel = expProps.CustomCompression ? expProps.CustomCompressionValue : -1;
            axVNCClient.JpegCompressionLevel = expProps.CustomJpegQuality ? expProps.CustomJpegQualityValue : -1;
            axVNCClient.EncryptionPlugin = expProps.DSMPlugin == VNCDSMPlugin.None ? string.Empty : expProps.DSMPlugin.ToString();
            axVNCClient.EncryptionKeyPath = expProps.DSMPlugin == VNCDSMPlugin.MSRC4 ? expProps.MSRC4KeyPath
                : expProps.DSMPlugin == VNCDSMPlugin.SecureVNC ? expProps.SecureVNCKeyPath : string.Empty;

            axVNCClient.ClipboardTransfer = resProps.Clipboard;
            axVNCClient.Emulate3Buttons = resProps.MouseButtonEmulation;
            axVNCClient.SwapMouseButtons = resProps.SwapMouseButtons;
            axVNCClient.CursorTracking = (int)resProps.CursorType;
            axVNCClient.LocalCursorShape = (int)resProps.CursorShapeType;
        }
    }
}
