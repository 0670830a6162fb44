/*
 * Holds two value fields and gives them value semantics. Clone's memberwise copy is independent
 * because both fields are value types, Equals compares every public field by reflection, and
 * GetHashCode uses ParentConnId alone, which equal instances always share.
 */
namespace UpgradeHelper2012.OldClasses
{
    using System;
    using System.Reflection;

    public class ConnectionHttpParams : ICloneable
    {
        public bool NewWindowOnly;
        public int ParentConnId = -1;

        public object Clone()
        {
            return base.MemberwiseClone();
        }

        public override bool Equals(object obj)
        {
            if (!(obj is ConnectionHttpParams))
            {
                return false;
            }
            foreach (FieldInfo info in typeof(ConnectionHttpParams).GetFields())
            {
                if (!info.GetValue(this).Equals(info.GetValue(obj)))
                {
                    return false;
                }
            }
            return true;
        }

        public override int GetHashCode()
        {
            return ParentConnId.GetHashCode();
        }
    }
}
