/*
 * Wraps one XML DOM element of a CDA legal authenticator and gives typed access to three
 * unprefixed attributes (nullFlavor, typeCode, contextControlCode) and six child elements in the
 * urn:hl7-org:v3 namespace (realmCode, typeId, templateId, time, signatureCode, assignedEntity).
 * Nothing is cached in this class: every count, getter and mutator goes straight to the DOM
 * through the Node base helpers, so results follow the current tree. Each field has the same
 * member family: static min/max counts, live count, Has, New, indexed Get, cursor walk, Remove,
 * Add, Insert and Replace. Attribute getters copy the string value into a NullFlavor or
 * SchemaString, while element getters wrap the live XmlNode in a new wrapper object. The nested
 * collection and enumerator classes give foreach access, and they work only after the constructors
 * have linked them back to this object.
 */
using System;
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005{
	/// <summary>
	/// The DOM node itself is held by the Node base class (referred to below as domNode); this
	/// class adds only the schema-specific names, namespaces and count limits for a legal
	/// authenticator.
	/// </summary>
	internal class POCD_MT000040_LegalAuthenticator : Node{
		/// <summary>
		/// The nine collection fields hold no items of their own; each only stores a back-reference
		/// to this wrapper and creates enumerators that read the DOM. They are created with the
		/// object, and their Parent is set in every constructor.
		/// </summary>
		internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
		internal typeCodeCollection MytypeCodes = new typeCodeCollection();
		internal contextControlCodeCollection MycontextControlCodes = new contextControlCodeCollection();
		internal realmCodeCollection MyrealmCodes = new realmCodeCollection();
		internal typeIdCollection MytypeIds = new typeIdCollection();
		internal templateIdCollection MytemplateIds = new templateIdCollection();
		internal timeCollection Mytimes = new timeCollection();
		internal signatureCodeCollection MysignatureCodes = new signatureCodeCollection();
		internal assignedEntityCollection MyassignedEntitys = new assignedEntityCollection();
		/// <summary>
		/// Each of the four constructors hands its argument to the matching Node constructor and
		/// then calls SetCollectionParents. Without that call, every collection's parent would stay
		/// null and the first MoveNext during a foreach would fail.
		/// </summary>
		internal POCD_MT000040_LegalAuthenticator(XmlDocument doc):base(doc){SetCollectionParents();}
		internal POCD_MT000040_LegalAuthenticator(XmlNode node):base(node){SetCollectionParents();}
		internal POCD_MT000040_LegalAuthenticator(Node node):base(node){SetCollectionParents();}
		internal POCD_MT000040_LegalAuthenticator(Document doc, string namespaceURI, string prefix, string name):base(doc, namespaceURI, prefix, name){SetCollectionParents();}
		/// <summary>
		/// Normalises namespace prefixes on this element's known children only: children with other
		/// names are not visited. Attributes are passed false and elements true to
		/// InternalAdjustPrefix. Each element is then wrapped in its own type and its AdjustPrefix
		/// is called, so the whole known subtree is handled recursively.
		/// </summary>
		internal override void AdjustPrefix(){XmlNode node;
			// Standard cursor walk: take the first matching attribute, handle it, then ask for the
			// next one after it, stopping when the helper returns null. With no such attribute,
			// the body never runs.
			for(node = this.GetDomFirstChild(NodeType.Attribute,"","nullFlavor");node!= null;node=GetDomNextChild(NodeType.Attribute,"","nullFlavor",node))
				InternalAdjustPrefix(node,false);
			for(node = this.GetDomFirstChild(NodeType.Attribute,"","typeCode");node!= null;node=GetDomNextChild(NodeType.Attribute,"","typeCode",node))
				InternalAdjustPrefix(node,false);
			for(node = this.GetDomFirstChild(NodeType.Attribute,"","contextControlCode");node!= null;node=GetDomNextChild(NodeType.Attribute,"","contextControlCode",node))
				InternalAdjustPrefix(node,false);
			// Element children are matched by both the urn:hl7-org:v3 namespace and the local
			// name, unlike the attributes above, which use an empty namespace.
			for(node = this.GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3","realmCode");node!= null;node=GetDomNextChild(NodeType.Element,"urn:hl7-org:v3","realmCode",node))
			{
				InternalAdjustPrefix(node,true);
				// realmCode and signatureCode both use the CS2 wrapper, so the same CS2 prefix
				// logic is applied to each of them.
				new CS2(node).AdjustPrefix();
			}
			for(node = this.GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3","typeId");node!= null;node=GetDomNextChild(NodeType.Element,"urn:hl7-org:v3","typeId",node))
			{
				InternalAdjustPrefix(node,true);
				// typeId is handled by its own wrapper class rather than one of the generic data
				// types, so its children are adjusted by that class's rules.
				new POCD_MT000040_InfrastructureRoot_typeId(node).AdjustPrefix();
			}
			for(node = this.GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3","templateId");node!= null;node=GetDomNextChild(NodeType.Element,"urn:hl7-org:v3","templateId",node))
			{
				InternalAdjustPrefix(node,true);
				new II(node).AdjustPrefix();
			}
			for(node = this.GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3","time");node!= null;node=GetDomNextChild(NodeType.Element,"urn:hl7-org:v3","time",node))
			{
				InternalAdjustPrefix(node,true);
				// time elements are recursed into through the TS2 wrapper.
				new TS2(node).AdjustPrefix();
			}
			for(node = this.GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3","signatureCode");node!= null;node=GetDomNextChild(NodeType.Element,"urn:hl7-org:v3","signatureCode",node))
			{
				InternalAdjustPrefix(node,true);
				new CS2(node).AdjustPrefix();
			}
			for(node = this.GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3","assignedEntity");node!= null;node=GetDomNextChild(NodeType.Element,"urn:hl7-org:v3","assignedEntity",node))
			{
				InternalAdjustPrefix(node,true);
				// assignedEntity is a nested structured element, so this recursion can reach deep
				// into the document.
				new POCD_MT000040_AssignedEntity(node).AdjustPrefix();
			}
		}
		/// <summary>
		/// Static schema limits: nullFlavor may appear zero or one time. These values are only
		/// reported; none of the Add, Insert or Remove members below checks them.
		/// </summary>
		internal static int GetnullFlavorMinCount(){return 0;}
		internal static int nullFlavorMinCount{get{return 0;}}
		internal static int GetnullFlavorMaxCount(){return 1;}
		internal static int nullFlavorMaxCount{get{return 1;}}
		/// <summary>
		/// The count is worked out again from the DOM on each call. For a single-valued attribute,
		/// the result can only be 0 or 1.
		/// </summary>
		internal int GetnullFlavorCount(){return this.DomChildCount(NodeType.Attribute, "", "nullFlavor");}
		internal int nullFlavorCount{get{return this.DomChildCount(NodeType.Attribute, "", "nullFlavor");}}
		internal bool HasnullFlavor(){return this.HasDomChild(NodeType.Attribute, "", "nullFlavor");}
		/// <summary>
		/// Returns an unattached value object. It changes the DOM only if it is later passed to
		/// AddnullFlavor, InsertnullFlavorAt or ReplacenullFlavorAt.
		/// </summary>
		internal NullFlavor NewnullFlavor(){return new NullFlavor();}
		/// <summary>
		/// Finds the index-th nullFlavor attribute and copies its text into a new NullFlavor.
		/// Changing the returned value does not write back to the attribute.
		/// </summary>
		internal NullFlavor GetnullFlavorAt(int index){return new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute,"","nullFlavor",index)));}
		/// <summary>
		/// The cursor members support a manual walk: start with GetStarting…Cursor, read with
		/// Get…ValueAtCursor, and step with GetAdvanced…Cursor until it returns null. This avoids
		/// looking up the index again on each step.
		/// </summary>
		internal XmlNode GetStartingnullFlavorCursor(){return this.GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); }
		internal XmlNode GetAdvancednullFlavorCursor(XmlNode curNode){return GetDomNextChild(NodeType.Attribute, "", "nullFlavor",curNode); }
		/// <summary>
		/// Reading past the end of a cursor walk (a null cursor) raises an XmlException with the
		/// message "Out of range" instead of a NullReferenceException.
		/// </summary>
		internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode){if(curNode==null) throw new XmlException("Out of range"); else return new NullFlavor(curNode.Value);}
		/// <summary>
		/// The singular getter and property both mean index 0, which is the only valid index for a
		/// field whose maximum is 1.
		/// </summary>
		internal NullFlavor GetnullFlavor(){return GetnullFlavorAt(0);}
		internal NullFlavor nullFlavor{get{return GetnullFlavorAt(0);}}
		internal void RemovenullFlavorAt(int index){RemoveDomChildAt(NodeType.Attribute,"","nullFlavor",index);}
		internal void RemovenullFlavor(){RemovenullFlavorAt(0);}
		/// <summary>
		/// A value whose IsNull() is true is skipped silently, so adding an empty NullFlavor leaves
		/// the element unchanged and reports no error.
		/// </summary>
		internal void AddnullFlavor(NullFlavor newValue){if(!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());}
		internal void InsertnullFlavorAt(NullFlavor newValue, int index){if(!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());}
		/// <summary>
		/// Unlike Add and Insert, Replace has no IsNull check. It always passes newValue.ToString()
		/// on to the base helper.
		/// </summary>
		internal void ReplacenullFlavorAt(NullFlavor newValue, int index){ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());}
		/// <summary>
		/// typeCode follows the same optional single-attribute pattern as nullFlavor (0..1), but
		/// its values are plain SchemaString values.
		/// </summary>
		internal static int GettypeCodeMinCount(){return 0;}
		internal static int typeCodeMinCount{get{return 0;}}
		internal static int GettypeCodeMaxCount(){return 1;}
		internal static int typeCodeMaxCount{get{return 1;}}
		internal int GettypeCodeCount(){return this.DomChildCount(NodeType.Attribute, "", "typeCode");}
		internal int typeCodeCount{get{return this.DomChildCount(NodeType.Attribute, "", "typeCode");}}
		internal bool HastypeCode(){return this.HasDomChild(NodeType.Attribute, "", "typeCode");}
		/// <summary>
		/// The new SchemaString is detached. It must be filled in and passed to AddtypeCode,
		/// because an IsNull value is skipped there.
		/// </summary>
		internal SchemaString NewtypeCode(){return new SchemaString();}
		internal SchemaString GettypeCodeAt(int index){return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute,"","typeCode",index)));}
		internal XmlNode GetStartingtypeCodeCursor(){return this.GetDomFirstChild(NodeType.Attribute, "", "typeCode"); }
		internal XmlNode GetAdvancedtypeCodeCursor(XmlNode curNode){return GetDomNextChild(NodeType.Attribute, "", "typeCode",curNode); }
		internal SchemaString GettypeCodeValueAtCursor(XmlNode curNode){if(curNode==null) throw new XmlException("Out of range"); else return new SchemaString(curNode.Value);}
		internal SchemaString GettypeCode(){return GettypeCodeAt(0);}
		internal SchemaString typeCode{get{return GettypeCodeAt(0);}}
		internal void RemovetypeCodeAt(int index){RemoveDomChildAt(NodeType.Attribute,"","typeCode",index);}
		internal void RemovetypeCode(){RemovetypeCodeAt(0);}
		/// <summary>
		/// Same IsNull guard as AddnullFlavor: a null SchemaString adds no attribute.
		/// </summary>
		internal void AddtypeCode(SchemaString newValue){if(!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "typeCode", newValue.ToString());}
		internal void InserttypeCodeAt(SchemaString newValue, int index){if(!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "typeCode", index, newValue.ToString());}
		internal void ReplacetypeCodeAt(SchemaString newValue, int index){ReplaceDomChildAt(NodeType.Attribute, "", "typeCode", index, newValue.ToString());}
		/// <summary>
		/// contextControlCode is also an optional single attribute (0..1), with the same read,
		/// cursor and write members as typeCode.
		/// </summary>
		internal static int GetcontextControlCodeMinCount(){return 0;}
		internal static int contextControlCodeMinCount{get{return 0;}}
		internal static int GetcontextControlCodeMaxCount(){return 1;}
		internal static int contextControlCodeMaxCount{get{return 1;}}
		internal int GetcontextControlCodeCount(){return this.DomChildCount(NodeType.Attribute, "", "contextControlCode");}
		internal int contextControlCodeCount{get{return this.DomChildCount(NodeType.Attribute, "", "contextControlCode");}}
		internal bool HascontextControlCode(){return this.HasDomChild(NodeType.Attribute, "", "contextControlCode");}
		internal SchemaString NewcontextControlCode(){return new SchemaString();}
		/// <summary>
		/// The value is copied out as a SchemaString. To change it, call
		/// ReplacecontextControlCodeAt rather than editing the returned object.
		/// </summary>
		internal SchemaString GetcontextControlCodeAt(int index){return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute,"","contextControlCode",index)));}
		internal XmlNode GetStartingcontextControlCodeCursor(){return this.GetDomFirstChild(NodeType.Attribute, "", "contextControlCode"); }
		internal XmlNode GetAdvancedcontextControlCodeCursor(XmlNode curNode){return GetDomNextChild(NodeType.Attribute, "", "contextControlCode",curNode); }
		internal SchemaString GetcontextControlCodeValueAtCursor(XmlNode curNode){if(curNode==null) throw new XmlException("Out of range"); else return new SchemaString(curNode.Value);}
		internal SchemaString GetcontextControlCode(){return GetcontextControlCodeAt(0);}
		internal SchemaString contextControlCode{get{return GetcontextControlCodeAt(0);}}
		internal void RemovecontextControlCodeAt(int index){RemoveDomChildAt(NodeType.Attribute,"","contextControlCode",index);}
		internal void RemovecontextControlCode(){RemovecontextControlCodeAt(0);}
		/// <summary>
		/// Same IsNull guard as the other attribute adders.
		/// </summary>
		internal void AddcontextControlCode(SchemaString newValue){if(!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "contextControlCode", newValue.ToString());}
		internal void InsertcontextControlCodeAt(SchemaString newValue, int index){if(!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "contextControlCode", index, newValue.ToString());}
		internal void ReplacecontextControlCodeAt(SchemaString newValue, int index){ReplaceDomChildAt(NodeType.Attribute, "", "contextControlCode", index, newValue.ToString());}
		/// <summary>
		/// realmCode is a repeating element. Int32.MaxValue serves as the "no upper bound" value
		/// for the maximum.
		/// </summary>
		internal static int GetrealmCodeMinCount(){return 0;}
		internal static int realmCodeMinCount{get{return 0;}}
		internal static int GetrealmCodeMaxCount(){return Int32.MaxValue;}
		internal static int realmCodeMaxCount{get{return Int32.MaxValue;}}
		internal int GetrealmCodeCount(){return this.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");}
		internal int realmCodeCount{get{return this.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");}}
		internal bool HasrealmCode(){return this.HasDomChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");}
		/// <summary>
		/// Creates a realmCode element in the same owner document and in the HL7 v3 namespace but
		/// does not attach it. The caller fills it through the CS2 wrapper and then passes it to
		/// AddrealmCode, InsertrealmCodeAt or ReplacerealmCodeAt.
		/// </summary>
		internal CS2 NewrealmCode(){return new CS2(domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"));}
		/// <summary>
		/// The returned CS2 wraps the live child node, so changes made through it alter this
		/// document directly.
		/// </summary>
		internal CS2 GetrealmCodeAt(int index){return new CS2(GetDomChildAt(NodeType.Element,"urn:hl7-org:v3","realmCode",index));}
		internal XmlNode GetStartingrealmCodeCursor(){return this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"); }
		internal XmlNode GetAdvancedrealmCodeCursor(XmlNode curNode){return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode",curNode); }
		internal CS2 GetrealmCodeValueAtCursor(XmlNode curNode){if(curNode==null) throw new XmlException("Out of range"); else return new CS2(curNode);}
		internal CS2 GetrealmCode(){return GetrealmCodeAt(0);}
		internal CS2 realmCode{get{return GetrealmCodeAt(0);}}
		internal void RemoverealmCodeAt(int index){RemoveDomChildAt(NodeType.Element,"urn:hl7-org:v3","realmCode",index);}
		/// <summary>
		/// Because realmCode repeats, the singular Remove clears all of them: it keeps removing
		/// index 0 while any remain. For example, three realmCodes take three passes, each shifting
		/// the rest down one place.
		/// </summary>
		internal void RemoverealmCode(){while(this.HasrealmCode()) RemoverealmCodeAt(0);}
		/// <summary>
		/// Elements are added through the base AppendDomElement, given the namespace, the local
		/// name and the wrapper whose node is to be placed.
		/// </summary>
		internal void AddrealmCode(CS2 newValue){AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);}
		internal void InsertrealmCodeAt(CS2 newValue, int index){InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);}
		internal void ReplacerealmCodeAt(CS2 newValue, int index){ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);}
		/// <summary>
		/// typeId is an optional single element (0..1). Its singular Remove therefore removes only
		/// index 0.
		/// </summary>
		internal static int GettypeIdMinCount(){return 0;}
		internal static int typeIdMinCount{get{return 0;}}
		internal static int GettypeIdMaxCount(){return 1;}
		internal static int typeIdMaxCount{get{return 1;}}
		internal int GettypeIdCount(){return this.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");}
		internal int typeIdCount{get{return this.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");}}
		internal bool HastypeId(){return this.HasDomChild(NodeType.Element, "urn:hl7-org:v3", "typeId");}
		/// <summary>
		/// Builds a detached typeId element wrapped in its own type, ready to be passed to
		/// AddtypeId.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId(){return new POCD_MT000040_InfrastructureRoot_typeId(domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"));}
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index){return new POCD_MT000040_InfrastructureRoot_typeId(GetDomChildAt(NodeType.Element,"urn:hl7-org:v3","typeId",index));}
		internal XmlNode GetStartingtypeIdCursor(){return this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId"); }
		internal XmlNode GetAdvancedtypeIdCursor(XmlNode curNode){return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId",curNode); }
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(XmlNode curNode){if(curNode==null) throw new XmlException("Out of range"); else return new POCD_MT000040_InfrastructureRoot_typeId(curNode);}
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeId(){return GettypeIdAt(0);}
		internal POCD_MT000040_InfrastructureRoot_typeId typeId{get{return GettypeIdAt(0);}}
		internal void RemovetypeIdAt(int index){RemoveDomChildAt(NodeType.Element,"urn:hl7-org:v3","typeId",index);}
		/// <summary>
		/// Removes only the first typeId. Any further ones would stay, since the maximum of 1 is
		/// not enforced here.
		/// </summary>
		internal void RemovetypeId(){RemovetypeIdAt(0);}
		internal void AddtypeId(POCD_MT000040_InfrastructureRoot_typeId newValue){AppendDomElement("urn:hl7-org:v3", "typeId", newValue);}
		internal void InserttypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index){InsertDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);}
		internal void ReplacetypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index){ReplaceDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);}
		/// <summary>
		/// templateId repeats without an upper bound, like realmCode, and uses the II wrapper.
		/// </summary>
		internal static int GettemplateIdMinCount(){return 0;}
		internal static int templateIdMinCount{get{return 0;}}
		internal static int GettemplateIdMaxCount(){return Int32.MaxValue;}
		internal static int templateIdMaxCount{get{return Int32.MaxValue;}}
		internal int GettemplateIdCount(){return this.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");}
		internal int templateIdCount{get{return this.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");}}
		internal bool HastemplateId(){return this.HasDomChild(NodeType.Element, "urn:hl7-org:v3", "templateId");}
		internal II NewtemplateId(){return new II(domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"));}
		/// <summary>
		/// Wraps the index-th templateId node. Indices count only templateId children, not all
		/// element children.
		/// </summary>
		internal II GettemplateIdAt(int index){return new II(GetDomChildAt(NodeType.Element,"urn:hl7-org:v3","templateId",index));}
		internal XmlNode GetStartingtemplateIdCursor(){return this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId"); }
		internal XmlNode GetAdvancedtemplateIdCursor(XmlNode curNode){return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId",curNode); }
		internal II GettemplateIdValueAtCursor(XmlNode curNode){if(curNode==null) throw new XmlException("Out of range"); else return new II(curNode);}
		internal II GettemplateId(){return GettemplateIdAt(0);}
		internal II templateId{get{return GettemplateIdAt(0);}}
		internal void RemovetemplateIdAt(int index){RemoveDomChildAt(NodeType.Element,"urn:hl7-org:v3","templateId",index);}
		/// <summary>
		/// Clears every templateId with the same loop-until-none pattern as RemoverealmCode.
		/// </summary>
		internal void RemovetemplateId(){while(this.HastemplateId()) RemovetemplateIdAt(0);}
		internal void AddtemplateId(II newValue){AppendDomElement("urn:hl7-org:v3", "templateId", newValue);}
		internal void InserttemplateIdAt(II newValue, int index){InsertDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);}
		internal void ReplacetemplateIdAt(II newValue, int index){ReplaceDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);}
		/// <summary>
		/// time is required exactly once (1..1). The count limits are not checked by the members
		/// below, so a caller building an element must ensure that exactly one time is added.
		/// </summary>
		internal static int GettimeMinCount(){return 1;}
		internal static int timeMinCount{get{return 1;}}
		internal static int GettimeMaxCount(){return 1;}
		internal static int timeMaxCount{get{return 1;}}
		internal int GettimeCount(){return this.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "time");}
		internal int timeCount{get{return this.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "time");}}
		internal bool Hastime(){return this.HasDomChild(NodeType.Element, "urn:hl7-org:v3", "time");}
		/// <summary>
		/// Builds a detached time element wrapped as TS2.
		/// </summary>
		internal TS2 Newtime(){return new TS2(domNode.OwnerDocument.CreateElement("time", "urn:hl7-org:v3"));}
		internal TS2 GettimeAt(int index){return new TS2(GetDomChildAt(NodeType.Element,"urn:hl7-org:v3","time",index));}
		internal XmlNode GetStartingtimeCursor(){return this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "time"); }
		internal XmlNode GetAdvancedtimeCursor(XmlNode curNode){return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "time",curNode); }
		internal TS2 GettimeValueAtCursor(XmlNode curNode){if(curNode==null) throw new XmlException("Out of range"); else return new TS2(curNode);}
		internal TS2 Gettime(){return GettimeAt(0);}
		internal TS2 time{get{return GettimeAt(0);}}
		internal void RemovetimeAt(int index){RemoveDomChildAt(NodeType.Element,"urn:hl7-org:v3","time",index);}
		/// <summary>
		/// Removes index 0 only. After this, timeCount can be 0, below timeMinCount, and nothing in
		/// this class objects.
		/// </summary>
		internal void Removetime(){RemovetimeAt(0);}
		internal void Addtime(TS2 newValue){AppendDomElement("urn:hl7-org:v3", "time", newValue);}
		internal void InserttimeAt(TS2 newValue, int index){InsertDomElementAt("urn:hl7-org:v3", "time", index, newValue);}
		internal void ReplacetimeAt(TS2 newValue, int index){ReplaceDomElementAt("urn:hl7-org:v3", "time", index, newValue);}
		/// <summary>
		/// signatureCode is required exactly once (1..1) and reuses the CS2 wrapper, the same one
		/// used for realmCode.
		/// </summary>
		internal static int GetsignatureCodeMinCount(){return 1;}
		internal static int signatureCodeMinCount{get{return 1;}}
		internal static int GetsignatureCodeMaxCount(){return 1;}
		internal static int signatureCodeMaxCount{get{return 1;}}
		internal int GetsignatureCodeCount(){return this.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "signatureCode");}
		internal int signatureCodeCount{get{return this.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "signatureCode");}}
		internal bool HassignatureCode(){return this.HasDomChild(NodeType.Element, "urn:hl7-org:v3", "signatureCode");}
		/// <summary>
		/// Builds a detached signatureCode element, which must be attached with AddsignatureCode or
		/// a replace call.
		/// </summary>
		internal CS2 NewsignatureCode(){return new CS2(domNode.OwnerDocument.CreateElement("signatureCode", "urn:hl7-org:v3"));}
		internal CS2 GetsignatureCodeAt(int index){return new CS2(GetDomChildAt(NodeType.Element,"urn:hl7-org:v3","signatureCode",index));}
		internal XmlNode GetStartingsignatureCodeCursor(){return this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "signatureCode"); }
		internal XmlNode GetAdvancedsignatureCodeCursor(XmlNode curNode){return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "signatureCode",curNode); }
		internal CS2 GetsignatureCodeValueAtCursor(XmlNode curNode){if(curNode==null) throw new XmlException("Out of range"); else return new CS2(curNode);}
		internal CS2 GetsignatureCode(){return GetsignatureCodeAt(0);}
		internal CS2 signatureCode{get{return GetsignatureCodeAt(0);}}
		internal void RemovesignatureCodeAt(int index){RemoveDomChildAt(NodeType.Element,"urn:hl7-org:v3","signatureCode",index);}
		/// <summary>
		/// Removes only the first signatureCode and can drop the count below the required minimum
		/// of 1.
		/// </summary>
		internal void RemovesignatureCode(){RemovesignatureCodeAt(0);}
		internal void AddsignatureCode(CS2 newValue){AppendDomElement("urn:hl7-org:v3", "signatureCode", newValue);}
		internal void InsertsignatureCodeAt(CS2 newValue, int index){InsertDomElementAt("urn:hl7-org:v3", "signatureCode", index, newValue);}
		internal void ReplacesignatureCodeAt(CS2 newValue, int index){ReplaceDomElementAt("urn:hl7-org:v3", "signatureCode", index, newValue);}
		/// <summary>
		/// assignedEntity is required exactly once (1..1) and is a nested structured element rather
		/// than a simple data type.
		/// </summary>
		internal static int GetassignedEntityMinCount(){return 1;}
		internal static int assignedEntityMinCount{get{return 1;}}
		internal static int GetassignedEntityMaxCount(){return 1;}
		internal static int assignedEntityMaxCount{get{return 1;}}
		internal int GetassignedEntityCount(){return this.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "assignedEntity");}
		internal int assignedEntityCount{get{return this.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "assignedEntity");}}
		internal bool HasassignedEntity(){return this.HasDomChild(NodeType.Element, "urn:hl7-org:v3", "assignedEntity");}
		/// <summary>
		/// Builds a detached assignedEntity element, wrapped so that its own children can be filled
		/// before it is attached.
		/// </summary>
		internal POCD_MT000040_AssignedEntity NewassignedEntity(){return new POCD_MT000040_AssignedEntity(domNode.OwnerDocument.CreateElement("assignedEntity", "urn:hl7-org:v3"));}
		/// <summary>
		/// Wraps the live assignedEntity node. Edits through the wrapper change this document's
		/// subtree.
		/// </summary>
		internal POCD_MT000040_AssignedEntity GetassignedEntityAt(int index){return new POCD_MT000040_AssignedEntity(GetDomChildAt(NodeType.Element,"urn:hl7-org:v3","assignedEntity",index));}
		internal XmlNode GetStartingassignedEntityCursor(){return this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "assignedEntity"); }
		internal XmlNode GetAdvancedassignedEntityCursor(XmlNode curNode){return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "assignedEntity",curNode); }
		internal POCD_MT000040_AssignedEntity GetassignedEntityValueAtCursor(XmlNode curNode){if(curNode==null) throw new XmlException("Out of range"); else return new POCD_MT000040_AssignedEntity(curNode);}
		internal POCD_MT000040_AssignedEntity GetassignedEntity(){return GetassignedEntityAt(0);}
		internal POCD_MT000040_AssignedEntity assignedEntity{get{return GetassignedEntityAt(0);}}
		internal void RemoveassignedEntityAt(int index){RemoveDomChildAt(NodeType.Element,"urn:hl7-org:v3","assignedEntity",index);}
		internal void RemoveassignedEntity(){RemoveassignedEntityAt(0);}
		/// <summary>
		/// Appends after any existing assignedEntity. Calling this when one already exists leaves
		/// two, beyond assignedEntityMaxCount.
		/// </summary>
		internal void AddassignedEntity(POCD_MT000040_AssignedEntity newValue){AppendDomElement("urn:hl7-org:v3", "assignedEntity", newValue);}
		internal void InsertassignedEntityAt(POCD_MT000040_AssignedEntity newValue, int index){InsertDomElementAt("urn:hl7-org:v3", "assignedEntity", index, newValue);}
		internal void ReplaceassignedEntityAt(POCD_MT000040_AssignedEntity newValue, int index){ReplaceDomElementAt("urn:hl7-org:v3", "assignedEntity", index, newValue);}
		/// <summary>
		/// Points every collection back at this wrapper. It must run in each constructor before any
		/// enumeration, because the collections do not look up their parent on their own.
		/// </summary>
		private void SetCollectionParents(){
			MynullFlavors.Parent = this;
			MytypeCodes.Parent = this;
			MycontextControlCodes.Parent = this;
			MyrealmCodes.Parent = this;
			MytypeIds.Parent = this;
			MytemplateIds.Parent = this;
			Mytimes.Parent = this;
			MysignatureCodes.Parent = this;
			MyassignedEntitys.Parent = this;
		}
		/// <summary>
		/// Exists only to make nullFlavor usable in foreach. Each GetEnumerator call returns a
		/// fresh enumerator, so repeated or nested loops do not share a position.
		/// </summary>
		internal class nullFlavorCollection:IEnumerable{
			private POCD_MT000040_LegalAuthenticator parent;
			internal POCD_MT000040_LegalAuthenticator Parent{set{parent = value;}}
			internal nullFlavorEnumerator GetEnumerator(){return new nullFlavorEnumerator(parent);}
			/// <summary>
			/// Explicit non-generic implementation, so callers that use IEnumerable also get the
			/// typed enumerator.
			/// </summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {return GetEnumerator();}
		}
		/// <summary>
		/// Index-based enumerator over the parent's live nullFlavor attributes. It keeps only a
		/// position and the parent reference.
		/// </summary>
		internal class nullFlavorEnumerator:IEnumerator{
			int nIndex;
			POCD_MT000040_LegalAuthenticator parent;
			internal nullFlavorEnumerator(POCD_MT000040_LegalAuthenticator par){
				parent = par;
				// A start position of -1 means the first MoveNext lands on index 0.
				nIndex = -1;
			}
			/// <summary>
			/// Reset returns to the state before the first item, so the next MoveNext starts again
			/// at index 0.
			/// </summary>
			public void Reset(){nIndex = -1;}
			public bool MoveNext(){
				nIndex++;
				// The count is read again from the DOM on each step, so adding or removing items
				// during a loop changes where it ends. With one nullFlavor, MoveNext returns true
				// for index 0 and then false for index 1.
				return(nIndex < parent.nullFlavorCount);
			}
			/// <summary>
			/// Current looks up the item at nIndex again on each read and returns a new copy every
			/// time.
			/// </summary>
			internal NullFlavor Current{get{return(parent.GetnullFlavorAt(nIndex));}}
			/// <summary>
			/// The non-generic Current returns the same value typed as object.
			/// </summary>
			object System.Collections.IEnumerator.Current{get{return(Current);}}
		}
		/// <summary>
		/// Collection for typeCode, built the same way as the nullFlavor collection.
		/// </summary>
		internal class typeCodeCollection:IEnumerable{
			private POCD_MT000040_LegalAuthenticator parent;
			internal POCD_MT000040_LegalAuthenticator Parent{set{parent = value;}}
			internal typeCodeEnumerator GetEnumerator(){return new typeCodeEnumerator(parent);}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {return GetEnumerator();}
		}
		/// <summary>
		/// Enumerator over typeCode attributes. It steps by index and checks against the live
		/// typeCodeCount on each MoveNext.
		/// </summary>
		internal class typeCodeEnumerator:IEnumerator{
			int nIndex;
			POCD_MT000040_LegalAuthenticator parent;
			internal typeCodeEnumerator(POCD_MT000040_LegalAuthenticator par){
				parent = par;
				nIndex = -1;
			}
			public void Reset(){nIndex = -1;}
			public bool MoveNext(){
				nIndex++;
				return(nIndex < parent.typeCodeCount);
			}
			/// <summary>
			/// Each read copies the typeCode value at the current index into a new SchemaString.
			/// </summary>
			internal SchemaString Current{get{return(parent.GettypeCodeAt(nIndex));}}
			object System.Collections.IEnumerator.Current{get{return(Current);}}
		}
		/// <summary>
		/// Collection for contextControlCode, with the same parent link and a fresh enumerator for
		/// each loop.
		/// </summary>
		internal class contextControlCodeCollection:IEnumerable{
			private POCD_MT000040_LegalAuthenticator parent;
			internal POCD_MT000040_LegalAuthenticator Parent{set{parent = value;}}
			internal contextControlCodeEnumerator GetEnumerator(){return new contextControlCodeEnumerator(parent);}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {return GetEnumerator();}
		}
		/// <summary>
		/// Enumerator over contextControlCode attributes, bounded by the live count.
		/// </summary>
		internal class contextControlCodeEnumerator:IEnumerator{
			int nIndex;
			POCD_MT000040_LegalAuthenticator parent;
			internal contextControlCodeEnumerator(POCD_MT000040_LegalAuthenticator par){
				parent = par;
				nIndex = -1;
			}
			public void Reset(){nIndex = -1;}
			public bool MoveNext(){
				nIndex++;
				return(nIndex < parent.contextControlCodeCount);
			}
			/// <summary>
			/// Re-reads the attribute at nIndex on each access.
			/// </summary>
			internal SchemaString Current{get{return(parent.GetcontextControlCodeAt(nIndex));}}
			object System.Collections.IEnumerator.Current{get{return(Current);}}
		}
		/// <summary>
		/// Collection for the repeating realmCode elements. This is where foreach is most useful,
		/// since there may be many.
		/// </summary>
		internal class realmCodeCollection:IEnumerable{
			private POCD_MT000040_LegalAuthenticator parent;
			internal POCD_MT000040_LegalAuthenticator Parent{set{parent = value;}}
			internal realmCodeEnumerator GetEnumerator(){return new realmCodeEnumerator(parent);}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {return GetEnumerator();}
		}
		/// <summary>
		/// Enumerator over realmCode elements. For three realmCodes, MoveNext returns true for
		/// indices 0, 1 and 2 and then false at 3.
		/// </summary>
		internal class realmCodeEnumerator:IEnumerator{
			int nIndex;
			POCD_MT000040_LegalAuthenticator parent;
			internal realmCodeEnumerator(POCD_MT000040_LegalAuthenticator par){
				parent = par;
				nIndex = -1;
			}
			public void Reset(){nIndex = -1;}
			public bool MoveNext(){
				nIndex++;
				// Because the count is live, calling RemoverealmCodeAt inside the loop shortens
				// the walk and shifts later items down, so the item after a removed one can be
				// skipped.
				return(nIndex < parent.realmCodeCount);
			}
			/// <summary>
			/// Returns a new CS2 wrapper around the live node at nIndex, so edits made through it
			/// change the document.
			/// </summary>
			internal CS2 Current{get{return(parent.GetrealmCodeAt(nIndex));}}
			object System.Collections.IEnumerator.Current{get{return(Current);}}
		}
		/// <summary>
		/// Collection for typeId, which has at most one item in a valid document.
		/// </summary>
		internal class typeIdCollection:IEnumerable{
			private POCD_MT000040_LegalAuthenticator parent;
			internal POCD_MT000040_LegalAuthenticator Parent{set{parent = value;}}
			internal typeIdEnumerator GetEnumerator(){return new typeIdEnumerator(parent);}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {return GetEnumerator();}
		}
		/// <summary>
		/// Enumerator over typeId elements, bounded by the live typeIdCount.
		/// </summary>
		internal class typeIdEnumerator:IEnumerator{
			int nIndex;
			POCD_MT000040_LegalAuthenticator parent;
			internal typeIdEnumerator(POCD_MT000040_LegalAuthenticator par){
				parent = par;
				nIndex = -1;
			}
			public void Reset(){nIndex = -1;}
			public bool MoveNext(){
				nIndex++;
				return(nIndex < parent.typeIdCount);
			}
			/// <summary>
			/// Wraps the typeId node at the current index.
			/// </summary>
			internal POCD_MT000040_InfrastructureRoot_typeId Current{get{return(parent.GettypeIdAt(nIndex));}}
			object System.Collections.IEnumerator.Current{get{return(Current);}}
		}
		/// <summary>
		/// Collection for the repeating templateId elements.
		/// </summary>
		internal class templateIdCollection:IEnumerable{
			private POCD_MT000040_LegalAuthenticator parent;
			internal POCD_MT000040_LegalAuthenticator Parent{set{parent = value;}}
			internal templateIdEnumerator GetEnumerator(){return new templateIdEnumerator(parent);}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {return GetEnumerator();}
		}
		/// <summary>
		/// Enumerator over templateId elements. Indices count only templateId children.
		/// </summary>
		internal class templateIdEnumerator:IEnumerator{
			int nIndex;
			POCD_MT000040_LegalAuthenticator parent;
			internal templateIdEnumerator(POCD_MT000040_LegalAuthenticator par){
				parent = par;
				nIndex = -1;
			}
			public void Reset(){nIndex = -1;}
			public bool MoveNext(){
				nIndex++;
				return(nIndex < parent.templateIdCount);
			}
			/// <summary>
			/// Returns an II wrapper around the live templateId node at nIndex.
			/// </summary>
			internal II Current{get{return(parent.GettemplateIdAt(nIndex));}}
			object System.Collections.IEnumerator.Current{get{return(Current);}}
		}
		/// <summary>
		/// Collection for time, which should hold exactly one item.
		/// </summary>
		internal class timeCollection:IEnumerable{
			private POCD_MT000040_LegalAuthenticator parent;
			internal POCD_MT000040_LegalAuthenticator Parent{set{parent = value;}}
			internal timeEnumerator GetEnumerator(){return new timeEnumerator(parent);}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {return GetEnumerator();}
		}
		/// <summary>
		/// Enumerator over time elements, bounded by the live timeCount.
		/// </summary>
		internal class timeEnumerator:IEnumerator{
			int nIndex;
			POCD_MT000040_LegalAuthenticator parent;
			internal timeEnumerator(POCD_MT000040_LegalAuthenticator par){
				parent = par;
				nIndex = -1;
			}
			public void Reset(){nIndex = -1;}
			public bool MoveNext(){
				nIndex++;
				return(nIndex < parent.timeCount);
			}
			/// <summary>
			/// Wraps the time node at the current index as TS2.
			/// </summary>
			internal TS2 Current{get{return(parent.GettimeAt(nIndex));}}
			object System.Collections.IEnumerator.Current{get{return(Current);}}
		}
		/// <summary>
		/// Collection for signatureCode, which should hold exactly one item.
		/// </summary>
		internal class signatureCodeCollection:IEnumerable{
			private POCD_MT000040_LegalAuthenticator parent;
			internal POCD_MT000040_LegalAuthenticator Parent{set{parent = value;}}
			internal signatureCodeEnumerator GetEnumerator(){return new signatureCodeEnumerator(parent);}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {return GetEnumerator();}
		}
		/// <summary>
		/// Enumerator over signatureCode elements, bounded by the live signatureCodeCount.
		/// </summary>
		internal class signatureCodeEnumerator:IEnumerator{
			int nIndex;
			POCD_MT000040_LegalAuthenticator parent;
			internal signatureCodeEnumerator(POCD_MT000040_LegalAuthenticator par){
				parent = par;
				nIndex = -1;
			}
			public void Reset(){nIndex = -1;}
			public bool MoveNext(){
				nIndex++;
				return(nIndex < parent.signatureCodeCount);
			}
			/// <summary>
			/// Returns a CS2 wrapper around the live signatureCode node at nIndex.
			/// </summary>
			internal CS2 Current{get{return(parent.GetsignatureCodeAt(nIndex));}}
			object System.Collections.IEnumerator.Current{get{return(Current);}}
		}
		/// <summary>
		/// Collection for assignedEntity, which should hold exactly one item.
		/// </summary>
		internal class assignedEntityCollection:IEnumerable{
			private POCD_MT000040_LegalAuthenticator parent;
			internal POCD_MT000040_LegalAuthenticator Parent{set{parent = value;}}
			internal assignedEntityEnumerator GetEnumerator(){return new assignedEntityEnumerator(parent);}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {return GetEnumerator();}
		}
		/// <summary>
		/// Enumerator over assignedEntity elements, bounded by the live assignedEntityCount.
		/// </summary>
		internal class assignedEntityEnumerator:IEnumerator{
			int nIndex;
			POCD_MT000040_LegalAuthenticator parent;
			internal assignedEntityEnumerator(POCD_MT000040_LegalAuthenticator par){
				parent = par;
				nIndex = -1;
			}
			public void Reset(){nIndex = -1;}
			public bool MoveNext(){
				nIndex++;
				return(nIndex < parent.assignedEntityCount);
			}
			/// <summary>
			/// Returns a new wrapper around the live assignedEntity node at nIndex, so edits made
			/// through it change the document.
			/// </summary>
			internal POCD_MT000040_AssignedEntity Current{get{return(parent.GetassignedEntityAt(nIndex));}}
			object System.Collections.IEnumerator.Current{get{return(Current);}}
		}
	}
}
