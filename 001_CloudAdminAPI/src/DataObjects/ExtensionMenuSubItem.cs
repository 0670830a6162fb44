/*
 * Holds a menu entry's display text and image as public fields.
 */
using System.Drawing;

namespace CloudAdminAPI.DataObjects
{
    public class ExtensionMenuSubItem
    {
        public string Text;
        public Image Image;
    }
}
