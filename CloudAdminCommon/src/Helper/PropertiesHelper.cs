using System;
using System.Collections.Generic;

namespace CloudAdminCommon.Helper
{
    public static class PropertiesHelper
    {
        /// <summary>
        /// The first property object of the given type in the list, or null.
        /// </summary>
        public static object GetPropertyObjectFromList(List<object> properties, Type type)
        {
            if (properties == null)
                return null;
            return properties.Find(cp => cp != null && type.IsInstanceOfType(cp));
        }
    }
}
