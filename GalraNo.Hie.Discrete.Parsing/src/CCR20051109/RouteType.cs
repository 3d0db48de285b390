/*
 * Wraps an XML element and exposes its RouteSequencePosition and MultipleRouteModifier children,
 * both in the urn:astm-org:CCR namespace, as typed values that are read from and written to the
 * underlying DOM on every call. Nothing is cached: counts, getters and enumerators query the child
 * elements each time, so an edit made through one accessor shows at once through the others. Each
 * constructor links the two nested collection objects back to this instance so that foreach over
 * them walks the live children by index. RouteSequencePosition text is parsed as SchemaLong, while
 * MultipleRouteModifier children are wrapped as CodedDescriptionType.
 */
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using System;
using System.Xml;
using System.Collections;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	internal class RouteType : CodedDescriptionType {
		/// <summary>
		/// These collections hold no items of their own and only work once SetCollectionParents has
		/// given them this instance as their parent.
		/// </summary>
		internal RouteSequencePositionCollection MyRouteSequencePositions = new RouteSequencePositionCollection();
		internal MultipleRouteModifierCollection MyMultipleRouteModifiers = new MultipleRouteModifierCollection();
		internal RouteType(XmlDocument doc) : base(doc) {
			// Every constructor must make this call, or the first MoveNext while enumerating
			// either collection would dereference a null parent.
			SetCollectionParents();
		}
		internal RouteType(XmlNode node) : base(node) {
			SetCollectionParents();
		}
		internal RouteType(Node node) : base(node) {
			SetCollectionParents();
		}
		internal RouteType(Document doc, String namespaceURI, String prefix,
				String name) : base(doc, namespaceURI, prefix, name) {
			SetCollectionParents();
		}
		/// <summary>
		/// RouteSequencePosition children hold only text, so InternalAdjustPrefix on each is
		/// enough. MultipleRouteModifier children are structured, so each is also wrapped and asked
		/// to adjust its own descendants. base.AdjustPrefix runs last for the inherited content.
		/// </summary>
		internal override void AdjustPrefix() {
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "RouteSequencePosition"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "RouteSequencePosition", curNode)) {
				InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "MultipleRouteModifier"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "MultipleRouteModifier", curNode)) {
				InternalAdjustPrefix(curNode, true);
				(new CodedDescriptionType(curNode)).AdjustPrefix();
			}
			base.AdjustPrefix();
		}

		private void SetCollectionParents() {
			MyRouteSequencePositions.Parent = this;
			MyMultipleRouteModifiers.Parent = this;
		}

		/// <summary>
		/// Schema bounds: optional, at most one. Add and Insert below check no count, so these
		/// values are reported only and never enforced here.
		/// </summary>
		internal static Int32 RouteSequencePositionMinCount {
			get { return 0; }
		}
		internal static Int32 RouteSequencePositionMaxCount {
			get { return 1; }
		}
		internal Int32 RouteSequencePositionCount {
			get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "RouteSequencePosition"); }
		}
		/// <summary>
		/// Shorthand for index 0; call HasRouteSequencePosition first if the child may be absent.
		/// </summary>
		internal SchemaLong RouteSequencePosition {
			get { return GetRouteSequencePositionAt(0); }
		}
		internal class RouteSequencePositionCollection : IEnumerable {
			private RouteType parent;
			internal RouteType Parent {
				set { parent = value; }
			}
			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			internal RouteSequencePositionEnumerator GetEnumerator() {
				return new RouteSequencePositionEnumerator(parent);
			}
		}
		/// <summary>
		/// Starts at -1 so that the first MoveNext lands on index 0. The live count is re-read on
		/// every MoveNext, so adding or removing children during a foreach shifts which ones are
		/// visited. Example: with two children, MoveNext returns true at indexes 0 and 1 and false
		/// at 2.
		/// </summary>
		internal class RouteSequencePositionEnumerator : IEnumerator {
			readonly private RouteType parent;
			private Int32 nIndex;
			internal RouteSequencePositionEnumerator(RouteType par) {
				parent = par;
				nIndex = -1;
			}
			internal SchemaLong Current {
				// Re-reads the child at nIndex on each access, so reading Current before the first
				// MoveNext asks for index -1.
				get { return (parent.GetRouteSequencePositionAt(nIndex)); }
			}
		    public void Reset() {
		    	nIndex = -1;
		    }
		    public Boolean MoveNext() {
		    	nIndex ++;
		    	return (nIndex < parent.RouteSequencePositionCount);
		    }
		    Object IEnumerator.Current {
		    	get { return (Current); }
		    }
		}
		internal static Int32 GetRouteSequencePositionMinCount() {
			return 0;
		}
		internal static Int32 GetRouteSequencePositionMaxCount() {
			return 1;
		}
		internal Int32 GetRouteSequencePositionCount() {
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "RouteSequencePosition");
		}
		internal Boolean HasRouteSequencePosition() {
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "RouteSequencePosition");
		}
		/// <summary>
		/// Returns a detached empty value; the document does not change until the value is passed
		/// to AddRouteSequencePosition or InsertRouteSequencePositionAt.
		/// </summary>
		internal SchemaLong NewRouteSequencePosition() {
			return new SchemaLong();
		}
		internal SchemaLong GetRouteSequencePositionAt(Int32 index) {
			// Takes the text of the index-th matching child and parses it into a SchemaLong.
			return new SchemaLong(GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "RouteSequencePosition", index)));
		}
		/// <summary>
		/// Cursor traversal is the node-based alternative to indexes: start here, read with
		/// GetRouteSequencePositionValueAtCursor, and advance with
		/// GetAdvancedRouteSequencePositionCursor until it yields null, the same loop AdjustPrefix
		/// uses.
		/// </summary>
		internal XmlNode GetStartingRouteSequencePositionCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "RouteSequencePosition");
		}
		internal XmlNode GetAdvancedRouteSequencePositionCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "RouteSequencePosition", curNode);
		}
		internal SchemaLong GetRouteSequencePositionValueAtCursor(XmlNode curNode) {	
			// A null cursor is what ends the traversal, so reading from it raises XmlException
			// rather than giving an empty value.
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			return new SchemaLong(curNode.InnerText);
		}
		internal SchemaLong GetRouteSequencePosition() {
			return GetRouteSequencePositionAt(0);
		}
		internal void RemoveRouteSequencePositionAt(Int32 index) {
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "RouteSequencePosition", index);
		}
		internal void RemoveRouteSequencePosition() {
			RemoveRouteSequencePositionAt(0);
		}
		internal void AddRouteSequencePosition(SchemaLong newValue) {
			// A null SchemaLong is skipped without an error, so no empty element is written and
			// the count stays the same.
			if (!newValue.IsNull()) {			
				AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "RouteSequencePosition", newValue.ToString());
			}
		}

		internal void InsertRouteSequencePositionAt(SchemaLong newValue, Int32 index) {
			if (!newValue.IsNull()) {			
				InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "RouteSequencePosition", index, newValue.ToString());
			}
		}

		internal void ReplaceRouteSequencePositionAt(SchemaLong newValue, Int32 index) {
			// Unlike Add and Insert, this method does no IsNull check and writes whatever
			// newValue.ToString() returns.
			ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "RouteSequencePosition", index, newValue.ToString());
		}

		internal static Int32 MultipleRouteModifierMinCount {
			get { return 0; }
		}
		internal static Int32 MultipleRouteModifierMaxCount {
			get { return 1; }
		}
		internal Int32 MultipleRouteModifierCount {
			get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "MultipleRouteModifier"); }
		}
		internal CodedDescriptionType MultipleRouteModifier {
			// Same index-0 shorthand as RouteSequencePosition; check HasMultipleRouteModifier
			// first if the child may be absent.
			get { return GetMultipleRouteModifierAt(0); }
		}
		internal class MultipleRouteModifierCollection : IEnumerable {
			private RouteType parent;
			internal RouteType Parent {
				set { parent = value; }
			}
			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			internal MultipleRouteModifierEnumerator GetEnumerator() {
				return new MultipleRouteModifierEnumerator(parent);
			}
		}
		/// <summary>
		/// Same index-based walk as RouteSequencePositionEnumerator, bounded by the live
		/// MultipleRouteModifierCount on each step.
		/// </summary>
		internal class MultipleRouteModifierEnumerator : IEnumerator {
			readonly private RouteType parent;
			private Int32 nIndex;
			internal MultipleRouteModifierEnumerator(RouteType par) {
				parent = par;
				nIndex = -1;
			}
			internal CodedDescriptionType Current {
				get { return (parent.GetMultipleRouteModifierAt(nIndex)); }
			}
		    public void Reset() {
		    	nIndex = -1;
		    }
		    public Boolean MoveNext() {
		    	nIndex ++;
		    	return (nIndex < parent.MultipleRouteModifierCount);
		    }
		    Object IEnumerator.Current {
		    	get { return (Current); }
		    }
		}
		internal static Int32 GetMultipleRouteModifierMinCount() {
			return 0;
		}
		internal static Int32 GetMultipleRouteModifierMaxCount() {
			return 1;
		}
		internal Int32 GetMultipleRouteModifierCount() {
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "MultipleRouteModifier");
		}
		internal Boolean HasMultipleRouteModifier() {
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "MultipleRouteModifier");
		}
		internal CodedDescriptionType NewMultipleRouteModifier() {
			// The element is created by this node's owner document with no prefix and is not
			// attached; hand the wrapper to AddMultipleRouteModifier or
			// InsertMultipleRouteModifierAt to place it.
			return new CodedDescriptionType(domNode.OwnerDocument.CreateElement("MultipleRouteModifier", "urn:astm-org:CCR"));
		}
		internal CodedDescriptionType GetMultipleRouteModifierAt(Int32 index) {
			return new CodedDescriptionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "MultipleRouteModifier", index));
		}
		internal XmlNode GetStartingMultipleRouteModifierCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "MultipleRouteModifier");
		}
		internal XmlNode GetAdvancedMultipleRouteModifierCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "MultipleRouteModifier", curNode);
		}
		internal CodedDescriptionType GetMultipleRouteModifierValueAtCursor(XmlNode curNode) {	
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			// Wraps the node as a structured CodedDescriptionType instead of reading its InnerText
			// as the RouteSequencePosition reader does.
			return new CodedDescriptionType(curNode);
		}
		internal CodedDescriptionType GetMultipleRouteModifier() {
			return GetMultipleRouteModifierAt(0);
		}
		internal void RemoveMultipleRouteModifierAt(Int32 index) {
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "MultipleRouteModifier", index);
		}
		internal void RemoveMultipleRouteModifier() {
			RemoveMultipleRouteModifierAt(0);
		}
		internal void AddMultipleRouteModifier(CodedDescriptionType newValue) {
			// Element-valued adds take the whole wrapper rather than a string and apply no IsNull
			// filter.
			AppendDomElement("urn:astm-org:CCR", "MultipleRouteModifier", newValue);
		}

		internal void InsertMultipleRouteModifierAt(CodedDescriptionType newValue, Int32 index) {
			InsertDomElementAt("urn:astm-org:CCR", "MultipleRouteModifier", index, newValue);
		}

		internal void ReplaceMultipleRouteModifierAt(CodedDescriptionType newValue, Int32 index) {
			ReplaceDomElementAt("urn:astm-org:CCR", "MultipleRouteModifier", index, newValue);
		}
	}
}
