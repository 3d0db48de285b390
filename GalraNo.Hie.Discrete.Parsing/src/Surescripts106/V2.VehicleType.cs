/*
 * Wraps one XML element and exposes eight optional child elements in the Surescripts messaging
 * namespace as typed values, reading and writing straight through the DOM instead of keeping
 * copies of the values. Each child gets the same set of members: static bounds of 0 and 1, a live
 * count, index-based get, remove, insert and replace, cursor methods that walk matching children,
 * and an add that skips null values. Values cross the boundary as strings: getters wrap element
 * text in the value type, and writers store newValue.ToString(). Every constructor runs
 * SetCollectionParents so the eight nested collection objects point back at this instance, and
 * their enumerators query the DOM again on each step. AdjustPrefix visits the same eight child
 * names in a fixed order.
 */
using System.Xml;

using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 {

	/// <summary>
	/// Derives from Node, which supplies domNode and the DOM helpers (GetDomChildAt,
	/// AppendDomChild, DomChildCount and others) that every accessor below delegates to; apart from
	/// the eight collection objects the class holds no fields, so all element values live only in
	/// the document.
	/// </summary>
	internal class VehicleType: Node {
		/// <summary>
		/// The four constructors differ only in what they hand to the Node base, and each then
		/// wires the collections. C# runs the field initializers of the My... fields before the
		/// base constructor, so the collections already exist when SetCollectionParents runs in the
		/// body.
		/// </summary>
		internal VehicleType(XmlDocument doc): base(doc) { SetCollectionParents(); }
		internal VehicleType(XmlNode node): base(node) { SetCollectionParents(); }
		internal VehicleType(Node node): base(node) { SetCollectionParents(); }
		/// <summary>
		/// Passes namespaceURI, prefix and name to the base unchanged; as with the other overloads,
		/// the collection wiring follows in the body.
		/// </summary>
		internal VehicleType(Document doc, string namespaceURI, string prefix, string name): base(doc, namespaceURI, prefix, name) { SetCollectionParents(); }

		/// <summary>
		/// Passes each child element whose name and namespace match one of the eight fields to
		/// InternalAdjustPrefix with true. It handles one name at a time in declaration order, so
		/// every VehicleName child is visited before any VehicleNameCodeQualifier. Children with
		/// other names or namespaces are never visited.
		/// </summary>
		internal override void AdjustPrefix() {
			// Each loop runs until the first or next lookup yields null; GetDomNextChild is given
			// the same name as the start call, so it steps only across VehicleName siblings.
			for (var curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleName"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleName", curNode))
				InternalAdjustPrefix(curNode, true);
			for (var curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleNameCodeQualifier"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleNameCodeQualifier", curNode))
				InternalAdjustPrefix(curNode, true);
			for (var curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleNameCode"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleNameCode", curNode))
				InternalAdjustPrefix(curNode, true);
			for (var curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleQuantity"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleQuantity", curNode))
				InternalAdjustPrefix(curNode, true);
			for (var curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleUnitOfMeasureText"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleUnitOfMeasureText", curNode))
				InternalAdjustPrefix(curNode, true);
			for (var curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleUnitOfMeasureCodeQualifier"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleUnitOfMeasureCodeQualifier", curNode))
				InternalAdjustPrefix(curNode, true);
			for (var curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleUnitOfMeasureCode"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleUnitOfMeasureCode", curNode))
				InternalAdjustPrefix(curNode, true);
			// MultipleVehicleModifier is the last name visited; a child field added to this class
			// needs its own loop here as well as a line in SetCollectionParents.
			for (var curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleVehicleModifier"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleVehicleModifier", curNode))
				InternalAdjustPrefix(curNode, true);
		}

		/// <summary>
		/// Marks this element with an xsi:type attribute whose value is "Vehicle", using
		/// XmlElement.SetAttribute with the XML Schema instance namespace; if that attribute
		/// already exists, its value is overwritten rather than duplicated.
		/// </summary>
		internal void SetXsiType() {
			// The cast throws InvalidCastException when domNode holds any node kind other than an
			// element.
			var el = (XmlElement) domNode;
			el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "Vehicle");
		}

		/// <summary>
		/// Gives each nested collection a back-reference to this instance. A collection stores only
		/// that reference, so GetEnumerator on an unwired collection would build an enumerator with
		/// a null parent, and its first MoveNext would throw NullReferenceException when it reads
		/// the count.
		/// </summary>
		private void SetCollectionParents() {
			MyVehicleNames.Parent = this;
			MyVehicleNameCodeQualifiers.Parent = this;
			MyVehicleNameCodes.Parent = this;
			MyVehicleQuantitys.Parent = this;
			MyVehicleUnitOfMeasureTexts.Parent = this;
			MyVehicleUnitOfMeasureCodeQualifiers.Parent = this;
			MyVehicleUnitOfMeasureCodes.Parent = this;
			MyMultipleVehicleModifiers.Parent = this;
		}

		/// <summary>
		/// Each My... collection is created once per instance and holds no elements of its own; it
		/// only serves as a foreach source over the matching DOM children, so foreach over
		/// MyVehicleNames yields one an__50 per VehicleName child present at each step.
		/// </summary>
		internal VehicleNameCollection MyVehicleNames = new VehicleNameCollection();
		internal VehicleNameCodeQualifierCollection MyVehicleNameCodeQualifiers = new VehicleNameCodeQualifierCollection();
		internal VehicleNameCodeCollection MyVehicleNameCodes = new VehicleNameCodeCollection();
		internal VehicleQuantityCollection MyVehicleQuantitys = new VehicleQuantityCollection();
		internal VehicleUnitOfMeasureTextCollection MyVehicleUnitOfMeasureTexts = new VehicleUnitOfMeasureTextCollection();
		internal VehicleUnitOfMeasureCodeQualifierCollection MyVehicleUnitOfMeasureCodeQualifiers = new VehicleUnitOfMeasureCodeQualifierCollection();
		internal VehicleUnitOfMeasureCodeCollection MyVehicleUnitOfMeasureCodes = new VehicleUnitOfMeasureCodeCollection();
		internal MultipleVehicleModifierCollection MyMultipleVehicleModifiers = new MultipleVehicleModifierCollection();

		/// <summary>
		/// The Min and Max values say VehicleName appears zero or one time. AddVehicleName and
		/// InsertVehicleNameAt do not read them, so a caller that must keep to the bound checks
		/// HasVehicleName or the count before adding.
		/// </summary>
		internal static int VehicleNameMinCount => 0;
		internal static int VehicleNameMaxCount => 1;
		/// <summary>
		/// Counts the matching children on every access, so the value changes as soon as an add or
		/// remove runs; the enumerators compare against this property on each MoveNext.
		/// </summary>
		internal int VehicleNameCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleName");
		/// <summary>
		/// Gives the same result as GetVehicleName(): the value of the child at index 0. It goes
		/// through GetDomChildAt like any index, so when the child may be absent, check
		/// HasVehicleName first.
		/// </summary>
		internal an__50 VehicleName => GetVehicleNameAt(0);
		internal static int GetVehicleNameMinCount() {
		    return 0;
	    }
		internal static int GetVehicleNameMaxCount() {
		    return 1;
	    }
		internal int GetVehicleNameCount() {
		    return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleName");
	    }
		internal bool HasVehicleName() {
		    return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleName");
	    }
		/// <summary>
		/// Returns a new an__50 from its parameterless constructor and does not touch the DOM; the
		/// object reaches the document only when passed to AddVehicleName, InsertVehicleNameAt or
		/// ReplaceVehicleNameAt.
		/// </summary>
		internal an__50 NewVehicleName() {
		    return new an__50();
	    }
		/// <summary>
		/// Looks up the index-th VehicleName child, counting only elements with that name and
		/// namespace, and wraps the string from GetDomNodeValue in a new an__50. The result holds
		/// only that string, so changing it later leaves the document as it was.
		/// </summary>
		internal an__50 GetVehicleNameAt(int index) {
		    var curNode = GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleName", index);
		    return new an__50(GetDomNodeValue(curNode));
	    }
		/// <summary>
		/// Cursor walk: start here, read each node with GetVehicleNameValueAtCursor, and pass the
		/// node back to GetAdvancedVehicleNameCursor; stop when the cursor is null.
		/// </summary>
		internal XmlNode GetStartingVehicleNameCursor() {
		    return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleName");
	    }
		internal XmlNode GetAdvancedVehicleNameCursor(XmlNode curNode) {
		    return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleName", curNode);
	    }
		/// <summary>
		/// Throws XmlException("Out of range") for a null cursor, which is what the advance method
		/// yields once the walk has passed the last match. Otherwise it wraps curNode.InnerText,
		/// the concatenated text of all descendants, rather than going through GetDomNodeValue as
		/// GetVehicleNameAt does.
		/// </summary>
		internal an__50 GetVehicleNameValueAtCursor(XmlNode curNode) {
		    if (curNode == null) {
					throw new XmlException("Out of range");
				}
				return new an__50(curNode.InnerText);
	    }
		internal an__50 GetVehicleName() {
		    return GetVehicleNameAt(0);
	    }
		internal void RemoveVehicleNameAt(int index) {
		    RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleName", index);
	    }
		/// <summary>
		/// Removes only the child at index 0; with the bound of one VehicleName this is the whole
		/// field.
		/// </summary>
		internal void RemoveVehicleName() {
		    RemoveVehicleNameAt(0);
	    }
		/// <summary>
		/// Appends a new VehicleName element holding newValue.ToString() and returns the node that
		/// AppendDomChild yields. When newValue.IsNull() is true, nothing is written and null is
		/// returned, so callers that use the result must test it.
		/// </summary>
		internal XmlNode AddVehicleName(an__50 newValue) {
		    if (!newValue.IsNull()) {
					return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleName", newValue.ToString());
				}
				return null;
	    }
		/// <summary>
		/// Follows the same IsNull rule as AddVehicleName but returns nothing, so a caller cannot
		/// tell from the call whether an element went in.
		/// </summary>
		internal void InsertVehicleNameAt(an__50 newValue, int index) {
		    if (!newValue.IsNull()) {
					InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleName", index, newValue.ToString());
				}
	    }
		/// <summary>
		/// Writes newValue.ToString() to the index-th VehicleName; the value comes first and the
		/// index second, the same order as in InsertVehicleNameAt.
		/// </summary>
		internal void ReplaceVehicleNameAt(an__50 newValue, int index) {
		    ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleName", index, newValue.ToString());
	    }
		/// <summary>
		/// From here the VehicleNameCodeQualifier members repeat the VehicleName pattern with
		/// TerminologyType as the value type. Only the element name and the type differ, so a
		/// change to the accessor pattern has to be made in all eight blocks.
		/// </summary>
		internal static int VehicleNameCodeQualifierMinCount => 0;
		internal static int VehicleNameCodeQualifierMaxCount => 1;
		internal int VehicleNameCodeQualifierCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleNameCodeQualifier");
		internal TerminologyType VehicleNameCodeQualifier => GetVehicleNameCodeQualifierAt(0);
		internal static int GetVehicleNameCodeQualifierMinCount() {
		    return 0;
	    }
		internal static int GetVehicleNameCodeQualifierMaxCount() {
		    return 1;
	    }
		internal int GetVehicleNameCodeQualifierCount() {
		    return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleNameCodeQualifier");
	    }
		internal bool HasVehicleNameCodeQualifier() {
		    return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleNameCodeQualifier");
	    }
		internal TerminologyType NewVehicleNameCodeQualifier() {
		    return new TerminologyType();
	    }
		/// <summary>
		/// The index lookup and the wrapping in TerminologyType work as in GetVehicleNameAt; only
		/// the element name and the constructed type change.
		/// </summary>
		internal TerminologyType GetVehicleNameCodeQualifierAt(int index) {
		    var curNode = GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleNameCodeQualifier", index);
		    return new TerminologyType(GetDomNodeValue(curNode));
	    }
		internal XmlNode GetStartingVehicleNameCodeQualifierCursor() {
		    return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleNameCodeQualifier");
	    }
		internal XmlNode GetAdvancedVehicleNameCodeQualifierCursor(XmlNode curNode) {
		    return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleNameCodeQualifier", curNode);
	    }
		/// <summary>
		/// A null cursor throws here instead of returning an empty TerminologyType, so a cursor
		/// loop must test for null before it reads.
		/// </summary>
		internal TerminologyType GetVehicleNameCodeQualifierValueAtCursor(XmlNode curNode) {
		    if (curNode == null) {
					throw new XmlException("Out of range");
				}
				return new TerminologyType(curNode.InnerText);
	    }
		internal TerminologyType GetVehicleNameCodeQualifier() {
		    return GetVehicleNameCodeQualifierAt(0);
	    }
		internal void RemoveVehicleNameCodeQualifierAt(int index) {
		    RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleNameCodeQualifier", index);
	    }
		internal void RemoveVehicleNameCodeQualifier() {
		    RemoveVehicleNameCodeQualifierAt(0);
	    }
		/// <summary>
		/// A value whose IsNull() is true adds no element and returns null; any other value is
		/// stored as its ToString() text.
		/// </summary>
		internal XmlNode AddVehicleNameCodeQualifier(TerminologyType newValue) {
		    if (!newValue.IsNull()) {
					return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleNameCodeQualifier", newValue.ToString());
				}
				return null;
	    }
		internal void InsertVehicleNameCodeQualifierAt(TerminologyType newValue, int index) {
		    if (!newValue.IsNull()) {
					InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleNameCodeQualifier", index, newValue.ToString());
				}
	    }
		internal void ReplaceVehicleNameCodeQualifierAt(TerminologyType newValue, int index) {
		    ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleNameCodeQualifier", index, newValue.ToString());
	    }
		/// <summary>
		/// VehicleNameCode members store their values as an__15, with the same zero-or-one bounds
		/// and the same DOM helpers as the blocks above.
		/// </summary>
		internal static int VehicleNameCodeMinCount => 0;
		internal static int VehicleNameCodeMaxCount => 1;
		internal int VehicleNameCodeCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleNameCode");
		internal an__15 VehicleNameCode => GetVehicleNameCodeAt(0);
		internal static int GetVehicleNameCodeMinCount() {
		    return 0;
	    }
		internal static int GetVehicleNameCodeMaxCount() {
		    return 1;
	    }
		internal int GetVehicleNameCodeCount() {
		    return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleNameCode");
	    }
		internal bool HasVehicleNameCode() {
		    return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleNameCode");
	    }
		internal an__15 NewVehicleNameCode() {
		    return new an__15();
	    }
		/// <summary>
		/// Reading index 1 while only one VehicleNameCode exists asks GetDomChildAt for a position
		/// past the end; the count property gives the valid range 0 to count minus 1.
		/// </summary>
		internal an__15 GetVehicleNameCodeAt(int index) {
		    var curNode = GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleNameCode", index);
		    return new an__15(GetDomNodeValue(curNode));
	    }
		internal XmlNode GetStartingVehicleNameCodeCursor() {
		    return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleNameCode");
	    }
		internal XmlNode GetAdvancedVehicleNameCodeCursor(XmlNode curNode) {
		    return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleNameCode", curNode);
	    }
		/// <summary>
		/// Reads InnerText directly from the node it is given; the method does not check that the
		/// node is a VehicleNameCode, so the cursor must come from the VehicleNameCode start and
		/// advance pair.
		/// </summary>
		internal an__15 GetVehicleNameCodeValueAtCursor(XmlNode curNode) {
		    if (curNode == null) {
					throw new XmlException("Out of range");
				}
				return new an__15(curNode.InnerText);
	    }
		internal an__15 GetVehicleNameCode() {
		    return GetVehicleNameCodeAt(0);
	    }
		internal void RemoveVehicleNameCodeAt(int index) {
		    RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleNameCode", index);
	    }
		internal void RemoveVehicleNameCode() {
		    RemoveVehicleNameCodeAt(0);
	    }
		internal XmlNode AddVehicleNameCode(an__15 newValue) {
		    if (!newValue.IsNull()) {
					return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleNameCode", newValue.ToString());
				}
				return null;
	    }
		internal void InsertVehicleNameCodeAt(an__15 newValue, int index) {
		    if (!newValue.IsNull()) {
					InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleNameCode", index, newValue.ToString());
				}
	    }
		internal void ReplaceVehicleNameCodeAt(an__15 newValue, int index) {
		    ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleNameCode", index, newValue.ToString());
	    }
		/// <summary>
		/// VehicleQuantity values pass through n__18: on a read the element text goes to the
		/// n__18(string) constructor, and on a write the text is whatever n__18.ToString() returns.
		/// </summary>
		internal static int VehicleQuantityMinCount => 0;
		internal static int VehicleQuantityMaxCount => 1;
		internal int VehicleQuantityCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleQuantity");
		internal n__18 VehicleQuantity => GetVehicleQuantityAt(0);
		internal static int GetVehicleQuantityMinCount() {
		    return 0;
	    }
		internal static int GetVehicleQuantityMaxCount() {
		    return 1;
	    }
		internal int GetVehicleQuantityCount() {
		    return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleQuantity");
	    }
		internal bool HasVehicleQuantity() {
		    return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleQuantity");
	    }
		internal n__18 NewVehicleQuantity() {
		    return new n__18();
	    }
		internal n__18 GetVehicleQuantityAt(int index) {
		    var curNode = GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleQuantity", index);
		    return new n__18(GetDomNodeValue(curNode));
	    }
		/// <summary>
		/// Trace with two VehicleQuantity children: start gives the first node, one advance gives
		/// the second, and a further advance gives null, which ends the loop; reading that null
		/// cursor would throw.
		/// </summary>
		internal XmlNode GetStartingVehicleQuantityCursor() {
		    return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleQuantity");
	    }
		internal XmlNode GetAdvancedVehicleQuantityCursor(XmlNode curNode) {
		    return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleQuantity", curNode);
	    }
		internal n__18 GetVehicleQuantityValueAtCursor(XmlNode curNode) {
		    if (curNode == null) {
					throw new XmlException("Out of range");
				}
				return new n__18(curNode.InnerText);
	    }
		internal n__18 GetVehicleQuantity() {
		    return GetVehicleQuantityAt(0);
	    }
		internal void RemoveVehicleQuantityAt(int index) {
		    RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleQuantity", index);
	    }
		internal void RemoveVehicleQuantity() {
		    RemoveVehicleQuantityAt(0);
	    }
		/// <summary>
		/// As with the other Add methods, the returned node is the new element or null. For
		/// example, with one quantity already present, a second non-null add appends it and the
		/// count becomes 2, above the stated maximum of 1.
		/// </summary>
		internal XmlNode AddVehicleQuantity(n__18 newValue) {
		    if (!newValue.IsNull()) {
					return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleQuantity", newValue.ToString());
				}
				return null;
	    }
		internal void InsertVehicleQuantityAt(n__18 newValue, int index) {
		    if (!newValue.IsNull()) {
					InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleQuantity", index, newValue.ToString());
				}
	    }
		/// <summary>
		/// Writes newValue.ToString() at the given index among VehicleQuantity children only; other
		/// child names do not shift the index.
		/// </summary>
		internal void ReplaceVehicleQuantityAt(n__18 newValue, int index) {
		    ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleQuantity", index, newValue.ToString());
	    }
		/// <summary>
		/// VehicleUnitOfMeasureText uses an__50, the same value type as VehicleName, but under its
		/// own element name, so the two fields never share children.
		/// </summary>
		internal static int VehicleUnitOfMeasureTextMinCount => 0;
		internal static int VehicleUnitOfMeasureTextMaxCount => 1;
		internal int VehicleUnitOfMeasureTextCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleUnitOfMeasureText");
		internal an__50 VehicleUnitOfMeasureText => GetVehicleUnitOfMeasureTextAt(0);
		internal static int GetVehicleUnitOfMeasureTextMinCount() {
		    return 0;
	    }
		internal static int GetVehicleUnitOfMeasureTextMaxCount() {
		    return 1;
	    }
		internal int GetVehicleUnitOfMeasureTextCount() {
		    return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleUnitOfMeasureText");
	    }
		internal bool HasVehicleUnitOfMeasureText() {
		    return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleUnitOfMeasureText");
	    }
		internal an__50 NewVehicleUnitOfMeasureText() {
		    return new an__50();
	    }
		internal an__50 GetVehicleUnitOfMeasureTextAt(int index) {
		    var curNode = GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleUnitOfMeasureText", index);
		    return new an__50(GetDomNodeValue(curNode));
	    }
		internal XmlNode GetStartingVehicleUnitOfMeasureTextCursor() {
		    return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleUnitOfMeasureText");
	    }
		internal XmlNode GetAdvancedVehicleUnitOfMeasureTextCursor(XmlNode curNode) {
		    return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleUnitOfMeasureText", curNode);
	    }
		/// <summary>
		/// As in the other cursor readers, a null node throws XmlException before InnerText is
		/// read.
		/// </summary>
		internal an__50 GetVehicleUnitOfMeasureTextValueAtCursor(XmlNode curNode) {
		    if (curNode == null) {
					throw new XmlException("Out of range");
				}
				return new an__50(curNode.InnerText);
	    }
		internal an__50 GetVehicleUnitOfMeasureText() {
		    return GetVehicleUnitOfMeasureTextAt(0);
	    }
		internal void RemoveVehicleUnitOfMeasureTextAt(int index) {
		    RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleUnitOfMeasureText", index);
	    }
		internal void RemoveVehicleUnitOfMeasureText() {
		    RemoveVehicleUnitOfMeasureTextAt(0);
	    }
		/// <summary>
		/// A value whose IsNull() is true is dropped silently, and the caller sees only the null
		/// return.
		/// </summary>
		internal XmlNode AddVehicleUnitOfMeasureText(an__50 newValue) {
		    if (!newValue.IsNull()) {
					return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleUnitOfMeasureText", newValue.ToString());
				}
				return null;
	    }
		internal void InsertVehicleUnitOfMeasureTextAt(an__50 newValue, int index) {
		    if (!newValue.IsNull()) {
					InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleUnitOfMeasureText", index, newValue.ToString());
				}
	    }
		internal void ReplaceVehicleUnitOfMeasureTextAt(an__50 newValue, int index) {
		    ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleUnitOfMeasureText", index, newValue.ToString());
	    }
		/// <summary>
		/// VehicleUnitOfMeasureCodeQualifier uses TerminologyType like VehicleNameCodeQualifier;
		/// the two are told apart only by element name.
		/// </summary>
		internal static int VehicleUnitOfMeasureCodeQualifierMinCount => 0;
		internal static int VehicleUnitOfMeasureCodeQualifierMaxCount => 1;
		internal int VehicleUnitOfMeasureCodeQualifierCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleUnitOfMeasureCodeQualifier");
		internal TerminologyType VehicleUnitOfMeasureCodeQualifier => GetVehicleUnitOfMeasureCodeQualifierAt(0);
		internal static int GetVehicleUnitOfMeasureCodeQualifierMinCount() {
		    return 0;
	    }
		internal static int GetVehicleUnitOfMeasureCodeQualifierMaxCount() {
		    return 1;
	    }
		internal int GetVehicleUnitOfMeasureCodeQualifierCount() {
		    return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleUnitOfMeasureCodeQualifier");
	    }
		internal bool HasVehicleUnitOfMeasureCodeQualifier() {
		    return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleUnitOfMeasureCodeQualifier");
	    }
		internal TerminologyType NewVehicleUnitOfMeasureCodeQualifier() {
		    return new TerminologyType();
	    }
		internal TerminologyType GetVehicleUnitOfMeasureCodeQualifierAt(int index) {
		    var curNode = GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleUnitOfMeasureCodeQualifier", index);
		    return new TerminologyType(GetDomNodeValue(curNode));
	    }
		/// <summary>
		/// The start and advance calls name the same element, so the walk skips other children
		/// between two VehicleUnitOfMeasureCodeQualifier elements.
		/// </summary>
		internal XmlNode GetStartingVehicleUnitOfMeasureCodeQualifierCursor() {
		    return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleUnitOfMeasureCodeQualifier");
	    }
		internal XmlNode GetAdvancedVehicleUnitOfMeasureCodeQualifierCursor(XmlNode curNode) {
		    return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleUnitOfMeasureCodeQualifier", curNode);
	    }
		internal TerminologyType GetVehicleUnitOfMeasureCodeQualifierValueAtCursor(XmlNode curNode) {
		    if (curNode == null) {
					throw new XmlException("Out of range");
				}
				return new TerminologyType(curNode.InnerText);
	    }
		internal TerminologyType GetVehicleUnitOfMeasureCodeQualifier() {
		    return GetVehicleUnitOfMeasureCodeQualifierAt(0);
	    }
		internal void RemoveVehicleUnitOfMeasureCodeQualifierAt(int index) {
		    RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleUnitOfMeasureCodeQualifier", index);
	    }
		internal void RemoveVehicleUnitOfMeasureCodeQualifier() {
		    RemoveVehicleUnitOfMeasureCodeQualifierAt(0);
	    }
		/// <summary>
		/// Stores newValue.ToString() in a new VehicleUnitOfMeasureCodeQualifier element, or
		/// returns null without writing when newValue.IsNull() is true.
		/// </summary>
		internal XmlNode AddVehicleUnitOfMeasureCodeQualifier(TerminologyType newValue) {
		    if (!newValue.IsNull()) {
					return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleUnitOfMeasureCodeQualifier", newValue.ToString());
				}
				return null;
	    }
		internal void InsertVehicleUnitOfMeasureCodeQualifierAt(TerminologyType newValue, int index) {
		    if (!newValue.IsNull()) {
					InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleUnitOfMeasureCodeQualifier", index, newValue.ToString());
				}
	    }
		internal void ReplaceVehicleUnitOfMeasureCodeQualifierAt(TerminologyType newValue, int index) {
		    ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleUnitOfMeasureCodeQualifier", index, newValue.ToString());
	    }
		/// <summary>
		/// VehicleUnitOfMeasureCode uses an__15 like VehicleNameCode and follows the same
		/// zero-or-one bounds.
		/// </summary>
		internal static int VehicleUnitOfMeasureCodeMinCount => 0;
		internal static int VehicleUnitOfMeasureCodeMaxCount => 1;
		internal int VehicleUnitOfMeasureCodeCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleUnitOfMeasureCode");
		internal an__15 VehicleUnitOfMeasureCode => GetVehicleUnitOfMeasureCodeAt(0);
		internal static int GetVehicleUnitOfMeasureCodeMinCount() {
		    return 0;
	    }
		internal static int GetVehicleUnitOfMeasureCodeMaxCount() {
		    return 1;
	    }
		internal int GetVehicleUnitOfMeasureCodeCount() {
		    return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleUnitOfMeasureCode");
	    }
		internal bool HasVehicleUnitOfMeasureCode() {
		    return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleUnitOfMeasureCode");
	    }
		internal an__15 NewVehicleUnitOfMeasureCode() {
		    return new an__15();
	    }
		internal an__15 GetVehicleUnitOfMeasureCodeAt(int index) {
		    var curNode = GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleUnitOfMeasureCode", index);
		    return new an__15(GetDomNodeValue(curNode));
	    }
		internal XmlNode GetStartingVehicleUnitOfMeasureCodeCursor() {
		    return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleUnitOfMeasureCode");
	    }
		internal XmlNode GetAdvancedVehicleUnitOfMeasureCodeCursor(XmlNode curNode) {
		    return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleUnitOfMeasureCode", curNode);
	    }
		/// <summary>
		/// Fails with XmlException on a null cursor; otherwise it wraps the node's full InnerText
		/// in an__15.
		/// </summary>
		internal an__15 GetVehicleUnitOfMeasureCodeValueAtCursor(XmlNode curNode) {
		    if (curNode == null) {
					throw new XmlException("Out of range");
				}
				return new an__15(curNode.InnerText);
	    }
		internal an__15 GetVehicleUnitOfMeasureCode() {
		    return GetVehicleUnitOfMeasureCodeAt(0);
	    }
		/// <summary>
		/// The index counts only VehicleUnitOfMeasureCode children, so index 0 is the first such
		/// element even when other children come before it.
		/// </summary>
		internal void RemoveVehicleUnitOfMeasureCodeAt(int index) {
		    RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleUnitOfMeasureCode", index);
	    }
		internal void RemoveVehicleUnitOfMeasureCode() {
		    RemoveVehicleUnitOfMeasureCodeAt(0);
	    }
		internal XmlNode AddVehicleUnitOfMeasureCode(an__15 newValue) {
		    if (!newValue.IsNull()) {
					return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleUnitOfMeasureCode", newValue.ToString());
				}
				return null;
	    }
		internal void InsertVehicleUnitOfMeasureCodeAt(an__15 newValue, int index) {
		    if (!newValue.IsNull()) {
					InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleUnitOfMeasureCode", index, newValue.ToString());
				}
	    }
		internal void ReplaceVehicleUnitOfMeasureCodeAt(an__15 newValue, int index) {
		    ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "VehicleUnitOfMeasureCode", index, newValue.ToString());
	    }
		/// <summary>
		/// MultipleVehicleModifier holds an ANDOR value and is the last of the eight fields,
		/// matching the last loop in AdjustPrefix and the last line of SetCollectionParents.
		/// </summary>
		internal static int MultipleVehicleModifierMinCount => 0;
		internal static int MultipleVehicleModifierMaxCount => 1;
		internal int MultipleVehicleModifierCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleVehicleModifier");
		internal ANDOR MultipleVehicleModifier => GetMultipleVehicleModifierAt(0);
		internal static int GetMultipleVehicleModifierMinCount() {
		    return 0;
	    }
		internal static int GetMultipleVehicleModifierMaxCount() {
		    return 1;
	    }
		internal int GetMultipleVehicleModifierCount() {
		    return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleVehicleModifier");
	    }
		internal bool HasMultipleVehicleModifier() {
		    return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleVehicleModifier");
	    }
		internal ANDOR NewMultipleVehicleModifier() {
		    return new ANDOR();
	    }
		/// <summary>
		/// The index lookup and the wrapping in ANDOR work as in every other indexed getter; ANDOR
		/// receives the raw string from GetDomNodeValue.
		/// </summary>
		internal ANDOR GetMultipleVehicleModifierAt(int index) {
		    var curNode = GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleVehicleModifier", index);
		    return new ANDOR(GetDomNodeValue(curNode));
	    }
		internal XmlNode GetStartingMultipleVehicleModifierCursor() {
		    return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleVehicleModifier");
	    }
		internal XmlNode GetAdvancedMultipleVehicleModifierCursor(XmlNode curNode) {
		    return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleVehicleModifier", curNode);
	    }
		/// <summary>
		/// Returns an ANDOR built from InnerText, or throws XmlException when the cursor is null.
		/// </summary>
		internal ANDOR GetMultipleVehicleModifierValueAtCursor(XmlNode curNode) {
		    if (curNode == null) {
					throw new XmlException("Out of range");
				}
				return new ANDOR(curNode.InnerText);
	    }
		internal ANDOR GetMultipleVehicleModifier() {
		    return GetMultipleVehicleModifierAt(0);
	    }
		internal void RemoveMultipleVehicleModifierAt(int index) {
		    RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleVehicleModifier", index);
	    }
		internal void RemoveMultipleVehicleModifier() {
		    RemoveMultipleVehicleModifierAt(0);
	    }
		/// <summary>
		/// Writes nothing and returns null when newValue.IsNull() is true; otherwise it appends the
		/// element and returns it.
		/// </summary>
		internal XmlNode AddMultipleVehicleModifier(ANDOR newValue) {
		    if (!newValue.IsNull()) {
					return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleVehicleModifier", newValue.ToString());
				}
				return null;
	    }
		internal void InsertMultipleVehicleModifierAt(ANDOR newValue, int index) {
		    if (!newValue.IsNull()) {
					InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleVehicleModifier", index, newValue.ToString());
				}
	    }
		internal void ReplaceMultipleVehicleModifierAt(ANDOR newValue, int index) {
		    ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleVehicleModifier", index, newValue.ToString());
	    }
		/// <summary>
		/// The explicit IEnumerable.GetEnumerator forwards to the internal typed one, so a foreach
		/// over the concrete type and a caller using plain IEnumerable both get a new
		/// VehicleNameEnumerator bound to the parent, one per call.
		/// </summary>
		internal class VehicleNameCollection : System.Collections.IEnumerable {
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
			internal VehicleNameEnumerator GetEnumerator() {
				return new VehicleNameEnumerator(parent);
			}
			/// <summary>
			/// Written only through Parent, which has a setter and no getter; SetCollectionParents
			/// is its only writer in this class.
			/// </summary>
			private VehicleType parent;
			internal VehicleType Parent {
				set { parent = value; }
			}
		}
		/// <summary>
		/// Walks VehicleName by index instead of holding DOM nodes, and nIndex starts at -1 so the
		/// first MoveNext lands on 0. With two children, MoveNext gives 0 &lt; 2 true, then 1 &lt;
		/// 2 true, then 2 &lt; 2 false.
		/// </summary>
		internal class VehicleNameEnumerator : System.Collections.IEnumerator {
			internal VehicleNameEnumerator(VehicleType par) {
				parent = par;
				nIndex = -1;
			}
			object System.Collections.IEnumerator.Current {
				get {
				    return Current;
			    }
			}
			/// <summary>
			/// Each read calls GetVehicleNameAt again, so the value reflects the document at that
			/// moment, and reading Current twice builds two separate objects.
			/// </summary>
			internal an__50 Current {
				get {
				    return parent.GetVehicleNameAt(nIndex);
			    }
			}
			/// <summary>
			/// Setting nIndex back to -1 makes the next MoveNext start again at the first child.
			/// </summary>
			public void Reset() {
				nIndex = -1;
			}
			/// <summary>
			/// Compares against the live count, so removing a VehicleName during the loop shortens
			/// the walk and adding one lengthens it; nothing detects that change.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return nIndex < parent.VehicleNameCount;
			}
			private readonly VehicleType parent;
			private int nIndex;
		}
		/// <summary>
		/// Works like VehicleNameCollection, and its enumerator yields TerminologyType values.
		/// </summary>
		internal class VehicleNameCodeQualifierCollection : System.Collections.IEnumerable {
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
			internal VehicleNameCodeQualifierEnumerator GetEnumerator() {
				return new VehicleNameCodeQualifierEnumerator(parent);
			}
			private VehicleType parent;
			internal VehicleType Parent {
				set { parent = value; }
			}
		}
		/// <summary>
		/// Index-based like the VehicleName enumerator; the parent is fixed when it is built, so it
		/// always reads the instance that created the collection.
		/// </summary>
		internal class VehicleNameCodeQualifierEnumerator : System.Collections.IEnumerator {
			internal VehicleNameCodeQualifierEnumerator(VehicleType par) {
				parent = par;
				nIndex = -1;
			}
			object System.Collections.IEnumerator.Current {
				get {
				    return Current;
			    }
			}
			internal TerminologyType Current {
				get {
				    return parent.GetVehicleNameCodeQualifierAt(nIndex);
			    }
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return nIndex < parent.VehicleNameCodeQualifierCount;
			}
			private readonly VehicleType parent;
			private int nIndex;
		}
		/// <summary>
		/// Each GetEnumerator call returns a new enumerator at index -1, so two foreach loops over
		/// MyVehicleNameCodes do not share a position.
		/// </summary>
		internal class VehicleNameCodeCollection : System.Collections.IEnumerable {
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
			internal VehicleNameCodeEnumerator GetEnumerator() {
				return new VehicleNameCodeEnumerator(parent);
			}
			private VehicleType parent;
			internal VehicleType Parent {
				set { parent = value; }
			}
		}
		/// <summary>
		/// Yields an__15 values by index through GetVehicleNameCodeAt.
		/// </summary>
		internal class VehicleNameCodeEnumerator : System.Collections.IEnumerator {
			internal VehicleNameCodeEnumerator(VehicleType par) {
				parent = par;
				nIndex = -1;
			}
			object System.Collections.IEnumerator.Current {
				get {
				    return Current;
			    }
			}
			internal an__15 Current {
				get {
				    return parent.GetVehicleNameCodeAt(nIndex);
			    }
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return nIndex < parent.VehicleNameCodeCount;
			}
			private readonly VehicleType parent;
			private int nIndex;
		}
		/// <summary>
		/// The enumerator reads VehicleQuantity children of the parent set by SetCollectionParents.
		/// </summary>
		internal class VehicleQuantityCollection : System.Collections.IEnumerable {
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
			internal VehicleQuantityEnumerator GetEnumerator() {
				return new VehicleQuantityEnumerator(parent);
			}
			private VehicleType parent;
			internal VehicleType Parent {
				set { parent = value; }
			}
		}
		/// <summary>
		/// Each MoveNext re-reads VehicleQuantityCount, so with no VehicleQuantity child the first
		/// call returns false (0 &lt; 0) and the loop body never runs.
		/// </summary>
		internal class VehicleQuantityEnumerator : System.Collections.IEnumerator {
			internal VehicleQuantityEnumerator(VehicleType par) {
				parent = par;
				nIndex = -1;
			}
			object System.Collections.IEnumerator.Current {
				get {
				    return Current;
			    }
			}
			internal n__18 Current {
				get {
				    return parent.GetVehicleQuantityAt(nIndex);
			    }
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return nIndex < parent.VehicleQuantityCount;
			}
			private readonly VehicleType parent;
			private int nIndex;
		}
		/// <summary>
		/// Yields an__50 values, like the VehicleName enumerator, but counts only
		/// VehicleUnitOfMeasureText children.
		/// </summary>
		internal class VehicleUnitOfMeasureTextCollection : System.Collections.IEnumerable {
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
			internal VehicleUnitOfMeasureTextEnumerator GetEnumerator() {
				return new VehicleUnitOfMeasureTextEnumerator(parent);
			}
			private VehicleType parent;
			internal VehicleType Parent {
				set { parent = value; }
			}
		}
		/// <summary>
		/// Current calls GetVehicleUnitOfMeasureTextAt with the current index, so reading it after
		/// MoveNext has returned false asks for an index equal to the count.
		/// </summary>
		internal class VehicleUnitOfMeasureTextEnumerator : System.Collections.IEnumerator {
			internal VehicleUnitOfMeasureTextEnumerator(VehicleType par) {
				parent = par;
				nIndex = -1;
			}
			object System.Collections.IEnumerator.Current {
				get {
				    return Current;
			    }
			}
			internal an__50 Current {
				get {
				    return parent.GetVehicleUnitOfMeasureTextAt(nIndex);
			    }
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return nIndex < parent.VehicleUnitOfMeasureTextCount;
			}
			private readonly VehicleType parent;
			private int nIndex;
		}
		/// <summary>
		/// Same wiring as the other collections: the parent is set once by SetCollectionParents,
		/// and GetEnumerator hands it to a new enumerator.
		/// </summary>
		internal class VehicleUnitOfMeasureCodeQualifierCollection : System.Collections.IEnumerable {
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
			internal VehicleUnitOfMeasureCodeQualifierEnumerator GetEnumerator() {
				return new VehicleUnitOfMeasureCodeQualifierEnumerator(parent);
			}
			private VehicleType parent;
			internal VehicleType Parent {
				set { parent = value; }
			}
		}
		/// <summary>
		/// Yields TerminologyType values from VehicleUnitOfMeasureCodeQualifier children, in
		/// document order by index.
		/// </summary>
		internal class VehicleUnitOfMeasureCodeQualifierEnumerator : System.Collections.IEnumerator {
			internal VehicleUnitOfMeasureCodeQualifierEnumerator(VehicleType par) {
				parent = par;
				nIndex = -1;
			}
			object System.Collections.IEnumerator.Current {
				get {
				    return Current;
			    }
			}
			internal TerminologyType Current {
				get {
				    return parent.GetVehicleUnitOfMeasureCodeQualifierAt(nIndex);
			    }
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return nIndex < parent.VehicleUnitOfMeasureCodeQualifierCount;
			}
			private readonly VehicleType parent;
			private int nIndex;
		}
		/// <summary>
		/// Enumerates VehicleUnitOfMeasureCode children as an__15 values through the parent's
		/// indexed getter.
		/// </summary>
		internal class VehicleUnitOfMeasureCodeCollection : System.Collections.IEnumerable {
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
			internal VehicleUnitOfMeasureCodeEnumerator GetEnumerator() {
				return new VehicleUnitOfMeasureCodeEnumerator(parent);
			}
			private VehicleType parent;
			internal VehicleType Parent {
				set { parent = value; }
			}
		}
		/// <summary>
		/// The index starts at -1 and rises by one per MoveNext; iteration ends when it reaches
		/// VehicleUnitOfMeasureCodeCount.
		/// </summary>
		internal class VehicleUnitOfMeasureCodeEnumerator : System.Collections.IEnumerator {
			internal VehicleUnitOfMeasureCodeEnumerator(VehicleType par) {
				parent = par;
				nIndex = -1;
			}
			object System.Collections.IEnumerator.Current {
				get {
				    return Current;
			    }
			}
			internal an__15 Current {
				get {
				    return parent.GetVehicleUnitOfMeasureCodeAt(nIndex);
			    }
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return nIndex < parent.VehicleUnitOfMeasureCodeCount;
			}
			private readonly VehicleType parent;
			private int nIndex;
		}
		/// <summary>
		/// Last of the eight collections; it yields ANDOR values from MultipleVehicleModifier
		/// children.
		/// </summary>
		internal class MultipleVehicleModifierCollection : System.Collections.IEnumerable {
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
			internal MultipleVehicleModifierEnumerator GetEnumerator() {
				return new MultipleVehicleModifierEnumerator(parent);
			}
			private VehicleType parent;
			internal VehicleType Parent {
				set { parent = value; }
			}
		}
		/// <summary>
		/// Index-based like the other enumerators, reading GetMultipleVehicleModifierAt for the
		/// current position on each access to Current.
		/// </summary>
		internal class MultipleVehicleModifierEnumerator : System.Collections.IEnumerator {
			internal MultipleVehicleModifierEnumerator(VehicleType par) {
				parent = par;
				nIndex = -1;
			}
			object System.Collections.IEnumerator.Current {
				get {
				    return Current;
			    }
			}
			internal ANDOR Current {
				get {
				    return parent.GetMultipleVehicleModifierAt(nIndex);
			    }
			}
			public void Reset() {
				nIndex = -1;
			}
			/// <summary>
			/// With the bound of one MultipleVehicleModifier, a typical walk gets true once (0 &lt;
			/// 1) and then false (1 &lt; 1).
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return nIndex < parent.MultipleVehicleModifierCount;
			}
			private readonly VehicleType parent;
			private int nIndex;
		}
	}

}
