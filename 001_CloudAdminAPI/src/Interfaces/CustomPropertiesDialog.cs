/*
 * Lets the content of a properties dialog save through one interface and hold a callback it
 * invokes to enable or disable OK.
 */
namespace CloudAdminAPI.Interfaces
{
    public delegate void CustomPropertiesDialogOKEnabled(bool enabled);

    public interface ICustomPropertiesDialogSave
    {
        bool Save(bool closePropertiesDialog, bool saveAllWithoutChanges);
    }

    public interface ICustomPropertiesDialogOKEnabled
    {
        CustomPropertiesDialogOKEnabled OKEnabled { get; set; }
    }
}
