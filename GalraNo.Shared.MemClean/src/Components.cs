using System;
using System.Collections;
using System.ComponentModel;
using System.Reflection;

namespace GalraNo.Shared.MemClean {
    /// <summary>
    /// Cleans all component handler references
    /// </summary>
    internal static class Components {
        #region Methods
        /// <summary>
        /// Invokes the specified system method
        /// </summary>
        /// <param name="target">The target object to invoke the method with.</param>
        /// <param name="name">The name of the method to invoke.</param>
        private static object Invoke(object target, string name) {
            // Private and public instance methods are both reachable, so internal members of
            // framework types can be called by name; a missing name throws MissingMethodException.
            return target.GetType().InvokeMember(name, BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.InvokeMethod, null, target, null);
        }

        /// <summary>
        /// Returns the name of the private field as the running framework spells it: Mono's
        /// EventHandlerList and its nodes name them with a leading underscore (_head, _next, _key,
        /// _handler).
        /// </summary>
        private static string FieldName(object target, string name, MemberTypes type) {
            const BindingFlags flags = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance;
            if (type == MemberTypes.Field && target.GetType().GetField(name, flags) == null && target.GetType().GetField("_" + name, flags) != null) {
                return "_" + name;
            }
            return name;
        }

        /// <summary>
        /// Gets the value from the specified FieldInfo object.
        /// </summary>
        /// <param name="target">The target object the field belongs to.</param>
        /// <param name="name">The name of the field to use.</param>
        /// <param name="type">The type of member to use.</param>
        private static object GetValue(object target, string name, MemberTypes type) {
            // Only fields and properties are accepted because the binding flag picked below is
            // either GetProperty or GetField.
            if (type != MemberTypes.Property && type != MemberTypes.Field) {
                throw new InvalidOperationException("GetValue can only retreive values for Properties or Fields.");
            }
            // Reads internal framework state by name, such as the linked list nodes inside an
            // EventHandlerList, which has no public enumerator.
            name = FieldName(target, name, type);
            return target.GetType().InvokeMember(name, BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | (type == MemberTypes.Property ? BindingFlags.GetProperty : BindingFlags.GetField), null, target, null);
        }

        /// <summary>
        /// Sets the value for the specified FieldInfo object.
        /// </summary>
        /// <param name="target">The target object the field belongs to.</param>
        /// <param name="name">The name of the field to use.</param>
        /// <param name="type">The type of member to use.</param>
        /// <param name="value">The value to set.</param>
        private static void SetValue(object target, string name, MemberTypes type, object value) {
            if (type != MemberTypes.Property && type != MemberTypes.Field) {
                throw new InvalidOperationException("SetValue can only retreive values for Properties or Fields.");
            }
            name = FieldName(target, name, type);
            // The single value is wrapped in an argument array as InvokeMember expects for
            // setters.
            target.GetType().InvokeMember(name, BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | (type == MemberTypes.Property ? BindingFlags.SetProperty : BindingFlags.SetField), null, target, new object[] { value });
        }

