using System;

namespace UpgradeHelper2012.OldClasses
{
    // Input data class for functions,
    // fields with public access to avoid having to write getter functions for non-changeable data
    public class ConnectionExtAppParams : ICloneable
    {
        #region Public fields
        // ID of external application to start when connecting
        public int ExternalAppId;

        // alternate port to connect to
        public int Port;
        #endregion
        #region Constructor
        /// <summary>
        /// Parameterless so the fields can be filled one by one after construction, or by a loader
        /// that needs a default constructor.
        /// </summary>
        public ConnectionExtAppParams()
        {
        }
        #endregion

        #region ICloneable Members

        /// <summary>
        /// Both fields are ints, so a memberwise copy is already fully independent of the source.
        /// </summary>
        public object Clone()
        {
            return this.MemberwiseClone();
        }
        #endregion

        /// <summary>
        /// Compares every public field found by reflection, so a new public field takes part in
        /// equality with no change here.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (!(obj is ConnectionExtAppParams))
                return false;
            System.Reflection.FieldInfo[] fields = typeof(ConnectionExtAppParams).GetFields();
            foreach (System.Reflection.FieldInfo field in fields)
            {
                // Boxed ints compare by value here; a null reference field added later would throw
                // on this call.
                if (field.GetValue(this).Equals(field.GetValue(obj)) == false)
                    return false;
            }
            return true;
        }

        /// <summary>
        /// Hashes ExternalAppId only, so two instances that are Equals hash the same.
        /// </summary>
        public override int GetHashCode()
        {
            return ExternalAppId.GetHashCode();
        }
    }
}
