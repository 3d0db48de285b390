/*
 * Wraps one XML element as a material node, giving typed access to three unqualified attributes
 * (nullFlavor, classCode, determinerCode) and six child elements in the urn:hl7-org:v3 namespace
 * (realmCode, typeId, templateId, code, name, lotNumberText). No member caches data: each count,
 * lookup, add, insert, replace or remove goes straight to the underlying DOM through inherited
 * Node helpers keyed by node kind, namespace and local name. Attribute values are parsed into
 * value objects from their text, while element children are handed to typed node classes built on
 * the matched DOM node. The nested collection and enumerator classes give foreach access by index
 * through the owning node, so every constructor has to call SetCollectionParents before any
 * collection is enumerated. AdjustPrefix walks the same nine names and recurses into each element
 * child.
 */
using System;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
    /// <summary>
    /// POCD_MT000040_Material
    /// </summary>
	internal class POCD_MT000040_Material : Node
	{

		/// <summary>
		/// Enumerable view over the nullFlavor attribute; it stores no items of its own and reads
		/// them through this node, but only after SetCollectionParents has given it a parent.
		/// </summary>
		internal POCD_MT000040_Material.nullFlavorCollection MynullFlavors = new POCD_MT000040_Material.nullFlavorCollection();

		/// <summary>
		/// Enumerable view over classCode; like the other My* fields it is created by its field
		/// initializer and linked to this node in the constructor body.
		/// </summary>
		internal POCD_MT000040_Material.classCodeCollection MyclassCodes = new POCD_MT000040_Material.classCodeCollection();

		/// <summary>
		/// Enumerable view over determinerCode, read through GetdeterminerCodeAt by its enumerator.
		/// </summary>
		internal POCD_MT000040_Material.determinerCodeCollection MydeterminerCodes = new POCD_MT000040_Material.determinerCodeCollection();

		/// <summary>
		/// Enumerable view over realmCode elements; unlike the attribute views this one can yield
		/// any number of items, since realmCode has no upper bound.
		/// </summary>
		internal POCD_MT000040_Material.realmCodeCollection MyrealmCodes = new POCD_MT000040_Material.realmCodeCollection();

		/// <summary>
		/// Enumerable view over the typeId child element, yielding zero or one item in a document
		/// that keeps the declared maximum of one.
		/// </summary>
		internal POCD_MT000040_Material.typeIdCollection MytypeIds = new POCD_MT000040_Material.typeIdCollection();

		/// <summary>
		/// Enumerable view over templateId elements, which are unbounded like realmCode.
		/// </summary>
		internal POCD_MT000040_Material.templateIdCollection MytemplateIds = new POCD_MT000040_Material.templateIdCollection();

		/// <summary>
		/// Enumerable view over the code child element.
		/// </summary>
		internal POCD_MT000040_Material.codeCollection Mycodes = new POCD_MT000040_Material.codeCollection();

		/// <summary>
		/// Enumerable view over the name child element.
		/// </summary>
		internal POCD_MT000040_Material.nameCollection Mynames = new POCD_MT000040_Material.nameCollection();

		/// <summary>
		/// Enumerable view over the lotNumberText child element.
		/// </summary>
		internal POCD_MT000040_Material.lotNumberTextCollection MylotNumberTexts = new POCD_MT000040_Material.lotNumberTextCollection();


		/// <summary>
		/// Field initializers have already built the nine collections before the base constructor
		/// runs, but their parent stays null until SetCollectionParents is called here; leaving
		/// that call out would make MoveNext on any of them throw a NullReferenceException.
		/// </summary>
		internal POCD_MT000040_Material(System.Xml.XmlDocument doc): base(doc) 
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Wraps an existing DOM node; like the other constructors it must finish by linking the
		/// collections to this instance.
		/// </summary>
		internal POCD_MT000040_Material(System.Xml.XmlNode node): base(node) 
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Builds on another library Node passed to the base constructor, then links the
		/// collections.
		/// </summary>
		internal POCD_MT000040_Material(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node): base(node) 
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Passes the document, namespace URI, prefix and name unchanged to the base constructor,
		/// which decides how the node is created, then links the collections.
		/// </summary>
		internal POCD_MT000040_Material(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name): base(doc, namespaceURI, prefix, name) 
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Walks every attribute and child element this class knows by name and hands each to
		/// InternalAdjustPrefix; attributes pass false and elements pass true, and element children
		/// are then wrapped in their typed class so the same adjustment runs through their own
		/// subtrees. Attributes are visited first, then elements in the order realmCode, typeId,
		/// templateId, code, name, lotNumberText.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// Attribute loops match an empty namespace URI, so only unqualified attributes are
			// visited; the loop ends when GetDomNextChild returns null.
			for (System.Xml.XmlNode itemNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor"); itemNode != null;  itemNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", itemNode))
				InternalAdjustPrefix(itemNode, false);
			for (System.Xml.XmlNode itemNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode"); itemNode != null;  itemNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", itemNode))
				InternalAdjustPrefix(itemNode, false);
			for (System.Xml.XmlNode itemNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "determinerCode"); itemNode != null;  itemNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "determinerCode", itemNode))
				InternalAdjustPrefix(itemNode, false);
			// Element loops match only the urn:hl7-org:v3 namespace, so a realmCode element in
			// another namespace is neither adjusted nor recursed into.
			for (System.Xml.XmlNode itemNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode"); itemNode != null;  itemNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", itemNode))
			{
				InternalAdjustPrefix(itemNode, true);
				// A fresh CS2 wrapper is built on each matched node only to run its AdjustPrefix,
				// so the adjustment reaches the realmCode element's own attributes and children.
				new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.CS2(itemNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode itemNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId"); itemNode != null;  itemNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", itemNode))
			{
				InternalAdjustPrefix(itemNode, true);
				// Recursion into typeId uses the shared infrastructure typeId type rather than a
				// material-specific one.
				new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_InfrastructureRoot_typeId(itemNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode itemNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId"); itemNode != null;  itemNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", itemNode))
			{
				InternalAdjustPrefix(itemNode, true);
				// Each templateId node is recursed into as an II, the same wrapper GettemplateIdAt
				// returns.
				new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.II(itemNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode itemNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "code"); itemNode != null;  itemNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "code", itemNode))
			{
				InternalAdjustPrefix(itemNode, true);
				// The code element is recursed into as a CE.
				new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.CE(itemNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode itemNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "name"); itemNode != null;  itemNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "name", itemNode))
			{
				InternalAdjustPrefix(itemNode, true);
				// The name element is recursed into as an EN.
				new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.EN(itemNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode itemNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "lotNumberText"); itemNode != null;  itemNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "lotNumberText", itemNode))
			{
				InternalAdjustPrefix(itemNode, true);
				// The lotNumberText element is recursed into as an ST, the last step of the walk.
				new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.ST(itemNode).AdjustPrefix();
			}
		}


		/// <summary>
		/// Declared lower bound of the nullFlavor attribute; zero means it may be absent. Nothing
		/// in this class checks these bounds when adding or inserting, so callers that need them
		/// must compare against the Get…Count methods themselves.
		/// </summary>
		internal static int GetnullFlavorMinCount() 
		{
			return 0;
		}

		internal static int nullFlavorMinCount 
		{ 
			get 
			{
				return GetnullFlavorMinCount(); 
			}
		}

		/// <summary>
		/// Declared upper bound of one, which matches XML itself, since an element can carry at
		/// most one attribute with a given name.
		/// </summary>
		internal static int GetnullFlavorMaxCount() 
		{
			return 1;
		}

		internal static int nullFlavorMaxCount 
		{ 
			get 
			{
				return GetnullFlavorMaxCount(); 
			}
		}

		/// <summary>
		/// Counts matching unqualified attributes on this node; for an attribute the result is 0 or
		/// 1.
		/// </summary>
		internal int GetnullFlavorCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
		}

		internal int nullFlavorCount
		{
			get
			{
				return GetnullFlavorCount();
			}
		}

		/// <summary>
		/// True when the attribute is present; use it before GetnullFlavor, which always asks for
		/// index 0.
		/// </summary>
		internal bool HasnullFlavor()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
		}

		/// <summary>
		/// Returns an empty value object without touching the DOM; it has to be filled and passed
		/// to AddnullFlavor or InsertnullFlavorAt to appear in the document.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.NullFlavor NewnullFlavor() 
		{
			return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.NullFlavor();
		}

		/// <summary>
		/// Finds the matching attribute at index through GetDomChildAt, reads its text with
		/// GetDomNodeValue and parses that into a NullFlavor; the index goes through unchanged, so
		/// for an attribute only 0 can refer to an existing node.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.NullFlavor GetnullFlavorAt(int index)
		{
			return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.NullFlavor(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index)));
		}

		/// <summary>
		/// Starts a cursor walk: returns the first matching attribute node, or null when none
		/// exists, which ends a loop that advances with GetAdvancednullFlavorCursor.
		/// </summary>
		internal System.Xml.XmlNode GetStartingnullFlavorCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
		}

		/// <summary>
		/// Advances from curNode to the next matching attribute, returning null when none is left,
		/// the same test AdjustPrefix uses to stop.
		/// </summary>
		internal System.Xml.XmlNode GetAdvancednullFlavorCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", curNode);
		}

		/// <summary>
		/// Reads the value at a cursor obtained from the two cursor methods above; a null cursor,
		/// meaning the walk has run past the end, raises an XmlException with the message Out of
		/// range.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.NullFlavor GetnullFlavorValueAtCursor(System.Xml.XmlNode curNode) 
		{
			if (curNode == null) 
				throw new System.Xml.XmlException("Out of range");

			// Reads curNode.Value directly instead of going through GetDomNodeValue as
			// GetnullFlavorAt does.
			return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.NullFlavor(curNode.Value);
		}

		/// <summary>
		/// Shortcut for index 0, the only position an attribute can occupy.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.NullFlavor GetnullFlavor()
		{
			return GetnullFlavorAt(0); 
		}

		/// <summary>
		/// Read-only property; there is no setter, so writes go through AddnullFlavor or
		/// ReplacenullFlavorAt.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.NullFlavor nullFlavor 
		{ 
			get 
			{
				return GetnullFlavor();
			}
		}

		/// <summary>
		/// Removes the matching attribute at index through the base helper.
		/// </summary>
		internal void RemovenullFlavorAt(int index) 
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index);
		}

		/// <summary>
		/// Removes index 0 once; for an attribute that is the whole of it.
		/// </summary>
		internal void RemovenullFlavor() 
		{
			RemovenullFlavorAt(0); 
		}

		/// <summary>
		/// Appends the attribute with the text of newValue.ToString(), but only when
		/// newValue.IsNull() is false; a null-valued object leaves the element unchanged.
		/// </summary>
		internal void AddnullFlavor(GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.NullFlavor newValue)
		{
			if (!newValue.IsNull() )
				AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", newValue.ToString());
		}

		/// <summary>
		/// Same IsNull guard as AddnullFlavor, with the position given by index.
		/// </summary>
		internal void InsertnullFlavorAt(GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.NullFlavor newValue, int index)
		{
			if (!newValue.IsNull() )
				InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}

		/// <summary>
		/// Overwrites the attribute at index with newValue.ToString().
		/// </summary>
		internal void ReplacenullFlavorAt(GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.NullFlavor newValue, int index)
		{
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}

		/// <summary>
		/// Lower bound zero: classCode is optional.
		/// </summary>
		internal static int GetclassCodeMinCount() 
		{
			return 0;
		}

		internal static int classCodeMinCount 
		{ 
			get 
			{
				return GetclassCodeMinCount(); 
			}
		}

		/// <summary>
		/// Upper bound one, as for every attribute here.
		/// </summary>
		internal static int GetclassCodeMaxCount() 
		{
			return 1;
		}

		internal static int classCodeMaxCount 
		{ 
			get 
			{
				return GetclassCodeMaxCount(); 
			}
		}

		/// <summary>
		/// Counts unqualified classCode attributes, giving 0 or 1.
		/// </summary>
		internal int GetclassCodeCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode");
		}

		internal int classCodeCount
		{
			get
			{
				return GetclassCodeCount();
			}
		}

		internal bool HasclassCode()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode");
		}

		/// <summary>
		/// classCode uses the library SchemaString wrapper rather than a code-system type, so its
		/// text is kept as a plain string value.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewclassCode() 
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
		}

		/// <summary>
		/// Reads the attribute text at index and wraps it in a SchemaString.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetclassCodeAt(int index)
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", index)));
		}

		/// <summary>
		/// First node of a classCode cursor walk, or null when the attribute is absent.
		/// </summary>
		internal System.Xml.XmlNode GetStartingclassCodeCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode");
		}

		/// <summary>
		/// Next classCode node after curNode, or null at the end.
		/// </summary>
		internal System.Xml.XmlNode GetAdvancedclassCodeCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", curNode);
		}

		/// <summary>
		/// A null cursor raises XmlException Out of range, as in every ValueAtCursor method here.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetclassCodeValueAtCursor(System.Xml.XmlNode curNode) 
		{
			if (curNode == null) 
				throw new System.Xml.XmlException("Out of range");

			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.Value);
		}

		/// <summary>
		/// Index-0 shortcut, valid only when HasclassCode is true.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetclassCode()
		{
			return GetclassCodeAt(0); 
		}

		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString classCode 
		{ 
			get 
			{
				return GetclassCode();
			}
		}

		internal void RemoveclassCodeAt(int index) 
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", index);
		}

		/// <summary>
		/// Removes the single possible classCode attribute.
		/// </summary>
		internal void RemoveclassCode() 
		{
			RemoveclassCodeAt(0); 
		}

		/// <summary>
		/// Skips the write when newValue.IsNull() is true, so adding an empty SchemaString changes
		/// nothing.
		/// </summary>
		internal void AddclassCode(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
		{
			if (!newValue.IsNull() )
				AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", newValue.ToString());
		}

		/// <summary>
		/// Inserts at index with the same IsNull guard.
		/// </summary>
		internal void InsertclassCodeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{
			if (!newValue.IsNull() )
				InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", index, newValue.ToString());
		}

		/// <summary>
		/// Overwrites the classCode text at index.
		/// </summary>
		internal void ReplaceclassCodeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", index, newValue.ToString());
		}

		/// <summary>
		/// Lower bound zero: determinerCode is optional.
		/// </summary>
		internal static int GetdeterminerCodeMinCount() 
		{
			return 0;
		}

		internal static int determinerCodeMinCount 
		{ 
			get 
			{
				return GetdeterminerCodeMinCount(); 
			}
		}

		/// <summary>
		/// Upper bound one.
		/// </summary>
		internal static int GetdeterminerCodeMaxCount() 
		{
			return 1;
		}

		internal static int determinerCodeMaxCount 
		{ 
			get 
			{
				return GetdeterminerCodeMaxCount(); 
			}
		}

		/// <summary>
		/// Counts unqualified determinerCode attributes, 0 or 1.
		/// </summary>
		internal int GetdeterminerCodeCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "determinerCode");
		}

		internal int determinerCodeCount
		{
			get
			{
				return GetdeterminerCodeCount();
			}
		}

		internal bool HasdeterminerCode()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "determinerCode");
		}

		/// <summary>
		/// Returns an empty EntityDeterminerDetermined without touching the DOM.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.EntityDeterminerDetermined NewdeterminerCode() 
		{
			return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.EntityDeterminerDetermined();
		}

		/// <summary>
		/// Reads the attribute text at index and parses it into an EntityDeterminerDetermined.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.EntityDeterminerDetermined GetdeterminerCodeAt(int index)
		{
			return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.EntityDeterminerDetermined(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "determinerCode", index)));
		}

		/// <summary>
		/// First node of a determinerCode cursor walk, or null.
		/// </summary>
		internal System.Xml.XmlNode GetStartingdeterminerCodeCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "determinerCode");
		}

		/// <summary>
		/// Next determinerCode node after curNode, or null.
		/// </summary>
		internal System.Xml.XmlNode GetAdvanceddeterminerCodeCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "determinerCode", curNode);
		}

		/// <summary>
		/// A null cursor raises XmlException Out of range; otherwise the node's Value is parsed.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.EntityDeterminerDetermined GetdeterminerCodeValueAtCursor(System.Xml.XmlNode curNode) 
		{
			if (curNode == null) 
				throw new System.Xml.XmlException("Out of range");

			return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.EntityDeterminerDetermined(curNode.Value);
		}

		/// <summary>
		/// Index-0 shortcut for the single determinerCode.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.EntityDeterminerDetermined GetdeterminerCode()
		{
			return GetdeterminerCodeAt(0); 
		}

		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.EntityDeterminerDetermined determinerCode 
		{ 
			get 
			{
				return GetdeterminerCode();
			}
		}

		internal void RemovedeterminerCodeAt(int index) 
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "determinerCode", index);
		}

		/// <summary>
		/// Removes the single possible determinerCode attribute.
		/// </summary>
		internal void RemovedeterminerCode() 
		{
			RemovedeterminerCodeAt(0); 
		}

		/// <summary>
		/// Writes newValue.ToString() only when IsNull is false.
		/// </summary>
		internal void AdddeterminerCode(GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.EntityDeterminerDetermined newValue)
		{
			if (!newValue.IsNull() )
				AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "determinerCode", newValue.ToString());
		}

		/// <summary>
		/// Inserts at index under the same IsNull guard.
		/// </summary>
		internal void InsertdeterminerCodeAt(GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.EntityDeterminerDetermined newValue, int index)
		{
			if (!newValue.IsNull() )
				InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "determinerCode", index, newValue.ToString());
		}

		/// <summary>
		/// Overwrites the determinerCode text at index.
		/// </summary>
		internal void ReplacedeterminerCodeAt(GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.EntityDeterminerDetermined newValue, int index)
		{
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "determinerCode", index, newValue.ToString());
		}

		/// <summary>
		/// realmCode is the first child element group; element members pass the urn:hl7-org:v3
		/// namespace and NodeType.Element instead of an empty namespace.
		/// </summary>
		internal static int GetrealmCodeMinCount() 
		{
			return 0;
		}

		internal static int realmCodeMinCount 
		{ 
			get 
			{
				return GetrealmCodeMinCount(); 
			}
		}

		/// <summary>
		/// int.MaxValue stands for no upper limit, so any number of realmCode elements is allowed.
		/// </summary>
		internal static int GetrealmCodeMaxCount() 
		{
			return int.MaxValue;
		}

		internal static int realmCodeMaxCount 
		{ 
			get 
			{
				return GetrealmCodeMaxCount(); 
			}
		}

		/// <summary>
		/// Counts realmCode child elements in the HL7 v3 namespace; elements with the same local
		/// name in another namespace are not counted.
		/// </summary>
		internal int GetrealmCodeCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}

		internal int realmCodeCount
		{
			get
			{
				return GetrealmCodeCount();
			}
		}

		/// <summary>
		/// True when at least one realmCode element is present; RemoverealmCode uses it as its loop
		/// test.
		/// </summary>
		internal bool HasrealmCode()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}

		/// <summary>
		/// Creates a new realmCode element in this node's owner document, in the HL7 v3 namespace,
		/// and wraps it in a CS2; the element is not attached to the tree until it is passed to
		/// AddrealmCode, InsertrealmCodeAt or ReplacerealmCodeAt.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.CS2 NewrealmCode() 
		{
			return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.CS2((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"));
		}

		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.CS2 GetrealmCodeAt(int index)
		{
			// Wraps the matched child element at index in a CS2; unlike the attribute getters
			// there is no text parsing, the wrapper is built on the DOM node itself.
			return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.CS2(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", index));
		}

		/// <summary>
		/// First realmCode element for a cursor walk, or null when there is none.
		/// </summary>
		internal System.Xml.XmlNode GetStartingrealmCodeCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}

		/// <summary>
		/// Next realmCode element after curNode, or null after the last one.
		/// </summary>
		internal System.Xml.XmlNode GetAdvancedrealmCodeCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode);
		}

		/// <summary>
		/// A null cursor raises XmlException Out of range; a non-null one is wrapped directly in a
		/// CS2.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.CS2 GetrealmCodeValueAtCursor(System.Xml.XmlNode curNode) 
		{
			if (curNode == null) 
				throw new System.Xml.XmlException("Out of range");
			return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.CS2(curNode);
		}

		/// <summary>
		/// Returns the first realmCode only, even when several exist; use the index getter or the
		/// enumerator for the rest.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.CS2 GetrealmCode()
		{
			return GetrealmCodeAt(0); 
		}

		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.CS2 realmCode 
		{ 
			get 
			{
				return GetrealmCode();
			}
		}

		/// <summary>
		/// Removes the realmCode element at index; later elements move down one position.
		/// </summary>
		internal void RemoverealmCodeAt(int index) 
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
		}

		/// <summary>
		/// Removes every realmCode, not just one: each pass deletes index 0 until HasrealmCode is
		/// false. With three elements it calls RemoverealmCodeAt(0) three times, and the fourth
		/// test ends the loop.
		/// </summary>
		internal void RemoverealmCode() 
		{
			while (HasrealmCode())
				RemoverealmCodeAt(0); 
		}

		/// <summary>
		/// Appends newValue as a realmCode element in the HL7 v3 namespace; element adds have no
		/// IsNull guard.
		/// </summary>
		internal void AddrealmCode(GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.CS2 newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
		}

		/// <summary>
		/// Inserts newValue as a realmCode element at index.
		/// </summary>
		internal void InsertrealmCodeAt(GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.CS2 newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}

		/// <summary>
		/// Puts newValue in place of the realmCode element at index.
		/// </summary>
		internal void ReplacerealmCodeAt(GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.CS2 newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}

		/// <summary>
		/// Lower bound zero: typeId is optional.
		/// </summary>
		internal static int GettypeIdMinCount() 
		{
			return 0;
		}

		internal static int typeIdMinCount 
		{ 
			get 
			{
				return GettypeIdMinCount(); 
			}
		}

		/// <summary>
		/// Upper bound one, unlike realmCode and templateId.
		/// </summary>
		internal static int GettypeIdMaxCount() 
		{
			return 1;
		}

		internal static int typeIdMaxCount 
		{ 
			get 
			{
				return GettypeIdMaxCount(); 
			}
		}

		/// <summary>
		/// Counts typeId child elements in the HL7 v3 namespace.
		/// </summary>
		internal int GettypeIdCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
		}

		internal int typeIdCount
		{
			get
			{
				return GettypeIdCount();
			}
		}

		internal bool HastypeId()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
		}

		/// <summary>
		/// Creates a detached typeId element in the owner document; it must be added before it
		/// appears in the document.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_InfrastructureRoot_typeId NewtypeId() 
		{
			return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_InfrastructureRoot_typeId((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"));
		}

		/// <summary>
		/// Wraps the typeId element at index in the shared infrastructure typeId type.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index)
		{
			return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_InfrastructureRoot_typeId(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", index));
		}

		/// <summary>
		/// First typeId element for a cursor walk, or null.
		/// </summary>
		internal System.Xml.XmlNode GetStartingtypeIdCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
		}

		/// <summary>
		/// Next typeId element after curNode, or null.
		/// </summary>
		internal System.Xml.XmlNode GetAdvancedtypeIdCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", curNode);
		}

		/// <summary>
		/// A null cursor raises XmlException Out of range.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(System.Xml.XmlNode curNode) 
		{
			if (curNode == null) 
				throw new System.Xml.XmlException("Out of range");
			return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_InfrastructureRoot_typeId(curNode);
		}

		/// <summary>
		/// Index-0 shortcut; check HastypeId first.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_InfrastructureRoot_typeId GettypeId()
		{
			return GettypeIdAt(0); 
		}

		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_InfrastructureRoot_typeId typeId 
		{ 
			get 
			{
				return GettypeId();
			}
		}

		internal void RemovetypeIdAt(int index) 
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", index);
		}

		/// <summary>
		/// Removes only the first typeId; with the declared maximum of one that empties the group,
		/// but a document holding two would still keep one.
		/// </summary>
		internal void RemovetypeId() 
		{
			RemovetypeIdAt(0); 
		}

		/// <summary>
		/// Appends newValue as a typeId element; nothing here checks the maximum of one.
		/// </summary>
		internal void AddtypeId(GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_InfrastructureRoot_typeId newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "typeId", newValue);
		}

		/// <summary>
		/// Inserts newValue as a typeId element at index.
		/// </summary>
		internal void InserttypeIdAt(GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
		}

		/// <summary>
		/// Puts newValue in place of the typeId element at index.
		/// </summary>
		internal void ReplacetypeIdAt(GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
		}

		/// <summary>
		/// Lower bound zero: templateId is optional.
		/// </summary>
		internal static int GettemplateIdMinCount() 
		{
			return 0;
		}

		internal static int templateIdMinCount 
		{ 
			get 
			{
				return GettemplateIdMinCount(); 
			}
		}

		/// <summary>
		/// int.MaxValue means templateId is unbounded, like realmCode.
		/// </summary>
		internal static int GettemplateIdMaxCount() 
		{
			return int.MaxValue;
		}

		internal static int templateIdMaxCount 
		{ 
			get 
			{
				return GettemplateIdMaxCount(); 
			}
		}

		/// <summary>
		/// Counts templateId child elements in the HL7 v3 namespace.
		/// </summary>
		internal int GettemplateIdCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
		}

		internal int templateIdCount
		{
			get
			{
				return GettemplateIdCount();
			}
		}

		/// <summary>
		/// True when any templateId is present; drives the RemovetemplateId loop.
		/// </summary>
		internal bool HastemplateId()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
		}

		/// <summary>
		/// Creates a detached templateId element wrapped as an II; attach it with AddtemplateId or
		/// InserttemplateIdAt.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.II NewtemplateId() 
		{
			return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.II((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"));
		}

		/// <summary>
		/// Wraps the templateId element at index in an II.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.II GettemplateIdAt(int index)
		{
			return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.II(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", index));
		}

		/// <summary>
		/// First templateId element for a cursor walk, or null.
		/// </summary>
		internal System.Xml.XmlNode GetStartingtemplateIdCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
		}

		/// <summary>
		/// Next templateId element after curNode, or null.
		/// </summary>
		internal System.Xml.XmlNode GetAdvancedtemplateIdCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", curNode);
		}

		/// <summary>
		/// A null cursor raises XmlException Out of range; otherwise the node is wrapped as an II.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.II GettemplateIdValueAtCursor(System.Xml.XmlNode curNode) 
		{
			if (curNode == null) 
				throw new System.Xml.XmlException("Out of range");
			return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.II(curNode);
		}

		/// <summary>
		/// Returns only the first of possibly many templateIds.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.II GettemplateId()
		{
			return GettemplateIdAt(0); 
		}

		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.II templateId 
		{ 
			get 
			{
				return GettemplateId();
			}
		}

		/// <summary>
		/// Removes one templateId at index; later ones shift down.
		/// </summary>
		internal void RemovetemplateIdAt(int index) 
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", index);
		}

		/// <summary>
		/// Removes all templateIds by repeatedly deleting index 0 while any remain; with two
		/// present it removes twice and stops.
		/// </summary>
		internal void RemovetemplateId() 
		{
			while (HastemplateId())
				RemovetemplateIdAt(0); 
		}

		/// <summary>
		/// Appends newValue as a templateId element after any existing ones.
		/// </summary>
		internal void AddtemplateId(GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.II newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "templateId", newValue);
		}

		/// <summary>
		/// Inserts newValue as a templateId element at index.
		/// </summary>
		internal void InserttemplateIdAt(GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.II newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
		}

		/// <summary>
		/// Puts newValue in place of the templateId element at index.
		/// </summary>
		internal void ReplacetemplateIdAt(GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.II newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
		}

		/// <summary>
		/// Lower bound zero: code is optional.
		/// </summary>
		internal static int GetcodeMinCount() 
		{
			return 0;
		}

		internal static int codeMinCount 
		{ 
			get 
			{
				return GetcodeMinCount(); 
			}
		}

		/// <summary>
		/// Upper bound one.
		/// </summary>
		internal static int GetcodeMaxCount() 
		{
			return 1;
		}

		internal static int codeMaxCount 
		{ 
			get 
			{
				return GetcodeMaxCount(); 
			}
		}

		/// <summary>
		/// Counts code child elements in the HL7 v3 namespace.
		/// </summary>
		internal int GetcodeCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "code");
		}

		internal int codeCount
		{
			get
			{
				return GetcodeCount();
			}
		}

		internal bool Hascode()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "code");
		}

		/// <summary>
		/// Creates a detached code element wrapped as a CE.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.CE Newcode() 
		{
			return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.CE((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("code", "urn:hl7-org:v3"));
		}

		/// <summary>
		/// Wraps the code element at index in a CE.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.CE GetcodeAt(int index)
		{
			return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.CE(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "code", index));
		}

		/// <summary>
		/// First code element for a cursor walk, or null.
		/// </summary>
		internal System.Xml.XmlNode GetStartingcodeCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "code");
		}

		/// <summary>
		/// Next code element after curNode, or null.
		/// </summary>
		internal System.Xml.XmlNode GetAdvancedcodeCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "code", curNode);
		}

		/// <summary>
		/// A null cursor raises XmlException Out of range.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.CE GetcodeValueAtCursor(System.Xml.XmlNode curNode) 
		{
			if (curNode == null) 
				throw new System.Xml.XmlException("Out of range");
			return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.CE(curNode);
		}

		/// <summary>
		/// Index-0 shortcut; check Hascode first.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.CE Getcode()
		{
			return GetcodeAt(0); 
		}

		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.CE code 
		{ 
			get 
			{
				return Getcode();
			}
		}

		internal void RemovecodeAt(int index) 
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "code", index);
		}

		/// <summary>
		/// Removes only the first code element.
		/// </summary>
		internal void Removecode() 
		{
			RemovecodeAt(0); 
		}

		/// <summary>
		/// Appends newValue as a code element without checking the maximum of one.
		/// </summary>
		internal void Addcode(GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.CE newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "code", newValue);
		}

		/// <summary>
		/// Inserts newValue as a code element at index.
		/// </summary>
		internal void InsertcodeAt(GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.CE newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "code", index, newValue);
		}

		/// <summary>
		/// Puts newValue in place of the code element at index.
		/// </summary>
		internal void ReplacecodeAt(GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.CE newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "code", index, newValue);
		}

		/// <summary>
		/// Lower bound zero: name is optional.
		/// </summary>
		internal static int GetnameMinCount() 
		{
			return 0;
		}

		internal static int nameMinCount 
		{ 
			get 
			{
				return GetnameMinCount(); 
			}
		}

		/// <summary>
		/// Upper bound one.
		/// </summary>
		internal static int GetnameMaxCount() 
		{
			return 1;
		}

		internal static int nameMaxCount 
		{ 
			get 
			{
				return GetnameMaxCount(); 
			}
		}

		/// <summary>
		/// Counts name child elements in the HL7 v3 namespace.
		/// </summary>
		internal int GetnameCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "name");
		}

		internal int nameCount
		{
			get
			{
				// Delegates to GetnameCount, so the count is recomputed on each read.
				return GetnameCount();
			}
		}

		internal bool Hasname()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "name");
		}

		/// <summary>
		/// Creates a detached name element wrapped as an EN.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.EN Newname() 
		{
			return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.EN((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("name", "urn:hl7-org:v3"));
		}

		/// <summary>
		/// Wraps the name element at index in an EN.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.EN GetnameAt(int index)
		{
			return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.EN(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "name", index));
		}

		/// <summary>
		/// First name element for a cursor walk, or null.
		/// </summary>
		internal System.Xml.XmlNode GetStartingnameCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "name");
		}

		/// <summary>
		/// Next name element after curNode, or null.
		/// </summary>
		internal System.Xml.XmlNode GetAdvancednameCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "name", curNode);
		}

		/// <summary>
		/// A null cursor raises XmlException Out of range.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.EN GetnameValueAtCursor(System.Xml.XmlNode curNode) 
		{
			if (curNode == null) 
				throw new System.Xml.XmlException("Out of range");
			return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.EN(curNode);
		}

		/// <summary>
		/// Index-0 shortcut; check Hasname first.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.EN Getname()
		{
			return GetnameAt(0); 
		}

		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.EN name 
		{ 
			get 
			{
				return Getname();
			}
		}

		internal void RemovenameAt(int index) 
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "name", index);
		}

		/// <summary>
		/// Removes only the first name element.
		/// </summary>
		internal void Removename() 
		{
			RemovenameAt(0); 
		}

		/// <summary>
		/// Appends newValue as a name element.
		/// </summary>
		internal void Addname(GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.EN newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "name", newValue);
		}

		/// <summary>
		/// Inserts newValue as a name element at index.
		/// </summary>
		internal void InsertnameAt(GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.EN newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "name", index, newValue);
		}

		/// <summary>
		/// Puts newValue in place of the name element at index.
		/// </summary>
		internal void ReplacenameAt(GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.EN newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "name", index, newValue);
		}

		/// <summary>
		/// Lower bound zero: lotNumberText is optional.
		/// </summary>
		internal static int GetlotNumberTextMinCount() 
		{
			return 0;
		}

		internal static int lotNumberTextMinCount 
		{ 
			get 
			{
				return GetlotNumberTextMinCount(); 
			}
		}

		/// <summary>
		/// Upper bound one.
		/// </summary>
		internal static int GetlotNumberTextMaxCount() 
		{
			return 1;
		}

		internal static int lotNumberTextMaxCount 
		{ 
			get 
			{
				return GetlotNumberTextMaxCount(); 
			}
		}

		/// <summary>
		/// Counts lotNumberText child elements in the HL7 v3 namespace.
		/// </summary>
		internal int GetlotNumberTextCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "lotNumberText");
		}

		internal int lotNumberTextCount
		{
			get
			{
				return GetlotNumberTextCount();
			}
		}

		internal bool HaslotNumberText()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "lotNumberText");
		}

		/// <summary>
		/// Creates a detached lotNumberText element wrapped as an ST.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.ST NewlotNumberText() 
		{
			return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.ST((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("lotNumberText", "urn:hl7-org:v3"));
		}

		/// <summary>
		/// Wraps the lotNumberText element at index in an ST.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.ST GetlotNumberTextAt(int index)
		{
			return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.ST(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "lotNumberText", index));
		}

		/// <summary>
		/// First lotNumberText element for a cursor walk, or null.
		/// </summary>
		internal System.Xml.XmlNode GetStartinglotNumberTextCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "lotNumberText");
		}

		/// <summary>
		/// Next lotNumberText element after curNode, or null.
		/// </summary>
		internal System.Xml.XmlNode GetAdvancedlotNumberTextCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "lotNumberText", curNode);
		}

		/// <summary>
		/// A null cursor raises XmlException Out of range.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.ST GetlotNumberTextValueAtCursor(System.Xml.XmlNode curNode) 
		{
			if (curNode == null) 
				throw new System.Xml.XmlException("Out of range");
			return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.ST(curNode);
		}

		/// <summary>
		/// Index-0 shortcut; check HaslotNumberText first.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.ST GetlotNumberText()
		{
			return GetlotNumberTextAt(0); 
		}

		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.ST lotNumberText 
		{ 
			get 
			{
				return GetlotNumberText();
			}
		}

		internal void RemovelotNumberTextAt(int index) 
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "lotNumberText", index);
		}

		/// <summary>
		/// Removes only the first lotNumberText element.
		/// </summary>
		internal void RemovelotNumberText() 
		{
			RemovelotNumberTextAt(0); 
		}

		/// <summary>
		/// Appends newValue as a lotNumberText element.
		/// </summary>
		internal void AddlotNumberText(GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.ST newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "lotNumberText", newValue);
		}

		/// <summary>
		/// Inserts newValue as a lotNumberText element at index.
		/// </summary>
		internal void InsertlotNumberTextAt(GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.ST newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "lotNumberText", index, newValue);
		}

		/// <summary>
		/// Puts newValue in place of the lotNumberText element at index.
		/// </summary>
		internal void ReplacelotNumberTextAt(GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.ST newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "lotNumberText", index, newValue);
		}

		/// <summary>
		/// Points each of the nine collection fields back at this instance; the enumerators read
		/// counts and items through that link, so it has to run in every constructor before any
		/// collection is enumerated.
		/// </summary>
		private void SetCollectionParents()
		{

			MynullFlavors.Parent = this;
			MyclassCodes.Parent = this;
			MydeterminerCodes.Parent = this;
			MyrealmCodes.Parent = this;
			MytypeIds.Parent = this;
			MytemplateIds.Parent = this;
			Mycodes.Parent = this;
			Mynames.Parent = this;
			MylotNumberTexts.Parent = this;
		}


		/// <summary>
		/// Pattern-based foreach binds to the typed GetEnumerator below, so loops get NullFlavor
		/// items; the explicit interface method serves code that sees only IEnumerable.
		/// </summary>
		internal class nullFlavorCollection: System.Collections.IEnumerable
		{
			/// <summary>
			/// Stays null until the owning node sets it through Parent.
			/// </summary>
			private POCD_MT000040_Material parent;
			/// <summary>
			/// Write-only link set by SetCollectionParents; there is no getter.
			/// </summary>
			internal POCD_MT000040_Material Parent
			{
				set {parent = value;}
			}

			/// <summary>
			/// Each call returns a new enumerator with its own position, so two loops over the same
			/// collection do not interfere.
			/// </summary>
			internal POCD_MT000040_Material.nullFlavorEnumerator GetEnumerator()
			{
				return new POCD_MT000040_Material.nullFlavorEnumerator(parent);
			}

			/// <summary>
			/// Non-generic entry point, returning the same typed enumerator.
			/// </summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}

		/// <summary>
		/// Index-based enumerator that asks the parent node for the count and the item at each step
		/// instead of taking a snapshot.
		/// </summary>
		internal class nullFlavorEnumerator: System.Collections.IEnumerator
		{
			/// <summary>
			/// Position before the first item is -1; MoveNext raises it to 0.
			/// </summary>
			private int nIndex;
			private POCD_MT000040_Material parent;
		
			internal nullFlavorEnumerator(POCD_MT000040_Material par)
			{
				parent = par;
				nIndex = -1; 
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Re-reads the live count on every step. With one nullFlavor, the first call gives 0
			/// &lt; 1, true; the second gives 1 &lt; 1, false. Removing an item while looping
			/// shifts later indexes, so the next item is skipped.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.nullFlavorCount);
			}
			/// <summary>
			/// Reads the item at the current index through GetnullFlavorAt; read before the first
			/// MoveNext it asks for index -1.
			/// </summary>
			internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.NullFlavor Current
			{
				get
				{
					return(parent.GetnullFlavorAt(nIndex));
				}
			}
			/// <summary>
			/// Returns the typed Current as object for the non-generic interface.
			/// </summary>
			object System.Collections.IEnumerator.Current
			{ 
				get
				{
					return Current;
				}
			}
		}

		/// <summary>
		/// foreach binds to the typed GetEnumerator, so loops yield SchemaString items.
		/// </summary>
		internal class classCodeCollection: System.Collections.IEnumerable
		{
			private POCD_MT000040_Material parent;
			internal POCD_MT000040_Material Parent
			{
				set {parent = value;}
			}

			/// <summary>
			/// A new enumerator for each call, positioned before the first classCode.
			/// </summary>
			internal POCD_MT000040_Material.classCodeEnumerator GetEnumerator()
			{
				return new POCD_MT000040_Material.classCodeEnumerator(parent);
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}

		/// <summary>
		/// Reads classCode by index through the parent on each step.
		/// </summary>
		internal class classCodeEnumerator: System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Material parent;
		
			internal classCodeEnumerator(POCD_MT000040_Material par)
			{
				parent = par;
				nIndex = -1; 
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Same live-count rule: with no classCode the first call checks 0 &lt; 0 and ends the
			/// loop.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.classCodeCount);
			}
			/// <summary>
			/// Parses the attribute text at nIndex through GetclassCodeAt.
			/// </summary>
			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
			{
				get
				{
					return(parent.GetclassCodeAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{ 
				get
				{
					return Current;
				}
			}
		}

		/// <summary>
		/// foreach binds to the typed GetEnumerator, so loops yield EntityDeterminerDetermined
		/// items.
		/// </summary>
		internal class determinerCodeCollection: System.Collections.IEnumerable
		{
			private POCD_MT000040_Material parent;
			internal POCD_MT000040_Material Parent
			{
				set {parent = value;}
			}

			internal POCD_MT000040_Material.determinerCodeEnumerator GetEnumerator()
			{
				return new POCD_MT000040_Material.determinerCodeEnumerator(parent);
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}

		/// <summary>
		/// Reads determinerCode by index through the parent on each step.
		/// </summary>
		internal class determinerCodeEnumerator: System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Material parent;
		
			internal determinerCodeEnumerator(POCD_MT000040_Material par)
			{
				parent = par;
				nIndex = -1; 
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Moves to the next index and compares it with the live determinerCode count.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.determinerCodeCount);
			}
			/// <summary>
			/// Reads the item at nIndex through GetdeterminerCodeAt.
			/// </summary>
			internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.EntityDeterminerDetermined Current
			{
				get
				{
					return(parent.GetdeterminerCodeAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{ 
				get
				{
					return Current;
				}
			}
		}

		/// <summary>
		/// Enumerable over the unbounded realmCode elements, yielding CS2 wrappers.
		/// </summary>
		internal class realmCodeCollection: System.Collections.IEnumerable
		{
			private POCD_MT000040_Material parent;
			internal POCD_MT000040_Material Parent
			{
				set {parent = value;}
			}

			internal POCD_MT000040_Material.realmCodeEnumerator GetEnumerator()
			{
				return new POCD_MT000040_Material.realmCodeEnumerator(parent);
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}

		/// <summary>
		/// Index-based enumerator over realmCode; nothing is cached, so items added during the loop
		/// are picked up.
		/// </summary>
		internal class realmCodeEnumerator: System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Material parent;
		
			internal realmCodeEnumerator(POCD_MT000040_Material par)
			{
				parent = par;
				nIndex = -1; 
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// With three realmCode elements it returns true for indexes 0, 1 and 2 and false at 3;
			/// removing index 0 inside the loop drops the count to two and skips the item that
			/// moved into it.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.realmCodeCount);
			}
			/// <summary>
			/// Wraps the realmCode element at nIndex through GetrealmCodeAt.
			/// </summary>
			internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.CS2 Current
			{
				get
				{
					return(parent.GetrealmCodeAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{ 
				get
				{
					return Current;
				}
			}
		}

		/// <summary>
		/// Enumerable over the typeId element, yielding at most one item when the declared maximum
		/// is kept.
		/// </summary>
		internal class typeIdCollection: System.Collections.IEnumerable
		{
			private POCD_MT000040_Material parent;
			internal POCD_MT000040_Material Parent
			{
				set {parent = value;}
			}

			internal POCD_MT000040_Material.typeIdEnumerator GetEnumerator()
			{
				return new POCD_MT000040_Material.typeIdEnumerator(parent);
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}

		/// <summary>
		/// Reads typeId by index through the parent on each step.
		/// </summary>
		internal class typeIdEnumerator: System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Material parent;
		
			internal typeIdEnumerator(POCD_MT000040_Material par)
			{
				parent = par;
				nIndex = -1; 
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Compares the next index with the live typeId count.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.typeIdCount);
			}
			/// <summary>
			/// Wraps the typeId element at nIndex through GettypeIdAt.
			/// </summary>
			internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_InfrastructureRoot_typeId Current
			{
				get
				{
					return(parent.GettypeIdAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{ 
				get
				{
					return Current;
				}
			}
		}

		/// <summary>
		/// Enumerable over the unbounded templateId elements, yielding II wrappers.
		/// </summary>
		internal class templateIdCollection: System.Collections.IEnumerable
		{
			private POCD_MT000040_Material parent;
			internal POCD_MT000040_Material Parent
			{
				set {parent = value;}
			}

			internal POCD_MT000040_Material.templateIdEnumerator GetEnumerator()
			{
				return new POCD_MT000040_Material.templateIdEnumerator(parent);
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}

		/// <summary>
		/// Reads templateId by index through the parent; Reset puts the position back before the
		/// first item.
		/// </summary>
		internal class templateIdEnumerator: System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Material parent;
		
			internal templateIdEnumerator(POCD_MT000040_Material par)
			{
				parent = par;
				nIndex = -1; 
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// With two templateIds, three calls return true, true and false as the index goes 0,
			/// 1, 2 against a count of two.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.templateIdCount);
			}
			/// <summary>
			/// Wraps the templateId element at nIndex through GettemplateIdAt.
			/// </summary>
			internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.II Current
			{
				get
				{
					return(parent.GettemplateIdAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{ 
				get
				{
					return Current;
				}
			}
		}

		/// <summary>
		/// Enumerable over the code element, yielding CE wrappers.
		/// </summary>
		internal class codeCollection: System.Collections.IEnumerable
		{
			private POCD_MT000040_Material parent;
			internal POCD_MT000040_Material Parent
			{
				set {parent = value;}
			}

			internal POCD_MT000040_Material.codeEnumerator GetEnumerator()
			{
				return new POCD_MT000040_Material.codeEnumerator(parent);
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}

		/// <summary>
		/// Reads code by index through the parent on each step.
		/// </summary>
		internal class codeEnumerator: System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Material parent;
		
			internal codeEnumerator(POCD_MT000040_Material par)
			{
				parent = par;
				nIndex = -1; 
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Compares the next index with the live code count.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.codeCount);
			}
			/// <summary>
			/// Wraps the code element at nIndex through GetcodeAt.
			/// </summary>
			internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.CE Current
			{
				get
				{
					return(parent.GetcodeAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{ 
				get
				{
					return Current;
				}
			}
		}

		/// <summary>
		/// Enumerable over the name element, yielding EN wrappers.
		/// </summary>
		internal class nameCollection: System.Collections.IEnumerable
		{
			private POCD_MT000040_Material parent;
			internal POCD_MT000040_Material Parent
			{
				set {parent = value;}
			}

			internal POCD_MT000040_Material.nameEnumerator GetEnumerator()
			{
				return new POCD_MT000040_Material.nameEnumerator(parent);
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}

		/// <summary>
		/// Reads name by index through the parent on each step.
		/// </summary>
		internal class nameEnumerator: System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Material parent;
		
			internal nameEnumerator(POCD_MT000040_Material par)
			{
				parent = par;
				nIndex = -1; 
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Compares the next index with the live name count.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.nameCount);
			}
			/// <summary>
			/// Wraps the name element at nIndex through GetnameAt.
			/// </summary>
			internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.EN Current
			{
				get
				{
					return(parent.GetnameAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{ 
				get
				{
					return Current;
				}
			}
		}

		/// <summary>
		/// Enumerable over the lotNumberText element, yielding ST wrappers.
		/// </summary>
		internal class lotNumberTextCollection: System.Collections.IEnumerable
		{
			private POCD_MT000040_Material parent;
			internal POCD_MT000040_Material Parent
			{
				set {parent = value;}
			}

			internal POCD_MT000040_Material.lotNumberTextEnumerator GetEnumerator()
			{
				return new POCD_MT000040_Material.lotNumberTextEnumerator(parent);
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}

		/// <summary>
		/// Reads lotNumberText by index through the parent on each step.
		/// </summary>
		internal class lotNumberTextEnumerator: System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Material parent;
		
			internal lotNumberTextEnumerator(POCD_MT000040_Material par)
			{
				parent = par;
				nIndex = -1; 
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Compares the next index with the live lotNumberText count; when the element is
			/// absent, the first call ends the loop.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.lotNumberTextCount);
			}
			/// <summary>
			/// Wraps the lotNumberText element at nIndex through GetlotNumberTextAt.
			/// </summary>
			internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.ST Current
			{
				get
				{
					return(parent.GetlotNumberTextAt(nIndex));
				}
			}
			/// <summary>
			/// Returns the typed Current as object for the non-generic interface.
			/// </summary>
			object System.Collections.IEnumerator.Current
			{ 
				get
				{
					return Current;
				}
			}
		}
	}
}
