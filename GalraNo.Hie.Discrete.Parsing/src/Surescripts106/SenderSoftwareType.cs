/*
 * Wraps one XML element and gives typed access to its three child elements in the Surescripts
 * messaging namespace: SenderSoftwareDeveloper, SenderSoftwareProduct and
 * SenderSoftwareVersionRelease. Each accessor calls the inherited Node DOM helpers when it is
 * used, so counts and values are read from the document as it stands rather than cached. Each
 * child name gets the same set of members: schema min and max counts, indexed get, cursor walking,
 * add, insert, replace and remove, plus a collection and enumerator pair for iteration. The
 * constructors link each collection back to this instance, and that link must exist before a
 * collection is enumerated.
 */
using System.Xml;
using System.Xml.Schema;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>
	/// Node supplies domNode and the Dom* child helpers used throughout; children are picked out by
	/// the namespace URI and local name pair passed to those helpers.
	/// </summary>
	internal class SenderSoftwareType:
		GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		//constructors
		internal SenderSoftwareType(System.Xml.XmlDocument doc):base(doc)
		{
			// The collection fields are set by field initializers, which run before the base
			// constructor, so they already exist here and only need their parent linked.
			SetCollectionParents();
		}
		internal SenderSoftwareType(System.Xml.XmlNode node):base(node)
		{
			SetCollectionParents();
		}
		internal SenderSoftwareType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node):base(node)
		{
			SetCollectionParents();
		}
		internal SenderSoftwareType(Document doc, string namespaceURI, string prefix, string name):base(doc, namespaceURI, prefix, name)
		{
			// Every constructor, including this one that passes namespace, prefix and name to the
			// base, must end with this call or the collections enumerate against a null parent.
			SetCollectionParents();
		}

		/// <summary>
		/// Visits the three child kinds in a fixed order, developers, then products, then version
		/// releases, and hands each matching element to InternalAdjustPrefix with true; each loop
		/// ends when GetDomNextChild returns null.
		/// </summary>
		override internal void AdjustPrefix()
		{
			for(XmlNode child=GetDomFirstChild(NodeType.Element,"http://www.surescripts.com/messaging","SenderSoftwareDeveloper");
				child!=null;
				child=GetDomNextChild(NodeType.Element,"http://www.surescripts.com/messaging","SenderSoftwareDeveloper", child))
			{
				InternalAdjustPrefix(child,true);
			}
			for(XmlNode child=GetDomFirstChild(NodeType.Element,"http://www.surescripts.com/messaging","SenderSoftwareProduct");
				child!=null;
				child=GetDomNextChild(NodeType.Element,"http://www.surescripts.com/messaging","SenderSoftwareProduct", child))
			{
				InternalAdjustPrefix(child,true);
			}
			for(XmlNode child=GetDomFirstChild(NodeType.Element,"http://www.surescripts.com/messaging","SenderSoftwareVersionRelease");
				child!=null;
				child=GetDomNextChild(NodeType.Element,"http://www.surescripts.com/messaging","SenderSoftwareVersionRelease", child))
			{
				InternalAdjustPrefix(child,true);
			}
		}

		/// <summary>
		/// Holds no items itself, only a parent reference set through the write-only Parent
		/// property; each GetEnumerator call starts a fresh enumerator over that parent's DOM
		/// children.
		/// </summary>
		internal class SenderSoftwareDeveloperCollection:System.Collections.IEnumerable
		{
			/// <summary>
			/// The non-generic interface method forwards to the typed one, so both return the same
			/// kind of enumerator.
			/// </summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal SenderSoftwareDeveloperEnumerator GetEnumerator()
			{
				return new SenderSoftwareDeveloperEnumerator(this.parent);
			}
			private SenderSoftwareType parent;
			internal SenderSoftwareType Parent
			{
				set{parent = value;}
			}
		}
		/// <summary>
		/// Index-based walk: nIndex starts at -1 and MoveNext advances before comparing, so with
		/// one child the first MoveNext gives index 0 and true, and the second gives 1 and false.
		/// </summary>
		internal class SenderSoftwareDeveloperEnumerator:System.Collections.IEnumerator
		{
			internal SenderSoftwareDeveloperEnumerator(SenderSoftwareType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Fetches the value from the DOM again on each read, so it is only meaningful after
			/// MoveNext has returned true.
			/// </summary>
			internal an__35M Current
			{
				get
				{
					return parent.GetSenderSoftwareDeveloperAt(nIndex);
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				// The count is re-read on every call, so children added or removed during
				// enumeration change where iteration stops.
				return(nIndex < parent.SenderSoftwareDeveloperCount);
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
			private int nIndex;
			private readonly SenderSoftwareType parent;
		}
			
		/// <summary>
		/// Minimum and maximum of 1 mean exactly one SenderSoftwareDeveloper is expected; these are
		/// constants, and nothing here checks the DOM against them.
		/// </summary>
		internal static int SenderSoftwareDeveloperMinCount
		{
			get
			{
				return 1;
			}
		}
		internal static int SenderSoftwareDeveloperMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int SenderSoftwareDeveloperCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "SenderSoftwareDeveloper");
			}
		}
		/// <summary>
		/// Shortcut for index 0, the only position the schema counts allow.
		/// </summary>
		internal an__35M
			SenderSoftwareDeveloper
		{
			get
			{
				return GetSenderSoftwareDeveloperAt(0);
			}
		}

		/// <summary>
		/// Method forms of the same constants, returning the same values as the static properties.
		/// </summary>
		internal static int GetSenderSoftwareDeveloperMinCount()
		{
			return 1;
		}
		internal static int GetSenderSoftwareDeveloperMaxCount()
		{
			return 1;
		}
		/// <summary>
		/// Same result as the SenderSoftwareDeveloperCount property; both query the DOM on every
		/// call.
		/// </summary>
		internal int GetSenderSoftwareDeveloperCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "SenderSoftwareDeveloper");
		}
		internal bool HasSenderSoftwareDeveloper()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "SenderSoftwareDeveloper");
		}
		/// <summary>
		/// Returns a new, default-constructed value that is not attached to the document; it only
		/// reaches the DOM when passed to the add, insert or replace method.
		/// </summary>
		internal an__35M NewSenderSoftwareDeveloper()
		{
			return new an__35M();
		}
		internal an__35M GetSenderSoftwareDeveloperAt(int index)
		{
			// Finds the zero-based index-th matching child, reads it through GetDomNodeValue and
			// wraps the result in a new an__35M, so each call builds a new object.
			return new an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SenderSoftwareDeveloper", index)));
		}

		/// <summary>
		/// Cursor walk: start here, read with GetSenderSoftwareDeveloperValueAtCursor, advance with
		/// GetAdvancedSenderSoftwareDeveloperCursor, and stop when the cursor is null, which is the
		/// same end test AdjustPrefix uses.
		/// </summary>
		internal XmlNode GetStartingSenderSoftwareDeveloperCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "SenderSoftwareDeveloper");
		}
		internal XmlNode GetAdvancedSenderSoftwareDeveloperCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "SenderSoftwareDeveloper", curNode);
		}
		internal an__35M GetSenderSoftwareDeveloperValueAtCursor(XmlNode curNode)
		{
			// A null cursor means the walk has passed the last child, or that there was none, and
			// this is reported as an XmlException.
			if (curNode == null)
				throw new XmlException("Out of range");
			// Reads the node's InnerText, which joins all descendant text, instead of going
			// through GetDomNodeValue as the indexed getter does.
			return new an__35M(curNode.InnerText);
		}
		internal an__35M GetSenderSoftwareDeveloper()
		{
			return GetSenderSoftwareDeveloperAt(0);
		}
		internal void RemoveSenderSoftwareDeveloperAt(int index)
		{
			// Uses the same namespace and name filter as the getters, so index positions match
			// those of GetSenderSoftwareDeveloperAt.
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SenderSoftwareDeveloper", index);
		}
		/// <summary>
		/// Removes the first matching child, the single one the schema counts allow.
		/// </summary>
		internal void RemoveSenderSoftwareDeveloper()
		{
			RemoveSenderSoftwareDeveloperAt(0);
		}
		internal XmlNode AddSenderSoftwareDeveloper(an__35M newValue)
		{
			// A value whose IsNull() is true is skipped and null is returned, so callers must
			// check the returned node; otherwise the value's ToString() becomes the new element's
			// text.
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "SenderSoftwareDeveloper", newValue.ToString());
			return null;
		}
		internal void InsertSenderSoftwareDeveloperAt(an__35M newValue, int index)
		{
			// Skips null values like AddSenderSoftwareDeveloper, but silently, so the caller gets
			// no sign that nothing was inserted.
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SenderSoftwareDeveloper", index, newValue.ToString());
		}
		internal void ReplaceSenderSoftwareDeveloperAt(an__35M newValue, int index)
		{
			// Unlike add and insert, there is no IsNull() check here, so the value's ToString() is
			// written to the child at index whatever its state.
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SenderSoftwareDeveloper", index, newValue.ToString());
		}
		/// <summary>
		/// Repeats the developer pattern for SenderSoftwareProduct children, whose values are also
		/// an__35M.
		/// </summary>
		internal class SenderSoftwareProductCollection:System.Collections.IEnumerable
		{
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal SenderSoftwareProductEnumerator GetEnumerator()
			{
				return new SenderSoftwareProductEnumerator(this.parent);
			}
			private SenderSoftwareType parent;
			internal SenderSoftwareType Parent
			{
				set{parent = value;}
			}
		}
		internal class SenderSoftwareProductEnumerator:System.Collections.IEnumerator
		{
			internal SenderSoftwareProductEnumerator(SenderSoftwareType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			internal an__35M Current
			{
				get
				{
					return parent.GetSenderSoftwareProductAt(nIndex);
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				// As with developers, the product count is re-read on each step.
				return(nIndex < parent.SenderSoftwareProductCount);
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
			private int nIndex;
			private readonly SenderSoftwareType parent;
		}
			
		/// <summary>
		/// Exactly one SenderSoftwareProduct is expected.
		/// </summary>
		internal static int SenderSoftwareProductMinCount
		{
			get
			{
				return 1;
			}
		}
		internal static int SenderSoftwareProductMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int SenderSoftwareProductCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "SenderSoftwareProduct");
			}
		}
		internal an__35M
			SenderSoftwareProduct
		{
			get
			{
				return GetSenderSoftwareProductAt(0);
			}
		}

		internal static int GetSenderSoftwareProductMinCount()
		{
			return 1;
		}
		internal static int GetSenderSoftwareProductMaxCount()
		{
			return 1;
		}
		internal int GetSenderSoftwareProductCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "SenderSoftwareProduct");
		}
		internal bool HasSenderSoftwareProduct()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "SenderSoftwareProduct");
		}
		internal an__35M NewSenderSoftwareProduct()
		{
			return new an__35M();
		}
		internal an__35M GetSenderSoftwareProductAt(int index)
		{
			return new an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SenderSoftwareProduct", index)));
		}

		internal XmlNode GetStartingSenderSoftwareProductCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "SenderSoftwareProduct");
		}
		internal XmlNode GetAdvancedSenderSoftwareProductCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "SenderSoftwareProduct", curNode);
		}
		internal an__35M GetSenderSoftwareProductValueAtCursor(XmlNode curNode)
		{
			// A null cursor, reached after GetAdvancedSenderSoftwareProductCursor passes the last
			// child, raises XmlException.
			if (curNode == null)
				throw new XmlException("Out of range");
			return new an__35M(curNode.InnerText);
		}
		internal an__35M GetSenderSoftwareProduct()
		{
			return GetSenderSoftwareProductAt(0);
		}
		internal void RemoveSenderSoftwareProductAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SenderSoftwareProduct", index);
		}
		internal void RemoveSenderSoftwareProduct()
		{
			RemoveSenderSoftwareProductAt(0);
		}
		internal XmlNode AddSenderSoftwareProduct(an__35M newValue)
		{
			// Returns null instead of a node when the value's IsNull() is true.
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "SenderSoftwareProduct", newValue.ToString());
			return null;
		}
		internal void InsertSenderSoftwareProductAt(an__35M newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SenderSoftwareProduct", index, newValue.ToString());
		}
		internal void ReplaceSenderSoftwareProductAt(an__35M newValue, int index)
		{
			// Writes without an IsNull() check.
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SenderSoftwareProduct", index, newValue.ToString());
		}
		/// <summary>
		/// Third repetition of the pattern, for SenderSoftwareVersionRelease, with values typed as
		/// an__50M rather than an__35M.
		/// </summary>
		internal class SenderSoftwareVersionReleaseCollection:System.Collections.IEnumerable
		{
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal SenderSoftwareVersionReleaseEnumerator GetEnumerator()
			{
				return new SenderSoftwareVersionReleaseEnumerator(this.parent);
			}
			private SenderSoftwareType parent;
			internal SenderSoftwareType Parent
			{
				set{parent = value;}
			}
		}
		internal class SenderSoftwareVersionReleaseEnumerator:System.Collections.IEnumerator
		{
			internal SenderSoftwareVersionReleaseEnumerator(SenderSoftwareType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			internal an__50M Current
			{
				get
				{
					return parent.GetSenderSoftwareVersionReleaseAt(nIndex);
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				// Re-reads the version release count on each step.
				return(nIndex < parent.SenderSoftwareVersionReleaseCount);
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
			private int nIndex;
			private readonly SenderSoftwareType parent;
		}
			
		/// <summary>
		/// Exactly one SenderSoftwareVersionRelease is expected.
		/// </summary>
		internal static int SenderSoftwareVersionReleaseMinCount
		{
			get
			{
				return 1;
			}
		}
		internal static int SenderSoftwareVersionReleaseMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int SenderSoftwareVersionReleaseCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "SenderSoftwareVersionRelease");
			}
		}
		internal an__50M
			SenderSoftwareVersionRelease
		{
			get
			{
				return GetSenderSoftwareVersionReleaseAt(0);
			}
		}

		internal static int GetSenderSoftwareVersionReleaseMinCount()
		{
			return 1;
		}
		internal static int GetSenderSoftwareVersionReleaseMaxCount()
		{
			return 1;
		}
		internal int GetSenderSoftwareVersionReleaseCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "SenderSoftwareVersionRelease");
		}
		internal bool HasSenderSoftwareVersionRelease()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "SenderSoftwareVersionRelease");
		}
		internal an__50M NewSenderSoftwareVersionRelease()
		{
			return new an__50M();
		}
		internal an__50M GetSenderSoftwareVersionReleaseAt(int index)
		{
			// Wraps the child's value in an__50M; the other two child kinds use an__35M.
			return new an__50M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SenderSoftwareVersionRelease", index)));
		}

		internal XmlNode GetStartingSenderSoftwareVersionReleaseCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "SenderSoftwareVersionRelease");
		}
		internal XmlNode GetAdvancedSenderSoftwareVersionReleaseCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "SenderSoftwareVersionRelease", curNode);
		}
		internal an__50M GetSenderSoftwareVersionReleaseValueAtCursor(XmlNode curNode)
		{
			// A null cursor past the last version release child raises XmlException.
			if (curNode == null)
				throw new XmlException("Out of range");
			return new an__50M(curNode.InnerText);
		}
		internal an__50M GetSenderSoftwareVersionRelease()
		{
			return GetSenderSoftwareVersionReleaseAt(0);
		}
		internal void RemoveSenderSoftwareVersionReleaseAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SenderSoftwareVersionRelease", index);
		}
		internal void RemoveSenderSoftwareVersionRelease()
		{
			RemoveSenderSoftwareVersionReleaseAt(0);
		}
		internal XmlNode AddSenderSoftwareVersionRelease(an__50M newValue)
		{
			// Null values are skipped and null is returned, as for the other two child kinds.
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "SenderSoftwareVersionRelease", newValue.ToString());
			return null;
		}
		internal void InsertSenderSoftwareVersionReleaseAt(an__50M newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SenderSoftwareVersionRelease", index, newValue.ToString());
		}
		internal void ReplaceSenderSoftwareVersionReleaseAt(an__50M newValue, int index)
		{
			// No IsNull() check before writing.
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SenderSoftwareVersionRelease", index, newValue.ToString());
		}

		
		/// <summary>
		/// Sets xsi:type to the unprefixed value SenderSoftwareType in the XML Schema instance
		/// namespace.
		/// </summary>
		internal void SetXsiType()
		{
			// The cast throws InvalidCastException if domNode is not an XmlElement.
			System.Xml.XmlElement elt = (System.Xml.XmlElement)domNode;
			// The namespaced SetAttribute overload overwrites an existing xsi:type attribute
			// instead of adding a second one.
			elt.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "SenderSoftwareType");
		}
		//initialize collections
		private void SetCollectionParents()
		{
			// Without these links, each collection's enumerator would hold a null parent and throw
			// a NullReferenceException on its first MoveNext.
			MySenderSoftwareDevelopers.Parent = this;
			MySenderSoftwareProducts.Parent = this;
			MySenderSoftwareVersionReleases.Parent = this;
		}

		/// <summary>
		/// These are plain assignable fields, so putting a new collection here leaves it without a
		/// parent unless Parent is set again.
		/// </summary>
		internal SenderSoftwareDeveloperCollection
			MySenderSoftwareDevelopers = new
			SenderSoftwareDeveloperCollection();
		internal SenderSoftwareProductCollection
			MySenderSoftwareProducts = new
			SenderSoftwareProductCollection();
		internal SenderSoftwareVersionReleaseCollection
			MySenderSoftwareVersionReleases = new
			SenderSoftwareVersionReleaseCollection();
	}
}
