/*
 * Seven tooltip layouts numbered 0 to 6; Servername (0) is default(HoverConnectionTooltip).
 */
namespace UpgradeHelper2012.OldClasses
{
    public enum HoverConnectionTooltip
    {
        Servername = 0,
        ServernameDescription,
        ServernameProtocol,
        ServernameProtocolDescription,
        Description,
        ProtocolDescription,
        Protocol
    }
}
