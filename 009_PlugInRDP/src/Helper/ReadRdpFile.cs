/*
 * Parses remote desktop file lines of the form key:type:value and hands each known key to a setter
 * for its settings group. ReadFile fetches the five property objects from the connection once,
 * splits each line into a key and a value, and routes the pair by key. Most setters parse the
 * value as an integer where 1 means on, and they swallow any exception, so a bad value leaves that
 * property as it was. Unknown keys are ignored, and when a key appears twice, the later valid line
 * decides.
 */
using System;
using System.IO;
using PlugInRDP.DataObjects;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Helper;

namespace PlugInRDP.Helper
{
    /// <summary>
    /// Imports the settings it recognizes from a saved remote desktop file into the property
    /// objects of an existing connection, its destination and its display page.
    /// </summary>
    public class ReadRdpFile
    {
        /// <summary>
        /// Returns false only when the file does not exist. Otherwise it returns true, even if no
        /// line was recognized, and the objects taken from param have been changed in place.
        /// </summary>
        public bool ReadFile(string filename, ConnectionParameter param)
        {
            if (File.Exists(filename) == false)
                return (false);

            // The five objects are fetched once before the loop, so every line writes into the
            // same instances.
            RDPConnectionProperties objRdpcp = (RDPConnectionProperties)PropertiesHelper.GetPropertyObjectFromList(param.Properties, typeof(RDPConnectionProperties));
            RDPLocalResourcesProperties objRdplr = (RDPLocalResourcesProperties)PropertiesHelper.GetPropertyObjectFromList(param.Properties, typeof(RDPLocalResourcesProperties));
            RDPExperienceProperties objRdpsp = (RDPExperienceProperties)PropertiesHelper.GetPropertyObjectFromList(param.Properties, typeof(RDPExperienceProperties));
            RDPGatewayProperties objRdpgp = (RDPGatewayProperties)PropertiesHelper.GetPropertyObjectFromList(param.Properties, typeof(RDPGatewayProperties));
            RDPStartProgramProperties objRdpstp = (RDPStartProgramProperties)PropertiesHelper.GetPropertyObjectFromList(param.Properties, typeof(RDPStartProgramProperties));

            string firstVar, lastVar;
            foreach (string line in File.ReadLines(filename))
            {
                // Lines with no colon, such as blank lines, carry no key and are skipped.
                if (line.IndexOf(":") < 0)
                    continue;

                // The key is the text before the first colon and the value is the text after the
                // second colon (or after the first when there is only one), both lowercased.
                // Example: "server port:i:3389" gives key "server
                // port" and value "3389". Host names and folders therefore arrive in lowercase.
                firstVar = line.Substring(0, line.IndexOf(":")).ToLower();
                int valueStart = line.IndexOf(":", line.IndexOf(":") + 1);
                if (valueStart < 0)
                    valueStart = line.IndexOf(":");
                lastVar = line.Substring(valueStart + 1).ToLower();

                // Keys are matched after lowercasing, so "Server Port" and "server port" reach the
                // same case.
                switch (firstVar)
                {
                    //Connection Properties
                    case "administrative session": //RDP1
                    case "connect to console": //RDP6
                    case "server port": //RDP5
                    case "compression": //RDP9
                    case "use multimon": //RDP10
                    case "enablecredsspsupport":
                        SetConnectionProperty(firstVar, lastVar, objRdpcp);
                        break;

                    //Local Resources Properties
                    case "redirectprinters": //RDP6
                    case "redirectcomports": //RDP6
                    case "redirectsmartcards": //RDP6
                    case "redirectclipboard": //RDP6 
                    case "keyboardhook":
                        SetLocalResourcesProperty(firstVar, lastVar, objRdplr);
                        break;

                    //StartProgram Properties
                    case "shell working directory": //RDP7
                        SetStartProgramProperties(firstVar, lastVar, objRdpstp);
                        break;


                    //Experience Properties
                    case "redirectdirectx": //RDP4
                    case "smart sizing": //RDP10
                    case "allow desktop composition": //RDP2
                    case "allow font smoothing": //RDP3
                        SetExperienceProperties(firstVar, lastVar, objRdpsp);
                        break;

                    //Gateway Properties
                    case "gatewayhostname":
                        // Only the host name is taken; UsageType and the other gateway fields keep
                        // their current values.
                        SetGatewayProperties(firstVar, lastVar, objRdpgp);
                        break;

                    //Destination and Display Properties
                    case "full address":
                        // An address may end in ":port", so the value is all the text after the
                        // type, not only the text after the last colon.
                        SetAddress(line.Substring(line.IndexOf(":", line.IndexOf(":") + 1) + 1).ToLower(), param, objRdpcp);
                        break;
                    case "desktopwidth":
                    case "desktopheight":
                    case "screen mode id":
                        // Width, height and mode go to the connection's DisplayProperties, not to
                        // one of the five property objects fetched above.
                        SetDisplayProperties(firstVar, lastVar, param.DisplayProperties);
                        break;
                }
            }
            return (true);
        }

