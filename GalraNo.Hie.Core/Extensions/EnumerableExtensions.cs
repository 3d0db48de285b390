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

        /// <summary>The one value as a list of one; an empty list for null.</summary>
        public static List<T> AsListOrEmpty<T>(this T item)
        {
            return item == null ? new List<T>() : new List<T> { item };
        }

        /// <summary>The one value as an array of one.</summary>
        public static T[] AsArray<T>(this T item)
        {
            return new[] { item };
        }

        /// <summary>The items as a list; an empty list for null.</summary>
        public static List<T> ToListOrEmpty<T>(this IEnumerable<T> items)
        {
            return items == null ? new List<T>() : items.ToList();
        }

        /// <summary>The first item that matches; the default where none does.</summary>
        public static T Find<T>(this T[] items, Predicate<T> match)
        {
            return Array.Find(items, match);
        }

        /// <summary>The items that match, as a list.</summary>
        public static List<T> FindAll<T>(this T[] items, Predicate<T> match)
        {
            return new List<T>(Array.FindAll(items, match));
        }

        /// <summary>The first item; the default for null or for no items.</summary>
        public static T SafeFirstOrDefault<T>(this IEnumerable<T> items)
        {
            return items == null ? default(T) : items.FirstOrDefault();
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
