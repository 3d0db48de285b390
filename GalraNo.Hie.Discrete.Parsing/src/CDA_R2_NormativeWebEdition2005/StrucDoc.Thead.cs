namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	using System;
	using System.Xml;
	using System.Linq;
	using GalraNo.Hie.Discrete.Parsing.Utils;
	using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
	
	/// <summary>
	/// Wraps one thead element of the structured narrative. It keeps no state of its own beyond the
	/// wrapped node. Every count, read and edit goes straight to the XML DOM, so two wrappers over
	/// the same node always agree.
	/// </summary>
	internal class StrucDoc_Thead : Node
	{
		#region Collections
		/// <summary>Collection for the attribute: ID</summary>
		internal class IDCollection : System.Collections.IEnumerable
		{
			private	StrucDoc_Thead parent;
			internal StrucDoc_Thead Parent { set { parent = value; } }

			/// <summary>
			/// Each call returns a fresh enumerator over the live DOM. Nothing is snapshotted.
			/// </summary>
			internal IDEnumerator GetEnumerator() { return new IDEnumerator(parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
		}

		/// <summary>Enumerator for the attribute: ID</summary>
		internal class IDEnumerator : System.Collections.IEnumerator
		{
			private	int	nIndex;
			private StrucDoc_Thead	parent;

			/// <summary>
			/// Starts at -1, so reading Current before the first MoveNext asks for index -1.
			/// </summary>
			internal IDEnumerator(StrucDoc_Thead par) { parent = par; nIndex = -1; }
			public void Reset() { nIndex = -1; }
			/// <summary>
			/// The count is read again on every step, not captured when enumeration starts.
			/// Removing an ID during a foreach shifts later items down, so one gets skipped.
			/// </summary>
			public bool MoveNext() { nIndex++; return(nIndex < parent.IDCount); }
			internal SchemaString Current { get { return(parent.GetIDAt(nIndex)); } }
			object System.Collections.IEnumerator.Current { get { return(Current); } }
		}
		/// <summary>
		/// Lets callers write foreach over the ID attribute. It yields zero or one item, since an
		/// XML element cannot hold two attributes with the same name.
		/// </summary>
		internal IDCollection MyIDs = new IDCollection();

		/// <summary>Collection for the attribute: language</summary>
		internal class languageCollection : System.Collections.IEnumerable
		{
			private	StrucDoc_Thead parent;
			internal StrucDoc_Thead Parent { set { parent = value; } }

			internal languageEnumerator GetEnumerator() { return new languageEnumerator(parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
		}

		/// <summary>Enumerator for the attribute: language</summary>
		internal class languageEnumerator : System.Collections.IEnumerator
		{
			private	int	nIndex;
			private StrucDoc_Thead	parent;

			internal languageEnumerator(StrucDoc_Thead par) { parent = par; nIndex = -1; }
			public void Reset() { nIndex = -1; }
			/// <summary>
			/// Like the ID enumerator, this reads the count again on each step, so edits made
			/// during enumeration change what is visited.
			/// </summary>
			public bool MoveNext() { nIndex++; return(nIndex < parent.languageCount); }
			internal SchemaString Current { get { return(parent.GetlanguageAt(nIndex)); } }
			object System.Collections.IEnumerator.Current { get { return(Current); } }
		}
		/// <summary>
		/// Enumerates the language attribute. It yields zero or one value.
		/// </summary>
		internal languageCollection Mylanguages = new languageCollection();

		/// <summary>Collection for the attribute: styleCode</summary>
		internal class styleCodeCollection : System.Collections.IEnumerable
		{
			private	StrucDoc_Thead parent;
			internal StrucDoc_Thead Parent { set { parent = value; } }

			internal styleCodeEnumerator GetEnumerator() { return new styleCodeEnumerator(parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
		}

		/// <summary>Enumerator for the attribute: styleCode</summary>
		internal class styleCodeEnumerator : System.Collections.IEnumerator
		{
			private	int	nIndex;
			private StrucDoc_Thead	parent;

			internal styleCodeEnumerator(StrucDoc_Thead par) { parent = par; nIndex = -1; }
			public void Reset() { nIndex = -1; }
			/// <summary>
			/// Reads the count again on each step. Edits made during enumeration shift the index.
			/// </summary>
			public bool MoveNext() { nIndex++; return(nIndex < parent.styleCodeCount); }
			internal SchemaString Current { get { return(parent.GetstyleCodeAt(nIndex)); } }
			object System.Collections.IEnumerator.Current { get { return(Current); } }
		}
		/// <summary>
		/// Enumerates the styleCode attribute. It yields zero or one value.
		/// </summary>
		internal styleCodeCollection MystyleCodes = new styleCodeCollection();

		/// <summary>Collection for the attribute: align</summary>
		internal class alignCollection : System.Collections.IEnumerable
		{
			private	StrucDoc_Thead parent;
			internal StrucDoc_Thead Parent { set { parent = value; } }

			internal alignEnumerator GetEnumerator() { return new alignEnumerator(parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
		}

		/// <summary>Enumerator for the attribute: align</summary>
		internal class alignEnumerator : System.Collections.IEnumerator
		{
			private	int	nIndex;
			private StrucDoc_Thead	parent;

			internal alignEnumerator(StrucDoc_Thead par) { parent = par; nIndex = -1; }
			public void Reset() { nIndex = -1; }
			public bool MoveNext() { nIndex++; return(nIndex < parent.alignCount); }
			/// <summary>
			/// Yields alignType rather than SchemaString, matching GetalignAt.
			/// </summary>
			internal alignType Current { get { return(parent.GetalignAt(nIndex)); } }
			object System.Collections.IEnumerator.Current { get { return(Current); } }
		}
		/// <summary>
		/// Enumerates the align attribute. It yields zero or one value.
		/// </summary>
		internal alignCollection Myaligns = new alignCollection();

		/// <summary>Collection for the attribute: char</summary>
		internal class char2Collection : System.Collections.IEnumerable
		{
			private	StrucDoc_Thead parent;
			internal StrucDoc_Thead Parent { set { parent = value; } }

			internal char2Enumerator GetEnumerator() { return new char2Enumerator(parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
		}

		/// <summary>Enumerator for the attribute: char</summary>
		internal class char2Enumerator : System.Collections.IEnumerator
		{
			private	int	nIndex;
			private StrucDoc_Thead	parent;

			internal char2Enumerator(StrucDoc_Thead par) { parent = par; nIndex = -1; }
			public void Reset() { nIndex = -1; }
			/// <summary>
			/// The count comes from the XML attribute named "char", not "char2".
			/// </summary>
			public bool MoveNext() { nIndex++; return(nIndex < parent.char2Count); }
			internal SchemaString Current { get { return(parent.Getchar2At(nIndex)); } }
			object System.Collections.IEnumerator.Current { get { return(Current); } }
		}
		/// <summary>
		/// Enumerates the "char" attribute through the char2 members.
		/// </summary>
		internal char2Collection Mychar2s = new char2Collection();

		/// <summary>Collection for the attribute: charoff</summary>
		internal class charoffCollection : System.Collections.IEnumerable
		{
			private	StrucDoc_Thead parent;
			internal StrucDoc_Thead Parent { set { parent = value; } }

			internal charoffEnumerator GetEnumerator() { return new charoffEnumerator(parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
		}

		/// <summary>Enumerator for the attribute: charoff</summary>
		internal class charoffEnumerator : System.Collections.IEnumerator
		{
			private	int	nIndex;
			private StrucDoc_Thead	parent;

			internal charoffEnumerator(StrucDoc_Thead par) { parent = par; nIndex = -1; }
			public void Reset() { nIndex = -1; }
			/// <summary>
			/// Reads the count again on each step. Edits made during enumeration shift the index.
			/// </summary>
			public bool MoveNext() { nIndex++; return(nIndex < parent.charoffCount); }
			internal SchemaString Current { get { return(parent.GetcharoffAt(nIndex)); } }
			object System.Collections.IEnumerator.Current { get { return(Current); } }
		}
		/// <summary>
		/// Enumerates the charoff attribute. It yields zero or one value.
		/// </summary>
		internal charoffCollection Mycharoffs = new charoffCollection();

		/// <summary>Collection for the attribute: valign</summary>
		internal class valignCollection : System.Collections.IEnumerable
		{
			private	StrucDoc_Thead parent;
			internal StrucDoc_Thead Parent { set { parent = value; } }

			internal valignEnumerator GetEnumerator() { return new valignEnumerator(parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
		}

		/// <summary>Enumerator for the attribute: valign</summary>
		internal class valignEnumerator : System.Collections.IEnumerator
		{
			private	int	nIndex;
			private StrucDoc_Thead	parent;

			internal valignEnumerator(StrucDoc_Thead par) { parent = par; nIndex = -1; }
			public void Reset() { nIndex = -1; }
			public bool MoveNext() { nIndex++; return(nIndex < parent.valignCount); }
			/// <summary>
			/// Yields valignType, matching GetvalignAt.
			/// </summary>
			internal valignType Current { get { return(parent.GetvalignAt(nIndex)); } }
			object System.Collections.IEnumerator.Current { get { return(Current); } }
		}
		/// <summary>
		/// Enumerates the valign attribute. It yields zero or one value.
		/// </summary>
		internal valignCollection Myvaligns = new valignCollection();

		/// <summary>Collection for the element: tr</summary>
		internal class trCollection : System.Collections.IEnumerable
		{
			private	StrucDoc_Thead parent;
			internal StrucDoc_Thead Parent { set { parent = value; } }

			internal trEnumerator GetEnumerator() { return new trEnumerator(parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
		}

		/// <summary>Enumerator for the element: tr</summary>
		internal class trEnumerator : System.Collections.IEnumerator
		{
			private	int	nIndex;
			private StrucDoc_Thead	parent;

			internal trEnumerator(StrucDoc_Thead par) { parent = par; nIndex = -1; }
			public void Reset() { nIndex = -1; }
			/// <summary>
			/// Each Current builds a new StrucDoc_Tr wrapper over the same DOM element. Edits made
			/// through it land in this document.
			/// </summary>
			public bool MoveNext() { nIndex++; return(nIndex < parent.trCount); }
			internal StrucDoc_Tr Current { get { return(parent.GettrAt(nIndex)); } }
			object System.Collections.IEnumerator.Current { get { return(Current); } }
		}
		/// <summary>
		/// Enumerates tr child elements in the hl7 v3 namespace. Elements with the same local name
		/// in any other namespace are not visited.
		/// </summary>
		internal trCollection Mytrs = new trCollection();
		#endregion

		#region Constructors
		/// <summary>Constructor to create a new instance.</summary>
		internal StrucDoc_Thead(XmlDocument	doc) : base(doc)
		{
			// The collection fields are created by their initializers before this body runs, so
			// they already exist here and only need their parent set.
			SetCollectionParents();
		}

		/// <summary>Constructor to wrap an existing node.</summary>
		internal StrucDoc_Thead(XmlNode node) : base (node)
		{
			// Same wiring as the other constructors. Leaving it out breaks the My... collections
			// only for wrappers built this way.
			SetCollectionParents();
		}

		/// <summary>Copy constructor.</summary>
		internal StrucDoc_Thead(Node node) : base (node)
		{
			// Same wiring as the other constructors.
			SetCollectionParents();
		}

		/// <summary>Constructor for use by derived classes.</summary>
		internal StrucDoc_Thead(Document doc, string namespaceURI, string prefix, string name) : base (doc, namespaceURI, prefix, name)
		{
			// Same wiring as the other constructors.
			SetCollectionParents();
		}
		#endregion

		#region Prefix management
		/// <summary>Force all children to have the specified prefix.</summary>
		internal override void AdjustPrefix()
		{
			// The attributes are looked up in the empty namespace, because unprefixed XML
			// attributes carry no namespace. Passing false keeps them unprefixed.
			for (XmlNode DomNode = GetDomFirstChild(NodeType.Attribute, "", "ID"); DomNode != null; DomNode = GetDomNextChild(NodeType.Attribute, "", "ID", DomNode))
				InternalAdjustPrefix(DomNode, false);

			for (XmlNode DomNode = GetDomFirstChild(NodeType.Attribute, "", "language"); DomNode != null; DomNode = GetDomNextChild(NodeType.Attribute, "", "language", DomNode))
				InternalAdjustPrefix(DomNode, false);

			for (XmlNode DomNode = GetDomFirstChild(NodeType.Attribute, "", "styleCode"); DomNode != null; DomNode = GetDomNextChild(NodeType.Attribute, "", "styleCode", DomNode))
				InternalAdjustPrefix(DomNode, false);

			for (XmlNode DomNode = GetDomFirstChild(NodeType.Attribute, "", "align"); DomNode != null; DomNode = GetDomNextChild(NodeType.Attribute, "", "align", DomNode))
				InternalAdjustPrefix(DomNode, false);

			// The XML name here is "char", matching the char2 accessors.
			for (XmlNode DomNode = GetDomFirstChild(NodeType.Attribute, "", "char"); DomNode != null; DomNode = GetDomNextChild(NodeType.Attribute, "", "char", DomNode))
				InternalAdjustPrefix(DomNode, false);

			for (XmlNode DomNode = GetDomFirstChild(NodeType.Attribute, "", "charoff"); DomNode != null; DomNode = GetDomNextChild(NodeType.Attribute, "", "charoff", DomNode))
				InternalAdjustPrefix(DomNode, false);

			for (XmlNode DomNode = GetDomFirstChild(NodeType.Attribute, "", "valign"); DomNode != null; DomNode = GetDomNextChild(NodeType.Attribute, "", "valign", DomNode))
				InternalAdjustPrefix(DomNode, false);

			// Only tr elements get true, so they take the element prefix. Each tr is then walked
			// recursively so its own descendants are adjusted too. Skipping the inner call would
			// leave nested content with stale prefixes.
			for (XmlNode DomNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "tr"); DomNode != null; DomNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "tr", DomNode))
			{
				InternalAdjustPrefix(DomNode, true);
				// This is a throwaway wrapper that exists only to reach the tr's own AdjustPrefix.
				// The DOM node is changed in place.
				StrucDoc_Tr Val = new StrucDoc_Tr(DomNode);
				Val.AdjustPrefix();
			}

		}
		#endregion

		#region ID Accessor methods
		/// <summary>Minimum number of occurrences of the ID in this instance of Thead.</summary>
		internal static int GetIDMinCount() { return(0); }
		internal static int IDMinCount { get { return(0); } } 

		/// <summary>Maximum number of occurrences of the ID in this instance of Thead.</summary>
		internal static int GetIDMaxCount() { return(1); }
		/// <summary>
		/// This maximum is declared but not enforced. AddID and InsertIDAt append without checking
		/// the count.
		/// </summary>
		internal static int IDMaxCount { get { return(1); } } 

		/// <summary>Number of occurrences of the attribute in this instance of Thead.</summary>
		internal int GetIDCount() { return(DomChildCount(NodeType.Attribute, "", "ID")); }
		/// <summary>
		/// The count is 0 or 1 for an attribute. An element cannot hold two attributes with the
		/// same name.
		/// </summary>
		internal int IDCount { get { return(DomChildCount(NodeType.Attribute, "", "ID")); } }

		/// <summary>Check whether the attribute is present in this instance of Thead.</summary>
		internal bool HasID() { return(HasDomChild(NodeType.Attribute, "", "ID")); }

		/// <summary>Supplies a new instance of the attribute</summary>
		internal SchemaString NewID() { return(new SchemaString()); }

		/// <summary>Return the attribute.</summary>
		internal SchemaString GetIDAt(int index) { return(new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "ID", index)))); }
		/// <summary>
		/// Returns null when the attribute is absent. A cursor loop should stop on null rather than
		/// call GetIDValueAtCursor.
		/// </summary>
		internal XmlNode GetStartingIDCursor() { return(GetDomFirstChild(NodeType.Attribute, "", "ID")); }
		internal XmlNode GetAdvancedIDCursor(XmlNode curNode) { return(GetDomNextChild(NodeType.Attribute, "", "ID", curNode)); }
		/// <summary>
		/// Reads the cursor node's Value directly, with no lookup by name. The caller must pass a
		/// node obtained from the ID cursor methods.
		/// </summary>
		internal SchemaString GetIDValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				// A null cursor means the walk ran past the end. This is reported as XmlException,
				// not ArgumentNullException.
				throw (new XmlException("Out of range"));
			}
			return(new SchemaString(curNode.Value));
		}
		internal SchemaString GetID() { return(GetIDAt(0)); }
		/// <summary>
		/// Always index 0. This is the only valid index because the maximum is 1.
		/// </summary>
		internal SchemaString ID { get { return(GetIDAt(0)); } }

		/// <summary>Remove the attribute from this instance of Thead.</summary>
		internal void RemoveID() { RemoveIDAt(0); }
		/// <summary>
		/// Index 0 removes the single ID. Any other index has nothing to remove.
		/// </summary>
		internal void RemoveIDAt(int index) { RemoveDomChildAt(NodeType.Attribute, "", "ID", index); }

		/// <summary>Add a new instance of the attribute to Thead.</summary>
		internal void AddID(SchemaString newValue) { if (newValue.IsNull() == false) AppendDomChild(NodeType.Attribute, "", "ID", newValue.ToString()); }
		/// <summary>
		/// Same null rule as AddID. A null value inserts nothing.
		/// </summary>
		internal void InsertIDAt(SchemaString newValue, int index) { if (newValue.IsNull() == false) InsertDomChildAt(NodeType.Attribute, "", "ID", index, newValue.ToString()); }
		/// <summary>
		/// Unlike Add and Insert, this does not check IsNull. The value's ToString is written as it
		/// is.
		/// </summary>
		internal void ReplaceIDAt(SchemaString newValue, int index) { ReplaceDomChildAt(NodeType.Attribute, "", "ID", index, newValue.ToString()); }
		#endregion

		#region language Accessor methods
		/// <summary>Minimum number of occurrences of the language in this instance of Thead.</summary>
		internal static int GetlanguageMinCount() { return(0); }
		internal static int languageMinCount { get { return(0); } } 

		/// <summary>Maximum number of occurrences of the language in this instance of Thead.</summary>
		internal static int GetlanguageMaxCount() { return(1); }
		internal static int languageMaxCount { get { return(1); } } 

		/// <summary>Number of occurrences of the attribute in this instance of Thead.</summary>
		internal int GetlanguageCount() { return(DomChildCount(NodeType.Attribute, "", "language")); }
		/// <summary>
		/// The count is 0 or 1.
		/// </summary>
		internal int languageCount { get { return(DomChildCount(NodeType.Attribute, "", "language")); } }

		/// <summary>Check whether the attribute is present in this instance of Thead.</summary>
		internal bool Haslanguage() { return(HasDomChild(NodeType.Attribute, "", "language")); }

		/// <summary>Supplies a new instance of the attribute</summary>
		internal SchemaString Newlanguage() { return(new SchemaString()); }

		/// <summary>Return the attribute.</summary>
		internal SchemaString GetlanguageAt(int index) { return(new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "language", index)))); }
		internal XmlNode GetStartinglanguageCursor() { return(GetDomFirstChild(NodeType.Attribute, "", "language")); }
		internal XmlNode GetAdvancedlanguageCursor(XmlNode curNode) { return(GetDomNextChild(NodeType.Attribute, "", "language", curNode)); }
		/// <summary>
		/// Takes the node's Value from any node passed in. Use only nodes from the language cursor
		/// methods.
		/// </summary>
		internal SchemaString GetlanguageValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw (new XmlException("Out of range"));
			}
			return(new SchemaString(curNode.Value));
		}
		internal SchemaString Getlanguage() { return(GetlanguageAt(0)); }
		internal SchemaString language { get { return(GetlanguageAt(0)); } }

		/// <summary>Remove the attribute from this instance of Thead.</summary>
		internal void Removelanguage() { RemovelanguageAt(0); }
		internal void RemovelanguageAt(int index) { RemoveDomChildAt(NodeType.Attribute, "", "language", index); }

		/// <summary>Add a new instance of the attribute to Thead.</summary>
		internal void Addlanguage(SchemaString newValue) { if (newValue.IsNull() == false) AppendDomChild(NodeType.Attribute, "", "language", newValue.ToString()); }
		internal void InsertlanguageAt(SchemaString newValue, int index) { if (newValue.IsNull() == false) InsertDomChildAt(NodeType.Attribute, "", "language", index, newValue.ToString()); }
		/// <summary>
		/// No null check is made, unlike Addlanguage.
		/// </summary>
		internal void ReplacelanguageAt(SchemaString newValue, int index) { ReplaceDomChildAt(NodeType.Attribute, "", "language", index, newValue.ToString()); }
		#endregion

		#region styleCode Accessor methods
		/// <summary>Minimum number of occurrences of the styleCode in this instance of Thead.</summary>
		internal static int GetstyleCodeMinCount() { return(0); }
		internal static int styleCodeMinCount { get { return(0); } } 

		/// <summary>Maximum number of occurrences of the styleCode in this instance of Thead.</summary>
		internal static int GetstyleCodeMaxCount() { return(1); }
		internal static int styleCodeMaxCount { get { return(1); } } 

		/// <summary>Number of occurrences of the attribute in this instance of Thead.</summary>
		internal int GetstyleCodeCount() { return(DomChildCount(NodeType.Attribute, "", "styleCode")); }
		/// <summary>
		/// The count is 0 or 1.
		/// </summary>
		internal int styleCodeCount { get { return(DomChildCount(NodeType.Attribute, "", "styleCode")); } }

		/// <summary>Check whether the attribute is present in this instance of Thead.</summary>
		internal bool HasstyleCode() { return(HasDomChild(NodeType.Attribute, "", "styleCode")); }

		/// <summary>Supplies a new instance of the attribute</summary>
		internal SchemaString NewstyleCode() { return(new SchemaString()); }

		/// <summary>Return the attribute.</summary>
		internal SchemaString GetstyleCodeAt(int index) { return(new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "styleCode", index)))); }
		internal XmlNode GetStartingstyleCodeCursor() { return(GetDomFirstChild(NodeType.Attribute, "", "styleCode")); }
		internal XmlNode GetAdvancedstyleCodeCursor(XmlNode curNode) { return(GetDomNextChild(NodeType.Attribute, "", "styleCode", curNode)); }
		internal SchemaString GetstyleCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw (new XmlException("Out of range"));
			}
			return(new SchemaString(curNode.Value));
		}
		internal SchemaString GetstyleCode() { return(GetstyleCodeAt(0)); }
		internal SchemaString styleCode { get { return(GetstyleCodeAt(0)); } }

		/// <summary>Remove the attribute from this instance of Thead.</summary>
		internal void RemovestyleCode() { RemovestyleCodeAt(0); }
		internal void RemovestyleCodeAt(int index) { RemoveDomChildAt(NodeType.Attribute, "", "styleCode", index); }

		/// <summary>Add a new instance of the attribute to Thead.</summary>
		internal void AddstyleCode(SchemaString newValue) { if (newValue.IsNull() == false) AppendDomChild(NodeType.Attribute, "", "styleCode", newValue.ToString()); }
		internal void InsertstyleCodeAt(SchemaString newValue, int index) { if (newValue.IsNull() == false) InsertDomChildAt(NodeType.Attribute, "", "styleCode", index, newValue.ToString()); }
		/// <summary>
		/// No null check is made, unlike AddstyleCode.
		/// </summary>
		internal void ReplacestyleCodeAt(SchemaString newValue, int index) { ReplaceDomChildAt(NodeType.Attribute, "", "styleCode", index, newValue.ToString()); }
		#endregion

		#region align Accessor methods
		/// <summary>Minimum number of occurrences of the align in this instance of Thead.</summary>
		internal static int GetalignMinCount() { return(0); }
		internal static int alignMinCount { get { return(0); } } 

		/// <summary>Maximum number of occurrences of the align in this instance of Thead.</summary>
		internal static int GetalignMaxCount() { return(1); }
		internal static int alignMaxCount { get { return(1); } } 

		/// <summary>Number of occurrences of the attribute in this instance of Thead.</summary>
		internal int GetalignCount() { return(DomChildCount(NodeType.Attribute, "", "align")); }
		/// <summary>
		/// The count is 0 or 1.
		/// </summary>
		internal int alignCount { get { return(DomChildCount(NodeType.Attribute, "", "align")); } }

		/// <summary>Check whether the attribute is present in this instance of Thead.</summary>
		internal bool Hasalign() { return(HasDomChild(NodeType.Attribute, "", "align")); }

		/// <summary>Supplies a new instance of the attribute</summary>
		internal alignType Newalign() { return(new alignType()); }

		/// <summary>Return the attribute.</summary>
		internal alignType GetalignAt(int index) { return(new alignType(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "align", index)))); }
		internal XmlNode GetStartingalignCursor() { return(GetDomFirstChild(NodeType.Attribute, "", "align")); }
		internal XmlNode GetAdvancedalignCursor(XmlNode curNode) { return(GetDomNextChild(NodeType.Attribute, "", "align", curNode)); }
		internal alignType GetalignValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw (new XmlException("Out of range"));
			}
			return(new alignType(curNode.Value));
		}
		internal alignType Getalign() { return(GetalignAt(0)); }
		internal alignType align { get { return(GetalignAt(0)); } }

		/// <summary>Remove the attribute from this instance of Thead.</summary>
		internal void Removealign() { RemovealignAt(0); }
		internal void RemovealignAt(int index) { RemoveDomChildAt(NodeType.Attribute, "", "align", index); }

		/// <summary>Add a new instance of the attribute to Thead.</summary>
		internal void Addalign(alignType newValue) { if (newValue.IsNull() == false) AppendDomChild(NodeType.Attribute, "", "align", newValue.ToString()); }
		internal void InsertalignAt(alignType newValue, int index) { if (newValue.IsNull() == false) InsertDomChildAt(NodeType.Attribute, "", "align", index, newValue.ToString()); }
		/// <summary>
		/// No null check is made, unlike Addalign.
		/// </summary>
		internal void ReplacealignAt(alignType newValue, int index) { ReplaceDomChildAt(NodeType.Attribute, "", "align", index, newValue.ToString()); }
		#endregion

		#region char2 Accessor methods
		/// <summary>Minimum number of occurrences of the char2 in this instance of Thead.</summary>
		internal static int Getchar2MinCount() { return(0); }
		internal static int char2MinCount { get { return(0); } } 

		/// <summary>Maximum number of occurrences of the char2 in this instance of Thead.</summary>
		internal static int Getchar2MaxCount() { return(1); }
		internal static int char2MaxCount { get { return(1); } } 

		/// <summary>Number of occurrences of the attribute in this instance of Thead.</summary>
		internal int Getchar2Count() { return(DomChildCount(NodeType.Attribute, "", "char")); }
		/// <summary>
		/// Counts the XML attribute "char". All char2 members map to that name.
		/// </summary>
		internal int char2Count { get { return(DomChildCount(NodeType.Attribute, "", "char")); } }

		/// <summary>Check whether the attribute is present in this instance of Thead.</summary>
		internal bool Haschar2() { return(HasDomChild(NodeType.Attribute, "", "char")); }

		/// <summary>Supplies a new instance of the attribute</summary>
		internal SchemaString Newchar2() { return(new SchemaString()); }

		/// <summary>Return the attribute.</summary>
		internal SchemaString Getchar2At(int index) { return(new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "char", index)))); }
		internal XmlNode GetStartingchar2Cursor() { return(GetDomFirstChild(NodeType.Attribute, "", "char")); }
		internal XmlNode GetAdvancedchar2Cursor(XmlNode curNode) { return(GetDomNextChild(NodeType.Attribute, "", "char", curNode)); }
		internal SchemaString Getchar2ValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw (new XmlException("Out of range"));
			}
			return(new SchemaString(curNode.Value));
		}
		internal SchemaString Getchar2() { return(Getchar2At(0)); }
		internal SchemaString char2 { get { return(Getchar2At(0)); } }

		/// <summary>Remove the attribute from this instance of Thead.</summary>
		internal void Removechar2() { Removechar2At(0); }
		internal void Removechar2At(int index) { RemoveDomChildAt(NodeType.Attribute, "", "char", index); }

		/// <summary>Add a new instance of the attribute to Thead.</summary>
		internal void Addchar2(SchemaString newValue) { if (newValue.IsNull() == false) AppendDomChild(NodeType.Attribute, "", "char", newValue.ToString()); }
		internal void Insertchar2At(SchemaString newValue, int index) { if (newValue.IsNull() == false) InsertDomChildAt(NodeType.Attribute, "", "char", index, newValue.ToString()); }
		/// <summary>
		/// No null check is made, unlike Addchar2.
		/// </summary>
		internal void Replacechar2At(SchemaString newValue, int index) { ReplaceDomChildAt(NodeType.Attribute, "", "char", index, newValue.ToString()); }
		#endregion

		#region charoff Accessor methods
		/// <summary>Minimum number of occurrences of the charoff in this instance of Thead.</summary>
		internal static int GetcharoffMinCount() { return(0); }
		internal static int charoffMinCount { get { return(0); } } 

		/// <summary>Maximum number of occurrences of the charoff in this instance of Thead.</summary>
		internal static int GetcharoffMaxCount() { return(1); }
		internal static int charoffMaxCount { get { return(1); } } 

		/// <summary>Number of occurrences of the attribute in this instance of Thead.</summary>
		internal int GetcharoffCount() { return(DomChildCount(NodeType.Attribute, "", "charoff")); }
		/// <summary>
		/// The count is 0 or 1.
		/// </summary>
		internal int charoffCount { get { return(DomChildCount(NodeType.Attribute, "", "charoff")); } }

		/// <summary>Check whether the attribute is present in this instance of Thead.</summary>
		internal bool Hascharoff() { return(HasDomChild(NodeType.Attribute, "", "charoff")); }

		/// <summary>Supplies a new instance of the attribute</summary>
		internal SchemaString Newcharoff() { return(new SchemaString()); }

		/// <summary>Return the attribute.</summary>
		internal SchemaString GetcharoffAt(int index) { return(new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "charoff", index)))); }
		internal XmlNode GetStartingcharoffCursor() { return(GetDomFirstChild(NodeType.Attribute, "", "charoff")); }
		internal XmlNode GetAdvancedcharoffCursor(XmlNode curNode) { return(GetDomNextChild(NodeType.Attribute, "", "charoff", curNode)); }
		internal SchemaString GetcharoffValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw (new XmlException("Out of range"));
			}
			return(new SchemaString(curNode.Value));
		}
		internal SchemaString Getcharoff() { return(GetcharoffAt(0)); }
		internal SchemaString charoff { get { return(GetcharoffAt(0)); } }

		/// <summary>Remove the attribute from this instance of Thead.</summary>
		internal void Removecharoff() { RemovecharoffAt(0); }
		internal void RemovecharoffAt(int index) { RemoveDomChildAt(NodeType.Attribute, "", "charoff", index); }

		/// <summary>Add a new instance of the attribute to Thead.</summary>
		internal void Addcharoff(SchemaString newValue) { if (newValue.IsNull() == false) AppendDomChild(NodeType.Attribute, "", "charoff", newValue.ToString()); }
		internal void InsertcharoffAt(SchemaString newValue, int index) { if (newValue.IsNull() == false) InsertDomChildAt(NodeType.Attribute, "", "charoff", index, newValue.ToString()); }
		/// <summary>
		/// No null check is made, unlike Addcharoff.
		/// </summary>
		internal void ReplacecharoffAt(SchemaString newValue, int index) { ReplaceDomChildAt(NodeType.Attribute, "", "charoff", index, newValue.ToString()); }
		#endregion

		#region valign Accessor methods
		/// <summary>Minimum number of occurrences of the valign in this instance of Thead.</summary>
		internal static int GetvalignMinCount() { return(0); }
		internal static int valignMinCount { get { return(0); } } 

		/// <summary>Maximum number of occurrences of the valign in this instance of Thead.</summary>
		internal static int GetvalignMaxCount() { return(1); }
		internal static int valignMaxCount { get { return(1); } } 

		/// <summary>Number of occurrences of the attribute in this instance of Thead.</summary>
		internal int GetvalignCount() { return(DomChildCount(NodeType.Attribute, "", "valign")); }
		/// <summary>
		/// The count is 0 or 1.
		/// </summary>
		internal int valignCount { get { return(DomChildCount(NodeType.Attribute, "", "valign")); } }

		/// <summary>Check whether the attribute is present in this instance of Thead.</summary>
		internal bool Hasvalign() { return(HasDomChild(NodeType.Attribute, "", "valign")); }

		/// <summary>Supplies a new instance of the attribute</summary>
		internal valignType Newvalign() { return(new valignType()); }

		/// <summary>Return the attribute.</summary>
		internal valignType GetvalignAt(int index) { return(new valignType(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "valign", index)))); }
		internal XmlNode GetStartingvalignCursor() { return(GetDomFirstChild(NodeType.Attribute, "", "valign")); }
		internal XmlNode GetAdvancedvalignCursor(XmlNode curNode) { return(GetDomNextChild(NodeType.Attribute, "", "valign", curNode)); }
		internal valignType GetvalignValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw (new XmlException("Out of range"));
			}
			return(new valignType(curNode.Value));
		}
		internal valignType Getvalign() { return(GetvalignAt(0)); }
		internal valignType valign { get { return(GetvalignAt(0)); } }

		/// <summary>Remove the attribute from this instance of Thead.</summary>
		internal void Removevalign() { RemovevalignAt(0); }
		internal void RemovevalignAt(int index) { RemoveDomChildAt(NodeType.Attribute, "", "valign", index); }

		/// <summary>Add a new instance of the attribute to Thead.</summary>
		internal void Addvalign(valignType newValue) { if (newValue.IsNull() == false) AppendDomChild(NodeType.Attribute, "", "valign", newValue.ToString()); }
		internal void InsertvalignAt(valignType newValue, int index) { if (newValue.IsNull() == false) InsertDomChildAt(NodeType.Attribute, "", "valign", index, newValue.ToString()); }
		/// <summary>
		/// No null check is made, unlike Addvalign.
		/// </summary>
		internal void ReplacevalignAt(valignType newValue, int index) { ReplaceDomChildAt(NodeType.Attribute, "", "valign", index, newValue.ToString()); }
		#endregion

		#region tr Accessor methods
		/// <summary>Minimum number of occurrences of the tr in this instance of Thead.</summary>
		internal static int GettrMinCount() { return(1); }
		/// <summary>
		/// Exactly one tr is required, since the minimum and maximum are both 1. This class does
		/// not enforce either bound. Removetr can leave zero rows and Addtr can add a second.
		/// </summary>
		internal static int trMinCount { get { return(1); } } 

		/// <summary>Maximum number of occurrences of the tr in this instance of Thead.</summary>
		internal static int GettrMaxCount() { return(1); }
		internal static int trMaxCount { get { return(1); } } 

		/// <summary>Number of occurrences of the element in this instance of Thead.</summary>
		internal int GettrCount() { return(DomChildCount(NodeType.Element, "urn:hl7-org:v3", "tr")); }
		/// <summary>
		/// Only tr elements in urn:hl7-org:v3 count. Rows in any other namespace read as 0.
		/// </summary>
		internal int trCount { get { return(DomChildCount(NodeType.Element, "urn:hl7-org:v3", "tr")); } }

		/// <summary>Check whether the element is present in this instance of Thead.</summary>
		internal bool Hastr() { return(HasDomChild(NodeType.Element, "urn:hl7-org:v3", "tr")); }
		/// <summary>
		/// Creates a tr element owned by this document but not attached. It appears in the output
		/// only after Addtr, InserttrAt or ReplacetrAt. It uses the bare name "tr" with no prefix,
		/// and AdjustPrefix can set one later.
		/// </summary>
		internal StrucDoc_Tr Newtr() { return(new StrucDoc_Tr((XmlNode)domNode.OwnerDocument.CreateElement("tr", "urn:hl7-org:v3"))); }

		/// <summary>Return the element.</summary>
		internal StrucDoc_Tr GettrAt(int index) { return(new StrucDoc_Tr((XmlNode)GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "tr", index))); }
		internal XmlNode GetStartingtrCursor() { return(GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "tr")); }
		internal XmlNode GetAdvancedtrCursor(XmlNode curNode) { return(GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "tr", curNode)); }
		/// <summary>
		/// Wraps whatever node is passed in. The caller must pass a node from the tr cursor
		/// methods.
		/// </summary>
		internal StrucDoc_Tr GettrValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw (new XmlException("Out of range"));
			}
			return(new StrucDoc_Tr(curNode));
		}
		internal StrucDoc_Tr Gettr() { return(GettrAt(0)); }
		/// <summary>
		/// Always the first row. This matches the fixed count of one.
		/// </summary>
		internal StrucDoc_Tr tr { get { return(GettrAt(0)); } }

		/// <summary>Remove the element from this instance of Thead.</summary>
		internal void Removetr() { RemovetrAt(0); }
		/// <summary>
		/// Removing the only row leaves the thead below its minimum of 1.
		/// </summary>
		internal void RemovetrAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "tr", index); }

		/// <summary>Add a new instance of the element to Thead.</summary>
		internal void Addtr(StrucDoc_Tr newValue) { AppendDomElement("urn:hl7-org:v3", "tr", newValue); }
		internal void InserttrAt(StrucDoc_Tr newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "tr", index, newValue); }
		/// <summary>
		/// Replacing index 0 keeps the single-row rule intact, where adding a row would not.
		/// </summary>
		internal void ReplacetrAt(StrucDoc_Tr newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "tr", index, newValue); }
		#endregion

		/// <summary>
		/// Must run in every constructor. Each collection's parent stays null until this runs, and
		/// enumerating a collection with a null parent throws NullReferenceException on the first
		/// MoveNext.
		/// </summary>
		private void SetCollectionParents()
		{
			MyIDs.Parent = this;
			Mylanguages.Parent = this;
			MystyleCodes.Parent = this;
			Myaligns.Parent = this;
			Mychar2s.Parent = this;
			Mycharoffs.Parent = this;
			Myvaligns.Parent = this;
			Mytrs.Parent = this;
		}
	}
}
