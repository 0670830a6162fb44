using System;

namespace UpgradeHelper2012.OldClasses
{
    /// <summary>
    /// Holds Telnet connection protocol-specific settings
    /// <remarks>This is a value-only class, used to move setting values between functions, etc</remarks>
    /// </summary>

    public class ConnectionTelnetParams : ICloneable
    {
        /// <summary>
        /// Default values apply when nothing else is set; Equals compares every public field by
        /// reflection, so a null field throws.
        /// </summary>
        public string PuTTYSession = "Default Settings";
        public string Port = "23";

        public ConnectionTelnetParams() { }

        public object Clone()
        {
            // Returns shallow copy since all member fields are simple value types
            return this.MemberwiseClone();
        }

        /// <summary>
        /// Determines whether the specified Object is equal to the current Object.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (!(obj is ConnectionTelnetParams))
                return false;

            System.Reflection.FieldInfo[] fieldInfoList = typeof(ConnectionTelnetParams).GetFields();
            foreach (System.Reflection.FieldInfo fieldInfo in fieldInfoList)
                if (!fieldInfo.GetValue(this).Equals(fieldInfo.GetValue(obj)))
                    return false;

            return true;
        }

        /// <summary>
        /// Hashes Port only, so it follows Equals.
        /// </summary>
        public override int GetHashCode()
        {
            return Port == null ? 0 : Port.GetHashCode();
        }
    }
}
