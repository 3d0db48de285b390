using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using System.Linq;
using System.Xml;
using System.Xml.Serialization;
using GalraNo.Interfaces.Common;
using System.Xml.Linq;

namespace GalraNo.Interfaces.UnitTests
{
    /// <summary>
    /// Useful methods for running tests.
    /// </summary>
    public static class Extensions
    {
        /// <summary>
        /// Converts an XmlDocument into an XDocument using XmlNodeReader.
        /// </summary>
        /// <param name="doc">The doc to convert to XDocument.</param>
        /// <returns>The created XDocument.</returns>
        public static XDocument ToXDocument(this XmlDocument doc)
        {
            using (XmlNodeReader xmlReader = new XmlNodeReader(doc))
            {
                // Moves the reader onto the root element so XDocument.Load starts from content,
                // skipping any leading declaration, comments or whitespace.
                xmlReader.MoveToContent();
                return XDocument.Load(xmlReader);
            }
        }

        /// <summary>
        /// Calls ToXDocument on the <paramref name="iRem"/>'s OwnerDocument.
        /// Will return null if <paramref name="iRem"/> is null.
        /// </summary>
        /// <param name="iRem">The extension target.</param>
        /// <returns>The created XDocument object.</returns>
        public static XDocument ToXDocument(this EZiREM iRem)
        {
            if (iRem == null)
            {
                return null;
            }

            // When the node belongs to a document, the whole owner document is converted, not just
            // this node. OuterXml is used only for a node with no owner.
            if (iRem.OwnerDocument != null)
            {
                return iRem.OwnerDocument.ToXDocument();
            }

            if (!String.IsNullOrEmpty(iRem.OuterXml))
            {
                return XDocument.Parse(iRem.OuterXml);
            }

            return null;
        }

        /// <summary>
        /// Returns the Grand-child element with the corrisponding names.
        /// </summary>
        /// <param name="elements">The element to start looking at.</param>
        /// <param name="names">List of names to recursively move through.</param>
        /// <returns>The target element.</returns>
        public static XElement GetElement(this IEnumerable<XElement> elements, params string[] names)
        {
            if (elements == null)
            {
                return null;
            }
            // Returns the first match in document order, or null when no element matches.
            return elements.GetElements(names).FirstOrDefault();
        }

        /// <summary>
        /// Returns all sub-elements of the given target element, with the corresponding element names.
        /// </summary>
        /// <param name="elems">The element of the target search.</param>
        /// <param name="names">The names of elements to go threw.</param>
        /// <returns>The matching XElements, or null if not found.</returns>
        public static IEnumerable<XElement> GetElements(this IEnumerable<XElement> elems, params string[] names)
        {
            if (elems == null)
            {
                return null;
            }
            try
            {
                // An empty names array throws on names[0]. The catch then returns null instead of
                // a sequence.
                IEnumerable<XElement> sub = elems.Elements(XName.Get(names[0]));
                for (int i = 1; i < names.Length; i++)
                {
                    // Each name goes one level deeper across every element found so far. For
                    // example, names "a", "b" yield all b children of all a children.
                    sub = sub.Elements(XName.Get(names[i]));
                }
               
                return sub;
            }
            catch
            {
                return null;
            }
        }

        /// <summary>
        /// Gets the value of the element as the type defined.
        /// </summary>
        /// <typeparam name="T">The type to return.</typeparam>
        /// <param name="elem">The element in question.</param>
        /// <returns>The element's value converted to the specified type.</returns>
        public static T GetValue<T>(this XElement elem)
        {
            // A missing or empty element gives "" for string and default(T) for every other type,
            // such as 0 for int.
            if (elem == null || string.IsNullOrEmpty(elem.Value))
            {
                if (typeof(T) == typeof(string))
                {
                    return (T) Convert.ChangeType(String.Empty, typeof (T), CultureInfo.InvariantCulture);
                }
                else
                    return default(T);
            }

            // We want to remove commas if it's a decimal
            if (typeof(T) == typeof(decimal))
            {
                // The stripped value is written back into elem, so the source document is changed.
                // For example, "1,234.50" becomes "1234.50" and converts to 1234.50.
                elem.Value = elem.Value.Replace(",", String.Empty);
            }

            // We want to remove carriage returns and Line feeds so string compares succeed
            if (typeof(T) == typeof(string))
            {
                // This also rewrites the element's text in place, not only the returned value.
                elem.Value = elem.Value.Replace("\n", String.Empty).Replace("\r", String.Empty);
            }

            // The invariant culture makes "." the decimal separator on any machine locale. Text
            // that cannot be converted throws.
            return (T)Convert.ChangeType(elem.Value, typeof(T), CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// Mimics the List.ForEach method to execute an action on each item in the list.
        /// </summary>
        /// <typeparam name="T">The type of the list.</typeparam>
        /// <param name="items">The items.</param>
        /// <param name="action">The action to execute.</param>
        public static void ForEach<T>(this IEnumerable<T> items, Action<T> action)
        {
            // A null sequence does nothing, so callers need no null check before iterating.
            if (items == null)
            {
                return;
            }

            foreach (T item in items)
            {
                action(item);
            }
        }
    }
}
