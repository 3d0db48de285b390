/*
 * Wraps one XML DOM node as a typed accessor. The node's own text is read and written as a
 * SchemaString, and nine attributes with an empty namespace each get the same set of members for
 * counting, reading, cursor walking, adding, inserting, replacing and removing. Every accessor
 * goes through the Node base class helpers with the attribute's local name, so all state lives in
 * the DOM and nothing is cached here. Each constructor points the nine nested collection objects
 * back at this instance, and their enumerators re-query counts and values on every step.
 * AdjustPrefix visits the same nine attribute names for the base class's prefix pass.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	using System;
	using System.Xml;
	using GalraNo.Hie.Discrete.Parsing.Utils;
	using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
	/// <summary>
	/// Node subclass whose members all address the DOM node held by the base (domNode). Per
	/// attribute, the members come in method/property pairs that do the same work, so a change to
	/// one member of a pair should be mirrored in the other.
	/// </summary>
	internal class en_prefix: Node
	{
		/// <summary>
		/// Each of these nine collection fields holds no items of its own; it only reads through
		/// the parent that SetCollectionParents assigns. A foreach over one of them therefore
		/// reflects the DOM at the moment of each step.
		/// </summary>
		internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
		internal representationCollection Myrepresentations = new representationCollection();
		internal mediaTypeCollection MymediaTypes = new mediaTypeCollection();
		internal languageCollection Mylanguages = new languageCollection();
		internal compressionCollection Mycompressions = new compressionCollection();
		internal integrityCheckCollection MyintegrityChecks = new integrityCheckCollection();
		internal integrityCheckAlgorithmCollection MyintegrityCheckAlgorithms = new integrityCheckAlgorithmCollection();
		internal partTypeCollection MypartTypes = new partTypeCollection();
		internal qualifierCollection Myqualifiers = new qualifierCollection();
		/// <summary>
		/// All four constructors end with SetCollectionParents. Without that call, every
		/// collection's parent stays null and the first MoveNext on any of their enumerators throws
		/// NullReferenceException.
		/// </summary>
		internal en_prefix(XmlDocument doc) : base(doc)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Wraps an existing DOM node. The collections are wired the same way as in the other
		/// constructors.
		/// </summary>
		internal en_prefix(XmlNode node) : base(node)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Builds from another Node through the base constructor, then rewires the collections so
		/// that they refer to this new instance and not to the source node's wrapper.
		/// </summary>
		internal en_prefix(Node node) : base(node)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Namespace, prefix and local name are passed unchanged to the base constructor together
		/// with the Document.
		/// </summary>
		internal en_prefix(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
		
		/// <summary>
		/// Builds a fresh SchemaString from the node's current text on each call; the value is read
		/// from domNode every time.
		/// </summary>
		internal SchemaString GetValue()
		{
			return new SchemaString(GetDomNodeValue(domNode));
		}
		
		/// <summary>
		/// Stores newValue.ToString() as the node text, so any ISchemaType is accepted and its
		/// string form decides what is written. A null newValue throws NullReferenceException
		/// before SetDomNodeValue is reached.
		/// </summary>
		internal void SetValue(ISchemaType newValue)
		{
			SetDomNodeValue(domNode, newValue.ToString());
		}
		
		/// <summary>
		/// Has the same effect as SetValue and is a second entry point taking any ISchemaType.
		/// </summary>
		internal void Assign(ISchemaType newValue)
		{
			SetValue(newValue);
		}
		
		/// <summary>
		/// Property form of GetValue and SetValue. The setter takes a SchemaString rather than any
		/// ISchemaType, but it stores the ToString() result the same way.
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
		/// Walks the nine attribute names in turn and hands every matching attribute node to
		/// InternalAdjustPrefix with false as the second argument. The loops use the same
		/// first/next helpers as the cursor members, so an attribute missing from the node gives
		/// zero iterations.
		/// </summary>
		internal override void AdjustPrefix()
		{
			for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode))
				InternalAdjustPrefix(curNode, false);
			
			for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "representation"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "representation", curNode))
				InternalAdjustPrefix(curNode, false);
			
			for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "mediaType"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "mediaType", curNode))
				InternalAdjustPrefix(curNode, false);
			
			for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "language"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "language", curNode))
				InternalAdjustPrefix(curNode, false);
			
			for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "compression"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "compression", curNode))
				InternalAdjustPrefix(curNode, false);
			
			for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "integrityCheck"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "integrityCheck", curNode))
				InternalAdjustPrefix(curNode, false);
			
			for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "integrityCheckAlgorithm"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "integrityCheckAlgorithm", curNode))
				InternalAdjustPrefix(curNode, false);
			
			for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "partType"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "partType", curNode))
				InternalAdjustPrefix(curNode, false);
			
			// Each attribute accessor in this class has its own loop in this method. A newly added
			// attribute name needs a matching loop here, or its nodes are left out of the prefix
			// pass.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "qualifier"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "qualifier", curNode))
				InternalAdjustPrefix(curNode, false);
			
		}
		
		//nullFlavor
		internal static int GetnullFlavorMinCount()
		{
			// Lower bound 0 means the nullFlavor attribute may be absent, so readers must allow
			// for the case where no attribute is present.
			return 0;
		}
		
		/// <summary>
		/// Property twin of GetnullFlavorMinCount. Both are constants and must be changed together.
		/// </summary>
		internal static int nullFlavorMinCount
		{
			get
			{
				return 0;
			}
			
		}
		
		internal static int GetnullFlavorMaxCount()
		{
			// Upper bound 1 matches XML's rule that an attribute name appears at most once per
			// element. In practice, the index-taking members below are only meaningful at index 0.
			return 1;
		}
		
		internal static int nullFlavorMaxCount
		{
			get
			{
				return 1;
			}
			
		}
		
		internal int GetnullFlavorCount()
		{
			// Asks the base for the number of attributes named nullFlavor with an empty namespace
			// on every call. On a well-formed element the result is 0 or 1.
			return DomChildCount(NodeType.Attribute, "", "nullFlavor");
		}
		
		/// <summary>
		/// nullFlavorEnumerator.MoveNext reads this property on each step, so the bound a foreach
		/// sees tracks attributes added or removed while it runs.
		/// </summary>
		internal int nullFlavorCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "nullFlavor");
			}
			
		}
		
		internal bool HasnullFlavor()
		{
			// Presence test. Check it before GetnullFlavor or the nullFlavor property, because
			// both of those always ask for index 0.
			return HasDomChild(NodeType.Attribute, "", "nullFlavor");
		}
		
		internal NullFlavor NewnullFlavor()
		{
			// Creates a NullFlavor with no arguments. Nothing is written to the node until the
			// value is passed to AddnullFlavor, InsertnullFlavorAt or ReplacenullFlavorAt.
			return new NullFlavor();
		}
		
		internal NullFlavor GetnullFlavorAt(int index)
		{
			// Finds the index-th matching attribute node, reads its text through GetDomNodeValue
			// and wraps it in a NullFlavor built fresh for this call.
			return new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));
		}
		/// <summary>
		/// Start of the cursor walk that needs no indexes. A null result means no nullFlavor
		/// attribute is present.
		/// </summary>
		internal System.Xml.XmlNode GetStartingnullFlavorCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "nullFlavor");
		}

		/// <summary>
		/// Returns the next attribute of the same name after curNode, or null when the walk is
		/// over; the loops in AdjustPrefix stop on that null.
		/// </summary>
		internal System.Xml.XmlNode GetAdvancednullFlavorCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode);
		}

		internal NullFlavor GetnullFlavorValueAtCursor(System.Xml.XmlNode curNode)
		{
			// A null cursor, such as the one that ends a walk, is rejected with XmlException
			// instead of being read.
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			// Reads curNode.Value directly, whereas the index getter goes through GetDomNodeValue.
			return new NullFlavor(curNode.Value);
		}

		internal NullFlavor GetnullFlavor()
		{
			// Single-value shorthand for index 0, in line with the upper bound of 1.
			return GetnullFlavorAt(0);
		}
		
		/// <summary>
		/// Read-only. Changing the attribute goes through Add, Insert, Replace or Remove.
		/// </summary>
		internal NullFlavor nullFlavor
		{
			get
			{
				return GetnullFlavorAt(0);
			}
			
		}
		
		internal void RemovenullFlavorAt(int index)
		{
			// Removes the index-th matching attribute through the base helper.
			RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
		}

		internal void RemovenullFlavor()
		{
			// Removes index 0, the only position an element can hold for this name.
			RemovenullFlavorAt(0);
		}
		
		internal void AddnullFlavor(NullFlavor newValue)
		{
			// When newValue reports IsNull, nothing is appended and the call does nothing. Add
			// does not compare nullFlavorCount with the maximum of 1, so check HasnullFlavor
			// first, or use ReplacenullFlavorAt when the attribute already exists.
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());
		}
		
		internal void InsertnullFlavorAt(NullFlavor newValue, int index)
		{
			// Uses the same IsNull guard as AddnullFlavor and forwards index unchanged to
			// InsertDomChildAt.
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}
		
		internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
		{
			// Unlike Add and Insert, this writes newValue.ToString() with no IsNull check, so the
			// string form of a value in the null state is stored as it is.
			ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}
		
		//representation
		internal static int GetrepresentationMinCount()
		{
			// The representation attribute uses the same 0..1 bounds as nullFlavor; its values are
			// carried as BinaryDataEncoding.
			return 0;
		}
		
		internal static int representationMinCount
		{
			get
			{
				return 0;
			}
			
		}
		
		internal static int GetrepresentationMaxCount()
		{
			return 1;
		}
		
		internal static int representationMaxCount
		{
			get
			{
				return 1;
			}
			
		}
		
		internal int GetrepresentationCount()
		{
			// Counts representation attributes with an empty namespace. MoveNext on
			// representationEnumerator uses the property twin below as its bound.
			return DomChildCount(NodeType.Attribute, "", "representation");
		}
		
		internal int representationCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "representation");
			}
			
		}
		
		/// <summary>
		/// Check this before reading through Getrepresentation, which always asks for index 0.
		/// </summary>
		internal bool Hasrepresentation()
		{
			return HasDomChild(NodeType.Attribute, "", "representation");
		}
		
		internal BinaryDataEncoding Newrepresentation()
		{
			return new BinaryDataEncoding();
		}
		
		internal BinaryDataEncoding GetrepresentationAt(int index)
		{
			// Builds a BinaryDataEncoding from the attribute text. How that text maps onto the
			// type is left to BinaryDataEncoding's string constructor.
			return new BinaryDataEncoding(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "representation", index)));
		}
		/// <summary>
		/// Typical walk: take this cursor, read with GetrepresentationValueAtCursor while it is
		/// non-null, then advance. With one attribute present, that is one read before the advance
		/// returns null.
		/// </summary>
		internal System.Xml.XmlNode GetStartingrepresentationCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "representation");
		}

		internal System.Xml.XmlNode GetAdvancedrepresentationCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "representation", curNode);
		}

		internal BinaryDataEncoding GetrepresentationValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			// Builds the value from curNode.Value after the null check above.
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
		/// Writes BinaryDataEncoding.ToString() as the attribute text. The read path (string
		/// constructor) and the write path (ToString) must agree for a value to survive a round
		/// trip.
		/// </summary>
		internal void Addrepresentation(BinaryDataEncoding newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "representation", newValue.ToString());
		}
		
		internal void InsertrepresentationAt(BinaryDataEncoding newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "representation", index, newValue.ToString());
		}
		
		internal void ReplacerepresentationAt(BinaryDataEncoding newValue, int index)
		{
			// No IsNull guard here, unlike Addrepresentation and InsertrepresentationAt.
			ReplaceDomChildAt(NodeType.Attribute, "", "representation", index, newValue.ToString());
		}
		
		//mediaType
		internal static int GetmediaTypeMinCount()
		{
			// The mediaType attribute is optional and single, and its text is handled as a plain
			// SchemaString.
			return 0;
		}
		
		internal static int mediaTypeMinCount
		{
			get
			{
				return 0;
			}
			
		}
		
		internal static int GetmediaTypeMaxCount()
		{
			return 1;
		}
		
		internal static int mediaTypeMaxCount
		{
			get
			{
				return 1;
			}
			
		}
		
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
			// SchemaString with no argument. If it reports IsNull, passing it to AddmediaType
			// writes nothing.
			return new SchemaString();
		}
		
		internal SchemaString GetmediaTypeAt(int index)
		{
			// Each call returns a new SchemaString holding the current attribute text.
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

		internal SchemaString GetmediaTypeValueAtCursor(System.Xml.XmlNode curNode)
		{
			// Throws XmlException with "Out of range" for a null cursor, like every cursor reader
			// in this class.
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
		
		internal void AddmediaType(SchemaString newValue)
		{
			// The attribute is appended only when newValue is not IsNull. A second call with a
			// value does not check mediaTypeCount against the maximum of 1.
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "mediaType", newValue.ToString());
		}
		
		internal void InsertmediaTypeAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "mediaType", index, newValue.ToString());
		}
		
		internal void ReplacemediaTypeAt(SchemaString newValue, int index)
		{
			// Stores newValue.ToString() at index whether or not newValue reports IsNull.
			ReplaceDomChildAt(NodeType.Attribute, "", "mediaType", index, newValue.ToString());
		}
		
		//language
		internal static int GetlanguageMinCount()
		{
			// The language attribute has the same 0..1 bounds and is read and written as
			// SchemaString.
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
			// Presence test for language. Getlanguage and the language property both read index 0
			// without checking it first.
			return HasDomChild(NodeType.Attribute, "", "language");
		}
		
		internal SchemaString Newlanguage()
		{
			return new SchemaString();
		}
		
		internal SchemaString GetlanguageAt(int index)
		{
			// Resolves the index-th language attribute through GetDomChildAt and wraps its text.
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "language", index)));
		}
		internal System.Xml.XmlNode GetStartinglanguageCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "language");
		}

		/// <summary>
		/// Pass the node returned by the previous cursor call. A null return marks the end of the
		/// walk.
		/// </summary>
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
			// Index-based removal. With at most one language attribute, only index 0 can match.
			RemoveDomChildAt(NodeType.Attribute, "", "language", index);
		}

		internal void Removelanguage()
		{
			RemovelanguageAt(0);
		}
		
		internal void Addlanguage(SchemaString newValue)
		{
			// Skips values that report IsNull, so an empty SchemaString leaves the element
			// unchanged.
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "language", newValue.ToString());
		}
		
		internal void InsertlanguageAt(SchemaString newValue, int index)
		{
			// The index is forwarded as given, and its valid range is decided by InsertDomChildAt.
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "language", index, newValue.ToString());
		}
		
		internal void ReplacelanguageAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "language", index, newValue.ToString());
		}
		
		//compression
		internal static int GetcompressionMinCount()
		{
			// The compression attribute is optional and single, and is typed as
			// CompressionAlgorithm.
			return 0;
		}
		
		internal static int compressionMinCount
		{
			get
			{
				return 0;
			}
			
		}
		
		internal static int GetcompressionMaxCount()
		{
			return 1;
		}
		
		internal static int compressionMaxCount
		{
			get
			{
				return 1;
			}
			
		}
		
		internal int GetcompressionCount()
		{
			// Counts compression attributes live from the DOM; nothing is stored on this object.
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
			// Creates a CompressionAlgorithm with no arguments, for filling in before
			// Addcompression or ReplacecompressionAt.
			return new CompressionAlgorithm();
		}
		
		internal CompressionAlgorithm GetcompressionAt(int index)
		{
			// Converts the attribute text through CompressionAlgorithm's string constructor.
			return new CompressionAlgorithm(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "compression", index)));
		}
		/// <summary>
		/// Example walk: cur = GetStartingcompressionCursor(); while cur is not null, read
		/// GetcompressionValueAtCursor(cur), then set cur = GetAdvancedcompressionCursor(cur).
		/// </summary>
		internal System.Xml.XmlNode GetStartingcompressionCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "compression");
		}

		internal System.Xml.XmlNode GetAdvancedcompressionCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "compression", curNode);
		}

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
		
		internal void Addcompression(CompressionAlgorithm newValue)
		{
			// CompressionAlgorithm.ToString() becomes the attribute text. Values that report
			// IsNull are dropped.
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "compression", newValue.ToString());
		}
		
		internal void InsertcompressionAt(CompressionAlgorithm newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "compression", index, newValue.ToString());
		}
		
		internal void ReplacecompressionAt(CompressionAlgorithm newValue, int index)
		{
			// Writes even values that report IsNull, in contrast to Addcompression.
			ReplaceDomChildAt(NodeType.Attribute, "", "compression", index, newValue.ToString());
		}
		
		//integrityCheck
		internal static int GetintegrityCheckMinCount()
		{
			// The integrityCheck attribute is optional and single, and is typed as
			// SchemaBase64Binary.
			return 0;
		}
		
		internal static int integrityCheckMinCount
		{
			get
			{
				return 0;
			}
			
		}
		
		internal static int GetintegrityCheckMaxCount()
		{
			return 1;
		}
		
		internal static int integrityCheckMaxCount
		{
			get
			{
				return 1;
			}
			
		}
		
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
		
		internal SchemaBase64Binary GetintegrityCheckAt(int index)
		{
			// Wraps the raw attribute text in a SchemaBase64Binary through its string constructor;
			// any conversion happens inside that type.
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
			// The cursor read uses curNode.Value rather than GetDomNodeValue.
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
		
		internal void AddintegrityCheck(SchemaBase64Binary newValue)
		{
			// Stores SchemaBase64Binary.ToString() as the attribute text, unless the value reports
			// IsNull.
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "integrityCheck", newValue.ToString());
		}
		
		internal void InsertintegrityCheckAt(SchemaBase64Binary newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "integrityCheck", index, newValue.ToString());
		}
		
		internal void ReplaceintegrityCheckAt(SchemaBase64Binary newValue, int index)
		{
			// No IsNull check; the string form is written at index as it is.
			ReplaceDomChildAt(NodeType.Attribute, "", "integrityCheck", index, newValue.ToString());
		}
		
		//integrityCheckAlgorithm
		internal static int GetintegrityCheckAlgorithmMinCount()
		{
			// The integrityCheckAlgorithm attribute has bounds 0..1, with values typed as
			// IntegrityCheckAlgorithm.
			return 0;
		}
		
		internal static int integrityCheckAlgorithmMinCount
		{
			get
			{
				return 0;
			}
			
		}
		
		internal static int GetintegrityCheckAlgorithmMaxCount()
		{
			return 1;
		}
		
		internal static int integrityCheckAlgorithmMaxCount
		{
			get
			{
				return 1;
			}
			
		}
		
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
			// Each call builds a new IntegrityCheckAlgorithm from the attribute text at index.
			return new IntegrityCheckAlgorithm(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "integrityCheckAlgorithm", index)));
		}
		internal System.Xml.XmlNode GetStartingintegrityCheckAlgorithmCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "integrityCheckAlgorithm");
		}

		/// <summary>
		/// Advances to the next integrityCheckAlgorithm attribute after curNode, or null at the
		/// end.
		/// </summary>
		internal System.Xml.XmlNode GetAdvancedintegrityCheckAlgorithmCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "integrityCheckAlgorithm", curNode);
		}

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
		
		internal void AddintegrityCheckAlgorithm(IntegrityCheckAlgorithm newValue)
		{
			// Appends only when the value does not report IsNull. The maximum of 1 is not checked
			// here.
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "integrityCheckAlgorithm", newValue.ToString());
		}
		
		internal void InsertintegrityCheckAlgorithmAt(IntegrityCheckAlgorithm newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "integrityCheckAlgorithm", index, newValue.ToString());
		}
		
		internal void ReplaceintegrityCheckAlgorithmAt(IntegrityCheckAlgorithm newValue, int index)
		{
			// Replaces the text at index with ToString() and has no IsNull guard.
			ReplaceDomChildAt(NodeType.Attribute, "", "integrityCheckAlgorithm", index, newValue.ToString());
		}
		
		//partType
		internal static int GetpartTypeMinCount()
		{
			// The partType attribute is optional and single, and is handled as SchemaString.
			return 0;
		}
		
		internal static int partTypeMinCount
		{
			get
			{
				return 0;
			}
			
		}
		
		internal static int GetpartTypeMaxCount()
		{
			return 1;
		}
		
		internal static int partTypeMaxCount
		{
			get
			{
				return 1;
			}
			
		}
		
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
			// Presence test for partType. Check it before the index-0 getters.
			return HasDomChild(NodeType.Attribute, "", "partType");
		}
		
		internal SchemaString NewpartType()
		{
			return new SchemaString();
		}
		
		internal SchemaString GetpartTypeAt(int index)
		{
			// Returns a fresh SchemaString holding the partType attribute text at index.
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
		
		internal void AddpartType(SchemaString newValue)
		{
			// Values that report IsNull are skipped, so no empty attribute is written.
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "partType", newValue.ToString());
		}
		
		internal void InsertpartTypeAt(SchemaString newValue, int index)
		{
			// The index is forwarded unchanged to InsertDomChildAt, which decides which positions
			// are valid.
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "partType", index, newValue.ToString());
		}
		
		internal void ReplacepartTypeAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "partType", index, newValue.ToString());
		}
		
		//qualifier
		internal static int GetqualifierMinCount()
		{
			// The qualifier attribute is the last of the nine and follows the same 0..1 bounds,
			// typed as SchemaString.
			return 0;
		}
		
		internal static int qualifierMinCount
		{
			get
			{
				return 0;
			}
			
		}
		
		internal static int GetqualifierMaxCount()
		{
			return 1;
		}
		
		internal static int qualifierMaxCount
		{
			get
			{
				return 1;
			}
			
		}
		
		internal int GetqualifierCount()
		{
			return DomChildCount(NodeType.Attribute, "", "qualifier");
		}
		
		internal int qualifierCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "qualifier");
			}
			
		}
		
		internal bool Hasqualifier()
		{
			// Presence test for qualifier, used before Getqualifier or the qualifier property,
			// which read index 0.
			return HasDomChild(NodeType.Attribute, "", "qualifier");
		}
		
		internal SchemaString Newqualifier()
		{
			return new SchemaString();
		}
		
		internal SchemaString GetqualifierAt(int index)
		{
			// Reads the qualifier attribute text at index through GetDomNodeValue.
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "qualifier", index)));
		}
		internal System.Xml.XmlNode GetStartingqualifierCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "qualifier");
		}

		internal System.Xml.XmlNode GetAdvancedqualifierCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "qualifier", curNode);
		}

		internal SchemaString GetqualifierValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			// Builds the value from curNode.Value once the null check has passed.
			return new SchemaString(curNode.Value);
		}

		internal SchemaString Getqualifier()
		{
			return GetqualifierAt(0);
		}
		
		internal SchemaString qualifier
		{
			get
			{
				return GetqualifierAt(0);
			}
			
		}
		
		internal void RemovequalifierAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "qualifier", index);
		}

		internal void Removequalifier()
		{
			RemovequalifierAt(0);
		}
		
		internal void Addqualifier(SchemaString newValue)
		{
			// Appends only when newValue does not report IsNull.
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "qualifier", newValue.ToString());
		}
		
		internal void InsertqualifierAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "qualifier", index, newValue.ToString());
		}
		
		internal void ReplacequalifierAt(SchemaString newValue, int index)
		{
			// Writes newValue.ToString() at index whether or not it reports IsNull.
			ReplaceDomChildAt(NodeType.Attribute, "", "qualifier", index, newValue.ToString());
		}
		
		internal void AddTextNode(SchemaString newValue)
		{
			// Appends a text child holding newValue.ToString(). Unlike the attribute Add methods,
			// this has no IsNull check, so a node is appended even for a value that reports
			// IsNull.
			AppendDomChild(NodeType.Text, "", "", newValue.ToString());
		}
		
		internal void AddProcessingInstruction(SchemaString name, SchemaString newValue)
		{
			// name.ToString() is passed as the child name and newValue.ToString() as its content,
			// so both arguments must be non-null.
			AppendDomChild(NodeType.ProcessingInstruction, "", name.ToString(), newValue.ToString());
		}
		
		internal void AddCDataNode(SchemaString newValue)
		{
			// Appends a CDATA child. Its empty namespace and name are passed as the text and
			// comment variants pass them.
			AppendDomChild(NodeType.CData, "", "", newValue.ToString());
		}
		
		internal void AddComment(SchemaString newValue)
		{
			// Appends a comment child holding newValue.ToString(), with no IsNull check.
			AppendDomChild(NodeType.Comment, "", "", newValue.ToString());
		}
		
		void SetCollectionParents()
		{
			// Field initializers run before any constructor body, so all nine collections already
			// exist when this method assigns their parents.
			MynullFlavors.Parent = this;
			Myrepresentations.Parent = this;
			MymediaTypes.Parent = this;
			Mylanguages.Parent = this;
			Mycompressions.Parent = this;
			MyintegrityChecks.Parent = this;
			MyintegrityCheckAlgorithms.Parent = this;
			MypartTypes.Parent = this;
			Myqualifiers.Parent = this;
		}
		
		/// <summary>
		/// Lets foreach walk nullFlavor values. The typed GetEnumerator returns
		/// nullFlavorEnumerator, so a foreach yields NullFlavor; the explicit IEnumerable version
		/// serves non-generic callers.
		/// </summary>
		internal class nullFlavorCollection: System.Collections.IEnumerable
		{
			private en_prefix parent;
			
			/// <summary>
			/// Write-only. SetCollectionParents sets it from each en_prefix constructor.
			/// </summary>
			internal en_prefix Parent
			{
				set
				{
					parent = value;
				}
				
			}
			
			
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
		/// Index-based enumerator over the parent's nullFlavor attributes. It reads the live count
		/// and value on each step and keeps no snapshot.
		/// </summary>
		internal class nullFlavorEnumerator: System.Collections.IEnumerator
		{
			private int nIndex;
			private en_prefix parent;
			
			internal nullFlavorEnumerator(en_prefix par)
			{
				parent = par;
				// Starting at -1 places the enumerator before the first item, so the first
				// MoveNext lands on index 0.
				nIndex = -1;
			}
			
			public void Reset()
			{
				nIndex = -1;
			}
			
			/// <summary>
			/// Example: with one nullFlavor attribute, the first call makes nIndex 0 and returns 0
			/// &lt; 1, true; the second makes it 1 and returns false. nIndex keeps rising on later
			/// calls.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.nullFlavorCount);
			}
			
			internal NullFlavor Current
			{
				get
				{
					// Each read builds a new NullFlavor through GetnullFlavorAt(nIndex), so
					// repeated reads reflect any change made to the attribute in between.
					return(parent.GetnullFlavorAt(nIndex));
				}
				
			}
			
			object System.Collections.IEnumerator.Current
			{
				get
				{
					// Returns the typed Current as an object for non-generic callers.
					return(Current);
				}
				
			}
			
		}
		
		/// <summary>
		/// Same shape as nullFlavorCollection, yielding BinaryDataEncoding values from the
		/// representation attribute.
		/// </summary>
		internal class representationCollection: System.Collections.IEnumerable
		{
			private en_prefix parent;
			
			internal en_prefix Parent
			{
				set
				{
					parent = value;
				}
				
			}
			
			
			/// <summary>
			/// Each call returns a new enumerator starting at -1, so separate foreach loops do not
			/// share a position.
			/// </summary>
			internal representationEnumerator GetEnumerator()
			{
				return new representationEnumerator(parent);
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			
		}
		
		/// <summary>
		/// Walks representation attributes by index against the parent's live count.
		/// </summary>
		internal class representationEnumerator: System.Collections.IEnumerator
		{
			private int nIndex;
			private en_prefix parent;
			
			internal representationEnumerator(en_prefix par)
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
				// Because representationCount is read fresh on each call, removing the attribute
				// inside a loop ends the walk at the next step.
				return(nIndex < parent.representationCount);
			}
			
			internal BinaryDataEncoding Current
			{
				get
				{
					// Delegates to GetrepresentationAt, so the value is rebuilt from the DOM on
					// every read.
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
		/// Enumerable view over mediaType attributes, yielding SchemaString.
		/// </summary>
		internal class mediaTypeCollection: System.Collections.IEnumerable
		{
			private en_prefix parent;
			
			internal en_prefix Parent
			{
				set
				{
					parent = value;
				}
				
			}
			
			
			internal mediaTypeEnumerator GetEnumerator()
			{
				return new mediaTypeEnumerator(parent);
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			
		}
		
		/// <summary>
		/// Index-based walk over mediaType attributes, rewound to -1 by Reset.
		/// </summary>
		internal class mediaTypeEnumerator: System.Collections.IEnumerator
		{
			private int nIndex;
			private en_prefix parent;
			
			internal mediaTypeEnumerator(en_prefix par)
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
				// Compares the incremented index with mediaTypeCount. With no attribute, the first
				// call returns false.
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
		/// Enumerable view over language attributes, yielding SchemaString.
		/// </summary>
		internal class languageCollection: System.Collections.IEnumerable
		{
			private en_prefix parent;
			
			internal en_prefix Parent
			{
				set
				{
					parent = value;
				}
				
			}
			
			
			internal languageEnumerator GetEnumerator()
			{
				return new languageEnumerator(parent);
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			
		}
		
		/// <summary>
		/// Index-based walk over language attributes, with no cached values.
		/// </summary>
		internal class languageEnumerator: System.Collections.IEnumerator
		{
			private int nIndex;
			private en_prefix parent;
			
			internal languageEnumerator(en_prefix par)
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
				// Example: with no language attribute, nIndex becomes 0 and 0 < 0 is false, so the
				// loop body never runs.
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
		/// Enumerable view over compression attributes, yielding CompressionAlgorithm.
		/// </summary>
		internal class compressionCollection: System.Collections.IEnumerable
		{
			private en_prefix parent;
			
			internal en_prefix Parent
			{
				set
				{
					parent = value;
				}
				
			}
			
			
			internal compressionEnumerator GetEnumerator()
			{
				return new compressionEnumerator(parent);
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			
		}
		
		/// <summary>
		/// Index-based walk over compression attributes that starts before the first item.
		/// </summary>
		internal class compressionEnumerator: System.Collections.IEnumerator
		{
			private int nIndex;
			private en_prefix parent;
			
			internal compressionEnumerator(en_prefix par)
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
					// Builds a CompressionAlgorithm for the current index on each read.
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
		/// Enumerable view over integrityCheck attributes, yielding SchemaBase64Binary.
		/// </summary>
		internal class integrityCheckCollection: System.Collections.IEnumerable
		{
			private en_prefix parent;
			
			internal en_prefix Parent
			{
				set
				{
					parent = value;
				}
				
			}
			
			
			internal integrityCheckEnumerator GetEnumerator()
			{
				return new integrityCheckEnumerator(parent);
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			
		}
		
		/// <summary>
		/// Index-based walk over integrityCheck attributes, bounded by the live
		/// integrityCheckCount.
		/// </summary>
		internal class integrityCheckEnumerator: System.Collections.IEnumerator
		{
			private int nIndex;
			private en_prefix parent;
			
			internal integrityCheckEnumerator(en_prefix par)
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
				return(nIndex < parent.integrityCheckCount);
			}
			
			internal SchemaBase64Binary Current
			{
				get
				{
					// Each read wraps the attribute text at nIndex in a new SchemaBase64Binary.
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
		/// Enumerable view over integrityCheckAlgorithm attributes, yielding
		/// IntegrityCheckAlgorithm.
		/// </summary>
		internal class integrityCheckAlgorithmCollection: System.Collections.IEnumerable
		{
			private en_prefix parent;
			
			internal en_prefix Parent
			{
				set
				{
					parent = value;
				}
				
			}
			
			
			internal integrityCheckAlgorithmEnumerator GetEnumerator()
			{
				return new integrityCheckAlgorithmEnumerator(parent);
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			
		}
		
		/// <summary>
		/// Index-based walk over integrityCheckAlgorithm attributes.
		/// </summary>
		internal class integrityCheckAlgorithmEnumerator: System.Collections.IEnumerator
		{
			private int nIndex;
			private en_prefix parent;
			
			internal integrityCheckAlgorithmEnumerator(en_prefix par)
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
				// The bound is integrityCheckAlgorithmCount, queried from the DOM on each call.
				return(nIndex < parent.integrityCheckAlgorithmCount);
			}
			
			internal IntegrityCheckAlgorithm Current
			{
				get
				{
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
		/// Enumerable view over partType attributes, yielding SchemaString.
		/// </summary>
		internal class partTypeCollection: System.Collections.IEnumerable
		{
			private en_prefix parent;
			
			internal en_prefix Parent
			{
				set
				{
					parent = value;
				}
				
			}
			
			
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
		/// Index-based walk over partType attributes; Reset returns it to before the first item.
		/// </summary>
		internal class partTypeEnumerator: System.Collections.IEnumerator
		{
			private int nIndex;
			private en_prefix parent;
			
			internal partTypeEnumerator(en_prefix par)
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
				return(nIndex < parent.partTypeCount);
			}
			
			internal SchemaString Current
			{
				get
				{
					// Reads partType at nIndex through the parent on every access.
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
		
		/// <summary>
		/// Enumerable view over qualifier attributes, yielding SchemaString.
		/// </summary>
		internal class qualifierCollection: System.Collections.IEnumerable
		{
			private en_prefix parent;
			
			internal en_prefix Parent
			{
				set
				{
					parent = value;
				}
				
			}
			
			
			internal qualifierEnumerator GetEnumerator()
			{
				return new qualifierEnumerator(parent);
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			
		}
		
		/// <summary>
		/// Index-based walk over qualifier attributes, the last of the nine enumerators, built the
		/// same way as the others.
		/// </summary>
		internal class qualifierEnumerator: System.Collections.IEnumerator
		{
			private int nIndex;
			private en_prefix parent;
			
			internal qualifierEnumerator(en_prefix par)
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
				// Example: with one qualifier present, this returns true once (nIndex 0) and then
				// false (nIndex 1).
				return(nIndex < parent.qualifierCount);
			}
			
			internal SchemaString Current
			{
				get
				{
					// Rebuilds the SchemaString from the qualifier attribute at nIndex on each
					// read.
					return(parent.GetqualifierAt(nIndex));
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
