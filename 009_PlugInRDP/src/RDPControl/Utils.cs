namespace PlugInRDP.RDPControl
{
    using System;
    using System.Linq;
    using System.Reflection;

    /// <summary>
    /// Late-bound access to the client's settings by dotted paths such as "AdvancedSettings2.RDPPort". Calls go
    /// through Type.InvokeMember, so they work on a COM wrapper as on a managed object. Failures throw; RdpControl
    /// logs them and rethrows only when asked to.
    /// </summary>
    public static class Utils
    {
        private const BindingFlags Flags = BindingFlags.Public | BindingFlags.Instance;

        public static object GetValue(object obj, string path)
        {
            return GetValue(obj, path, null);
        }

        /// <summary>
        /// With a type given, the first member is looked up on that type (and the interfaces it extends) rather
        /// than on the object's runtime type.
        /// </summary>
        public static object GetValue(object obj, string path, Type type)
        {
            string[] parts = path.Split('.');
            for (int i = 0; i < parts.Length; i++)
            {
                obj = Invoke(obj, parts[i], i == 0 ? type : null, BindingFlags.GetProperty, null);
            }
            return obj;
        }

        public static void SetValue(object obj, string path, object value)
        {
            SetValue(obj, path, value, null);
        }

        public static void SetValue(object obj, string path, object value, Type type)
        {
            int dot = path.LastIndexOf('.');
            if (dot >= 0)
            {
                obj = GetValue(obj, path.Substring(0, dot), type);
                type = null;
            }
            Invoke(obj, path.Substring(dot + 1), type, BindingFlags.SetProperty, new object[] { value });
        }

        public static object CallMethod(object obj, string method, object[] parameters)
        {
            return CallMethod(obj, method, null, parameters);
        }

        public static object CallMethod(object obj, string method, Type type, object[] parameters)
        {
            return Invoke(obj, method, type, BindingFlags.InvokeMethod, parameters);
        }

        /// <summary>
        /// True when every bit of the mask is set in value.
        /// </summary>
        public static bool IsBitSet(int value, int mask)
        {
            return (value & mask) == mask;
        }

        private static object Invoke(object obj, string name, Type type, BindingFlags action, object[] args)
        {
            if (obj == null)
                throw new ArgumentNullException("obj", "No object to reach " + name + " on");
            if (type != null && type.IsInterface)
            {
                // An interface's own members don't include those of the interfaces it extends.
                foreach (Type t in new Type[] { type }.Concat(type.GetInterfaces()))
                {
                    if ((action == BindingFlags.InvokeMethod ? (MemberInfo)t.GetMethod(name) : t.GetProperty(name)) != null)
                    {
                        type = t;
                        break;
                    }
                }
            }
            return (type ?? obj.GetType()).InvokeMember(name, action | Flags, null, obj, args);
        }
    }
}
