/*
 * Wraps one XML node and reads and edits its performer data in place: two attributes, nullFlavor
 * and typeCode, and six kinds of child elements in the urn:hl7-org:v3 namespace. Each item gets
 * the same set of members: static min and max counts, a live count, index and cursor access, and
 * Add, Insert, Replace and Remove calls, all passed to the DOM helpers of the inherited Node. No
 * item values are cached, so every read goes back to the underlying XML. The nested collection and
 * enumerator classes give foreach access over each item through the owning instance, and every
 * constructor links them to that instance. AdjustPrefix walks the same items and recurses into the
 * typed wrapper of each child element.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	using System;
	using System.Collections;
	using System.Collections.Generic;
	using System.Xml;
	
	using GalraNo.Hie.Discrete.Parsing.Utils.Xml;


	internal class POCD_MT000040_Performer1: GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		/// <summary>
		/// These collection objects hold no items of their own; each one only keeps a back
		/// reference that its enumerator uses. Field initializers run before any constructor body,
		/// so the objects already exist when SetCollectionParents sets their Parent.
		/// </summary>
		internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
		internal typeCodeCollection MytypeCodes = new typeCodeCollection();
		internal realmCodeCollection MyrealmCodes = new realmCodeCollection();
		internal typeIdCollection MytypeIds = new typeIdCollection();
		internal templateIdCollection MytemplateIds = new templateIdCollection();
		internal functionCodeCollection MyfunctionCodes = new functionCodeCollection();
		internal timeCollection Mytimes = new timeCollection();
		internal assignedEntityCollection MyassignedEntitys = new assignedEntityCollection();

		/// <summary>
		/// Each of the four constructors passes its argument to the matching base constructor and
		/// then calls SetCollectionParents. A new constructor must do the same, or enumerating a
		/// collection field would reach a null parent and throw NullReferenceException in MoveNext.
		/// </summary>
		internal POCD_MT000040_Performer1(XmlDocument doc): base(doc)
		{
			SetCollectionParents();
		}


		internal POCD_MT000040_Performer1(XmlNode node): base(node)
		{
			SetCollectionParents();
		}


		internal POCD_MT000040_Performer1(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node): base(node)
		{
			SetCollectionParents();
		}


		/// <summary>
		/// The node is built under the given namespace URI, prefix and local name in the given
		/// document, rather than by wrapping a node that already exists.
		/// </summary>
		internal POCD_MT000040_Performer1(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, String namespaceURI, String prefix, String name): base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}


		/// <summary>
		/// The attributes are handled first, then the child elements in a fixed order. Each element
		/// is adjusted itself and then wrapped in its typed class so that its own AdjustPrefix can
		/// go down the subtree.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// Attributes are matched with an empty namespace and passed with false. Elements below
			// are matched in urn:hl7-org:v3 and passed with true.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode))
			{
				InternalAdjustPrefix(curNode, false);
			} // end for

			for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "typeCode"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "typeCode", curNode))
			{
				InternalAdjustPrefix(curNode, false);
			} // end for

			// After the node itself is adjusted, a fresh CS2 wrapper around the same node carries
			// the adjustment into its children. The following loops use the same pattern for the
			// other child types.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new CS2(curNode).AdjustPrefix();
			} // end for

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new POCD_MT000040_InfrastructureRoot_typeId(curNode).AdjustPrefix();
			} // end for

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new II(curNode).AdjustPrefix();
			} // end for

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "functionCode"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "functionCode", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new CE(curNode).AdjustPrefix();
			} // end for

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "time"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "time", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new IVL_TS(curNode).AdjustPrefix();
			} // end for

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "assignedEntity"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "assignedEntity", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new POCD_MT000040_AssignedEntity(curNode).AdjustPrefix();
			} // end for
		}


		/// <summary>
		/// The Min/Max pairs give the allowed number of occurrences as constants. Both the Get
		/// method and the property form return the same value. Add and Insert never check them, so
		/// keeping the count within range is up to the caller.
		/// </summary>
		internal static int GetnullFlavorMinCount()
		{
			return 0;
		}


		internal static int nullFlavorMinCount
		{
			get
			{
				return 0;
			}
		}


		internal static int GetnullFlavorMaxCount()
		{
			return 1;
		}


		internal static int nullFlavorMaxCount
		{
			get
			{
				return 1;
			}
		}


		/// <summary>
		/// Each call counts the matching attribute in the DOM again. The result therefore follows
		/// any edit made through this object or directly on the XML.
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


		internal bool HasnullFlavor()
		{
			return HasDomChild(NodeType.Attribute, "", "nullFlavor");
		}


		/// <summary>
		/// The returned value is not attached to anything. It only shows up in the XML once it is
		/// passed to AddnullFlavor, InsertnullFlavorAt or ReplacenullFlavorAt.
		/// </summary>
		internal NullFlavor NewnullFlavor()
		{
			return new NullFlavor();
		}


		/// <summary>
		/// The index selects among the matching attribute nodes. The node's text is read through
		/// Node.GetDomNodeValue and wrapped in a NullFlavor.
		/// </summary>
		internal NullFlavor GetnullFlavorAt(int index)
		{
			return new NullFlavor(Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));
		}


		/// <summary>
		/// Cursor walk: take the starting cursor, read each node with GetnullFlavorValueAtCursor,
		/// and move on with GetAdvancednullFlavorCursor until it returns null. This avoids looking
		/// up by index on every step.
		/// </summary>
		internal XmlNode GetStartingnullFlavorCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "nullFlavor");
		}


		internal XmlNode GetAdvancednullFlavorCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode);
		}


		/// <summary>
		/// A null cursor means the walk has passed the last match, and reading it throws
		/// XmlException. The value is taken straight from curNode.Value instead of going through
		/// GetDomNodeValue.
		/// </summary>
		internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new NullFlavor(curNode.Value);
		} // end GetnullFlavor


		/// <summary>
		/// Shortcut for index 0. The nullFlavor property below does the same, which fits a maximum
		/// count of 1.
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
		/// Removes the match at the given index from the DOM. Any later matches move down by one
		/// position.
		/// </summary>
		internal void RemovenullFlavorAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
		}


		/// <summary>
		/// Removes only the first match. That empties the attribute when the count stays within its
		/// maximum of 1.
		/// </summary>
		internal void RemovenullFlavor()
		{
			RemovenullFlavorAt(0);
		}


		/// <summary>
		/// A value whose IsNull() is true is skipped without any error, so the DOM stays unchanged.
		/// Any other value is stored as the text from its ToString().
		/// </summary>
		internal void AddnullFlavor(NullFlavor newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());
		}


		/// <summary>
		/// Same IsNull rule as AddnullFlavor. The text is placed at the index position among the
		/// matching attributes.
		/// </summary>
		internal void InsertnullFlavorAt(NullFlavor newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}


		/// <summary>
		/// Writes the value's ToString() text over the match at the index.
		/// </summary>
		internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}


		/// <summary>
		/// typeCode has both minimum and maximum set to 1. A node built with the name/namespace
		/// constructor starts with a count of 0, so it stays below this minimum until AddtypeCode
		/// is called.
		/// </summary>
		internal static int GettypeCodeMinCount()
		{
			return 1;
		}


		internal static int typeCodeMinCount
		{
			get
			{
				return 1;
			}
		}


		internal static int GettypeCodeMaxCount()
		{
			return 1;
		}


		internal static int typeCodeMaxCount
		{
			get
			{
				return 1;
			}
		}


		internal int GettypeCodeCount()
		{
			return DomChildCount(NodeType.Attribute, "", "typeCode");
		}


		internal int typeCodeCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "typeCode");
			}
		}


		internal bool HastypeCode()
		{
			return HasDomChild(NodeType.Attribute, "", "typeCode");
		}


		internal x_ServiceEventPerformer NewtypeCode()
		{
			return new x_ServiceEventPerformer();
		}


		/// <summary>
		/// Reads the attribute text at the index and turns it into an x_ServiceEventPerformer
		/// value.
		/// </summary>
		internal x_ServiceEventPerformer GettypeCodeAt(int index)
		{
			return new x_ServiceEventPerformer(Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "typeCode", index)));
		}


		internal XmlNode GetStartingtypeCodeCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "typeCode");
		}


		internal XmlNode GetAdvancedtypeCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "typeCode", curNode);
		}


		/// <summary>
		/// Throws XmlException on a null cursor, for example after GetAdvancedtypeCodeCursor has
		/// gone past the only typeCode.
		/// </summary>
		internal x_ServiceEventPerformer GettypeCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new x_ServiceEventPerformer(curNode.Value);
		} // end GettypeCode


		internal x_ServiceEventPerformer GettypeCode()
		{
			return GettypeCodeAt(0);
		}


		internal x_ServiceEventPerformer typeCode
		{
			get
			{
				return GettypeCodeAt(0);
			}
		}


		internal void RemovetypeCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "typeCode", index);
		}


		internal void RemovetypeCode()
		{
			RemovetypeCodeAt(0);
		}


		/// <summary>
		/// If the value's IsNull() is true, nothing is written. A typeCode count already at 0 stays
		/// at 0.
		/// </summary>
		internal void AddtypeCode(x_ServiceEventPerformer newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "typeCode", newValue.ToString());
		}


		internal void InserttypeCodeAt(x_ServiceEventPerformer newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "typeCode", index, newValue.ToString());
		}


		internal void ReplacetypeCodeAt(x_ServiceEventPerformer newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "typeCode", index, newValue.ToString());
		}


		internal static int GetrealmCodeMinCount()
		{
			return 0;
		}


		internal static int realmCodeMinCount
		{
			get
			{
				return 0;
			}
		}


		/// <summary>
		/// Int32.MaxValue marks realmCode as having no practical upper limit. RemoverealmCode is
		/// written to clear any number of them.
		/// </summary>
		internal static int GetrealmCodeMaxCount()
		{
			return Int32.MaxValue;
		}


		internal static int realmCodeMaxCount
		{
			get
			{
				return Int32.MaxValue;
			}
		}


		/// <summary>
		/// Counts realmCode child elements in urn:hl7-org:v3. Elements with the same local name in
		/// another namespace are not counted.
		/// </summary>
		internal int GetrealmCodeCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}


		internal int realmCodeCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
			}
		}


		internal bool HasrealmCode()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}


		/// <summary>
		/// The element is created by the owner document in urn:hl7-org:v3, with no prefix given. It
		/// is not in the tree until it is passed to AddrealmCode, InsertrealmCodeAt or
		/// ReplacerealmCodeAt.
		/// </summary>
		internal CS2 NewrealmCode()
		{
			return new CS2(domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"));
		}


		/// <summary>
		/// Finds the index-th realmCode child and wraps that node in a CS2.
		/// </summary>
		internal CS2 GetrealmCodeAt(int index)
		{
			return new CS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index));
		}


		internal XmlNode GetStartingrealmCodeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}


		internal XmlNode GetAdvancedrealmCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode);
		}


		/// <summary>
		/// Wraps the cursor node directly. A null cursor throws XmlException, so no null node is
		/// ever wrapped.
		/// </summary>
		internal CS2 GetrealmCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new CS2(curNode);
		} // end GetrealmCode


		internal CS2 GetrealmCode()
		{
			return GetrealmCodeAt(0);
		}


		internal CS2 realmCode
		{
			get
			{
				return GetrealmCodeAt(0);
			}
		}


		internal void RemoverealmCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
		}


		/// <summary>
		/// Each RemoverealmCodeAt(0) moves the remaining elements down, so the loop keeps removing
		/// the first one until HasrealmCode is false. With 3 realmCode elements it runs 3 times.
		/// With none it does nothing.
		/// </summary>
		internal void RemoverealmCode()
		{
			while (HasrealmCode())
			{
				RemoverealmCodeAt(0);
			} // end while
		}


		/// <summary>
		/// Unlike the attribute adders, there is no IsNull check here. The wrapper is passed with
		/// the namespace and local name to AppendDomElement.
		/// </summary>
		internal void AddrealmCode(CS2 newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
		}


		/// <summary>
		/// The index counts only realmCode elements, not all children of the node.
		/// </summary>
		internal void InsertrealmCodeAt(CS2 newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}


		/// <summary>
		/// The element at the index is swapped out for the given wrapper.
		/// </summary>
		internal void ReplacerealmCodeAt(CS2 newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}


		internal static int GettypeIdMinCount()
		{
			return 0;
		}


		internal static int typeIdMinCount
		{
			get
			{
				return 0;
			}
		}


		/// <summary>
		/// typeId allows at most one occurrence. That is why RemovetypeId below removes only index
		/// 0.
		/// </summary>
		internal static int GettypeIdMaxCount()
		{
			return 1;
		}


		internal static int typeIdMaxCount
		{
			get
			{
				return 1;
			}
		}


		internal int GettypeIdCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}


		internal int typeIdCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");
			}
		}


		internal bool HastypeId()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}


		/// <summary>
		/// Creates a detached typeId element in urn:hl7-org:v3. It must be added before the XML
		/// holds it.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId()
		{
			return new POCD_MT000040_InfrastructureRoot_typeId(domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"));
		}


		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index)
		{
			return new POCD_MT000040_InfrastructureRoot_typeId(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index));
		}


		internal XmlNode GetStartingtypeIdCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}


		internal XmlNode GetAdvancedtypeIdCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode);
		}


		/// <summary>
		/// Throws XmlException on a null cursor. Otherwise the node is wrapped as a typeId.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new POCD_MT000040_InfrastructureRoot_typeId(curNode);
		} // end GettypeId


		internal POCD_MT000040_InfrastructureRoot_typeId GettypeId()
		{
			return GettypeIdAt(0);
		}


		internal POCD_MT000040_InfrastructureRoot_typeId typeId
		{
			get
			{
				return GettypeIdAt(0);
			}
		}


		internal void RemovetypeIdAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index);
		}


		/// <summary>
		/// Removes only the first typeId. With the maximum of 1 respected, that clears it.
		/// </summary>
		internal void RemovetypeId()
		{
			RemovetypeIdAt(0);
		}


		/// <summary>
		/// Appends through AppendDomElement, and the count is not checked against typeIdMaxCount.
		/// </summary>
		internal void AddtypeId(POCD_MT000040_InfrastructureRoot_typeId newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "typeId", newValue);
		}


		internal void InserttypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
		}


		internal void ReplacetypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
		}


		internal static int GettemplateIdMinCount()
		{
			return 0;
		}


		internal static int templateIdMinCount
		{
			get
			{
				return 0;
			}
		}


		/// <summary>
		/// templateId has no practical upper limit, the same as realmCode.
		/// </summary>
		internal static int GettemplateIdMaxCount()
		{
			return Int32.MaxValue;
		}


		internal static int templateIdMaxCount
		{
			get
			{
				return Int32.MaxValue;
			}
		}


		internal int GettemplateIdCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}


		internal int templateIdCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");
			}
		}


		internal bool HastemplateId()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}


		internal II NewtemplateId()
		{
			return new II(domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"));
		}


		/// <summary>
		/// Wraps the index-th templateId element in an II.
		/// </summary>
		internal II GettemplateIdAt(int index)
		{
			return new II(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index));
		}


		internal XmlNode GetStartingtemplateIdCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}


		internal XmlNode GetAdvancedtemplateIdCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode);
		}


		internal II GettemplateIdValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new II(curNode);
		} // end GettemplateId


		internal II GettemplateId()
		{
			return GettemplateIdAt(0);
		}


		internal II templateId
		{
			get
			{
				return GettemplateIdAt(0);
			}
		}


		internal void RemovetemplateIdAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index);
		}


		/// <summary>
		/// Loops until no templateId is left. For example, 2 elements take two
		/// RemovetemplateIdAt(0) calls, and none take zero.
		/// </summary>
		internal void RemovetemplateId()
		{
			while (HastemplateId())
			{
				RemovetemplateIdAt(0);
			} // end while
		}


		internal void AddtemplateId(II newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "templateId", newValue);
		}


		internal void InserttemplateIdAt(II newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
		}


		internal void ReplacetemplateIdAt(II newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
		}


		internal static int GetfunctionCodeMinCount()
		{
			return 0;
		}


		internal static int functionCodeMinCount
		{
			get
			{
				return 0;
			}
		}


		/// <summary>
		/// functionCode allows at most one occurrence, and it is optional.
		/// </summary>
		internal static int GetfunctionCodeMaxCount()
		{
			return 1;
		}


		internal static int functionCodeMaxCount
		{
			get
			{
				return 1;
			}
		}


		internal int GetfunctionCodeCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "functionCode");
		}


		internal int functionCodeCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "functionCode");
			}
		}


		internal bool HasfunctionCode()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "functionCode");
		}


		/// <summary>
		/// Creates a detached functionCode element in urn:hl7-org:v3 and wraps it in a CE.
		/// </summary>
		internal CE NewfunctionCode()
		{
			return new CE(domNode.OwnerDocument.CreateElement("functionCode", "urn:hl7-org:v3"));
		}


		internal CE GetfunctionCodeAt(int index)
		{
			return new CE(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "functionCode", index));
		}


		internal XmlNode GetStartingfunctionCodeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "functionCode");
		}


		internal XmlNode GetAdvancedfunctionCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "functionCode", curNode);
		}


		/// <summary>
		/// Throws XmlException when the cursor is null.
		/// </summary>
		internal CE GetfunctionCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new CE(curNode);
		} // end GetfunctionCode


		internal CE GetfunctionCode()
		{
			return GetfunctionCodeAt(0);
		}


		internal CE functionCode
		{
			get
			{
				return GetfunctionCodeAt(0);
			}
		}


		internal void RemovefunctionCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "functionCode", index);
		}


		/// <summary>
		/// Removes only the first functionCode, which is enough within its maximum of 1.
		/// </summary>
		internal void RemovefunctionCode()
		{
			RemovefunctionCodeAt(0);
		}


		internal void AddfunctionCode(CE newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "functionCode", newValue);
		}


		internal void InsertfunctionCodeAt(CE newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "functionCode", index, newValue);
		}


		internal void ReplacefunctionCodeAt(CE newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "functionCode", index, newValue);
		}


		internal static int GettimeMinCount()
		{
			return 0;
		}


		internal static int timeMinCount
		{
			get
			{
				return 0;
			}
		}


		/// <summary>
		/// time is optional and single-valued, so the time property and Gettime read index 0.
		/// </summary>
		internal static int GettimeMaxCount()
		{
			return 1;
		}


		internal static int timeMaxCount
		{
			get
			{
				return 1;
			}
		}


		internal int GettimeCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "time");
		}


		internal int timeCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "time");
			}
		}


		internal bool Hastime()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "time");
		}


		/// <summary>
		/// Builds a detached time element in urn:hl7-org:v3 and wraps it in an IVL_TS.
		/// </summary>
		internal IVL_TS Newtime()
		{
			return new IVL_TS(domNode.OwnerDocument.CreateElement("time", "urn:hl7-org:v3"));
		}


		internal IVL_TS GettimeAt(int index)
		{
			return new IVL_TS(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "time", index));
		}


		internal XmlNode GetStartingtimeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "time");
		}


		internal XmlNode GetAdvancedtimeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "time", curNode);
		}


		/// <summary>
		/// Throws XmlException when the cursor is null. Otherwise the node is wrapped as an IVL_TS.
		/// </summary>
		internal IVL_TS GettimeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new IVL_TS(curNode);
		} // end Gettime


		internal IVL_TS Gettime()
		{
			return GettimeAt(0);
		}


		internal IVL_TS time
		{
			get
			{
				return GettimeAt(0);
			}
		}


		internal void RemovetimeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "time", index);
		}


		/// <summary>
		/// Removes only index 0, so only the first time element goes even if there are more.
		/// </summary>
		internal void Removetime()
		{
			RemovetimeAt(0);
		}


		internal void Addtime(IVL_TS newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "time", newValue);
		}


		internal void InserttimeAt(IVL_TS newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "time", index, newValue);
		}


		internal void ReplacetimeAt(IVL_TS newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "time", index, newValue);
		}


		/// <summary>
		/// assignedEntity must occur exactly once. A new node reports a count of 0 until
		/// AddassignedEntity is called.
		/// </summary>
		internal static int GetassignedEntityMinCount()
		{
			return 1;
		}


		internal static int assignedEntityMinCount
		{
			get
			{
				return 1;
			}
		}


		internal static int GetassignedEntityMaxCount()
		{
			return 1;
		}


		internal static int assignedEntityMaxCount
		{
			get
			{
				return 1;
			}
		}


		internal int GetassignedEntityCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "assignedEntity");
		}


		internal int assignedEntityCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "assignedEntity");
			}
		}


		internal bool HasassignedEntity()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "assignedEntity");
		}


		/// <summary>
		/// Creates a detached assignedEntity element, which still needs to be added to the node.
		/// </summary>
		internal POCD_MT000040_AssignedEntity NewassignedEntity()
		{
			return new POCD_MT000040_AssignedEntity(domNode.OwnerDocument.CreateElement("assignedEntity", "urn:hl7-org:v3"));
		}


		internal POCD_MT000040_AssignedEntity GetassignedEntityAt(int index)
		{
			return new POCD_MT000040_AssignedEntity(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "assignedEntity", index));
		}


		internal XmlNode GetStartingassignedEntityCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "assignedEntity");
		}


		internal XmlNode GetAdvancedassignedEntityCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "assignedEntity", curNode);
		}


		/// <summary>
		/// Throws XmlException on a null cursor. Otherwise the node is wrapped as a
		/// POCD_MT000040_AssignedEntity.
		/// </summary>
		internal POCD_MT000040_AssignedEntity GetassignedEntityValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new POCD_MT000040_AssignedEntity(curNode);
		} // end GetassignedEntity


		internal POCD_MT000040_AssignedEntity GetassignedEntity()
		{
			return GetassignedEntityAt(0);
		}


		internal POCD_MT000040_AssignedEntity assignedEntity
		{
			get
			{
				return GetassignedEntityAt(0);
			}
		}


		internal void RemoveassignedEntityAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "assignedEntity", index);
		}


		/// <summary>
		/// Removes only the first assignedEntity, which leaves the count below its minimum of 1.
		/// </summary>
		internal void RemoveassignedEntity()
		{
			RemoveassignedEntityAt(0);
		}


		/// <summary>
		/// The entity is appended after any existing ones, and the count is not checked against the
		/// maximum of 1.
		/// </summary>
		internal void AddassignedEntity(POCD_MT000040_AssignedEntity newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "assignedEntity", newValue);
		}


		internal void InsertassignedEntityAt(POCD_MT000040_AssignedEntity newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "assignedEntity", index, newValue);
		}


		internal void ReplaceassignedEntityAt(POCD_MT000040_AssignedEntity newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "assignedEntity", index, newValue);
		}
		/// <summary>
		/// Hands this instance to all eight collection objects. Their enumerators read counts and
		/// items through it, so a collection field that is never assigned here cannot be
		/// enumerated.
		/// </summary>
		private void SetCollectionParents()
		{
			MynullFlavors.Parent = this;
			MytypeCodes.Parent = this;
			MyrealmCodes.Parent = this;
			MytypeIds.Parent = this;
			MytemplateIds.Parent = this;
			MyfunctionCodes.Parent = this;
			Mytimes.Parent = this;
			MyassignedEntitys.Parent = this;

		}
		/// <summary>
		/// A collection with no storage of its own: each call creates a new enumerator over the
		/// parent's current nullFlavor attributes.
		/// </summary>
		internal class nullFlavorCollection: IEnumerable 
		{
			POCD_MT000040_Performer1 parent;
			/// <summary>
			/// Write-only property: it is set once from SetCollectionParents and never read from
			/// outside.
			/// </summary>
			internal POCD_MT000040_Performer1 Parent {set {parent = value;}}
			/// <summary>
			/// Returns the typed enumerator, so foreach over MynullFlavors inside the assembly can
			/// use the typed Current.
			/// </summary>
			internal nullFlavorEnumerator GetEnumerator()
			{
				return new nullFlavorEnumerator(parent);
			}

			/// <summary>
			/// The non-generic IEnumerable path returns the same enumerator, which then hands out
			/// items as object.
			/// </summary>
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
			     return GetEnumerator(); 
			}
		}


		/// <summary>
		/// Walks by index over the parent's live nullFlavor attributes. Nothing is copied ahead of
		/// time.
		/// </summary>
		internal class nullFlavorEnumerator: System.Collections.IEnumerator 
		{
			int nIndex;
			POCD_MT000040_Performer1 parent;
			internal nullFlavorEnumerator(POCD_MT000040_Performer1 par) 
			{
				parent = par;
				// Starts before the first item, so the first MoveNext moves the index to 0.
				nIndex = -1;
			}
			public void Reset() 
			{
				nIndex = -1;
			}
			/// <summary>
			/// The count is read again on every step. With one nullFlavor, the index goes from -1
			/// to 0 (true) and then to 1 (false). Removing items during the walk moves later items
			/// down and changes what follows.
			/// </summary>
			public bool MoveNext() 
			{
				nIndex++;
				return(nIndex < parent.nullFlavorCount);
			}

			/// <summary>
			/// Looks up the item at the current index on each access, so reading it twice makes two
			/// DOM lookups.
			/// </summary>
			internal NullFlavor Current 
			{
				get 
				{
					return(parent.GetnullFlavorAt(nIndex) );
				}
			}
				
			/// <summary>
			/// Gives the same value as the typed Current, boxed as object for non-generic callers.
			/// </summary>
			object IEnumerator.Current 
			{
				get 
				{
					return(Current);
				}
			}
		}
		internal class typeCodeCollection: IEnumerable 
		{
			POCD_MT000040_Performer1 parent;
			internal POCD_MT000040_Performer1 Parent {set {parent = value;}}
			internal typeCodeEnumerator GetEnumerator()
			{
				return new typeCodeEnumerator(parent);
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
			     return GetEnumerator(); 
			}
		}


		/// <summary>
		/// Same pattern as nullFlavorEnumerator, over the typeCode attribute.
		/// </summary>
		internal class typeCodeEnumerator: System.Collections.IEnumerator 
		{
			int nIndex;
			POCD_MT000040_Performer1 parent;
			internal typeCodeEnumerator(POCD_MT000040_Performer1 par) 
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
				// With the one allowed typeCode present, this returns true once and then false.
				return(nIndex < parent.typeCodeCount);
			}

			internal x_ServiceEventPerformer Current 
			{
				get 
				{
					// Reads the typeCode attribute at the current index from the parent.
					return(parent.GettypeCodeAt(nIndex) );
				}
			}
				
			object IEnumerator.Current 
			{
				get 
				{
					return(Current);
				}
			}
		}
		internal class realmCodeCollection: IEnumerable 
		{
			POCD_MT000040_Performer1 parent;
			internal POCD_MT000040_Performer1 Parent {set {parent = value;}}
			internal realmCodeEnumerator GetEnumerator()
			{
				return new realmCodeEnumerator(parent);
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
			     return GetEnumerator(); 
			}
		}


		/// <summary>
		/// Walks the parent's realmCode elements by index in the same live way.
		/// </summary>
		internal class realmCodeEnumerator: System.Collections.IEnumerator 
		{
			int nIndex;
			POCD_MT000040_Performer1 parent;
			internal realmCodeEnumerator(POCD_MT000040_Performer1 par) 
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
				// With three realmCode elements, the index goes to 0, 1 and 2 (true each time) and
				// then to 3 (false). The loop body runs three times.
				return(nIndex < parent.realmCodeCount);
			}

			internal CS2 Current 
			{
				get 
				{
					// Wraps the element at the current index in a CS2.
					return(parent.GetrealmCodeAt(nIndex) );
				}
			}
				
			object IEnumerator.Current 
			{
				get 
				{
					return(Current);
				}
			}
		}
		internal class typeIdCollection: IEnumerable 
		{
			POCD_MT000040_Performer1 parent;
			internal POCD_MT000040_Performer1 Parent {set {parent = value;}}
			internal typeIdEnumerator GetEnumerator()
			{
				return new typeIdEnumerator(parent);
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
			     return GetEnumerator(); 
			}
		}


		/// <summary>
		/// Index walk over typeId elements, which number at most one when the schema limits hold.
		/// </summary>
		internal class typeIdEnumerator: System.Collections.IEnumerator 
		{
			int nIndex;
			POCD_MT000040_Performer1 parent;
			internal typeIdEnumerator(POCD_MT000040_Performer1 par) 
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
				// The count is taken again on every call, so an element added during the walk can
				// still be reached.
				return(nIndex < parent.typeIdCount);
			}

			internal POCD_MT000040_InfrastructureRoot_typeId Current 
			{
				get 
				{
					return(parent.GettypeIdAt(nIndex) );
				}
			}
				
			object IEnumerator.Current 
			{
				get 
				{
					return(Current);
				}
			}
		}
		internal class templateIdCollection: IEnumerable 
		{
			POCD_MT000040_Performer1 parent;
			internal POCD_MT000040_Performer1 Parent {set {parent = value;}}
			internal templateIdEnumerator GetEnumerator()
			{
				return new templateIdEnumerator(parent);
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
			     return GetEnumerator(); 
			}
		}


		/// <summary>
		/// Index walk over the parent's templateId elements, which can be any number.
		/// </summary>
		internal class templateIdEnumerator: System.Collections.IEnumerator 
		{
			int nIndex;
			POCD_MT000040_Performer1 parent;
			internal templateIdEnumerator(POCD_MT000040_Performer1 par) 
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
				// Stops once the index reaches the live templateId count.
				return(nIndex < parent.templateIdCount);
			}

			internal II Current 
			{
				get 
				{
					return(parent.GettemplateIdAt(nIndex) );
				}
			}
				
			object IEnumerator.Current 
			{
				get 
				{
					return(Current);
				}
			}
		}
		internal class functionCodeCollection: IEnumerable 
		{
			POCD_MT000040_Performer1 parent;
			internal POCD_MT000040_Performer1 Parent {set {parent = value;}}
			internal functionCodeEnumerator GetEnumerator()
			{
				return new functionCodeEnumerator(parent);
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
			     return GetEnumerator(); 
			}
		}


		/// <summary>
		/// Index walk over functionCode elements.
		/// </summary>
		internal class functionCodeEnumerator: System.Collections.IEnumerator 
		{
			int nIndex;
			POCD_MT000040_Performer1 parent;
			internal functionCodeEnumerator(POCD_MT000040_Performer1 par) 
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
				// With no functionCode present, the first call already returns false.
				return(nIndex < parent.functionCodeCount);
			}

			internal CE Current 
			{
				get 
				{
					return(parent.GetfunctionCodeAt(nIndex) );
				}
			}
				
			object IEnumerator.Current 
			{
				get 
				{
					return(Current);
				}
			}
		}
		internal class timeCollection: IEnumerable 
		{
			POCD_MT000040_Performer1 parent;
			internal POCD_MT000040_Performer1 Parent {set {parent = value;}}
			internal timeEnumerator GetEnumerator()
			{
				return new timeEnumerator(parent);
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
			     return GetEnumerator(); 
			}
		}


		/// <summary>
		/// Index walk over time elements.
		/// </summary>
		internal class timeEnumerator: System.Collections.IEnumerator 
		{
			int nIndex;
			POCD_MT000040_Performer1 parent;
			internal timeEnumerator(POCD_MT000040_Performer1 par) 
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
				// Compares the index with the live time count of the parent.
				return(nIndex < parent.timeCount);
			}

			internal IVL_TS Current 
			{
				get 
				{
					return(parent.GettimeAt(nIndex) );
				}
			}
				
			object IEnumerator.Current 
			{
				get 
				{
					return(Current);
				}
			}
		}
		internal class assignedEntityCollection: IEnumerable 
		{
			POCD_MT000040_Performer1 parent;
			internal POCD_MT000040_Performer1 Parent {set {parent = value;}}
			internal assignedEntityEnumerator GetEnumerator()
			{
				return new assignedEntityEnumerator(parent);
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
			     return GetEnumerator(); 
			}
		}


		/// <summary>
		/// Index walk over assignedEntity elements, where exactly one is expected.
		/// </summary>
		internal class assignedEntityEnumerator: System.Collections.IEnumerator 
		{
			int nIndex;
			POCD_MT000040_Performer1 parent;
			internal assignedEntityEnumerator(POCD_MT000040_Performer1 par) 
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
				// If the required assignedEntity is missing, this returns false at once, and the
				// foreach body never runs.
				return(nIndex < parent.assignedEntityCount);
			}

			internal POCD_MT000040_AssignedEntity Current 
			{
				get 
				{
					// Wraps the assignedEntity at the current index in a
					// POCD_MT000040_AssignedEntity.
					return(parent.GetassignedEntityAt(nIndex) );
				}
			}
				
			object IEnumerator.Current 
			{
				get 
				{
					return(Current);
				}
			}
		}
	} // end POCD_MT000040_Performer1


} // end namespace
