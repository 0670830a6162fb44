/*
 * Supplies the file names of the standard plug-in assemblies; each read of StandardPlugInDlls
 * builds a new list of nine names, so one caller's changes never affect another's.
 */
using System.Collections.Generic;

namespace CommonHelper.License
{
    public static class ComponentStructure
    {
        public static List<string> StandardPlugInDlls
        {
            get
            {
                List<string> plugInDlls = new List<string>();

                plugInDlls.Add("CloudAdminCommon.dll");
                plugInDlls.Add("PlugInRDP.dll");
                plugInDlls.Add("PlugInHTTP.dll");
                plugInDlls.Add("PlugInVNC.dll");
                plugInDlls.Add("PlugInICA.dll");
                plugInDlls.Add("PlugInSSHTelnet.dll");
                plugInDlls.Add("PlugInExtApp.dll");
                plugInDlls.Add("PlugInVMWare.dll");
                plugInDlls.Add("PlugInSync.dll");

                return plugInDlls;
            }
        }         
    }
}
