/*
 * Wraps one XML element and gives typed access to its text content and to eight optional
 * attributes: nullFlavor, representation, mediaType, language, compression, integrityCheck,
 * integrityCheckAlgorithm and partType. The accessors read or write the underlying DOM on each
 * call through helpers inherited from Node, and address attributes by node type, an empty
 * namespace and a local name, so this object caches no attribute values. Every attribute kind gets
 * the same set of members: static bounds, a count, a presence test, indexed get, a cursor walk,
 * and add, insert, replace and remove. Nested collection and enumerator pairs let foreach walk
 * each attribute kind, but only after the constructor has set their parent.
 */
using System;
using System.Xml;

using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	
	/// <summary>
	/// A Node subclass whose element content is handled as a SchemaString and whose attributes each
	/// have static bounds of 0 and 1.
	/// </summary>
	internal class adxp_country : Node
	{
	
		/// <summary>
		/// One enumerable view per attribute kind. Each is created by a field initializer before
		/// any constructor body runs, and each stays unusable until SetCollectionParents gives it
		/// this instance as its parent.
		/// </summary>
		internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
		internal representationCollection Myrepresentations = new representationCollection();
		internal mediaTypeCollection MymediaTypes = new mediaTypeCollection();
		internal languageCollection Mylanguages = new languageCollection();
		internal compressionCollection Mycompressions = new compressionCollection();
		internal integrityCheckCollection MyintegrityChecks = new integrityCheckCollection();
		internal integrityCheckAlgorithmCollection MyintegrityCheckAlgorithms = new integrityCheckAlgorithmCollection();
		internal partTypeCollection MypartTypes = new partTypeCollection();

		/// <summary>
		/// All four constructors pass their source straight to Node and then call
		/// SetCollectionParents. A new constructor must do the same, or the first MoveNext on any
		/// collection's enumerator dereferences a null parent and throws NullReferenceException.
		/// </summary>
		internal adxp_country(System.Xml.XmlDocument doc):base(doc)
		{
			SetCollectionParents();
		}

		internal adxp_country(System.Xml.XmlNode node):base(node)
		{
			SetCollectionParents();
		}
		
		internal adxp_country(Node node):base(node)
		{
			SetCollectionParents();
		}
		
		/// <summary>
		/// Builds a new element from a Document, a namespace URI, a prefix and a local name, all
		/// handed to Node unchanged.
		/// </summary>
		internal adxp_country(Document doc, string namespaceURI, string prefix, string name):base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
		
		/// <summary>
		/// Reads the text value of this element's own DOM node and wraps it in a new SchemaString.
		/// The Value getter does the same read.
		/// </summary>
		internal SchemaString GetValue()
		{
			return new SchemaString(GetDomNodeValue(domNode));
		}

		/// <summary>
		/// Writes newValue.ToString() as the text of this element's node. A null newValue throws
		/// NullReferenceException before anything is written.
		/// </summary>
		internal void SetValue(ISchemaType newValue)
		{
			SetDomNodeValue(domNode, newValue.ToString());
		}

		/// <summary>
		/// Forwards to SetValue with no extra step, so it behaves the same on every input.
		/// </summary>
		internal void Assign(ISchemaType newValue)
		{
			SetValue(newValue);
		}
		
		/// <summary>
		/// Property form of GetValue and SetValue. The setter calls value.ToString() directly, so
		/// assigning a null reference throws.
		/// </summary>
		internal SchemaString Value
		{
			get
			{
				return new SchemaString(GetDomNodeValue(domNode));
			}
		
			set
			{
				SetDomNodeValue(domNode, value.ToString());
			}
		
		}
		
		/// <summary>
		/// Visits every attribute of the eight known names in a fixed order and passes each one to
		/// InternalAdjustPrefix with false. Each loop starts at the first matching attribute and
		/// steps to the next with the same type, namespace and name until it reaches null, which is
		/// the same walk the cursor methods below expose.
		/// </summary>
		internal override void AdjustPrefix ()
		{
			for (XmlNode node = GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); node != null; node = GetDomNextChild(NodeType.Attribute, "", "nullFlavor", node))
				InternalAdjustPrefix(node, false);
			for (XmlNode node = GetDomFirstChild(NodeType.Attribute, "", "representation"); node != null; node = GetDomNextChild(NodeType.Attribute, "", "representation", node))
				InternalAdjustPrefix(node, false);
			for (XmlNode node = GetDomFirstChild(NodeType.Attribute, "", "mediaType"); node != null; node = GetDomNextChild(NodeType.Attribute, "", "mediaType", node))
				InternalAdjustPrefix(node, false);
			for (XmlNode node = GetDomFirstChild(NodeType.Attribute, "", "language"); node != null; node = GetDomNextChild(NodeType.Attribute, "", "language", node))
				InternalAdjustPrefix(node, false);
			for (XmlNode node = GetDomFirstChild(NodeType.Attribute, "", "compression"); node != null; node = GetDomNextChild(NodeType.Attribute, "", "compression", node))
				InternalAdjustPrefix(node, false);
			for (XmlNode node = GetDomFirstChild(NodeType.Attribute, "", "integrityCheck"); node != null; node = GetDomNextChild(NodeType.Attribute, "", "integrityCheck", node))
				InternalAdjustPrefix(node, false);
			for (XmlNode node = GetDomFirstChild(NodeType.Attribute, "", "integrityCheckAlgorithm"); node != null; node = GetDomNextChild(NodeType.Attribute, "", "integrityCheckAlgorithm", node))
				InternalAdjustPrefix(node, false);
			for (XmlNode node = GetDomFirstChild(NodeType.Attribute, "", "partType"); node != null; node = GetDomNextChild(NodeType.Attribute, "", "partType", node))
				InternalAdjustPrefix(node, false);
		}
		/// <summary>
		/// Bounds for nullFlavor are at least 0 and at most 1, given as constants in both method
		/// and property form. Nothing in this class reads them: Add and Insert do not compare
		/// against them, so callers must check the count themselves.
		/// </summary>
		internal static int GetnullFlavorMinCount() { return 0; }
		internal static int nullFlavorMinCount { get { return 0; } }
		
		
		internal static int GetnullFlavorMaxCount() { return 1; }
		internal static int nullFlavorMaxCount { get { return 1; } }
		
		
		/// <summary>
		/// Counts the matching attribute nodes in the DOM at call time, so the result reflects any
		/// add or remove made since. The enumerator reads the property form on every MoveNext.
		/// </summary>
		internal int GetnullFlavorCount()
		{
			return DomChildCount(NodeType.Attribute, "", "nullFlavor");
		}
		internal int nullFlavorCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "nullFlavor");
			}
		}
		
		/// <summary>
		/// Asks Node whether a nullFlavor attribute is present, using the same type, namespace and
		/// name as the count. Calling it first tells a caller whether GetnullFlavor, which reads
		/// index 0, has anything to read.
		/// </summary>
		internal bool HasnullFlavor()
		{
			return HasDomChild(NodeType.Attribute, "", "nullFlavor");
		}
		
		/// <summary>
		/// Returns a NullFlavor built with no argument and does not touch the DOM. Nothing is
		/// stored until the value is passed to Add, Insert or Replace.
		/// </summary>
		internal NullFlavor NewnullFlavor()
		{
			return new NullFlavor();
		}
		
		/// <summary>
		/// Fetches the attribute node at index among the nullFlavor attributes, reads its value and
		/// wraps it in a NullFlavor. Index checking and out-of-range handling are left to
		/// GetDomChildAt in Node.
		/// </summary>
		internal NullFlavor GetnullFlavorAt(int index)
		{
			return new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));
		}

		/// <summary>
		/// Cursor walk: start here, read each node with GetnullFlavorValueAtCursor, move on with
		/// GetAdvancednullFlavorCursor, and stop when the cursor is null.
		/// </summary>
		internal System.Xml.XmlNode GetStartingnullFlavorCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "nullFlavor");
		}
		
		internal System.Xml.XmlNode GetAdvancednullFlavorCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode);
		}
		
		/// <summary>
		/// Reads the raw Value of the node under the cursor. A null cursor, which is where every
		/// walk ends, raises XmlException rather than a NullReferenceException.
		/// </summary>
		internal NullFlavor GetnullFlavorValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new NullFlavor(curNode.Value);
		}
		
		
	
		/// <summary>
		/// Reads index 0, which matches the maximum of one occurrence. GetnullFlavor and the
		/// nullFlavor property perform the same read.
		/// </summary>
		internal NullFlavor GetnullFlavor()
		{
			return GetnullFlavorAt(0);
		}
	
		internal NullFlavor nullFlavor
		{
			get
			{
				return GetnullFlavorAt(0);
			}
		}
		
	
		/// <summary>
		/// The index counts only nullFlavor attributes, not the element's other attributes.
		/// RemovenullFlavor below removes index 0.
		/// </summary>
		internal void RemovenullFlavorAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
		}
	
		internal void RemovenullFlavor()
		{
			RemovenullFlavorAt(0);
		}
		
		
		/// <summary>
		/// Appends the value's string form as a nullFlavor attribute only when newValue.IsNull() is
		/// false. A value in the null state is dropped without notice and the DOM is left
		/// unchanged.
		/// </summary>
		internal void AddnullFlavor(NullFlavor newValue)
		{
			if (!newValue.IsNull()) {
				AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());
			}
		}
		
		
		/// <summary>
		/// Like AddnullFlavor, including the IsNull skip, but places the attribute at the given
		/// index among the nullFlavor attributes.
		/// </summary>
		internal void InsertnullFlavorAt(NullFlavor newValue, int index)
		{
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
			}
		}
		

		/// <summary>
		/// Replace has no IsNull check, unlike Add and Insert, so whatever newValue.ToString()
		/// returns is written at index.
		/// </summary>
		internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}
		/// <summary>
		/// representation repeats the nullFlavor pattern with bounds of 0 and 1, but its values are
		/// BinaryDataEncoding objects built from the attribute string.
		/// </summary>
		internal static int GetrepresentationMinCount() { return 0; }
		internal static int representationMinCount { get { return 0; } }
		
		
		internal static int GetrepresentationMaxCount() { return 1; }
		internal static int representationMaxCount { get { return 1; } }
		
		
		internal int GetrepresentationCount()
		{
			return DomChildCount(NodeType.Attribute, "", "representation");
		}
		internal int representationCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "representation");
			}
		}
		
		internal bool Hasrepresentation()
		{
			return HasDomChild(NodeType.Attribute, "", "representation");
		}
		
		/// <summary>
		/// Returns a fresh BinaryDataEncoding and has no effect on the DOM.
		/// </summary>
		internal BinaryDataEncoding Newrepresentation()
		{
			return new BinaryDataEncoding();
		}
		
		/// <summary>
		/// Reads the representation attribute at index and passes its string to the
		/// BinaryDataEncoding constructor.
		/// </summary>
		internal BinaryDataEncoding GetrepresentationAt(int index)
		{
			return new BinaryDataEncoding(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "representation", index)));
		}

		internal System.Xml.XmlNode GetStartingrepresentationCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "representation");
		}
		
		internal System.Xml.XmlNode GetAdvancedrepresentationCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "representation", curNode);
		}
		
		/// <summary>
		/// Throws XmlException on a null cursor, so a walk must stop as soon as the advanced cursor
		/// comes back null, before any read.
		/// </summary>
		internal BinaryDataEncoding GetrepresentationValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new BinaryDataEncoding(curNode.Value);
		}
		
		
	
		internal BinaryDataEncoding Getrepresentation()
		{
			return GetrepresentationAt(0);
		}
	
		internal BinaryDataEncoding representation
		{
			get
			{
				return GetrepresentationAt(0);
			}
		}
		
	
		internal void RemoverepresentationAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "representation", index);
		}
	
		internal void Removerepresentation()
		{
			RemoverepresentationAt(0);
		}
		
		
		/// <summary>
		/// A BinaryDataEncoding whose IsNull() is true is not written, and the call has no effect.
		/// </summary>
		internal void Addrepresentation(BinaryDataEncoding newValue)
		{
			if (!newValue.IsNull()) {
				AppendDomChild(NodeType.Attribute, "", "representation", newValue.ToString());
			}
		}
		
		
		internal void InsertrepresentationAt(BinaryDataEncoding newValue, int index)
		{
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Attribute, "", "representation", index, newValue.ToString());
			}
		}
		

		/// <summary>
		/// No IsNull check here, the same as ReplacenullFlavorAt.
		/// </summary>
		internal void ReplacerepresentationAt(BinaryDataEncoding newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "representation", index, newValue.ToString());
		}
		/// <summary>
		/// mediaType follows the same member pattern and bounds of 0 and 1, with SchemaString
		/// values.
		/// </summary>
		internal static int GetmediaTypeMinCount() { return 0; }
		internal static int mediaTypeMinCount { get { return 0; } }
		
		
		internal static int GetmediaTypeMaxCount() { return 1; }
		internal static int mediaTypeMaxCount { get { return 1; } }
		
		
		internal int GetmediaTypeCount()
		{
			return DomChildCount(NodeType.Attribute, "", "mediaType");
		}
		internal int mediaTypeCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "mediaType");
			}
		}
		
		internal bool HasmediaType()
		{
			return HasDomChild(NodeType.Attribute, "", "mediaType");
		}
		
		internal SchemaString NewmediaType()
		{
			return new SchemaString();
		}
		
		/// <summary>
		/// Wraps the attribute text in a new SchemaString. Index 0 is what GetmediaType and the
		/// mediaType property read.
		/// </summary>
		internal SchemaString GetmediaTypeAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "mediaType", index)));
		}

		internal System.Xml.XmlNode GetStartingmediaTypeCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "mediaType");
		}
		
		internal System.Xml.XmlNode GetAdvancedmediaTypeCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "mediaType", curNode);
		}
		
		/// <summary>
		/// Reads curNode.Value directly, and throws XmlException when the cursor has run off the
		/// end as null.
		/// </summary>
		internal SchemaString GetmediaTypeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new SchemaString(curNode.Value);
		}
		
		
	
		internal SchemaString GetmediaType()
		{
			return GetmediaTypeAt(0);
		}
	
		internal SchemaString mediaType
		{
			get
			{
				return GetmediaTypeAt(0);
			}
		}
		
	
		internal void RemovemediaTypeAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "mediaType", index);
		}
	
		internal void RemovemediaType()
		{
			RemovemediaTypeAt(0);
		}
		
		
		/// <summary>
		/// The IsNull guard applies here as it does in the other Add methods, so a null-state
		/// SchemaString adds nothing.
		/// </summary>
		internal void AddmediaType(SchemaString newValue)
		{
			if (!newValue.IsNull()) {
				AppendDomChild(NodeType.Attribute, "", "mediaType", newValue.ToString());
			}
		}
		
		
		internal void InsertmediaTypeAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Attribute, "", "mediaType", index, newValue.ToString());
			}
		}
		

		/// <summary>
		/// Writes newValue.ToString() at index with no IsNull check.
		/// </summary>
		internal void ReplacemediaTypeAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "mediaType", index, newValue.ToString());
		}
		/// <summary>
		/// language uses the same pattern, with SchemaString values and bounds of 0 and 1.
		/// </summary>
		internal static int GetlanguageMinCount() { return 0; }
		internal static int languageMinCount { get { return 0; } }
		
		
		internal static int GetlanguageMaxCount() { return 1; }
		internal static int languageMaxCount { get { return 1; } }
		
		
		internal int GetlanguageCount()
		{
			return DomChildCount(NodeType.Attribute, "", "language");
		}
		internal int languageCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "language");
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
		
		/// <summary>
		/// Reads the language attribute at index through GetDomChildAt and wraps its text.
		/// </summary>
		internal SchemaString GetlanguageAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "language", index)));
		}

		internal System.Xml.XmlNode GetStartinglanguageCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "language");
		}
		
		internal System.Xml.XmlNode GetAdvancedlanguageCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "language", curNode);
		}
		
		internal SchemaString GetlanguageValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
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
		
		
		/// <summary>
		/// Appends only when IsNull() is false. The new attribute goes after any existing language
		/// attributes, so Getlanguage still returns the first one.
		/// </summary>
		internal void Addlanguage(SchemaString newValue)
		{
			if (!newValue.IsNull()) {
				AppendDomChild(NodeType.Attribute, "", "language", newValue.ToString());
			}
		}
		
		
		internal void InsertlanguageAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Attribute, "", "language", index, newValue.ToString());
			}
		}
		

		/// <summary>
		/// No IsNull check. The written text is newValue.ToString().
		/// </summary>
		internal void ReplacelanguageAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "language", index, newValue.ToString());
		}
		/// <summary>
		/// compression uses the same pattern, with CompressionAlgorithm values built from the
		/// attribute string.
		/// </summary>
		internal static int GetcompressionMinCount() { return 0; }
		internal static int compressionMinCount { get { return 0; } }
		
		
		internal static int GetcompressionMaxCount() { return 1; }
		internal static int compressionMaxCount { get { return 1; } }
		
		
		internal int GetcompressionCount()
		{
			return DomChildCount(NodeType.Attribute, "", "compression");
		}
		internal int compressionCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "compression");
			}
		}
		
		internal bool Hascompression()
		{
			return HasDomChild(NodeType.Attribute, "", "compression");
		}
		
		internal CompressionAlgorithm Newcompression()
		{
			return new CompressionAlgorithm();
		}
		
		internal CompressionAlgorithm GetcompressionAt(int index)
		{
			return new CompressionAlgorithm(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "compression", index)));
		}

		internal System.Xml.XmlNode GetStartingcompressionCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "compression");
		}
		
		internal System.Xml.XmlNode GetAdvancedcompressionCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "compression", curNode);
		}
		
		/// <summary>
		/// Like the other cursor readers, rejects a null cursor with XmlException before reading
		/// Value.
		/// </summary>
		internal CompressionAlgorithm GetcompressionValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new CompressionAlgorithm(curNode.Value);
		}
		
		
	
		internal CompressionAlgorithm Getcompression()
		{
			return GetcompressionAt(0);
		}
	
		internal CompressionAlgorithm compression
		{
			get
			{
				return GetcompressionAt(0);
			}
		}
		
	
		internal void RemovecompressionAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "compression", index);
		}
	
		internal void Removecompression()
		{
			RemovecompressionAt(0);
		}
		
		
		/// <summary>
		/// Skips values whose IsNull() is true, so nothing is appended for them.
		/// </summary>
		internal void Addcompression(CompressionAlgorithm newValue)
		{
			if (!newValue.IsNull()) {
				AppendDomChild(NodeType.Attribute, "", "compression", newValue.ToString());
			}
		}
		
		
		internal void InsertcompressionAt(CompressionAlgorithm newValue, int index)
		{
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Attribute, "", "compression", index, newValue.ToString());
			}
		}
		

		internal void ReplacecompressionAt(CompressionAlgorithm newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "compression", index, newValue.ToString());
		}
		/// <summary>
		/// integrityCheck values are SchemaBase64Binary. The attribute text is passed as read to
		/// the SchemaBase64Binary constructor, and ToString() is written back on add, insert and
		/// replace.
		/// </summary>
		internal static int GetintegrityCheckMinCount() { return 0; }
		internal static int integrityCheckMinCount { get { return 0; } }
		
		
		internal static int GetintegrityCheckMaxCount() { return 1; }
		internal static int integrityCheckMaxCount { get { return 1; } }
		
		
		internal int GetintegrityCheckCount()
		{
			return DomChildCount(NodeType.Attribute, "", "integrityCheck");
		}
		internal int integrityCheckCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "integrityCheck");
			}
		}
		
		internal bool HasintegrityCheck()
		{
			return HasDomChild(NodeType.Attribute, "", "integrityCheck");
		}
		
		internal SchemaBase64Binary NewintegrityCheck()
		{
			return new SchemaBase64Binary();
		}
		
		/// <summary>
		/// Hands the raw attribute string to SchemaBase64Binary. The DOM keeps the text form, not
		/// decoded bytes.
		/// </summary>
		internal SchemaBase64Binary GetintegrityCheckAt(int index)
		{
			return new SchemaBase64Binary(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "integrityCheck", index)));
		}

		internal System.Xml.XmlNode GetStartingintegrityCheckCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "integrityCheck");
		}
		
		internal System.Xml.XmlNode GetAdvancedintegrityCheckCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "integrityCheck", curNode);
		}
		
		internal SchemaBase64Binary GetintegrityCheckValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new SchemaBase64Binary(curNode.Value);
		}
		
		
	
		internal SchemaBase64Binary GetintegrityCheck()
		{
			return GetintegrityCheckAt(0);
		}
	
		internal SchemaBase64Binary integrityCheck
		{
			get
			{
				return GetintegrityCheckAt(0);
			}
		}
		
	
		internal void RemoveintegrityCheckAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "integrityCheck", index);
		}
	
		internal void RemoveintegrityCheck()
		{
			RemoveintegrityCheckAt(0);
		}
		
		
		/// <summary>
		/// The IsNull guard decides whether anything is appended.
		/// </summary>
		internal void AddintegrityCheck(SchemaBase64Binary newValue)
		{
			if (!newValue.IsNull()) {
				AppendDomChild(NodeType.Attribute, "", "integrityCheck", newValue.ToString());
			}
		}
		
		
		internal void InsertintegrityCheckAt(SchemaBase64Binary newValue, int index)
		{
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Attribute, "", "integrityCheck", index, newValue.ToString());
			}
		}
		

		internal void ReplaceintegrityCheckAt(SchemaBase64Binary newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "integrityCheck", index, newValue.ToString());
		}
		/// <summary>
		/// integrityCheckAlgorithm uses the same pattern, with IntegrityCheckAlgorithm values and
		/// bounds of 0 and 1.
		/// </summary>
		internal static int GetintegrityCheckAlgorithmMinCount() { return 0; }
		internal static int integrityCheckAlgorithmMinCount { get { return 0; } }
		
		
		internal static int GetintegrityCheckAlgorithmMaxCount() { return 1; }
		internal static int integrityCheckAlgorithmMaxCount { get { return 1; } }
		
		
		internal int GetintegrityCheckAlgorithmCount()
		{
			return DomChildCount(NodeType.Attribute, "", "integrityCheckAlgorithm");
		}
		internal int integrityCheckAlgorithmCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "integrityCheckAlgorithm");
			}
		}
		
		internal bool HasintegrityCheckAlgorithm()
		{
			return HasDomChild(NodeType.Attribute, "", "integrityCheckAlgorithm");
		}
		
		internal IntegrityCheckAlgorithm NewintegrityCheckAlgorithm()
		{
			return new IntegrityCheckAlgorithm();
		}
		
		internal IntegrityCheckAlgorithm GetintegrityCheckAlgorithmAt(int index)
		{
			return new IntegrityCheckAlgorithm(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "integrityCheckAlgorithm", index)));
		}

		internal System.Xml.XmlNode GetStartingintegrityCheckAlgorithmCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "integrityCheckAlgorithm");
		}
		
		internal System.Xml.XmlNode GetAdvancedintegrityCheckAlgorithmCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "integrityCheckAlgorithm", curNode);
		}
		
		/// <summary>
		/// Throws XmlException on a null cursor and otherwise wraps curNode.Value.
		/// </summary>
		internal IntegrityCheckAlgorithm GetintegrityCheckAlgorithmValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new IntegrityCheckAlgorithm(curNode.Value);
		}
		
		
	
		internal IntegrityCheckAlgorithm GetintegrityCheckAlgorithm()
		{
			return GetintegrityCheckAlgorithmAt(0);
		}
	
		internal IntegrityCheckAlgorithm integrityCheckAlgorithm
		{
			get
			{
				return GetintegrityCheckAlgorithmAt(0);
			}
		}
		
	
		internal void RemoveintegrityCheckAlgorithmAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "integrityCheckAlgorithm", index);
		}
	
		internal void RemoveintegrityCheckAlgorithm()
		{
			RemoveintegrityCheckAlgorithmAt(0);
		}
		
		
		/// <summary>
		/// Appends only when newValue.IsNull() is false.
		/// </summary>
		internal void AddintegrityCheckAlgorithm(IntegrityCheckAlgorithm newValue)
		{
			if (!newValue.IsNull()) {
				AppendDomChild(NodeType.Attribute, "", "integrityCheckAlgorithm", newValue.ToString());
			}
		}
		
		
		internal void InsertintegrityCheckAlgorithmAt(IntegrityCheckAlgorithm newValue, int index)
		{
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Attribute, "", "integrityCheckAlgorithm", index, newValue.ToString());
			}
		}
		

		internal void ReplaceintegrityCheckAlgorithmAt(IntegrityCheckAlgorithm newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "integrityCheckAlgorithm", index, newValue.ToString());
		}
		/// <summary>
		/// partType uses the same pattern, with SchemaString values.
		/// </summary>
		internal static int GetpartTypeMinCount() { return 0; }
		internal static int partTypeMinCount { get { return 0; } }
		
		
		internal static int GetpartTypeMaxCount() { return 1; }
		internal static int partTypeMaxCount { get { return 1; } }
		
		
		internal int GetpartTypeCount()
		{
			return DomChildCount(NodeType.Attribute, "", "partType");
		}
		internal int partTypeCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "partType");
			}
		}
		
		internal bool HaspartType()
		{
			return HasDomChild(NodeType.Attribute, "", "partType");
		}
		
		internal SchemaString NewpartType()
		{
			return new SchemaString();
		}
		
		internal SchemaString GetpartTypeAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "partType", index)));
		}

		internal System.Xml.XmlNode GetStartingpartTypeCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "partType");
		}
		
		internal System.Xml.XmlNode GetAdvancedpartTypeCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "partType", curNode);
		}
		
		/// <summary>
		/// Same null-cursor guard as the other cursor readers.
		/// </summary>
		internal SchemaString GetpartTypeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new SchemaString(curNode.Value);
		}
		
		
	
		internal SchemaString GetpartType()
		{
			return GetpartTypeAt(0);
		}
	
		internal SchemaString partType
		{
			get
			{
				return GetpartTypeAt(0);
			}
		}
		
	
		internal void RemovepartTypeAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "partType", index);
		}
	
		internal void RemovepartType()
		{
			RemovepartTypeAt(0);
		}
		
		
		/// <summary>
		/// A null-state SchemaString is skipped, as in every other Add method for attributes.
		/// </summary>
		internal void AddpartType(SchemaString newValue)
		{
			if (!newValue.IsNull()) {
				AppendDomChild(NodeType.Attribute, "", "partType", newValue.ToString());
			}
		}
		
		
		internal void InsertpartTypeAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Attribute, "", "partType", index, newValue.ToString());
			}
		}
		

		internal void ReplacepartTypeAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "partType", index, newValue.ToString());
		}

		/// <summary>
		/// The four Add methods from here add child nodes of this element, not attributes, and none
		/// of them has an IsNull check. This one appends a text node with an empty namespace and an
		/// empty name.
		/// </summary>
		internal void AddTextNode(SchemaString newValue)
		{
			AppendDomChild(NodeType.Text, "", "", newValue.ToString());
		}

		/// <summary>
		/// name.ToString() goes into the name argument of AppendDomChild, and newValue.ToString()
		/// into the value argument.
		/// </summary>
		internal void AddProcessingInstruction(SchemaString name, SchemaString newValue)
		{
			AppendDomChild(NodeType.ProcessingInstruction, "", name.ToString(), newValue.ToString());
		}
		
		/// <summary>
		/// Appends a CDATA child holding newValue.ToString(), with an empty namespace and an empty
		/// name.
		/// </summary>
		internal void AddCDataNode(SchemaString newValue)
		{
			AppendDomChild(NodeType.CData, "", "", newValue.ToString());
		}
		
		/// <summary>
		/// Appends a comment child holding newValue.ToString(), with an empty namespace and an
		/// empty name.
		/// </summary>
		internal void AddComment(SchemaString newValue)
		{
			AppendDomChild(NodeType.Comment, "", "", newValue.ToString());
		}
		
		/// <summary>
		/// Points all eight collections at this instance. Every constructor calls this as its only
		/// step after Node's constructor, when the field initializers have already created the
		/// collections.
		/// </summary>
		void SetCollectionParents ()
		{
			MynullFlavors.Parent = this;
			Myrepresentations.Parent = this;
			MymediaTypes.Parent = this;
			Mylanguages.Parent = this;
			Mycompressions.Parent = this;
			MyintegrityChecks.Parent = this;
			MyintegrityCheckAlgorithms.Parent = this;
			MypartTypes.Parent = this;
		}
		/// <summary>
		/// Enumerable view over the nullFlavor attributes. It holds no data, only the parent, and
		/// hands out a new enumerator on each call.
		/// </summary>
		internal class nullFlavorCollection : System.Collections.IEnumerable
		{
			private adxp_country parent;
			/// <summary>
			/// Write-only. SetCollectionParents sets it, and until then parent is null.
			/// </summary>
			internal adxp_country Parent {set {parent = value;}}
			
			/// <summary>
			/// The typed GetEnumerator lets foreach see NullFlavor as the element type. The
			/// explicit IEnumerable version below returns the same enumerator typed as IEnumerator.
			/// </summary>
			internal nullFlavorEnumerator GetEnumerator()
			{
				return new nullFlavorEnumerator(parent);
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		/// <summary>
		/// An index-based enumerator over the live DOM. It holds a position, not a snapshot of the
		/// values.
		/// </summary>
		internal class nullFlavorEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			adxp_country parent;
			
			internal nullFlavorEnumerator(adxp_country par)
			{
				parent = par;
				// Starts at -1, before the first item, as IEnumerator requires. Reset restores the
				// same -1 so the walk can start again.
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}
				
			/// <summary>
			/// Advances first, then compares with the count read fresh from the DOM. Example: with
			/// one nullFlavor attribute, the first call gives 0 &lt; 1, which is true, and the
			/// second gives 1 &lt; 1, which is false. Removing attributes during the walk lowers
			/// the count and shifts later items down.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.nullFlavorCount);
			}
			
			/// <summary>
			/// Re-reads the attribute at nIndex on every access, so it reflects the DOM at that
			/// moment, not at the last MoveNext.
			/// </summary>
			internal NullFlavor Current
			{
				get
				{
					return(parent.GetnullFlavorAt(nIndex));
				}
			}

			/// <summary>
			/// The non-generic Current returns the typed Current as object, boxing it if the value
			/// type needs it.
			/// </summary>
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
	
		}
		/// <summary>
		/// Same design as nullFlavorCollection, over the representation attributes.
		/// </summary>
		internal class representationCollection : System.Collections.IEnumerable
		{
			private adxp_country parent;
			internal adxp_country Parent {set {parent = value;}}
			
			internal representationEnumerator GetEnumerator()
			{
				return new representationEnumerator(parent);
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class representationEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			adxp_country parent;
			
			internal representationEnumerator(adxp_country par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}
				
			/// <summary>
			/// Increments and then checks against the live representationCount. Example: with no
			/// representation attribute, the first call gives 0 &lt; 0 and returns false.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.representationCount);
			}
			
			internal BinaryDataEncoding Current
			{
				get
				{
					return(parent.GetrepresentationAt(nIndex));
				}
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
	
		}
		/// <summary>
		/// Same design, over the mediaType attributes, and its enumerator yields SchemaString.
		/// </summary>
		internal class mediaTypeCollection : System.Collections.IEnumerable
		{
			private adxp_country parent;
			internal adxp_country Parent {set {parent = value;}}
			
			internal mediaTypeEnumerator GetEnumerator()
			{
				return new mediaTypeEnumerator(parent);
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class mediaTypeEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			adxp_country parent;
			
			internal mediaTypeEnumerator(adxp_country par)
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
				// The count is read on every call, not once, so attributes added during the walk
				// are included.
				return(nIndex < parent.mediaTypeCount);
			}
			
			internal SchemaString Current
			{
				get
				{
					return(parent.GetmediaTypeAt(nIndex));
				}
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
	
		}
		/// <summary>
		/// Same design, over the language attributes.
		/// </summary>
		internal class languageCollection : System.Collections.IEnumerable
		{
			private adxp_country parent;
			internal adxp_country Parent {set {parent = value;}}
			
			internal languageEnumerator GetEnumerator()
			{
				return new languageEnumerator(parent);
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class languageEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			adxp_country parent;
			
			internal languageEnumerator(adxp_country par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}
				
			/// <summary>
			/// Steps forward and compares with the live languageCount, which is re-read on each
			/// call.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.languageCount);
			}
			
			internal SchemaString Current
			{
				get
				{
					return(parent.GetlanguageAt(nIndex));
				}
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
	
		}
		/// <summary>
		/// Same design, over the compression attributes, and its enumerator yields
		/// CompressionAlgorithm.
		/// </summary>
		internal class compressionCollection : System.Collections.IEnumerable
		{
			private adxp_country parent;
			internal adxp_country Parent {set {parent = value;}}
			
			internal compressionEnumerator GetEnumerator()
			{
				return new compressionEnumerator(parent);
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class compressionEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			adxp_country parent;
			
			internal compressionEnumerator(adxp_country par)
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
				return(nIndex < parent.compressionCount);
			}
			
			internal CompressionAlgorithm Current
			{
				get
				{
					// Builds a new CompressionAlgorithm from the DOM on each read of Current.
					return(parent.GetcompressionAt(nIndex));
				}
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
	
		}
		/// <summary>
		/// Same design, over the integrityCheck attributes, and its enumerator yields
		/// SchemaBase64Binary.
		/// </summary>
		internal class integrityCheckCollection : System.Collections.IEnumerable
		{
			private adxp_country parent;
			internal adxp_country Parent {set {parent = value;}}
			
			internal integrityCheckEnumerator GetEnumerator()
			{
				return new integrityCheckEnumerator(parent);
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class integrityCheckEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			adxp_country parent;
			
			internal integrityCheckEnumerator(adxp_country par)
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
				// Ends when the incremented index reaches the live integrityCheckCount.
				return(nIndex < parent.integrityCheckCount);
			}
			
			internal SchemaBase64Binary Current
			{
				get
				{
					return(parent.GetintegrityCheckAt(nIndex));
				}
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
	
		}
		/// <summary>
		/// Same design, over the integrityCheckAlgorithm attributes.
		/// </summary>
		internal class integrityCheckAlgorithmCollection : System.Collections.IEnumerable
		{
			private adxp_country parent;
			internal adxp_country Parent {set {parent = value;}}
			
			internal integrityCheckAlgorithmEnumerator GetEnumerator()
			{
				return new integrityCheckAlgorithmEnumerator(parent);
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class integrityCheckAlgorithmEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			adxp_country parent;
			
			internal integrityCheckAlgorithmEnumerator(adxp_country par)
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
				return(nIndex < parent.integrityCheckAlgorithmCount);
			}
			
			internal IntegrityCheckAlgorithm Current
			{
				get
				{
					// Delegates to GetintegrityCheckAlgorithmAt with the current index, so it
					// reads the DOM each time.
					return(parent.GetintegrityCheckAlgorithmAt(nIndex));
				}
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
	
		}
		/// <summary>
		/// Same design, over the partType attributes, and its enumerator yields SchemaString.
		/// </summary>
		internal class partTypeCollection : System.Collections.IEnumerable
		{
			private adxp_country parent;
			internal adxp_country Parent {set {parent = value;}}
			
			internal partTypeEnumerator GetEnumerator()
			{
				return new partTypeEnumerator(parent);
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Holds only an index and the parent, so it shares the parent's live DOM view with the
		/// other enumerators.
		/// </summary>
		internal class partTypeEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			adxp_country parent;
			
			internal partTypeEnumerator(adxp_country par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}
				
			/// <summary>
			/// Example: with one partType attribute, MoveNext returns true once, at index 0, and
			/// then false at index 1.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.partTypeCount);
			}
			
			internal SchemaString Current
			{
				get
				{
					// Reads the partType attribute at nIndex fresh from the DOM on each access.
					return(parent.GetpartTypeAt(nIndex));
				}
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
	
		}
	}
}
