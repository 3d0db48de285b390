/*
 * Wraps a CCR element and adds a ParameterSequencePosition child and a VariableParameterModifier
 * child to what MeasureType already provides. The modifier is a structured child handled through
 * CodedDescriptionType wrappers. The sequence position is a plain text element converted to and
 * from SchemaLong, so its accessors read node text and write strings instead of attaching
 * elements. All state lives in the DOM. Each constructor runs the MeasureType constructor first,
 * then points the two collections at this instance.
 */
#pragma warning disable 1591

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109 {
	using System.Collections;
	using System.Xml;
	
	using GalraNo.Hie.Discrete.Parsing.Utils;
	using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

	/// <summary>
	/// Child members follow the same pattern as PersonType. ParameterSequencePosition is the
	/// exception: it is stored as text, not as a wrapped element.
	/// </summary>
	internal class PhysiologicalParameterType : MeasureType {
	    
		
		#region CONSTRUCTION / INITIALISATION
		
		internal PhysiologicalParameterType(XmlDocument doc) : base(doc) {
			SetCollectionParents();
		}
		
		internal PhysiologicalParameterType(System.Xml.XmlNode node) : base(node)  {
			SetCollectionParents();
		}
		
		internal PhysiologicalParameterType(Node node) : base(node) {
			SetCollectionParents();
		}
		
		internal PhysiologicalParameterType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)  {
			SetCollectionParents();
		}
		
	
		/// <summary>
		/// Handles this type's own children first, then calls base.AdjustPrefix for the MeasureType
		/// children. ParameterSequencePosition holds only text, so only the element itself is
		/// adjusted, whereas each VariableParameterModifier is also recursed into.
		/// </summary>
		internal override void AdjustPrefix() {
			
			for (XmlNode child = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "ParameterSequencePosition" ); child != null; child = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "ParameterSequencePosition", child)) {
				InternalAdjustPrefix(child, true);
			}
	
			for (XmlNode child = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "VariableParameterModifier" ); child != null; child = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "VariableParameterModifier", child)) {
				InternalAdjustPrefix(child, true);
				new CodedDescriptionType(child).AdjustPrefix();
			}	
			base.AdjustPrefix();
		}
		#endregion
	
		#region SET_COLLECTION_PARENT
		
		/// <summary>
		/// Must run in every constructor, for the same reason as in PersonType: until Parent is
		/// set, an enumerator from these collections would dereference null.
		/// </summary>
		private void SetCollectionParents(){
			MyParameterSequencePositions.Parent = this;
			MyVariableParameterModifiers.Parent = this;
		}
		
		#endregion
		
		#region PARAMETER_SEQUENCE_POSITION
		
		/// <summary>
		/// The schema bound is a constant. AddParameterSequencePosition does not consult it.
		/// </summary>
		internal static int ParameterSequencePositionMinCount {
			get { return 0;}
		}
		
		internal static int ParameterSequencePositionMaxCount {
			get { return 1;}
		}
		
		internal int ParameterSequencePositionCount {
			get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "ParameterSequencePosition"); }
		}
		
		/// <summary>
		/// Re-parses the text of the first ParameterSequencePosition into a SchemaLong on every
		/// read.
		/// </summary>
		internal SchemaLong ParameterSequencePosition {
			get { return GetParameterSequencePositionAt(0); }
		}

		internal static int GetParameterSequencePositionMinCount() {
			return 0;
		}
	
		internal static int GetParameterSequencePositionMaxCount() {
			return 1;
		}
	
		internal int GetParameterSequencePositionCount() {
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "ParameterSequencePosition");
		}
		
		internal bool HasParameterSequencePosition() {
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "ParameterSequencePosition");
		}
	
		/// <summary>
		/// Unlike the element-typed New methods, this creates no DOM node, only a SchemaLong. Add
		/// and Insert skip any value whose IsNull() is true.
		/// </summary>
		internal SchemaLong NewParameterSequencePosition() {
		    return new SchemaLong();
		}
	
		/// <summary>
		/// Reads the text through GetDomNodeValue. GetParameterSequencePositionValueAtCursor reads
		/// curNode.InnerText instead.
		/// </summary>
		internal SchemaLong GetParameterSequencePositionAt(int index) {
			return new SchemaLong(GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ParameterSequencePosition", index)));
		}
	
		
		internal System.Xml.XmlNode GetStartingParameterSequencePositionCursor() {
		    return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "ParameterSequencePosition" );
		}
	
		internal System.Xml.XmlNode GetAdvancedParameterSequencePositionCursor(System.Xml.XmlNode curNode) {
		    return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "ParameterSequencePosition", curNode);
		}
	
		/// <summary>
		/// A null cursor means the walk is past the end and throws XmlException. Otherwise the
		/// element's InnerText is parsed.
		/// </summary>
		internal SchemaLong GetParameterSequencePositionValueAtCursor(System.Xml.XmlNode curNode) {
		    if (curNode == null)
		        throw new XmlException("Out of range");
		
		return new SchemaLong(curNode.InnerText);
		}
	    
		/// <summary>A PhysiologicalParameterType must contain exactly zero or one SchemaLong objects</summary>
		internal SchemaLong GetParameterSequencePosition() {
		    return GetParameterSequencePositionAt(0);
		}
		
		internal void RemoveParameterSequencePositionAt(int index) {
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ParameterSequencePosition", index);
		}
		
		internal void RemoveParameterSequencePosition() { RemoveParameterSequencePositionAt(0); }
	
		/// <summary>
		/// A value whose IsNull() is true is dropped without error, so no empty element is
		/// appended. Otherwise its ToString() becomes the text of a new child placed after the
		/// existing ones.
		/// </summary>
		internal void AddParameterSequencePosition(SchemaLong newValue) {
			if (!newValue.IsNull()) {
				AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "ParameterSequencePosition", newValue.ToString());
			}
		}
						
		/// <summary>
		/// Same IsNull guard as Add. A null value leaves the children unchanged instead of
		/// inserting at index.
		/// </summary>
		internal void InsertParameterSequencePositionAt(SchemaLong newValue, int index) {
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ParameterSequencePosition", index, newValue.ToString());
			}
		}
	
		/// <summary>
		/// Has no IsNull check: the value's ToString() is written as the element text whatever its
		/// state.
		/// </summary>
		internal void ReplaceParameterSequencePositionAt(SchemaLong newValue, int index) {
			ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ParameterSequencePosition", index, newValue.ToString());
		}
		#endregion
		
		#region VARIABLE_PARAMETER_MODIFIER
		
		internal static int VariableParameterModifierMinCount {
			get { return 0;}
		}
		
		internal static int VariableParameterModifierMaxCount {
			get { return 1;}
		}
		
		internal int VariableParameterModifierCount {
			get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "VariableParameterModifier"); }
		}
		
		/// <summary>
		/// Index-0 shortcut for the coded modifier. Check HasVariableParameterModifier() first.
		/// </summary>
		internal CodedDescriptionType VariableParameterModifier {
			get { return GetVariableParameterModifierAt(0); }
		}

		internal static int GetVariableParameterModifierMinCount() {
			return 0;
		}
	
		internal static int GetVariableParameterModifierMaxCount() {
			return 1;
		}
	
		internal int GetVariableParameterModifierCount() {
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "VariableParameterModifier");
		}
		
		internal bool HasVariableParameterModifier() {
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "VariableParameterModifier");
		}
	
		/// <summary>
		/// Created detached in the owner document. Place it with AddVariableParameterModifier,
		/// InsertVariableParameterModifierAt or ReplaceVariableParameterModifierAt.
		/// </summary>
		internal CodedDescriptionType NewVariableParameterModifier() {
		    return new CodedDescriptionType((System.Xml.XmlNode)((domNode.OwnerDocument).CreateElement("VariableParameterModifier", "urn:astm-org:CCR")));
		}
	
		internal CodedDescriptionType GetVariableParameterModifierAt(int index) {
			return new CodedDescriptionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "VariableParameterModifier", index));
		}
	
		
		internal System.Xml.XmlNode GetStartingVariableParameterModifierCursor() {
		    return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "VariableParameterModifier" );
		}
	
		internal System.Xml.XmlNode GetAdvancedVariableParameterModifierCursor(System.Xml.XmlNode curNode) {
		    return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "VariableParameterModifier", curNode);
		}
	
		internal CodedDescriptionType GetVariableParameterModifierValueAtCursor(System.Xml.XmlNode curNode) {
		    if (curNode == null)
		        throw new XmlException("Out of range");
		
		return new CodedDescriptionType(curNode);
		}
	    
		/// <summary>A PhysiologicalParameterType must contain exactly zero or one CodedDescriptionType objects</summary>
		internal CodedDescriptionType GetVariableParameterModifier() {
		    return GetVariableParameterModifierAt(0);
		}
		
		internal void RemoveVariableParameterModifierAt(int index) {
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "VariableParameterModifier", index);
		}
		
		internal void RemoveVariableParameterModifier() { RemoveVariableParameterModifierAt(0); }
	
		/// <summary>
		/// Complex values are appended as elements, not as text as with the sequence position. The
		/// count is not checked.
		/// </summary>
		internal void AddVariableParameterModifier(CodedDescriptionType newValue) {
			AppendDomElement("urn:astm-org:CCR", "VariableParameterModifier", newValue);
		}
						
		internal void InsertVariableParameterModifierAt(CodedDescriptionType newValue, int index) {
			InsertDomElementAt("urn:astm-org:CCR", "VariableParameterModifier", index, newValue);
		}
		internal void ReplaceVariableParameterModifierAt(CodedDescriptionType newValue, int index) {
			ReplaceDomElementAt("urn:astm-org:CCR", "VariableParameterModifier", index, newValue);
		}
		#endregion
		

		#region Collections/Enumerators
		/// <summary>
		/// Holds no items. Each enumeration reads the parent's live children by index.
		/// </summary>
		internal class ParameterSequencePositionCollection : IEnumerable
		{
			PhysiologicalParameterType parent;
			internal PhysiologicalParameterType Parent { set { parent = value; }}

			IEnumerator IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}

			internal ParameterSequencePositionEnumerator GetEnumerator() {
				return new ParameterSequencePositionEnumerator(this.parent);
			}
			
		}

		/// <summary>
		/// nIndex starts at -1 and is compared with the live ParameterSequencePositionCount after
		/// each increment. Current re-parses the element at that index into a SchemaLong on every
		/// read.
		/// </summary>
		internal class ParameterSequencePositionEnumerator : IEnumerator
		{
			readonly PhysiologicalParameterType parent;
			private int nIndex;
			
			internal ParameterSequencePositionEnumerator(PhysiologicalParameterType par) {
				parent = par;
				nIndex = -1;
			}
			
			internal SchemaLong Current { get { return (parent.GetParameterSequencePositionAt(nIndex)); }}
		
			public void Reset() { nIndex = -1; }
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.ParameterSequencePositionCount);
			}
			
			object IEnumerator.Current { get { return (Current); }}
		}
		
		/// <summary>
		/// Parent is assigned by SetCollectionParents.
		/// </summary>
		internal ParameterSequencePositionCollection MyParameterSequencePositions = new ParameterSequencePositionCollection();
		
		internal class VariableParameterModifierCollection : IEnumerable
		{
			PhysiologicalParameterType parent;
			internal PhysiologicalParameterType Parent { set { parent = value; }}

			IEnumerator IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}

			internal VariableParameterModifierEnumerator GetEnumerator() {
				return new VariableParameterModifierEnumerator(this.parent);
			}
			
		}

		/// <summary>
		/// Same positional walk, bounded by VariableParameterModifierCount and read through
		/// GetVariableParameterModifierAt.
		/// </summary>
		internal class VariableParameterModifierEnumerator : IEnumerator
		{
			readonly PhysiologicalParameterType parent;
			private int nIndex;
			
			internal VariableParameterModifierEnumerator(PhysiologicalParameterType par) {
				parent = par;
				nIndex = -1;
			}
			
			internal CodedDescriptionType Current { get { return (parent.GetVariableParameterModifierAt(nIndex)); }}
		
			public void Reset() { nIndex = -1; }
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.VariableParameterModifierCount);
			}
			
			object IEnumerator.Current { get { return (Current); }}
		}
		
		/// <summary>
		/// Parent is assigned by SetCollectionParents.
		/// </summary>
		internal VariableParameterModifierCollection MyVariableParameterModifiers = new VariableParameterModifierCollection();
		
		#endregion
	}
}
#pragma warning restore 1591
