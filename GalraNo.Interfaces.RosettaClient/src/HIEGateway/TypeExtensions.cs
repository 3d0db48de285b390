/*
 * Reflection helpers that read an attribute from a type or member, call a public method by name,
 * and set a property by name on any object.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;

namespace GalraNo.Interfaces.RosettaClient.HIEGateway
{
    public static class TypeExtensions
    {
        public static TAttribute GetAttribute<TAttribute>(this ICustomAttributeProvider t)
            where TAttribute : Attribute
        {
            // Passing false means only attributes declared directly on the target count. When none
            // match the result is null, and when several match the first one returned is used.
            object[] attributes = t.GetCustomAttributes(typeof(TAttribute), false);
            if (attributes == null || attributes.Length == 0)
                return default(TAttribute);
            return attributes[0] as TAttribute;
        }

        public static object InvokeMethod(this object obj, string methodName)
        {
            Type t = obj.GetType();
            // An empty type array limits the lookup to a parameterless public method.
            MethodInfo method = t.GetMethod(methodName, new Type[0]);
            return method.Invoke(obj, null);
        }

        public static object InvokeMethod(this object obj, string methodName, params object[] parameters)
        {
            Type t = obj.GetType();
            // The overload is chosen from the runtime types of the supplied arguments, so every
            // argument must be non-null.
            Type[] types = GetTypes(parameters);
            MethodInfo method = t.GetMethod(methodName, types);
            return method.Invoke(obj, parameters);
        }

        public static void SetProp(this object obj, string propName, object value)
        {
            PropertyInfo prop = obj.GetType().GetProperty(propName);
            prop.SetValue(obj, value, null);
        }

        private static Type[] GetTypes(object[] parameters)
        {
            List<Type> types = new List<Type>();
            foreach (object o in parameters)
                types.Add(o.GetType());
            return types.ToArray();
        }
    }
}
