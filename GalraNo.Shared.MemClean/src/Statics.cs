using System;
using System.Reflection;

namespace GalraNo.Shared.MemClean {
    /// <summary>
    /// Static Cleaning
    /// </summary>
    public static class Statics {
        #region Methods
        /// <summary>
        /// Cleans all references to the Type 
        /// </summary>
        /// <param name="owner">Type to clean.</param>
        internal static void Clean(Type owner) {
            if (owner == null) {
                throw new InvalidOperationException("A valid Type must be specified.");
            }
            // A null target clears every delegate, collection and matching static field of the
            // type completely, not just entries for one object.
            Components.Clean(null, Members.Find(owner, MemberTypes.Field, true), null);
        }

        /// <summary>
        /// Cleans all references to the Type for the specified target.
        /// </summary>
        /// <param name="owner">Type to clean.</param>
        /// <param name="target">Target to clean</param>
        public static void Clean(Type owner, object target) {
            if (owner == null) {
                throw new InvalidOperationException("A valid Type must be specified.");
            } else if (target == null) {
                throw new InvalidOperationException("A valid target must be specified.");
            }
            // Only references to the given target are removed from the type's static fields.
            Components.Clean(null, Members.Find(owner, MemberTypes.Field, true), target);
        }
        #endregion
    }
}
