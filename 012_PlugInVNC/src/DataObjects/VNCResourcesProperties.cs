/*
 * Holds the input and cursor options for a VNC session as public fields with defaults. Instances
 * compare field by field, and a copy comes from a shallow memberwise clone.
 */
using System;
using System.Windows.Forms;
using System.Xml.Serialization;

namespace PlugInVNC.DataObjects
{
    public class VNCResourcesProperties : ICloneable
    {
        public bool Clipboard = true;

        public bool MouseButtonEmulation = false;
        
        public bool SwapMouseButtons = false;

        public VNCCursorTypes CursorType = VNCCursorTypes.RemoteDeal;
        public VNCCursorShapeTypes CursorShapeType = VNCCursorShapeTypes.NormalCursor;
        public override bool Equals(object obj)
        {
            if (!(obj is VNCResourcesProperties))
                return false;

            // This cast always succeeds, because the type test above has already rejected null and
            // other types.
            VNCResourcesProperties vobj = (VNCResourcesProperties)obj;

            return

                this.Clipboard.Equals(vobj.Clipboard) &&
                this.MouseButtonEmulation.Equals(vobj.MouseButtonEmulation) &&
                this.SwapMouseButtons.Equals(vobj.SwapMouseButtons) &&
                this.CursorType.Equals(vobj.CursorType) &&
                this.CursorShapeType.Equals(vobj.CursorShapeType);
        }

        public override int GetHashCode()
        {
            // Hashes only CursorType, which Equals also compares, so instances that compare equal
            // share a hash code.
            return this.CursorType.GetHashCode();
        }

        #region ICloneable 成员

        public object Clone()
        {
            // Returns a new instance with each field copied from this one.
            return MemberwiseClone();
        }

        #endregion
    }
 
}
