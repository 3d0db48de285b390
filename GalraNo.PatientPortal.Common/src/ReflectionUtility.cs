/*
 * Reflection helpers that recognise Nullable<T> and nullable enum types, and render generic type
 * names in a readable bracket form.
 */
using System;

using System.Linq;
using System.Reflection;

namespace GalraNo.PatientPortal.Common
{
    /// <summary>
    /// This class contains useful methods for reflection operations
    /// </summary>
    public static class ReflectionUtility
    {
        public static bool IsNullable(Type t)
        {
            Type innerType = null;
            return IsNullable(t, out innerType);
        }

        /// <summary>
        /// This is true only when the generic definition of t is Nullable&lt;&gt;, and then
        /// innerType receives the wrapped type. For example, int? gives true and Int32, while
        /// List&lt;int&gt; and plain int give false with innerType null. A null t throws
        /// NullReferenceException here, unlike the enum overloads, which check first.
        /// </summary>
        public static bool IsNullable(Type t, out Type innerType)
        {
            innerType = null;

            if (t.IsGenericType)
            {
                Type g = t.GetGenericTypeDefinition();
                if (g == typeof(Nullable<>))
                {
                    innerType = t.GetGenericArguments()[0];
                    return true;
                }
                else
                {
                    return false;
                }
            }
            else
            {
                return false;
            }
        }

        public static bool IsNullableEnum(Type t)
        {
            if (t == null)
                throw new ArgumentNullException("t");

            Type innerType = null;

            return IsNullableEnum(t, out innerType);
        }

        public static bool IsNullableEnum(Type t, out Type innerType)
        {
            if (t == null)
                throw new ArgumentNullException("t");

            innerType = null;

            if (IsNullable(t, out innerType))
            {
                // Enum is assignable from every enum type, so DayOfWeek? gives true while int?
                // gives false. In both cases innerType still holds the inner type.
                return typeof(Enum).IsAssignableFrom(innerType);
            }
            else
            {
                return false;
            }
        }

        public static string GetTypeName(Type t)
        {
            if (t.IsGenericType)
            {
                string genericTypeDefinition = t.GetGenericTypeDefinition().Name;

                // strip off the `1 stuff at the end
                string baseName = genericTypeDefinition.Split(new[] { '`' })[0];

                // Arguments are rendered recursively, so Dictionary<string, List<int>> becomes
                // "Dictionary[String,List[Int32]]".
                var genericArguments = t.GetGenericArguments().Select(x => GetTypeName(x));

                string result = baseName + "[" + string.Join(",", genericArguments) + "]";

                return result;
            }
            else
            {
                // Non-generic types use Name, so the namespace is dropped and an array keeps its
                // suffix, for example "Int32[]".
                return t.Name;
            }
        }

        public static string GetTypeName(object instance)
        {
            if (instance == null)
                throw new ArgumentNullException("instance");

            return GetTypeName(instance.GetType());
        }
    }
}
