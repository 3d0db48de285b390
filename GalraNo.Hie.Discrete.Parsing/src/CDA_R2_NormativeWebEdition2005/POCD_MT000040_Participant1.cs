/*
 * Gives typed read and write access to one participant element of an HL7 v3 document, working on
 * the XML tree through helpers inherited from Node. It covers three unqualified attributes
 * (nullFlavor, typeCode, contextControlCode) and six child elements in the urn:hl7-org:v3
 * namespace, and each gets the same set of members: constant occurrence bounds, count and presence
 * checks, index and cursor access, and add, insert, replace and remove. Attribute reads return
 * values built from the attribute text, while element reads wrap the child XmlNode in its schema
 * type. Every constructor links the nested collection objects to the new instance so that foreach
 * over them walks the current children. AdjustPrefix visits attributes first, then elements, and
 * recurses into each element's own type.
 */
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using System;
using System.Xml;

#pragma warning disable 1591

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{

	// Complex Type POCD_MT000040_Participant1.


	internal class POCD_MT000040_Participant1 : Node
	{

		/// <summary>
		/// Builds the view from an XmlDocument handed to the base class, and then runs the same
		/// collection wiring as the other three constructors.
		/// </summary>
		internal POCD_MT000040_Participant1(XmlDocument doc) : base(doc)
		{ 
			// Field initializers run before the base constructor, so the collection objects
			// already exist at this point. Without this call their parent would stay null, and a
			// foreach over any of them would give a null parent to the enumerator, which then
			// fails on its first MoveNext.
			SetCollectionParents();
		}

		/// <summary>
		/// Builds the view over an existing XmlNode, the same way the element getters and
		/// AdjustPrefix wrap each matching child.
		/// </summary>
		internal POCD_MT000040_Participant1(XmlNode node) : base(node)
		{ 
			SetCollectionParents();
		}

		/// <summary>
		/// Builds the view from another Node wrapper; what is taken from it is decided by the base
		/// constructor.
		/// </summary>
		internal POCD_MT000040_Participant1(Node node) : base(node)
		{ 
			SetCollectionParents();
		}

		/// <summary>
		/// Passes a Document along with a namespace, prefix and local name to the base class, so
		/// the element is described by names rather than by an existing node.
		/// </summary>
		internal POCD_MT000040_Participant1(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{ 
			SetCollectionParents();
		}

		/// <summary>
		/// Each loop starts at the first match and steps from the current node to the next one.
		/// Attributes are passed with an empty namespace and false, and elements with the HL7 v3
		/// namespace and true. Each element is then wrapped in its schema type so that the same
		/// walk repeats one level down. The loops follow the member order of the type.
		/// </summary>
		internal override void AdjustPrefix()
		{ 
			// An element cannot carry two attributes with the same name, so each attribute loop
			// runs zero times or once.
			for (XmlNode cur = GetDomFirstChild(NodeType.Attribute, "",			"nullFlavor"); cur != null; cur = GetDomNextChild(NodeType.Attribute, "",			"nullFlavor", cur))
			{ 
				InternalAdjustPrefix(cur, false); 
			}
			for (XmlNode cur = GetDomFirstChild(NodeType.Attribute, "",			"typeCode"); cur != null; cur = GetDomNextChild(NodeType.Attribute, "",			"typeCode", cur))
			{ 
				InternalAdjustPrefix(cur, false); 
			}
			for (XmlNode cur = GetDomFirstChild(NodeType.Attribute, "",			"contextControlCode"); cur != null; cur = GetDomNextChild(NodeType.Attribute, "", 			"contextControlCode", cur))
			{ 
				InternalAdjustPrefix(cur, false); 
			}
			// realmCode has no upper bound, so this loop can visit many siblings and recurse into
			// each one through CS2.
			for (XmlNode cur = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", 			"realmCode"); cur != null; cur = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3",			"realmCode", cur))
			{ 
				// The current element is adjusted before its wrapper descends, so a parent is
				// always handled before its own children.
				InternalAdjustPrefix(cur, true);
				// The temporary wrapper exists only for this recursive call.
				new CS2(cur).AdjustPrefix();
			}
			for (XmlNode cur = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", 			"typeId"); cur != null; cur = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3",			"typeId", cur))
			{ 
				InternalAdjustPrefix(cur, true);
				// typeId is recursed through its own infrastructure type rather than II, which
				// matches the type GettypeIdAt returns.
				new POCD_MT000040_InfrastructureRoot_typeId(cur).AdjustPrefix();
			}
			for (XmlNode cur = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", 			"templateId"); cur != null; cur = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3",			"templateId", cur))
			{ 
				InternalAdjustPrefix(cur, true);
				// Every templateId is visited, because the field may repeat.
				new II(cur).AdjustPrefix();
			}
			for (XmlNode cur = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", 			"functionCode"); cur != null; cur = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3",			"functionCode", cur))
			{ 
				InternalAdjustPrefix(cur, true);
				new CE(cur).AdjustPrefix();
			}
			for (XmlNode cur = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", 			"time"); cur != null; cur = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3",			"time", cur))
			{ 
				InternalAdjustPrefix(cur, true);
				new IVL_TS(cur).AdjustPrefix();
			}
			for (XmlNode cur = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", 			"associatedEntity"); cur != null; cur = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3",			"associatedEntity", cur))
			{ 
				InternalAdjustPrefix(cur, true);
				// The walk continues into the associated entity's subtree as far as that type's
				// AdjustPrefix goes.
				new POCD_MT000040_AssociatedEntity(cur).AdjustPrefix();
			}
		}

		//                          //
		//      nullFlavor          //
		//                          //

		internal static int GetnullFlavorMinCount()			{ 			return 0;		}

		/// <summary>
		/// Has the same constant as the static method above: nullFlavor may be absent or may appear
		/// once. Nothing in this class reads these bounds, so Add and Insert do not consult them.
		/// </summary>
		internal static int nullFlavorMinCount			{ 			get { return 0; }		}

		internal static int GetnullFlavorMaxCount()			{ 			return 1;		}

		internal static int nullFlavorMaxCount			{ 			get { return 1; }		}

		/// <summary>
		/// Counts the matching attributes on every call instead of caching the result, so the count
		/// follows edits made through any wrapper of the same node. For an attribute the result can
		/// only be 0 or 1.
		/// </summary>
		internal int GetnullFlavorCount()		{ 		return DomChildCount(NodeType.Attribute, "", "nullFlavor");		}

		internal int nullFlavorCount		{ 		get		{ 	return DomChildCount(NodeType.Attribute, "", "nullFlavor");		}		}

		internal bool HasnullFlavor()		{ 		return HasDomChild(NodeType.Attribute, "", "nullFlavor");		}

		/// <summary>
		/// Returns an empty NullFlavor that is not tied to the document. It appears in the XML only
		/// after it is given a value and passed to AddnullFlavor or InsertnullFlavorAt.
		/// </summary>
		internal NullFlavor NewnullFlavor()		{ 		return new NullFlavor();		}

		/// <summary>
		/// Reads the attribute text through the base helper and parses it into a new NullFlavor.
		/// The caller receives a value, so changing it does not change the attribute; use
		/// ReplacenullFlavorAt for that.
		/// </summary>
		internal NullFlavor GetnullFlavorAt(int index)		{ 		return new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "",			"nullFlavor", index)));		}

		internal XmlNode GetStartingnullFlavorCursor()		{ 		return GetDomFirstChild(NodeType.Attribute, "", "nullFlavor");		}

		internal XmlNode GetAdvancednullFlavorCursor(XmlNode curNode)		{ 		return GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode);		}

		/// <summary>
		/// To walk by cursor, take GetStartingnullFlavorCursor, read each position with this
		/// method, and move on with GetAdvancednullFlavorCursor until the cursor is null.
		/// AdjustPrefix uses the same loop shape.
		/// </summary>
		internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode)		{ 
				// A null cursor marks the end of the walk, and reading it raises an XmlException.
				// Unlike the index getter, this reads the node's Value directly.
				if (curNode == null) throw(new XmlException("Out of range")); 			return new NullFlavor(curNode.Value);		}

		/// <summary>
		/// Uses index 0, the only position a 0..1 attribute can hold.
		/// </summary>
		internal NullFlavor GetnullFlavor()		{ 		return GetnullFlavorAt(0);		}

		internal NullFlavor nullFlavor		{ 		get		{ 	return GetnullFlavorAt(0);		}		}

		internal void RemovenullFlavorAt(int index)		{ 		RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);		}

		/// <summary>
		/// Removes only the first match, which for an attribute means the whole field.
		/// </summary>
		internal void RemovenullFlavor()		{ 		RemovenullFlavorAt(0);		}

		/// <summary>
		/// A value in its null state is skipped without error, so adding it leaves the element
		/// unchanged instead of writing the attribute. Any other value is written in its string
		/// form.
		/// </summary>
		internal void AddnullFlavor(NullFlavor newValue)		{ 		if (!newValue.IsNull())		{ 			AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());		}		}

		/// <summary>
		/// Applies the same null-state skip as AddnullFlavor; only the index argument differs.
		/// </summary>
		internal void InsertnullFlavorAt(NullFlavor newValue, int index)		{ 		if (!newValue.IsNull())		{ 			InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());		}		}

		/// <summary>
		/// Has no IsNull test, so the string form of newValue is written whatever its state.
		/// </summary>
		internal void ReplacenullFlavorAt(NullFlavor newValue, int index)		{ 		ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());		}

		/// <summary>
		/// A minimal IEnumerable. The parent can only be set, and SetCollectionParents sets it.
		/// Each GetEnumerator call starts a new, independent walk. The typed GetEnumerator lets
		/// foreach yield NullFlavor values, while the explicit interface method serves non-generic
		/// callers.
		/// </summary>
		internal class nullFlavorCollection : System.Collections.IEnumerable		{ 			private POCD_MT000040_Participant1 parent; 			internal POCD_MT000040_Participant1 Parent			{ 				set { 					parent = value; 				} 			} 			internal nullFlavorEnumerator GetEnumerator()			{ 				return new nullFlavorEnumerator(parent);			} 			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()			{ 				return GetEnumerator();			}		}

		/// <summary>
		/// Walks by index and stays live. MoveNext raises the index from -1 and compares it with
		/// nullFlavorCount, which is read again on every step, and Current fetches by index. With
		/// one attribute present, the first MoveNext tests 0 &lt; 1 and returns true, and the
		/// second tests 1 &lt; 1 and returns false.
		/// </summary>
		internal class nullFlavorEnumerator : System.Collections.IEnumerator		{ 			private int nIndex; 			private POCD_MT000040_Participant1 parent; 			internal nullFlavorEnumerator(POCD_MT000040_Participant1 par)			{ 				parent = par; 				nIndex = -1;			} 			public void Reset()			{ 				nIndex = -1;			} 			public bool MoveNext()			{ 				nIndex++;				return(nIndex < parent.nullFlavorCount);			} 			internal NullFlavor Current			{ 				get				{					return(parent.GetnullFlavorAt(nIndex));				}			} 			object System.Collections.IEnumerator.Current			{ 				get				{					return(Current);				}			}		}


		//                        //
		//      typeCode          //
		//                        //

		internal static int GettypeCodeMinCount()			{ 			return 1;		}

		/// <summary>
		/// typeCode is required exactly once, since both bounds are 1, unlike the other two
		/// attributes. The bounds are only reported; RemovetypeCode does not check them.
		/// </summary>
		internal static int typeCodeMinCount			{ 			get { return 1; }		}

		internal static int GettypeCodeMaxCount()			{ 			return 1;		}

		internal static int typeCodeMaxCount			{ 			get { return 1; }		}

		/// <summary>
		/// A result of 0 means the required attribute is missing from this element.
		/// </summary>
		internal int GettypeCodeCount()		{ 		return DomChildCount(NodeType.Attribute, "", "typeCode");		}

		internal int typeCodeCount		{ 		get		{ 	return DomChildCount(NodeType.Attribute, "", "typeCode");		}		}

		internal bool HastypeCode()		{ 		return HasDomChild(NodeType.Attribute, "", "typeCode");		}

		/// <summary>
		/// Returns an empty SchemaString that is not tied to the document, for the caller to fill
		/// before AddtypeCode.
		/// </summary>
		internal SchemaString NewtypeCode()		{ 		return new SchemaString();		}

		/// <summary>
		/// Builds a new SchemaString from the attribute text, so the result is a value rather than
		/// a view.
		/// </summary>
		internal SchemaString GettypeCodeAt(int index)		{ 		return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "",			"typeCode", index)));		}

		internal XmlNode GetStartingtypeCodeCursor()		{ 		return GetDomFirstChild(NodeType.Attribute, "", "typeCode");		}

		internal XmlNode GetAdvancedtypeCodeCursor(XmlNode curNode)		{ 		return GetDomNextChild(NodeType.Attribute, "", "typeCode", curNode);		}

		/// <summary>
		/// Applies the same null-cursor guard as the other cursor readers and reads the attribute
		/// Value directly.
		/// </summary>
		internal SchemaString GettypeCodeValueAtCursor(XmlNode curNode)		{ 
				if (curNode == null) throw(new XmlException("Out of range")); 			return new SchemaString(curNode.Value);		}

		/// <summary>
		/// Index 0 is the only valid position when the attribute is present.
		/// </summary>
		internal SchemaString GettypeCode()		{ 		return GettypeCodeAt(0);		}

		internal SchemaString typeCode		{ 		get		{ 	return GettypeCodeAt(0);		}		}

		internal void RemovetypeCodeAt(int index)		{ 		RemoveDomChildAt(NodeType.Attribute, "", "typeCode", index);		}

		internal void RemovetypeCode()		{ 		RemovetypeCodeAt(0);		}

		/// <summary>
		/// A value in its null state writes nothing, so this cannot create an empty typeCode.
		/// </summary>
		internal void AddtypeCode(SchemaString newValue)		{ 		if (!newValue.IsNull())		{ 			AppendDomChild(NodeType.Attribute, "", "typeCode", newValue.ToString());		}		}

		internal void InserttypeCodeAt(SchemaString newValue, int index)		{ 		if (!newValue.IsNull())		{ 			InsertDomChildAt(NodeType.Attribute, "", "typeCode", index, newValue.ToString());		}		}

		/// <summary>
		/// Writes the string form of newValue without the IsNull check that Add and Insert make.
		/// </summary>
		internal void ReplacetypeCodeAt(SchemaString newValue, int index)		{ 		ReplaceDomChildAt(NodeType.Attribute, "", "typeCode", index, newValue.ToString());		}

		/// <summary>
		/// Follows the same pattern as nullFlavorCollection; the parent is supplied by
		/// SetCollectionParents.
		/// </summary>
		internal class typeCodeCollection : System.Collections.IEnumerable		{ 			private POCD_MT000040_Participant1 parent; 			internal POCD_MT000040_Participant1 Parent			{ 				set { 					parent = value; 				} 			} 			internal typeCodeEnumerator GetEnumerator()			{ 				return new typeCodeEnumerator(parent);			} 			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()			{ 				return GetEnumerator();			}		}

		/// <summary>
		/// Checks the count again on each MoveNext, so a typeCode removed during the walk ends the
		/// walk early.
		/// </summary>
		internal class typeCodeEnumerator : System.Collections.IEnumerator		{ 			private int nIndex; 			private POCD_MT000040_Participant1 parent; 			internal typeCodeEnumerator(POCD_MT000040_Participant1 par)			{ 				parent = par; 				nIndex = -1;			} 			public void Reset()			{ 				nIndex = -1;			} 			public bool MoveNext()			{ 				nIndex++;				return(nIndex < parent.typeCodeCount);			} 			internal SchemaString Current			{ 				get				{					return(parent.GettypeCodeAt(nIndex));				}			} 			object System.Collections.IEnumerator.Current			{ 				get				{					return(Current);				}			}		}


		//                                 //
		//      contextControlCode         //
		//                                 //

		internal static int GetcontextControlCodeMinCount()			{ 			return 0;		}

		/// <summary>
		/// contextControlCode is optional and may appear at most once.
		/// </summary>
		internal static int contextControlCodeMinCount			{ 			get { return 0; }		}

		internal static int GetcontextControlCodeMaxCount()			{ 			return 1;		}

		internal static int contextControlCodeMaxCount			{ 			get { return 1; }		}

		/// <summary>
		/// Counts the attribute on the current node, so the result is 0 or 1.
		/// </summary>
		internal int GetcontextControlCodeCount()		{ 		return DomChildCount(NodeType.Attribute, "", "contextControlCode");		}

		internal int contextControlCodeCount		{ 		get		{ 	return DomChildCount(NodeType.Attribute, "", "contextControlCode");		}		}

		internal bool HascontextControlCode()		{ 		return HasDomChild(NodeType.Attribute, "", "contextControlCode");		}

		internal SchemaString NewcontextControlCode()		{ 		return new SchemaString();		}

		/// <summary>
		/// Converts the attribute text into a new SchemaString; changing it leaves the document as
		/// it was.
		/// </summary>
		internal SchemaString GetcontextControlCodeAt(int index)		{ 		return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "",			"contextControlCode", index)));		}

		internal XmlNode GetStartingcontextControlCodeCursor()		{ 		return GetDomFirstChild(NodeType.Attribute, "", "contextControlCode");		}

		internal XmlNode GetAdvancedcontextControlCodeCursor(XmlNode curNode)		{ 		return GetDomNextChild(NodeType.Attribute, "", "contextControlCode", curNode);		}

		/// <summary>
		/// Throws XmlException on a null cursor, which is the end marker from
		/// GetAdvancedcontextControlCodeCursor.
		/// </summary>
		internal SchemaString GetcontextControlCodeValueAtCursor(XmlNode curNode)		{ 
				if (curNode == null) throw(new XmlException("Out of range")); 			return new SchemaString(curNode.Value);		}

		internal SchemaString GetcontextControlCode()		{ 		return GetcontextControlCodeAt(0);		}

		internal SchemaString contextControlCode		{ 		get		{ 	return GetcontextControlCodeAt(0);		}		}

		internal void RemovecontextControlCodeAt(int index)		{ 		RemoveDomChildAt(NodeType.Attribute, "", "contextControlCode", index);		}

		/// <summary>
		/// Removes the first match, which is the only one an attribute can have.
		/// </summary>
		internal void RemovecontextControlCode()		{ 		RemovecontextControlCodeAt(0);		}

		/// <summary>
		/// Skips values in their null state, so the attribute is created only from a value that is
		/// set.
		/// </summary>
		internal void AddcontextControlCode(SchemaString newValue)		{ 		if (!newValue.IsNull())		{ 			AppendDomChild(NodeType.Attribute, "", "contextControlCode", newValue.ToString());		}		}

		internal void InsertcontextControlCodeAt(SchemaString newValue, int index)		{ 		if (!newValue.IsNull())		{ 			InsertDomChildAt(NodeType.Attribute, "", "contextControlCode", index, newValue.ToString());		}		}

		/// <summary>
		/// Replaces the value even when newValue is in its null state, unlike Add and Insert.
		/// </summary>
		internal void ReplacecontextControlCodeAt(SchemaString newValue, int index)		{ 		ReplaceDomChildAt(NodeType.Attribute, "", "contextControlCode", index, newValue.ToString());		}

		internal class contextControlCodeCollection : System.Collections.IEnumerable		{ 			private POCD_MT000040_Participant1 parent; 			internal POCD_MT000040_Participant1 Parent			{ 				set { 					parent = value; 				} 			} 			internal contextControlCodeEnumerator GetEnumerator()			{ 				return new contextControlCodeEnumerator(parent);			} 			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()			{ 				return GetEnumerator();			}		}

		/// <summary>
		/// The walk yields 0 or 1 items, because it stops as soon as the index reaches
		/// contextControlCodeCount.
		/// </summary>
		internal class contextControlCodeEnumerator : System.Collections.IEnumerator		{ 			private int nIndex; 			private POCD_MT000040_Participant1 parent; 			internal contextControlCodeEnumerator(POCD_MT000040_Participant1 par)			{ 				parent = par; 				nIndex = -1;			} 			public void Reset()			{ 				nIndex = -1;			} 			public bool MoveNext()			{ 				nIndex++;				return(nIndex < parent.contextControlCodeCount);			} 			internal SchemaString Current			{ 				get				{					return(parent.GetcontextControlCodeAt(nIndex));				}			} 			object System.Collections.IEnumerator.Current			{ 				get				{					return(Current);				}			}		}


		//                       //
		//      realmCode         //
		//                       //

		internal static int GetrealmCodeMinCount()			{ 			return 0;		}

		/// <summary>
		/// realmCode is optional and repeatable.
		/// </summary>
		internal static int realmCodeMinCount			{ 			get { return 0; }		}

		/// <summary>
		/// int.MaxValue serves as the unbounded upper limit, so any number of realmCode children
		/// fits the bounds.
		/// </summary>
		internal static int GetrealmCodeMaxCount()			{ 			return int.MaxValue;		}

		internal static int realmCodeMaxCount			{ 			get { return int.MaxValue; }		}

		/// <summary>
		/// Matches by both the HL7 v3 namespace and the local name, as passed here.
		/// </summary>
		internal int GetrealmCodeCount()		{ 		return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");		}

		internal int realmCodeCount		{ 		get		{ 	return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");		}		}

		internal bool HasrealmCode()		{ 		return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");		}

		/// <summary>
		/// XmlDocument.CreateElement makes an element owned by the same document but not yet placed
		/// in the tree. The returned CS2 must be passed to AddrealmCode or InsertrealmCodeAt to
		/// appear under this element.
		/// </summary>
		internal CS2 NewrealmCode()		{ 		return new CS2(domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"));		}

		/// <summary>
		/// Wraps the child XmlNode itself rather than its text, unlike the attribute getters, which
		/// build values from strings.
		/// </summary>
		internal CS2 GetrealmCodeAt(int index)		{ 		return new CS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index));		}

		internal XmlNode GetStartingrealmCodeCursor()		{ 		return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");		}

		internal XmlNode GetAdvancedrealmCodeCursor(XmlNode curNode)		{ 		return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode);		}

		internal CS2 GetrealmCodeValueAtCursor(XmlNode curNode)		{ 
				// Wraps the cursor node directly; a null cursor ends the walk with an
				// XmlException.
				if (curNode == null) throw(new XmlException("Out of range")); 			return new CS2(curNode);		}

		/// <summary>
		/// Returns only the first realmCode; the index, cursor or enumerator members reach the
		/// others.
		/// </summary>
		internal CS2 GetrealmCode()		{ 		return GetrealmCodeAt(0);		}

		internal CS2 realmCode		{ 		get		{ 	return GetrealmCodeAt(0);		}		}

		/// <summary>
		/// Removes one child, and the children after it each move down one index. For example, with
		/// three items, removing at 0 and then at 1 deletes the original first and third.
		/// </summary>
		internal void RemoverealmCodeAt(int index)		{ 		RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index);		}

		internal void RemoverealmCode()		{ 		// Should have minOccurse 0 or else this is an error!  Remove all!
			// Always removes index 0, because each removal shifts the rest down. With three
			// realmCodes the loop runs three times and stops when HasrealmCode is false.
			while(HasrealmCode())
				RemoverealmCodeAt(0);
		}

		/// <summary>
		/// Hands the wrapper to the base helper under the HL7 v3 name; any count is within the
		/// unbounded maximum.
		/// </summary>
		internal void AddrealmCode(CS2 newValue)		{ 		AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);		}

		/// <summary>
		/// Places the element at the given position among the existing realmCode children.
		/// </summary>
		internal void InsertrealmCodeAt(CS2 newValue, int index)		{ 		InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);		}

		internal void ReplacerealmCodeAt(CS2 newValue, int index)		{ 		ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);		}

		internal class realmCodeCollection : System.Collections.IEnumerable		{ 			private POCD_MT000040_Participant1 parent; 			internal POCD_MT000040_Participant1 Parent			{ 				set { 					parent = value; 				} 			} 			internal realmCodeEnumerator GetEnumerator()			{ 				return new realmCodeEnumerator(parent);			} 			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()			{ 				return GetEnumerator();			}		}

		/// <summary>
		/// Each Current call builds a new CS2 over the node at the current index.
		/// </summary>
		internal class realmCodeEnumerator : System.Collections.IEnumerator		{ 			private int nIndex; 			private POCD_MT000040_Participant1 parent; 			internal realmCodeEnumerator(POCD_MT000040_Participant1 par)			{ 				parent = par; 				nIndex = -1;			} 			public void Reset()			{ 				nIndex = -1;			} 			public bool MoveNext()			{ 				nIndex++;				return(nIndex < parent.realmCodeCount);			} 			internal CS2 Current			{ 				get				{					return(parent.GetrealmCodeAt(nIndex));				}			} 			object System.Collections.IEnumerator.Current			{ 				get				{					return(Current);				}			}		}


		//                     //
		//      typeId         //
		//                     //

		internal static int GettypeIdMinCount()			{ 			return 0;		}

		/// <summary>
		/// typeId is optional and may appear at most once.
		/// </summary>
		internal static int typeIdMinCount			{ 			get { return 0; }		}

		internal static int GettypeIdMaxCount()			{ 			return 1;		}

		internal static int typeIdMaxCount			{ 			get { return 1; }		}

		internal int GettypeIdCount()		{ 		return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");		}

		internal int typeIdCount		{ 		get		{ 	return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");		}		}

		internal bool HastypeId()		{ 		return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "typeId");		}

		/// <summary>
		/// Creates a typeId element that is not attached to the tree, wrapped in the infrastructure
		/// typeId type rather than II.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId()		{ 		return new POCD_MT000040_InfrastructureRoot_typeId(domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"));		}

		/// <summary>
		/// Wraps the indexed typeId child in its infrastructure type.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index)		{ 		return new POCD_MT000040_InfrastructureRoot_typeId(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index));		}

		internal XmlNode GetStartingtypeIdCursor()		{ 		return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId");		}

		internal XmlNode GetAdvancedtypeIdCursor(XmlNode curNode)		{ 		return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode);		}

		/// <summary>
		/// Applies the same null-cursor guard as the other element readers.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(XmlNode curNode)		{ 
				if (curNode == null) throw(new XmlException("Out of range")); 			return new POCD_MT000040_InfrastructureRoot_typeId(curNode);		}

		internal POCD_MT000040_InfrastructureRoot_typeId GettypeId()		{ 		return GettypeIdAt(0);		}

		internal POCD_MT000040_InfrastructureRoot_typeId typeId		{ 		get		{ 	return GettypeIdAt(0);		}		}

		internal void RemovetypeIdAt(int index)		{ 		RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index);		}

		/// <summary>
		/// Removing index 0 is enough for a field that may appear only once.
		/// </summary>
		internal void RemovetypeId()		{ 		RemovetypeIdAt(0);		}

		/// <summary>
		/// Appends through the base helper with the HL7 v3 namespace and the name typeId.
		/// </summary>
		internal void AddtypeId(POCD_MT000040_InfrastructureRoot_typeId newValue)		{ 		AppendDomElement("urn:hl7-org:v3", "typeId", newValue);		}

		internal void InserttypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index)		{ 		InsertDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);		}

		internal void ReplacetypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index)		{ 		ReplaceDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);		}

		internal class typeIdCollection : System.Collections.IEnumerable		{ 			private POCD_MT000040_Participant1 parent; 			internal POCD_MT000040_Participant1 Parent			{ 				set { 					parent = value; 				} 			} 			internal typeIdEnumerator GetEnumerator()			{ 				return new typeIdEnumerator(parent);			} 			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()			{ 				return GetEnumerator();			}		}

		/// <summary>
		/// Yields at most one typeId when the document keeps the 0..1 bound.
		/// </summary>
		internal class typeIdEnumerator : System.Collections.IEnumerator		{ 			private int nIndex; 			private POCD_MT000040_Participant1 parent; 			internal typeIdEnumerator(POCD_MT000040_Participant1 par)			{ 				parent = par; 				nIndex = -1;			} 			public void Reset()			{ 				nIndex = -1;			} 			public bool MoveNext()			{ 				nIndex++;				return(nIndex < parent.typeIdCount);			} 			internal POCD_MT000040_InfrastructureRoot_typeId Current			{ 				get				{					return(parent.GettypeIdAt(nIndex));				}			} 			object System.Collections.IEnumerator.Current			{ 				get				{					return(Current);				}			}		}


		//                          //
		//      templateId          //
		//                          //

		internal static int GettemplateIdMinCount()			{ 			return 0;		}

		/// <summary>
		/// templateId is optional and unbounded, like realmCode.
		/// </summary>
		internal static int templateIdMinCount			{ 			get { return 0; }		}

		internal static int GettemplateIdMaxCount()			{ 			return int.MaxValue;		}

		internal static int templateIdMaxCount			{ 			get { return int.MaxValue; }		}

		internal int GettemplateIdCount()		{ 		return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");		}

		internal int templateIdCount		{ 		get		{ 	return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");		}		}

		internal bool HastemplateId()		{ 		return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "templateId");		}

		/// <summary>
		/// Returns a detached II for a new templateId; it must be added to become part of this
		/// element.
		/// </summary>
		internal II NewtemplateId()		{ 		return new II(domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"));		}

		/// <summary>
		/// Gives an II view of the templateId at the index, counting only HL7 v3 templateId
		/// children.
		/// </summary>
		internal II GettemplateIdAt(int index)		{ 		return new II(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index));		}

		internal XmlNode GetStartingtemplateIdCursor()		{ 		return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId");		}

		internal XmlNode GetAdvancedtemplateIdCursor(XmlNode curNode)		{ 		return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode);		}

		/// <summary>
		/// Returns an II over the node the cursor points at.
		/// </summary>
		internal II GettemplateIdValueAtCursor(XmlNode curNode)		{ 
				if (curNode == null) throw(new XmlException("Out of range")); 			return new II(curNode);		}

		/// <summary>
		/// Returns the first templateId only, even when several are present.
		/// </summary>
		internal II GettemplateId()		{ 		return GettemplateIdAt(0);		}

		internal II templateId		{ 		get		{ 	return GettemplateIdAt(0);		}		}

		internal void RemovetemplateIdAt(int index)		{ 		RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index);		}

		internal void RemovetemplateId()		{ 		// Should have minOccurse 0 or else this is an error!  Remove all!
			// When no templateId is present the loop body never runs, so calling this on an
			// element without the field is harmless.
			while(HastemplateId())
				RemovetemplateIdAt(0);
		}

		/// <summary>
		/// Adds another templateId after the existing ones; repeats are allowed by the unbounded
		/// maximum.
		/// </summary>
		internal void AddtemplateId(II newValue)		{ 		AppendDomElement("urn:hl7-org:v3", "templateId", newValue);		}

		internal void InserttemplateIdAt(II newValue, int index)		{ 		InsertDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);		}

		internal void ReplacetemplateIdAt(II newValue, int index)		{ 		ReplaceDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);		}

		internal class templateIdCollection : System.Collections.IEnumerable		{ 			private POCD_MT000040_Participant1 parent; 			internal POCD_MT000040_Participant1 Parent			{ 				set { 					parent = value; 				} 			} 			internal templateIdEnumerator GetEnumerator()			{ 				return new templateIdEnumerator(parent);			} 			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()			{ 				return GetEnumerator();			}		}

		/// <summary>
		/// Because MoveNext reads the count on every step, a templateId added during the walk is
		/// also visited.
		/// </summary>
		internal class templateIdEnumerator : System.Collections.IEnumerator		{ 			private int nIndex; 			private POCD_MT000040_Participant1 parent; 			internal templateIdEnumerator(POCD_MT000040_Participant1 par)			{ 				parent = par; 				nIndex = -1;			} 			public void Reset()			{ 				nIndex = -1;			} 			public bool MoveNext()			{ 				nIndex++;				return(nIndex < parent.templateIdCount);			} 			internal II Current			{ 				get				{					return(parent.GettemplateIdAt(nIndex));				}			} 			object System.Collections.IEnumerator.Current			{ 				get				{					return(Current);				}			}		}


		//                            //
		//      functionCode          //
		//                            //

		internal static int GetfunctionCodeMinCount()			{ 			return 0;		}

		/// <summary>
		/// functionCode is optional and may appear at most once.
		/// </summary>
		internal static int functionCodeMinCount			{ 			get { return 0; }		}

		internal static int GetfunctionCodeMaxCount()			{ 			return 1;		}

		internal static int functionCodeMaxCount			{ 			get { return 1; }		}

		internal int GetfunctionCodeCount()		{ 		return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "functionCode");		}

		internal int functionCodeCount		{ 		get		{ 	return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "functionCode");		}		}

		internal bool HasfunctionCode()		{ 		return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "functionCode");		}

		/// <summary>
		/// Creates a detached functionCode element typed as CE.
		/// </summary>
		internal CE NewfunctionCode()		{ 		return new CE(domNode.OwnerDocument.CreateElement("functionCode", "urn:hl7-org:v3"));		}

		/// <summary>
		/// Wraps the indexed functionCode child as a CE.
		/// </summary>
		internal CE GetfunctionCodeAt(int index)		{ 		return new CE(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "functionCode", index));		}

		internal XmlNode GetStartingfunctionCodeCursor()		{ 		return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "functionCode");		}

		internal XmlNode GetAdvancedfunctionCodeCursor(XmlNode curNode)		{ 		return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "functionCode", curNode);		}

		internal CE GetfunctionCodeValueAtCursor(XmlNode curNode)		{ 
				// Throws on a null cursor, otherwise wraps the node as a CE.
				if (curNode == null) throw(new XmlException("Out of range")); 			return new CE(curNode);		}

		internal CE GetfunctionCode()		{ 		return GetfunctionCodeAt(0);		}

		internal CE functionCode		{ 		get		{ 	return GetfunctionCodeAt(0);		}		}

		internal void RemovefunctionCodeAt(int index)		{ 		RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "functionCode", index);		}

		/// <summary>
		/// Removes the first functionCode, which is the only one allowed.
		/// </summary>
		internal void RemovefunctionCode()		{ 		RemovefunctionCodeAt(0);		}

		/// <summary>
		/// Appends through the base helper; the maximum of 1 is not checked here.
		/// </summary>
		internal void AddfunctionCode(CE newValue)		{ 		AppendDomElement("urn:hl7-org:v3", "functionCode", newValue);		}

		internal void InsertfunctionCodeAt(CE newValue, int index)		{ 		InsertDomElementAt("urn:hl7-org:v3", "functionCode", index, newValue);		}

		internal void ReplacefunctionCodeAt(CE newValue, int index)		{ 		ReplaceDomElementAt("urn:hl7-org:v3", "functionCode", index, newValue);		}

		internal class functionCodeCollection : System.Collections.IEnumerable		{ 			private POCD_MT000040_Participant1 parent; 			internal POCD_MT000040_Participant1 Parent			{ 				set { 					parent = value; 				} 			} 			internal functionCodeEnumerator GetEnumerator()			{ 				return new functionCodeEnumerator(parent);			} 			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()			{ 				return GetEnumerator();			}		}

		/// <summary>
		/// Steps over the functionCode children by index, checking against the count on every step.
		/// </summary>
		internal class functionCodeEnumerator : System.Collections.IEnumerator		{ 			private int nIndex; 			private POCD_MT000040_Participant1 parent; 			internal functionCodeEnumerator(POCD_MT000040_Participant1 par)			{ 				parent = par; 				nIndex = -1;			} 			public void Reset()			{ 				nIndex = -1;			} 			public bool MoveNext()			{ 				nIndex++;				return(nIndex < parent.functionCodeCount);			} 			internal CE Current			{ 				get				{					return(parent.GetfunctionCodeAt(nIndex));				}			} 			object System.Collections.IEnumerator.Current			{ 				get				{					return(Current);				}			}		}


		//                     //
		//      time           //
		//                     //

		internal static int GettimeMinCount()			{ 			return 0;		}

		/// <summary>
		/// time is optional and may appear at most once.
		/// </summary>
		internal static int timeMinCount			{ 			get { return 0; }		}

		internal static int GettimeMaxCount()			{ 			return 1;		}

		internal static int timeMaxCount			{ 			get { return 1; }		}

		internal int GettimeCount()		{ 		return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "time");		}

		internal int timeCount		{ 		get		{ 	return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "time");		}		}

		internal bool Hastime()		{ 		return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "time");		}

		/// <summary>
		/// Creates a detached time element typed as IVL_TS, which the caller fills and then adds.
		/// </summary>
		internal IVL_TS Newtime()		{ 		return new IVL_TS(domNode.OwnerDocument.CreateElement("time", "urn:hl7-org:v3"));		}

		/// <summary>
		/// Returns the indexed time child as IVL_TS.
		/// </summary>
		internal IVL_TS GettimeAt(int index)		{ 		return new IVL_TS(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "time", index));		}

		internal XmlNode GetStartingtimeCursor()		{ 		return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "time");		}

		internal XmlNode GetAdvancedtimeCursor(XmlNode curNode)		{ 		return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "time", curNode);		}

		internal IVL_TS GettimeValueAtCursor(XmlNode curNode)		{ 
				// Wraps the cursor node as IVL_TS after the null guard.
				if (curNode == null) throw(new XmlException("Out of range")); 			return new IVL_TS(curNode);		}

		internal IVL_TS Gettime()		{ 		return GettimeAt(0);		}

		internal IVL_TS time		{ 		get		{ 	return GettimeAt(0);		}		}

		internal void RemovetimeAt(int index)		{ 		RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "time", index);		}

		/// <summary>
		/// Removes index 0, the only time child allowed.
		/// </summary>
		internal void Removetime()		{ 		RemovetimeAt(0);		}

		/// <summary>
		/// Appends the time element under the HL7 v3 name.
		/// </summary>
		internal void Addtime(IVL_TS newValue)		{ 		AppendDomElement("urn:hl7-org:v3", "time", newValue);		}

		internal void InserttimeAt(IVL_TS newValue, int index)		{ 		InsertDomElementAt("urn:hl7-org:v3", "time", index, newValue);		}

		internal void ReplacetimeAt(IVL_TS newValue, int index)		{ 		ReplaceDomElementAt("urn:hl7-org:v3", "time", index, newValue);		}

		internal class timeCollection : System.Collections.IEnumerable		{ 			private POCD_MT000040_Participant1 parent; 			internal POCD_MT000040_Participant1 Parent			{ 				set { 					parent = value; 				} 			} 			internal timeEnumerator GetEnumerator()			{ 				return new timeEnumerator(parent);			} 			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()			{ 				return GetEnumerator();			}		}

		/// <summary>
		/// Yields the time child if one is present, otherwise nothing.
		/// </summary>
		internal class timeEnumerator : System.Collections.IEnumerator		{ 			private int nIndex; 			private POCD_MT000040_Participant1 parent; 			internal timeEnumerator(POCD_MT000040_Participant1 par)			{ 				parent = par; 				nIndex = -1;			} 			public void Reset()			{ 				nIndex = -1;			} 			public bool MoveNext()			{ 				nIndex++;				return(nIndex < parent.timeCount);			} 			internal IVL_TS Current			{ 				get				{					return(parent.GettimeAt(nIndex));				}			} 			object System.Collections.IEnumerator.Current			{ 				get				{					return(Current);				}			}		}


		//                               //
		//      associatedEntity         //
		//                               //

		internal static int GetassociatedEntityMinCount()			{ 			return 1;		}

		/// <summary>
		/// associatedEntity is required exactly once, the only child element with a minimum of 1.
		/// </summary>
		internal static int associatedEntityMinCount			{ 			get { return 1; }		}

		internal static int GetassociatedEntityMaxCount()			{ 			return 1;		}

		internal static int associatedEntityMaxCount			{ 			get { return 1; }		}

		internal int GetassociatedEntityCount()		{ 		return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "associatedEntity");		}

		internal int associatedEntityCount		{ 		get		{ 	return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "associatedEntity");		}		}

		/// <summary>
		/// A false result means the required child is missing.
		/// </summary>
		internal bool HasassociatedEntity()		{ 		return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "associatedEntity");		}

		/// <summary>
		/// Creates a detached associatedEntity element for the caller to fill and then add.
		/// </summary>
		internal POCD_MT000040_AssociatedEntity NewassociatedEntity()		{ 		return new POCD_MT000040_AssociatedEntity(domNode.OwnerDocument.CreateElement("associatedEntity", "urn:hl7-org:v3"));		}

		/// <summary>
		/// Wraps the indexed child in the associated entity type, giving access to that nested
		/// structure.
		/// </summary>
		internal POCD_MT000040_AssociatedEntity GetassociatedEntityAt(int index)		{ 		return new POCD_MT000040_AssociatedEntity(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "associatedEntity", index));		}

		internal XmlNode GetStartingassociatedEntityCursor()		{ 		return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "associatedEntity");		}

		internal XmlNode GetAdvancedassociatedEntityCursor(XmlNode curNode)		{ 		return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "associatedEntity", curNode);		}

		internal POCD_MT000040_AssociatedEntity GetassociatedEntityValueAtCursor(XmlNode curNode)		{ 
				// Applies the same null guard as the other element readers before wrapping the
				// node.
				if (curNode == null) throw(new XmlException("Out of range")); 			return new POCD_MT000040_AssociatedEntity(curNode);		}

		internal POCD_MT000040_AssociatedEntity GetassociatedEntity()		{ 		return GetassociatedEntityAt(0);		}

		/// <summary>
		/// Reads the single required associatedEntity through index 0.
		/// </summary>
		internal POCD_MT000040_AssociatedEntity associatedEntity		{ 		get		{ 	return GetassociatedEntityAt(0);		}		}

		internal void RemoveassociatedEntityAt(int index)		{ 		RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "associatedEntity", index);		}

		/// <summary>
		/// Removes the only associatedEntity, which leaves the element below its minimum of 1; the
		/// bounds are not checked here.
		/// </summary>
		internal void RemoveassociatedEntity()		{ 		RemoveassociatedEntityAt(0);		}

		/// <summary>
		/// Appends the entity element through the base helper with the HL7 v3 namespace.
		/// </summary>
		internal void AddassociatedEntity(POCD_MT000040_AssociatedEntity newValue)		{ 		AppendDomElement("urn:hl7-org:v3", "associatedEntity", newValue);		}

		internal void InsertassociatedEntityAt(POCD_MT000040_AssociatedEntity newValue, int index)		{ 		InsertDomElementAt("urn:hl7-org:v3", "associatedEntity", index, newValue);		}

		internal void ReplaceassociatedEntityAt(POCD_MT000040_AssociatedEntity newValue, int index)		{ 		ReplaceDomElementAt("urn:hl7-org:v3", "associatedEntity", index, newValue);		}

		internal class associatedEntityCollection : System.Collections.IEnumerable		{ 			private POCD_MT000040_Participant1 parent; 			internal POCD_MT000040_Participant1 Parent			{ 				set { 					parent = value; 				} 			} 			internal associatedEntityEnumerator GetEnumerator()			{ 				return new associatedEntityEnumerator(parent);			} 			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()			{ 				return GetEnumerator();			}		}

		/// <summary>
		/// Yields the associated entity children in document order by index.
		/// </summary>
		internal class associatedEntityEnumerator : System.Collections.IEnumerator		{ 			private int nIndex; 			private POCD_MT000040_Participant1 parent; 			internal associatedEntityEnumerator(POCD_MT000040_Participant1 par)			{ 				parent = par; 				nIndex = -1;			} 			public void Reset()			{ 				nIndex = -1;			} 			public bool MoveNext()			{ 				nIndex++;				return(nIndex < parent.associatedEntityCount);			} 			internal POCD_MT000040_AssociatedEntity Current			{ 				get				{					return(parent.GetassociatedEntityAt(nIndex));				}			} 			object System.Collections.IEnumerator.Current			{ 				get				{					return(Current);				}			}		}

		/// <summary>
		/// Gives every collection a reference to this instance. This must run in each constructor,
		/// because the field initializers create the collections without a parent.
		/// </summary>
		private void SetCollectionParents()
		{
			MynullFlavors.Parent = this;
			MytypeCodes.Parent = this;
			MycontextControlCodes.Parent = this;
			MyrealmCodes.Parent = this;
			MytypeIds.Parent = this;
			MytemplateIds.Parent = this;
			MyfunctionCodes.Parent = this;
			Mytimes.Parent = this;
			MyassociatedEntitys.Parent = this;
		}

		/// <summary>
		/// Each instance gets its own nine collection objects. The fields are internal and
		/// writable, so assigning a new collection leaves it without a parent until Parent is set
		/// again.
		/// </summary>
		internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
		internal typeCodeCollection MytypeCodes = new typeCodeCollection();
		internal contextControlCodeCollection MycontextControlCodes = new contextControlCodeCollection();
		internal realmCodeCollection MyrealmCodes = new realmCodeCollection();
		internal typeIdCollection MytypeIds = new typeIdCollection();
		internal templateIdCollection MytemplateIds = new templateIdCollection();
		internal functionCodeCollection MyfunctionCodes = new functionCodeCollection();
		internal timeCollection Mytimes = new timeCollection();
		internal associatedEntityCollection MyassociatedEntitys = new associatedEntityCollection();
	}
}
