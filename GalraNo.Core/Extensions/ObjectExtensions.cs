using System.Reflection;

namespace GalraNo.Core.Extensions
{
    /// <summary>Object mapping helpers.</summary>
    public static class ObjectExtensions
    {
        /// <summary>
        /// A new TDest (a class derived from TSource) holding the values of the source's public properties: each
        /// readable property of TSource is copied to the writable property of that name.
        /// </summary>
        public static TDest MapDown<TSource, TDest>(this TSource source) where TDest : TSource, new()
        {
            TDest result = new TDest();
            if (source == null)
                return result;
            foreach (PropertyInfo property in typeof(TSource).GetProperties(BindingFlags.Public | BindingFlags.Instance))
            {
                if (!property.CanRead || property.GetIndexParameters().Length > 0)
                    continue;
                PropertyInfo target = typeof(TDest).GetProperty(property.Name, BindingFlags.Public | BindingFlags.Instance);
                if (target != null && target.CanWrite && target.GetSetMethod() != null)
                    target.SetValue(result, property.GetValue(source, null), null);
            }
            return result;
        }
    }
}
