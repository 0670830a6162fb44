/*
 * Holds one credential record as public fields plus a list of security group assignments, with
 * ordering, copying and value equality. CompareTo sorts by Name when this instance's SortAlpha is
 * set and by OrderNum otherwise, and Clone gives the copy its own list holding the same assignment
 * objects. Equals walks the public fields by reflection, then hands both assignment lists to
 * SecurityParamHelper.Equals. GetHashCode uses Id alone, which stays consistent with Equals
 * because Id is one of the compared fields.
 */
namespace UpgradeHelper2012.OldClasses
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Reflection;
    using System.Xml.Serialization;

    [Serializable]
    public class CredentialsParams : IComparable, ICloneable
    {
        /// <summary>
        /// Starts as an empty list, so SecurityParams is non-null unless a caller assigns null.
        /// </summary>
        private System.Collections.Generic.List<SecurityGroupAssignments> m_SecurityParams = new System.Collections.Generic.List<SecurityGroupAssignments>();
        public bool DecryptionError;
        public string Description = "";
        public string Domain = "";
        public int Id = -1;
        public string LastUpdateBy = "";
        public System.DateTime LastUpdate;
        public string Name = "Creds";
        public int OrderNum;
        public string OwnerName = string.Empty;
        public byte[] Password;
        public string PasswordOrg = string.Empty;
        public bool PasswordPrompt = true;
        public int ParentId;
        public bool Private = true;
        public bool SortAlpha;
        public bool UseLocalComputer;
        public string UserName = "";

        public CredentialsParams()
        {
        }

        /// <summary>
        /// Only this instance's SortAlpha picks the key. obj must be a non-null CredentialsParams,
        /// or the cast or the member access throws. Example: with SortAlpha false, OrderNum 2
        /// against 5 gives a negative result whatever the names are.
        /// </summary>
        public int CompareTo(object obj)
        {
            if (this.SortAlpha)
            {
                return this.Name.CompareTo(((CredentialsParams) obj).Name);
            }
            return OrderNum.CompareTo(((CredentialsParams) obj).OrderNum);
        }

        public object Clone()
        {
            // MemberwiseClone leaves copy.SecurityParams pointing at the same list as
            // this.SecurityParams. So whenever the source list exists, the copy gets a new list
            // before the items are added. The items themselves are shared, not cloned.
            CredentialsParams copy = (CredentialsParams) base.MemberwiseClone();
            if (this.SecurityParams != null)
            {
                if (copy.SecurityParams != null)
                {
                    copy.SecurityParams = new System.Collections.Generic.List<SecurityGroupAssignments>();
                }
                foreach (SecurityGroupAssignments assignments in this.SecurityParams)
                {
                    copy.SecurityParams.Add(assignments);
                }
            }
            return copy;
        }

        public override bool Equals(object obj)
        {
            if (!(obj is CredentialsParams))
            {
                return false;
            }
            // GetFields returns public fields only, so the SecurityParams property and its private
            // list never enter this loop. LastUpdate and LastUpdateBy do enter it, so records last
            // updated at different times compare unequal.
            foreach (FieldInfo info in typeof(CredentialsParams).GetFields())
            {
                if (info.Name != "SecurityParams")
                {
                    object thisValue = info.GetValue(this);
                    object otherValue = info.GetValue(obj);
                    // Two nulls count as equal and the loop moves on; exactly one null means
                    // unequal.
                    if ((thisValue != null) || (otherValue != null))
                    {
                        if ((thisValue == null) && (otherValue != null))
                        {
                            return false;
                        }
                        if ((thisValue != null) && (otherValue == null))
                        {
                            return false;
                        }
                        // Password is a byte array, and Equals on an array compares references,
                        // so byte arrays are compared element by element.
                        if ((thisValue is byte[] && otherValue is byte[]) ? !((byte[]) thisValue).SequenceEqual((byte[]) otherValue) : !thisValue.Equals(otherValue))
                        {
                            return false;
                        }
                    }
                }
            }
            // Reached only when every public field matched.
            return SecurityParamHelper.Equals(this.SecurityParams, ((CredentialsParams) obj).SecurityParams);
        }

        public override int GetHashCode()
        {
            return Id.GetHashCode();
        }

        public string DisplayName
        {
            get
            {
                return this.Name;
            }
        }

        public System.Collections.Generic.List<SecurityGroupAssignments> SecurityParams
        {
            get
            {
                return this.m_SecurityParams;
            }
            set
            {
                this.m_SecurityParams = value;
            }
        }
    }
}
