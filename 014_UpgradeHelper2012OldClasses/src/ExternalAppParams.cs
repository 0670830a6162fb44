using System;
using System.Collections.Generic;

namespace UpgradeHelper2012.OldClasses
{
    /// <summary>
    /// External Application Params class
    /// </summary>
    [Serializable]
    public class ExternalAppParams : IComparable, ICloneable
    {
        #region Public fields
		        public int Id = -1;
				public int ParentId;
            public string DisplayName = "Ext App";
                    public string FileName = string.Empty;
                    public string Arguments = string.Empty;
                    public int FolderId;
                public string WorkDir = string.Empty;
            public bool WaitForExit;
                public int MaximumWaitExit = 15;
            public bool TryToIntegrate;
                    public int MinimumWaitIntegrate;
                    public int MaximumWaitIntegrate = 15;
            public DateTime LastUpdate;
                    public string LastUpdateBy = string.Empty;
            public int OrderNum;
		    public string ImageId = string.Empty;
                public bool SortAlpha;
            public bool UseShellExecute;

		    public List<SecurityGroupAssignments> SecurityParams;
		#endregion

        /// <summary>
        /// Default constructor for External App Params
        /// </summary>
        public ExternalAppParams()
        {
        }

        /// <summary>
        /// Constructor which sets id and display name
        /// </summary>
        /// <param name="id"></param>
        /// <param name="displayName"></param>
        public ExternalAppParams(int id, string displayName)
        {
			this.Id = id;
            this.DisplayName = displayName;
        }

        /// <summary>
        /// Compare to method
        /// </summary>
        public int CompareTo(object obj)
        {
            ExternalAppParams other = obj as ExternalAppParams;
            // With SortAlpha set on this instance, the order is by DisplayName; otherwise it is by
            // OrderNum. A non-ExternalAppParams or null argument makes other null and throws here.
            if (this.SortAlpha) return this.DisplayName.CompareTo(other.DisplayName);
            return this.OrderNum.CompareTo(other.OrderNum);
        }

        #region ICloneable impl

        /// <summary>
        /// ICloneable Implementation, create copy of current instance
        /// </summary>
        /// <returns>copy</returns>
        public object Clone()
        {
            // MemberwiseClone would share the SecurityParams list, so the list and each entry are
            // copied below.
            ExternalAppParams ret = (ExternalAppParams) this.MemberwiseClone();
            // A null list stays null in the copy rather than becoming empty.
            if (this.SecurityParams != null)
            {
                ret.SecurityParams = new List<SecurityGroupAssignments>();
                foreach (SecurityGroupAssignments sga in this.SecurityParams)
                {
                    ret.SecurityParams.Add((SecurityGroupAssignments) sga.Clone());
                }
            }
            return ret;
        }

        #endregion

        /// <summary>
        /// Override equals operator
        /// </summary>
		public override bool Equals(object obj)
		{
            if (!(obj is ExternalAppParams)) return false;

            foreach (System.Reflection.FieldInfo fi in typeof(ExternalAppParams).GetFields())
            {
                // The list is compared by value through SecurityParamHelper, not by reference, so
                // it is skipped here.
                if (fi.Name == "SecurityParams") continue;

                // A null field on either side, such as DisplayName or a string set to null, is
                // compared without throwing; LastUpdate is compared to the tick.
                if (!object.Equals(fi.GetValue(this), fi.GetValue(obj))) return false;
            }

            return SecurityParamHelper.Equals(this.SecurityParams, ((ExternalAppParams)obj).SecurityParams);
		}


        /// <summary>
        /// Override GetHashCode
        /// </summary>
		public override int GetHashCode()
		{
			return Id.GetHashCode ();
		}
	}
}
