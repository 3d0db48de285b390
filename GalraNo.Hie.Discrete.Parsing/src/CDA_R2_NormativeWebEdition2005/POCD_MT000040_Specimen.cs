/*
 * Wraps one element of an HL7 v3 XML document and gives typed access to its content: two
 * attributes, nullFlavor and typeCode, in no namespace, and four kinds of child element,
 * realmCode, typeId, templateId and specimenRole, in the urn:hl7-org:v3 namespace. Every accessor
 * goes straight to the DOM through the Node base class, so counts, reads and edits reflect the
 * tree at the moment of the call, and no item values are held in fields. Each member kind gets the
 * same set of operations: static schema bounds, count and presence checks, indexed get, insert,
 * replace and remove, a cursor walk, and a nested collection and enumerator pair for foreach. All
 * four constructors call SetCollectionParents so the six collections can reach this node before
 * any enumeration, and AdjustPrefix walks the same members to fix prefixes through the subtree.
 */
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using System;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	internal class POCD_MT000040_Specimen : Node
	{
		/// <summary>
		/// Holds no items of its own, only the parent set through Parent; each GetEnumerator call
		/// returns a fresh enumerator positioned before the first nullFlavor attribute, so a
		/// foreach over this collection can be run any number of times.
		/// </summary>
		internal class nullFlavorCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_Specimen parent;
			internal POCD_MT000040_Specimen Parent {set{parent = value;}}
			/// <summary>
			/// foreach binds to this typed overload, so the loop variable comes out as NullFlavor
			/// without a cast; the explicit interface version below serves non-generic callers and
			/// returns the same enumerator as IEnumerator.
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
		/// Stores only a position and asks the parent for the count on every step and for the item
		/// on every Current read, so it tracks the tree live: removing the attribute mid-loop
		/// lowers the bound at once.
		/// </summary>
		internal class nullFlavorEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Specimen parent;
			internal nullFlavorEnumerator(POCD_MT000040_Specimen par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Advances first, then tests against the live count. With a count of 1 the index goes
			/// from -1 to 0 and returns true, then from 0 to 1 and returns false; with a count of 0
			/// the first call already returns false.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.nullFlavorCount );
			}
			/// <summary>
			/// Calls GetnullFlavorAt on each access, so reading Current twice builds two separate
			/// NullFlavor values from the same attribute text.
			/// </summary>
			internal NullFlavor Current
			{
				get
				{
					return(parent.GetnullFlavorAt(nIndex));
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
		/// The parent is filled in by SetCollectionParents; in C# field initializers run before the
		/// constructor body, so this object already exists when that happens.
		/// </summary>
		internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
		/// <summary>
		/// Same collection and enumerator pattern as nullFlavor, yielding SchemaString values read
		/// from the typeCode attribute.
		/// </summary>
		internal class typeCodeCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_Specimen parent;
			internal POCD_MT000040_Specimen Parent {set{parent = value;}}
			internal typeCodeEnumerator GetEnumerator()
			{
				return new typeCodeEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		internal class typeCodeEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Specimen parent;
			internal typeCodeEnumerator(POCD_MT000040_Specimen par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// The bound is re-read from typeCodeCount on every step; a well-formed element carries
			/// a given attribute at most once, so in practice this loop runs zero or one time.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.typeCodeCount );
			}
			internal SchemaString Current
			{
				get
				{
					return(parent.GettypeCodeAt(nIndex));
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
		internal typeCodeCollection MytypeCodes = new typeCodeCollection();
		/// <summary>
		/// Same pattern for realmCode child elements. Current yields CS2 wrappers built around the
		/// child nodes, and unlike the attribute enumerators this one can step over any number of
		/// items.
		/// </summary>
		internal class realmCodeCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_Specimen parent;
			internal POCD_MT000040_Specimen Parent {set{parent = value;}}
			internal realmCodeEnumerator GetEnumerator()
			{
				return new realmCodeEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		internal class realmCodeEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Specimen parent;
			internal realmCodeEnumerator(POCD_MT000040_Specimen par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// With three realmCode children MoveNext returns true for indexes 0, 1 and 2 and false
			/// at 3.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.realmCodeCount );
			}
			internal CS2 Current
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
					return(Current);
				}
			}
		}
		internal realmCodeCollection MyrealmCodes = new realmCodeCollection();
		/// <summary>
		/// Same pattern for typeId child elements, yielding POCD_MT000040_InfrastructureRoot_typeId
		/// wrappers.
		/// </summary>
		internal class typeIdCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_Specimen parent;
			internal POCD_MT000040_Specimen Parent {set{parent = value;}}
			internal typeIdEnumerator GetEnumerator()
			{
				return new typeIdEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		internal class typeIdEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Specimen parent;
			internal typeIdEnumerator(POCD_MT000040_Specimen par)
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
				return(nIndex < parent.typeIdCount );
			}
			internal POCD_MT000040_InfrastructureRoot_typeId Current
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
					return(Current);
				}
			}
		}
		internal typeIdCollection MytypeIds = new typeIdCollection();
		/// <summary>
		/// Same pattern for templateId child elements, yielding II wrappers; like realmCode, the
		/// count has no upper bound.
		/// </summary>
		internal class templateIdCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_Specimen parent;
			internal POCD_MT000040_Specimen Parent {set{parent = value;}}
			internal templateIdEnumerator GetEnumerator()
			{
				return new templateIdEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		internal class templateIdEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Specimen parent;
			internal templateIdEnumerator(POCD_MT000040_Specimen par)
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
				return(nIndex < parent.templateIdCount );
			}
			internal II Current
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
					return(Current);
				}
			}
		}
		internal templateIdCollection MytemplateIds = new templateIdCollection();
		/// <summary>
		/// Same pattern for the specimenRole child element, yielding POCD_MT000040_SpecimenRole
		/// wrappers.
		/// </summary>
		internal class specimenRoleCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_Specimen parent;
			internal POCD_MT000040_Specimen Parent {set{parent = value;}}
			internal specimenRoleEnumerator GetEnumerator()
			{
				return new specimenRoleEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		internal class specimenRoleEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Specimen parent;
			internal specimenRoleEnumerator(POCD_MT000040_Specimen par)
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
				return(nIndex < parent.specimenRoleCount );
			}
			internal POCD_MT000040_SpecimenRole Current
			{
				get
				{
					return(parent.GetspecimenRoleAt(nIndex));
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
		internal specimenRoleCollection MyspecimenRoles = new specimenRoleCollection();
		/// <summary>
		/// Four ways to build the wrapper: from a whole XmlDocument, an existing XmlNode, another
		/// Node wrapper, or a new element named by namespace, prefix and local name. Each passes to
		/// the matching base constructor and then wires the collections.
		/// </summary>
		internal POCD_MT000040_Specimen(System.Xml.XmlDocument doc) : base(doc)
		{
			SetCollectionParents();
		}
		internal POCD_MT000040_Specimen(System.Xml.XmlNode node) : base(node)
		{
			SetCollectionParents();
		}
		internal POCD_MT000040_Specimen(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node)
		{
			SetCollectionParents();
		}
		internal POCD_MT000040_Specimen(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Visits attributes first and then child elements, in a fixed member order. Attributes
		/// pass false to InternalAdjustPrefix and elements pass true. For each element it also
		/// builds the typed wrapper and calls that wrapper's AdjustPrefix, so prefixes are
		/// corrected through the whole subtree below this node. Each loop ends when GetDomNextChild
		/// returns null.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// Attributes are searched in the empty namespace, which is where unprefixed attributes
			// sit in the XML namespaces model.
			for (System.Xml.XmlNode curNode = base.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor"); curNode != null; curNode = base.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", curNode))
			{
				InternalAdjustPrefix(curNode, false);
			}
			for (System.Xml.XmlNode curNode = base.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "typeCode"); curNode != null; curNode = base.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "typeCode", curNode))
			{
				InternalAdjustPrefix(curNode, false);
			}
			// Elements match only in the urn:hl7-org:v3 namespace, so a realmCode in any other
			// namespace is not visited.
			for (System.Xml.XmlNode curNode = base.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode"); curNode != null; curNode = base.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				(new CS2(curNode)).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = base.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId"); curNode != null; curNode = base.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				(new POCD_MT000040_InfrastructureRoot_typeId(curNode)).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = base.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId"); curNode != null; curNode = base.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				(new II(curNode)).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = base.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "specimenRole"); curNode != null; curNode = base.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "specimenRole", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				(new POCD_MT000040_SpecimenRole(curNode)).AdjustPrefix();
			}
		}
		/// <summary>
		/// Schema cardinality for nullFlavor is 0 to 1. These are static constants, and nothing in
		/// this class consults them when adding or inserting, so callers that must keep the bound
		/// have to check nullFlavorCount themselves.
		/// </summary>
		internal static int GetnullFlavorMinCount()
		{
			return(0);
		}
		internal static int nullFlavorMinCount
		{
			get
			{
				return(0);
			}
		}
		internal static int GetnullFlavorMaxCount()
		{
			return(1);
		}
		internal static int nullFlavorMaxCount
		{
			get
			{
				return(1);
			}
		}
		/// <summary>
		/// Counts matching attributes on every call; the method and the property below give the
		/// same result.
		/// </summary>
		internal int GetnullFlavorCount()
		{
			return(base.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor"));
		}
		internal int nullFlavorCount
		{
			get
			{
				return(base.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor"));
			}
		}
		internal bool HasnullFlavor()
		{
			return(base.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor"));
		}
		/// <summary>
		/// Returns a new empty NullFlavor with no link to this node; it enters the tree only when
		/// passed to AddnullFlavor or InsertnullFlavorAt with a non-null value.
		/// </summary>
		internal NullFlavor NewnullFlavor()
		{
			return(new NullFlavor());
		}
		/// <summary>
		/// Reads the attribute's text and builds a NullFlavor from that string alone, so changing
		/// the result does not alter the attribute; write changes back with ReplacenullFlavorAt.
		/// </summary>
		internal NullFlavor GetnullFlavorAt(int index)
		{
			return(new NullFlavor(Node.GetDomNodeValue(base.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index))));
		}
		/// <summary>
		/// Cursor walk: the starting call gives the first matching attribute or null, then each
		/// node is fed to GetAdvancednullFlavorCursor until it returns null, reading values with
		/// GetnullFlavorValueAtCursor along the way.
		/// </summary>
		internal System.Xml.XmlNode GetStartingnullFlavorCursor()
		{
			return(base.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor"));
		}
		internal System.Xml.XmlNode GetAdvancednullFlavorCursor(System.Xml.XmlNode curNode)
		{
			return(base.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", curNode));
		}
		/// <summary>
		/// A null cursor means the walk has ended or never found a match; it is rejected with an
		/// XmlException rather than turned into an empty value.
		/// </summary>
		internal NullFlavor GetnullFlavorValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw(new System.Xml.XmlException("Out of range"));
			}
			return(new NullFlavor(curNode.Value));
		}
		/// <summary>
		/// Shorthand for index 0, the only slot the 0 to 1 bound allows.
		/// </summary>
		internal NullFlavor GetnullFlavor()
		{
			return(GetnullFlavorAt(0));
		}
		internal NullFlavor nullFlavor
		{
			get
			{
				return(GetnullFlavorAt(0));
			}
		}
		internal void RemovenullFlavorAt(int index)
		{
			base.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index);
		}
		/// <summary>
		/// Removes only index 0, which is enough for an attribute bounded at one; the unbounded
		/// realmCode and templateId versions loop instead.
		/// </summary>
		internal void RemovenullFlavor()
		{
			RemovenullFlavorAt(0);
		}
		/// <summary>
		/// A NullFlavor whose IsNull is true is skipped without error, so adding an empty value
		/// leaves the element as it was instead of writing an empty attribute.
		/// </summary>
		internal void AddnullFlavor(NullFlavor newValue)
		{
			if (!newValue.IsNull()) base.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", newValue.ToString());
		}
		internal void InsertnullFlavorAt(NullFlavor newValue, int index)
		{
			if (!newValue.IsNull()) base.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}
		/// <summary>
		/// Unlike Add and Insert there is no IsNull check here; the value's ToString result is
		/// written at the given index as is.
		/// </summary>
		internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
		{
			base.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}
		/// <summary>
		/// typeCode has the same 0 to 1 bounds as nullFlavor, and they are likewise only reported.
		/// </summary>
		internal static int GettypeCodeMinCount()
		{
			return(0);
		}
		internal static int typeCodeMinCount
		{
			get
			{
				return(0);
			}
		}
		internal static int GettypeCodeMaxCount()
		{
			return(1);
		}
		internal static int typeCodeMaxCount
		{
			get
			{
				return(1);
			}
		}
		internal int GettypeCodeCount()
		{
			return(base.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "typeCode"));
		}
		internal int typeCodeCount
		{
			get
			{
				return(base.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "typeCode"));
			}
		}
		internal bool HastypeCode()
		{
			return(base.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "typeCode"));
		}
		internal SchemaString NewtypeCode()
		{
			return(new SchemaString());
		}
		/// <summary>
		/// Same read path as nullFlavor: the attribute text becomes a new SchemaString that holds
		/// no link back to the attribute.
		/// </summary>
		internal SchemaString GettypeCodeAt(int index)
		{
			return(new SchemaString(Node.GetDomNodeValue(base.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "typeCode", index))));
		}
		internal System.Xml.XmlNode GetStartingtypeCodeCursor()
		{
			return(base.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "typeCode"));
		}
		internal System.Xml.XmlNode GetAdvancedtypeCodeCursor(System.Xml.XmlNode curNode)
		{
			return(base.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "typeCode", curNode));
		}
		internal SchemaString GettypeCodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw(new System.Xml.XmlException("Out of range"));
			}
			return(new SchemaString(curNode.Value));
		}
		internal SchemaString GettypeCode()
		{
			return(GettypeCodeAt(0));
		}
		internal SchemaString typeCode
		{
			get
			{
				return(GettypeCodeAt(0));
			}
		}
		internal void RemovetypeCodeAt(int index)
		{
			base.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "typeCode", index);
		}
		internal void RemovetypeCode()
		{
			RemovetypeCodeAt(0);
		}
		/// <summary>
		/// Null SchemaString values are skipped, as in AddnullFlavor.
		/// </summary>
		internal void AddtypeCode(SchemaString newValue)
		{
			if (!newValue.IsNull()) base.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "typeCode", newValue.ToString());
		}
		internal void InserttypeCodeAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull()) base.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "typeCode", index, newValue.ToString());
		}
		internal void ReplacetypeCodeAt(SchemaString newValue, int index)
		{
			base.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "typeCode", index, newValue.ToString());
		}
		internal static int GetrealmCodeMinCount()
		{
			return(0);
		}
		internal static int realmCodeMinCount
		{
			get
			{
				return(0);
			}
		}
		/// <summary>
		/// realmCode has no upper bound, so Int32.MaxValue is reported as the maximum count.
		/// </summary>
		internal static int GetrealmCodeMaxCount()
		{
			return(System.Int32.MaxValue);
		}
		internal static int realmCodeMaxCount
		{
			get
			{
				return(System.Int32.MaxValue);
			}
		}
		internal int GetrealmCodeCount()
		{
			return(base.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode"));
		}
		internal int realmCodeCount
		{
			get
			{
				return(base.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode"));
			}
		}
		internal bool HasrealmCode()
		{
			return(base.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode"));
		}
		/// <summary>
		/// Creates an unprefixed realmCode element in the HL7 namespace, owned by this node's
		/// document so it can later be attached to this tree. It is not placed in the tree here;
		/// the caller fills the CS2 in and passes it to AddrealmCode or InsertrealmCodeAt.
		/// </summary>
		internal CS2 NewrealmCode()
		{
			return(new CS2(domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3")));
		}
		/// <summary>
		/// Unlike the attribute getters, this passes the child element node itself to the CS2
		/// wrapper rather than its text.
		/// </summary>
		internal CS2 GetrealmCodeAt(int index)
		{
			return(new CS2(base.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", index)));
		}
		internal System.Xml.XmlNode GetStartingrealmCodeCursor()
		{
			return(base.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode"));
		}
		internal System.Xml.XmlNode GetAdvancedrealmCodeCursor(System.Xml.XmlNode curNode)
		{
			return(base.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode));
		}
		/// <summary>
		/// Same null cursor rule as the attribute cursors, ending the walk with an XmlException.
		/// </summary>
		internal CS2 GetrealmCodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw(new System.Xml.XmlException("Out of range"));
			}
			return(new CS2(curNode));
		}
		internal CS2 GetrealmCode()
		{
			return(GetrealmCodeAt(0));
		}
		internal CS2 realmCode
		{
			get
			{
				return(GetrealmCodeAt(0));
			}
		}
		internal void RemoverealmCodeAt(int index)
		{
			base.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
		}
		/// <summary>
		/// Removes all realmCode children, always at index 0 because each removal shifts the rest
		/// down. With three children the loop removes index 0 three times and stops when
		/// HasrealmCode turns false.
		/// </summary>
		internal void RemoverealmCode()
		{
			while (HasrealmCode())
			{
				RemoverealmCodeAt(0);
			}
		}
		/// <summary>
		/// Hands the CS2 to the base class to be placed after any existing content as a realmCode
		/// element in the HL7 namespace.
		/// </summary>
		internal void AddrealmCode(CS2 newValue)
		{
			base.AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
		}
		internal void InsertrealmCodeAt(CS2 newValue, int index)
		{
			base.InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}
		internal void ReplacerealmCodeAt(CS2 newValue, int index)
		{
			base.ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}
		internal static int GettypeIdMinCount()
		{
			return(0);
		}
		internal static int typeIdMinCount
		{
			get
			{
				return(0);
			}
		}
		/// <summary>
		/// typeId is bounded at 0 to 1, like the attributes, although it is an element.
		/// </summary>
		internal static int GettypeIdMaxCount()
		{
			return(1);
		}
		internal static int typeIdMaxCount
		{
			get
			{
				return(1);
			}
		}
		internal int GettypeIdCount()
		{
			return(base.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId"));
		}
		internal int typeIdCount
		{
			get
			{
				return(base.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId"));
			}
		}
		internal bool HastypeId()
		{
			return(base.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId"));
		}
		/// <summary>
		/// Same creation pattern as NewrealmCode: a typeId element in the HL7 namespace, owned by
		/// this document but not yet attached.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId()
		{
			return(new POCD_MT000040_InfrastructureRoot_typeId(domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3")));
		}
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index)
		{
			return(new POCD_MT000040_InfrastructureRoot_typeId(base.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", index)));
		}
		internal System.Xml.XmlNode GetStartingtypeIdCursor()
		{
			return(base.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId"));
		}
		internal System.Xml.XmlNode GetAdvancedtypeIdCursor(System.Xml.XmlNode curNode)
		{
			return(base.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", curNode));
		}
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw(new System.Xml.XmlException("Out of range"));
			}
			return(new POCD_MT000040_InfrastructureRoot_typeId(curNode));
		}
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeId()
		{
			return(GettypeIdAt(0));
		}
		internal POCD_MT000040_InfrastructureRoot_typeId typeId
		{
			get
			{
				return(GettypeIdAt(0));
			}
		}
		internal void RemovetypeIdAt(int index)
		{
			base.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", index);
		}
		/// <summary>
		/// A single removal at index 0, matching the 0 to 1 bound.
		/// </summary>
		internal void RemovetypeId()
		{
			RemovetypeIdAt(0);
		}
		internal void AddtypeId(POCD_MT000040_InfrastructureRoot_typeId newValue)
		{
			base.AppendDomElement("urn:hl7-org:v3", "typeId", newValue);
		}
		internal void InserttypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
		{
			base.InsertDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
		}
		internal void ReplacetypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
		{
			base.ReplaceDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
		}
		internal static int GettemplateIdMinCount()
		{
			return(0);
		}
		internal static int templateIdMinCount
		{
			get
			{
				return(0);
			}
		}
		/// <summary>
		/// templateId is unbounded, like realmCode.
		/// </summary>
		internal static int GettemplateIdMaxCount()
		{
			return(System.Int32.MaxValue);
		}
		internal static int templateIdMaxCount
		{
			get
			{
				return(System.Int32.MaxValue);
			}
		}
		internal int GettemplateIdCount()
		{
			return(base.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId"));
		}
		internal int templateIdCount
		{
			get
			{
				return(base.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId"));
			}
		}
		internal bool HastemplateId()
		{
			return(base.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId"));
		}
		internal II NewtemplateId()
		{
			return(new II(domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3")));
		}
		internal II GettemplateIdAt(int index)
		{
			return(new II(base.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", index)));
		}
		internal System.Xml.XmlNode GetStartingtemplateIdCursor()
		{
			return(base.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId"));
		}
		internal System.Xml.XmlNode GetAdvancedtemplateIdCursor(System.Xml.XmlNode curNode)
		{
			return(base.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", curNode));
		}
		internal II GettemplateIdValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw(new System.Xml.XmlException("Out of range"));
			}
			return(new II(curNode));
		}
		internal II GettemplateId()
		{
			return(GettemplateIdAt(0));
		}
		internal II templateId
		{
			get
			{
				return(GettemplateIdAt(0));
			}
		}
		internal void RemovetemplateIdAt(int index)
		{
			base.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", index);
		}
		/// <summary>
		/// Same clearing loop as RemoverealmCode: it removes index 0 until HastemplateId reports
		/// none left.
		/// </summary>
		internal void RemovetemplateId()
		{
			while (HastemplateId())
			{
				RemovetemplateIdAt(0);
			}
		}
		internal void AddtemplateId(II newValue)
		{
			base.AppendDomElement("urn:hl7-org:v3", "templateId", newValue);
		}
		internal void InserttemplateIdAt(II newValue, int index)
		{
			base.InsertDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
		}
		internal void ReplacetemplateIdAt(II newValue, int index)
		{
			base.ReplaceDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
		}
		/// <summary>
		/// specimenRole is the only member with a minimum of 1, so the schema expects exactly one.
		/// The bound is only reported; this class does not stop a caller from removing the element
		/// or never adding it.
		/// </summary>
		internal static int GetspecimenRoleMinCount()
		{
			return(1);
		}
		internal static int specimenRoleMinCount
		{
			get
			{
				return(1);
			}
		}
		internal static int GetspecimenRoleMaxCount()
		{
			return(1);
		}
		internal static int specimenRoleMaxCount
		{
			get
			{
				return(1);
			}
		}
		internal int GetspecimenRoleCount()
		{
			return(base.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "specimenRole"));
		}
		internal int specimenRoleCount
		{
			get
			{
				return(base.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "specimenRole"));
			}
		}
		internal bool HasspecimenRole()
		{
			return(base.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "specimenRole"));
		}
		/// <summary>
		/// Same creation pattern as the other elements: a specimenRole element in the HL7
		/// namespace, owned by this document and not yet attached.
		/// </summary>
		internal POCD_MT000040_SpecimenRole NewspecimenRole()
		{
			return(new POCD_MT000040_SpecimenRole(domNode.OwnerDocument.CreateElement("specimenRole", "urn:hl7-org:v3")));
		}
		internal POCD_MT000040_SpecimenRole GetspecimenRoleAt(int index)
		{
			return(new POCD_MT000040_SpecimenRole(base.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "specimenRole", index)));
		}
		internal System.Xml.XmlNode GetStartingspecimenRoleCursor()
		{
			return(base.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "specimenRole"));
		}
		internal System.Xml.XmlNode GetAdvancedspecimenRoleCursor(System.Xml.XmlNode curNode)
		{
			return(base.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "specimenRole", curNode));
		}
		internal POCD_MT000040_SpecimenRole GetspecimenRoleValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw(new System.Xml.XmlException("Out of range"));
			}
			return(new POCD_MT000040_SpecimenRole(curNode));
		}
		/// <summary>
		/// Reads index 0, the single specimenRole the bounds allow.
		/// </summary>
		internal POCD_MT000040_SpecimenRole GetspecimenRole()
		{
			return(GetspecimenRoleAt(0));
		}
		internal POCD_MT000040_SpecimenRole specimenRole
		{
			get
			{
				return(GetspecimenRoleAt(0));
			}
		}
		internal void RemovespecimenRoleAt(int index)
		{
			base.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "specimenRole", index);
		}
		/// <summary>
		/// Removes index 0 only; with at most one allowed, that clears the member.
		/// </summary>
		internal void RemovespecimenRole()
		{
			RemovespecimenRoleAt(0);
		}
		internal void AddspecimenRole(POCD_MT000040_SpecimenRole newValue)
		{
			base.AppendDomElement("urn:hl7-org:v3", "specimenRole", newValue);
		}
		internal void InsertspecimenRoleAt(POCD_MT000040_SpecimenRole newValue, int index)
		{
			base.InsertDomElementAt("urn:hl7-org:v3", "specimenRole", index, newValue);
		}
		internal void ReplacespecimenRoleAt(POCD_MT000040_SpecimenRole newValue, int index)
		{
			base.ReplaceDomElementAt("urn:hl7-org:v3", "specimenRole", index, newValue);
		}
		/// <summary>
		/// Binds each of the six collections to this instance. Every constructor calls it; without
		/// it the enumerators would receive a null parent and fail on the first MoveNext when they
		/// read the count.
		/// </summary>
		void SetCollectionParents()
		{
			MynullFlavors.Parent = this;
			MytypeCodes.Parent = this;
			MyrealmCodes.Parent = this;
			MytypeIds.Parent = this;
			MytemplateIds.Parent = this;
			MyspecimenRoles.Parent = this;
		}
	}
}
