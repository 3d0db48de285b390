/*
 * Gives typed read and write access to one XML element: its own text content, and nine optional
 * attributes stored on the DOM node that the base Node class holds. Each attribute gets the same
 * set of members: static min and max counts, a live count, a presence test, index-based and
 * cursor-based reads, and remove, add, insert and replace operations. Every one of these forwards
 * to a base DOM helper, keyed by the node type, an empty namespace and the attribute name. Values
 * cross that boundary as strings: reads wrap the DOM text in a typed object, and writes pass the
 * typed value's ToString(). Each attribute also has a nested collection and enumerator pair for
 * foreach use. The constructors must call SetCollectionParents so that each collection can reach
 * this node, and enumeration re-reads the attribute count from the DOM on every step.
 */
using System;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
    /// <summary>
    /// The instance keeps no copies of attribute values. Every getter and counter below calls a
    /// base DOM helper at the moment it runs, so each result reflects the node as it stands at that
    /// call.
    /// </summary>
    internal class en_suffix : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		/// <summary>
		/// There is one enumerable per attribute. C# runs these field initializers before the base
		/// constructor, so all nine objects already exist when a constructor body calls
		/// SetCollectionParents. Until that call each one has a null parent, and enumerating it
		/// would throw NullReferenceException on the first MoveNext.
		/// </summary>
		internal en_suffix.nullFlavorCollection MynullFlavors = new en_suffix.nullFlavorCollection();
		internal en_suffix.representationCollection Myrepresentations = new en_suffix.representationCollection();
		internal en_suffix.mediaTypeCollection MymediaTypes = new en_suffix.mediaTypeCollection();
		internal en_suffix.languageCollection Mylanguages = new en_suffix.languageCollection();
		internal en_suffix.compressionCollection Mycompressions = new en_suffix.compressionCollection();
		internal en_suffix.integrityCheckCollection MyintegrityChecks = new en_suffix.integrityCheckCollection();
		internal en_suffix.integrityCheckAlgorithmCollection MyintegrityCheckAlgorithms = new en_suffix.integrityCheckAlgorithmCollection();
		internal en_suffix.partTypeCollection MypartTypes = new en_suffix.partTypeCollection();
		internal en_suffix.qualifierCollection Myqualifiers = new en_suffix.qualifierCollection();

		// Initialize

		internal en_suffix(XmlDocument doc) : base(doc)
		{
			// All four constructors end with this same call. A new constructor that leaves it out
			// would give collection fields with no parent, and a foreach over MynullFlavors or any
			// of the others would then fail.
			SetCollectionParents();
		}
		/// <summary>
		/// Wraps a node that may already carry attributes. The count, has and get members read
		/// those attributes as they are; nothing is validated against the min and max constants
		/// when the node is wrapped.
		/// </summary>
		internal en_suffix(XmlNode node) : base(node)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// The base constructor decides which DOM node this wrapper works on. This body only wires
		/// the collections, exactly as the other constructors do.
		/// </summary>
		internal en_suffix(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// The element gets a namespace URI, prefix and name here. The attribute helpers in this
		/// class still pass an empty namespace on every lookup, whatever namespace the element
		/// itself has.
		/// </summary>
		internal en_suffix(Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		// get
		internal SchemaString GetValue()
		{
			// Builds a new SchemaString from the current DOM text on each call. The Value getter
			// takes the same path, so the two can be used interchangeably.
			return new SchemaString(GetDomNodeValue(domNode));
		}

		// set
		internal void SetValue(ISchemaType newValue)
		{
			// Any ISchemaType is accepted because only its ToString() form is stored. A null
			// newValue throws NullReferenceException before the DOM is touched.
			SetDomNodeValue(this.domNode, newValue.ToString());
		}
		internal void Assign(ISchemaType newValue)
		{
			// Assign adds no behaviour of its own; it is an alias that forwards directly to
			// SetValue.
			SetValue(newValue);
		}

		#region Value property
		// get
		internal SchemaString Value
		{
			get
			{
				return new SchemaString(GetDomNodeValue(domNode));
			}
			// set
			set
			{
				// The setter writes value.ToString() through the same SetDomNodeValue call that
				// SetValue uses, so the two write paths stay in step.
				SetDomNodeValue(this.domNode, value.ToString());
			}
		}

		#endregion

		#region AdjustPrefix
		/// <summary>
		/// Visits every instance of each of the nine attributes in a fixed order, one attribute
		/// name per loop, and passes each one to InternalAdjustPrefix with false. Only attributes
		/// are visited here, not element children. If an attribute is added to this type, it needs
		/// its own loop here, or its prefix is never adjusted.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// Each loop uses the cursor shape that the Start and Advanced methods below also
			// expose: GetDomFirstChild gives the first match, GetDomNextChild gives the match
			// after dChild, and a null result ends the walk.
			for (XmlNode dChild = GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); dChild != null; dChild = GetDomNextChild(NodeType.Attribute, "", "nullFlavor", dChild))
			{
				InternalAdjustPrefix(dChild, false);
			}
			for (XmlNode dChild = GetDomFirstChild(NodeType.Attribute, "", "representation"); dChild != null; dChild = GetDomNextChild(NodeType.Attribute, "", "representation", dChild))
			{
				InternalAdjustPrefix(dChild, false);
			}
			for (XmlNode dChild = GetDomFirstChild(NodeType.Attribute, "", "mediaType"); dChild != null; dChild = GetDomNextChild(NodeType.Attribute, "", "mediaType", dChild))
			{
				InternalAdjustPrefix(dChild, false);
			}
			for (XmlNode dChild = GetDomFirstChild(NodeType.Attribute, "", "language"); dChild != null; dChild = GetDomNextChild(NodeType.Attribute, "", "language", dChild))
			{
				InternalAdjustPrefix(dChild, false);
			}
			for (XmlNode dChild = GetDomFirstChild(NodeType.Attribute, "", "compression"); dChild != null; dChild = GetDomNextChild(NodeType.Attribute, "", "compression", dChild))
			{
				InternalAdjustPrefix(dChild, false);
			}
			for (XmlNode dChild = GetDomFirstChild(NodeType.Attribute, "", "integrityCheck"); dChild != null; dChild = GetDomNextChild(NodeType.Attribute, "", "integrityCheck", dChild))
			{
				InternalAdjustPrefix(dChild, false);
			}
			for (XmlNode dChild = GetDomFirstChild(NodeType.Attribute, "", "integrityCheckAlgorithm"); dChild != null; dChild = GetDomNextChild(NodeType.Attribute, "", "integrityCheckAlgorithm", dChild))
			{
				InternalAdjustPrefix(dChild, false);
			}
			for (XmlNode dChild = GetDomFirstChild(NodeType.Attribute, "", "partType"); dChild != null; dChild = GetDomNextChild(NodeType.Attribute, "", "partType", dChild))
			{
				InternalAdjustPrefix(dChild, false);
			}
			for (XmlNode dChild = GetDomFirstChild(NodeType.Attribute, "", "qualifier"); dChild != null; dChild = GetDomNextChild(NodeType.Attribute, "", "qualifier", dChild))
			{
				InternalAdjustPrefix(dChild, false);
			}

		}
		#endregion

		#region nullFlavor Property
		// GetMinCount nullFlavor
		internal static int GetnullFlavorMinCount()
		{
			// The min and max counts are constants: 0 and 1 for all nine attributes. No Add or
			// Insert method reads them, so a caller that must respect the limit of one has to
			// check the Count or Has member before adding.
			return(0);
		}

		// GetMinCount nullFlavor
		internal static int nullFlavorMinCount
		{
			get
			{
				return(0);
			}
		}

		// GetMaxCount nullFlavor
		internal static int GetnullFlavorMaxCount()
		{
			// The maximum is fixed at 1. That is why the single-value getters and Remove below
			// always work on index 0.
			return(1);
		}

		// GetMaxCount nullFlavor
		internal static int nullFlavorMaxCount
		{
			get
			{
				return(1);
			}
		}

		// GetCount nullFlavor
		internal int GetnullFlavorCount()
		{
			// Counts the nullFlavor attributes currently on the DOM node. The enumerator calls the
			// property form of this on every MoveNext, so the count reflects changes made while a
			// loop is running.
			return(DomChildCount(NodeType.Attribute, "", "nullFlavor"));
		}

		// GetCount nullFlavor
		internal int nullFlavorCount
		{
			get
			{
				return(DomChildCount(NodeType.Attribute, "", "nullFlavor"));
			}
		}

		// Has nullFlavor
		internal bool HasnullFlavor()
		{
			// The index-0 getters and Remove below do not test for presence themselves. Call this
			// first when the attribute may be missing.
			return(HasDomChild(NodeType.Attribute, "", "nullFlavor"));
		}

		// New nullFlavor
		internal NullFlavor NewnullFlavor()
		{
			// Returns a default-constructed NullFlavor that is not attached to the node. Nothing
			// reaches the DOM until the value is passed to Add, Insert or Replace.
			return new NullFlavor();
		}

		// Get nullFlavor
		internal NullFlavor GetnullFlavorAt(int index)
		{
			// Finds the index-th attribute named nullFlavor, reads its text through
			// GetDomNodeValue and wraps it in a new NullFlavor. No range check happens here; the
			// index goes unchanged to GetDomChildAt. For example, index 0 on an element carrying
			// one nullFlavor returns that attribute's text.
			return new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));
		}

		// GetStarting nullFlavor
		internal System.Xml.XmlNode GetStartingnullFlavorCursor()
		{
			// Starts a cursor walk. Read each cursor with GetnullFlavorValueAtCursor and advance
			// it with GetAdvancednullFlavorCursor, stopping when a null cursor comes back.
			return GetDomFirstChild(NodeType.Attribute, "", "nullFlavor");

		}

		// GetAdvanced nullFlavor
		internal System.Xml.XmlNode GetAdvancednullFlavorCursor(System.Xml.XmlNode curNode)
		{
			// Returns the next nullFlavor attribute after curNode, or null at the end, as the
			// AdjustPrefix loops rely on.
			return GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode);
		}

		// GetValueAtCursor nullFlavor
		internal NullFlavor GetnullFlavorValueAtCursor(System.Xml.XmlNode curNode)
		{
		  // A null cursor means the walk has already passed the end. It is reported as an
		  // XmlException with the message "Out of range" rather than as a NullReferenceException.
		  if (curNode == null) throw new System.Xml.XmlException("Out of range");
		  // Reads curNode.Value directly. The index-based getter reads through GetDomNodeValue
		  // instead.
		  return new NullFlavor(curNode.Value);
		}

		// Get nullFlavor
		internal NullFlavor GetnullFlavor()
		{
			// A shortcut for index 0. With MaxCount at 1, that is the only slot the constants
			// expect.
			return GetnullFlavorAt(0);
		}

		// Get nullFlavor property
		internal NullFlavor nullFlavor
		{
			get
			{
				return GetnullFlavorAt(0);
			}
		}

		// RemoveAt nullFlavor
		internal void RemovenullFlavorAt(int index)
		{
			// The index is forwarded unchanged to RemoveDomChildAt. No Has or Count check is made
			// first.
			RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
		}

		// Remove nullFlavor
		internal void RemovenullFlavor()
		{
			// Always removes the entry at index 0. Use HasnullFlavor first when the attribute may
			// not be there.
			RemovenullFlavorAt(0);
		}

		// Add nullFlavor
		internal void AddnullFlavor(NullFlavor newValue)
		{
			// A value whose IsNull() is true is dropped without error. An unset NullFlavor can
			// therefore be passed in without creating an attribute.
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());
		}

		// InsertAt nullFlavor
		internal void InsertnullFlavorAt(NullFlavor newValue, int index)
		{
			// Applies the same IsNull filter as Add. The index is passed on to InsertDomChildAt to
			// choose the position among the existing matches.
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}
		
		// ReplaceAt nullFlavor
		internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
		{
			// Unlike Add and Insert, this has no IsNull() check. Whatever ToString() returns for
			// newValue is written at index. The same holds for every ReplaceAt in this class.
			ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}
		#endregion

		#region representation Property
		// GetMinCount representation
		internal static int GetrepresentationMinCount()
		{
			return(0);
		}

		// GetMinCount representation
		internal static int representationMinCount
		{
			get
			{
				return(0);
			}
		}

		// GetMaxCount representation
		internal static int GetrepresentationMaxCount()
		{
			return(1);
		}

		// GetMaxCount representation
		internal static int representationMaxCount
		{
			get
			{
				return(1);
			}
		}

		// GetCount representation
		internal int GetrepresentationCount()
		{
			return(DomChildCount(NodeType.Attribute, "", "representation"));
		}

		// GetCount representation
		internal int representationCount
		{
			get
			{
				return(DomChildCount(NodeType.Attribute, "", "representation"));
			}
		}

		// Has representation
		internal bool Hasrepresentation()
		{
			// Follows the same pattern as nullFlavor, keyed by the attribute name representation.
			// The value type is BinaryDataEncoding instead of NullFlavor.
			return(HasDomChild(NodeType.Attribute, "", "representation"));
		}

		// New representation
		internal BinaryDataEncoding Newrepresentation()
		{
			return new BinaryDataEncoding();
		}

		// Get representation
		internal BinaryDataEncoding GetrepresentationAt(int index)
		{
			// The raw attribute string goes unchanged into BinaryDataEncoding's constructor.
			// Interpreting that string is left to that type.
			return new BinaryDataEncoding(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "representation", index)));
		}

		// GetStarting representation
		internal System.Xml.XmlNode GetStartingrepresentationCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "representation");

		}

		// GetAdvanced representation
		internal System.Xml.XmlNode GetAdvancedrepresentationCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "representation", curNode);
		}

		// GetValueAtCursor representation
		internal BinaryDataEncoding GetrepresentationValueAtCursor(System.Xml.XmlNode curNode)
		{
		  if (curNode == null) throw new System.Xml.XmlException("Out of range");
		  // As with every cursor reader here, a null cursor throws XmlException and a non-null
		  // cursor's Value is wrapped directly.
		  return new BinaryDataEncoding(curNode.Value);
		}

		// Get representation
		internal BinaryDataEncoding Getrepresentation()
		{
			return GetrepresentationAt(0);
		}

		// Get representation property
		internal BinaryDataEncoding representation
		{
			get
			{
				return GetrepresentationAt(0);
			}
		}

		// RemoveAt representation
		internal void RemoverepresentationAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "representation", index);
		}

		// Remove representation
		internal void Removerepresentation()
		{
			RemoverepresentationAt(0);
		}

		// Add representation
		internal void Addrepresentation(BinaryDataEncoding newValue)
		{
			// A BinaryDataEncoding whose IsNull() is true adds nothing. The DOM is only changed
			// when a real value is given.
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "representation", newValue.ToString());
		}

		// InsertAt representation
		internal void InsertrepresentationAt(BinaryDataEncoding newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "representation", index, newValue.ToString());
		}
		
		// ReplaceAt representation
		internal void ReplacerepresentationAt(BinaryDataEncoding newValue, int index)
		{
			// Replaces the value at index with newValue's ToString(), with no IsNull filter.
			ReplaceDomChildAt(NodeType.Attribute, "", "representation", index, newValue.ToString());
		}
		#endregion

		#region mediaType Property
		// GetMinCount mediaType
		internal static int GetmediaTypeMinCount()
		{
			return(0);
		}

		// GetMinCount mediaType
		internal static int mediaTypeMinCount
		{
			get
			{
				return(0);
			}
		}

		// GetMaxCount mediaType
		internal static int GetmediaTypeMaxCount()
		{
			return(1);
		}

		// GetMaxCount mediaType
		internal static int mediaTypeMaxCount
		{
			get
			{
				return(1);
			}
		}

		// GetCount mediaType
		internal int GetmediaTypeCount()
		{
			return(DomChildCount(NodeType.Attribute, "", "mediaType"));
		}

		// GetCount mediaType
		internal int mediaTypeCount
		{
			get
			{
				return(DomChildCount(NodeType.Attribute, "", "mediaType"));
			}
		}

		// Has mediaType
		internal bool HasmediaType()
		{
			return(HasDomChild(NodeType.Attribute, "", "mediaType"));
		}

		// New mediaType
		internal SchemaString NewmediaType()
		{
			// mediaType, language, partType and qualifier are all plain SchemaString attributes.
			// Their members differ from nullFlavor's only in the attribute name and the wrapper
			// type.
			return new SchemaString();
		}

		// Get mediaType
		internal SchemaString GetmediaTypeAt(int index)
		{
			// Wraps the index-th mediaType text in a new SchemaString each call. Changing the
			// returned object does not write back to the DOM.
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "mediaType", index)));
		}

		// GetStarting mediaType
		internal System.Xml.XmlNode GetStartingmediaTypeCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "mediaType");

		}

		// GetAdvanced mediaType
		internal System.Xml.XmlNode GetAdvancedmediaTypeCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "mediaType", curNode);
		}

		// GetValueAtCursor mediaType
		internal SchemaString GetmediaTypeValueAtCursor(System.Xml.XmlNode curNode)
		{
		  if (curNode == null) throw new System.Xml.XmlException("Out of range");
		  return new SchemaString(curNode.Value);
		}

		// Get mediaType
		internal SchemaString GetmediaType()
		{
			return GetmediaTypeAt(0);
		}

		// Get mediaType property
		internal SchemaString mediaType
		{
			get
			{
				return GetmediaTypeAt(0);
			}
		}

		// RemoveAt mediaType
		internal void RemovemediaTypeAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "mediaType", index);
		}

		// Remove mediaType
		internal void RemovemediaType()
		{
			RemovemediaTypeAt(0);
		}

		// Add mediaType
		internal void AddmediaType(SchemaString newValue)
		{
			// Only appends when newValue reports that it is not null. Otherwise the node is left
			// unchanged.
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "mediaType", newValue.ToString());
		}

		// InsertAt mediaType
		internal void InsertmediaTypeAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "mediaType", index, newValue.ToString());
		}
		
		// ReplaceAt mediaType
		internal void ReplacemediaTypeAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "mediaType", index, newValue.ToString());
		}
		#endregion

		#region language Property
		// GetMinCount language
		internal static int GetlanguageMinCount()
		{
			return(0);
		}

		// GetMinCount language
		internal static int languageMinCount
		{
			get
			{
				return(0);
			}
		}

		// GetMaxCount language
		internal static int GetlanguageMaxCount()
		{
			return(1);
		}

		// GetMaxCount language
		internal static int languageMaxCount
		{
			get
			{
				return(1);
			}
		}

		// GetCount language
		internal int GetlanguageCount()
		{
			return(DomChildCount(NodeType.Attribute, "", "language"));
		}

		// GetCount language
		internal int languageCount
		{
			get
			{
				return(DomChildCount(NodeType.Attribute, "", "language"));
			}
		}

		// Has language
		internal bool Haslanguage()
		{
			return(HasDomChild(NodeType.Attribute, "", "language"));
		}

		// New language
		internal SchemaString Newlanguage()
		{
			return new SchemaString();
		}

		// Get language
		internal SchemaString GetlanguageAt(int index)
		{
			// Each call reads the language attribute text fresh from the DOM through GetDomChildAt
			// and GetDomNodeValue.
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "language", index)));
		}

		// GetStarting language
		internal System.Xml.XmlNode GetStartinglanguageCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "language");

		}

		// GetAdvanced language
		internal System.Xml.XmlNode GetAdvancedlanguageCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "language", curNode);
		}

		// GetValueAtCursor language
		internal SchemaString GetlanguageValueAtCursor(System.Xml.XmlNode curNode)
		{
		  if (curNode == null) throw new System.Xml.XmlException("Out of range");
		  return new SchemaString(curNode.Value);
		}

		// Get language
		internal SchemaString Getlanguage()
		{
			return GetlanguageAt(0);
		}

		// Get language property
		internal SchemaString language
		{
			get
			{
				return GetlanguageAt(0);
			}
		}

		// RemoveAt language
		internal void RemovelanguageAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "language", index);
		}

		// Remove language
		internal void Removelanguage()
		{
			RemovelanguageAt(0);
		}

		// Add language
		internal void Addlanguage(SchemaString newValue)
		{
			// Skips values whose IsNull() is true, so passing the result of Newlanguage() without
			// setting it first adds nothing.
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "language", newValue.ToString());
		}

		// InsertAt language
		internal void InsertlanguageAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "language", index, newValue.ToString());
		}
		
		// ReplaceAt language
		internal void ReplacelanguageAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "language", index, newValue.ToString());
		}
		#endregion

		#region compression Property
		// GetMinCount compression
		internal static int GetcompressionMinCount()
		{
			return(0);
		}

		// GetMinCount compression
		internal static int compressionMinCount
		{
			get
			{
				return(0);
			}
		}

		// GetMaxCount compression
		internal static int GetcompressionMaxCount()
		{
			return(1);
		}

		// GetMaxCount compression
		internal static int compressionMaxCount
		{
			get
			{
				return(1);
			}
		}

		// GetCount compression
		internal int GetcompressionCount()
		{
			return(DomChildCount(NodeType.Attribute, "", "compression"));
		}

		// GetCount compression
		internal int compressionCount
		{
			get
			{
				return(DomChildCount(NodeType.Attribute, "", "compression"));
			}
		}

		// Has compression
		internal bool Hascompression()
		{
			return(HasDomChild(NodeType.Attribute, "", "compression"));
		}

		// New compression
		internal CompressionAlgorithm Newcompression()
		{
			return new CompressionAlgorithm();
		}

		// Get compression
		internal CompressionAlgorithm GetcompressionAt(int index)
		{
			// The compression attribute's string is handed to CompressionAlgorithm's constructor
			// as read from the DOM.
			return new CompressionAlgorithm(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "compression", index)));
		}

		// GetStarting compression
		internal System.Xml.XmlNode GetStartingcompressionCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "compression");

		}

		// GetAdvanced compression
		internal System.Xml.XmlNode GetAdvancedcompressionCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "compression", curNode);
		}

		// GetValueAtCursor compression
		internal CompressionAlgorithm GetcompressionValueAtCursor(System.Xml.XmlNode curNode)
		{
		  if (curNode == null) throw new System.Xml.XmlException("Out of range");
		  return new CompressionAlgorithm(curNode.Value);
		}

		// Get compression
		internal CompressionAlgorithm Getcompression()
		{
			return GetcompressionAt(0);
		}

		// Get compression property
		internal CompressionAlgorithm compression
		{
			get
			{
				return GetcompressionAt(0);
			}
		}

		// RemoveAt compression
		internal void RemovecompressionAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "compression", index);
		}

		// Remove compression
		internal void Removecompression()
		{
			RemovecompressionAt(0);
		}

		// Add compression
		internal void Addcompression(CompressionAlgorithm newValue)
		{
			// A CompressionAlgorithm whose IsNull() is true is ignored. Any other value is
			// appended as its ToString() form.
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "compression", newValue.ToString());
		}

		// InsertAt compression
		internal void InsertcompressionAt(CompressionAlgorithm newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "compression", index, newValue.ToString());
		}
		
		// ReplaceAt compression
		internal void ReplacecompressionAt(CompressionAlgorithm newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "compression", index, newValue.ToString());
		}
		#endregion

		#region integrityCheck Property
		// GetMinCount integrityCheck
		internal static int GetintegrityCheckMinCount()
		{
			return(0);
		}

		// GetMinCount integrityCheck
		internal static int integrityCheckMinCount
		{
			get
			{
				return(0);
			}
		}

		// GetMaxCount integrityCheck
		internal static int GetintegrityCheckMaxCount()
		{
			return(1);
		}

		// GetMaxCount integrityCheck
		internal static int integrityCheckMaxCount
		{
			get
			{
				return(1);
			}
		}

		// GetCount integrityCheck
		internal int GetintegrityCheckCount()
		{
			return(DomChildCount(NodeType.Attribute, "", "integrityCheck"));
		}

		// GetCount integrityCheck
		internal int integrityCheckCount
		{
			get
			{
				return(DomChildCount(NodeType.Attribute, "", "integrityCheck"));
			}
		}

		// Has integrityCheck
		internal bool HasintegrityCheck()
		{
			return(HasDomChild(NodeType.Attribute, "", "integrityCheck"));
		}

		// New integrityCheck
		internal SchemaBase64Binary NewintegrityCheck()
		{
			return new SchemaBase64Binary();
		}

		// Get integrityCheck
		internal SchemaBase64Binary GetintegrityCheckAt(int index)
		{
			// The integrityCheck attribute's string is passed unchanged to SchemaBase64Binary's
			// constructor. No decoding happens in this method.
			return new SchemaBase64Binary(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "integrityCheck", index)));
		}

		// GetStarting integrityCheck
		internal System.Xml.XmlNode GetStartingintegrityCheckCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "integrityCheck");

		}

		// GetAdvanced integrityCheck
		internal System.Xml.XmlNode GetAdvancedintegrityCheckCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "integrityCheck", curNode);
		}

		// GetValueAtCursor integrityCheck
		internal SchemaBase64Binary GetintegrityCheckValueAtCursor(System.Xml.XmlNode curNode)
		{
		  if (curNode == null) throw new System.Xml.XmlException("Out of range");
		  return new SchemaBase64Binary(curNode.Value);
		}

		// Get integrityCheck
		internal SchemaBase64Binary GetintegrityCheck()
		{
			return GetintegrityCheckAt(0);
		}

		// Get integrityCheck property
		internal SchemaBase64Binary integrityCheck
		{
			get
			{
				return GetintegrityCheckAt(0);
			}
		}

		// RemoveAt integrityCheck
		internal void RemoveintegrityCheckAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "integrityCheck", index);
		}

		// Remove integrityCheck
		internal void RemoveintegrityCheck()
		{
			RemoveintegrityCheckAt(0);
		}

		// Add integrityCheck
		internal void AddintegrityCheck(SchemaBase64Binary newValue)
		{
			// Writes newValue.ToString() as the attribute text, unless IsNull() is true.
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "integrityCheck", newValue.ToString());
		}

		// InsertAt integrityCheck
		internal void InsertintegrityCheckAt(SchemaBase64Binary newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "integrityCheck", index, newValue.ToString());
		}
		
		// ReplaceAt integrityCheck
		internal void ReplaceintegrityCheckAt(SchemaBase64Binary newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "integrityCheck", index, newValue.ToString());
		}
		#endregion

		#region integrityCheckAlgorithm Property
		// GetMinCount integrityCheckAlgorithm
		internal static int GetintegrityCheckAlgorithmMinCount()
		{
			return(0);
		}

		// GetMinCount integrityCheckAlgorithm
		internal static int integrityCheckAlgorithmMinCount
		{
			get
			{
				return(0);
			}
		}

		// GetMaxCount integrityCheckAlgorithm
		internal static int GetintegrityCheckAlgorithmMaxCount()
		{
			return(1);
		}

		// GetMaxCount integrityCheckAlgorithm
		internal static int integrityCheckAlgorithmMaxCount
		{
			get
			{
				return(1);
			}
		}

		// GetCount integrityCheckAlgorithm
		internal int GetintegrityCheckAlgorithmCount()
		{
			return(DomChildCount(NodeType.Attribute, "", "integrityCheckAlgorithm"));
		}

		// GetCount integrityCheckAlgorithm
		internal int integrityCheckAlgorithmCount
		{
			get
			{
				return(DomChildCount(NodeType.Attribute, "", "integrityCheckAlgorithm"));
			}
		}

		// Has integrityCheckAlgorithm
		internal bool HasintegrityCheckAlgorithm()
		{
			return(HasDomChild(NodeType.Attribute, "", "integrityCheckAlgorithm"));
		}

		// New integrityCheckAlgorithm
		internal IntegrityCheckAlgorithm NewintegrityCheckAlgorithm()
		{
			return new IntegrityCheckAlgorithm();
		}

		// Get integrityCheckAlgorithm
		internal IntegrityCheckAlgorithm GetintegrityCheckAlgorithmAt(int index)
		{
			// Wraps the integrityCheckAlgorithm text in IntegrityCheckAlgorithm. This is a
			// separate attribute from integrityCheck, with its own count, cursor and collection.
			return new IntegrityCheckAlgorithm(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "integrityCheckAlgorithm", index)));
		}

		// GetStarting integrityCheckAlgorithm
		internal System.Xml.XmlNode GetStartingintegrityCheckAlgorithmCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "integrityCheckAlgorithm");

		}

		// GetAdvanced integrityCheckAlgorithm
		internal System.Xml.XmlNode GetAdvancedintegrityCheckAlgorithmCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "integrityCheckAlgorithm", curNode);
		}

		// GetValueAtCursor integrityCheckAlgorithm
		internal IntegrityCheckAlgorithm GetintegrityCheckAlgorithmValueAtCursor(System.Xml.XmlNode curNode)
		{
		  if (curNode == null) throw new System.Xml.XmlException("Out of range");
		  return new IntegrityCheckAlgorithm(curNode.Value);
		}

		// Get integrityCheckAlgorithm
		internal IntegrityCheckAlgorithm GetintegrityCheckAlgorithm()
		{
			return GetintegrityCheckAlgorithmAt(0);
		}

		// Get integrityCheckAlgorithm property
		internal IntegrityCheckAlgorithm integrityCheckAlgorithm
		{
			get
			{
				return GetintegrityCheckAlgorithmAt(0);
			}
		}

		// RemoveAt integrityCheckAlgorithm
		internal void RemoveintegrityCheckAlgorithmAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "integrityCheckAlgorithm", index);
		}

		// Remove integrityCheckAlgorithm
		internal void RemoveintegrityCheckAlgorithm()
		{
			RemoveintegrityCheckAlgorithmAt(0);
		}

		// Add integrityCheckAlgorithm
		internal void AddintegrityCheckAlgorithm(IntegrityCheckAlgorithm newValue)
		{
			// Follows the same IsNull filter as the other Add methods for this attribute type.
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "integrityCheckAlgorithm", newValue.ToString());
		}

		// InsertAt integrityCheckAlgorithm
		internal void InsertintegrityCheckAlgorithmAt(IntegrityCheckAlgorithm newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "integrityCheckAlgorithm", index, newValue.ToString());
		}
		
		// ReplaceAt integrityCheckAlgorithm
		internal void ReplaceintegrityCheckAlgorithmAt(IntegrityCheckAlgorithm newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "integrityCheckAlgorithm", index, newValue.ToString());
		}
		#endregion

		#region partType Property
		// GetMinCount partType
		internal static int GetpartTypeMinCount()
		{
			return(0);
		}

		// GetMinCount partType
		internal static int partTypeMinCount
		{
			get
			{
				return(0);
			}
		}

		// GetMaxCount partType
		internal static int GetpartTypeMaxCount()
		{
			return(1);
		}

		// GetMaxCount partType
		internal static int partTypeMaxCount
		{
			get
			{
				return(1);
			}
		}

		// GetCount partType
		internal int GetpartTypeCount()
		{
			return(DomChildCount(NodeType.Attribute, "", "partType"));
		}

		// GetCount partType
		internal int partTypeCount
		{
			get
			{
				return(DomChildCount(NodeType.Attribute, "", "partType"));
			}
		}

		// Has partType
		internal bool HaspartType()
		{
			return(HasDomChild(NodeType.Attribute, "", "partType"));
		}

		// New partType
		internal SchemaString NewpartType()
		{
			return new SchemaString();
		}

		// Get partType
		internal SchemaString GetpartTypeAt(int index)
		{
			// partType reads follow the SchemaString pattern used for mediaType and language.
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "partType", index)));
		}

		// GetStarting partType
		internal System.Xml.XmlNode GetStartingpartTypeCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "partType");

		}

		// GetAdvanced partType
		internal System.Xml.XmlNode GetAdvancedpartTypeCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "partType", curNode);
		}

		// GetValueAtCursor partType
		internal SchemaString GetpartTypeValueAtCursor(System.Xml.XmlNode curNode)
		{
		  if (curNode == null) throw new System.Xml.XmlException("Out of range");
		  return new SchemaString(curNode.Value);
		}

		// Get partType
		internal SchemaString GetpartType()
		{
			return GetpartTypeAt(0);
		}

		// Get partType property
		internal SchemaString partType
		{
			get
			{
				return GetpartTypeAt(0);
			}
		}

		// RemoveAt partType
		internal void RemovepartTypeAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "partType", index);
		}

		// Remove partType
		internal void RemovepartType()
		{
			RemovepartTypeAt(0);
		}

		// Add partType
		internal void AddpartType(SchemaString newValue)
		{
			// Values that report IsNull() are skipped, so no empty partType attribute is created.
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "partType", newValue.ToString());
		}

		// InsertAt partType
		internal void InsertpartTypeAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "partType", index, newValue.ToString());
		}
		
		// ReplaceAt partType
		internal void ReplacepartTypeAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "partType", index, newValue.ToString());
		}
		#endregion

		#region qualifier Property
		// GetMinCount qualifier
		internal static int GetqualifierMinCount()
		{
			return(0);
		}

		// GetMinCount qualifier
		internal static int qualifierMinCount
		{
			get
			{
				return(0);
			}
		}

		// GetMaxCount qualifier
		internal static int GetqualifierMaxCount()
		{
			return(1);
		}

		// GetMaxCount qualifier
		internal static int qualifierMaxCount
		{
			get
			{
				return(1);
			}
		}

		// GetCount qualifier
		internal int GetqualifierCount()
		{
			return(DomChildCount(NodeType.Attribute, "", "qualifier"));
		}

		// GetCount qualifier
		internal int qualifierCount
		{
			get
			{
				return(DomChildCount(NodeType.Attribute, "", "qualifier"));
			}
		}

		// Has qualifier
		internal bool Hasqualifier()
		{
			return(HasDomChild(NodeType.Attribute, "", "qualifier"));
		}

		// New qualifier
		internal SchemaString Newqualifier()
		{
			return new SchemaString();
		}

		// Get qualifier
		internal SchemaString GetqualifierAt(int index)
		{
			// qualifier is the last attribute in both the field list and the AdjustPrefix order.
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "qualifier", index)));
		}

		// GetStarting qualifier
		internal System.Xml.XmlNode GetStartingqualifierCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "qualifier");

		}

		// GetAdvanced qualifier
		internal System.Xml.XmlNode GetAdvancedqualifierCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "qualifier", curNode);
		}

		// GetValueAtCursor qualifier
		internal SchemaString GetqualifierValueAtCursor(System.Xml.XmlNode curNode)
		{
		  if (curNode == null) throw new System.Xml.XmlException("Out of range");
		  return new SchemaString(curNode.Value);
		}

		// Get qualifier
		internal SchemaString Getqualifier()
		{
			return GetqualifierAt(0);
		}

		// Get qualifier property
		internal SchemaString qualifier
		{
			get
			{
				return GetqualifierAt(0);
			}
		}

		// RemoveAt qualifier
		internal void RemovequalifierAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "qualifier", index);
		}

		// Remove qualifier
		internal void Removequalifier()
		{
			RemovequalifierAt(0);
		}

		// Add qualifier
		internal void Addqualifier(SchemaString newValue)
		{
			// Appends a qualifier only when newValue is not null by its own IsNull() test.
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "qualifier", newValue.ToString());
		}

		// InsertAt qualifier
		internal void InsertqualifierAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "qualifier", index, newValue.ToString());
		}
		
		// ReplaceAt qualifier
		internal void ReplacequalifierAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "qualifier", index, newValue.ToString());
		}
		#endregion

		// AddTextNode
		internal void AddTextNode(SchemaString newValue)
		{
			// Appends a text child using an empty namespace and name. Unlike the attribute Add
			// methods, there is no IsNull filter, so whatever ToString() returns is written.
			AppendDomChild(NodeType.Text, "", "", newValue.ToString());
		}

		// Add Processing Instruction
		internal void AddProcessingInstruction(SchemaString name, SchemaString newValue)
		{
			// The name argument's string is passed as the node name and newValue's string as the
			// content. Both are converted with ToString() without any check.
			AppendDomChild(NodeType.ProcessingInstruction, "", name.ToString(), newValue.ToString());
		}

		// AddCDataNode
		internal void AddCDataNode(SchemaString newValue)
		{
			// Appends a CDATA child with newValue's text. Like AddTextNode, it has no IsNull
			// filter.
			AppendDomChild(NodeType.CData, "", "", newValue.ToString());
		}

		// AddComment
		internal void AddComment(SchemaString newValue)
		{
			// Appends a comment child with newValue's text. No check is made on the content.
			AppendDomChild(NodeType.Comment, "", "", newValue.ToString());
		}

		/// <summary>
		/// Gives each of the nine collections a reference to this node. It must run after the field
		/// initializers and before any enumeration. The constructors all call it as their only
		/// statement.
		/// </summary>
		private void SetCollectionParents()
		{
            // The assignment order does not matter; each collection only stores the reference.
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

        // Collection class

		internal class nullFlavorCollection : System.Collections.IEnumerable
		{
			/// <summary>
			/// A back-reference to the owning node, set through the internal write-only Parent
			/// property. The collection holds no items of its own.
			/// </summary>
			private en_suffix parent;
			internal en_suffix Parent
			{
				set
				{
					parent = value;
				}
			}

			/// <summary>
			/// This explicit interface version serves non-generic IEnumerable callers. foreach
			/// inside the assembly binds to the internal GetEnumerator below and gets the typed
			/// enumerator.
			/// </summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			/// <summary>
			/// Each call creates a new enumerator with its own index, so repeated or nested loops
			/// over the same collection do not interfere.
			/// </summary>
			internal nullFlavorEnumerator GetEnumerator()
			{
				return new nullFlavorEnumerator(parent);
			}
		}

		internal class nullFlavorEnumerator : System.Collections.IEnumerator
		{
			/// <summary>
			/// The position among the matching attributes. -1 means the enumerator is before the
			/// first one.
			/// </summary>
			private int nIndex;
			private en_suffix parent;

			internal nullFlavorEnumerator(en_suffix par)
			{
				parent = par;
				// Starting at -1 lets the first MoveNext land on index 0.
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Increments first, then compares with the live count. For example, with one
			/// nullFlavor the first call gives 0 &lt; 1, true, and the second gives 1 &lt; 1,
			/// false. Further calls keep increasing nIndex and keep returning false. Because the
			/// count is re-read each time, removing attributes during a loop shortens it.
			/// </summary>
			public bool MoveNext()
			{
				nIndex ++;
				return(nIndex < parent.nullFlavorCount);
			}

			internal NullFlavor Current
			{
				get
				{
					// Reads the attribute from the DOM on every access and builds a new
					// NullFlavor. Reading before the first MoveNext passes -1 to GetnullFlavorAt.
					return(parent.GetnullFlavorAt(nIndex));
				}
			}

			/// <summary>
			/// Exposes the typed Current as object for IEnumerator callers.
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
		/// Uses the same collection and enumerator pair as nullFlavor, but yields
		/// BinaryDataEncoding values through GetrepresentationAt.
		/// </summary>
		internal class representationCollection : System.Collections.IEnumerable
		{
			private en_suffix parent;
			internal en_suffix Parent
			{
				set
				{
					parent = value;
				}
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal representationEnumerator GetEnumerator()
			{
				return new representationEnumerator(parent);
			}
		}

		internal class representationEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private en_suffix parent;

			internal representationEnumerator(en_suffix par)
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
				nIndex ++;
				// Bounded by the live representationCount, re-read from the DOM on every step.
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
		/// Enumerates mediaType attributes as SchemaString values. Its parent is set by
		/// SetCollectionParents.
		/// </summary>
		internal class mediaTypeCollection : System.Collections.IEnumerable
		{
			private en_suffix parent;
			internal en_suffix Parent
			{
				set
				{
					parent = value;
				}
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal mediaTypeEnumerator GetEnumerator()
			{
				return new mediaTypeEnumerator(parent);
			}
		}

		internal class mediaTypeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private en_suffix parent;

			internal mediaTypeEnumerator(en_suffix par)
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
				nIndex ++;
				// Compares the index with the current mediaType count after incrementing. With no
				// mediaType present, the first call returns false.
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
		/// Enumerates the language attribute. Without a parent set, the first MoveNext would throw
		/// NullReferenceException.
		/// </summary>
		internal class languageCollection : System.Collections.IEnumerable
		{
			private en_suffix parent;
			internal en_suffix Parent
			{
				set
				{
					parent = value;
				}
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal languageEnumerator GetEnumerator()
			{
				return new languageEnumerator(parent);
			}
		}

		internal class languageEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private en_suffix parent;

			internal languageEnumerator(en_suffix par)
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
				nIndex ++;
				// Checks the advanced index against the live languageCount. The loop runs at most
				// once when the count respects MaxCount.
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
		/// Enumerates compression values as CompressionAlgorithm objects, read from the DOM on each
		/// Current access.
		/// </summary>
		internal class compressionCollection : System.Collections.IEnumerable
		{
			private en_suffix parent;
			internal en_suffix Parent
			{
				set
				{
					parent = value;
				}
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal compressionEnumerator GetEnumerator()
			{
				return new compressionEnumerator(parent);
			}
		}

		internal class compressionEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private en_suffix parent;

			internal compressionEnumerator(en_suffix par)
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
				nIndex ++;
				return(nIndex < parent.compressionCount);
			}

			internal CompressionAlgorithm Current
			{
				get
				{
					// Creates a new CompressionAlgorithm from the DOM on each read. Reading
					// Current twice at the same position returns two separate objects.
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
		/// Enumerates integrityCheck attributes as SchemaBase64Binary values through
		/// GetintegrityCheckAt.
		/// </summary>
		internal class integrityCheckCollection : System.Collections.IEnumerable
		{
			private en_suffix parent;
			internal en_suffix Parent
			{
				set
				{
					parent = value;
				}
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal integrityCheckEnumerator GetEnumerator()
			{
				return new integrityCheckEnumerator(parent);
			}
		}

		internal class integrityCheckEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private en_suffix parent;

			internal integrityCheckEnumerator(en_suffix par)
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
				nIndex ++;
				// Re-reads the integrityCheck count on each step, so attributes added during a
				// loop are included if they land at a later index.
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
		/// Enumerates integrityCheckAlgorithm values. It is kept separate from the integrityCheck
		/// collection above.
		/// </summary>
		internal class integrityCheckAlgorithmCollection : System.Collections.IEnumerable
		{
			private en_suffix parent;
			internal en_suffix Parent
			{
				set
				{
					parent = value;
				}
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal integrityCheckAlgorithmEnumerator GetEnumerator()
			{
				return new integrityCheckAlgorithmEnumerator(parent);
			}
		}

		internal class integrityCheckAlgorithmEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private en_suffix parent;

			internal integrityCheckAlgorithmEnumerator(en_suffix par)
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
				nIndex ++;
				// Compares against integrityCheckAlgorithmCount, not integrityCheckCount. The two
				// attributes are counted independently.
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
		/// Enumerates partType attributes as SchemaString values, following the same
		/// index-from-minus-one scheme.
		/// </summary>
		internal class partTypeCollection : System.Collections.IEnumerable
		{
			private en_suffix parent;
			internal en_suffix Parent
			{
				set
				{
					parent = value;
				}
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal partTypeEnumerator GetEnumerator()
			{
				return new partTypeEnumerator(parent);
			}
		}

		internal class partTypeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private en_suffix parent;

			internal partTypeEnumerator(en_suffix par)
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
				nIndex ++;
				// Stops as soon as the advanced index reaches the current partType count.
				return(nIndex < parent.partTypeCount);
			}

			internal SchemaString Current
			{
				get
				{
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
		/// The last of the nine collections, enumerating qualifier attributes through
		/// GetqualifierAt.
		/// </summary>
		internal class qualifierCollection : System.Collections.IEnumerable
		{
			private en_suffix parent;
			internal en_suffix Parent
			{
				set
				{
					parent = value;
				}
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal qualifierEnumerator GetEnumerator()
			{
				return new qualifierEnumerator(parent);
			}
		}

		internal class qualifierEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private en_suffix parent;

			internal qualifierEnumerator(en_suffix par)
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
				nIndex ++;
				// Compares with the live qualifierCount after incrementing. An empty element ends
				// the loop on the first call.
				return(nIndex < parent.qualifierCount);
			}

			internal SchemaString Current
			{
				get
				{
					// Returns a new SchemaString built from the qualifier at nIndex each time it
					// is read.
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
