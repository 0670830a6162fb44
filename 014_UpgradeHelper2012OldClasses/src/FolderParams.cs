/*
 * Holds one folder record as public fields, with ordering, deep copying and value equality.
 * CompareTo orders by Name when ParentSortAlpha is set and by OrderNum otherwise. Clone gives the
 * copy its own FolderSyncParams clone and its own clone of each assignment. Equals compares every
 * public field except SecurityParams with object.Equals, then compares the two assignment lists
 * through SecurityParamHelper.Equals. GetHashCode uses Id, one of the compared fields.
 */
namespace UpgradeHelper2012.OldClasses
{
    using System;
    using System.Collections.Generic;
    using System.Reflection;

    [Serializable]
    public class FolderParams : IComparable, ICloneable
    {
        public CredentialsUsage CredentialsUsage = global::UpgradeHelper2012.OldClasses.CredentialsUsage.Inherit;
        public int CredentialsId;
        public string Description = "";
        public int DefaultCredId;
        public string ExternalIdent = string.Empty;
        public FolderTypes FolderType;
        public int Id = -1;
        public string ImageId = string.Empty;
        public string InheritedTabColor = string.Empty;
        public DateTime LastUpdate;
        public string LastUpdateBy = "";
        public string Name = "Folder";
        public int OrderNum;
        /// <summary>
        /// CompareTo reads this instead of SortAlpha; it defaults to true, so folders sort by Name
        /// unless it is cleared.
        /// </summary>
        public bool ParentSortAlpha = true;
        public int ParentId;
        /// <summary>
        /// Starts null. Clone then leaves the copy's field null too, and Equals passes null to
        /// SecurityParamHelper.Equals.
        /// </summary>
        public System.Collections.Generic.List<SecurityGroupAssignments> SecurityParams;
        public bool SortAlpha = true;
        public string TabColor = string.Empty;
        public TabColorStyle TabColorStyle;
        public FolderSyncParams SyncParams = new FolderSyncParams();

        public int CompareTo(object obj)
        {
            if (this.ParentSortAlpha)
            {
                return this.Name.CompareTo(((FolderParams) obj).Name);
            }
            return OrderNum.CompareTo(((FolderParams) obj).OrderNum);
        }

        public object Clone()
        {
            FolderParams copy = (FolderParams) base.MemberwiseClone();
            // SyncParams must be non-null here. It starts non-null, but if a caller assigns null
            // this line throws.
            copy.SyncParams = (FolderSyncParams) this.SyncParams.Clone();
            if (this.SecurityParams != null)
            {
                copy.SecurityParams = new System.Collections.Generic.List<SecurityGroupAssignments>();
                foreach (SecurityGroupAssignments assignments in this.SecurityParams)
                {
                    copy.SecurityParams.Add((SecurityGroupAssignments) assignments.Clone());
                }
            }
            return copy;
        }

        public override bool Equals(object obj)
        {
            if (!(obj is FolderParams))
            {
                return false;
            }
            foreach (FieldInfo info in typeof(FolderParams).GetFields())
            {
                // A null field, such as a string field set to null, equals only a null field.
                if ((info.Name != "SecurityParams") && !object.Equals(info.GetValue(this), info.GetValue(obj)))
                {
                    return false;
                }
            }
            return SecurityParamHelper.Equals(this.SecurityParams, ((FolderParams) obj).SecurityParams);
        }

        public override int GetHashCode()
        {
            return Id.GetHashCode();
        }
    }
}
