/*
 * Wraps an XML element whose name parts are child elements in the Surescripts messaging namespace:
 * LastName, FirstName, MiddleName, Suffix and Prefix. The class stores no name values itself;
 * every count, getter and enumerator queries the current DOM children through inherited Node
 * helpers, so results reflect any edits made since. Each part has the same set of members:
 * cardinality limits, count, indexed get, cursor walk, add, insert, replace and remove. Five
 * nested collection and enumerator pairs let callers iterate each part, and every constructor
 * links them to this instance through SetCollectionParents before they can be used.
 */
using System;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing;
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 {
    internal class MandatoryPatientNameType : Node {
        /// <summary>
        /// Enumerable view over the LastName children; it holds only a reference to the owning
        /// element and reads nothing until enumerated.
        /// </summary>
        internal class LastNameCollection: System.Collections.IEnumerable {
            /// <summary>
            /// The explicit non-generic implementation returns the same typed enumerator as the
            /// internal GetEnumerator, upcast to IEnumerator.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return (System.Collections.IEnumerator) GetEnumerator();
            }
            internal LastNameEnumerator GetEnumerator() {
                return new LastNameEnumerator(parent);
            }
            /// <summary>
            /// Stays null until SetCollectionParents runs; an enumerator built while it is null
            /// throws NullReferenceException on its first MoveNext, when it reads
            /// parent.LastNameCount.
            /// </summary>
            private MandatoryPatientNameType parent;
            /// <summary>
            /// Set-only, so the owning element is fixed from outside by the constructors and cannot
            /// be read back through this collection.
            /// </summary>
            internal MandatoryPatientNameType Parent {
                set {
                    parent = value;
                }
            }
        }  //LastNameCollection
        /// <summary>
        /// Walks LastName children by position, asking the parent for the count and the value at
        /// each step instead of taking a snapshot.
        /// </summary>
        internal class LastNameEnumerator : System.Collections.IEnumerator {
            internal LastNameEnumerator(MandatoryPatientNameType par) {
                parent = par;
                // Starting at -1 means the first MoveNext moves to index 0, the first child.
                nIndex = -1;
            }
            internal an__35M Current {
                get {
                    // Builds a new wrapper from the DOM on every read, so two reads of Current at
                    // the same position give separate objects with the same text.
                    return parent.GetLastNameAt(nIndex);
                }
            }
            public void Reset() {
                nIndex = -1;
            }
            public bool MoveNext() {
                // The count is re-read on each step. With one LastName child, the first call moves
                // to 0 and 0 < 1 is true; the second moves to 1 and 1 < 1 is false, ending the
                // loop. Removing children during a loop shortens it.
                ++nIndex;
                return (nIndex<parent.LastNameCount);
            }
            /// <summary>
            /// The non-generic Current returns the typed value boxed as object for callers that use
            /// IEnumerator directly.
            /// </summary>
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
            private readonly MandatoryPatientNameType  parent;
            private int                     nIndex;
        }  //LastNameEnumerator
        /// <summary>
        /// Same pattern as LastNameCollection, over the FirstName children.
        /// </summary>
        internal class FirstNameCollection: System.Collections.IEnumerable {
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return (System.Collections.IEnumerator) GetEnumerator();
            }
            internal FirstNameEnumerator GetEnumerator() {
                return new FirstNameEnumerator(parent);
            }
            private MandatoryPatientNameType parent;
            internal MandatoryPatientNameType Parent {
                set {
                    parent = value;
                }
            }
        }  //FirstNameCollection
        /// <summary>
        /// Same index walk as LastNameEnumerator, reading FirstNameCount and GetFirstNameAt.
        /// </summary>
        internal class FirstNameEnumerator : System.Collections.IEnumerator {
            internal FirstNameEnumerator(MandatoryPatientNameType par) {
                parent = par;
                nIndex = -1;
            }
            internal an__35M Current {
                get {
                    return parent.GetFirstNameAt(nIndex);
                }
            }
            public void Reset() {
                nIndex = -1;
            }
            public bool MoveNext() {
                ++nIndex;
                return (nIndex<parent.FirstNameCount);
            }
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
            private readonly MandatoryPatientNameType  parent;
            private int                     nIndex;
        }  //FirstNameEnumerator
        internal class MiddleNameCollection: System.Collections.IEnumerable {
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return (System.Collections.IEnumerator) GetEnumerator();
            }
            internal MiddleNameEnumerator GetEnumerator() {
                return new MiddleNameEnumerator(parent);
            }
            private MandatoryPatientNameType parent;
            internal MandatoryPatientNameType Parent {
                set {
                    parent = value;
                }
            }
        }  //MiddleNameCollection
        /// <summary>
        /// Same index walk, but values come back as an__35 rather than an__35M, matching the
        /// MiddleName accessors.
        /// </summary>
        internal class MiddleNameEnumerator : System.Collections.IEnumerator {
            internal MiddleNameEnumerator(MandatoryPatientNameType par) {
                parent = par;
                nIndex = -1;
            }
            internal an__35 Current {
                get {
                    return parent.GetMiddleNameAt(nIndex);
                }
            }
            public void Reset() {
                nIndex = -1;
            }
            public bool MoveNext() {
                ++nIndex;
                return (nIndex<parent.MiddleNameCount);
            }
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
            private readonly MandatoryPatientNameType  parent;
            private int                     nIndex;
        }  //MiddleNameEnumerator
        internal class SuffixCollection: System.Collections.IEnumerable {
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return (System.Collections.IEnumerator) GetEnumerator();
            }
            internal SuffixEnumerator GetEnumerator() {
                return new SuffixEnumerator(parent);
            }
            private MandatoryPatientNameType parent;
            internal MandatoryPatientNameType Parent {
                set {
                    parent = value;
                }
            }
        }  //SuffixCollection
        /// <summary>
        /// Same index walk over Suffix children, yielding an__10 values.
        /// </summary>
        internal class SuffixEnumerator : System.Collections.IEnumerator {
            internal SuffixEnumerator(MandatoryPatientNameType par) {
                parent = par;
                nIndex = -1;
            }
            internal an__10 Current {
                get {
                    return parent.GetSuffixAt(nIndex);
                }
            }
            public void Reset() {
                nIndex = -1;
            }
            public bool MoveNext() {
                ++nIndex;
                return (nIndex<parent.SuffixCount);
            }
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
            private readonly MandatoryPatientNameType  parent;
            private int                     nIndex;
        }  //SuffixEnumerator
        internal class PrefixCollection: System.Collections.IEnumerable {
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return (System.Collections.IEnumerator) GetEnumerator();
            }
            internal PrefixEnumerator GetEnumerator() {
                return new PrefixEnumerator(parent);
            }
            private MandatoryPatientNameType parent;
            internal MandatoryPatientNameType Parent {
                set {
                    parent = value;
                }
            }
        }  //PrefixCollection
        /// <summary>
        /// Same index walk over Prefix children, yielding an__10 values.
        /// </summary>
        internal class PrefixEnumerator : System.Collections.IEnumerator {
            internal PrefixEnumerator(MandatoryPatientNameType par) {
                parent = par;
                nIndex = -1;
            }
            internal an__10 Current {
                get {
                    return parent.GetPrefixAt(nIndex);
                }
            }
            public void Reset() {
                nIndex = -1;
            }
            public bool MoveNext() {
                ++nIndex;
                return (nIndex<parent.PrefixCount);
            }
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
            private readonly MandatoryPatientNameType  parent;
            private int                     nIndex;
        }  //PrefixEnumerator

		/// <summary>
		/// Every constructor ends by calling SetCollectionParents. The field initializers for the
		/// five collections run before any constructor body, so the collections already exist when
		/// they are linked.
		/// </summary>
		internal MandatoryPatientNameType(XmlDocument doc): base(doc) {
            SetCollectionParents();
        }
		internal MandatoryPatientNameType(XmlNode node): base(node) {
            SetCollectionParents();
        }
		internal MandatoryPatientNameType(Node node): base(node) {
            SetCollectionParents();
        }

		/// <summary>
		/// Passes the owning document, namespace, prefix and element name on to the Node base
		/// constructor, then links the collections like the other constructors.
		/// </summary>
		internal MandatoryPatientNameType(Document doc, String namespaceURI, String prefix, String name): base(doc, namespaceURI, prefix, name) {
            SetCollectionParents();
        }
		/// <summary>
		/// Visits each child element of the five name parts in turn, in the order LastName,
		/// FirstName, MiddleName, Suffix, Prefix, and passes each one with true to the inherited
		/// InternalAdjustPrefix. Each loop stops when GetDomNextChild returns null.
		/// </summary>
		internal override void AdjustPrefix() {
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastName"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastName", curNode))
				InternalAdjustPrefix(curNode, true);
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "FirstName"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "FirstName", curNode))
				InternalAdjustPrefix(curNode, true);
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName", curNode))
				InternalAdjustPrefix(curNode, true);
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Suffix"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Suffix", curNode))
				InternalAdjustPrefix(curNode, true);
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Prefix"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Prefix", curNode))
				InternalAdjustPrefix(curNode, true);
		}

		/// <summary>
		/// Writes an attribute with local name type in the XML Schema instance namespace, with
		/// value MandatoryPatientNameType, onto the wrapped element.
		/// </summary>
		internal void SetXsiType() {
			// The cast throws InvalidCastException if the wrapped node is not an element, such as
			// a document node.
			XmlElement domElement = (XmlElement) domNode;
			domElement.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "MandatoryPatientNameType");
		}
		/// <summary>
		/// Gives each collection a reference back to this instance so its enumerators can read
		/// counts and values; it must run before any collection is enumerated.
		/// </summary>
		private void SetCollectionParents() {
			MyLastNames.Parent = this;
			MyFirstNames.Parent = this;
			MyMiddleNames.Parent = this;
			MySuffixs.Parent = this;
			MyPrefixs.Parent = this;
		}
		/// <summary>
		/// One collection per name part, created when the instance is made and shared by every
		/// enumeration of that part.
		/// </summary>
		internal LastNameCollection MyLastNames = new LastNameCollection();
		internal FirstNameCollection MyFirstNames = new FirstNameCollection();
		internal MiddleNameCollection MyMiddleNames = new MiddleNameCollection();
		internal SuffixCollection MySuffixs = new SuffixCollection();
		internal PrefixCollection MyPrefixs = new PrefixCollection();

		/// <summary>
		/// LastName has a minimum and maximum of 1, so exactly one is expected. The static
		/// properties and the static Get methods below return the same numbers, and nothing in this
		/// class enforces them.
		/// </summary>
		internal static int LastNameMinCount {
			get {
				return 1;
			}
		}
		internal static int LastNameMaxCount {
			get {
				return 1;
			}
		}
		/// <summary>
		/// Counts only element children whose namespace and local name match; LastName children in
		/// another namespace are not counted.
		/// </summary>
		internal int LastNameCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "LastName");
			}
		}
		/// <summary>
		/// Shorthand for the value at index 0, the same as GetLastName.
		/// </summary>
		internal an__35M LastName {
			get {
				return GetLastNameAt(0);

			}
		}
		internal static int GetLastNameMinCount() {
			return 1;
		}

		internal static int GetLastNameMaxCount() {
			return 1;
		}

		/// <summary>
		/// Method form of LastNameCount, using the same DOM query.
		/// </summary>
		internal int GetLastNameCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "LastName");
		}

		/// <summary>
		/// Checks for at least one matching child without building a value.
		/// </summary>
		internal bool HasLastName() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastName");
		}

		/// <summary>
		/// Returns an unattached empty value; it appears in the XML only after it is passed to
		/// AddLastName or InsertLastNameAt.
		/// </summary>
		internal an__35M NewLastName() {
			return new an__35M();
		}

		/// <summary>
		/// Finds the index-th matching child, reads its value through GetDomNodeValue and wraps it
		/// in a new an__35M. With two LastName children, index 1 reads the second one.
		/// </summary>
		internal an__35M GetLastNameAt(int index) {
			return new an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "LastName", index)));
		}

		/// <summary>
		/// Returns the first LastName child as a cursor. Together with GetAdvancedLastNameCursor
		/// this allows a walk that does not look up each position from the start.
		/// </summary>
		internal XmlNode GetStartingLastNameCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastName");
		}

		/// <summary>
		/// Moves from the given node to the next sibling that matches, following the same
		/// null-ended loop as AdjustPrefix.
		/// </summary>
		internal XmlNode GetAdvancedLastNameCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastName", curNode);
		}

		/// <summary>
		/// A null cursor, meaning the walk has gone past the last child, raises XmlException rather
		/// than returning an empty value.
		/// </summary>
		internal an__35M GetLastNameValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			// Reads InnerText straight from the node, whereas GetLastNameAt goes through
			// GetDomNodeValue.
			return new an__35M(curNode.InnerText);
		}

		internal an__35M GetLastName() {
			return GetLastNameAt(0);
		}

		/// <summary>
		/// Removes by position among matching children only, leaving the other name parts in place.
		/// </summary>
		internal void RemoveLastNameAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "LastName", index);
		}

		internal void RemoveLastName() {
			RemoveLastNameAt(0);
		}

		/// <summary>
		/// A value whose IsNull() is true is skipped and null is returned. Otherwise its ToString()
		/// text becomes a new appended child, and that node is returned. Nothing here checks
		/// LastNameMaxCount, so a second LastName can be appended.
		/// </summary>
		internal XmlNode AddLastName(an__35M newValue) {
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastName", newValue.ToString());
			return null;
		}

		/// <summary>
		/// Uses the same IsNull guard as AddLastName, but returns nothing, so a skipped insert
		/// cannot be told apart from a successful one.
		/// </summary>
		internal void InsertLastNameAt(an__35M newValue, int index) {
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "LastName", index, newValue.ToString());
		}

		/// <summary>
		/// Unlike Add and Insert, this has no IsNull check and writes whatever newValue.ToString()
		/// yields into the child at index.
		/// </summary>
		internal void ReplaceLastNameAt(an__35M newValue, int index) {
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "LastName", index, newValue.ToString());
		}

		/// <summary>
		/// FirstName, like LastName, is expected exactly once (minimum 1, maximum 1).
		/// </summary>
		internal static int FirstNameMinCount {
			get {
				return 1;
			}
		}
		internal static int FirstNameMaxCount {
			get {
				return 1;
			}
		}
		/// <summary>
		/// Counted live from the DOM on each access; FirstNameEnumerator relies on this during
		/// iteration.
		/// </summary>
		internal int FirstNameCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "FirstName");
			}
		}
		internal an__35M FirstName {
			get {
				return GetFirstNameAt(0);

			}
		}
		internal static int GetFirstNameMinCount() {
			return 1;
		}

		internal static int GetFirstNameMaxCount() {
			return 1;
		}

		internal int GetFirstNameCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "FirstName");
		}

		internal bool HasFirstName() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "FirstName");
		}

		/// <summary>
		/// Returns an unattached empty value, like NewLastName.
		/// </summary>
		internal an__35M NewFirstName() {
			return new an__35M();
		}

		/// <summary>
		/// Same lookup as GetLastNameAt over FirstName children: it finds the index-th match, reads
		/// its value and wraps it.
		/// </summary>
		internal an__35M GetFirstNameAt(int index) {
			return new an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FirstName", index)));
		}

		internal XmlNode GetStartingFirstNameCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "FirstName");
		}

		internal XmlNode GetAdvancedFirstNameCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "FirstName", curNode);
		}

		/// <summary>
		/// Throws XmlException for a null cursor and otherwise wraps the node's InnerText.
		/// </summary>
		internal an__35M GetFirstNameValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new an__35M(curNode.InnerText);
		}

		internal an__35M GetFirstName() {
			return GetFirstNameAt(0);
		}

		internal void RemoveFirstNameAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FirstName", index);
		}

		internal void RemoveFirstName() {
			RemoveFirstNameAt(0);
		}

		/// <summary>
		/// Appends only when IsNull() is false and returns the new node, or null when the value is
		/// skipped.
		/// </summary>
		internal XmlNode AddFirstName(an__35M newValue) {
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "FirstName", newValue.ToString());
			return null;
		}

		internal void InsertFirstNameAt(an__35M newValue, int index) {
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FirstName", index, newValue.ToString());
		}

		/// <summary>
		/// Overwrites the child at index without the IsNull guard used by Add and Insert.
		/// </summary>
		internal void ReplaceFirstNameAt(an__35M newValue, int index) {
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FirstName", index, newValue.ToString());
		}

		/// <summary>
		/// MiddleName is optional: minimum 0, maximum 1.
		/// </summary>
		internal static int MiddleNameMinCount {
			get {
				return 0;
			}
		}
		internal static int MiddleNameMaxCount {
			get {
				return 1;
			}
		}
		internal int MiddleNameCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName");
			}
		}
		/// <summary>
		/// Reads index 0, so it depends on a MiddleName child being present; check HasMiddleName or
		/// MiddleNameCount first when the element may be absent.
		/// </summary>
		internal an__35 MiddleName {
			get {
				return GetMiddleNameAt(0);

			}
		}
		internal static int GetMiddleNameMinCount() {
			return 0;
		}

		internal static int GetMiddleNameMaxCount() {
			return 1;
		}

		internal int GetMiddleNameCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName");
		}

		internal bool HasMiddleName() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName");
		}

		/// <summary>
		/// Middle names use the an__35 wrapper, not an__35M as the last and first names do.
		/// </summary>
		internal an__35 NewMiddleName() {
			return new an__35();
		}

		/// <summary>
		/// Same positional lookup as the other GetAt methods, over MiddleName children.
		/// </summary>
		internal an__35 GetMiddleNameAt(int index) {
			return new an__35(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName", index)));
		}

		internal XmlNode GetStartingMiddleNameCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName");
		}

		internal XmlNode GetAdvancedMiddleNameCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName", curNode);
		}

		/// <summary>
		/// Throws XmlException for a null cursor, so a cursor walk has to stop on null before
		/// calling this.
		/// </summary>
		internal an__35 GetMiddleNameValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new an__35(curNode.InnerText);
		}

		internal an__35 GetMiddleName() {
			return GetMiddleNameAt(0);
		}

		internal void RemoveMiddleNameAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName", index);
		}

		internal void RemoveMiddleName() {
			RemoveMiddleNameAt(0);
		}

		/// <summary>
		/// Skips values whose IsNull() is true and returns null; otherwise appends and returns the
		/// new MiddleName node.
		/// </summary>
		internal XmlNode AddMiddleName(an__35 newValue) {
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName", newValue.ToString());
			return null;
		}

		/// <summary>
		/// Uses the same IsNull guard as AddMiddleName, with no return value.
		/// </summary>
		internal void InsertMiddleNameAt(an__35 newValue, int index) {
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName", index, newValue.ToString());
		}

		/// <summary>
		/// Writes newValue.ToString() at index with no IsNull check.
		/// </summary>
		internal void ReplaceMiddleNameAt(an__35 newValue, int index) {
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName", index, newValue.ToString());
		}

		/// <summary>
		/// Suffix is optional: minimum 0, maximum 1.
		/// </summary>
		internal static int SuffixMinCount {
			get {
				return 0;
			}
		}
		internal static int SuffixMaxCount {
			get {
				return 1;
			}
		}
		internal int SuffixCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Suffix");
			}
		}
		/// <summary>
		/// Reads index 0, so HasSuffix or SuffixCount should be checked first when no Suffix child
		/// may exist.
		/// </summary>
		internal an__10 Suffix {
			get {
				return GetSuffixAt(0);

			}
		}
		internal static int GetSuffixMinCount() {
			return 0;
		}

		internal static int GetSuffixMaxCount() {
			return 1;
		}

		internal int GetSuffixCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Suffix");
		}

		internal bool HasSuffix() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Suffix");
		}

		/// <summary>
		/// Suffix and Prefix both use the an__10 wrapper.
		/// </summary>
		internal an__10 NewSuffix() {
			return new an__10();
		}

		/// <summary>
		/// Same positional lookup as the other GetAt methods, over Suffix children.
		/// </summary>
		internal an__10 GetSuffixAt(int index) {
			return new an__10(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Suffix", index)));
		}

		internal XmlNode GetStartingSuffixCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Suffix");
		}

		internal XmlNode GetAdvancedSuffixCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Suffix", curNode);
		}

		/// <summary>
		/// A null cursor raises XmlException; otherwise the node's InnerText is wrapped.
		/// </summary>
		internal an__10 GetSuffixValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new an__10(curNode.InnerText);
		}

		internal an__10 GetSuffix() {
			return GetSuffixAt(0);
		}

		internal void RemoveSuffixAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Suffix", index);
		}

		internal void RemoveSuffix() {
			RemoveSuffixAt(0);
		}

		/// <summary>
		/// Appends only when IsNull() is false and returns null for a skipped value, without
		/// checking SuffixMaxCount.
		/// </summary>
		internal XmlNode AddSuffix(an__10 newValue) {
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Suffix", newValue.ToString());
			return null;
		}

		internal void InsertSuffixAt(an__10 newValue, int index) {
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Suffix", index, newValue.ToString());
		}

		/// <summary>
		/// Writes the value at index with no IsNull check.
		/// </summary>
		internal void ReplaceSuffixAt(an__10 newValue, int index) {
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Suffix", index, newValue.ToString());
		}

		/// <summary>
		/// Prefix is optional: minimum 0, maximum 1.
		/// </summary>
		internal static int PrefixMinCount {
			get {
				return 0;
			}
		}
		internal static int PrefixMaxCount {
			get {
				return 1;
			}
		}
		/// <summary>
		/// Counted live from the DOM on each access; PrefixEnumerator relies on this during
		/// iteration.
		/// </summary>
		internal int PrefixCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Prefix");
			}
		}
		/// <summary>
		/// Reads index 0, so it needs a Prefix child to be present.
		/// </summary>
		internal an__10 Prefix {
			get {
				return GetPrefixAt(0);

			}
		}
		internal static int GetPrefixMinCount() {
			return 0;
		}

		internal static int GetPrefixMaxCount() {
			return 1;
		}

		internal int GetPrefixCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Prefix");
		}

		internal bool HasPrefix() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prefix");
		}

		internal an__10 NewPrefix() {
			return new an__10();
		}

		/// <summary>
		/// Same positional lookup as the other GetAt methods, over Prefix children.
		/// </summary>
		internal an__10 GetPrefixAt(int index) {
			return new an__10(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Prefix", index)));
		}

		internal XmlNode GetStartingPrefixCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prefix");
		}

		internal XmlNode GetAdvancedPrefixCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prefix", curNode);
		}

		/// <summary>
		/// Throws XmlException for a null cursor and otherwise wraps the node's InnerText.
		/// </summary>
		internal an__10 GetPrefixValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new an__10(curNode.InnerText);
		}

		internal an__10 GetPrefix() {
			return GetPrefixAt(0);
		}

		internal void RemovePrefixAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Prefix", index);
		}

		internal void RemovePrefix() {
			RemovePrefixAt(0);
		}

		/// <summary>
		/// Appends only when IsNull() is false, returns the new node, and returns null when the
		/// value is skipped.
		/// </summary>
		internal XmlNode AddPrefix(an__10 newValue) {
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prefix", newValue.ToString());
			return null;
		}

		/// <summary>
		/// Uses the same IsNull guard as AddPrefix, but returns nothing.
		/// </summary>
		internal void InsertPrefixAt(an__10 newValue, int index) {
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Prefix", index, newValue.ToString());
		}

		/// <summary>
		/// Overwrites the Prefix child at index with newValue.ToString(), without the IsNull guard.
		/// </summary>
		internal void ReplacePrefixAt(an__10 newValue, int index) {
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Prefix", index, newValue.ToString());
		}
	}  //MandatoryPatientNameType
} //Namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
