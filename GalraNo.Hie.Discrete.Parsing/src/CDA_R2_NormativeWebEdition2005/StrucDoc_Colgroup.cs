/*
 * Wraps one XML table column-group element and gives typed read and write access to its nine
 * attributes (ID, language, styleCode, span, width, align, char, charoff, valign) and to its col
 * child elements. Nothing is cached: every count, lookup, insert, replace or removal goes straight
 * to the underlying DOM node through the Node base helpers, which are keyed by node type,
 * namespace and local name. Attributes are matched in the empty namespace and col elements in
 * urn:hl7-org:v3. Each item kind also has a nested collection and enumerator pair for foreach,
 * plus a cursor trio for walking matching nodes directly. Every constructor links those
 * collections back to the instance before it is used.
 */
using System;
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	/// <summary>
	/// The Colgroup element is a wrapper around groups of columns of the table.  This
	/// element is used to either permit a group of columns to share attribute values
	/// or allow the column widths to be expressed in a proportional (percent) manner.
	/// </summary>
	internal class StrucDoc_Colgroup : Node
	{
		/// <summary>
		/// Each of the four constructors defers to the matching Node base constructor and then
		/// calls SetCollectionParents. The collection fields are created by their initializers
		/// before this body runs, so only their Parent links remain to be set. A new constructor
		/// must make the same call, or enumerating any My... collection would dereference a null
		/// parent and throw NullReferenceException.
		/// </summary>
		internal StrucDoc_Colgroup(XmlDocument doc) : base(doc)
		{
			SetCollectionParents();
		}

		internal StrucDoc_Colgroup(XmlNode node) : base(node)
		{
			SetCollectionParents();
		}

		internal StrucDoc_Colgroup(Node node) : base(node)
		{
			SetCollectionParents();
		}

		internal StrucDoc_Colgroup(Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Visits every known attribute and each col child and calls InternalAdjustPrefix on it,
		/// passing false for attributes and true for elements. For col children it then wraps the
		/// same DOM node in a StrucDoc_Col and runs that type's AdjustPrefix, so the walk reaches
		/// the whole col subtree and not just this element. An attribute or child kind added to the
		/// class needs its own loop here, or it will be skipped.
		/// </summary>
		internal override void AdjustPrefix()
		{
			XmlNode curNode;
			// Each loop starts at the first matching attribute and advances from the current node
			// until the helper returns null, which ends the walk. If the attribute is absent, the
			// body never runs.
			for (curNode = GetDomFirstChild(NodeType.Attribute, "", "ID"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "ID", curNode)) 
				InternalAdjustPrefix(curNode, false);
			for (curNode = GetDomFirstChild(NodeType.Attribute, "", "language"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "language", curNode)) 
				InternalAdjustPrefix(curNode, false);
			for (curNode = GetDomFirstChild(NodeType.Attribute, "", "styleCode"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "styleCode", curNode)) 
				InternalAdjustPrefix(curNode, false);
			for (curNode = GetDomFirstChild(NodeType.Attribute, "", "span"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "span", curNode)) 
				InternalAdjustPrefix(curNode, false);
			for (curNode = GetDomFirstChild(NodeType.Attribute, "", "width"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "width", curNode)) 
				InternalAdjustPrefix(curNode, false);
			for (curNode = GetDomFirstChild(NodeType.Attribute, "", "align"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "align", curNode)) 
				InternalAdjustPrefix(curNode, false);
			for (curNode = GetDomFirstChild(NodeType.Attribute, "", "char"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "char", curNode)) 
				InternalAdjustPrefix(curNode, false);
			for (curNode = GetDomFirstChild(NodeType.Attribute, "", "charoff"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "charoff", curNode)) 
				InternalAdjustPrefix(curNode, false);
			for (curNode = GetDomFirstChild(NodeType.Attribute, "", "valign"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "valign", curNode)) 
				InternalAdjustPrefix(curNode, false);
			// Unlike the attributes above, col elements are matched in the urn:hl7-org:v3
			// namespace.
			for (curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "col"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "col", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// The wrapper is created only to reach the col type's own prefix walk over this
				// node and is not kept.
				new StrucDoc_Col(curNode).AdjustPrefix();
			}
		}

		// ID is 0..1
		internal static int GetIDMinCount()
		{
			// The minimum and maximum are fixed constants reported to callers. Nothing in this
			// class checks IDCount against them before adding, inserting or removing, so callers
			// that need validation must compare the counts themselves.
			return 0;
		}
		internal static int IDMinCount
		{
			get
			{
				return GetIDMinCount();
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
				return GetIDMaxCount();
			}
		}

		internal int GetIDCount()
		{
			// Counted live from the DOM on every call, so the result reflects any add or remove
			// made since the last call. The enumerators depend on this, because MoveNext re-reads
			// the count on every step.
			return DomChildCount(NodeType.Attribute, "", "ID");
		}
		internal int IDCount
		{
			get
			{
				return GetIDCount();
			}
		}

		internal bool HasID()
		{
			return HasDomChild(NodeType.Attribute, "", "ID");
		}

		/// <summary>
		/// Returns a fresh SchemaString that is not linked to any attribute. It only becomes part
		/// of the document when passed to AddID, InsertIDAt or ReplaceIDAt.
		/// </summary>
		internal SchemaString NewID()
		{
			return new SchemaString();
		}

		internal SchemaString GetIDAt(int index)
		{
			// Finds the index-th matching attribute through the base helper and wraps its text.
			// With a 0..1 attribute, index 0 is the only position that can exist.
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "ID", index)));
		}

			
		/// <summary>
		/// Gives foreach access to the ID values. It holds no data of its own, only the parent set
		/// by SetCollectionParents, and each GetEnumerator call starts a new, independent
		/// enumerator over that parent.
		/// </summary>
		internal class IDCollection : IEnumerable
		{
			private StrucDoc_Colgroup parent;
			internal	StrucDoc_Colgroup	Parent
			{
				set { parent = value; }
			}

			/// <summary>
			/// This strongly typed overload lets foreach see Current as a SchemaString without a
			/// cast. The explicit interface version below returns the same kind of enumerator to
			/// non-generic callers.
			/// </summary>
			internal IDEnumerator GetEnumerator()
			{
				return new IDEnumerator(parent);
			}

			#region IEnumerable Members

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			#endregion
		}
				
		/// <summary>
		/// The index starts at -1 so the first MoveNext lands on 0. Example with one ID attribute:
		/// MoveNext sets nIndex to 0 and returns 0 &lt; 1, which is true; Current reads GetIDAt(0);
		/// the next MoveNext sets 1 and returns 1 &lt; 1, which is false, ending the loop.
		/// </summary>
		internal class IDEnumerator : IEnumerator
		{
			int					nIndex;
			StrucDoc_Colgroup	parent;

			internal IDEnumerator(StrucDoc_Colgroup par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{ 
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// The bound is read from the parent on every step, so attributes added or removed
				// during iteration shift where the loop stops.
				return(nIndex < parent.IDCount);
			}

			internal SchemaString Current
			{
				// Only meaningful after MoveNext has returned true. Before the first MoveNext, or
				// after Reset, nIndex is -1 and is passed unchanged to GetIDAt.
				get { return(parent.GetIDAt(nIndex)); }
			}

			#region IEnumerator Members

			object IEnumerator.Current
			{
				get { return Current;}
			}

			#endregion

			
		}
		/// <summary>
		/// Created by its initializer for every instance. Its Parent is linked by
		/// SetCollectionParents, which runs from each constructor.
		/// </summary>
		internal IDCollection MyIDs = new IDCollection();

		/// <summary>
		/// The cursor trio walks nodes without index lookups: start with GetStartingIDCursor, read
		/// with GetIDValueAtCursor, and move on with GetAdvancedIDCursor until it returns null.
		/// </summary>
		internal XmlNode GetStartingIDCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "ID");
		}

		internal XmlNode GetAdvancedIDCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "ID", curNode);
		}

		internal SchemaString GetIDValueAtCursor(XmlNode curNode)
		{
			// A null cursor means the walk has passed the last attribute or none existed. Reading
			// it is rejected with an XmlException rather than a NullReferenceException.
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SchemaString(curNode.Value);
		}

		/// <summary>
		/// Both GetID and the ID property are shorthand for index 0, the single occurrence the 0..1
		/// bounds allow.
		/// </summary>
		internal SchemaString GetID()
		{
			return GetIDAt(0);
		}
		internal SchemaString ID
		{
			get
			{
				return GetIDAt(0);
			}
		}

		internal void RemoveIDAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "ID", index);
		}

		internal void RemoveID()
		{
			// Always targets index 0; with at most one ID this removes the only one.
			RemoveIDAt(0);
		}
		internal void AddID(SchemaString newValue)
		{
			// A SchemaString whose IsNull is true is ignored silently, so adding an unset value
			// leaves the document unchanged and raises no error.
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "ID", newValue.ToString());
		}

		internal void InsertIDAt(SchemaString newValue, int index)
		{
			// The same IsNull guard as AddID applies. The index is handed to the base helper
			// unchecked.
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "ID", index, newValue.ToString());
		}

		internal void ReplaceIDAt(SchemaString newValue, int index)
		{
			// Unlike AddID and InsertIDAt, this makes no IsNull check; the value's ToString result
			// is written as given.
			ReplaceDomChildAt(NodeType.Attribute, "", "ID", index, newValue.ToString());
		}

		// language is 0..1
		internal static int GetlanguageMinCount()
		{
			// The language members repeat the ID pattern exactly: fixed bounds of 0..1, live DOM
			// counts, index-0 shorthands, and null-skipping Add and Insert.
			return 0;
		}
		internal static int languageMinCount
		{
			get
			{
				return GetlanguageMinCount();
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
				return GetlanguageMaxCount();
			}
		}

		internal int GetlanguageCount()
		{
			// Like every count here, this is recomputed from the DOM each time rather than stored.
			return DomChildCount(NodeType.Attribute, "", "language");
		}
		internal int languageCount
		{
			get
			{
				return GetlanguageCount();
			}
		}

		internal bool Haslanguage()
		{
			return HasDomChild(NodeType.Attribute, "", "language");
		}

		internal SchemaString Newlanguage()
		{
			return new SchemaString();
		}

		internal SchemaString GetlanguageAt(int index)
		{
			// The attribute text is wrapped unchanged; no language value is checked or normalised
			// in this class.
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "language", index)));
		}

			
		internal class languageCollection : IEnumerable
		{
			private StrucDoc_Colgroup parent;
			internal	StrucDoc_Colgroup	Parent
			{
				set { parent = value; }
			}

			internal languageEnumerator GetEnumerator()
			{
				return new languageEnumerator(parent);
			}

			#region IEnumerable Members

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			#endregion
		}
				
		internal class languageEnumerator : IEnumerator
		{
			int					nIndex;
			StrucDoc_Colgroup	parent;

			internal languageEnumerator(StrucDoc_Colgroup par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{ 
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Re-reads languageCount on every step, as the ID enumerator does.
				return(nIndex < parent.languageCount);
			}

			internal SchemaString Current
			{
				get { return(parent.GetlanguageAt(nIndex)); }
			}

			#region IEnumerator Members

			object IEnumerator.Current
			{
				get { return Current;}
			}

			#endregion

			
		}
		/// <summary>
		/// Linked to this instance by SetCollectionParents; until then, its enumerators would hold
		/// a null parent.
		/// </summary>
		internal languageCollection Mylanguages = new languageCollection();

		internal XmlNode GetStartinglanguageCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "language");
		}

		internal XmlNode GetAdvancedlanguageCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "language", curNode);
		}

		internal SchemaString GetlanguageValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			// Throws for a null cursor, so callers must test the result of the start or advance
			// call before reading it.
			return new SchemaString(curNode.Value);
		}

		internal SchemaString Getlanguage()
		{
			return GetlanguageAt(0);
		}
		internal SchemaString language
		{
			get
			{
				return GetlanguageAt(0);
			}
		}

		internal void RemovelanguageAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "language", index);
		}

		internal void Removelanguage()
		{
			RemovelanguageAt(0);
		}
		internal void Addlanguage(SchemaString newValue)
		{
			// Null values are skipped, so a caller cannot use Addlanguage to create an empty
			// attribute.
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "language", newValue.ToString());
		}

		internal void InsertlanguageAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "language", index, newValue.ToString());
		}

		internal void ReplacelanguageAt(SchemaString newValue, int index)
		{
			// No IsNull check is made here, so this differs from Addlanguage and InsertlanguageAt.
			ReplaceDomChildAt(NodeType.Attribute, "", "language", index, newValue.ToString());
		}

		// styleCode is 0..1
		internal static int GetstyleCodeMinCount()
		{
			return 0;
		}
		internal static int styleCodeMinCount
		{
			get
			{
				return GetstyleCodeMinCount();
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
				return GetstyleCodeMaxCount();
			}
		}

		internal int GetstyleCodeCount()
		{
			// styleCode follows the same live-count pattern; the whole attribute text is treated
			// as one SchemaString, with no splitting into parts.
			return DomChildCount(NodeType.Attribute, "", "styleCode");
		}
		internal int styleCodeCount
		{
			get
			{
				return GetstyleCodeCount();
			}
		}

		internal bool HasstyleCode()
		{
			return HasDomChild(NodeType.Attribute, "", "styleCode");
		}

		internal SchemaString NewstyleCode()
		{
			return new SchemaString();
		}

		internal SchemaString GetstyleCodeAt(int index)
		{
			// Returns the attribute text as a single SchemaString; any inner structure in the
			// value is left for the caller to interpret.
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "styleCode", index)));
		}

			
		internal class styleCodeCollection : IEnumerable
		{
			private StrucDoc_Colgroup parent;
			internal	StrucDoc_Colgroup	Parent
			{
				set { parent = value; }
			}

			internal styleCodeEnumerator GetEnumerator()
			{
				return new styleCodeEnumerator(parent);
			}

			#region IEnumerable Members

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			#endregion
		}
				
		internal class styleCodeEnumerator : IEnumerator
		{
			int					nIndex;
			StrucDoc_Colgroup	parent;

			internal styleCodeEnumerator(StrucDoc_Colgroup par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{ 
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Example: with no styleCode attribute, the first MoveNext sets nIndex to 0 and
				// returns 0 < 0, which is false, so a foreach body never runs.
				return(nIndex < parent.styleCodeCount);
			}

			internal SchemaString Current
			{
				get { return(parent.GetstyleCodeAt(nIndex)); }
			}

			#region IEnumerator Members

			object IEnumerator.Current
			{
				get { return Current;}
			}

			#endregion

			
		}
		/// <summary>
		/// One of ten collection fields linked in SetCollectionParents.
		/// </summary>
		internal styleCodeCollection MystyleCodes = new styleCodeCollection();

		internal XmlNode GetStartingstyleCodeCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "styleCode");
		}

		internal XmlNode GetAdvancedstyleCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "styleCode", curNode);
		}

		internal SchemaString GetstyleCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SchemaString(curNode.Value);
		}

		internal SchemaString GetstyleCode()
		{
			return GetstyleCodeAt(0);
		}
		internal SchemaString styleCode
		{
			get
			{
				return GetstyleCodeAt(0);
			}
		}

		internal void RemovestyleCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "styleCode", index);
		}

		internal void RemovestyleCode()
		{
			RemovestyleCodeAt(0);
		}
		internal void AddstyleCode(SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "styleCode", newValue.ToString());
		}

		internal void InsertstyleCodeAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "styleCode", index, newValue.ToString());
		}

		internal void ReplacestyleCodeAt(SchemaString newValue, int index)
		{
			// Writes newValue.ToString() with no IsNull guard, unlike AddstyleCode.
			ReplaceDomChildAt(NodeType.Attribute, "", "styleCode", index, newValue.ToString());
		}

		// span is 0..1
		internal static int GetspanMinCount()
		{
			return 0;
		}
		internal static int spanMinCount
		{
			get
			{
				return GetspanMinCount();
			}
		}

		internal static int GetspanMaxCount()
		{
			return 1;
		}
		internal static int spanMaxCount
		{
			get
			{
				return GetspanMaxCount();
			}
		}

		internal int GetspanCount()
		{
			// span is kept as text. This class does no numeric parsing, so a span value is stored
			// and returned exactly as its SchemaString form.
			return DomChildCount(NodeType.Attribute, "", "span");
		}
		internal int spanCount
		{
			get
			{
				return GetspanCount();
			}
		}

		internal bool Hasspan()
		{
			return HasDomChild(NodeType.Attribute, "", "span");
		}

		internal SchemaString Newspan()
		{
			return new SchemaString();
		}

		internal SchemaString GetspanAt(int index)
		{
			// The value is wrapped as a SchemaString and is not converted to a number here.
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "span", index)));
		}

			
		internal class spanCollection : IEnumerable
		{
			private StrucDoc_Colgroup parent;
			internal	StrucDoc_Colgroup	Parent
			{
				set { parent = value; }
			}

			internal spanEnumerator GetEnumerator()
			{
				return new spanEnumerator(parent);
			}

			#region IEnumerable Members

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			#endregion
		}
				
		internal class spanEnumerator : IEnumerator
		{
			int					nIndex;
			StrucDoc_Colgroup	parent;

			internal spanEnumerator(StrucDoc_Colgroup par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{ 
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Stops once nIndex reaches spanCount, which is 0 or 1 for a well-formed element.
				return(nIndex < parent.spanCount);
			}

			internal SchemaString Current
			{
				get { return(parent.GetspanAt(nIndex)); }
			}

			#region IEnumerator Members

			object IEnumerator.Current
			{
				get { return Current;}
			}

			#endregion

			
		}
		internal spanCollection Myspans = new spanCollection();

		internal XmlNode GetStartingspanCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "span");
		}

		internal XmlNode GetAdvancedspanCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "span", curNode);
		}

		internal SchemaString GetspanValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			// Builds the value directly from the cursor node's text, without looking up an index.
			return new SchemaString(curNode.Value);
		}

		internal SchemaString Getspan()
		{
			return GetspanAt(0);
		}
		internal SchemaString span
		{
			get
			{
				return GetspanAt(0);
			}
		}

		internal void RemovespanAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "span", index);
		}

		internal void Removespan()
		{
			RemovespanAt(0);
		}
		internal void Addspan(SchemaString newValue)
		{
			// Skips an unset value, leaving any existing span attribute untouched.
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "span", newValue.ToString());
		}

		internal void InsertspanAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "span", index, newValue.ToString());
		}

		internal void ReplacespanAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "span", index, newValue.ToString());
		}

		// width is 0..1
		internal static int GetwidthMinCount()
		{
			return 0;
		}
		internal static int widthMinCount
		{
			get
			{
				return GetwidthMinCount();
			}
		}

		internal static int GetwidthMaxCount()
		{
			return 1;
		}
		internal static int widthMaxCount
		{
			get
			{
				return GetwidthMaxCount();
			}
		}

		internal int GetwidthCount()
		{
			// width is also plain text. A proportional value such as "25%" is stored and read back
			// as that string, with no parsing in this class.
			return DomChildCount(NodeType.Attribute, "", "width");
		}
		internal int widthCount
		{
			get
			{
				return GetwidthCount();
			}
		}

		internal bool Haswidth()
		{
			return HasDomChild(NodeType.Attribute, "", "width");
		}

		internal SchemaString Newwidth()
		{
			return new SchemaString();
		}

		internal SchemaString GetwidthAt(int index)
		{
			// Wraps the width text unchanged, so any unit or percent sign stays in the returned
			// SchemaString.
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "width", index)));
		}

			
		internal class widthCollection : IEnumerable
		{
			private StrucDoc_Colgroup parent;
			internal	StrucDoc_Colgroup	Parent
			{
				set { parent = value; }
			}

			internal widthEnumerator GetEnumerator()
			{
				return new widthEnumerator(parent);
			}

			#region IEnumerable Members

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			#endregion
		}
				
		internal class widthEnumerator : IEnumerator
		{
			int					nIndex;
			StrucDoc_Colgroup	parent;

			internal widthEnumerator(StrucDoc_Colgroup par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{ 
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Uses the live widthCount, so a width added mid-loop would be visited.
				return(nIndex < parent.widthCount);
			}

			internal SchemaString Current
			{
				get { return(parent.GetwidthAt(nIndex)); }
			}

			#region IEnumerator Members

			object IEnumerator.Current
			{
				get { return Current;}
			}

			#endregion

			
		}
		/// <summary>
		/// Linked by SetCollectionParents, like the other collection fields.
		/// </summary>
		internal widthCollection Mywidths = new widthCollection();

		internal XmlNode GetStartingwidthCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "width");
		}

		internal XmlNode GetAdvancedwidthCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "width", curNode);
		}

		internal SchemaString GetwidthValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			// Rejects a null cursor with an XmlException before reading Value.
			return new SchemaString(curNode.Value);
		}

		internal SchemaString Getwidth()
		{
			return GetwidthAt(0);
		}
		internal SchemaString width
		{
			get
			{
				return GetwidthAt(0);
			}
		}

		internal void RemovewidthAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "width", index);
		}

		internal void Removewidth()
		{
			RemovewidthAt(0);
		}
		internal void Addwidth(SchemaString newValue)
		{
			// Ignored when IsNull is true.
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "width", newValue.ToString());
		}

		internal void InsertwidthAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "width", index, newValue.ToString());
		}

		internal void ReplacewidthAt(SchemaString newValue, int index)
		{
			// Not guarded by IsNull, unlike Addwidth and InsertwidthAt.
			ReplaceDomChildAt(NodeType.Attribute, "", "width", index, newValue.ToString());
		}

		// align is 0..1
		internal static int GetalignMinCount()
		{
			return 0;
		}
		internal static int alignMinCount
		{
			get
			{
				return GetalignMinCount();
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
				return GetalignMaxCount();
			}
		}

		internal int GetalignCount()
		{
			// align is counted like the string attributes, but its values are typed as alignType
			// rather than SchemaString.
			return DomChildCount(NodeType.Attribute, "", "align");
		}
		internal int alignCount
		{
			get
			{
				return GetalignCount();
			}
		}

		internal bool Hasalign()
		{
			return HasDomChild(NodeType.Attribute, "", "align");
		}

		internal alignType Newalign()
		{
			// Returns a new, detached alignType. It is written to the document only through
			// Addalign, InsertalignAt or ReplacealignAt.
			return new alignType();
		}

		internal alignType GetalignAt(int index)
		{
			// The attribute text is handed to the alignType constructor; which values that type
			// accepts is decided there, not in this class.
			return new alignType(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "align", index)));
		}

			
		internal class alignCollection : IEnumerable
		{
			private StrucDoc_Colgroup parent;
			internal	StrucDoc_Colgroup	Parent
			{
				set { parent = value; }
			}

			internal alignEnumerator GetEnumerator()
			{
				return new alignEnumerator(parent);
			}

			#region IEnumerable Members

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			#endregion
		}
				
		internal class alignEnumerator : IEnumerator
		{
			int					nIndex;
			StrucDoc_Colgroup	parent;

			internal alignEnumerator(StrucDoc_Colgroup par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{ 
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Re-reads alignCount on every step.
				return(nIndex < parent.alignCount);
			}

			internal alignType Current
			{
				get { return(parent.GetalignAt(nIndex)); }
			}

			#region IEnumerator Members

			object IEnumerator.Current
			{
				get { return Current;}
			}

			#endregion

			
		}
		internal alignCollection Myaligns = new alignCollection();

		internal XmlNode GetStartingalignCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "align");
		}

		internal XmlNode GetAdvancedalignCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "align", curNode);
		}

		internal alignType GetalignValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			// Builds an alignType from the cursor node's text after the null check.
			return new alignType(curNode.Value);
		}

		internal alignType Getalign()
		{
			return GetalignAt(0);
		}
		internal alignType align
		{
			get
			{
				return GetalignAt(0);
			}
		}

		internal void RemovealignAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "align", index);
		}

		internal void Removealign()
		{
			RemovealignAt(0);
		}
		internal void Addalign(alignType newValue)
		{
			// alignType provides its own IsNull; unset values are skipped just as SchemaString
			// ones are.
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "align", newValue.ToString());
		}

		internal void InsertalignAt(alignType newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "align", index, newValue.ToString());
		}

		internal void ReplacealignAt(alignType newValue, int index)
		{
			// Stores the alignType's ToString result without an IsNull check.
			ReplaceDomChildAt(NodeType.Attribute, "", "align", index, newValue.ToString());
		}

		// char is 0..1
		internal static int Getchar2MinCount()
		{
			return 0;
		}
		internal static int char2MinCount
		{
			get
			{
				return Getchar2MinCount();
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
				return Getchar2MaxCount();
			}
		}

		internal int Getchar2Count()
		{
			// The char2 members read and write the attribute whose local name is char.
			return DomChildCount(NodeType.Attribute, "", "char");
		}
		internal int char2Count
		{
			get
			{
				return Getchar2Count();
			}
		}

		internal bool Haschar2()
		{
			return HasDomChild(NodeType.Attribute, "", "char");
		}

		internal SchemaString Newchar2()
		{
			return new SchemaString();
		}

		internal SchemaString Getchar2At(int index)
		{
			// Looks up the index-th char attribute and wraps its text as a SchemaString.
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "char", index)));
		}

			
		internal class char2Collection : IEnumerable
		{
			private StrucDoc_Colgroup parent;
			internal	StrucDoc_Colgroup	Parent
			{
				set { parent = value; }
			}

			internal char2Enumerator GetEnumerator()
			{
				return new char2Enumerator(parent);
			}

			#region IEnumerable Members

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			#endregion
		}
				
		internal class char2Enumerator : IEnumerator
		{
			int					nIndex;
			StrucDoc_Colgroup	parent;

			internal char2Enumerator(StrucDoc_Colgroup par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{ 
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Bounded by char2Count, which counts char attributes live.
				return(nIndex < parent.char2Count);
			}

			internal SchemaString Current
			{
				get { return(parent.Getchar2At(nIndex)); }
			}

			#region IEnumerator Members

			object IEnumerator.Current
			{
				get { return Current;}
			}

			#endregion

			
		}
		internal char2Collection Mychar2s = new char2Collection();

		internal XmlNode GetStartingchar2Cursor()
		{
			// The cursor walk matches the attribute named char.
			return GetDomFirstChild(NodeType.Attribute, "", "char");
		}

		internal XmlNode GetAdvancedchar2Cursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "char", curNode);
		}

		internal SchemaString Getchar2ValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SchemaString(curNode.Value);
		}

		internal SchemaString Getchar2()
		{
			return Getchar2At(0);
		}
		internal SchemaString char2
		{
			get
			{
				return Getchar2At(0);
			}
		}

		internal void Removechar2At(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "char", index);
		}

		internal void Removechar2()
		{
			Removechar2At(0);
		}
		internal void Addchar2(SchemaString newValue)
		{
			// An unset value is skipped, so no empty char attribute is created.
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "char", newValue.ToString());
		}

		internal void Insertchar2At(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "char", index, newValue.ToString());
		}

		internal void Replacechar2At(SchemaString newValue, int index)
		{
			// Writes to the char attribute at the given index with no IsNull check.
			ReplaceDomChildAt(NodeType.Attribute, "", "char", index, newValue.ToString());
		}

		// charoff is 0..1
		internal static int GetcharoffMinCount()
		{
			return 0;
		}
		internal static int charoffMinCount
		{
			get
			{
				return GetcharoffMinCount();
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
				return GetcharoffMaxCount();
			}
		}

		internal int GetcharoffCount()
		{
			// charoff is counted and read like the other string attributes, and its text is not
			// interpreted here.
			return DomChildCount(NodeType.Attribute, "", "charoff");
		}
		internal int charoffCount
		{
			get
			{
				return GetcharoffCount();
			}
		}

		internal bool Hascharoff()
		{
			return HasDomChild(NodeType.Attribute, "", "charoff");
		}

		internal SchemaString Newcharoff()
		{
			return new SchemaString();
		}

		internal SchemaString GetcharoffAt(int index)
		{
			// Returns the charoff text as a SchemaString with no numeric conversion.
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "charoff", index)));
		}

			
		internal class charoffCollection : IEnumerable
		{
			private StrucDoc_Colgroup parent;
			internal	StrucDoc_Colgroup	Parent
			{
				set { parent = value; }
			}

			internal charoffEnumerator GetEnumerator()
			{
				return new charoffEnumerator(parent);
			}

			#region IEnumerable Members

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			#endregion
		}
				
		internal class charoffEnumerator : IEnumerator
		{
			int					nIndex;
			StrucDoc_Colgroup	parent;

			internal charoffEnumerator(StrucDoc_Colgroup par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{ 
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Re-reads charoffCount on every step.
				return(nIndex < parent.charoffCount);
			}

			internal SchemaString Current
			{
				get { return(parent.GetcharoffAt(nIndex)); }
			}

			#region IEnumerator Members

			object IEnumerator.Current
			{
				get { return Current;}
			}

			#endregion

			
		}
		/// <summary>
		/// Linked by SetCollectionParents.
		/// </summary>
		internal charoffCollection Mycharoffs = new charoffCollection();

		internal XmlNode GetStartingcharoffCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "charoff");
		}

		internal XmlNode GetAdvancedcharoffCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "charoff", curNode);
		}

		internal SchemaString GetcharoffValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			// Rejects a null cursor with an XmlException before reading Value.
			return new SchemaString(curNode.Value);
		}

		internal SchemaString Getcharoff()
		{
			return GetcharoffAt(0);
		}
		internal SchemaString charoff
		{
			get
			{
				return GetcharoffAt(0);
			}
		}

		internal void RemovecharoffAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "charoff", index);
		}

		internal void Removecharoff()
		{
			RemovecharoffAt(0);
		}
		internal void Addcharoff(SchemaString newValue)
		{
			// Skips an unset value.
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "charoff", newValue.ToString());
		}

		internal void InsertcharoffAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "charoff", index, newValue.ToString());
		}

		internal void ReplacecharoffAt(SchemaString newValue, int index)
		{
			// Writes the value's ToString result unguarded.
			ReplaceDomChildAt(NodeType.Attribute, "", "charoff", index, newValue.ToString());
		}

		// valign is 0..1
		internal static int GetvalignMinCount()
		{
			return 0;
		}
		internal static int valignMinCount
		{
			get
			{
				return GetvalignMinCount();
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
				return GetvalignMaxCount();
			}
		}

		internal int GetvalignCount()
		{
			// valign uses the valignType wrapper, mirroring how align uses alignType.
			return DomChildCount(NodeType.Attribute, "", "valign");
		}
		internal int valignCount
		{
			get
			{
				return GetvalignCount();
			}
		}

		internal bool Hasvalign()
		{
			return HasDomChild(NodeType.Attribute, "", "valign");
		}

		internal valignType Newvalign()
		{
			// Returns a new, detached valignType that only reaches the document through an add,
			// insert or replace call.
			return new valignType();
		}

		internal valignType GetvalignAt(int index)
		{
			// The attribute text is passed to the valignType constructor unchanged.
			return new valignType(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "valign", index)));
		}

			
		internal class valignCollection : IEnumerable
		{
			private StrucDoc_Colgroup parent;
			internal	StrucDoc_Colgroup	Parent
			{
				set { parent = value; }
			}

			internal valignEnumerator GetEnumerator()
			{
				return new valignEnumerator(parent);
			}

			#region IEnumerable Members

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			#endregion
		}
				
		internal class valignEnumerator : IEnumerator
		{
			int					nIndex;
			StrucDoc_Colgroup	parent;

			internal valignEnumerator(StrucDoc_Colgroup par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{ 
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Re-reads valignCount on every step.
				return(nIndex < parent.valignCount);
			}

			internal valignType Current
			{
				get { return(parent.GetvalignAt(nIndex)); }
			}

			#region IEnumerator Members

			object IEnumerator.Current
			{
				get { return Current;}
			}

			#endregion

			
		}
		internal valignCollection Myvaligns = new valignCollection();

		internal XmlNode GetStartingvalignCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "valign");
		}

		internal XmlNode GetAdvancedvalignCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "valign", curNode);
		}

		internal valignType GetvalignValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			// Rejects a null cursor before wrapping its text in a valignType.
			return new valignType(curNode.Value);
		}

		internal valignType Getvalign()
		{
			return GetvalignAt(0);
		}
		internal valignType valign
		{
			get
			{
				return GetvalignAt(0);
			}
		}

		internal void RemovevalignAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "valign", index);
		}

		internal void Removevalign()
		{
			RemovevalignAt(0);
		}
		internal void Addvalign(valignType newValue)
		{
			// Unset valignType values are skipped.
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "valign", newValue.ToString());
		}

		internal void InsertvalignAt(valignType newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "valign", index, newValue.ToString());
		}

		internal void ReplacevalignAt(valignType newValue, int index)
		{
			// Stores the valignType's ToString result with no IsNull check.
			ReplaceDomChildAt(NodeType.Attribute, "", "valign", index, newValue.ToString());
		}

		// col is 1..1
		internal static int GetcolMinCount()
		{
			// col is the only member with a minimum of 1. As with the attributes, this is only
			// reported: RemovecolAt and Removecol can still bring the count to zero.
			return 1;
		}
		internal static int colMinCount
		{
			get
			{
				return GetcolMinCount();
			}
		}

		internal static int GetcolMaxCount()
		{
			return 1;
		}
		internal static int colMaxCount
		{
			get
			{
				return GetcolMaxCount();
			}
		}

		internal int GetcolCount()
		{
			// Counts child elements named col in urn:hl7-org:v3 only. A col element in any other
			// namespace is not counted and is not reachable through these members.
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "col");
		}
		internal int colCount
		{
			get
			{
				return GetcolCount();
			}
		}

		internal bool Hascol()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "col");
		}

		internal StrucDoc_Col Newcol()
		{
			// Creates the element through the owner document of this node.
			// XmlDocument.CreateElement returns a node not yet placed in the tree, so it has no
			// effect until it is passed to Addcol, InsertcolAt or ReplacecolAt.
			return new StrucDoc_Col((XmlNode)domNode.OwnerDocument.CreateElement("col", "urn:hl7-org:v3"));
		}

		internal StrucDoc_Col GetcolAt(int index)
		{
			// Wraps the index-th col child in a StrucDoc_Col.
			return new StrucDoc_Col(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "col", index));
		}

			
		internal class colCollection : IEnumerable
		{
			private StrucDoc_Colgroup parent;
			internal	StrucDoc_Colgroup	Parent
			{
				set { parent = value; }
			}

			internal colEnumerator GetEnumerator()
			{
				return new colEnumerator(parent);
			}

			#region IEnumerable Members

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			#endregion
		}
				
		internal class colEnumerator : IEnumerator
		{
			int					nIndex;
			StrucDoc_Colgroup	parent;

			internal colEnumerator(StrucDoc_Colgroup par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{ 
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Re-reads colCount on every step, so removals during the loop shorten the walk.
				return(nIndex < parent.colCount);
			}

			internal StrucDoc_Col Current
			{
				get { return(parent.GetcolAt(nIndex)); }
			}

			#region IEnumerator Members

			object IEnumerator.Current
			{
				get { return Current;}
			}

			#endregion

			
		}
		internal colCollection Mycols = new colCollection();

		internal XmlNode GetStartingcolCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "col");
		}

		internal XmlNode GetAdvancedcolCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "col", curNode);
		}

		internal StrucDoc_Col GetcolValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			// Returns a StrucDoc_Col over the cursor node instead of a text value, because col is
			// an element with its own members.
			return new StrucDoc_Col(curNode);
		}

		internal StrucDoc_Col Getcol()
		{
			return GetcolAt(0);
		}
		/// <summary>
		/// Both Getcol and this property read index 0.
		/// </summary>
		internal StrucDoc_Col col
		{
			get
			{
				return GetcolAt(0);
			}
		}

		internal void RemovecolAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "col", index);
		}

		internal void Removecol()
		{
			RemovecolAt(0);
		}
		internal void Addcol(StrucDoc_Col newValue)
		{
			// Unlike the attribute Add methods, there is no IsNull guard; the whole StrucDoc_Col
			// is handed to the base element helper together with the namespace and name.
			AppendDomElement("urn:hl7-org:v3", "col", newValue);
		}

		internal void InsertcolAt(StrucDoc_Col newValue, int index)
		{
			// Passes the index and wrapper to the base helper; the position is not range-checked
			// here.
			InsertDomElementAt("urn:hl7-org:v3", "col", index, newValue);
		}

		internal void ReplacecolAt(StrucDoc_Col newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "col", index, newValue);
		}

		/// <summary>
		/// Points each of the ten collections at this instance so their enumerators can call back
		/// into the count and At methods. Any collection added to the class must also be linked
		/// here, or its enumerator will throw NullReferenceException on the first MoveNext.
		/// </summary>
		private void SetCollectionParents()
		{
			MyIDs.Parent = this;
			Mylanguages.Parent = this;
			MystyleCodes.Parent = this;
			Myspans.Parent = this;
			Mywidths.Parent = this;
			Myaligns.Parent = this;
			Mychar2s.Parent = this;
			Mycharoffs.Parent = this;
			Myvaligns.Parent = this;
			Mycols.Parent = this;
		}
	}
}