        /// <summary>
        /// Cleans the specified EventHandlerList handlers.
        /// </summary>
        /// <param name="list">The EventHandlerList to clean.</param>
        /// <param name="parent">The parent component being cleaned..</param>
        /// <param name="target">The target object that should no longer be referenced.</param>
        private static void Clean(EventHandlerList list, Component parent, object target) {
            if (list != null) {
                // Walks the private singly linked list of an EventHandlerList node by node through
                // its head and next fields.
                for (object node = GetValue(list, "head", MemberTypes.Field); node != null; node = GetValue(node, "next", MemberTypes.Field)) {
                    object handler = GetValue(node, "handler", MemberTypes.Field);
                    if (handler != null) {
                        // A null target means every handler is dropped; otherwise only the
                        // delegates whose Target equals the target are removed from the node.
                        if (target == null) {
                            // Remove specific handler item
                            list.RemoveHandler(GetValue(node, "key", MemberTypes.Field), (Delegate)handler);
                        } else {
                            // Clean if node contains target reference
                            SetValue(node, "handler", MemberTypes.Field, Delegates.Clean((Delegate)handler, target));
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Sets any reference to the specific target to null.
        /// </summary>
        /// <param name="parent">The containing object.</param>
        /// <param name="fieldInfo">The FieldInfo object to check.</param>
        /// <param name="target">The target object that should no longer be referenced.</param>
        private static void Clean(object parent, FieldInfo fieldInfo, object target) {
            // A null parent reads a static field, which is how Statics passes static members in.
            object subfield = fieldInfo.GetValue(parent);

            if (subfield is Component) {
                Clean((Component)subfield, target);
                // The component's own events are cleaned before the field is cleared, so handlers
                // it holds on the target are removed even if the field stays set.
                if (subfield.Equals(target)) {
                    fieldInfo.SetValue(parent, null);
                }
            } else if (subfield is Delegate) {
                // Clean delegate handlers
                fieldInfo.SetValue(parent, Delegates.Clean((Delegate)subfield, target));
            } else if (subfield is ICollection) {
                // Clean collections
                Collections.Clean((ICollection)subfield, target);
            } else if (subfield != null && parent == null && fieldInfo.Name.ToLower().Contains("instance")) {
                // For a static field whose name contains "instance", such as a singleton, the
                // fields of the held object are cleaned too, but only one level deep.
                Clean(subfield, Members.Find(subfield.GetType(), MemberTypes.Field, false), target);
            }
        }

        /// <summary>
        /// Sets any reference to the specific target to null.
        /// </summary>
        /// <param name="parent">The containing object.</param>
        /// <param name="propertyInfo">The PropertyInfo object to check.</param>
        /// <param name="target">The target object that should no longer be referenced.</param>
        private static void Clean(object parent, PropertyInfo propertyInfo, object target) {
            try {
                // Any getter that throws, needs an index or has no setter is swallowed by the
                // catch below, so one bad property does not stop the rest.
                object subfield = propertyInfo.GetValue(parent, BindingFlags.Static | BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance, null, null, null);

                if (subfield is Component) {
                    Clean((Component)subfield, target);
                    if (subfield.Equals(target)) {
                        propertyInfo.SetValue(parent, null, null);
                    }
                } else if (subfield is Delegate) {
                    // Clean delegate handlers
                    propertyInfo.SetValue(parent, Delegates.Clean((Delegate)subfield, target), null);
                } else if (subfield is ICollection) {
                    // Clean collections
                    Collections.Clean((ICollection)subfield, target);
                } else if (subfield != null && parent == null && propertyInfo.Name.ToLower().Contains("instance")) {
                    // As with fields, only static singletons are descended into, one level deep.
                    Clean(subfield, Members.Find(subfield.GetType(), false), target);
                }
            } catch (Exception) {
            }
        }

        /// <summary>
        /// Cleans all references to the specified target.
        /// </summary>
        /// <param name="parent">The containing object to clean.</param>
        /// <param name="fields">The FieldInfo objects to check.</param>
        /// <param name="target">The target object that should no longer be referenced.</param>
        public static void Clean(object parent, FieldInfo[] fields, object target) {
            foreach (FieldInfo fieldInfo in fields) {
                Clean(parent, fieldInfo, target);
            }
        }

        /// <summary>
        /// Cleans all references to the specified target.
        /// </summary>
        /// <param name="parent">The component to clean.</param>
        /// <param name="target">The target object that should no longer be referenced.</param>
        public static void Clean(Component parent, object target) {
            if (parent != null) {
                // Component.Events is a protected property, so it is read by reflection.
                object events = GetValue(parent, "Events", MemberTypes.Property);
                if (events != null) {
                    // Has Events References to cleanup
                    if (events is EventHandlerList) {
                        Clean((EventHandlerList)events, parent, target);
                        // Returns once the EventHandlerList is handled, so the dictionary branch
                        // only runs for non-list Events values.
                        return;
                    } else if (events is IDictionary) {
                        // The dictionary is cast to ICollection so that Collections.Clean picks
                        // the IDictionary path.
                        Collections.Clean((ICollection)(IDictionary)events, target);
                    }
                }
            }
        }

        /// <summary>
        /// Cleans all references to the specified target.
        /// </summary>
        /// <param name="parent">The component to clean.</param>
        /// <param name="members">The metainfo about the parent object to cleanup.</param>
        /// <param name="target">The target object that should no longer be referenced.</param>
        public static void Clean(object parent, MemberInfo[] members, object target) {
            foreach (MemberInfo memberInfo in members) {
                switch (memberInfo.MemberType) {
                    case MemberTypes.Field: {
                            Clean(parent, (FieldInfo)memberInfo, target);
                            break;
                        }
                    // Properties are matched but skipped here; only fields are cleaned through
                    // this overload.
                    case MemberTypes.Property: {
                            break;
                        }
                    default: {
                            continue;
                        }
                }
            }
        }
        #endregion
    }
}
