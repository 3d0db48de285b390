using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Core.Extensions
{
    public static class CollectionExtensions
    {
        /// <summary>True for no items or none (a string is its characters).</summary>
        public static bool IsNullOrEmpty<T>(IEnumerable<T> items)
        {
            if (items == null) return true;
            using (var enumerator = items.GetEnumerator())
            {
                return !enumerator.MoveNext();
            }
        }
    }

}
