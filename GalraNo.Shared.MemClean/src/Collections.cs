using System;
using System.Collections;

namespace GalraNo.Shared.MemClean {
    /// <summary>
    /// Cleans all Collection references
    /// </summary>
    internal static class Collections {
        #region Methods
        /// <summary>
        /// Cleans the specified IDictionary collection.
        /// </summary>
        /// <param name="list">The IDictionary collection to clean.</param>
        /// <param name="target">The target object that should no longer be referenced.</param>
        private static void Clean(IDictionary list, object target) {
            if (list != null && list.Count > 0) {
                if (target == null) {
                    list.Clear();
                } else {
                    // Keys are copied first because changing a dictionary while enumerating its
                    // Keys throws.
                    object[] keys = new object[list.Count];
                    list.Keys.CopyTo(keys, 0);
                    foreach (object key in keys) {
                        object item = list[key];
                        if (item is Delegate) {
                            // Set cleaned value for key
                            list[key] = Delegates.Clean((Delegate)item, target);
                            // A delegate that was fully cleaned returns null, so its key is
                            // dropped rather than kept with a null value.
                            if (list[key] == null) {
                                // Remove empty delegate realization key
                                list.Remove(key);
                            }
                        } else if (item != null && item.Equals(target)) {
                            // Remove matching key
                            list.Remove(key);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Cleans the specified IList collection.
        /// </summary>
        /// <param name="list">The IList collection to clean.</param>
        /// <param name="target">The target object that should no longer be referenced.</param>
        private static void Clean(IList list, object target) {
            if (list != null && list.Count > 0) {
                if (target == null) {
                    list.Clear();
                } else {
                    // Items are copied first so removals do not shift or break the loop.
                    object[] keys = new object[list.Count];
                    list.CopyTo(keys, 0);
                    foreach (object item in keys) {
                        if (item is Delegate) {
                            // Set cleaned value for key
                            int index = list.IndexOf(item);
                            list[index] = Delegates.Clean((Delegate)item, target);
                            if (list[index] == null) {
                                // Remove empty delegate realization key
                                list.RemoveAt(index);
                            }
                        } else if (item != null && item.Equals(target)) {
                            // Remove matching key
                            list.Remove(item);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Cleans the specified Array collection.
        /// </summary>
        /// <param name="array">The Array collection to clean.</param>
        /// <param name="target">The target object that should no longer be referenced.</param>
        private static void Clean(Array array, object target) {
            if (array != null) {
                if (target == null) {
                    // A null target clears every element, for any rank.
                    Array.Clear(array, 0, array.Length);
                } else {
                    // Walks all elements of an array of any rank like an odometer. For a 2x3 array
                    // it visits [0,0],[0,1],[0,2], then moves to [1,0] and so on. The last
                    // dimension moves fastest.
                    int[] indexers = new int[array.Rank];
                    bool processed = false;
                    int last = array.Rank - 1;
                    while (!processed) {
                        if (last < 0) {
                            processed = true;
                        } else {
                            // When a dimension reaches its length, control steps to the next outer
                            // dimension.
                            if (indexers[last] == array.GetLength(last)) {
                                last--;
                            } else if (last < (array.Rank - 1)) {
                                // An outer dimension steps forward, and all inner dimensions reset
                                // to 0 before the walk returns to the innermost one.
                                indexers[last]++;
                                if (indexers[last] != array.GetLength(last)) {
                                    for (int y = last + 1; y < indexers.Length; y++) {
                                        indexers[y] = 0;
                                    }
                                    last = array.Rank - 1;
                                }
                            } else {
                                object item = array.GetValue(indexers);
                                if (item is Delegate) {
                                    array.SetValue(Delegates.Clean((Delegate)item, target), indexers);
                                } else if (item != null && item.Equals(target)) {
                                    // Array elements cannot be removed, so matches are set to null
                                    // in place.
                                    array.SetValue(null, indexers);
                                }
                                indexers[last]++;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Cleans the specified collection.
        /// </summary>
        /// <param name="list">The collection to clean.</param>
        /// <param name="target">The target object that should no longer be referenced.</param>
        public static void Clean(ICollection list, object target) {
            if (list != null && list.Count > 0) {
                if (list is IList) {
                    // Read-only lists are left alone because writing to them would throw.
                    // Fixed-size arrays still report IsReadOnly false.
                    if (!((IList)list).IsReadOnly) {
                        if (list is Array) {
                            Clean((Array)list, target);
                        } else {
                            Clean((IList)list, target);
                        }
                    }
                } else if (list is IDictionary) {
                    Clean((IDictionary)list, target);
                }
            }
        }
        #endregion
    }
}
