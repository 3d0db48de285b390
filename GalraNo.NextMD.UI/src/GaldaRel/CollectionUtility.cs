using System.Collections.Generic;
using System.Linq;

namespace GalraNo.GaldaRel
{
    /// <summary>Comparisons of lists the screens make.</summary>
    internal static class CollectionUtility
    {
        /// <summary>True where no item of the one list is in the other.</summary>
        public static bool MutuallyExclusive<T>(IEnumerable<T> first, IEnumerable<T> second)
        {
            return !first.Intersect(second).Any();
        }
    }
}
