/*
 * Groups an RDP connection's authentication level, start program and working folder, and TS
 * Gateway settings as public fields. Equality compares every public field through reflection.
 */
using System;
using System.Reflection;

namespace UpgradeHelper2012.OldClasses
{
    public class ConnectionRDPAdvancedParams : ICloneable
    {
        //Authentication
        public AuthenticationLevel AuthenticationLevel;

        //Logon Parameters
        public bool UseStartProgram;
        public string StartProgram = string.Empty;
        public string WorkDir = string.Empty;

        //TS Gateway
        public TSGUsageMethod TSGUsageMethod = TSGUsageMethod.DoNotUse;
        public string TSGServerName = string.Empty;
        public TSGCredMode TSGCredMode = TSGCredMode.Auto;
        public bool TSGBypass;
        public int TSGCredentialsId;

        #region ICloneable Members

        public object Clone()
        {
            // MemberwiseClone makes a shallow copy. Sharing the string fields is harmless because
            // strings are immutable.
            return this.MemberwiseClone();
        }

        #endregion

        public override bool Equals(object obj)
        {
            if (!(obj is ConnectionRDPAdvancedParams))
                return false;
            // GetFields() returns the public fields, so any public field added later joins the
            // comparison automatically. Each value is compared with its own Equals.
            foreach (FieldInfo fieldInfo in typeof(ConnectionRDPAdvancedParams).GetFields())
                if (!fieldInfo.GetValue(this).Equals(fieldInfo.GetValue(obj)))
                    return false;
            return true;
        }

        public override int GetHashCode()
        {
            // Hashes one field only. Instances that Equals treats as equal share TSGCredentialsId,
            // so they still hash alike.
            return TSGCredentialsId.GetHashCode();
        }
    }
}
