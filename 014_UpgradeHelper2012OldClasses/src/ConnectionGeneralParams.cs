/*
 * Holds the general settings of one connection, with defaults such as a 1024 x 768 resolution and
 * TabView placement. Clone copies all fields shallowly. Equals compares every public field by
 * reflection, so a field added later takes part in equality without changes here.
 */
using System;
using System.Reflection;

namespace UpgradeHelper2012.OldClasses
{
    public class ConnectionGeneralParams: ICloneable
        {

        public string ConnectionName = "Connection";
        public string ServerName = "";
        public string MACAddress = "";
        /// <summary>
        /// Management board url address
        /// </summary>
        public string MgmtBoardUrl = "";
        public string Description = "";
        public ConnectionPlace ConnectionPlace = ConnectionPlace.TabView;
        public bool AutoSize = true;
        public int Monitor = -1;
        public int ResolutionX = 1024;
        public int ResolutionY = 768;
        public int PreExtAppId = 0;
        public int PostExtAppId = 0;
        public string TabColor = string.Empty;
        public string InheritedTabColor = string.Empty;
        public TabColorStyle TabColorStyle;
        public string IconId = string.Empty;
        public string ExternalIdent = string.Empty;

        public bool Private = false;
        public ConnectionProtocol DefaultProtocol;

        public object Clone()
        {
            // MemberwiseClone copies each field, so any reference-type field is shared between the
            // original and the copy; the strings cannot be changed in place anyway.
            return MemberwiseClone();
        }

        public override bool Equals(object obj)
        {
            if (!(obj is ConnectionGeneralParams)) return false;
            bool equals = true;
            FieldInfo[] flds = typeof(ConnectionGeneralParams).GetFields();

            foreach (FieldInfo fld in flds)
            {
                // object.Equals treats two nulls as equal and otherwise calls the field value's
                // own Equals; the first mismatch stops the loop.
                if (object.Equals(fld.GetValue(this), fld.GetValue(obj)) == false)
                {
                    equals = false;
                    break;
                }
            }
            return equals;
        }
        public override int GetHashCode()
        {
            // Only ConnectionName is hashed; objects that are Equal share it, so the hash agrees
            // with Equals.
            return ConnectionName == null ? 0 : ConnectionName.GetHashCode();
        }
    }
}