        /// <summary>
        /// Sets one connection field from lastvar. A value that is not an integer makes Convert
        /// throw; the catch swallows it, so the field keeps its old value.
        /// </summary>
        private void SetConnectionProperty(string firstvar, string lastvar, RDPConnectionProperties props)
        {
            try
            {
                switch (firstvar)
                {
                    case "administrative session": //RDP1
                    case "connect to console": //RDP6
                        // Both keys set the same flag, so when a file holds both, the later line
                        // decides.
                        props.ConnectToConsole = Convert.ToInt32(lastvar) == 1;
                        break;
                    case "server port": //RDP5
                        // A port in "full address" also sets this field; whichever of the two
                        // lines comes later wins.
                        props.Port = Convert.ToInt32(lastvar);
                        break;
                    case "compression": //RDP9
                        props.Compression = Convert.ToInt32(lastvar) == 1;
                        break;
                    case "use multimon": //RDP10
                        props.UseMultiMonitor = Convert.ToInt32(lastvar) == 1;
                        break;
                    case "enablecredsspsupport":
                        // Inverted: only 1 leaves CredSSP enabled, while 0 or any other integer
                        // sets DisableCredSSP to true.
                        props.DisableCredSSP = Convert.ToInt32(lastvar) != 1;
                        break;
                }
            }
            catch (Exception)
            {

            }
        }

        /// <summary>
        /// Each redirect key maps 1 to true and any other integer to false; for example,
        /// "redirectprinters:i:0" turns printer redirection off.
        /// </summary>
        private void SetLocalResourcesProperty(string firstvar, string lastvar, RDPLocalResourcesProperties props)
        {
            try
            {
                switch (firstvar)
                {
                    case "redirectprinters":
                        props.Printer = Convert.ToInt32(lastvar) == 1;
                        break;
                    case "redirectcomports":
                        props.Serial = Convert.ToInt32(lastvar) == 1;
                        break;
                    case "redirectsmartcards":
                        props.SmartCard = Convert.ToInt32(lastvar) == 1;
                        break;
                    case "redirectclipboard":
                        props.ClipBoard = Convert.ToInt32(lastvar) == 1;
                        break;
                    case "keyboardhook":
                        // The file's number becomes the keyboard mode with the same underlying
                        // value, e.g. 2 becomes the member whose value is 2.
                        props.KeyboardMode = (RDPLocalResourcesProperties.RDPKeyboardMode)Convert.ToInt32(lastvar);
                        break;
                }
            }
            catch (Exception)
            {

            }
        }

        /// <summary>
        /// Stores the destination host and takes a port from a single trailing ":port".
        /// </summary>
        private void SetAddress(string address, ConnectionParameter param, RDPConnectionProperties props)
        {
            try
            {
                // "host:port" sets the port too; an address with more colons (IPv6) is kept whole.
                int colon = address.LastIndexOf(":");
                // Example: "host:3390" has one colon, at index 4, so Port becomes 3390 and the
                // destination becomes "host". "fe80::1" has several colons and is stored whole, as
                // is an address that starts with a colon.
                if (colon > 0 && address.IndexOf(":") == colon)
                {
                    // The port is converted before the address is cut, so a port that is not a
                    // number throws and leaves both Port and Destination unchanged.
                    props.Port = Convert.ToInt32(address.Substring(colon + 1));
                    address = address.Substring(0, colon);
                }
                param.ConnectionProperties.Destination = address;
            }
            catch (Exception)
            {

            }
        }

        private void SetDisplayProperties(string firstvar, string lastvar, DisplayProperties props)
        {
            try
            {
                switch (firstvar)
                {
                    case "desktopwidth":
                        // The number is stored as written; for example, "desktopwidth:i:1920"
                        // gives ResolutionX 1920.
                        props.ResolutionX = Convert.ToInt32(lastvar);
                        break;
                    case "desktopheight":
                        props.ResolutionY = Convert.ToInt32(lastvar);
                        break;
                    case "screen mode id":
                        // 2 is full screen; 1, a window, is shown in a tab.
                        props.ConnectionPlace = Convert.ToInt32(lastvar) == 2 ? ConnectionPlace.FullScreen : ConnectionPlace.Tab;
                        break;
                }
            }
            catch (Exception)
            {

            }
        }

        /// <summary>
        /// Only gatewayhostname reaches this method, and it stores the lowercased host name as the
        /// gateway server name.
        /// </summary>
        private void SetGatewayProperties(string firstvar, string lastvar, RDPGatewayProperties props)
        {
            try
            {
                switch (firstvar)
                {
                    case "gatewayhostname":
                        props.Servername = lastvar;
                        break;
                }
            }
            catch (Exception)
            {

            }
        }
        /// <summary>
        /// Each key maps 1 to true and any other integer to false; a value that is not a number is
        /// caught and leaves the flag unchanged.
        /// </summary>
        private void SetExperienceProperties(string firstvar, string lastvar, RDPExperienceProperties props)
        {
            try
            {
                switch (firstvar)
                {
                    case "redirectdirectx":
                        props.DirectX = Convert.ToInt32(lastvar) == 1;
                        break;
                    case "allow desktop composition": //RDP2
                        props.DesktopComposition = Convert.ToInt32(lastvar) == 1;
                        break;
                    case "allow font smoothing": //RDP3
                        props.FontSmoothing = Convert.ToInt32(lastvar) == 1;
                        break;
                    case "smart sizing": //RDP10
                        props.SmartSizing = Convert.ToInt32(lastvar) == 1;
                        break;
                }
            }
            catch (Exception)
            {

            }
        }

        /// <summary>
        /// Stores the start folder, lowercased as read; StartProgram and ExecutablePath keep their
        /// current values.
        /// </summary>
        private void SetStartProgramProperties(string firstvar, string lastvar, RDPStartProgramProperties props)
        {
            try
            {
                switch (firstvar)
                {
                    case "shell working directory":
                        props.StartFolder = lastvar;
                        break;
                }
            }
            catch (Exception)
            {

            }
        }
    }
}
