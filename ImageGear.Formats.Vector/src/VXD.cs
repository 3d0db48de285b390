/*
 * Serves three conditional-processing string lists of an owner element, each read lazily from one
 * attribute, parsed by JTD and cached. An absent attribute yields one shared EmptyStringList
 * instead of a parsed list. The constructor subscribes to the owner's D event, and
 * OnAttributeChanged clears the matching cache so the next property read parses the current
 * attribute text. DG searches the list served by BG.
 */
namespace A
{
    using System.Collections;
    using System.Collections.Generic;
    using System.Xml;

    /// <summary>
    /// Conditional processing attributes of an element.
    /// </summary>
    internal sealed class VXD : IED
    {
        #region Private Fields

        /// <summary>
        /// Shared empty list used when an attribute is absent.
        /// </summary>
        private static readonly EmptyStringList emptyList = new EmptyStringList();

        /// <summary>
        /// Owner element.
        /// </summary>
        private VCD owner;
        /// <summary>
        /// Cached feature list.
        /// </summary>
        private VRD featureList;
        /// <summary>
        /// Cached extension list.
        /// </summary>
        private VRD extensionList;
        /// <summary>
        /// Cached language list.
        /// </summary>
        private VRD languageList;

        #endregion

        #region Constructors and Destructor

        /// <summary>
        /// Constructs the attribute helper for an element.
        /// </summary>
        /// <param name="ownerElement">The owner element.</param>
        public VXD(VCD ownerElement)
        {
            this.owner = ownerElement;
            // Without this subscription a cached list would keep the text it was parsed from after
            // its attribute changes.
            this.owner.D += new IVD(this.OnAttributeChanged);
        }

        #endregion

        #region Public Properties

        public VRD AG
        {
            get
            {
                // Null means not read yet or cleared by OnAttributeChanged; HasAttribute is
                // checked first so a missing attribute is told apart from a present one with empty
                // text.
                if (this.featureList == null)
                {
                    if (this.owner.HasAttribute(JZD.B(35508)))
                    {
                        this.featureList = new JTD(this.owner.GetAttribute(JZD.B(35508)));
                    }
                    else
                    {
                        // The shared instance holds no state: its members change nothing and its
                        // count stays zero, so every owner can use the same object.
                        this.featureList = emptyList;
                    }
                }
                return this.featureList;
            }
        }

        public VRD BG
        {
            get
            {
                // Same lazy pattern as AG, for the attribute behind the extension list.
                if (this.extensionList == null)
                {
                    if (this.owner.HasAttribute(JZD.B(35541)))
                    {
                        this.extensionList = new JTD(this.owner.GetAttribute(JZD.B(35541)));
                    }
                    else
                    {
                        this.extensionList = emptyList;
                    }
                }
                return this.extensionList;
            }
        }

        public VRD CG
        {
            get
            {
                // Same lazy pattern as AG, for the attribute behind the language list.
                if (this.languageList == null)
                {
                    if (this.owner.HasAttribute(JZD.B(35578)))
                    {
                        this.languageList = new JTD(this.owner.GetAttribute(JZD.B(35578)));
                    }
                    else
                    {
                        this.languageList = emptyList;
                    }
                }
                return this.languageList;
            }
        }

        #endregion

        #region Public Methods

        /// <summary>
        /// Checks whether the extension is listed.
        /// </summary>
        /// <param name="extension">The extension.</param>
        /// <returns>True when the extension is listed.</returns>
        public bool DG(string extension)
        {
            bool found = false;
            uint index = 0u;
            // The bound is read from BG on each pass; with the empty list H is 0, the loop never
            // runs and the result is false.
            while (index < this.BG.H)
            {
                // The comparison is ordinal and case-sensitive. For a two-item list whose second
                // item equals extension, index 0 misses, index 1 matches and the loop exits with
                // true.
                if (this.BG.K(index) == extension)
                {
                    found = true;
                    break;
                }
                index++;
            }
            return found;
        }

        #endregion

        #region Private Methods

        /// <summary>
        /// Resets the cached list of a changed attribute.
        /// </summary>
        /// <param name="sender">The changed attribute.</param>
        /// <param name="e">The event data.</param>
        private void OnAttributeChanged(object sender, XmlNodeChangedEventArgs e)
        {
            XmlAttribute attribute = sender as XmlAttribute;
            // Only attributes without a namespace clear a cache; a namespaced attribute with the
            // same local name leaves all three lists as they are.
            if (attribute.NamespaceURI.Length == 0)
            {
                string localName = attribute.LocalName;
                if (localName != null)
                {
                    // Just the list tied to the changed attribute is cleared; the other two keep
                    // their cached values.
                    if (localName == JZD.B(35508))
                    {
                        this.featureList = null;
                    }
                    else if (localName == JZD.B(35541))
                    {
                        this.extensionList = null;
                    }
                    else if (localName == JZD.B(35578))
                    {
                        this.languageList = null;
                    }
                }
            }
        }

        #endregion

        #region Nested Types

        /// <summary>
        /// Empty string list.
        /// </summary>
        private sealed class EmptyStringList : VRD, IEnumerable<string>, IEnumerable
        {
            public uint H
            {
                get
                {
                    // A zero count keeps DG and any other index loop from ever calling K.
                    return 0u;
                }
            }

            public void I()
            {
            }

            public string J(string newItem)
            {
                return null;
            }

            public string K(uint index)
            {
                return null;
            }

            public string L(string newItem, uint index)
            {
                return null;
            }

            public string M(string newItem, uint index)
            {
                return null;
            }

            public string N(uint index)
            {
                return null;
            }

            public string O(string newItem)
            {
                return null;
            }

            public void P(string value)
            {
            }

            public IEnumerator<string> GetEnumerator()
            {
                // A new empty list on each call gives an enumerator that yields nothing.
                return new List<string>().GetEnumerator();
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return new List<string>().GetEnumerator();
            }
        }

        #endregion
    }
}
