/*
 * Presents one XML element as a typed set of accessors for seven attributes with no namespace (ID,
 * language, styleCode, align, char, charoff, valign) and for child tr elements in the
 * urn:hl7-org:v3 namespace. Each kind gets the same group of members: occurrence limits, count,
 * presence test, indexed read, cursor walk, remove, add, insert and replace. Every one of them
 * delegates to the base Node's DOM helpers, so the wrapped DOM node is the only state and nothing
 * is cached between calls. Nested collection and enumerator pairs give index-based foreach over
 * each kind, which works only after every constructor has wired their parent through
 * SetCollectionParents. AdjustPrefix walks all the attributes and tr children and recurses into
 * each row.
 */
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using System;
using System.Collections;
using System.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{

	/// <summary>
	/// Typed view over a DOM node held by the base class; reads and writes go straight to that
	/// node, so two wrappers built over the same node see each other's changes through the DOM.
	/// </summary>
	class StrucDoc_Tfoot : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		/// <summary>
		/// Lets callers foreach over ID attribute values; it holds only a back-reference to the
		/// owning node and builds a fresh IDEnumerator on each GetEnumerator call, so separate
		/// loops never share a position.
		/// </summary>
		internal class IDCollection : IEnumerable
		{
			/// <summary>
			/// Assigned by SetCollectionParents from each StrucDoc_Tfoot constructor; until then it
			/// is null, and an enumerator built from a null parent throws NullReferenceException on
			/// its first MoveNext.
			/// </summary>
			private StrucDoc_Tfoot parent;
			/// <summary>
			/// Write-only: the collection never hands its parent back out.
			/// </summary>
			internal StrucDoc_Tfoot Parent
			{
				set
				{
					this.parent = value;
				}
			}
			/// <summary>
			/// Typed return lets foreach inside the assembly yield SchemaString directly instead of
			/// object.
			/// </summary>
			internal StrucDoc_Tfoot.IDEnumerator GetEnumerator()
			{
				return new StrucDoc_Tfoot.IDEnumerator(this.parent);
			}
			/// <summary>
			/// Explicit non-generic implementation that forwards to the typed method, satisfying
			/// IEnumerable for callers that only see the interface.
			/// </summary>
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
		}
		/// <summary>
		/// Index-based cursor over the owner's ID attributes with no snapshot: each MoveNext
		/// re-reads IDCount and each Current re-reads the DOM.
		/// </summary>
		internal class IDEnumerator : IEnumerator
		{
			/// <summary>
			/// Starts at -1 so that the first MoveNext lands on index 0, in line with IEnumerator's
			/// rule that Current is not valid before the first MoveNext.
			/// </summary>
			private int nIndex;
			private StrucDoc_Tfoot parent;
			internal IDEnumerator(StrucDoc_Tfoot par)
			{
				this.parent = par;
				this.nIndex = -1;
			}
			public void Reset()
			{
				// Rewinds to before the first item, so the next MoveNext yields index 0 again.
				this.nIndex = -1;
			}
			public bool MoveNext()
			{
				// Increments before comparing. With one ID attribute, the first call gives 0 < 1,
				// which is true, and the second gives 1 < 1, which is false. Because the count is
				// fetched live, adding or removing ID attributes during the loop moves the
				// stopping point.
				this.nIndex++;
				return this.nIndex < this.parent.IDCount;
			}
			/// <summary>
			/// Re-reads the value at the current index on every access. Before the first MoveNext,
			/// or after MoveNext returns false, it passes -1 or the count to GetIDAt, and the base
			/// helpers decide the outcome.
			/// </summary>
			internal SchemaString Current
			{
				get
				{
					return this.parent.GetIDAt(this.nIndex);
				}
			}
			/// <summary>
			/// Non-generic Current forwards to the typed property.
			/// </summary>
			object IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}
		/// <summary>
		/// Same shape as IDCollection, walking the language attribute.
		/// </summary>
		internal class languageCollection : IEnumerable
		{
			private StrucDoc_Tfoot parent;
			internal StrucDoc_Tfoot Parent
			{
				set
				{
					this.parent = value;
				}
			}
			internal StrucDoc_Tfoot.languageEnumerator GetEnumerator()
			{
				return new StrucDoc_Tfoot.languageEnumerator(this.parent);
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
		}
		/// <summary>
		/// Same live index walk as IDEnumerator, bounded by languageCount and reading each value
		/// through GetlanguageAt.
		/// </summary>
		internal class languageEnumerator : IEnumerator
		{
			private int nIndex;
			private StrucDoc_Tfoot parent;
			internal languageEnumerator(StrucDoc_Tfoot par)
			{
				this.parent = par;
				this.nIndex = -1;
			}
			public void Reset()
			{
				this.nIndex = -1;
			}
			public bool MoveNext()
			{
				this.nIndex++;
				return this.nIndex < this.parent.languageCount;
			}
			internal SchemaString Current
			{
				get
				{
					return this.parent.GetlanguageAt(this.nIndex);
				}
			}
			object IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}
		/// <summary>
		/// Same shape as IDCollection, walking the styleCode attribute.
		/// </summary>
		internal class styleCodeCollection : IEnumerable
		{
			private StrucDoc_Tfoot parent;
			internal StrucDoc_Tfoot Parent
			{
				set
				{
					this.parent = value;
				}
			}
			internal StrucDoc_Tfoot.styleCodeEnumerator GetEnumerator()
			{
				return new StrucDoc_Tfoot.styleCodeEnumerator(this.parent);
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
		}
		/// <summary>
		/// Bounded by styleCodeCount and reading through GetstyleCodeAt on each Current access.
		/// </summary>
		internal class styleCodeEnumerator : IEnumerator
		{
			private int nIndex;
			private StrucDoc_Tfoot parent;
			internal styleCodeEnumerator(StrucDoc_Tfoot par)
			{
				this.parent = par;
				this.nIndex = -1;
			}
			public void Reset()
			{
				this.nIndex = -1;
			}
			public bool MoveNext()
			{
				this.nIndex++;
				return this.nIndex < this.parent.styleCodeCount;
			}
			internal SchemaString Current
			{
				get
				{
					return this.parent.GetstyleCodeAt(this.nIndex);
				}
			}
			object IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}
		/// <summary>
		/// Same shape as the other collections, but its items are alignType values rather than
		/// SchemaString.
		/// </summary>
		internal class alignCollection : IEnumerable
		{
			private StrucDoc_Tfoot parent;
			internal StrucDoc_Tfoot Parent
			{
				set
				{
					this.parent = value;
				}
			}
			internal StrucDoc_Tfoot.alignEnumerator GetEnumerator()
			{
				return new StrucDoc_Tfoot.alignEnumerator(this.parent);
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
		}
		/// <summary>
		/// Current builds a new alignType from the attribute text on every access, via GetalignAt.
		/// </summary>
		internal class alignEnumerator : IEnumerator
		{
			private int nIndex;
			private StrucDoc_Tfoot parent;
			internal alignEnumerator(StrucDoc_Tfoot par)
			{
				this.parent = par;
				this.nIndex = -1;
			}
			public void Reset()
			{
				this.nIndex = -1;
			}
			public bool MoveNext()
			{
				this.nIndex++;
				return this.nIndex < this.parent.alignCount;
			}
			internal alignType Current
			{
				get
				{
					return this.parent.GetalignAt(this.nIndex);
				}
			}
			object IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}
		/// <summary>
		/// Walks the attribute whose local name is char: both char2Count and Getchar2At look up
		/// "char", not "char2".
		/// </summary>
		internal class char2Collection : IEnumerable
		{
			private StrucDoc_Tfoot parent;
			internal StrucDoc_Tfoot Parent
			{
				set
				{
					this.parent = value;
				}
			}
			internal StrucDoc_Tfoot.char2Enumerator GetEnumerator()
			{
				return new StrucDoc_Tfoot.char2Enumerator(this.parent);
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
		}
		/// <summary>
		/// Bounded by char2Count, which counts the "char" attribute.
		/// </summary>
		internal class char2Enumerator : IEnumerator
		{
			private int nIndex;
			private StrucDoc_Tfoot parent;
			internal char2Enumerator(StrucDoc_Tfoot par)
			{
				this.parent = par;
				this.nIndex = -1;
			}
			public void Reset()
			{
				this.nIndex = -1;
			}
			public bool MoveNext()
			{
				this.nIndex++;
				return this.nIndex < this.parent.char2Count;
			}
			internal SchemaString Current
			{
				get
				{
					return this.parent.Getchar2At(this.nIndex);
				}
			}
			object IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}
		/// <summary>
		/// Same shape as IDCollection, walking the charoff attribute.
		/// </summary>
		internal class charoffCollection : IEnumerable
		{
			private StrucDoc_Tfoot parent;
			internal StrucDoc_Tfoot Parent
			{
				set
				{
					this.parent = value;
				}
			}
			internal StrucDoc_Tfoot.charoffEnumerator GetEnumerator()
			{
				return new StrucDoc_Tfoot.charoffEnumerator(this.parent);
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
		}
		/// <summary>
		/// Bounded by charoffCount and reading through GetcharoffAt.
		/// </summary>
		internal class charoffEnumerator : IEnumerator
		{
			private int nIndex;
			private StrucDoc_Tfoot parent;
			internal charoffEnumerator(StrucDoc_Tfoot par)
			{
				this.parent = par;
				this.nIndex = -1;
			}
			public void Reset()
			{
				this.nIndex = -1;
			}
			public bool MoveNext()
			{
				this.nIndex++;
				return this.nIndex < this.parent.charoffCount;
			}
			internal SchemaString Current
			{
				get
				{
					return this.parent.GetcharoffAt(this.nIndex);
				}
			}
			object IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}
		/// <summary>
		/// Same shape as the other collections, with items typed as valignType.
		/// </summary>
		internal class valignCollection : IEnumerable
		{
			private StrucDoc_Tfoot parent;
			internal StrucDoc_Tfoot Parent
			{
				set
				{
					this.parent = value;
				}
			}
			internal StrucDoc_Tfoot.valignEnumerator GetEnumerator()
			{
				return new StrucDoc_Tfoot.valignEnumerator(this.parent);
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
		}
		/// <summary>
		/// Current builds a new valignType from the attribute text on every access.
		/// </summary>
		internal class valignEnumerator : IEnumerator
		{
			private int nIndex;
			private StrucDoc_Tfoot parent;
			internal valignEnumerator(StrucDoc_Tfoot par)
			{
				this.parent = par;
				this.nIndex = -1;
			}
			public void Reset()
			{
				this.nIndex = -1;
			}
			public bool MoveNext()
			{
				this.nIndex++;
				return this.nIndex < this.parent.valignCount;
			}
			internal valignType Current
			{
				get
				{
					return this.parent.GetvalignAt(this.nIndex);
				}
			}
			object IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}
		/// <summary>
		/// Walks child tr elements rather than attributes; each item is a StrucDoc_Tr wrapper.
		/// </summary>
		internal class trCollection : IEnumerable
		{
			private StrucDoc_Tfoot parent;
			internal StrucDoc_Tfoot Parent
			{
				set
				{
					this.parent = value;
				}
			}
			internal StrucDoc_Tfoot.trEnumerator GetEnumerator()
			{
				return new StrucDoc_Tfoot.trEnumerator(this.parent);
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
		}
		/// <summary>
		/// Current calls GettrAt, which creates a new StrucDoc_Tr on each access, so two reads of
		/// Current at one position return distinct wrapper objects.
		/// </summary>
		internal class trEnumerator : IEnumerator
		{
			private int nIndex;
			private StrucDoc_Tfoot parent;
			internal trEnumerator(StrucDoc_Tfoot par)
			{
				this.parent = par;
				this.nIndex = -1;
			}
			public void Reset()
			{
				this.nIndex = -1;
			}
			public bool MoveNext()
			{
				this.nIndex++;
				return this.nIndex < this.parent.trCount;
			}
			internal StrucDoc_Tr Current
			{
				get
				{
					return this.parent.GettrAt(this.nIndex);
				}
			}
			object IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}
		/// <summary>
		/// One collection per attribute kind plus one for tr. Field initializers run before any
		/// constructor body, so SetCollectionParents always finds these non-null.
		/// </summary>
		internal StrucDoc_Tfoot.IDCollection MyIDs = new StrucDoc_Tfoot.IDCollection();
		internal StrucDoc_Tfoot.languageCollection Mylanguages = new StrucDoc_Tfoot.languageCollection();
		internal StrucDoc_Tfoot.styleCodeCollection MystyleCodes = new StrucDoc_Tfoot.styleCodeCollection();
		internal StrucDoc_Tfoot.alignCollection Myaligns = new StrucDoc_Tfoot.alignCollection();
		internal StrucDoc_Tfoot.char2Collection Mychar2s = new StrucDoc_Tfoot.char2Collection();
		internal StrucDoc_Tfoot.charoffCollection Mycharoffs = new StrucDoc_Tfoot.charoffCollection();
		internal StrucDoc_Tfoot.valignCollection Myvaligns = new StrucDoc_Tfoot.valignCollection();
		internal StrucDoc_Tfoot.trCollection Mytrs = new StrucDoc_Tfoot.trCollection();
		/// <summary>
		/// Every constructor ends with SetCollectionParents; a constructor that skipped it would
		/// leave all eight collections with a null parent.
		/// </summary>
		internal StrucDoc_Tfoot(XmlDocument doc) : base(doc)
		{
			this.SetCollectionParents();
		}
		internal StrucDoc_Tfoot(XmlNode node) : base(node)
		{
			this.SetCollectionParents();
		}
		/// <summary>
		/// Wraps whatever DOM node the given Node wrapper resolves to in the base constructor, and
		/// then wires the collections the same way as the other constructors.
		/// </summary>
		internal StrucDoc_Tfoot(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node)
		{
			this.SetCollectionParents();
		}
		/// <summary>
		/// Namespace, prefix and local name go to the base constructor unchanged; only the
		/// collection wiring happens here.
		/// </summary>
		internal StrucDoc_Tfoot(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{
			this.SetCollectionParents();
		}
		/// <summary>
		/// Uses the cursor pattern for each attribute kind in turn and then for tr children: take
		/// the first match, step with the next-child helper, and stop on null. Each node goes to
		/// InternalAdjustPrefix. Attributes are matched with an empty namespace and passed false,
		/// while tr elements are matched in urn:hl7-org:v3 and passed true.
		/// </summary>
		internal override void AdjustPrefix()
		{
			for (XmlNode xmlNode = base.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "ID"); xmlNode != null; xmlNode = base.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "ID", xmlNode))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(xmlNode, false);
			}
			for (XmlNode xmlNode = base.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language"); xmlNode != null; xmlNode = base.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", xmlNode))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(xmlNode, false);
			}
			for (XmlNode xmlNode = base.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "styleCode"); xmlNode != null; xmlNode = base.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "styleCode", xmlNode))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(xmlNode, false);
			}
			for (XmlNode xmlNode = base.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "align"); xmlNode != null; xmlNode = base.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "align", xmlNode))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(xmlNode, false);
			}
			// The char attribute here is the same one the char2 accessors read and write.
			for (XmlNode xmlNode = base.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "char"); xmlNode != null; xmlNode = base.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "char", xmlNode))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(xmlNode, false);
			}
			for (XmlNode xmlNode = base.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "charoff"); xmlNode != null; xmlNode = base.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "charoff", xmlNode))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(xmlNode, false);
			}
			for (XmlNode xmlNode = base.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "valign"); xmlNode != null; xmlNode = base.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "valign", xmlNode))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(xmlNode, false);
			}
			// Each tr also gets a throwaway StrucDoc_Tr wrapper whose AdjustPrefix runs, so the
			// adjustment descends into each row's own attributes and children.
			for (XmlNode xmlNode = base.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "tr"); xmlNode != null; xmlNode = base.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "tr", xmlNode))
			{
				// Adjusts the row element itself before the wrapper recurses into its contents.
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(xmlNode, true);
				new StrucDoc_Tr(xmlNode).AdjustPrefix();
			}
		}
		/// <summary>
		/// Schema occurrence limits for ID: optional, at most one. These constants are reported
		/// only; AddID and InsertIDAt do not consult them, and nothing else in this class checks
		/// them.
		/// </summary>
		internal static int GetIDMinCount()
		{
			return 0;
		}
		internal static int IDMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int GetIDMaxCount()
		{
			return 1;
		}
		internal static int IDMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// Counts on every call through the base DOM helper; the method and the IDCount property
		/// return the same thing.
		/// </summary>
		internal int GetIDCount()
		{
			return base.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "ID");
		}
		internal int IDCount
		{
			get
			{
				return base.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "ID");
			}
		}
		/// <summary>
		/// Presence test through HasDomChild, separate from IDCount, for callers that only need yes
		/// or no.
		/// </summary>
		internal bool HasID()
		{
			return base.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "ID");
		}
		/// <summary>
		/// Returns an empty SchemaString that is not attached to the DOM; it has an effect only
		/// once passed to AddID, InsertIDAt or ReplaceIDAt.
		/// </summary>
		internal SchemaString NewID()
		{
			return new SchemaString();
		}
		/// <summary>
		/// Finds the index-th ID attribute through GetDomChildAt, reads its text with
		/// GetDomNodeValue and wraps it in a new SchemaString. What an index outside 0 to IDCount-1
		/// produces is up to those helpers.
		/// </summary>
		internal SchemaString GetIDAt(int index)
		{
			return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(base.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "ID", index)));
		}
		/// <summary>
		/// Cursor walk: start here, pass the previous node to GetAdvancedIDCursor to step, and stop
		/// when it returns null, as AdjustPrefix does.
		/// </summary>
		internal XmlNode GetStartingIDCursor()
		{
			return base.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "ID");
		}
		internal XmlNode GetAdvancedIDCursor(XmlNode curNode)
		{
			return base.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "ID", curNode);
		}
		/// <summary>
		/// A null cursor, which is what ends the walk, is rejected with XmlException "Out of range"
		/// rather than yielding an empty value. Otherwise the node's Value is read directly,
		/// without the GetDomNodeValue step that GetIDAt uses.
		/// </summary>
		internal SchemaString GetIDValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new SchemaString(curNode.Value);
		}
		/// <summary>
		/// Shorthand for index 0, the only position that the maximum of one allows.
		/// </summary>
		internal SchemaString GetID()
		{
			return this.GetIDAt(0);
		}
		internal SchemaString ID
		{
			get
			{
				return this.GetIDAt(0);
			}
		}
		/// <summary>
		/// Removes the index-th ID attribute through the base helper; no bounds check happens here.
		/// </summary>
		internal void RemoveIDAt(int index)
		{
			base.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "ID", index);
		}
		/// <summary>
		/// Always targets index 0.
		/// </summary>
		internal void RemoveID()
		{
			this.RemoveIDAt(0);
		}
		/// <summary>
		/// A value whose IsNull() is true is skipped silently: no attribute is appended and no
		/// error is raised. Otherwise the attribute text is newValue.ToString().
		/// </summary>
		internal void AddID(SchemaString newValue)
		{
			if (!newValue.IsNull())
			{
				base.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "ID", newValue.ToString());
			}
		}
		/// <summary>
		/// Same IsNull guard as AddID; the position is resolved by InsertDomChildAt.
		/// </summary>
		internal void InsertIDAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
			{
				base.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "ID", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Unlike AddID and InsertIDAt, there is no IsNull test, so the replacement is written from
		/// newValue.ToString() whatever the value's state.
		/// </summary>
		internal void ReplaceIDAt(SchemaString newValue, int index)
		{
			base.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "ID", index, newValue.ToString());
		}
		/// <summary>
		/// Optional, at most one, and reported only, as with ID.
		/// </summary>
		internal static int GetlanguageMinCount()
		{
			return 0;
		}
		internal static int languageMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int GetlanguageMaxCount()
		{
			return 1;
		}
		internal static int languageMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// Live count of language attributes, matched with an empty namespace.
		/// </summary>
		internal int GetlanguageCount()
		{
			return base.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language");
		}
		internal int languageCount
		{
			get
			{
				return base.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language");
			}
		}
		internal bool Haslanguage()
		{
			return base.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language");
		}
		internal SchemaString Newlanguage()
		{
			return new SchemaString();
		}
		/// <summary>
		/// Same read path as GetIDAt: locate by index, take the text and wrap it in a new
		/// SchemaString.
		/// </summary>
		internal SchemaString GetlanguageAt(int index)
		{
			return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(base.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", index)));
		}
		internal XmlNode GetStartinglanguageCursor()
		{
			return base.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language");
		}
		internal XmlNode GetAdvancedlanguageCursor(XmlNode curNode)
		{
			return base.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", curNode);
		}
		/// <summary>
		/// Throws on a null cursor; otherwise reads the attribute's Value directly.
		/// </summary>
		internal SchemaString GetlanguageValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new SchemaString(curNode.Value);
		}
		internal SchemaString Getlanguage()
		{
			return this.GetlanguageAt(0);
		}
		internal SchemaString language
		{
			get
			{
				return this.GetlanguageAt(0);
			}
		}
		internal void RemovelanguageAt(int index)
		{
			base.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", index);
		}
		internal void Removelanguage()
		{
			this.RemovelanguageAt(0);
		}
		/// <summary>
		/// Skips values that report IsNull, so no empty language attribute gets appended this way.
		/// </summary>
		internal void Addlanguage(SchemaString newValue)
		{
			if (!newValue.IsNull())
			{
				base.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", newValue.ToString());
			}
		}
		internal void InsertlanguageAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
			{
				base.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", index, newValue.ToString());
			}
		}
		/// <summary>
		/// No IsNull guard here, unlike Addlanguage and InsertlanguageAt.
		/// </summary>
		internal void ReplacelanguageAt(SchemaString newValue, int index)
		{
			base.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", index, newValue.ToString());
		}
		/// <summary>
		/// Optional, at most one, reported only.
		/// </summary>
		internal static int GetstyleCodeMinCount()
		{
			return 0;
		}
		internal static int styleCodeMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int GetstyleCodeMaxCount()
		{
			return 1;
		}
		internal static int styleCodeMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int GetstyleCodeCount()
		{
			// Live count of styleCode attributes, matched with an empty namespace.
			return base.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "styleCode");
		}
		internal int styleCodeCount
		{
			get
			{
				return base.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "styleCode");
			}
		}
		internal bool HasstyleCode()
		{
			return base.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "styleCode");
		}
		internal SchemaString NewstyleCode()
		{
			return new SchemaString();
		}
		/// <summary>
		/// Wraps the styleCode text in a new SchemaString; no parsing or splitting of the text
		/// happens here.
		/// </summary>
		internal SchemaString GetstyleCodeAt(int index)
		{
			return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(base.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "styleCode", index)));
		}
		internal XmlNode GetStartingstyleCodeCursor()
		{
			return base.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "styleCode");
		}
		internal XmlNode GetAdvancedstyleCodeCursor(XmlNode curNode)
		{
			return base.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "styleCode", curNode);
		}
		internal SchemaString GetstyleCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new SchemaString(curNode.Value);
		}
		internal SchemaString GetstyleCode()
		{
			return this.GetstyleCodeAt(0);
		}
		internal SchemaString styleCode
		{
			get
			{
				return this.GetstyleCodeAt(0);
			}
		}
		internal void RemovestyleCodeAt(int index)
		{
			base.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "styleCode", index);
		}
		internal void RemovestyleCode()
		{
			this.RemovestyleCodeAt(0);
		}
		/// <summary>
		/// Null values are ignored; anything else is appended as its ToString() text.
		/// </summary>
		internal void AddstyleCode(SchemaString newValue)
		{
			if (!newValue.IsNull())
			{
				base.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "styleCode", newValue.ToString());
			}
		}
		internal void InsertstyleCodeAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
			{
				base.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "styleCode", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Writes newValue.ToString() with no IsNull check.
		/// </summary>
		internal void ReplacestyleCodeAt(SchemaString newValue, int index)
		{
			base.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "styleCode", index, newValue.ToString());
		}
		/// <summary>
		/// Optional, at most one, reported only.
		/// </summary>
		internal static int GetalignMinCount()
		{
			return 0;
		}
		internal static int alignMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int GetalignMaxCount()
		{
			return 1;
		}
		internal static int alignMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int GetalignCount()
		{
			return base.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "align");
		}
		internal int alignCount
		{
			get
			{
				return base.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "align");
			}
		}
		internal bool Hasalign()
		{
			return base.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "align");
		}
		/// <summary>
		/// A fresh alignType that is not attached to any node; it matters only once passed to
		/// Addalign, InsertalignAt or ReplacealignAt.
		/// </summary>
		internal alignType Newalign()
		{
			return new alignType();
		}
		/// <summary>
		/// The attribute text is handed to the alignType constructor on every call, so each read
		/// builds a new value object.
		/// </summary>
		internal alignType GetalignAt(int index)
		{
			return new alignType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(base.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "align", index)));
		}
		internal XmlNode GetStartingalignCursor()
		{
			return base.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "align");
		}
		internal XmlNode GetAdvancedalignCursor(XmlNode curNode)
		{
			return base.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "align", curNode);
		}
		/// <summary>
		/// Throws on a null cursor; otherwise builds an alignType from the node's Value.
		/// </summary>
		internal alignType GetalignValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new alignType(curNode.Value);
		}
		internal alignType Getalign()
		{
			return this.GetalignAt(0);
		}
		internal alignType align
		{
			get
			{
				return this.GetalignAt(0);
			}
		}
		internal void RemovealignAt(int index)
		{
			base.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "align", index);
		}
		internal void Removealign()
		{
			this.RemovealignAt(0);
		}
		/// <summary>
		/// Skipped when IsNull() is true; otherwise the alignType's ToString() becomes the
		/// attribute text.
		/// </summary>
		internal void Addalign(alignType newValue)
		{
			if (!newValue.IsNull())
			{
				base.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "align", newValue.ToString());
			}
		}
		internal void InsertalignAt(alignType newValue, int index)
		{
			if (!newValue.IsNull())
			{
				base.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "align", index, newValue.ToString());
			}
		}
		/// <summary>
		/// No IsNull guard, so a null-state alignType is still written through ToString().
		/// </summary>
		internal void ReplacealignAt(alignType newValue, int index)
		{
			base.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "align", index, newValue.ToString());
		}
		/// <summary>
		/// Limits for the char attribute, which these members call char2: optional, at most one,
		/// reported only.
		/// </summary>
		internal static int Getchar2MinCount()
		{
			return 0;
		}
		internal static int char2MinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int Getchar2MaxCount()
		{
			return 1;
		}
		internal static int char2MaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// Counts attributes named "char", even though the member name says char2.
		/// </summary>
		internal int Getchar2Count()
		{
			return base.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "char");
		}
		internal int char2Count
		{
			get
			{
				return base.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "char");
			}
		}
		internal bool Haschar2()
		{
			return base.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "char");
		}
		internal SchemaString Newchar2()
		{
			return new SchemaString();
		}
		/// <summary>
		/// Reads the "char" attribute's text into a new SchemaString.
		/// </summary>
		internal SchemaString Getchar2At(int index)
		{
			return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(base.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "char", index)));
		}
		/// <summary>
		/// Cursor over the "char" attribute, with the same start, advance and stop-on-null pattern
		/// as the other kinds.
		/// </summary>
		internal XmlNode GetStartingchar2Cursor()
		{
			return base.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "char");
		}
		internal XmlNode GetAdvancedchar2Cursor(XmlNode curNode)
		{
			return base.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "char", curNode);
		}
		internal SchemaString Getchar2ValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new SchemaString(curNode.Value);
		}
		internal SchemaString Getchar2()
		{
			return this.Getchar2At(0);
		}
		internal SchemaString char2
		{
			get
			{
				return this.Getchar2At(0);
			}
		}
		internal void Removechar2At(int index)
		{
			base.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "char", index);
		}
		internal void Removechar2()
		{
			this.Removechar2At(0);
		}
		/// <summary>
		/// Appends an attribute named "char"; values reporting IsNull are skipped.
		/// </summary>
		internal void Addchar2(SchemaString newValue)
		{
			if (!newValue.IsNull())
			{
				base.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "char", newValue.ToString());
			}
		}
		internal void Insertchar2At(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
			{
				base.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "char", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Overwrites the index-th "char" attribute with no IsNull check.
		/// </summary>
		internal void Replacechar2At(SchemaString newValue, int index)
		{
			base.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "char", index, newValue.ToString());
		}
		/// <summary>
		/// Optional, at most one, reported only.
		/// </summary>
		internal static int GetcharoffMinCount()
		{
			return 0;
		}
		internal static int charoffMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int GetcharoffMaxCount()
		{
			return 1;
		}
		internal static int charoffMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// Live count of charoff attributes, matched with an empty namespace.
		/// </summary>
		internal int GetcharoffCount()
		{
			return base.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "charoff");
		}
		internal int charoffCount
		{
			get
			{
				return base.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "charoff");
			}
		}
		internal bool Hascharoff()
		{
			return base.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "charoff");
		}
		internal SchemaString Newcharoff()
		{
			return new SchemaString();
		}
		/// <summary>
		/// The charoff text is kept as a SchemaString; no numeric conversion happens here.
		/// </summary>
		internal SchemaString GetcharoffAt(int index)
		{
			return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(base.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "charoff", index)));
		}
		internal XmlNode GetStartingcharoffCursor()
		{
			return base.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "charoff");
		}
		internal XmlNode GetAdvancedcharoffCursor(XmlNode curNode)
		{
			return base.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "charoff", curNode);
		}
		internal SchemaString GetcharoffValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new SchemaString(curNode.Value);
		}
		internal SchemaString Getcharoff()
		{
			return this.GetcharoffAt(0);
		}
		internal SchemaString charoff
		{
			get
			{
				return this.GetcharoffAt(0);
			}
		}
		internal void RemovecharoffAt(int index)
		{
			base.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "charoff", index);
		}
		internal void Removecharoff()
		{
			this.RemovecharoffAt(0);
		}
		/// <summary>
		/// Values reporting IsNull are skipped; others are appended as text.
		/// </summary>
		internal void Addcharoff(SchemaString newValue)
		{
			if (!newValue.IsNull())
			{
				base.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "charoff", newValue.ToString());
			}
		}
		internal void InsertcharoffAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
			{
				base.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "charoff", index, newValue.ToString());
			}
		}
		/// <summary>
		/// No IsNull guard, unlike the add and insert paths.
		/// </summary>
		internal void ReplacecharoffAt(SchemaString newValue, int index)
		{
			base.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "charoff", index, newValue.ToString());
		}
		/// <summary>
		/// Optional, at most one, reported only.
		/// </summary>
		internal static int GetvalignMinCount()
		{
			return 0;
		}
		internal static int valignMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int GetvalignMaxCount()
		{
			return 1;
		}
		internal static int valignMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int GetvalignCount()
		{
			return base.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "valign");
		}
		internal int valignCount
		{
			get
			{
				return base.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "valign");
			}
		}
		internal bool Hasvalign()
		{
			return base.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "valign");
		}
		/// <summary>
		/// A fresh valignType that is not attached to the DOM until passed to an add, insert or
		/// replace method.
		/// </summary>
		internal valignType Newvalign()
		{
			return new valignType();
		}
		/// <summary>
		/// Builds a new valignType from the attribute text on every call.
		/// </summary>
		internal valignType GetvalignAt(int index)
		{
			return new valignType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(base.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "valign", index)));
		}
		internal XmlNode GetStartingvalignCursor()
		{
			return base.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "valign");
		}
		internal XmlNode GetAdvancedvalignCursor(XmlNode curNode)
		{
			return base.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "valign", curNode);
		}
		/// <summary>
		/// Throws on a null cursor; otherwise builds a valignType from the node's Value.
		/// </summary>
		internal valignType GetvalignValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new valignType(curNode.Value);
		}
		internal valignType Getvalign()
		{
			return this.GetvalignAt(0);
		}
		internal valignType valign
		{
			get
			{
				return this.GetvalignAt(0);
			}
		}
		internal void RemovevalignAt(int index)
		{
			base.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "valign", index);
		}
		internal void Removevalign()
		{
			this.RemovevalignAt(0);
		}
		/// <summary>
		/// Skipped when IsNull() is true; otherwise the attribute text is newValue.ToString().
		/// </summary>
		internal void Addvalign(valignType newValue)
		{
			if (!newValue.IsNull())
			{
				base.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "valign", newValue.ToString());
			}
		}
		internal void InsertvalignAt(valignType newValue, int index)
		{
			if (!newValue.IsNull())
			{
				base.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "valign", index, newValue.ToString());
			}
		}
		/// <summary>
		/// No IsNull guard; the value's ToString() is written as it stands.
		/// </summary>
		internal void ReplacevalignAt(valignType newValue, int index)
		{
			base.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "valign", index, newValue.ToString());
		}
		/// <summary>
		/// Unlike the attributes, tr is required: its minimum and maximum are both 1. These limits
		/// are still reported only; Addtr and RemovetrAt do not enforce them.
		/// </summary>
		internal static int GettrMinCount()
		{
			return 1;
		}
		internal static int trMinCount
		{
			get
			{
				return 1;
			}
		}
		internal static int GettrMaxCount()
		{
			return 1;
		}
		internal static int trMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// Counts only element children matched by namespace urn:hl7-org:v3 and local name tr.
		/// </summary>
		internal int GettrCount()
		{
			return base.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "tr");
		}
		internal int trCount
		{
			get
			{
				return base.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "tr");
			}
		}
		/// <summary>
		/// Presence test for the tr child through the same namespace and name as the count.
		/// </summary>
		internal bool Hastr()
		{
			return base.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "tr");
		}
		/// <summary>
		/// Creates a tr element in the owner document with XmlDocument.CreateElement, which leaves
		/// it detached; it joins the tree only when passed to Addtr, InserttrAt or ReplacetrAt.
		/// </summary>
		internal StrucDoc_Tr Newtr()
		{
			return new StrucDoc_Tr(this.domNode.OwnerDocument.CreateElement("tr", "urn:hl7-org:v3"));
		}
		/// <summary>
		/// Each call builds a fresh StrucDoc_Tr around the index-th tr element that GetDomChildAt
		/// finds.
		/// </summary>
		internal StrucDoc_Tr GettrAt(int index)
		{
			return new StrucDoc_Tr(base.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "tr", index));
		}
		internal XmlNode GetStartingtrCursor()
		{
			return base.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "tr");
		}
		internal XmlNode GetAdvancedtrCursor(XmlNode curNode)
		{
			return base.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "tr", curNode);
		}
		/// <summary>
		/// Same null check as the attribute cursors, but here the node itself becomes the wrapper's
		/// DOM node rather than supplying a text value.
		/// </summary>
		internal StrucDoc_Tr GettrValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new StrucDoc_Tr(curNode);
		}
		/// <summary>
		/// Shorthand for index 0, the single row the limits allow.
		/// </summary>
		internal StrucDoc_Tr Gettr()
		{
			return this.GettrAt(0);
		}
		internal StrucDoc_Tr tr
		{
			get
			{
				return this.GettrAt(0);
			}
		}
		/// <summary>
		/// Removes the index-th tr element; nothing here stops the count from dropping below
		/// trMinCount.
		/// </summary>
		internal void RemovetrAt(int index)
		{
			base.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "tr", index);
		}
		internal void Removetr()
		{
			this.RemovetrAt(0);
		}
		/// <summary>
		/// Unlike the attribute adders, there is no IsNull guard: the wrapper goes straight to
		/// AppendDomElement along with the namespace and local name.
		/// </summary>
		internal void Addtr(StrucDoc_Tr newValue)
		{
			base.AppendDomElement("urn:hl7-org:v3", "tr", newValue);
		}
		/// <summary>
		/// Element insert goes through InsertDomElementAt; the index is resolved by the base
		/// helper.
		/// </summary>
		internal void InserttrAt(StrucDoc_Tr newValue, int index)
		{
			base.InsertDomElementAt("urn:hl7-org:v3", "tr", index, newValue);
		}
		/// <summary>
		/// Replaces the index-th tr element with the given wrapper's node through
		/// ReplaceDomElementAt.
		/// </summary>
		internal void ReplacetrAt(StrucDoc_Tr newValue, int index)
		{
			base.ReplaceDomElementAt("urn:hl7-org:v3", "tr", index, newValue);
		}
		/// <summary>
		/// Points all eight collections at this instance so their enumerators read from it. Each
		/// constructor calls this, and a new collection field would need its own line here.
		/// </summary>
		private void SetCollectionParents()
		{
			this.MyIDs.Parent = this;
			this.Mylanguages.Parent = this;
			this.MystyleCodes.Parent = this;
			this.Myaligns.Parent = this;
			this.Mychar2s.Parent = this;
			this.Mycharoffs.Parent = this;
			this.Myvaligns.Parent = this;
			this.Mytrs.Parent = this;
		}
	}


}
