/*
 * Distinguishes two multi-edit operations: setting single properties or setting special commands.
 */
namespace CloudAdminUI.Dialogs
{
    public enum MultiEditOperationTypes
    {
        SetSingleProperties = 0,
        SetSpecialCommands = 1
    }
}
