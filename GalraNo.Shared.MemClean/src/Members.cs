using System;
using System.Reflection;

namespace GalraNo.Shared.MemClean {
    /// <summary>
    /// Cleans all member references
    /// </summary>
    internal static class Members {
        #region Methods
        /// <summary>
        /// Returns true if check is sucessful.
        /// </summary>
        private static bool FindFilter(MemberInfo info, object criteria) {
            // Accepts every member; the binding flags alone choose what is returned.
            return true;
        }

        /// <summary>
        /// Finds all instance Fields and Properties for a type.
        /// </summary>
        /// <param name="t">Type to look through.</param>
        /// <returns>Array of MemberInfo Objects</returns>
        public static MemberInfo[] Find(Type t) {
            return Find(t, false);
        }

        /// <summary>
        /// Finds all instance Fields and Properties for a type.
        /// </summary>
        /// <param name="t">Type to look through.</param>
        /// <param name="staticOnly">True to only lookup static members.</param>
        public static MemberInfo[] Find(Type t, bool staticOnly) {
            return Find(t, MemberTypes.Field | MemberTypes.Property, staticOnly);
        }

        /// <summary>
        /// Finds all Fields and Properties for the type specified.
        /// </summary>
        /// <param name="t">Type to look through.</param>
        /// <param name="types">The MemberTypes to search with.</param>
        /// <param name="staticOnly">True to only lookup static members.</param>
        public static MemberInfo[] Find(Type t, MemberTypes types, bool staticOnly) {
            // Static members are always included; instance members are added only when staticOnly
            // is false.
            BindingFlags flags = BindingFlags.Static | BindingFlags.NonPublic | BindingFlags.Public;
            if (!staticOnly) {
                flags |= BindingFlags.Instance;
            }

            // FindMembers returns an empty array, not null, when nothing matches.
            return t.FindMembers(types, flags, new MemberFilter(FindFilter), null);
        }
        #endregion
    }
}
