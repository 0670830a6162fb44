/*
 * Lists the gateway logon methods as integer codes; the values skip 2 and 3.
 */
using System.Windows.Forms;
using MSTSCLib;

namespace PlugInRDP.DataObjects
{
    public  enum RDGatewayLogonTypes
    {
        UsernamePassword = 0,
        SmartCard = 1,
        Auto = 4,
    }
 
}
