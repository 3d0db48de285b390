using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace GalraNo.Hie.Core.Extensions
{
    public static class EnumerableExtensions
    {
        /// <summary>True for null or for a sequence without items.</summary>
        public static bool IsNullOrEmpty<T>(this IEnumerable<T> items)
        {
            return items == null || !items.Any();
        }

        public static void ForEach<T>(this IEnumerable<T> items, Action<T> action)
        {
            foreach (var item in items)
            {
                action(item);
            }
        }

        /// <summary>The items' text joined with the separator.</summary>
        public static string Join(this IEnumerable items, string separator)
        {
            return string.Join(separator, items.Cast<object>().Select(i => Convert.ToString(i)).ToArray());
        }

        /// <summary>The one value as an array of one.</summary>
        public static T[] AsArray<T>(this T item)
        {
            return new[] { item };
        }

        public static T SecondOrDefault<T>(this IEnumerable<T> items)
        {
            return items.Skip(1).FirstOrDefault();
        }
    }

    public static class ObjectExtensions
    {
        /// <summary>The value itself; an InvalidOperationException with the message where it is null.</summary>
        public static T ThrowIfNull<T>(this T value, string message) where T : class
        {
            if (value == null)
            {
                throw new InvalidOperationException(message);
            }
            return value;
        }
    }

    public static class TypeExtensions
    {
        /// <summary>The type's attribute of type T (inherited ones too), else null.</summary>
        public static T GetAttribute<T>(this Type type) where T : Attribute
        {
            return (T) type.GetCustomAttributes(typeof(T), true).FirstOrDefault();
        }

        public static bool HasAttribute<T>(this Type type) where T : Attribute
        {
            return type.GetCustomAttributes(typeof(T), true).Any();
        }

        /// <summary>True where the type is, extends or implements T.</summary>
        public static bool ImplementsInterface<T>(this Type type)
        {
            return typeof(T).IsAssignableFrom(type);
        }
    }
}
