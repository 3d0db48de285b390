using System;

namespace GalraNo.Shared.MemClean {
    /// <summary>
    /// Cleans all delegate handler references
    /// </summary>
    internal static class Delegates {
        #region Methods
        /// <summary>
        /// Sets any reference to the specific target to null.
        /// </summary>
        /// <param name="handler">The handler to clean.</param>
        /// <param name="target">The target object that should no longer be referenced.</param>
        public static Delegate Clean(Delegate handler, object target) {
            // A null target clears the whole delegate: removing a delegate's list from itself
            // leaves null.
            if (target == null) {
                handler = Delegate.RemoveAll(handler, handler);
            } else {
                // The invocation list is a snapshot, so removing from handler while looping is
                // allowed; the result is null once every entry is removed.
                foreach (Delegate subhandler in handler.GetInvocationList()) {
                    if (subhandler.Target != null && subhandler.Target.Equals(target)) {
                        handler = Delegate.Remove(handler, subhandler);
                    }
                }
            }
            return handler;
        }
        #endregion
    }
}
