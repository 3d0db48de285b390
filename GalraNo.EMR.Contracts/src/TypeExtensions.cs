/*
 * Tells whether a type is a closed Nullable<T>. For example, typeof(int?) gives true, while int
 * and List<int> give false.
 */
using System;

namespace GalraNo.EMR.Contracts
{
    public static class TypeExtensions
    {
        public static Boolean IsNullableType(this Type type)
        {
            return type.IsGenericType && type.GetGenericTypeDefinition().Equals(typeof(Nullable<>));
        }

    }
}
