/*
 * Static, initially empty table from .NET types to JavaTypes values, reachable only through a
 * private property.
 */
using System;
using System.Collections.Generic;

namespace PriviZo.Platform.Android.AndroidInterface
{
    public static class TypeMapping
    {
        private static Dictionary<Type, JavaTypes> mapping = new Dictionary<Type, JavaTypes>();
        private static Dictionary<Type, JavaTypes> Mapping {
            get { return mapping; }
        }
    }
}
