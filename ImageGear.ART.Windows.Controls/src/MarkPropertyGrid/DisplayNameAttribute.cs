/*
 * Property-only attribute that holds a non-empty label; it can be applied once per property and is
 * inherited.
 */
using System;

namespace ImageGear.ART.Windows.Controls.MarkPropertyGrid
{
    [AttributeUsage(AttributeTargets.Property, Inherited = true, AllowMultiple = false)]
    internal class DisplayNameAttribute: Attribute
    {
        public string DisplayName { get; private set; }

        public DisplayNameAttribute(string displayName)
        {
            // An empty string is rejected as well as null, and both throw ArgumentNullException.
            if (String.IsNullOrEmpty(displayName))
            {
                throw new ArgumentNullException("displayName");
            }
            DisplayName = displayName;
        }
    }
}
