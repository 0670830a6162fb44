using System;

namespace UpgradeHelper2012.OldClasses
{
    /// <summary>
    /// Class to store SSH connection params
    /// </summary>
	public class ConnectionSSHParams : ICloneable
	{
		#region Public fields
			public string PuTTYSession = "Default Settings";
			public string Port = "22";
		    public bool Compression;
		#endregion

        /// <summary>
        /// Default Constructor for SSH connection params
        /// </summary>
		public ConnectionSSHParams()
		{
		}

		#region ICloneable Impl
			/// <summary>
			/// Create a copy of ICloneable Object
			/// </summary>
			/// <returns>ICloneable</returns>
		    public object Clone()
		    {
		        return this.MemberwiseClone();
		    }
		#endregion ICloneable Impl


        /// <summary>
        /// Override equals operator
        /// </summary>
		public override bool Equals(object obj)
		{
            // Anything not a ConnectionSSHParams, null included, compares unequal.
            if (!(obj is ConnectionSSHParams)) return false;

            // Reflection over all public fields, so new fields are compared automatically.
            foreach (System.Reflection.FieldInfo fi in typeof(ConnectionSSHParams).GetFields())
            {
                // A null PuTTYSession or Port on this side throws rather than comparing unequal.
                if (!fi.GetValue(this).Equals(fi.GetValue(obj))) return false;
            }

            return true;			
		}


        /// <summary>
        /// Override GetHashCode
        /// </summary>
		public override int GetHashCode()
		{
			return Port == null ? 0 : Port.GetHashCode ();
		}
	}
}
