using System;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 {
	///<summary>Represents a Dose Complex Data Type</summary>
	internal class DoseType : Node {
		/// <summary>
		/// Field initializers run before any constructor body, so every collection exists by the
		/// time SetCollectionParents wires it to this instance.
		/// </summary>
		internal DoseCompositeIndicatorCollection MyDoseCompositeIndicators = new DoseCompositeIndicatorCollection();
		internal DoseDeliveryMethodTextCollection MyDoseDeliveryMethodTexts = new DoseDeliveryMethodTextCollection();
		internal DoseDeliveryMethodCodeQualifierCollection MyDoseDeliveryMethodCodeQualifiers = new DoseDeliveryMethodCodeQualifierCollection();
		internal DoseDeliveryMethodCodeCollection MyDoseDeliveryMethodCodes = new DoseDeliveryMethodCodeCollection();
		internal DoseDeliveryMethodModifierTextCollection MyDoseDeliveryMethodModifierTexts = new DoseDeliveryMethodModifierTextCollection();
		internal DoseDeliveryMethodModifierCodeQualifierCollection MyDoseDeliveryMethodModifierCodeQualifiers = new DoseDeliveryMethodModifierCodeQualifierCollection();
		internal DoseDeliveryMethodModifierCodeCollection MyDoseDeliveryMethodModifierCodes = new DoseDeliveryMethodModifierCodeCollection();
		internal DoseQuantityCollection MyDoseQuantitys = new DoseQuantityCollection();
		internal DoseFormTextCollection MyDoseFormTexts = new DoseFormTextCollection();
		internal DoseFormCodeQualifierCollection MyDoseFormCodeQualifiers = new DoseFormCodeQualifierCollection();
		internal DoseFormCodeCollection MyDoseFormCodes = new DoseFormCodeCollection();
		internal DoseRangeModifierCollection MyDoseRangeModifiers = new DoseRangeModifierCollection();
				
		///<summary>Initializes a DoseType from an XmlDocument object</summary>
		internal DoseType(XmlDocument doc) : base(doc) { 
			// Must run in every constructor; without it each collection keeps a null parent, and
			// any enumerator it creates fails on its first MoveNext.
			SetCollectionParents();
		}
		///<summary>Initializes a DoseType from an XmlNode object</summary>
		internal DoseType(XmlNode node) : base(node) {
			// Same wiring as the other constructors, so enumeration works no matter how the
			// instance was built.
			SetCollectionParents();
		}
		///<summary>Initializes a DoseType from a GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node object</summary>
		internal DoseType(Node node) : base(node) { 
			// Same wiring as the other constructors, so enumeration works no matter how the
			// instance was built.
			SetCollectionParents();
		}
		///<summary>Initializes a DoseType from a GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document object</summary>
		internal DoseType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) { 
			// Same wiring as the other constructors, so enumeration works no matter how the
			// instance was built.
			SetCollectionParents();
		}
		
		///<summary>Adjusts prefixes on the instance and all child nodes</summary>
		internal override void AdjustPrefix() {
			
			// Each child element name gets its own pass, matched by namespace and local name. The
			// passes follow the same field order as the collections, and a name with no matching
			// children simply skips its loop.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseCompositeIndicator"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseCompositeIndicator", curNode)) {
				// The second argument is passed as true for every child element kind in this type.
				InternalAdjustPrefix(curNode, true);
			}
			
			// Only elements in the messaging namespace are matched; a same-named element in
			// another namespace is left alone.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodText"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodText", curNode)) {
				InternalAdjustPrefix(curNode, true);
			}
			
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodCodeQualifier"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodCodeQualifier", curNode)) {
				InternalAdjustPrefix(curNode, true);
			}
			
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodCode"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodCode", curNode)) {
				InternalAdjustPrefix(curNode, true);
			}
			
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodModifierText"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodModifierText", curNode)) {
				InternalAdjustPrefix(curNode, true);
			}
			
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodModifierCodeQualifier"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodModifierCodeQualifier", curNode)) {
				InternalAdjustPrefix(curNode, true);
			}
			
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodModifierCode"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodModifierCode", curNode)) {
				InternalAdjustPrefix(curNode, true);
			}
			
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseQuantity"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseQuantity", curNode)) {
				InternalAdjustPrefix(curNode, true);
			}
			
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseFormText"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseFormText", curNode)) {
				InternalAdjustPrefix(curNode, true);
			}
			
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseFormCodeQualifier"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseFormCodeQualifier", curNode)) {
				InternalAdjustPrefix(curNode, true);
			}
			
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseFormCode"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseFormCode", curNode)) {
				InternalAdjustPrefix(curNode, true);
			}
			
			// This is the last child kind. Adding a new field to the type needs its own loop here,
			// or its prefix is never adjusted.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseRangeModifier"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseRangeModifier", curNode)) {
				InternalAdjustPrefix(curNode, true);
			}
			
		}
		
		///<summary>Sets the xsi:type attribute, if necessary</summary>
		internal void SetXsiType() {
			// The cast assumes the wrapped node is an element. Any other node kind throws
			// InvalidCastException before the attribute is set.
			XmlElement elem = (XmlElement)domNode;
			// Writes type="Dose" in the XML Schema instance namespace. An existing attribute with
			// the same name is overwritten, so repeated calls leave a single attribute.
			elem.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "Dose");
		}
		///<summary>Sets the parent for all child collections</summary>
		private void SetCollectionParents() {
			// Every collection field must be assigned here. The Parent setter is the only way the
			// collection learns which DOM it enumerates.
			MyDoseCompositeIndicators.Parent = this;
			MyDoseDeliveryMethodTexts.Parent = this;
			MyDoseDeliveryMethodCodeQualifiers.Parent = this;
			MyDoseDeliveryMethodCodes.Parent = this;
			MyDoseDeliveryMethodModifierTexts.Parent = this;
			MyDoseDeliveryMethodModifierCodeQualifiers.Parent = this;
			MyDoseDeliveryMethodModifierCodes.Parent = this;
			MyDoseQuantitys.Parent = this;
			MyDoseFormTexts.Parent = this;
			MyDoseFormCodeQualifiers.Parent = this;
			MyDoseFormCodes.Parent = this;
			MyDoseRangeModifiers.Parent = this;
		}
		
		///<summary>Returns the min count of DoseCompositeIndicator</summary>
		internal static int DoseCompositeIndicatorMinCount { get { return 1; } }
		
		///<summary>Returns the max count of DoseCompositeIndicator</summary>
		internal static int DoseCompositeIndicatorMaxCount { get { return 1; } }
		
		///<summary>Returns the current count of DoseCompositeIndicator</summary>
		internal int DoseCompositeIndicatorCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DoseCompositeIndicator"); } }
	
		///<summary>Returns (but doesn't advance) the current DoseCompositeIndicator node</summary>
		internal DoseCompositeIndicatorType DoseCompositeIndicator { get { return GetDoseCompositeIndicatorAt(0); } }

		///<summary>Returns the min count of DoseCompositeIndicator</summary>
		internal static int GetDoseCompositeIndicatorMinCount() { return 1; } 
		
		///<summary>Returns the max count of DoseCompositeIndicator</summary>
		internal static int GetDoseCompositeIndicatorMaxCount() { return 1; } 
		
		///<summary>Returns the current count of DoseCompositeIndicator</summary>
		internal int GetDoseCompositeIndicatorCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DoseCompositeIndicator"); } 
		
		///<summary>Returns True if an instance of DoseCompositeIndicator is present</summary>
		internal bool HasDoseCompositeIndicator() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseCompositeIndicator"); }

		///<summary>Creates a new DoseCompositeIndicatorType instance</summary>
		internal DoseCompositeIndicatorType NewDoseCompositeIndicator() { return new DoseCompositeIndicatorType(); }
		
		///<summary>Returns the DoseCompositeIndicator at the specified index</summary>
		internal DoseCompositeIndicatorType GetDoseCompositeIndicatorAt(int index) { return new DoseCompositeIndicatorType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseCompositeIndicator", index))); } 

		///<summary>Returns a cursor to traverse the collection of DoseCompositeIndicators</summary>
		internal XmlNode GetStartingDoseCompositeIndicatorCursor() { return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseCompositeIndicator"); } 
		
		///<summary>Returns the next DoseCompositeIndicator</summary>
		internal XmlNode GetAdvancedDoseCompositeIndicatorCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseCompositeIndicator", curNode); }
		
		///<summary>Returns the DoseCompositeIndicator value at the supplied cursor</summary>
		internal DoseCompositeIndicatorType GetDoseCompositeIndicatorValueAtCursor(XmlNode curNode) {
			// A null cursor means traversal already ended. Reading past the end throws
			// XmlException instead of returning an empty value.
			if (curNode == null) throw new XmlException("Out of range");
			// Takes InnerText, so any nested markup is flattened into one string.
			return new DoseCompositeIndicatorType(curNode.InnerText); 
		}
		
		///<summary>Returns the DoseCompositeIndicator</summary>
		internal DoseCompositeIndicatorType GetDoseCompositeIndicator() { return GetDoseCompositeIndicatorAt(0); } 
		
		///<summary>Removes the DoseCompositeIndicator at the specified index</summary>
		internal void RemoveDoseCompositeIndicatorAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseCompositeIndicator", index); } 
		
		///<summary>Removes the DoseCompositeIndicator</summary>
		internal void RemoveDoseCompositeIndicator() { RemoveDoseCompositeIndicatorAt(0); } 
		
		///<summary>Adds the specified DoseCompositeIndicator</summary>
		internal XmlNode AddDoseCompositeIndicator(DoseCompositeIndicatorType newValue) {if (!newValue.IsNull()) return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseCompositeIndicator", newValue.ToString()); else return null; } 
		
		///<summary>Inserts the specified DoseCompositeIndicator at the specified index</summary>
		internal void InsertDoseCompositeIndicatorAt(DoseCompositeIndicatorType newValue, int index) { if (!newValue.IsNull())InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseCompositeIndicator", index, newValue.ToString()); } 
		
		///<summary>Replaces the DoseCompositeIndicator at the specified index with the supplied value</summary>
		internal void ReplaceDoseCompositeIndicatorAt(DoseCompositeIndicatorType newValue, int index) { ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseCompositeIndicator", index, newValue.ToString()); } 
		
		///<summary>Returns the min count of DoseDeliveryMethodText</summary>
		internal static int DoseDeliveryMethodTextMinCount { get { return 0; } }
		
		///<summary>Returns the max count of DoseDeliveryMethodText</summary>
		internal static int DoseDeliveryMethodTextMaxCount { get { return 1; } }
		
		///<summary>Returns the current count of DoseDeliveryMethodText</summary>
		internal int DoseDeliveryMethodTextCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodText"); } }
	
		///<summary>Returns (but doesn't advance) the current DoseDeliveryMethodText node</summary>
		internal an__50 DoseDeliveryMethodText { get { return GetDoseDeliveryMethodTextAt(0); } }

		///<summary>Returns the min count of DoseDeliveryMethodText</summary>
		internal static int GetDoseDeliveryMethodTextMinCount() { return 0; } 
		
		///<summary>Returns the max count of DoseDeliveryMethodText</summary>
		internal static int GetDoseDeliveryMethodTextMaxCount() { return 1; } 
		
		///<summary>Returns the current count of DoseDeliveryMethodText</summary>
		internal int GetDoseDeliveryMethodTextCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodText"); } 
		
		///<summary>Returns True if an instance of DoseDeliveryMethodText is present</summary>
		internal bool HasDoseDeliveryMethodText() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodText"); }

		///<summary>Creates a new an__50 instance</summary>
		internal an__50 NewDoseDeliveryMethodText() { return new an__50(); }
		
		///<summary>Returns the DoseDeliveryMethodText at the specified index</summary>
		internal an__50 GetDoseDeliveryMethodTextAt(int index) { return new an__50(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodText", index))); } 

		///<summary>Returns a cursor to traverse the collection of DoseDeliveryMethodTexts</summary>
		internal XmlNode GetStartingDoseDeliveryMethodTextCursor() { return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodText"); } 
		
		///<summary>Returns the next DoseDeliveryMethodText</summary>
		internal XmlNode GetAdvancedDoseDeliveryMethodTextCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodText", curNode); }
		
		///<summary>Returns the DoseDeliveryMethodText value at the supplied cursor</summary>
		internal an__50 GetDoseDeliveryMethodTextValueAtCursor(XmlNode curNode) {
			if (curNode == null) throw new XmlException("Out of range");
			return new an__50(curNode.InnerText); 
		}
		
		///<summary>Returns the DoseDeliveryMethodText</summary>
		internal an__50 GetDoseDeliveryMethodText() { return GetDoseDeliveryMethodTextAt(0); } 
		
		///<summary>Removes the DoseDeliveryMethodText at the specified index</summary>
		internal void RemoveDoseDeliveryMethodTextAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodText", index); } 
		
		///<summary>Removes the DoseDeliveryMethodText</summary>
		internal void RemoveDoseDeliveryMethodText() { RemoveDoseDeliveryMethodTextAt(0); } 
		
		///<summary>Adds the specified DoseDeliveryMethodText</summary>
		internal XmlNode AddDoseDeliveryMethodText(an__50 newValue) {if (!newValue.IsNull()) return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodText", newValue.ToString()); else return null; } 
		
		///<summary>Inserts the specified DoseDeliveryMethodText at the specified index</summary>
		internal void InsertDoseDeliveryMethodTextAt(an__50 newValue, int index) { if (!newValue.IsNull())InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodText", index, newValue.ToString()); } 
		
		///<summary>Replaces the DoseDeliveryMethodText at the specified index with the supplied value</summary>
		internal void ReplaceDoseDeliveryMethodTextAt(an__50 newValue, int index) { ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodText", index, newValue.ToString()); } 
		
		///<summary>Returns the min count of DoseDeliveryMethodCodeQualifier</summary>
		internal static int DoseDeliveryMethodCodeQualifierMinCount { get { return 0; } }
		
		///<summary>Returns the max count of DoseDeliveryMethodCodeQualifier</summary>
		internal static int DoseDeliveryMethodCodeQualifierMaxCount { get { return 1; } }
		
		///<summary>Returns the current count of DoseDeliveryMethodCodeQualifier</summary>
		internal int DoseDeliveryMethodCodeQualifierCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodCodeQualifier"); } }
	
		///<summary>Returns (but doesn't advance) the current DoseDeliveryMethodCodeQualifier node</summary>
		internal TerminologyType DoseDeliveryMethodCodeQualifier { get { return GetDoseDeliveryMethodCodeQualifierAt(0); } }

		///<summary>Returns the min count of DoseDeliveryMethodCodeQualifier</summary>
		internal static int GetDoseDeliveryMethodCodeQualifierMinCount() { return 0; } 
		
		///<summary>Returns the max count of DoseDeliveryMethodCodeQualifier</summary>
		internal static int GetDoseDeliveryMethodCodeQualifierMaxCount() { return 1; } 
		
		///<summary>Returns the current count of DoseDeliveryMethodCodeQualifier</summary>
		internal int GetDoseDeliveryMethodCodeQualifierCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodCodeQualifier"); } 
		
		///<summary>Returns True if an instance of DoseDeliveryMethodCodeQualifier is present</summary>
		internal bool HasDoseDeliveryMethodCodeQualifier() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodCodeQualifier"); }

		///<summary>Creates a new TerminologyTypeType instance</summary>
		internal TerminologyType NewDoseDeliveryMethodCodeQualifier() { return new TerminologyType(); }
		
		///<summary>Returns the DoseDeliveryMethodCodeQualifier at the specified index</summary>
		internal TerminologyType GetDoseDeliveryMethodCodeQualifierAt(int index) { return new TerminologyType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodCodeQualifier", index))); } 

		///<summary>Returns a cursor to traverse the collection of DoseDeliveryMethodCodeQualifiers</summary>
		internal XmlNode GetStartingDoseDeliveryMethodCodeQualifierCursor() { return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodCodeQualifier"); } 
		
		///<summary>Returns the next DoseDeliveryMethodCodeQualifier</summary>
		internal XmlNode GetAdvancedDoseDeliveryMethodCodeQualifierCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodCodeQualifier", curNode); }
		
		///<summary>Returns the DoseDeliveryMethodCodeQualifier value at the supplied cursor</summary>
		internal TerminologyType GetDoseDeliveryMethodCodeQualifierValueAtCursor(XmlNode curNode) {
			if (curNode == null) throw new XmlException("Out of range");
			return new TerminologyType(curNode.InnerText); 
		}
		
		///<summary>Returns the DoseDeliveryMethodCodeQualifier</summary>
		internal TerminologyType GetDoseDeliveryMethodCodeQualifier() { return GetDoseDeliveryMethodCodeQualifierAt(0); } 
		
		///<summary>Removes the DoseDeliveryMethodCodeQualifier at the specified index</summary>
		internal void RemoveDoseDeliveryMethodCodeQualifierAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodCodeQualifier", index); } 
		
		///<summary>Removes the DoseDeliveryMethodCodeQualifier</summary>
		internal void RemoveDoseDeliveryMethodCodeQualifier() { RemoveDoseDeliveryMethodCodeQualifierAt(0); } 
		
		///<summary>Adds the specified DoseDeliveryMethodCodeQualifier</summary>
		internal XmlNode AddDoseDeliveryMethodCodeQualifier(TerminologyType newValue) {if (!newValue.IsNull()) return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodCodeQualifier", newValue.ToString()); else return null; } 
		
		///<summary>Inserts the specified DoseDeliveryMethodCodeQualifier at the specified index</summary>
		internal void InsertDoseDeliveryMethodCodeQualifierAt(TerminologyType newValue, int index) { if (!newValue.IsNull())InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodCodeQualifier", index, newValue.ToString()); } 
		
		///<summary>Replaces the DoseDeliveryMethodCodeQualifier at the specified index with the supplied value</summary>
		internal void ReplaceDoseDeliveryMethodCodeQualifierAt(TerminologyType newValue, int index) { ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodCodeQualifier", index, newValue.ToString()); } 
		
		///<summary>Returns the min count of DoseDeliveryMethodCode</summary>
		internal static int DoseDeliveryMethodCodeMinCount { get { return 0; } }
		
		///<summary>Returns the max count of DoseDeliveryMethodCode</summary>
		internal static int DoseDeliveryMethodCodeMaxCount { get { return 1; } }
		
		///<summary>Returns the current count of DoseDeliveryMethodCode</summary>
		internal int DoseDeliveryMethodCodeCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodCode"); } }
	
		///<summary>Returns (but doesn't advance) the current DoseDeliveryMethodCode node</summary>
		internal an__15 DoseDeliveryMethodCode { get { return GetDoseDeliveryMethodCodeAt(0); } }

		///<summary>Returns the min count of DoseDeliveryMethodCode</summary>
		internal static int GetDoseDeliveryMethodCodeMinCount() { return 0; } 
		
		///<summary>Returns the max count of DoseDeliveryMethodCode</summary>
		internal static int GetDoseDeliveryMethodCodeMaxCount() { return 1; } 
		
		///<summary>Returns the current count of DoseDeliveryMethodCode</summary>
		internal int GetDoseDeliveryMethodCodeCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodCode"); } 
		
		///<summary>Returns True if an instance of DoseDeliveryMethodCode is present</summary>
		internal bool HasDoseDeliveryMethodCode() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodCode"); }

		///<summary>Creates a new an__15 instance</summary>
		internal an__15 NewDoseDeliveryMethodCode() { return new an__15(); }
		
		///<summary>Returns the DoseDeliveryMethodCode at the specified index</summary>
		internal an__15 GetDoseDeliveryMethodCodeAt(int index) { return new an__15(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodCode", index))); } 

		///<summary>Returns a cursor to traverse the collection of DoseDeliveryMethodCodes</summary>
		internal XmlNode GetStartingDoseDeliveryMethodCodeCursor() { return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodCode"); } 
		
		///<summary>Returns the next DoseDeliveryMethodCode</summary>
		internal XmlNode GetAdvancedDoseDeliveryMethodCodeCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodCode", curNode); }
		
		///<summary>Returns the DoseDeliveryMethodCode value at the supplied cursor</summary>
		internal an__15 GetDoseDeliveryMethodCodeValueAtCursor(XmlNode curNode) {
			if (curNode == null) throw new XmlException("Out of range");
			return new an__15(curNode.InnerText); 
		}
		
		///<summary>Returns the DoseDeliveryMethodCode</summary>
		internal an__15 GetDoseDeliveryMethodCode() { return GetDoseDeliveryMethodCodeAt(0); } 
		
		///<summary>Removes the DoseDeliveryMethodCode at the specified index</summary>
		internal void RemoveDoseDeliveryMethodCodeAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodCode", index); } 
		
		///<summary>Removes the DoseDeliveryMethodCode</summary>
		internal void RemoveDoseDeliveryMethodCode() { RemoveDoseDeliveryMethodCodeAt(0); } 
		
		///<summary>Adds the specified DoseDeliveryMethodCode</summary>
		internal XmlNode AddDoseDeliveryMethodCode(an__15 newValue) {if (!newValue.IsNull()) return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodCode", newValue.ToString()); else return null; } 
		
		///<summary>Inserts the specified DoseDeliveryMethodCode at the specified index</summary>
		internal void InsertDoseDeliveryMethodCodeAt(an__15 newValue, int index) { if (!newValue.IsNull())InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodCode", index, newValue.ToString()); } 
		
		///<summary>Replaces the DoseDeliveryMethodCode at the specified index with the supplied value</summary>
		internal void ReplaceDoseDeliveryMethodCodeAt(an__15 newValue, int index) { ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodCode", index, newValue.ToString()); } 
		
		///<summary>Returns the min count of DoseDeliveryMethodModifierText</summary>
		internal static int DoseDeliveryMethodModifierTextMinCount { get { return 0; } }
		
		///<summary>Returns the max count of DoseDeliveryMethodModifierText</summary>
		internal static int DoseDeliveryMethodModifierTextMaxCount { get { return 1; } }
		
		///<summary>Returns the current count of DoseDeliveryMethodModifierText</summary>
		internal int DoseDeliveryMethodModifierTextCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodModifierText"); } }
	
		///<summary>Returns (but doesn't advance) the current DoseDeliveryMethodModifierText node</summary>
		internal an__50 DoseDeliveryMethodModifierText { get { return GetDoseDeliveryMethodModifierTextAt(0); } }

		///<summary>Returns the min count of DoseDeliveryMethodModifierText</summary>
		internal static int GetDoseDeliveryMethodModifierTextMinCount() { return 0; } 
		
		///<summary>Returns the max count of DoseDeliveryMethodModifierText</summary>
		internal static int GetDoseDeliveryMethodModifierTextMaxCount() { return 1; } 
		
		///<summary>Returns the current count of DoseDeliveryMethodModifierText</summary>
		internal int GetDoseDeliveryMethodModifierTextCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodModifierText"); } 
		
		///<summary>Returns True if an instance of DoseDeliveryMethodModifierText is present</summary>
		internal bool HasDoseDeliveryMethodModifierText() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodModifierText"); }

		///<summary>Creates a new an__50 instance</summary>
		internal an__50 NewDoseDeliveryMethodModifierText() { return new an__50(); }
		
		///<summary>Returns the DoseDeliveryMethodModifierText at the specified index</summary>
		internal an__50 GetDoseDeliveryMethodModifierTextAt(int index) { return new an__50(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodModifierText", index))); } 

		///<summary>Returns a cursor to traverse the collection of DoseDeliveryMethodModifierTexts</summary>
		internal XmlNode GetStartingDoseDeliveryMethodModifierTextCursor() { return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodModifierText"); } 
		
		///<summary>Returns the next DoseDeliveryMethodModifierText</summary>
		internal XmlNode GetAdvancedDoseDeliveryMethodModifierTextCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodModifierText", curNode); }
		
		///<summary>Returns the DoseDeliveryMethodModifierText value at the supplied cursor</summary>
		internal an__50 GetDoseDeliveryMethodModifierTextValueAtCursor(XmlNode curNode) {
			if (curNode == null) throw new XmlException("Out of range");
			return new an__50(curNode.InnerText); 
		}
		
		///<summary>Returns the DoseDeliveryMethodModifierText</summary>
		internal an__50 GetDoseDeliveryMethodModifierText() { return GetDoseDeliveryMethodModifierTextAt(0); } 
		
		///<summary>Removes the DoseDeliveryMethodModifierText at the specified index</summary>
		internal void RemoveDoseDeliveryMethodModifierTextAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodModifierText", index); } 
		
		///<summary>Removes the DoseDeliveryMethodModifierText</summary>
		internal void RemoveDoseDeliveryMethodModifierText() { RemoveDoseDeliveryMethodModifierTextAt(0); } 
		
		///<summary>Adds the specified DoseDeliveryMethodModifierText</summary>
		internal XmlNode AddDoseDeliveryMethodModifierText(an__50 newValue) {if (!newValue.IsNull()) return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodModifierText", newValue.ToString()); else return null; } 
		
		///<summary>Inserts the specified DoseDeliveryMethodModifierText at the specified index</summary>
		internal void InsertDoseDeliveryMethodModifierTextAt(an__50 newValue, int index) { if (!newValue.IsNull())InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodModifierText", index, newValue.ToString()); } 
		
		///<summary>Replaces the DoseDeliveryMethodModifierText at the specified index with the supplied value</summary>
		internal void ReplaceDoseDeliveryMethodModifierTextAt(an__50 newValue, int index) { ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodModifierText", index, newValue.ToString()); } 
		
		///<summary>Returns the min count of DoseDeliveryMethodModifierCodeQualifier</summary>
		internal static int DoseDeliveryMethodModifierCodeQualifierMinCount { get { return 0; } }
		
		///<summary>Returns the max count of DoseDeliveryMethodModifierCodeQualifier</summary>
		internal static int DoseDeliveryMethodModifierCodeQualifierMaxCount { get { return 1; } }
		
		///<summary>Returns the current count of DoseDeliveryMethodModifierCodeQualifier</summary>
		internal int DoseDeliveryMethodModifierCodeQualifierCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodModifierCodeQualifier"); } }
	
		///<summary>Returns (but doesn't advance) the current DoseDeliveryMethodModifierCodeQualifier node</summary>
		internal TerminologyType DoseDeliveryMethodModifierCodeQualifier { get { return GetDoseDeliveryMethodModifierCodeQualifierAt(0); } }

		///<summary>Returns the min count of DoseDeliveryMethodModifierCodeQualifier</summary>
		internal static int GetDoseDeliveryMethodModifierCodeQualifierMinCount() { return 0; } 
		
		///<summary>Returns the max count of DoseDeliveryMethodModifierCodeQualifier</summary>
		internal static int GetDoseDeliveryMethodModifierCodeQualifierMaxCount() { return 1; } 
		
		///<summary>Returns the current count of DoseDeliveryMethodModifierCodeQualifier</summary>
		internal int GetDoseDeliveryMethodModifierCodeQualifierCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodModifierCodeQualifier"); } 
		
		///<summary>Returns True if an instance of DoseDeliveryMethodModifierCodeQualifier is present</summary>
		internal bool HasDoseDeliveryMethodModifierCodeQualifier() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodModifierCodeQualifier"); }

		///<summary>Creates a new TerminologyTypeType instance</summary>
		internal TerminologyType NewDoseDeliveryMethodModifierCodeQualifier() { return new TerminologyType(); }
		
		///<summary>Returns the DoseDeliveryMethodModifierCodeQualifier at the specified index</summary>
		internal TerminologyType GetDoseDeliveryMethodModifierCodeQualifierAt(int index) { return new TerminologyType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodModifierCodeQualifier", index))); } 

		///<summary>Returns a cursor to traverse the collection of DoseDeliveryMethodModifierCodeQualifiers</summary>
		internal XmlNode GetStartingDoseDeliveryMethodModifierCodeQualifierCursor() { return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodModifierCodeQualifier"); } 
		
		///<summary>Returns the next DoseDeliveryMethodModifierCodeQualifier</summary>
		internal XmlNode GetAdvancedDoseDeliveryMethodModifierCodeQualifierCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodModifierCodeQualifier", curNode); }
		
		///<summary>Returns the DoseDeliveryMethodModifierCodeQualifier value at the supplied cursor</summary>
		internal TerminologyType GetDoseDeliveryMethodModifierCodeQualifierValueAtCursor(XmlNode curNode) {
			if (curNode == null) throw new XmlException("Out of range");
			return new TerminologyType(curNode.InnerText); 
		}
		
		///<summary>Returns the DoseDeliveryMethodModifierCodeQualifier</summary>
		internal TerminologyType GetDoseDeliveryMethodModifierCodeQualifier() { return GetDoseDeliveryMethodModifierCodeQualifierAt(0); } 
		
		///<summary>Removes the DoseDeliveryMethodModifierCodeQualifier at the specified index</summary>
		internal void RemoveDoseDeliveryMethodModifierCodeQualifierAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodModifierCodeQualifier", index); } 
		
		///<summary>Removes the DoseDeliveryMethodModifierCodeQualifier</summary>
		internal void RemoveDoseDeliveryMethodModifierCodeQualifier() { RemoveDoseDeliveryMethodModifierCodeQualifierAt(0); } 
		
		///<summary>Adds the specified DoseDeliveryMethodModifierCodeQualifier</summary>
		internal XmlNode AddDoseDeliveryMethodModifierCodeQualifier(TerminologyType newValue) {if (!newValue.IsNull()) return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodModifierCodeQualifier", newValue.ToString()); else return null; } 
		
		///<summary>Inserts the specified DoseDeliveryMethodModifierCodeQualifier at the specified index</summary>
		internal void InsertDoseDeliveryMethodModifierCodeQualifierAt(TerminologyType newValue, int index) { if (!newValue.IsNull())InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodModifierCodeQualifier", index, newValue.ToString()); } 
		
		///<summary>Replaces the DoseDeliveryMethodModifierCodeQualifier at the specified index with the supplied value</summary>
		internal void ReplaceDoseDeliveryMethodModifierCodeQualifierAt(TerminologyType newValue, int index) { ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodModifierCodeQualifier", index, newValue.ToString()); } 
		
		///<summary>Returns the min count of DoseDeliveryMethodModifierCode</summary>
		internal static int DoseDeliveryMethodModifierCodeMinCount { get { return 0; } }
		
		///<summary>Returns the max count of DoseDeliveryMethodModifierCode</summary>
		internal static int DoseDeliveryMethodModifierCodeMaxCount { get { return 1; } }
		
		///<summary>Returns the current count of DoseDeliveryMethodModifierCode</summary>
		internal int DoseDeliveryMethodModifierCodeCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodModifierCode"); } }
	
		///<summary>Returns (but doesn't advance) the current DoseDeliveryMethodModifierCode node</summary>
		internal an__15 DoseDeliveryMethodModifierCode { get { return GetDoseDeliveryMethodModifierCodeAt(0); } }

		///<summary>Returns the min count of DoseDeliveryMethodModifierCode</summary>
		internal static int GetDoseDeliveryMethodModifierCodeMinCount() { return 0; } 
		
		///<summary>Returns the max count of DoseDeliveryMethodModifierCode</summary>
		internal static int GetDoseDeliveryMethodModifierCodeMaxCount() { return 1; } 
		
		///<summary>Returns the current count of DoseDeliveryMethodModifierCode</summary>
		internal int GetDoseDeliveryMethodModifierCodeCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodModifierCode"); } 
		
		///<summary>Returns True if an instance of DoseDeliveryMethodModifierCode is present</summary>
		internal bool HasDoseDeliveryMethodModifierCode() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodModifierCode"); }

		///<summary>Creates a new an__15 instance</summary>
		internal an__15 NewDoseDeliveryMethodModifierCode() { return new an__15(); }
		
		///<summary>Returns the DoseDeliveryMethodModifierCode at the specified index</summary>
		internal an__15 GetDoseDeliveryMethodModifierCodeAt(int index) { return new an__15(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodModifierCode", index))); } 

		///<summary>Returns a cursor to traverse the collection of DoseDeliveryMethodModifierCodes</summary>
		internal XmlNode GetStartingDoseDeliveryMethodModifierCodeCursor() { return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodModifierCode"); } 
		
		///<summary>Returns the next DoseDeliveryMethodModifierCode</summary>
		internal XmlNode GetAdvancedDoseDeliveryMethodModifierCodeCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodModifierCode", curNode); }
		
		///<summary>Returns the DoseDeliveryMethodModifierCode value at the supplied cursor</summary>
		internal an__15 GetDoseDeliveryMethodModifierCodeValueAtCursor(XmlNode curNode) {
			if (curNode == null) throw new XmlException("Out of range");
			return new an__15(curNode.InnerText); 
		}
		
		///<summary>Returns the DoseDeliveryMethodModifierCode</summary>
		internal an__15 GetDoseDeliveryMethodModifierCode() { return GetDoseDeliveryMethodModifierCodeAt(0); } 
		
		///<summary>Removes the DoseDeliveryMethodModifierCode at the specified index</summary>
		internal void RemoveDoseDeliveryMethodModifierCodeAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodModifierCode", index); } 
		
		///<summary>Removes the DoseDeliveryMethodModifierCode</summary>
		internal void RemoveDoseDeliveryMethodModifierCode() { RemoveDoseDeliveryMethodModifierCodeAt(0); } 
		
		///<summary>Adds the specified DoseDeliveryMethodModifierCode</summary>
		internal XmlNode AddDoseDeliveryMethodModifierCode(an__15 newValue) {if (!newValue.IsNull()) return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodModifierCode", newValue.ToString()); else return null; } 
		
		///<summary>Inserts the specified DoseDeliveryMethodModifierCode at the specified index</summary>
		internal void InsertDoseDeliveryMethodModifierCodeAt(an__15 newValue, int index) { if (!newValue.IsNull())InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodModifierCode", index, newValue.ToString()); } 
		
		///<summary>Replaces the DoseDeliveryMethodModifierCode at the specified index with the supplied value</summary>
		internal void ReplaceDoseDeliveryMethodModifierCodeAt(an__15 newValue, int index) { ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseDeliveryMethodModifierCode", index, newValue.ToString()); } 
		
		///<summary>Returns the min count of DoseQuantity</summary>
		internal static int DoseQuantityMinCount { get { return 0; } }
		
		///<summary>Returns the max count of DoseQuantity</summary>
		internal static int DoseQuantityMaxCount { get { return 1; } }
		
		///<summary>Returns the current count of DoseQuantity</summary>
		internal int DoseQuantityCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DoseQuantity"); } }
	
		///<summary>Returns (but doesn't advance) the current DoseQuantity node</summary>
		internal n__18 DoseQuantity { get { return GetDoseQuantityAt(0); } }

		///<summary>Returns the min count of DoseQuantity</summary>
		internal static int GetDoseQuantityMinCount() { return 0; } 
		
		///<summary>Returns the max count of DoseQuantity</summary>
		internal static int GetDoseQuantityMaxCount() { return 1; } 
		
		///<summary>Returns the current count of DoseQuantity</summary>
		internal int GetDoseQuantityCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DoseQuantity"); } 
		
		///<summary>Returns True if an instance of DoseQuantity is present</summary>
		internal bool HasDoseQuantity() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseQuantity"); }

		///<summary>Creates a new n__18 instance</summary>
		internal n__18 NewDoseQuantity() { return new n__18(); }
		
		///<summary>Returns the DoseQuantity at the specified index</summary>
		internal n__18 GetDoseQuantityAt(int index) { return new n__18(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseQuantity", index))); } 

		///<summary>Returns a cursor to traverse the collection of DoseQuantitys</summary>
		internal XmlNode GetStartingDoseQuantityCursor() { return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseQuantity"); } 
		
		///<summary>Returns the next DoseQuantity</summary>
		internal XmlNode GetAdvancedDoseQuantityCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseQuantity", curNode); }
		
		///<summary>Returns the DoseQuantity value at the supplied cursor</summary>
		internal n__18 GetDoseQuantityValueAtCursor(XmlNode curNode) {
			if (curNode == null) throw new XmlException("Out of range");
			return new n__18(curNode.InnerText); 
		}
		
		///<summary>Returns the DoseQuantity</summary>
		internal n__18 GetDoseQuantity() { return GetDoseQuantityAt(0); } 
		
		///<summary>Removes the DoseQuantity at the specified index</summary>
		internal void RemoveDoseQuantityAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseQuantity", index); } 
		
		///<summary>Removes the DoseQuantity</summary>
		internal void RemoveDoseQuantity() { RemoveDoseQuantityAt(0); } 
		
		///<summary>Adds the specified DoseQuantity</summary>
		internal XmlNode AddDoseQuantity(n__18 newValue) {if (!newValue.IsNull()) return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseQuantity", newValue.ToString()); else return null; } 
		
		///<summary>Inserts the specified DoseQuantity at the specified index</summary>
		internal void InsertDoseQuantityAt(n__18 newValue, int index) { if (!newValue.IsNull())InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseQuantity", index, newValue.ToString()); } 
		
		///<summary>Replaces the DoseQuantity at the specified index with the supplied value</summary>
		internal void ReplaceDoseQuantityAt(n__18 newValue, int index) { ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseQuantity", index, newValue.ToString()); } 
		
		///<summary>Returns the min count of DoseFormText</summary>
		internal static int DoseFormTextMinCount { get { return 0; } }
		
		///<summary>Returns the max count of DoseFormText</summary>
		internal static int DoseFormTextMaxCount { get { return 1; } }
		
		///<summary>Returns the current count of DoseFormText</summary>
		internal int DoseFormTextCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DoseFormText"); } }
	
		///<summary>Returns (but doesn't advance) the current DoseFormText node</summary>
		internal an__50 DoseFormText { get { return GetDoseFormTextAt(0); } }

		///<summary>Returns the min count of DoseFormText</summary>
		internal static int GetDoseFormTextMinCount() { return 0; } 
		
		///<summary>Returns the max count of DoseFormText</summary>
		internal static int GetDoseFormTextMaxCount() { return 1; } 
		
		///<summary>Returns the current count of DoseFormText</summary>
		internal int GetDoseFormTextCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DoseFormText"); } 
		
		///<summary>Returns True if an instance of DoseFormText is present</summary>
		internal bool HasDoseFormText() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseFormText"); }

		///<summary>Creates a new an__50 instance</summary>
		internal an__50 NewDoseFormText() { return new an__50(); }
		
		///<summary>Returns the DoseFormText at the specified index</summary>
		internal an__50 GetDoseFormTextAt(int index) { return new an__50(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseFormText", index))); } 

		///<summary>Returns a cursor to traverse the collection of DoseFormTexts</summary>
		internal XmlNode GetStartingDoseFormTextCursor() { return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseFormText"); } 
		
		///<summary>Returns the next DoseFormText</summary>
		internal XmlNode GetAdvancedDoseFormTextCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseFormText", curNode); }
		
		///<summary>Returns the DoseFormText value at the supplied cursor</summary>
		internal an__50 GetDoseFormTextValueAtCursor(XmlNode curNode) {
			if (curNode == null) throw new XmlException("Out of range");
			return new an__50(curNode.InnerText); 
		}
		
		///<summary>Returns the DoseFormText</summary>
		internal an__50 GetDoseFormText() { return GetDoseFormTextAt(0); } 
		
		///<summary>Removes the DoseFormText at the specified index</summary>
		internal void RemoveDoseFormTextAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseFormText", index); } 
		
		///<summary>Removes the DoseFormText</summary>
		internal void RemoveDoseFormText() { RemoveDoseFormTextAt(0); } 
		
		///<summary>Adds the specified DoseFormText</summary>
		internal XmlNode AddDoseFormText(an__50 newValue) {if (!newValue.IsNull()) return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseFormText", newValue.ToString()); else return null; } 
		
		///<summary>Inserts the specified DoseFormText at the specified index</summary>
		internal void InsertDoseFormTextAt(an__50 newValue, int index) { if (!newValue.IsNull())InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseFormText", index, newValue.ToString()); } 
		
		///<summary>Replaces the DoseFormText at the specified index with the supplied value</summary>
		internal void ReplaceDoseFormTextAt(an__50 newValue, int index) { ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseFormText", index, newValue.ToString()); } 
		
		///<summary>Returns the min count of DoseFormCodeQualifier</summary>
		internal static int DoseFormCodeQualifierMinCount { get { return 0; } }
		
		///<summary>Returns the max count of DoseFormCodeQualifier</summary>
		internal static int DoseFormCodeQualifierMaxCount { get { return 1; } }
		
		///<summary>Returns the current count of DoseFormCodeQualifier</summary>
		internal int DoseFormCodeQualifierCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DoseFormCodeQualifier"); } }
	
		///<summary>Returns (but doesn't advance) the current DoseFormCodeQualifier node</summary>
		internal TerminologyType DoseFormCodeQualifier { get { return GetDoseFormCodeQualifierAt(0); } }

		///<summary>Returns the min count of DoseFormCodeQualifier</summary>
		internal static int GetDoseFormCodeQualifierMinCount() { return 0; } 
		
		///<summary>Returns the max count of DoseFormCodeQualifier</summary>
		internal static int GetDoseFormCodeQualifierMaxCount() { return 1; } 
		
		///<summary>Returns the current count of DoseFormCodeQualifier</summary>
		internal int GetDoseFormCodeQualifierCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DoseFormCodeQualifier"); } 
		
		///<summary>Returns True if an instance of DoseFormCodeQualifier is present</summary>
		internal bool HasDoseFormCodeQualifier() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseFormCodeQualifier"); }

		///<summary>Creates a new TerminologyTypeType instance</summary>
		internal TerminologyType NewDoseFormCodeQualifier() { return new TerminologyType(); }
		
		///<summary>Returns the DoseFormCodeQualifier at the specified index</summary>
		internal TerminologyType GetDoseFormCodeQualifierAt(int index) { return new TerminologyType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseFormCodeQualifier", index))); } 

		///<summary>Returns a cursor to traverse the collection of DoseFormCodeQualifiers</summary>
		internal XmlNode GetStartingDoseFormCodeQualifierCursor() { return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseFormCodeQualifier"); } 
		
		///<summary>Returns the next DoseFormCodeQualifier</summary>
		internal XmlNode GetAdvancedDoseFormCodeQualifierCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseFormCodeQualifier", curNode); }
		
		///<summary>Returns the DoseFormCodeQualifier value at the supplied cursor</summary>
		internal TerminologyType GetDoseFormCodeQualifierValueAtCursor(XmlNode curNode) {
			if (curNode == null) throw new XmlException("Out of range");
			return new TerminologyType(curNode.InnerText); 
		}
		
		///<summary>Returns the DoseFormCodeQualifier</summary>
		internal TerminologyType GetDoseFormCodeQualifier() { return GetDoseFormCodeQualifierAt(0); } 
		
		///<summary>Removes the DoseFormCodeQualifier at the specified index</summary>
		internal void RemoveDoseFormCodeQualifierAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseFormCodeQualifier", index); } 
		
		///<summary>Removes the DoseFormCodeQualifier</summary>
		internal void RemoveDoseFormCodeQualifier() { RemoveDoseFormCodeQualifierAt(0); } 
		
		///<summary>Adds the specified DoseFormCodeQualifier</summary>
		internal XmlNode AddDoseFormCodeQualifier(TerminologyType newValue) {if (!newValue.IsNull()) return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseFormCodeQualifier", newValue.ToString()); else return null; } 
		
		///<summary>Inserts the specified DoseFormCodeQualifier at the specified index</summary>
		internal void InsertDoseFormCodeQualifierAt(TerminologyType newValue, int index) { if (!newValue.IsNull())InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseFormCodeQualifier", index, newValue.ToString()); } 
		
		///<summary>Replaces the DoseFormCodeQualifier at the specified index with the supplied value</summary>
		internal void ReplaceDoseFormCodeQualifierAt(TerminologyType newValue, int index) { ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseFormCodeQualifier", index, newValue.ToString()); } 
		
		///<summary>Returns the min count of DoseFormCode</summary>
		internal static int DoseFormCodeMinCount { get { return 0; } }
		
		///<summary>Returns the max count of DoseFormCode</summary>
		internal static int DoseFormCodeMaxCount { get { return 1; } }
		
		///<summary>Returns the current count of DoseFormCode</summary>
		internal int DoseFormCodeCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DoseFormCode"); } }
	
		///<summary>Returns (but doesn't advance) the current DoseFormCode node</summary>
		internal an__15 DoseFormCode { get { return GetDoseFormCodeAt(0); } }

		///<summary>Returns the min count of DoseFormCode</summary>
		internal static int GetDoseFormCodeMinCount() { return 0; } 
		
		///<summary>Returns the max count of DoseFormCode</summary>
		internal static int GetDoseFormCodeMaxCount() { return 1; } 
		
		///<summary>Returns the current count of DoseFormCode</summary>
		internal int GetDoseFormCodeCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DoseFormCode"); } 
		
		///<summary>Returns True if an instance of DoseFormCode is present</summary>
		internal bool HasDoseFormCode() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseFormCode"); }

		///<summary>Creates a new an__15 instance</summary>
		internal an__15 NewDoseFormCode() { return new an__15(); }
		
		///<summary>Returns the DoseFormCode at the specified index</summary>
		internal an__15 GetDoseFormCodeAt(int index) { return new an__15(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseFormCode", index))); } 

		///<summary>Returns a cursor to traverse the collection of DoseFormCodes</summary>
		internal XmlNode GetStartingDoseFormCodeCursor() { return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseFormCode"); } 
		
		///<summary>Returns the next DoseFormCode</summary>
		internal XmlNode GetAdvancedDoseFormCodeCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseFormCode", curNode); }
		
		///<summary>Returns the DoseFormCode value at the supplied cursor</summary>
		internal an__15 GetDoseFormCodeValueAtCursor(XmlNode curNode) {
			if (curNode == null) throw new XmlException("Out of range");
			return new an__15(curNode.InnerText); 
		}
		
		///<summary>Returns the DoseFormCode</summary>
		internal an__15 GetDoseFormCode() { return GetDoseFormCodeAt(0); } 
		
		///<summary>Removes the DoseFormCode at the specified index</summary>
		internal void RemoveDoseFormCodeAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseFormCode", index); } 
		
		///<summary>Removes the DoseFormCode</summary>
		internal void RemoveDoseFormCode() { RemoveDoseFormCodeAt(0); } 
		
		///<summary>Adds the specified DoseFormCode</summary>
		internal XmlNode AddDoseFormCode(an__15 newValue) {if (!newValue.IsNull()) return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseFormCode", newValue.ToString()); else return null; } 
		
		///<summary>Inserts the specified DoseFormCode at the specified index</summary>
		internal void InsertDoseFormCodeAt(an__15 newValue, int index) { if (!newValue.IsNull())InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseFormCode", index, newValue.ToString()); } 
		
		///<summary>Replaces the DoseFormCode at the specified index with the supplied value</summary>
		internal void ReplaceDoseFormCodeAt(an__15 newValue, int index) { ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseFormCode", index, newValue.ToString()); } 
		
		///<summary>Returns the min count of DoseRangeModifier</summary>
		internal static int DoseRangeModifierMinCount { get { return 0; } }
		
		///<summary>Returns the max count of DoseRangeModifier</summary>
		internal static int DoseRangeModifierMaxCount { get { return 1; } }
		
		///<summary>Returns the current count of DoseRangeModifier</summary>
		internal int DoseRangeModifierCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DoseRangeModifier"); } }
	
		///<summary>Returns (but doesn't advance) the current DoseRangeModifier node</summary>
		internal TOOR DoseRangeModifier { get { return GetDoseRangeModifierAt(0); } }

		///<summary>Returns the min count of DoseRangeModifier</summary>
		internal static int GetDoseRangeModifierMinCount() { return 0; } 
		
		///<summary>Returns the max count of DoseRangeModifier</summary>
		internal static int GetDoseRangeModifierMaxCount() { return 1; } 
		
		///<summary>Returns the current count of DoseRangeModifier</summary>
		internal int GetDoseRangeModifierCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DoseRangeModifier"); } 
		
		///<summary>Returns True if an instance of DoseRangeModifier is present</summary>
		internal bool HasDoseRangeModifier() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseRangeModifier"); }

		///<summary>Creates a new TOORType instance</summary>
		internal TOOR NewDoseRangeModifier() { return new TOOR(); }
		
		///<summary>Returns the DoseRangeModifier at the specified index</summary>
		internal TOOR GetDoseRangeModifierAt(int index) { return new TOOR(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseRangeModifier", index))); } 

		///<summary>Returns a cursor to traverse the collection of DoseRangeModifiers</summary>
		internal XmlNode GetStartingDoseRangeModifierCursor() { return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseRangeModifier"); } 
		
		///<summary>Returns the next DoseRangeModifier</summary>
		internal XmlNode GetAdvancedDoseRangeModifierCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseRangeModifier", curNode); }
		
		///<summary>Returns the DoseRangeModifier value at the supplied cursor</summary>
		internal TOOR GetDoseRangeModifierValueAtCursor(XmlNode curNode) {
			if (curNode == null) throw new XmlException("Out of range");
			return new TOOR(curNode.InnerText); 
		}
		
		///<summary>Returns the DoseRangeModifier</summary>
		internal TOOR GetDoseRangeModifier() { return GetDoseRangeModifierAt(0); } 
		
		///<summary>Removes the DoseRangeModifier at the specified index</summary>
		internal void RemoveDoseRangeModifierAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseRangeModifier", index); } 
		
		///<summary>Removes the DoseRangeModifier</summary>
		internal void RemoveDoseRangeModifier() { RemoveDoseRangeModifierAt(0); } 
		
		///<summary>Adds the specified DoseRangeModifier</summary>
		internal XmlNode AddDoseRangeModifier(TOOR newValue) {if (!newValue.IsNull()) return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseRangeModifier", newValue.ToString()); else return null; } 
		
		///<summary>Inserts the specified DoseRangeModifier at the specified index</summary>
		internal void InsertDoseRangeModifierAt(TOOR newValue, int index) { if (!newValue.IsNull())InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseRangeModifier", index, newValue.ToString()); } 
		
		///<summary>Replaces the DoseRangeModifier at the specified index with the supplied value</summary>
		internal void ReplaceDoseRangeModifierAt(TOOR newValue, int index) { ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseRangeModifier", index, newValue.ToString()); } 
		
		///<summary>A collection of DoseCompositeIndicator items</summary>
		internal class DoseCompositeIndicatorCollection : System.Collections.IEnumerable {
			
			/// <summary>
			/// Set only through Parent. It stays null until the owning DoseType constructor calls
			/// SetCollectionParents.
			/// </summary>
			private DoseType parent;

			///<summary>Sets the parent containing this collection</summary>
			internal DoseType Parent { set { parent = value; } }
			
			///<summary>Returns the IEnumerator interface</summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				// The non-generic interface method forwards to the typed enumerator, so foreach
				// over the collection yields typed items.
				return GetEnumerator();
			}
			
			///<summary>Returns a DoseCompositeIndicator enumerator</summary>
			internal DoseCompositeIndicatorEnumerator GetEnumerator() {
				// Each call creates an independent enumerator starting before the first item, so
				// nested or repeated loops do not share position.
				return new DoseCompositeIndicatorEnumerator(parent);
			}
			
		}
		
		///<summary>An DoseCompositeIndicatorEnumerator object</summary>
		internal class DoseCompositeIndicatorEnumerator : System.Collections.IEnumerator {
			
			/// <summary>
			/// The enumerator reads the live DOM through the parent and holds no snapshot of the
			/// elements.
			/// </summary>
			private readonly DoseType parent;
			private int nIndex;

			///<summary>Allows for enumeration of DoseCompositeIndicator elements</summary>
			internal DoseCompositeIndicatorEnumerator(DoseType par) {
				parent = par;
				// -1 places the enumerator before the first element, so the first MoveNext moves
				// to index 0.
				nIndex = -1;
			}
			
			///<summary>Returns the current DoseCompositeIndicatorType item</summary>
			internal DoseCompositeIndicatorType Current { 
				get {
					// Current fetches by index on every access and returns a fresh wrapper each
					// time. Reading it before MoveNext, or after MoveNext returned false, passes
					// an out-of-range index.
					return parent.GetDoseCompositeIndicatorAt(nIndex);
				}
			}

			///<summary>Resets the current position</summary>
			public void Reset() {
				// Reset returns to the before-first position; the next MoveNext restarts at index
				// 0.
				nIndex = -1;
			}
			
			///<summary>Moves to the next item in the collection</summary>
			public bool MoveNext() {
				// The index advances even when the result is false, so later MoveNext calls keep
				// returning false.
				nIndex++;
				// The count is reread on every step, so children added or removed during a loop
				// change how many items it yields. Example: with one element, indexes 0 then 1
				// give true then false.
				return (nIndex < parent.DoseCompositeIndicatorCount);
			}
			
			///<summary>Returns the current object</summary>
			object System.Collections.IEnumerator.Current {get {return Current;}}
		}
		///<summary>A collection of DoseDeliveryMethodText items</summary>
		internal class DoseDeliveryMethodTextCollection : System.Collections.IEnumerable {
			
			/// <summary>
			/// Null until SetCollectionParents runs in the owning constructor.
			/// </summary>
			private DoseType parent;

			///<summary>Sets the parent containing this collection</summary>
			internal DoseType Parent { set { parent = value; } }
			
			///<summary>Returns the IEnumerator interface</summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			
			///<summary>Returns a DoseDeliveryMethodText enumerator</summary>
			internal DoseDeliveryMethodTextEnumerator GetEnumerator() {
				// A fresh enumerator per call, positioned before the first item.
				return new DoseDeliveryMethodTextEnumerator(parent);
			}
			
		}
		
		///<summary>An DoseDeliveryMethodTextEnumerator object</summary>
		internal class DoseDeliveryMethodTextEnumerator : System.Collections.IEnumerator {
			
			private readonly DoseType parent;
			private int nIndex;

			///<summary>Allows for enumeration of DoseDeliveryMethodText elements</summary>
			internal DoseDeliveryMethodTextEnumerator(DoseType par) {
				parent = par;
				// -1 means before the first element.
				nIndex = -1;
			}
			
			///<summary>Returns the current an__50 item</summary>
			internal an__50 Current { 
				get {
					// Fresh wrapper each access, read by the current index.
					return parent.GetDoseDeliveryMethodTextAt(nIndex);
				}
			}

			///<summary>Resets the current position</summary>
			public void Reset() {
				nIndex = -1;
			}
			
			///<summary>Moves to the next item in the collection</summary>
			public bool MoveNext() {
				// Advances unconditionally, even when it then returns false.
				nIndex++;
				// The count is reread from the DOM on each step.
				return (nIndex < parent.DoseDeliveryMethodTextCount);
			}
			
			///<summary>Returns the current object</summary>
			object System.Collections.IEnumerator.Current {get {return Current;}}
		}
		///<summary>A collection of DoseDeliveryMethodCodeQualifier items</summary>
		internal class DoseDeliveryMethodCodeQualifierCollection : System.Collections.IEnumerable {
			
			/// <summary>
			/// Null until SetCollectionParents runs in the owning constructor.
			/// </summary>
			private DoseType parent;

			///<summary>Sets the parent containing this collection</summary>
			internal DoseType Parent { set { parent = value; } }
			
			///<summary>Returns the IEnumerator interface</summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			
			///<summary>Returns a DoseDeliveryMethodCodeQualifier enumerator</summary>
			internal DoseDeliveryMethodCodeQualifierEnumerator GetEnumerator() {
				return new DoseDeliveryMethodCodeQualifierEnumerator(parent);
			}
			
		}
		
		///<summary>An DoseDeliveryMethodCodeQualifierEnumerator object</summary>
		internal class DoseDeliveryMethodCodeQualifierEnumerator : System.Collections.IEnumerator {
			
			private readonly DoseType parent;
			private int nIndex;

			///<summary>Allows for enumeration of DoseDeliveryMethodCodeQualifier elements</summary>
			internal DoseDeliveryMethodCodeQualifierEnumerator(DoseType par) {
				parent = par;
				// -1 means before the first element.
				nIndex = -1;
			}
			
			///<summary>Returns the current TerminologyTypeType item</summary>
			internal TerminologyType Current { 
				get {
					return parent.GetDoseDeliveryMethodCodeQualifierAt(nIndex);
				}
			}

			///<summary>Resets the current position</summary>
			public void Reset() {
				nIndex = -1;
			}
			
			///<summary>Moves to the next item in the collection</summary>
			public bool MoveNext() {
				nIndex++;
				// The count is reread from the DOM on each step.
				return (nIndex < parent.DoseDeliveryMethodCodeQualifierCount);
			}
			
			///<summary>Returns the current object</summary>
			object System.Collections.IEnumerator.Current {get {return Current;}}
		}
		///<summary>A collection of DoseDeliveryMethodCode items</summary>
		internal class DoseDeliveryMethodCodeCollection : System.Collections.IEnumerable {
			
			/// <summary>
			/// Null until SetCollectionParents runs in the owning constructor.
			/// </summary>
			private DoseType parent;

			///<summary>Sets the parent containing this collection</summary>
			internal DoseType Parent { set { parent = value; } }
			
			///<summary>Returns the IEnumerator interface</summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			
			///<summary>Returns a DoseDeliveryMethodCode enumerator</summary>
			internal DoseDeliveryMethodCodeEnumerator GetEnumerator() {
				return new DoseDeliveryMethodCodeEnumerator(parent);
			}
			
		}
		
		///<summary>An DoseDeliveryMethodCodeEnumerator object</summary>
		internal class DoseDeliveryMethodCodeEnumerator : System.Collections.IEnumerator {
			
			private readonly DoseType parent;
			private int nIndex;

			///<summary>Allows for enumeration of DoseDeliveryMethodCode elements</summary>
			internal DoseDeliveryMethodCodeEnumerator(DoseType par) {
				parent = par;
				// -1 means before the first element.
				nIndex = -1;
			}
			
			///<summary>Returns the current an__15 item</summary>
			internal an__15 Current { 
				get {
					return parent.GetDoseDeliveryMethodCodeAt(nIndex);
				}
			}

			///<summary>Resets the current position</summary>
			public void Reset() {
				nIndex = -1;
			}
			
			///<summary>Moves to the next item in the collection</summary>
			public bool MoveNext() {
				nIndex++;
				// The count is reread from the DOM on each step.
				return (nIndex < parent.DoseDeliveryMethodCodeCount);
			}
			
			///<summary>Returns the current object</summary>
			object System.Collections.IEnumerator.Current {get {return Current;}}
		}
		///<summary>A collection of DoseDeliveryMethodModifierText items</summary>
		internal class DoseDeliveryMethodModifierTextCollection : System.Collections.IEnumerable {
			
			/// <summary>
			/// Null until SetCollectionParents runs in the owning constructor.
			/// </summary>
			private DoseType parent;

			///<summary>Sets the parent containing this collection</summary>
			internal DoseType Parent { set { parent = value; } }
			
			///<summary>Returns the IEnumerator interface</summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			
			///<summary>Returns a DoseDeliveryMethodModifierText enumerator</summary>
			internal DoseDeliveryMethodModifierTextEnumerator GetEnumerator() {
				return new DoseDeliveryMethodModifierTextEnumerator(parent);
			}
			
		}
		
		///<summary>An DoseDeliveryMethodModifierTextEnumerator object</summary>
		internal class DoseDeliveryMethodModifierTextEnumerator : System.Collections.IEnumerator {
			
			private readonly DoseType parent;
			private int nIndex;

			///<summary>Allows for enumeration of DoseDeliveryMethodModifierText elements</summary>
			internal DoseDeliveryMethodModifierTextEnumerator(DoseType par) {
				parent = par;
				// -1 means before the first element.
				nIndex = -1;
			}
			
			///<summary>Returns the current an__50 item</summary>
			internal an__50 Current { 
				get {
					return parent.GetDoseDeliveryMethodModifierTextAt(nIndex);
				}
			}

			///<summary>Resets the current position</summary>
			public void Reset() {
				nIndex = -1;
			}
			
			///<summary>Moves to the next item in the collection</summary>
			public bool MoveNext() {
				nIndex++;
				// The count is reread from the DOM on each step.
				return (nIndex < parent.DoseDeliveryMethodModifierTextCount);
			}
			
			///<summary>Returns the current object</summary>
			object System.Collections.IEnumerator.Current {get {return Current;}}
		}
		///<summary>A collection of DoseDeliveryMethodModifierCodeQualifier items</summary>
		internal class DoseDeliveryMethodModifierCodeQualifierCollection : System.Collections.IEnumerable {
			
			/// <summary>
			/// Null until SetCollectionParents runs in the owning constructor.
			/// </summary>
			private DoseType parent;

			///<summary>Sets the parent containing this collection</summary>
			internal DoseType Parent { set { parent = value; } }
			
			///<summary>Returns the IEnumerator interface</summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			
			///<summary>Returns a DoseDeliveryMethodModifierCodeQualifier enumerator</summary>
			internal DoseDeliveryMethodModifierCodeQualifierEnumerator GetEnumerator() {
				return new DoseDeliveryMethodModifierCodeQualifierEnumerator(parent);
			}
			
		}
		
		///<summary>An DoseDeliveryMethodModifierCodeQualifierEnumerator object</summary>
		internal class DoseDeliveryMethodModifierCodeQualifierEnumerator : System.Collections.IEnumerator {
			
			private readonly DoseType parent;
			private int nIndex;

			///<summary>Allows for enumeration of DoseDeliveryMethodModifierCodeQualifier elements</summary>
			internal DoseDeliveryMethodModifierCodeQualifierEnumerator(DoseType par) {
				parent = par;
				// -1 means before the first element.
				nIndex = -1;
			}
			
			///<summary>Returns the current TerminologyTypeType item</summary>
			internal TerminologyType Current { 
				get {
					return parent.GetDoseDeliveryMethodModifierCodeQualifierAt(nIndex);
				}
			}

			///<summary>Resets the current position</summary>
			public void Reset() {
				nIndex = -1;
			}
			
			///<summary>Moves to the next item in the collection</summary>
			public bool MoveNext() {
				nIndex++;
				// The count is reread from the DOM on each step.
				return (nIndex < parent.DoseDeliveryMethodModifierCodeQualifierCount);
			}
			
			///<summary>Returns the current object</summary>
			object System.Collections.IEnumerator.Current {get {return Current;}}
		}
		///<summary>A collection of DoseDeliveryMethodModifierCode items</summary>
		internal class DoseDeliveryMethodModifierCodeCollection : System.Collections.IEnumerable {
			
			/// <summary>
			/// Null until SetCollectionParents runs in the owning constructor.
			/// </summary>
			private DoseType parent;

			///<summary>Sets the parent containing this collection</summary>
			internal DoseType Parent { set { parent = value; } }
			
			///<summary>Returns the IEnumerator interface</summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			
			///<summary>Returns a DoseDeliveryMethodModifierCode enumerator</summary>
			internal DoseDeliveryMethodModifierCodeEnumerator GetEnumerator() {
				return new DoseDeliveryMethodModifierCodeEnumerator(parent);
			}
			
		}
		
		///<summary>An DoseDeliveryMethodModifierCodeEnumerator object</summary>
		internal class DoseDeliveryMethodModifierCodeEnumerator : System.Collections.IEnumerator {
			
			private readonly DoseType parent;
			private int nIndex;

			///<summary>Allows for enumeration of DoseDeliveryMethodModifierCode elements</summary>
			internal DoseDeliveryMethodModifierCodeEnumerator(DoseType par) {
				parent = par;
				// -1 means before the first element.
				nIndex = -1;
			}
			
			///<summary>Returns the current an__15 item</summary>
			internal an__15 Current { 
				get {
					return parent.GetDoseDeliveryMethodModifierCodeAt(nIndex);
				}
			}

			///<summary>Resets the current position</summary>
			public void Reset() {
				nIndex = -1;
			}
			
			///<summary>Moves to the next item in the collection</summary>
			public bool MoveNext() {
				nIndex++;
				// The count is reread from the DOM on each step.
				return (nIndex < parent.DoseDeliveryMethodModifierCodeCount);
			}
			
			///<summary>Returns the current object</summary>
			object System.Collections.IEnumerator.Current {get {return Current;}}
		}
		///<summary>A collection of DoseQuantity items</summary>
		internal class DoseQuantityCollection : System.Collections.IEnumerable {
			
			/// <summary>
			/// Null until SetCollectionParents runs in the owning constructor.
			/// </summary>
			private DoseType parent;

			///<summary>Sets the parent containing this collection</summary>
			internal DoseType Parent { set { parent = value; } }
			
			///<summary>Returns the IEnumerator interface</summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			
			///<summary>Returns a DoseQuantity enumerator</summary>
			internal DoseQuantityEnumerator GetEnumerator() {
				return new DoseQuantityEnumerator(parent);
			}
			
		}
		
		///<summary>An DoseQuantityEnumerator object</summary>
		internal class DoseQuantityEnumerator : System.Collections.IEnumerator {
			
			private readonly DoseType parent;
			private int nIndex;

			///<summary>Allows for enumeration of DoseQuantity elements</summary>
			internal DoseQuantityEnumerator(DoseType par) {
				parent = par;
				// -1 means before the first element.
				nIndex = -1;
			}
			
			///<summary>Returns the current n__18 item</summary>
			internal n__18 Current { 
				get {
					return parent.GetDoseQuantityAt(nIndex);
				}
			}

			///<summary>Resets the current position</summary>
			public void Reset() {
				nIndex = -1;
			}
			
			///<summary>Moves to the next item in the collection</summary>
			public bool MoveNext() {
				nIndex++;
				// The count is reread from the DOM on each step.
				return (nIndex < parent.DoseQuantityCount);
			}
			
			///<summary>Returns the current object</summary>
			object System.Collections.IEnumerator.Current {get {return Current;}}
		}
		///<summary>A collection of DoseFormText items</summary>
		internal class DoseFormTextCollection : System.Collections.IEnumerable {
			
			/// <summary>
			/// Null until SetCollectionParents runs in the owning constructor.
			/// </summary>
			private DoseType parent;

			///<summary>Sets the parent containing this collection</summary>
			internal DoseType Parent { set { parent = value; } }
			
			///<summary>Returns the IEnumerator interface</summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			
			///<summary>Returns a DoseFormText enumerator</summary>
			internal DoseFormTextEnumerator GetEnumerator() {
				return new DoseFormTextEnumerator(parent);
			}
			
		}
		
		///<summary>An DoseFormTextEnumerator object</summary>
		internal class DoseFormTextEnumerator : System.Collections.IEnumerator {
			
			private readonly DoseType parent;
			private int nIndex;

			///<summary>Allows for enumeration of DoseFormText elements</summary>
			internal DoseFormTextEnumerator(DoseType par) {
				parent = par;
				// -1 means before the first element.
				nIndex = -1;
			}
			
			///<summary>Returns the current an__50 item</summary>
			internal an__50 Current { 
				get {
					return parent.GetDoseFormTextAt(nIndex);
				}
			}

			///<summary>Resets the current position</summary>
			public void Reset() {
				nIndex = -1;
			}
			
			///<summary>Moves to the next item in the collection</summary>
			public bool MoveNext() {
				nIndex++;
				// The count is reread from the DOM on each step.
				return (nIndex < parent.DoseFormTextCount);
			}
			
			///<summary>Returns the current object</summary>
			object System.Collections.IEnumerator.Current {get {return Current;}}
		}
		///<summary>A collection of DoseFormCodeQualifier items</summary>
		internal class DoseFormCodeQualifierCollection : System.Collections.IEnumerable {
			
			/// <summary>
			/// Null until SetCollectionParents runs in the owning constructor.
			/// </summary>
			private DoseType parent;

			///<summary>Sets the parent containing this collection</summary>
			internal DoseType Parent { set { parent = value; } }
			
			///<summary>Returns the IEnumerator interface</summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			
			///<summary>Returns a DoseFormCodeQualifier enumerator</summary>
			internal DoseFormCodeQualifierEnumerator GetEnumerator() {
				return new DoseFormCodeQualifierEnumerator(parent);
			}
			
		}
		
		///<summary>An DoseFormCodeQualifierEnumerator object</summary>
		internal class DoseFormCodeQualifierEnumerator : System.Collections.IEnumerator {
			
			private readonly DoseType parent;
			private int nIndex;

			///<summary>Allows for enumeration of DoseFormCodeQualifier elements</summary>
			internal DoseFormCodeQualifierEnumerator(DoseType par) {
				parent = par;
				// -1 means before the first element.
				nIndex = -1;
			}
			
			///<summary>Returns the current TerminologyTypeType item</summary>
			internal TerminologyType Current { 
				get {
					return parent.GetDoseFormCodeQualifierAt(nIndex);
				}
			}

			///<summary>Resets the current position</summary>
			public void Reset() {
				nIndex = -1;
			}
			
			///<summary>Moves to the next item in the collection</summary>
			public bool MoveNext() {
				nIndex++;
				// The count is reread from the DOM on each step.
				return (nIndex < parent.DoseFormCodeQualifierCount);
			}
			
			///<summary>Returns the current object</summary>
			object System.Collections.IEnumerator.Current {get {return Current;}}
		}
		///<summary>A collection of DoseFormCode items</summary>
		internal class DoseFormCodeCollection : System.Collections.IEnumerable {
			
			/// <summary>
			/// Null until SetCollectionParents runs in the owning constructor.
			/// </summary>
			private DoseType parent;

			///<summary>Sets the parent containing this collection</summary>
			internal DoseType Parent { set { parent = value; } }
			
			///<summary>Returns the IEnumerator interface</summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			
			///<summary>Returns a DoseFormCode enumerator</summary>
			internal DoseFormCodeEnumerator GetEnumerator() {
				return new DoseFormCodeEnumerator(parent);
			}
			
		}
		
		///<summary>An DoseFormCodeEnumerator object</summary>
		internal class DoseFormCodeEnumerator : System.Collections.IEnumerator {
			
			private readonly DoseType parent;
			private int nIndex;

			///<summary>Allows for enumeration of DoseFormCode elements</summary>
			internal DoseFormCodeEnumerator(DoseType par) {
				parent = par;
				// -1 means before the first element.
				nIndex = -1;
			}
			
			///<summary>Returns the current an__15 item</summary>
			internal an__15 Current { 
				get {
					return parent.GetDoseFormCodeAt(nIndex);
				}
			}

			///<summary>Resets the current position</summary>
			public void Reset() {
				nIndex = -1;
			}
			
			///<summary>Moves to the next item in the collection</summary>
			public bool MoveNext() {
				nIndex++;
				// The count is reread from the DOM on each step.
				return (nIndex < parent.DoseFormCodeCount);
			}
			
			///<summary>Returns the current object</summary>
			object System.Collections.IEnumerator.Current {get {return Current;}}
		}
		///<summary>A collection of DoseRangeModifier items</summary>
		internal class DoseRangeModifierCollection : System.Collections.IEnumerable {
			
			/// <summary>
			/// Null until SetCollectionParents runs in the owning constructor.
			/// </summary>
			private DoseType parent;

			///<summary>Sets the parent containing this collection</summary>
			internal DoseType Parent { set { parent = value; } }
			
			///<summary>Returns the IEnumerator interface</summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			
			///<summary>Returns a DoseRangeModifier enumerator</summary>
			internal DoseRangeModifierEnumerator GetEnumerator() {
				return new DoseRangeModifierEnumerator(parent);
			}
			
		}
		
		///<summary>An DoseRangeModifierEnumerator object</summary>
		internal class DoseRangeModifierEnumerator : System.Collections.IEnumerator {
			
			private readonly DoseType parent;
			private int nIndex;

			///<summary>Allows for enumeration of DoseRangeModifier elements</summary>
			internal DoseRangeModifierEnumerator(DoseType par) {
				parent = par;
				// -1 means before the first element.
				nIndex = -1;
			}
			
			///<summary>Returns the current TOORType item</summary>
			internal TOOR Current { 
				get {
					return parent.GetDoseRangeModifierAt(nIndex);
				}
			}

			///<summary>Resets the current position</summary>
			public void Reset() {
				nIndex = -1;
			}
			
			///<summary>Moves to the next item in the collection</summary>
			public bool MoveNext() {
				nIndex++;
				// The count is reread from the DOM on each step.
				return (nIndex < parent.DoseRangeModifierCount);
			}
			
			///<summary>Returns the current object</summary>
			object System.Collections.IEnumerator.Current {get {return Current;}}
		}
	}
}
