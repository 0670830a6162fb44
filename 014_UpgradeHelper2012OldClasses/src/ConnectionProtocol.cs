using System;

namespace UpgradeHelper2012.OldClasses
{
    /// <summary>
    /// Members count up from RDP at zero; inserting a member would shift every stored value after
    /// it.
    /// </summary>
    public enum ConnectionProtocol
    {
        RDP = 0,
        ICA,    // Citrix Server Console
        VNC,
        SSH,
        Telnet,
        HTTP,
        ExtApp,
        // When Downgrade from v9
        Default
    }
}
