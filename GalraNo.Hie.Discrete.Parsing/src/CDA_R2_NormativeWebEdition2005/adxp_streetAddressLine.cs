using System;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005;
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	/// <summary>
	/// The XML content of this Node must either be simple, free-form text
	/// (without any mark-up tags), OR must be a sequence of elements which
	/// conform to either the EN or PN types of the V3 Normative edition
	/// 2005. 
	/// Use of the sub-elements of this element (i.e. those which conform to
	/// the EN or PN types) is only needed if there is an explicit need to
	/// demarcate parts or to attach special character encodings to the contents
	/// of this Node.
	/// </summary>
	internal class adxp_streetAddressLine : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		/// <summary>
		/// There is one enumerable view per attribute. They share this node and hold no copies, so
		/// they always reflect the current DOM.
		/// </summary>
		internal adxp_streetAddressLine.nullFlavorCollection MynullFlavors =  new adxp_streetAddressLine.nullFlavorCollection();
		internal adxp_streetAddressLine.representationCollection Myrepresentations =  new adxp_streetAddressLine.representationCollection();
		internal adxp_streetAddressLine.mediaTypeCollection MymediaTypes =  new adxp_streetAddressLine.mediaTypeCollection();
		internal adxp_streetAddressLine.languageCollection Mylanguages =  new adxp_streetAddressLine.languageCollection();
		internal adxp_streetAddressLine.compressionCollection Mycompressions =  new adxp_streetAddressLine.compressionCollection();
		internal adxp_streetAddressLine.integrityCheckCollection MyintegrityChecks =  new adxp_streetAddressLine.integrityCheckCollection();
		internal adxp_streetAddressLine.integrityCheckAlgorithmCollection MyintegrityCheckAlgorithms =  new adxp_streetAddressLine.integrityCheckAlgorithmCollection();
		internal adxp_streetAddressLine.partTypeCollection MypartTypes =  new adxp_streetAddressLine.partTypeCollection();
		internal adxp_streetAddressLine(XmlDocument doc) : base(doc)
		{
			// The collection back-references must be set before the instance is used for
			// enumeration. The same call ends each of the other constructors.
			SetCollectionParents();
		}
		internal adxp_streetAddressLine(XmlNode node) : base(node)
		{
			SetCollectionParents();
		}
		internal adxp_streetAddressLine(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node)
		{
			SetCollectionParents();
		}
		internal adxp_streetAddressLine(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// The method which gets the value of the simpleContent for this Node
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetValue()
		{
			// This wraps the element's simple text content. Child elements, if any, are not
			// interpreted here.
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GetDomNodeValue(domNode));
		}
		/// <summary>
		/// The method which sets the value for the simpleContent of this Node
		/// </summary>
		internal void SetValue(GalraNo.Hie.Discrete.Parsing.Utils.ISchemaType newValue)
		{
			// The value is stored as its ToString() form. SetValue, Assign and the Value setter
			// all end in the same SetDomNodeValue call.
			SetDomNodeValue(domNode, newValue.ToString());
		}
		/// <summary>
		/// The method which assigns the value to this Node
		/// </summary>
		internal void Assign(GalraNo.Hie.Discrete.Parsing.Utils.ISchemaType newValue)
		{
			// This is an alias for SetValue, so the type can be assigned through the ISchemaType
			// interface.
			SetValue(newValue);
		}
		/// <summary>
		/// An XmlText Property of this Node
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Value
		{
			set
			{
				// This writes the same way SetValue does, but it takes a SchemaString rather than
				// any ISchemaType.
				SetDomNodeValue(domNode, value.ToString());
			}
			get
			{
				return GetValue();
			}
		}
		/// <summary>
		/// Runs InternalAdjustPrefix on every attribute this type knows, one attribute name after
		/// another. The order of the names does not matter because each loop touches only
		/// attributes of its own name. All of them are matched with an empty namespace URI, which
		/// is how they are read and written everywhere else in this class. The false argument is
		/// passed the same way for every attribute.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// This loop uses the same cursor pattern the Starting/Advanced cursor methods expose:
			// take the first match, then step to the next one until null is returned.
			for (XmlNode curAttr = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor"); curAttr != null; curAttr = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", curAttr))
				InternalAdjustPrefix(curAttr, false);
			for (XmlNode curAttr = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "representation"); curAttr != null; curAttr = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "representation", curAttr))
				InternalAdjustPrefix(curAttr, false);
			for (XmlNode curAttr = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType"); curAttr != null; curAttr = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType", curAttr))
				InternalAdjustPrefix(curAttr, false);
			for (XmlNode curAttr = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language"); curAttr != null; curAttr = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", curAttr))
				InternalAdjustPrefix(curAttr, false);
			for (XmlNode curAttr = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "compression"); curAttr != null; curAttr = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "compression", curAttr))
				InternalAdjustPrefix(curAttr, false);
			for (XmlNode curAttr = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheck"); curAttr != null; curAttr = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheck", curAttr))
				InternalAdjustPrefix(curAttr, false);
			for (XmlNode curAttr = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheckAlgorithm"); curAttr != null; curAttr = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheckAlgorithm", curAttr))
				InternalAdjustPrefix(curAttr, false);
			for (XmlNode curAttr = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "partType"); curAttr != null; curAttr = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "partType", curAttr))
				InternalAdjustPrefix(curAttr, false);
		}
		/// <summary>
		/// nullFlavor is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// </summary>
		internal static int GetnullFlavorMinCount()
		{
			// These static bounds restate the schema occurrence rule (0..1). The add and insert
			// methods in this class never consult them.
			return 0;
		}
		/// <summary>
		/// nullFlavor is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// </summary>
		internal static int nullFlavorMinCount
		{
			get
			{
				return 0;
			}
		}
		/// <summary>
		/// nullFlavor is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// </summary>
		internal static int GetnullFlavorMaxCount()
		{
			return 1;
		}
		/// <summary>
		/// nullFlavor is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// </summary>
		internal static int nullFlavorMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// nullFlavor is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// This returns the number of nullFlavor in this instance of adxp_streetAddressLine
		/// </summary>
		internal int GetnullFlavorCount()
		{
			// This counts live attributes in the DOM and is not cached. The enumerators rely on
			// that to see changes.
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
		}
		/// <summary>
		/// nullFlavor is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// This returns the number of nullFlavor in this instance of adxp_streetAddressLine
		/// </summary>
		internal int nullFlavorCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
			}
		}
		/// <summary>
		/// nullFlavor is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// This returns a boolean showing whether a nullFlavor exists or not
		/// </summary>
		internal bool HasnullFlavor()
		{
			return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
		}
		/// <summary>
		/// This creates a new instance of NullFlavor
		/// </summary>
		internal NullFlavor NewnullFlavor()
		{
			return new NullFlavor();
		}
		/// <summary>
		/// This gets the nullFlavor in this instance of adxp_streetAddressLine by its index
		/// </summary>
		internal NullFlavor GetnullFlavorAt(int index)
		{
			// Looks the attribute up by its position among nullFlavor attributes only. The text is
			// then wrapped in a new NullFlavor.
			return new NullFlavor(GetDomNodeValue(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index)));
		}
		/// <summary>
		/// This gets the position of the cursor
		/// </summary>
		internal XmlNode GetStartingnullFlavorCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
		}
		/// <summary>
		/// This returns the next cursor in the DOM
		/// </summary>
		internal XmlNode GetAdvancednullFlavorCursor(XmlNode curNode)
		{
			return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", curNode);
		}
		/// <summary>
		/// Returns a nullFlavor at the cursor position
		/// </summary>
		internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode)
		{
			// A null cursor is what GetAdvancednullFlavorCursor yields after the last nullFlavor,
			// and what GetStartingnullFlavorCursor yields when there is none. Reading a value
			// there throws an XmlException instead of a NullReferenceException.
			if (curNode == null)
				throw new XmlException("Out of range");
			// The value is read straight from the cursor node, not through GetDomNodeValue as the
			// index-based getter does.
			return new NullFlavor(curNode.Value);
		}
		/// <summary>
		/// This gets the first nullFlavor in this instance of adxp_streetAddressLine
		/// </summary>
		internal NullFlavor GetnullFlavor()
		{
			// This always means index 0. With maxOccurs of 1, that is the only position a
			// schema-valid document can have.
			return GetnullFlavorAt(0);
		}
		/// <summary>
		/// This gets the first nullFlavor in this instance of adxp_streetAddressLine
		/// </summary>
		internal NullFlavor nullFlavor
		{
			get
			{
				return GetnullFlavorAt(0);
			}
		}
		/// <summary>
		/// This removes the nullFlavorat a specified index of this instance of adxp_streetAddressLine
		/// </summary>
		internal void RemovenullFlavorAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index);
		}
		/// <summary>
		/// This removes the first nullFlavor of this instance of adxp_streetAddressLine
		/// </summary>
		internal void RemovenullFlavor()
		{
			// This removes only the first nullFlavor. Any further duplicates are left in place.
			RemovenullFlavorAt(0);
		}
		/// <summary>
		/// This adds a nullFlavor to the end of the nullFlavors
		/// </summary>
		internal void AddnullFlavor(NullFlavor newValue)
		{
			// A null value is dropped silently rather than written as an empty attribute. Callers
			// cannot tell from the return that nothing was added.
			if (newValue.IsNull())
				return;
			// This appends without checking GetnullFlavorCount against the maximum of 1. Any limit
			// has to be enforced by the caller.
			this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", newValue.ToString());
		}
		/// <summary>
		/// This inserts an nullFlavor before to the specified index
		/// </summary>
		internal void InsertnullFlavorAt(NullFlavor newValue, int index)
		{
			if (newValue.IsNull())
				return;
			// The new attribute goes before the one at the given index. A null value is skipped,
			// exactly as in AddnullFlavor.
			this.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}
		/// <summary>
		/// This replaces the nullFlavorwith the specified value at the specified index
		/// </summary>
		internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
		{
			// Unlike AddnullFlavor and InsertnullFlavorAt, this method makes no IsNull check.
			// Whatever newValue.ToString() yields is written at the given index.
			this.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}
		/// <summary>
		/// representation is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// </summary>
		internal static int GetrepresentationMinCount()
		{
			return 0;
		}
		/// <summary>
		/// representation is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// </summary>
		internal static int representationMinCount
		{
			get
			{
				return 0;
			}
		}
		/// <summary>
		/// representation is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// </summary>
		internal static int GetrepresentationMaxCount()
		{
			return 1;
		}
		/// <summary>
		/// representation is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// </summary>
		internal static int representationMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// representation is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// This returns the number of representation in this instance of adxp_streetAddressLine
		/// </summary>
		internal int GetrepresentationCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "representation");
		}
		/// <summary>
		/// representation is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// This returns the number of representation in this instance of adxp_streetAddressLine
		/// </summary>
		internal int representationCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "representation");
			}
		}
		/// <summary>
		/// representation is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// This returns a boolean showing whether a representation exists or not
		/// </summary>
		internal bool Hasrepresentation()
		{
			return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "representation");
		}
		/// <summary>
		/// This creates a new instance of BinaryDataEncoding
		/// </summary>
		internal BinaryDataEncoding Newrepresentation()
		{
			return new BinaryDataEncoding();
		}
		/// <summary>
		/// This gets the representation in this instance of adxp_streetAddressLine by its index
		/// </summary>
		internal BinaryDataEncoding GetrepresentationAt(int index)
		{
			return new BinaryDataEncoding(GetDomNodeValue(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "representation", index)));
		}
		/// <summary>
		/// This gets the position of the cursor
		/// </summary>
		internal XmlNode GetStartingrepresentationCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "representation");
		}
		/// <summary>
		/// This returns the next cursor in the DOM
		/// </summary>
		internal XmlNode GetAdvancedrepresentationCursor(XmlNode curNode)
		{
			return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "representation", curNode);
		}
		/// <summary>
		/// Returns a representation at the cursor position
		/// </summary>
		internal BinaryDataEncoding GetrepresentationValueAtCursor(XmlNode curNode)
		{
			// A null cursor means there is no representation attribute at or past this point. That
			// case throws an XmlException.
			if (curNode == null)
				throw new XmlException("Out of range");
			return new BinaryDataEncoding(curNode.Value);
		}
		/// <summary>
		/// This gets the first representation in this instance of adxp_streetAddressLine
		/// </summary>
		internal BinaryDataEncoding Getrepresentation()
		{
			return GetrepresentationAt(0);
		}
		/// <summary>
		/// This gets the first representation in this instance of adxp_streetAddressLine
		/// </summary>
		internal BinaryDataEncoding representation
		{
			get
			{
				return GetrepresentationAt(0);
			}
		}
		/// <summary>
		/// This removes the representationat a specified index of this instance of adxp_streetAddressLine
		/// </summary>
		internal void RemoverepresentationAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "representation", index);
		}
		/// <summary>
		/// This removes the first representation of this instance of adxp_streetAddressLine
		/// </summary>
		internal void Removerepresentation()
		{
			RemoverepresentationAt(0);
		}
		/// <summary>
		/// This adds a representation to the end of the representations
		/// </summary>
		internal void Addrepresentation(BinaryDataEncoding newValue)
		{
			if (newValue.IsNull())
				return;
			// A null value is skipped, and the count is not checked against the maximum of 1.
			this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "representation", newValue.ToString());
		}
		/// <summary>
		/// This inserts an representation before to the specified index
		/// </summary>
		internal void InsertrepresentationAt(BinaryDataEncoding newValue, int index)
		{
			if (newValue.IsNull())
				return;
			this.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "representation", index, newValue.ToString());
		}
		/// <summary>
		/// This replaces the representationwith the specified value at the specified index
		/// </summary>
		internal void ReplacerepresentationAt(BinaryDataEncoding newValue, int index)
		{
			// Unlike Add and Insert, this performs no IsNull check on newValue.
			this.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "representation", index, newValue.ToString());
		}
		/// <summary>
		/// mediaType is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// </summary>
		internal static int GetmediaTypeMinCount()
		{
			return 0;
		}
		/// <summary>
		/// mediaType is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// </summary>
		internal static int mediaTypeMinCount
		{
			get
			{
				return 0;
			}
		}
		/// <summary>
		/// mediaType is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// </summary>
		internal static int GetmediaTypeMaxCount()
		{
			return 1;
		}
		/// <summary>
		/// mediaType is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// </summary>
		internal static int mediaTypeMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// mediaType is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// This returns the number of mediaType in this instance of adxp_streetAddressLine
		/// </summary>
		internal int GetmediaTypeCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType");
		}
		/// <summary>
		/// mediaType is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// This returns the number of mediaType in this instance of adxp_streetAddressLine
		/// </summary>
		internal int mediaTypeCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType");
			}
		}
		/// <summary>
		/// mediaType is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// This returns a boolean showing whether a mediaType exists or not
		/// </summary>
		internal bool HasmediaType()
		{
			return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType");
		}
		/// <summary>
		/// This creates a new instance of GalraNo.Hie.Discrete.Parsing.Utils.SchemaString
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewmediaType()
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
		}
		/// <summary>
		/// This gets the mediaType in this instance of adxp_streetAddressLine by its index
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetmediaTypeAt(int index)
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GetDomNodeValue(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType", index)));
		}
		/// <summary>
		/// This gets the position of the cursor
		/// </summary>
		internal XmlNode GetStartingmediaTypeCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType");
		}
		/// <summary>
		/// This returns the next cursor in the DOM
		/// </summary>
		internal XmlNode GetAdvancedmediaTypeCursor(XmlNode curNode)
		{
			return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType", curNode);
		}
		/// <summary>
		/// Returns a mediaType at the cursor position
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetmediaTypeValueAtCursor(XmlNode curNode)
		{
			// A null cursor means iteration has gone past the last mediaType. That case throws an
			// XmlException.
			if (curNode == null)
				throw new XmlException("Out of range");
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.Value);
		}
		/// <summary>
		/// This gets the first mediaType in this instance of adxp_streetAddressLine
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetmediaType()
		{
			return GetmediaTypeAt(0);
		}
		/// <summary>
		/// This gets the first mediaType in this instance of adxp_streetAddressLine
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString mediaType
		{
			get
			{
				return GetmediaTypeAt(0);
			}
		}
		/// <summary>
		/// This removes the mediaTypeat a specified index of this instance of adxp_streetAddressLine
		/// </summary>
		internal void RemovemediaTypeAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType", index);
		}
		/// <summary>
		/// This removes the first mediaType of this instance of adxp_streetAddressLine
		/// </summary>
		internal void RemovemediaType()
		{
			RemovemediaTypeAt(0);
		}
		/// <summary>
		/// This adds a mediaType to the end of the mediaTypes
		/// </summary>
		internal void AddmediaType(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
		{
			if (newValue.IsNull())
				return;
			// A null value is skipped, and the count is not checked against the maximum of 1.
			this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType", newValue.ToString());
		}
		/// <summary>
		/// This inserts an mediaType before to the specified index
		/// </summary>
		internal void InsertmediaTypeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{
			if (newValue.IsNull())
				return;
			this.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType", index, newValue.ToString());
		}
		/// <summary>
		/// This replaces the mediaTypewith the specified value at the specified index
		/// </summary>
		internal void ReplacemediaTypeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{
			// Unlike Add and Insert, this performs no IsNull check on newValue.
			this.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType", index, newValue.ToString());
		}
		/// <summary>
		/// language is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// </summary>
		internal static int GetlanguageMinCount()
		{
			return 0;
		}
		/// <summary>
		/// language is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// </summary>
		internal static int languageMinCount
		{
			get
			{
				return 0;
			}
		}
		/// <summary>
		/// language is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// </summary>
		internal static int GetlanguageMaxCount()
		{
			return 1;
		}
		/// <summary>
		/// language is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// </summary>
		internal static int languageMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// language is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// This returns the number of language in this instance of adxp_streetAddressLine
		/// </summary>
		internal int GetlanguageCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language");
		}
		/// <summary>
		/// language is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// This returns the number of language in this instance of adxp_streetAddressLine
		/// </summary>
		internal int languageCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language");
			}
		}
		/// <summary>
		/// language is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// This returns a boolean showing whether a language exists or not
		/// </summary>
		internal bool Haslanguage()
		{
			return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language");
		}
		/// <summary>
		/// This creates a new instance of GalraNo.Hie.Discrete.Parsing.Utils.SchemaString
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Newlanguage()
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
		}
		/// <summary>
		/// This gets the language in this instance of adxp_streetAddressLine by its index
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetlanguageAt(int index)
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GetDomNodeValue(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", index)));
		}
		/// <summary>
		/// This gets the position of the cursor
		/// </summary>
		internal XmlNode GetStartinglanguageCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language");
		}
		/// <summary>
		/// This returns the next cursor in the DOM
		/// </summary>
		internal XmlNode GetAdvancedlanguageCursor(XmlNode curNode)
		{
			return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", curNode);
		}
		/// <summary>
		/// Returns a language at the cursor position
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetlanguageValueAtCursor(XmlNode curNode)
		{
			// A null cursor means iteration has gone past the last language. That case throws an
			// XmlException.
			if (curNode == null)
				throw new XmlException("Out of range");
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.Value);
		}
		/// <summary>
		/// This gets the first language in this instance of adxp_streetAddressLine
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Getlanguage()
		{
			return GetlanguageAt(0);
		}
		/// <summary>
		/// This gets the first language in this instance of adxp_streetAddressLine
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString language
		{
			get
			{
				return GetlanguageAt(0);
			}
		}
		/// <summary>
		/// This removes the languageat a specified index of this instance of adxp_streetAddressLine
		/// </summary>
		internal void RemovelanguageAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", index);
		}
		/// <summary>
		/// This removes the first language of this instance of adxp_streetAddressLine
		/// </summary>
		internal void Removelanguage()
		{
			RemovelanguageAt(0);
		}
		/// <summary>
		/// This adds a language to the end of the languages
		/// </summary>
		internal void Addlanguage(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
		{
			if (newValue.IsNull())
				return;
			// A null value is skipped, and the count is not checked against the maximum of 1.
			this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", newValue.ToString());
		}
		/// <summary>
		/// This inserts an language before to the specified index
		/// </summary>
		internal void InsertlanguageAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{
			if (newValue.IsNull())
				return;
			this.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", index, newValue.ToString());
		}
		/// <summary>
		/// This replaces the languagewith the specified value at the specified index
		/// </summary>
		internal void ReplacelanguageAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{
			// Unlike Add and Insert, this performs no IsNull check on newValue.
			this.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", index, newValue.ToString());
		}
		/// <summary>
		/// compression is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// </summary>
		internal static int GetcompressionMinCount()
		{
			return 0;
		}
		/// <summary>
		/// compression is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// </summary>
		internal static int compressionMinCount
		{
			get
			{
				return 0;
			}
		}
		/// <summary>
		/// compression is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// </summary>
		internal static int GetcompressionMaxCount()
		{
			return 1;
		}
		/// <summary>
		/// compression is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// </summary>
		internal static int compressionMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// compression is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// This returns the number of compression in this instance of adxp_streetAddressLine
		/// </summary>
		internal int GetcompressionCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "compression");
		}
		/// <summary>
		/// compression is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// This returns the number of compression in this instance of adxp_streetAddressLine
		/// </summary>
		internal int compressionCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "compression");
			}
		}
		/// <summary>
		/// compression is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// This returns a boolean showing whether a compression exists or not
		/// </summary>
		internal bool Hascompression()
		{
			return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "compression");
		}
		/// <summary>
		/// This creates a new instance of CompressionAlgorithm
		/// </summary>
		internal CompressionAlgorithm Newcompression()
		{
			return new CompressionAlgorithm();
		}
		/// <summary>
		/// This gets the compression in this instance of adxp_streetAddressLine by its index
		/// </summary>
		internal CompressionAlgorithm GetcompressionAt(int index)
		{
			return new CompressionAlgorithm(GetDomNodeValue(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "compression", index)));
		}
		/// <summary>
		/// This gets the position of the cursor
		/// </summary>
		internal XmlNode GetStartingcompressionCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "compression");
		}
		/// <summary>
		/// This returns the next cursor in the DOM
		/// </summary>
		internal XmlNode GetAdvancedcompressionCursor(XmlNode curNode)
		{
			return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "compression", curNode);
		}
		/// <summary>
		/// Returns a compression at the cursor position
		/// </summary>
		internal CompressionAlgorithm GetcompressionValueAtCursor(XmlNode curNode)
		{
			// A null cursor means iteration has gone past the last compression. That case throws
			// an XmlException.
			if (curNode == null)
				throw new XmlException("Out of range");
			return new CompressionAlgorithm(curNode.Value);
		}
		/// <summary>
		/// This gets the first compression in this instance of adxp_streetAddressLine
		/// </summary>
		internal CompressionAlgorithm Getcompression()
		{
			return GetcompressionAt(0);
		}
		/// <summary>
		/// This gets the first compression in this instance of adxp_streetAddressLine
		/// </summary>
		internal CompressionAlgorithm compression
		{
			get
			{
				return GetcompressionAt(0);
			}
		}
		/// <summary>
		/// This removes the compressionat a specified index of this instance of adxp_streetAddressLine
		/// </summary>
		internal void RemovecompressionAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "compression", index);
		}
		/// <summary>
		/// This removes the first compression of this instance of adxp_streetAddressLine
		/// </summary>
		internal void Removecompression()
		{
			RemovecompressionAt(0);
		}
		/// <summary>
		/// This adds a compression to the end of the compressions
		/// </summary>
		internal void Addcompression(CompressionAlgorithm newValue)
		{
			if (newValue.IsNull())
				return;
			// A null value is skipped, and the count is not checked against the maximum of 1.
			this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "compression", newValue.ToString());
		}
		/// <summary>
		/// This inserts an compression before to the specified index
		/// </summary>
		internal void InsertcompressionAt(CompressionAlgorithm newValue, int index)
		{
			if (newValue.IsNull())
				return;
			this.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "compression", index, newValue.ToString());
		}
		/// <summary>
		/// This replaces the compressionwith the specified value at the specified index
		/// </summary>
		internal void ReplacecompressionAt(CompressionAlgorithm newValue, int index)
		{
			// Unlike Add and Insert, this performs no IsNull check on newValue.
			this.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "compression", index, newValue.ToString());
		}
		/// <summary>
		/// integrityCheck is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// </summary>
		internal static int GetintegrityCheckMinCount()
		{
			return 0;
		}
		/// <summary>
		/// integrityCheck is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// </summary>
		internal static int integrityCheckMinCount
		{
			get
			{
				return 0;
			}
		}
		/// <summary>
		/// integrityCheck is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// </summary>
		internal static int GetintegrityCheckMaxCount()
		{
			return 1;
		}
		/// <summary>
		/// integrityCheck is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// </summary>
		internal static int integrityCheckMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// integrityCheck is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// This returns the number of integrityCheck in this instance of adxp_streetAddressLine
		/// </summary>
		internal int GetintegrityCheckCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheck");
		}
		/// <summary>
		/// integrityCheck is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// This returns the number of integrityCheck in this instance of adxp_streetAddressLine
		/// </summary>
		internal int integrityCheckCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheck");
			}
		}
		/// <summary>
		/// integrityCheck is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// This returns a boolean showing whether a integrityCheck exists or not
		/// </summary>
		internal bool HasintegrityCheck()
		{
			return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheck");
		}
		/// <summary>
		/// This creates a new instance of GalraNo.Hie.Discrete.Parsing.Utils.SchemaBase64Binary
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBase64Binary NewintegrityCheck()
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaBase64Binary();
		}
		/// <summary>
		/// This gets the integrityCheck in this instance of adxp_streetAddressLine by its index
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBase64Binary GetintegrityCheckAt(int index)
		{
			// The attribute text is wrapped as SchemaBase64Binary. How it is decoded is left to
			// that type.
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaBase64Binary(GetDomNodeValue(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheck", index)));
		}
		/// <summary>
		/// This gets the position of the cursor
		/// </summary>
		internal XmlNode GetStartingintegrityCheckCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheck");
		}
		/// <summary>
		/// This returns the next cursor in the DOM
		/// </summary>
		internal XmlNode GetAdvancedintegrityCheckCursor(XmlNode curNode)
		{
			return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheck", curNode);
		}
		/// <summary>
		/// Returns a integrityCheck at the cursor position
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBase64Binary GetintegrityCheckValueAtCursor(XmlNode curNode)
		{
			// A null cursor means iteration has gone past the last integrityCheck. That case
			// throws an XmlException.
			if (curNode == null)
				throw new XmlException("Out of range");
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaBase64Binary(curNode.Value);
		}
		/// <summary>
		/// This gets the first integrityCheck in this instance of adxp_streetAddressLine
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBase64Binary GetintegrityCheck()
		{
			return GetintegrityCheckAt(0);
		}
		/// <summary>
		/// This gets the first integrityCheck in this instance of adxp_streetAddressLine
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBase64Binary integrityCheck
		{
			get
			{
				return GetintegrityCheckAt(0);
			}
		}
		/// <summary>
		/// This removes the integrityCheckat a specified index of this instance of adxp_streetAddressLine
		/// </summary>
		internal void RemoveintegrityCheckAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheck", index);
		}
		/// <summary>
		/// This removes the first integrityCheck of this instance of adxp_streetAddressLine
		/// </summary>
		internal void RemoveintegrityCheck()
		{
			RemoveintegrityCheckAt(0);
		}
		/// <summary>
		/// This adds a integrityCheck to the end of the integrityChecks
		/// </summary>
		internal void AddintegrityCheck(GalraNo.Hie.Discrete.Parsing.Utils.SchemaBase64Binary newValue)
		{
			if (newValue.IsNull())
				return;
			// The value is written in its ToString() form. A null value is skipped, and the count
			// is not checked against the maximum of 1.
			this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheck", newValue.ToString());
		}
		/// <summary>
		/// This inserts an integrityCheck before to the specified index
		/// </summary>
		internal void InsertintegrityCheckAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaBase64Binary newValue, int index)
		{
			if (newValue.IsNull())
				return;
			this.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheck", index, newValue.ToString());
		}
		/// <summary>
		/// This replaces the integrityCheckwith the specified value at the specified index
		/// </summary>
		internal void ReplaceintegrityCheckAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaBase64Binary newValue, int index)
		{
			// Unlike Add and Insert, this performs no IsNull check on newValue.
			this.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheck", index, newValue.ToString());
		}
		/// <summary>
		/// integrityCheckAlgorithm is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// </summary>
		internal static int GetintegrityCheckAlgorithmMinCount()
		{
			return 0;
		}
		/// <summary>
		/// integrityCheckAlgorithm is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// </summary>
		internal static int integrityCheckAlgorithmMinCount
		{
			get
			{
				return 0;
			}
		}
		/// <summary>
		/// integrityCheckAlgorithm is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// </summary>
		internal static int GetintegrityCheckAlgorithmMaxCount()
		{
			return 1;
		}
		/// <summary>
		/// integrityCheckAlgorithm is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// </summary>
		internal static int integrityCheckAlgorithmMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// integrityCheckAlgorithm is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// This returns the number of integrityCheckAlgorithm in this instance of adxp_streetAddressLine
		/// </summary>
		internal int GetintegrityCheckAlgorithmCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheckAlgorithm");
		}
		/// <summary>
		/// integrityCheckAlgorithm is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// This returns the number of integrityCheckAlgorithm in this instance of adxp_streetAddressLine
		/// </summary>
		internal int integrityCheckAlgorithmCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheckAlgorithm");
			}
		}
		/// <summary>
		/// integrityCheckAlgorithm is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// This returns a boolean showing whether a integrityCheckAlgorithm exists or not
		/// </summary>
		internal bool HasintegrityCheckAlgorithm()
		{
			return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheckAlgorithm");
		}
		/// <summary>
		/// This creates a new instance of IntegrityCheckAlgorithm
		/// </summary>
		internal IntegrityCheckAlgorithm NewintegrityCheckAlgorithm()
		{
			return new IntegrityCheckAlgorithm();
		}
		/// <summary>
		/// This gets the integrityCheckAlgorithm in this instance of adxp_streetAddressLine by its index
		/// </summary>
		internal IntegrityCheckAlgorithm GetintegrityCheckAlgorithmAt(int index)
		{
			return new IntegrityCheckAlgorithm(GetDomNodeValue(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheckAlgorithm", index)));
		}
		/// <summary>
		/// This gets the position of the cursor
		/// </summary>
		internal XmlNode GetStartingintegrityCheckAlgorithmCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheckAlgorithm");
		}
		/// <summary>
		/// This returns the next cursor in the DOM
		/// </summary>
		internal XmlNode GetAdvancedintegrityCheckAlgorithmCursor(XmlNode curNode)
		{
			return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheckAlgorithm", curNode);
		}
		/// <summary>
		/// Returns a integrityCheckAlgorithm at the cursor position
		/// </summary>
		internal IntegrityCheckAlgorithm GetintegrityCheckAlgorithmValueAtCursor(XmlNode curNode)
		{
			// A null cursor means iteration has gone past the last integrityCheckAlgorithm. That
			// case throws an XmlException.
			if (curNode == null)
				throw new XmlException("Out of range");
			return new IntegrityCheckAlgorithm(curNode.Value);
		}
		/// <summary>
		/// This gets the first integrityCheckAlgorithm in this instance of adxp_streetAddressLine
		/// </summary>
		internal IntegrityCheckAlgorithm GetintegrityCheckAlgorithm()
		{
			return GetintegrityCheckAlgorithmAt(0);
		}
		/// <summary>
		/// This gets the first integrityCheckAlgorithm in this instance of adxp_streetAddressLine
		/// </summary>
		internal IntegrityCheckAlgorithm integrityCheckAlgorithm
		{
			get
			{
				return GetintegrityCheckAlgorithmAt(0);
			}
		}
		/// <summary>
		/// This removes the integrityCheckAlgorithmat a specified index of this instance of adxp_streetAddressLine
		/// </summary>
		internal void RemoveintegrityCheckAlgorithmAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheckAlgorithm", index);
		}
		/// <summary>
		/// This removes the first integrityCheckAlgorithm of this instance of adxp_streetAddressLine
		/// </summary>
		internal void RemoveintegrityCheckAlgorithm()
		{
			RemoveintegrityCheckAlgorithmAt(0);
		}
		/// <summary>
		/// This adds a integrityCheckAlgorithm to the end of the integrityCheckAlgorithms
		/// </summary>
		internal void AddintegrityCheckAlgorithm(IntegrityCheckAlgorithm newValue)
		{
			if (newValue.IsNull())
				return;
			// A null value is skipped, and the count is not checked against the maximum of 1.
			this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheckAlgorithm", newValue.ToString());
		}
		/// <summary>
		/// This inserts an integrityCheckAlgorithm before to the specified index
		/// </summary>
		internal void InsertintegrityCheckAlgorithmAt(IntegrityCheckAlgorithm newValue, int index)
		{
			if (newValue.IsNull())
				return;
			this.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheckAlgorithm", index, newValue.ToString());
		}
		/// <summary>
		/// This replaces the integrityCheckAlgorithmwith the specified value at the specified index
		/// </summary>
		internal void ReplaceintegrityCheckAlgorithmAt(IntegrityCheckAlgorithm newValue, int index)
		{
			// Unlike Add and Insert, this performs no IsNull check on newValue.
			this.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheckAlgorithm", index, newValue.ToString());
		}
		/// <summary>
		/// partType is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// </summary>
		internal static int GetpartTypeMinCount()
		{
			return 0;
		}
		/// <summary>
		/// partType is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// </summary>
		internal static int partTypeMinCount
		{
			get
			{
				return 0;
			}
		}
		/// <summary>
		/// partType is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// </summary>
		internal static int GetpartTypeMaxCount()
		{
			return 1;
		}
		/// <summary>
		/// partType is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// </summary>
		internal static int partTypeMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// partType is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// This returns the number of partType in this instance of adxp_streetAddressLine
		/// </summary>
		internal int GetpartTypeCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "partType");
		}
		/// <summary>
		/// partType is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// This returns the number of partType in this instance of adxp_streetAddressLine
		/// </summary>
		internal int partTypeCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "partType");
			}
		}
		/// <summary>
		/// partType is a property of the Node, minOccurs is 0, and maxOccurs is 1
		/// This returns a boolean showing whether a partType exists or not
		/// </summary>
		internal bool HaspartType()
		{
			return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "partType");
		}
		/// <summary>
		/// This creates a new instance of GalraNo.Hie.Discrete.Parsing.Utils.SchemaString
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewpartType()
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
		}
		/// <summary>
		/// This gets the partType in this instance of adxp_streetAddressLine by its index
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetpartTypeAt(int index)
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GetDomNodeValue(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "partType", index)));
		}
		/// <summary>
		/// This gets the position of the cursor
		/// </summary>
		internal XmlNode GetStartingpartTypeCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "partType");
		}
		/// <summary>
		/// This returns the next cursor in the DOM
		/// </summary>
		internal XmlNode GetAdvancedpartTypeCursor(XmlNode curNode)
		{
			return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "partType", curNode);
		}
		/// <summary>
		/// Returns a partType at the cursor position
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetpartTypeValueAtCursor(XmlNode curNode)
		{
			// A null cursor means iteration has gone past the last partType. That case throws an
			// XmlException.
			if (curNode == null)
				throw new XmlException("Out of range");
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.Value);
		}
		/// <summary>
		/// This gets the first partType in this instance of adxp_streetAddressLine
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetpartType()
		{
			return GetpartTypeAt(0);
		}
		/// <summary>
		/// This gets the first partType in this instance of adxp_streetAddressLine
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString partType
		{
			get
			{
				return GetpartTypeAt(0);
			}
		}
		/// <summary>
		/// This removes the partTypeat a specified index of this instance of adxp_streetAddressLine
		/// </summary>
		internal void RemovepartTypeAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "partType", index);
		}
		/// <summary>
		/// This removes the first partType of this instance of adxp_streetAddressLine
		/// </summary>
		internal void RemovepartType()
		{
			RemovepartTypeAt(0);
		}
		/// <summary>
		/// This adds a partType to the end of the partTypes
		/// </summary>
		internal void AddpartType(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
		{
			if (newValue.IsNull())
				return;
			// A null value is skipped, and the count is not checked against the maximum of 1.
			this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "partType", newValue.ToString());
		}
		/// <summary>
		/// This inserts an partType before to the specified index
		/// </summary>
		internal void InsertpartTypeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{
			if (newValue.IsNull())
				return;
			this.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "partType", index, newValue.ToString());
		}
		/// <summary>
		/// This replaces the partTypewith the specified value at the specified index
		/// </summary>
		internal void ReplacepartTypeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{
			// Unlike Add and Insert, this performs no IsNull check on newValue.
			this.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "partType", index, newValue.ToString());
		}
		/// <summary>
		/// This adds a Text Node to this instance of adxp_streetAddressLine
		/// </summary>
		internal void AddTextNode(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
		{
			// The text node is appended after any existing children, so mixed content keeps the
			// order of the calls. Unlike the attribute adders, it has no IsNull check.
			this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Text, "", "", newValue.ToString());
		}
		/// <summary>
		/// This adds a ProcessingInstruction Node to this instance of 
		/// adxp_streetAddressLine
		/// </summary>
		internal void AddProcessingInstruction(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString name, GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
		{
			// The name argument is passed as the node name and newValue as its data. Neither is
			// checked for null.
			this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.ProcessingInstruction, "", name.ToString(), newValue.ToString());
		}
		/// <summary>
		/// This adds a CData Node to this instance of adxp_streetAddressLine
		/// </summary>
		internal void AddCDataNode(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
		{
			// Text added as CDATA appears in the element's content just as text added through
			// AddTextNode does.
			this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.CData, "", "", newValue.ToString());
		}
		/// <summary>
		/// This adds a Comment to this instance of adxp_streetAddressLine
		/// </summary>
		internal void AddComment(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
		{
			// The comment is appended as a child of this element. It does not touch the attribute
			// values.
			this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Comment, "", "", newValue.ToString());
		}
		/// <summary>
		/// Every constructor calls this method so that each collection field points back to this
		/// node. The field initializers run before the constructor body, so the collections always
		/// exist by the time this runs. Adding a new collection field without wiring it here would
		/// leave its enumerator with a null parent.
		/// </summary>
		private void SetCollectionParents()
		{
			this.MynullFlavors.Parent = this;
			this.Myrepresentations.Parent = this;
			this.MymediaTypes.Parent = this;
			this.Mylanguages.Parent = this;
			this.Mycompressions.Parent = this;
			this.MyintegrityChecks.Parent = this;
			this.MyintegrityCheckAlgorithms.Parent = this;
			this.MypartTypes.Parent = this;
		}
		/// <summary>
		/// This is a thin IEnumerable view over the parent's nullFlavor attributes. It holds no
		/// items of its own, only the parent reference set by SetCollectionParents. If that
		/// reference were never set, the enumerator it hands out would dereference null on its
		/// first MoveNext.
		/// </summary>
		internal class nullFlavorCollection : System.Collections.IEnumerable
		{
			private adxp_streetAddressLine parent;
			internal adxp_streetAddressLine Parent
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
		/// Walks the nullFlavor attributes by index rather than by holding DOM nodes. Each MoveNext
		/// asks the parent for a fresh count, so attributes added or removed while enumerating
		/// change what is visited. Removing the current item shifts later items down one place, so
		/// the next one is skipped.
		/// </summary>
		internal class nullFlavorEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			adxp_streetAddressLine parent;
			internal nullFlavorEnumerator(adxp_streetAddressLine par)
			{
				parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Reset puts the index back to -1, so the next MoveNext starts again from the first
			/// attribute.
			/// </summary>
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				// The index starts at -1, so the first MoveNext lands on 0. Current is only
				// meaningful after a MoveNext that returned true.
				nIndex++;
				// The count is re-read on every call rather than cached when the enumerator was
				// made. With no nullFlavor present the count is 0, so the first call returns false
				// and nothing is enumerated.
				return(nIndex < parent.nullFlavorCount); 
			}
			internal NullFlavor Current
			{
				get
				{
						// Current builds a new NullFlavor from the attribute text each time it is
						// read. Changing the returned value does not write back to the document;
						// use ReplacenullFlavorAt for that.
						return(parent.GetnullFlavorAt(nIndex)); 
				}
			}
			/// <summary>
			/// The non-generic Current returns the same freshly built value as the typed Current
			/// property.
			/// </summary>
			object System.Collections.IEnumerator.Current
			{
						get { return(Current); }
			}
		}
		/// <summary>
		/// This view over the representation attributes depends on SetCollectionParents having set
		/// its parent.
		/// </summary>
		internal class representationCollection : System.Collections.IEnumerable
		{
			private adxp_streetAddressLine parent;
			internal adxp_streetAddressLine Parent
			{
				set
				{
					parent = value;
				}
			}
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
		/// This has the same live, index-based walk as nullFlavorEnumerator. The representation
		/// count is re-read on each MoveNext.
		/// </summary>
		internal class representationEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			adxp_streetAddressLine parent;
			internal representationEnumerator(adxp_streetAddressLine par)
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
						get { return(Current); }
			}
		}
		/// <summary>
		/// This view over the mediaType attributes depends on SetCollectionParents having set its
		/// parent.
		/// </summary>
		internal class mediaTypeCollection : System.Collections.IEnumerable
		{
			private adxp_streetAddressLine parent;
			internal adxp_streetAddressLine Parent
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
		/// This has the same live, index-based walk as nullFlavorEnumerator. The mediaType count is
		/// re-read on each MoveNext.
		/// </summary>
		internal class mediaTypeEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			adxp_streetAddressLine parent;
			internal mediaTypeEnumerator(adxp_streetAddressLine par)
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
				return(nIndex < parent.mediaTypeCount); 
			}
			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
			{
				get
				{
						return(parent.GetmediaTypeAt(nIndex)); 
				}
			}
			object System.Collections.IEnumerator.Current
			{
						get { return(Current); }
			}
		}
		/// <summary>
		/// This view over the language attributes depends on SetCollectionParents having set its
		/// parent.
		/// </summary>
		internal class languageCollection : System.Collections.IEnumerable
		{
			private adxp_streetAddressLine parent;
			internal adxp_streetAddressLine Parent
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
		/// This has the same live, index-based walk as nullFlavorEnumerator. The language count is
		/// re-read on each MoveNext.
		/// </summary>
		internal class languageEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			adxp_streetAddressLine parent;
			internal languageEnumerator(adxp_streetAddressLine par)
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
				return(nIndex < parent.languageCount); 
			}
			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
			{
				get
				{
						return(parent.GetlanguageAt(nIndex)); 
				}
			}
			object System.Collections.IEnumerator.Current
			{
						get { return(Current); }
			}
		}
		/// <summary>
		/// This view over the compression attributes depends on SetCollectionParents having set its
		/// parent.
		/// </summary>
		internal class compressionCollection : System.Collections.IEnumerable
		{
			private adxp_streetAddressLine parent;
			internal adxp_streetAddressLine Parent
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
		/// This has the same live, index-based walk as nullFlavorEnumerator. The compression count
		/// is re-read on each MoveNext.
		/// </summary>
		internal class compressionEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			adxp_streetAddressLine parent;
			internal compressionEnumerator(adxp_streetAddressLine par)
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
						return(parent.GetcompressionAt(nIndex)); 
				}
			}
			object System.Collections.IEnumerator.Current
			{
						get { return(Current); }
			}
		}
		/// <summary>
		/// This view over the integrityCheck attributes depends on SetCollectionParents having set
		/// its parent.
		/// </summary>
		internal class integrityCheckCollection : System.Collections.IEnumerable
		{
			private adxp_streetAddressLine parent;
			internal adxp_streetAddressLine Parent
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
		/// This has the same live, index-based walk as nullFlavorEnumerator. The integrityCheck
		/// count is re-read on each MoveNext.
		/// </summary>
		internal class integrityCheckEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			adxp_streetAddressLine parent;
			internal integrityCheckEnumerator(adxp_streetAddressLine par)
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
			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBase64Binary Current
			{
				get
				{
						return(parent.GetintegrityCheckAt(nIndex)); 
				}
			}
			object System.Collections.IEnumerator.Current
			{
						get { return(Current); }
			}
		}
		/// <summary>
		/// This view over the integrityCheckAlgorithm attributes depends on SetCollectionParents
		/// having set its parent.
		/// </summary>
		internal class integrityCheckAlgorithmCollection : System.Collections.IEnumerable
		{
			private adxp_streetAddressLine parent;
			internal adxp_streetAddressLine Parent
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
		/// This has the same live, index-based walk as nullFlavorEnumerator. The
		/// integrityCheckAlgorithm count is re-read on each MoveNext.
		/// </summary>
		internal class integrityCheckAlgorithmEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			adxp_streetAddressLine parent;
			internal integrityCheckAlgorithmEnumerator(adxp_streetAddressLine par)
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
						return(parent.GetintegrityCheckAlgorithmAt(nIndex)); 
				}
			}
			object System.Collections.IEnumerator.Current
			{
						get { return(Current); }
			}
		}
		/// <summary>
		/// This view over the partType attributes depends on SetCollectionParents having set its
		/// parent.
		/// </summary>
		internal class partTypeCollection : System.Collections.IEnumerable
		{
			private adxp_streetAddressLine parent;
			internal adxp_streetAddressLine Parent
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
		/// This has the same live, index-based walk as nullFlavorEnumerator. The partType count is
		/// re-read on each MoveNext.
		/// </summary>
		internal class partTypeEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			adxp_streetAddressLine parent;
			internal partTypeEnumerator(adxp_streetAddressLine par)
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
			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
			{
				get
				{
						return(parent.GetpartTypeAt(nIndex)); 
				}
			}
			object System.Collections.IEnumerator.Current
			{
						get { return(Current); }
			}
		}
	}
}
