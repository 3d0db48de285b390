/*
 * Wraps one XML element and gives typed read, write and enumeration access to its thirteen kinds
 * of child elements, each looked up by local name in one fixed messaging namespace. All data stays
 * in the DOM: every count, lookup, cursor and enumerator step asks the inherited Node helpers
 * about the element's current children, so edits show up at once in later reads. Each child kind
 * has the same set of members: fixed min/max counts, a live count, New/Add/Insert/Replace/Remove,
 * and cursor and index access. AdjustPrefix walks all child kinds in a fixed order and recurses
 * into each child through its own wrapper. The nested collection and enumerator pairs let
 * `foreach` run over a child kind; every constructor links them back to this object.
 */
using System;
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>
	/// The thirteen child kinds are RepeatingSIG, CodeSystem, FreeText, Dose, DoseCalculation,
	/// Vehicle, RouteofAdministration, SiteofAdministration, Timing, Duration,
	/// MaximumDoseRestriction, Indication and Stop. For each, the element name and namespace are
	/// repeated as string literals in every member, so a rename has to touch all of them. The
	/// instance keeps no child state of its own beyond the collection objects; `domNode` from the
	/// base class is the single source of truth.
	/// </summary>
	internal class SIGType: Node
	{
		/// <summary>
		/// These collection fields hold no elements, only a back-reference to this object. C# runs
		/// field initializers before the base constructor, so all thirteen objects already exist
		/// when SetCollectionParents runs at the end of each constructor.
		/// </summary>
		internal SIGType.RepeatingSIGCollection MyRepeatingSIGs = new SIGType.RepeatingSIGCollection();
		internal SIGType.CodeSystemCollection MyCodeSystems = new SIGType.CodeSystemCollection();
		internal SIGType.FreeTextCollection MyFreeTexts = new SIGType.FreeTextCollection();
		internal SIGType.DoseCollection MyDoses = new SIGType.DoseCollection();
		internal SIGType.DoseCalculationCollection MyDoseCalculations = new SIGType.DoseCalculationCollection();
		internal SIGType.VehicleCollection MyVehicles = new SIGType.VehicleCollection();
		internal SIGType.RouteofAdministrationCollection MyRouteofAdministrations = new SIGType.RouteofAdministrationCollection();
		internal SIGType.SiteofAdministrationCollection MySiteofAdministrations = new SIGType.SiteofAdministrationCollection();
		internal SIGType.TimingCollection MyTimings = new SIGType.TimingCollection();
		internal SIGType.DurationCollection MyDurations = new SIGType.DurationCollection();
		internal SIGType.MaximumDoseRestrictionCollection MyMaximumDoseRestrictions = new SIGType.MaximumDoseRestrictionCollection();
		internal SIGType.IndicationCollection MyIndications = new SIGType.IndicationCollection();
		internal SIGType.StopCollection MyStops = new SIGType.StopCollection();
		/// <summary>
		/// Builds the wrapper through the base constructor that takes a whole XmlDocument, then
		/// links the collections. The other constructors end the same way, so no instance leaves
		/// construction with a collection whose parent is unset.
		/// </summary>
		internal SIGType(XmlDocument doc)
			: base(doc)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Wraps an existing XmlNode without copying it. The child getters elsewhere use the same
		/// constructor shape on their child types (for example `new RepeatingSIGType(node)`), so
		/// changes made through the wrapper land in the shared tree.
		/// </summary>
		internal SIGType(XmlNode node)
			: base(node)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Builds from another Node wrapper through the matching base constructor. The result
		/// refers to whatever the base constructor takes from that node.
		/// </summary>
		internal SIGType(Node node)
			: base(node)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Passes the owning Document, namespace URI, prefix and element name to the base
		/// constructor, which decides how the element is created or looked up. The collections are
		/// then linked like in the other constructors.
		/// </summary>
		internal SIGType(Document doc, String namespaceURI, String prefix, String name)
			: base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Goes through the child kinds in a fixed sequence: RepeatingSIG, CodeSystem, FreeText,
		/// Dose, DoseCalculation, Vehicle, RouteofAdministration, SiteofAdministration, Timing,
		/// Duration, MaximumDoseRestriction, Indication, Stop. Within each kind it visits every
		/// matching child in document order. Children that match none of the thirteen names are not
		/// visited. A new child kind is only reached by this walk if a loop for it is added here.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// Cursor-style loop: the first matching child, then the next matching sibling after
			// the current one, until the helper returns null. With no RepeatingSIG child the body
			// never runs.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "RepeatingSIG"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "RepeatingSIG", curNode)) {
				// The base prefix adjustment is applied to the child element itself first, before
				// the child's wrapper handles that child's own descendants. Moving this after the
				// recursive call would change which node is adjusted first.
				InternalAdjustPrefix(curNode, true);
				// The typed wrapper exists only to reach the child type's own AdjustPrefix. It is
				// dropped after the call, and the work stays in the shared DOM nodes.
				RepeatingSIGType childObj = new RepeatingSIGType(curNode);
				childObj.AdjustPrefix();
			}
			// Same pattern for CodeSystem children, using CodeSystemType to recurse into them.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeSystem"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeSystem", curNode)) {
				InternalAdjustPrefix(curNode, true);
				CodeSystemType childObj = new CodeSystemType(curNode);
				childObj.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "FreeText"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "FreeText", curNode)) {
				InternalAdjustPrefix(curNode, true);
				FreeTextType childObj = new FreeTextType(curNode);
				childObj.AdjustPrefix();
			}
			// Dose children. Every loop runs its recursion whether the element kind is required or
			// optional; an absent optional kind just gives an empty loop.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Dose"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Dose", curNode)) {
				InternalAdjustPrefix(curNode, true);
				DoseType childObj = new DoseType(curNode);
				childObj.AdjustPrefix();
			}
			// DoseCalculation is the first optional kind (minimum 0) in the walk; the loop form is
			// the same as for the required ones.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseCalculation"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseCalculation", curNode)) {
				InternalAdjustPrefix(curNode, true);
				DoseCalculationType childObj = new DoseCalculationType(curNode);
				childObj.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Vehicle"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Vehicle", curNode)) {
				InternalAdjustPrefix(curNode, true);
				VehicleType childObj = new VehicleType(curNode);
				childObj.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministration"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministration", curNode)) {
				InternalAdjustPrefix(curNode, true);
				RouteofAdministrationType childObj = new RouteofAdministrationType(curNode);
				childObj.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministration"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministration", curNode)) {
				InternalAdjustPrefix(curNode, true);
				SiteofAdministrationType childObj = new SiteofAdministrationType(curNode);
				childObj.AdjustPrefix();
			}
			// Timing children are adjusted, then each one recurses through TimingType.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Timing"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Timing", curNode)) {
				InternalAdjustPrefix(curNode, true);
				TimingType childObj = new TimingType(curNode);
				childObj.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Duration"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Duration", curNode)) {
				InternalAdjustPrefix(curNode, true);
				DurationType childObj = new DurationType(curNode);
				childObj.AdjustPrefix();
			}
			// MaximumDoseRestriction children, reached through MaximumDoseRestrictionType.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestriction"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestriction", curNode)) {
				InternalAdjustPrefix(curNode, true);
				MaximumDoseRestrictionType childObj = new MaximumDoseRestrictionType(curNode);
				childObj.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Indication"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Indication", curNode)) {
				InternalAdjustPrefix(curNode, true);
				IndicationType childObj = new IndicationType(curNode);
				childObj.AdjustPrefix();
			}
			// Stop is the last kind visited. After this loop every child recognised by this class
			// has been adjusted, along with whatever its own type's AdjustPrefix covers.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Stop"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Stop", curNode)) {
				InternalAdjustPrefix(curNode, true);
				StopType childObj = new StopType(curNode);
				childObj.AdjustPrefix();
			}
		}
		/// <summary>
		/// Marks the wrapped element with an xsi:type attribute whose value is the literal
		/// "SIGType", placed in the XML Schema instance namespace. The value is written without a
		/// prefix.
		/// </summary>
		internal void SetXsiType()
		{
			// The explicit cast throws InvalidCastException if `domNode` is not an XmlElement. The
			// method therefore needs an instance that wraps an element, not a document or other
			// node.
			XmlElement elem = (XmlElement)domNode;
			// XmlElement.SetAttribute with a namespace URI sets the attribute by local name "type"
			// in that namespace. If one already exists it is overwritten, so calling this twice
			// leaves a single attribute.
			elem.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "SIGType");
		}
		/// <summary>
		/// Gives each collection its back-reference. Every constructor calls this last; without it,
		/// enumerating a collection would hand a null parent to the enumerator, and its first
		/// MoveNext would fail when reading the count.
		/// </summary>
		private void SetCollectionParents()
		{
			MyRepeatingSIGs.Parent = this;
			MyCodeSystems.Parent = this;
			MyFreeTexts.Parent = this;
			MyDoses.Parent = this;
			MyDoseCalculations.Parent = this;
			MyVehicles.Parent = this;
			MyRouteofAdministrations.Parent = this;
			MySiteofAdministrations.Parent = this;
			MyTimings.Parent = this;
			MyDurations.Parent = this;
			MyMaximumDoseRestrictions.Parent = this;
			MyIndications.Parent = this;
			// All thirteen collections are set here. A new child kind needs its collection added
			// to this list as well as to the fields.
			MyStops.Parent = this;
		}
		/// <summary>
		/// RepeatingSIG is declared as required and single (min 1, max 1). These static values are
		/// only reported; Add, Insert and Remove below do not compare against them, so the DOM can
		/// hold any number.
		/// </summary>
		internal static int RepeatingSIGMinCount {
			get {
				return 1;
			}
		}
		internal static int RepeatingSIGMaxCount {
			get {
				return 1;
			}
		}
		/// <summary>
		/// Asks the base helper for the number of RepeatingSIG element children each time it is
		/// read, so the value follows edits at once. The enumerator relies on this to find its end.
		/// </summary>
		internal int RepeatingSIGCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "RepeatingSIG");
			}
		}
		/// <summary>
		/// Always wraps index 0. Whether a missing child throws or gives an empty wrapper depends
		/// on the base GetDomChildAt, so check HasRepeatingSIG or the count first when the child
		/// may be absent.
		/// </summary>
		internal RepeatingSIGType RepeatingSIG {
			get {
				return GetRepeatingSIGAt(0);
			}
		}
		/// <summary>
		/// Method form of the static RepeatingSIGMinCount, with the same value of 1. The two forms
		/// must be kept in step if either changes.
		/// </summary>
		internal static int GetRepeatingSIGMinCount()
		{
			return 1;
		}
		internal static int GetRepeatingSIGMaxCount()
		{
			return 1;
		}
		/// <summary>
		/// Same query as the RepeatingSIGCount property, offered in method form.
		/// </summary>
		internal int GetRepeatingSIGCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "RepeatingSIG");
		}
		/// <summary>
		/// Asks the base helper whether at least one RepeatingSIG child exists. Use it as the guard
		/// before reading the single-child property.
		/// </summary>
		internal bool HasRepeatingSIG()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "RepeatingSIG");
		}
		/// <summary>
		/// XmlDocument.CreateElement with a namespace gives an element owned by the same document
		/// but not yet attached anywhere. The returned wrapper only appears in the tree after it is
		/// passed to AddRepeatingSIG, InsertRepeatingSIGAt or ReplaceRepeatingSIGAt.
		/// </summary>
		internal RepeatingSIGType NewRepeatingSIG()
		{
			return new RepeatingSIGType(domNode.OwnerDocument.CreateElement("RepeatingSIG", "http://www.surescripts.com/messaging"));
		}
		/// <summary>
		/// Index counts only RepeatingSIG elements in the messaging namespace, not all children;
		/// index 0 is the first such element in document order.
		/// </summary>
		internal RepeatingSIGType GetRepeatingSIGAt(int index)
		{
			return new RepeatingSIGType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RepeatingSIG", index));
		}
		/// <summary>
		/// Starts a cursor walk over RepeatingSIG children. Callers loop while the node is not
		/// null, as AdjustPrefix does with the same base helpers.
		/// </summary>
		internal XmlNode GetStartingRepeatingSIGCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "RepeatingSIG");
		}
		/// <summary>
		/// Moves from `curNode` to the next RepeatingSIG sibling. `curNode` has to be a node from
		/// this element's own walk; the next step is computed relative to it.
		/// </summary>
		internal XmlNode GetAdvancedRepeatingSIGCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "RepeatingSIG", curNode);
		}
		/// <summary>
		/// A null cursor means the walk has gone past the last child, so it is rejected here with
		/// an XmlException "Out of range". Any non-null node is wrapped without checking its name
		/// or namespace.
		/// </summary>
		internal RepeatingSIGType GetRepeatingSIGValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			return new RepeatingSIGType(curNode);
		}
		/// <summary>
		/// Same result as the RepeatingSIG property: a wrapper around child index 0.
		/// </summary>
		internal RepeatingSIGType GetRepeatingSIG()
		{
			return GetRepeatingSIGAt(0);
		}
		/// <summary>
		/// The index has the same meaning as in GetRepeatingSIGAt. Later RepeatingSIG children move
		/// down one index afterwards.
		/// </summary>
		internal void RemoveRepeatingSIGAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RepeatingSIG", index);
		}
		/// <summary>
		/// Removes only the first RepeatingSIG child. If duplicates exist in the DOM, the others
		/// stay.
		/// </summary>
		internal void RemoveRepeatingSIG()
		{
			RemoveRepeatingSIGAt(0);
		}
		/// <summary>
		/// Appends the new value's element as the last child, using the name and namespace given,
		/// and returns the XmlNode the base helper reports. The base call decides whether the node
		/// is moved or imported.
		/// </summary>
		internal XmlNode AddRepeatingSIG(RepeatingSIGType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "RepeatingSIG", newValue);
		}
		/// <summary>
		/// The public order is (value, index), but the base helper takes (namespace, name, index,
		/// value). Keep this mapping if parameters are added.
		/// </summary>
		internal void InsertRepeatingSIGAt(RepeatingSIGType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "RepeatingSIG", index, newValue);
		}
		/// <summary>
		/// Replaces the RepeatingSIG child at `index` with `newValue`, with the arguments reordered
		/// for the base helper in the same way as Insert.
		/// </summary>
		internal void ReplaceRepeatingSIGAt(RepeatingSIGType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "RepeatingSIG", index, newValue);
		}
		/// <summary>
		/// CodeSystem is also required and single (1..1). As with RepeatingSIG, the limits are
		/// reported only.
		/// </summary>
		internal static int CodeSystemMinCount {
			get {
				return 1;
			}
		}
		internal static int CodeSystemMaxCount {
			get {
				return 1;
			}
		}
		internal int CodeSystemCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CodeSystem");
			}
		}
		internal CodeSystemType CodeSystem {
			get {
				return GetCodeSystemAt(0);
			}
		}
		internal static int GetCodeSystemMinCount()
		{
			return 1;
		}
		internal static int GetCodeSystemMaxCount()
		{
			return 1;
		}
		internal int GetCodeSystemCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CodeSystem");
		}
		internal bool HasCodeSystem()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeSystem");
		}
		/// <summary>
		/// Typical build order: `var cs = NewCodeSystem();`, fill in `cs`, then
		/// `AddCodeSystem(cs)`. Until the Add, the element belongs to the document but is not a
		/// child of this element, so CodeSystemCount stays unchanged.
		/// </summary>
		internal CodeSystemType NewCodeSystem()
		{
			return new CodeSystemType(domNode.OwnerDocument.CreateElement("CodeSystem", "http://www.surescripts.com/messaging"));
		}
		internal CodeSystemType GetCodeSystemAt(int index)
		{
			return new CodeSystemType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CodeSystem", index));
		}
		internal XmlNode GetStartingCodeSystemCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeSystem");
		}
		internal XmlNode GetAdvancedCodeSystemCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeSystem", curNode);
		}
		/// <summary>
		/// Example walk: with two CodeSystem children, the start cursor gives the first, one
		/// advance gives the second, and a second advance gives null. Passing that null here throws
		/// instead of returning a wrapper.
		/// </summary>
		internal CodeSystemType GetCodeSystemValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			return new CodeSystemType(curNode);
		}
		internal CodeSystemType GetCodeSystem()
		{
			return GetCodeSystemAt(0);
		}
		internal void RemoveCodeSystemAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CodeSystem", index);
		}
		internal void RemoveCodeSystem()
		{
			RemoveCodeSystemAt(0);
		}
		/// <summary>
		/// Appends after any existing CodeSystem children. Calling it when the count is already 1
		/// gives a count of 2, above the declared maximum.
		/// </summary>
		internal XmlNode AddCodeSystem(CodeSystemType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "CodeSystem", newValue);
		}
		internal void InsertCodeSystemAt(CodeSystemType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "CodeSystem", index, newValue);
		}
		internal void ReplaceCodeSystemAt(CodeSystemType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "CodeSystem", index, newValue);
		}
		/// <summary>
		/// FreeText, the third required kind, is declared 1..1.
		/// </summary>
		internal static int FreeTextMinCount {
			get {
				return 1;
			}
		}
		internal static int FreeTextMaxCount {
			get {
				return 1;
			}
		}
		internal int FreeTextCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "FreeText");
			}
		}
		internal FreeTextType FreeText {
			get {
				return GetFreeTextAt(0);
			}
		}
		internal static int GetFreeTextMinCount()
		{
			return 1;
		}
		internal static int GetFreeTextMaxCount()
		{
			return 1;
		}
		internal int GetFreeTextCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "FreeText");
		}
		/// <summary>
		/// True when at least one FreeText child exists. Because the minimum is 1, a false result
		/// means this element lacks a child it declares as required.
		/// </summary>
		internal bool HasFreeText()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "FreeText");
		}
		internal FreeTextType NewFreeText()
		{
			return new FreeTextType(domNode.OwnerDocument.CreateElement("FreeText", "http://www.surescripts.com/messaging"));
		}
		internal FreeTextType GetFreeTextAt(int index)
		{
			return new FreeTextType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FreeText", index));
		}
		internal XmlNode GetStartingFreeTextCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "FreeText");
		}
		internal XmlNode GetAdvancedFreeTextCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "FreeText", curNode);
		}
		internal FreeTextType GetFreeTextValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			return new FreeTextType(curNode);
		}
		internal FreeTextType GetFreeText()
		{
			return GetFreeTextAt(0);
		}
		/// <summary>
		/// Removes by position among FreeText children only. Removing index 0 from a single child
		/// drops FreeTextCount to 0.
		/// </summary>
		internal void RemoveFreeTextAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FreeText", index);
		}
		internal void RemoveFreeText()
		{
			RemoveFreeTextAt(0);
		}
		internal XmlNode AddFreeText(FreeTextType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "FreeText", newValue);
		}
		internal void InsertFreeTextAt(FreeTextType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "FreeText", index, newValue);
		}
		internal void ReplaceFreeTextAt(FreeTextType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "FreeText", index, newValue);
		}
		/// <summary>
		/// Dose is the last of the four required kinds (1..1). Every later kind is optional.
		/// </summary>
		internal static int DoseMinCount {
			get {
				return 1;
			}
		}
		internal static int DoseMaxCount {
			get {
				return 1;
			}
		}
		internal int DoseCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Dose");
			}
		}
		internal DoseType Dose {
			get {
				return GetDoseAt(0);
			}
		}
		internal static int GetDoseMinCount()
		{
			return 1;
		}
		internal static int GetDoseMaxCount()
		{
			return 1;
		}
		internal int GetDoseCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Dose");
		}
		internal bool HasDose()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Dose");
		}
		/// <summary>
		/// The created Dose element is detached until it is passed to AddDose, InsertDoseAt or
		/// ReplaceDoseAt.
		/// </summary>
		internal DoseType NewDose()
		{
			return new DoseType(domNode.OwnerDocument.CreateElement("Dose", "http://www.surescripts.com/messaging"));
		}
		internal DoseType GetDoseAt(int index)
		{
			return new DoseType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Dose", index));
		}
		internal XmlNode GetStartingDoseCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Dose");
		}
		internal XmlNode GetAdvancedDoseCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Dose", curNode);
		}
		internal DoseType GetDoseValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			return new DoseType(curNode);
		}
		internal DoseType GetDose()
		{
			return GetDoseAt(0);
		}
		internal void RemoveDoseAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Dose", index);
		}
		internal void RemoveDose()
		{
			RemoveDoseAt(0);
		}
		/// <summary>
		/// Appends a Dose child and returns the node the base helper inserted, which callers can
		/// use for direct DOM work.
		/// </summary>
		internal XmlNode AddDose(DoseType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Dose", newValue);
		}
		internal void InsertDoseAt(DoseType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Dose", index, newValue);
		}
		internal void ReplaceDoseAt(DoseType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Dose", index, newValue);
		}
		/// <summary>
		/// DoseCalculation is optional and single (0..1): a SIG element without one matches the
		/// declared limits.
		/// </summary>
		internal static int DoseCalculationMinCount {
			get {
				return 0;
			}
		}
		internal static int DoseCalculationMaxCount {
			get {
				return 1;
			}
		}
		internal int DoseCalculationCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DoseCalculation");
			}
		}
		/// <summary>
		/// Reads index 0 even when the optional child is absent. Guard with HasDoseCalculation; the
		/// outcome when none exists comes from the base GetDomChildAt.
		/// </summary>
		internal DoseCalculationType DoseCalculation {
			get {
				return GetDoseCalculationAt(0);
			}
		}
		internal static int GetDoseCalculationMinCount()
		{
			return 0;
		}
		internal static int GetDoseCalculationMaxCount()
		{
			return 1;
		}
		internal int GetDoseCalculationCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DoseCalculation");
		}
		/// <summary>
		/// Preferred check before reading the optional DoseCalculation property, since the minimum
		/// count is 0.
		/// </summary>
		internal bool HasDoseCalculation()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseCalculation");
		}
		internal DoseCalculationType NewDoseCalculation()
		{
			return new DoseCalculationType(domNode.OwnerDocument.CreateElement("DoseCalculation", "http://www.surescripts.com/messaging"));
		}
		internal DoseCalculationType GetDoseCalculationAt(int index)
		{
			return new DoseCalculationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseCalculation", index));
		}
		internal XmlNode GetStartingDoseCalculationCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseCalculation");
		}
		internal XmlNode GetAdvancedDoseCalculationCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoseCalculation", curNode);
		}
		internal DoseCalculationType GetDoseCalculationValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			return new DoseCalculationType(curNode);
		}
		internal DoseCalculationType GetDoseCalculation()
		{
			return GetDoseCalculationAt(0);
		}
		internal void RemoveDoseCalculationAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoseCalculation", index);
		}
		internal void RemoveDoseCalculation()
		{
			RemoveDoseCalculationAt(0);
		}
		internal XmlNode AddDoseCalculation(DoseCalculationType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "DoseCalculation", newValue);
		}
		internal void InsertDoseCalculationAt(DoseCalculationType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "DoseCalculation", index, newValue);
		}
		internal void ReplaceDoseCalculationAt(DoseCalculationType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "DoseCalculation", index, newValue);
		}
		/// <summary>
		/// Vehicle is optional (0..1).
		/// </summary>
		internal static int VehicleMinCount {
			get {
				return 0;
			}
		}
		internal static int VehicleMaxCount {
			get {
				return 1;
			}
		}
		internal int VehicleCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Vehicle");
			}
		}
		internal VehicleType Vehicle {
			get {
				return GetVehicleAt(0);
			}
		}
		internal static int GetVehicleMinCount()
		{
			return 0;
		}
		internal static int GetVehicleMaxCount()
		{
			return 1;
		}
		internal int GetVehicleCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Vehicle");
		}
		internal bool HasVehicle()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Vehicle");
		}
		internal VehicleType NewVehicle()
		{
			return new VehicleType(domNode.OwnerDocument.CreateElement("Vehicle", "http://www.surescripts.com/messaging"));
		}
		internal VehicleType GetVehicleAt(int index)
		{
			return new VehicleType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Vehicle", index));
		}
		internal XmlNode GetStartingVehicleCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Vehicle");
		}
		internal XmlNode GetAdvancedVehicleCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Vehicle", curNode);
		}
		internal VehicleType GetVehicleValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			return new VehicleType(curNode);
		}
		internal VehicleType GetVehicle()
		{
			return GetVehicleAt(0);
		}
		internal void RemoveVehicleAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Vehicle", index);
		}
		internal void RemoveVehicle()
		{
			RemoveVehicleAt(0);
		}
		/// <summary>
		/// Appends a Vehicle child. With none present, the count goes from 0 to 1, the declared
		/// maximum.
		/// </summary>
		internal XmlNode AddVehicle(VehicleType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Vehicle", newValue);
		}
		internal void InsertVehicleAt(VehicleType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Vehicle", index, newValue);
		}
		internal void ReplaceVehicleAt(VehicleType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Vehicle", index, newValue);
		}
		/// <summary>
		/// RouteofAdministration is optional (0..1).
		/// </summary>
		internal static int RouteofAdministrationMinCount {
			get {
				return 0;
			}
		}
		internal static int RouteofAdministrationMaxCount {
			get {
				return 1;
			}
		}
		internal int RouteofAdministrationCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministration");
			}
		}
		internal RouteofAdministrationType RouteofAdministration {
			get {
				return GetRouteofAdministrationAt(0);
			}
		}
		internal static int GetRouteofAdministrationMinCount()
		{
			return 0;
		}
		internal static int GetRouteofAdministrationMaxCount()
		{
			return 1;
		}
		internal int GetRouteofAdministrationCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministration");
		}
		internal bool HasRouteofAdministration()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministration");
		}
		internal RouteofAdministrationType NewRouteofAdministration()
		{
			return new RouteofAdministrationType(domNode.OwnerDocument.CreateElement("RouteofAdministration", "http://www.surescripts.com/messaging"));
		}
		internal RouteofAdministrationType GetRouteofAdministrationAt(int index)
		{
			return new RouteofAdministrationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministration", index));
		}
		internal XmlNode GetStartingRouteofAdministrationCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministration");
		}
		internal XmlNode GetAdvancedRouteofAdministrationCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministration", curNode);
		}
		/// <summary>
		/// Same null-cursor rule as the other kinds: a null cursor throws XmlException "Out of
		/// range", and any other node is wrapped as is.
		/// </summary>
		internal RouteofAdministrationType GetRouteofAdministrationValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			return new RouteofAdministrationType(curNode);
		}
		internal RouteofAdministrationType GetRouteofAdministration()
		{
			return GetRouteofAdministrationAt(0);
		}
		internal void RemoveRouteofAdministrationAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministration", index);
		}
		internal void RemoveRouteofAdministration()
		{
			RemoveRouteofAdministrationAt(0);
		}
		internal XmlNode AddRouteofAdministration(RouteofAdministrationType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "RouteofAdministration", newValue);
		}
		internal void InsertRouteofAdministrationAt(RouteofAdministrationType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "RouteofAdministration", index, newValue);
		}
		internal void ReplaceRouteofAdministrationAt(RouteofAdministrationType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "RouteofAdministration", index, newValue);
		}
		/// <summary>
		/// SiteofAdministration is optional (0..1).
		/// </summary>
		internal static int SiteofAdministrationMinCount {
			get {
				return 0;
			}
		}
		internal static int SiteofAdministrationMaxCount {
			get {
				return 1;
			}
		}
		internal int SiteofAdministrationCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministration");
			}
		}
		internal SiteofAdministrationType SiteofAdministration {
			get {
				return GetSiteofAdministrationAt(0);
			}
		}
		internal static int GetSiteofAdministrationMinCount()
		{
			return 0;
		}
		internal static int GetSiteofAdministrationMaxCount()
		{
			return 1;
		}
		internal int GetSiteofAdministrationCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministration");
		}
		internal bool HasSiteofAdministration()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministration");
		}
		internal SiteofAdministrationType NewSiteofAdministration()
		{
			return new SiteofAdministrationType(domNode.OwnerDocument.CreateElement("SiteofAdministration", "http://www.surescripts.com/messaging"));
		}
		internal SiteofAdministrationType GetSiteofAdministrationAt(int index)
		{
			return new SiteofAdministrationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministration", index));
		}
		internal XmlNode GetStartingSiteofAdministrationCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministration");
		}
		internal XmlNode GetAdvancedSiteofAdministrationCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministration", curNode);
		}
		internal SiteofAdministrationType GetSiteofAdministrationValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			return new SiteofAdministrationType(curNode);
		}
		internal SiteofAdministrationType GetSiteofAdministration()
		{
			return GetSiteofAdministrationAt(0);
		}
		internal void RemoveSiteofAdministrationAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministration", index);
		}
		internal void RemoveSiteofAdministration()
		{
			RemoveSiteofAdministrationAt(0);
		}
		internal XmlNode AddSiteofAdministration(SiteofAdministrationType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "SiteofAdministration", newValue);
		}
		/// <summary>
		/// Index is counted among SiteofAdministration children only, with the base helper's
		/// insertion rules deciding where the new element lands relative to them.
		/// </summary>
		internal void InsertSiteofAdministrationAt(SiteofAdministrationType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "SiteofAdministration", index, newValue);
		}
		internal void ReplaceSiteofAdministrationAt(SiteofAdministrationType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "SiteofAdministration", index, newValue);
		}
		/// <summary>
		/// Timing is optional (0..1).
		/// </summary>
		internal static int TimingMinCount {
			get {
				return 0;
			}
		}
		internal static int TimingMaxCount {
			get {
				return 1;
			}
		}
		internal int TimingCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Timing");
			}
		}
		internal TimingType Timing {
			get {
				return GetTimingAt(0);
			}
		}
		internal static int GetTimingMinCount()
		{
			return 0;
		}
		internal static int GetTimingMaxCount()
		{
			return 1;
		}
		internal int GetTimingCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Timing");
		}
		internal bool HasTiming()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Timing");
		}
		internal TimingType NewTiming()
		{
			return new TimingType(domNode.OwnerDocument.CreateElement("Timing", "http://www.surescripts.com/messaging"));
		}
		internal TimingType GetTimingAt(int index)
		{
			return new TimingType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Timing", index));
		}
		internal XmlNode GetStartingTimingCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Timing");
		}
		internal XmlNode GetAdvancedTimingCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Timing", curNode);
		}
		internal TimingType GetTimingValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			return new TimingType(curNode);
		}
		/// <summary>
		/// Returns a wrapper around the first Timing child, the same as the Timing property; check
		/// HasTiming first because the kind is optional.
		/// </summary>
		internal TimingType GetTiming()
		{
			return GetTimingAt(0);
		}
		internal void RemoveTimingAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Timing", index);
		}
		internal void RemoveTiming()
		{
			RemoveTimingAt(0);
		}
		internal XmlNode AddTiming(TimingType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Timing", newValue);
		}
		internal void InsertTimingAt(TimingType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Timing", index, newValue);
		}
		internal void ReplaceTimingAt(TimingType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Timing", index, newValue);
		}
		/// <summary>
		/// Duration is optional (0..1).
		/// </summary>
		internal static int DurationMinCount {
			get {
				return 0;
			}
		}
		internal static int DurationMaxCount {
			get {
				return 1;
			}
		}
		internal int DurationCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Duration");
			}
		}
		internal DurationType Duration {
			get {
				return GetDurationAt(0);
			}
		}
		internal static int GetDurationMinCount()
		{
			return 0;
		}
		internal static int GetDurationMaxCount()
		{
			return 1;
		}
		internal int GetDurationCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Duration");
		}
		internal bool HasDuration()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Duration");
		}
		internal DurationType NewDuration()
		{
			return new DurationType(domNode.OwnerDocument.CreateElement("Duration", "http://www.surescripts.com/messaging"));
		}
		internal DurationType GetDurationAt(int index)
		{
			return new DurationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Duration", index));
		}
		internal XmlNode GetStartingDurationCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Duration");
		}
		internal XmlNode GetAdvancedDurationCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Duration", curNode);
		}
		internal DurationType GetDurationValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			return new DurationType(curNode);
		}
		internal DurationType GetDuration()
		{
			return GetDurationAt(0);
		}
		/// <summary>
		/// Removes the Duration child at `index`. Later Duration children move down one index.
		/// </summary>
		internal void RemoveDurationAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Duration", index);
		}
		internal void RemoveDuration()
		{
			RemoveDurationAt(0);
		}
		internal XmlNode AddDuration(DurationType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Duration", newValue);
		}
		internal void InsertDurationAt(DurationType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Duration", index, newValue);
		}
		internal void ReplaceDurationAt(DurationType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Duration", index, newValue);
		}
		/// <summary>
		/// MaximumDoseRestriction is optional (0..1).
		/// </summary>
		internal static int MaximumDoseRestrictionMinCount {
			get {
				return 0;
			}
		}
		internal static int MaximumDoseRestrictionMaxCount {
			get {
				return 1;
			}
		}
		internal int MaximumDoseRestrictionCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestriction");
			}
		}
		internal MaximumDoseRestrictionType MaximumDoseRestriction {
			get {
				return GetMaximumDoseRestrictionAt(0);
			}
		}
		internal static int GetMaximumDoseRestrictionMinCount()
		{
			return 0;
		}
		internal static int GetMaximumDoseRestrictionMaxCount()
		{
			return 1;
		}
		internal int GetMaximumDoseRestrictionCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestriction");
		}
		internal bool HasMaximumDoseRestriction()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestriction");
		}
		internal MaximumDoseRestrictionType NewMaximumDoseRestriction()
		{
			return new MaximumDoseRestrictionType(domNode.OwnerDocument.CreateElement("MaximumDoseRestriction", "http://www.surescripts.com/messaging"));
		}
		internal MaximumDoseRestrictionType GetMaximumDoseRestrictionAt(int index)
		{
			return new MaximumDoseRestrictionType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestriction", index));
		}
		internal XmlNode GetStartingMaximumDoseRestrictionCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestriction");
		}
		internal XmlNode GetAdvancedMaximumDoseRestrictionCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestriction", curNode);
		}
		internal MaximumDoseRestrictionType GetMaximumDoseRestrictionValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			return new MaximumDoseRestrictionType(curNode);
		}
		internal MaximumDoseRestrictionType GetMaximumDoseRestriction()
		{
			return GetMaximumDoseRestrictionAt(0);
		}
		internal void RemoveMaximumDoseRestrictionAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestriction", index);
		}
		internal void RemoveMaximumDoseRestriction()
		{
			RemoveMaximumDoseRestrictionAt(0);
		}
		/// <summary>
		/// Appends a MaximumDoseRestriction child and returns the node the base helper reports.
		/// </summary>
		internal XmlNode AddMaximumDoseRestriction(MaximumDoseRestrictionType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "MaximumDoseRestriction", newValue);
		}
		internal void InsertMaximumDoseRestrictionAt(MaximumDoseRestrictionType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "MaximumDoseRestriction", index, newValue);
		}
		internal void ReplaceMaximumDoseRestrictionAt(MaximumDoseRestrictionType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "MaximumDoseRestriction", index, newValue);
		}
		/// <summary>
		/// Indication is optional (0..1).
		/// </summary>
		internal static int IndicationMinCount {
			get {
				return 0;
			}
		}
		internal static int IndicationMaxCount {
			get {
				return 1;
			}
		}
		internal int IndicationCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Indication");
			}
		}
		internal IndicationType Indication {
			get {
				return GetIndicationAt(0);
			}
		}
		internal static int GetIndicationMinCount()
		{
			return 0;
		}
		internal static int GetIndicationMaxCount()
		{
			return 1;
		}
		internal int GetIndicationCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Indication");
		}
		internal bool HasIndication()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Indication");
		}
		/// <summary>
		/// Creates a detached Indication element in this element's owner document, ready for
		/// AddIndication or InsertIndicationAt.
		/// </summary>
		internal IndicationType NewIndication()
		{
			return new IndicationType(domNode.OwnerDocument.CreateElement("Indication", "http://www.surescripts.com/messaging"));
		}
		internal IndicationType GetIndicationAt(int index)
		{
			return new IndicationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Indication", index));
		}
		internal XmlNode GetStartingIndicationCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Indication");
		}
		internal XmlNode GetAdvancedIndicationCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Indication", curNode);
		}
		internal IndicationType GetIndicationValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			return new IndicationType(curNode);
		}
		internal IndicationType GetIndication()
		{
			return GetIndicationAt(0);
		}
		internal void RemoveIndicationAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Indication", index);
		}
		internal void RemoveIndication()
		{
			RemoveIndicationAt(0);
		}
		internal XmlNode AddIndication(IndicationType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Indication", newValue);
		}
		internal void InsertIndicationAt(IndicationType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Indication", index, newValue);
		}
		internal void ReplaceIndicationAt(IndicationType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Indication", index, newValue);
		}
		/// <summary>
		/// Stop, the last child kind, is optional (0..1).
		/// </summary>
		internal static int StopMinCount {
			get {
				return 0;
			}
		}
		internal static int StopMaxCount {
			get {
				return 1;
			}
		}
		internal int StopCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Stop");
			}
		}
		/// <summary>
		/// Wraps the first Stop child. Calling it when HasStop is false gives whatever the base
		/// GetDomChildAt returns for a missing index.
		/// </summary>
		internal StopType Stop {
			get {
				return GetStopAt(0);
			}
		}
		internal static int GetStopMinCount()
		{
			return 0;
		}
		internal static int GetStopMaxCount()
		{
			return 1;
		}
		internal int GetStopCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Stop");
		}
		internal bool HasStop()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Stop");
		}
		internal StopType NewStop()
		{
			return new StopType(domNode.OwnerDocument.CreateElement("Stop", "http://www.surescripts.com/messaging"));
		}
		internal StopType GetStopAt(int index)
		{
			return new StopType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Stop", index));
		}
		internal XmlNode GetStartingStopCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Stop");
		}
		internal XmlNode GetAdvancedStopCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Stop", curNode);
		}
		internal StopType GetStopValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			return new StopType(curNode);
		}
		internal StopType GetStop()
		{
			return GetStopAt(0);
		}
		internal void RemoveStopAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Stop", index);
		}
		internal void RemoveStop()
		{
			RemoveStopAt(0);
		}
		/// <summary>
		/// Appends a Stop child after any existing Stop children. The declared maximum of 1 is not
		/// checked here.
		/// </summary>
		internal XmlNode AddStop(StopType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Stop", newValue);
		}
		internal void InsertStopAt(StopType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Stop", index, newValue);
		}
		internal void ReplaceStopAt(StopType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Stop", index, newValue);
		}
		/// <summary>
		/// Iteration view over RepeatingSIG children, with no storage of its own. Each
		/// GetEnumerator call builds a fresh enumerator on the parent, so two loops over the same
		/// collection do not share a position.
		/// </summary>
		internal class RepeatingSIGCollection: IEnumerable
		{
			/// <summary>
			/// Set only through Parent, which SetCollectionParents assigns once per SIGType
			/// instance.
			/// </summary>
			private SIGType parent;
			internal SIGType Parent {
				set {
					parent = value;
				}
			}
			/// <summary>
			/// Non-generic interface path, used when the collection is typed as IEnumerable. It
			/// hands back the same typed enumerator as the method below, so `object` items are
			/// RepeatingSIGType wrappers.
			/// </summary>
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
			/// <summary>
			/// Typed GetEnumerator. Within the assembly, `foreach` binds to this method, so the
			/// loop variable is RepeatingSIGType without a cast.
			/// </summary>
			internal SIGType.RepeatingSIGEnumerator GetEnumerator()
			{
				return new SIGType.RepeatingSIGEnumerator(parent);
			}
		}
		/// <summary>
		/// Walks RepeatingSIG children by index. It does not take a snapshot, so every step asks
		/// the parent again.
		/// </summary>
		internal class RepeatingSIGEnumerator: IEnumerator
		{
			private readonly SIGType parent;
			/// <summary>
			/// Starts at -1, before the first element. The first MoveNext brings it to 0.
			/// </summary>
			private int nIndex;
			internal RepeatingSIGEnumerator(SIGType par)
			{
				parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Builds a new wrapper on each read, from the child at the current index. Reading it
			/// twice gives two wrapper objects around the same node.
			/// </summary>
			internal RepeatingSIGType Current {
				get {
					return (parent.GetRepeatingSIGAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Trace with one RepeatingSIG child: -1→0, 0 &lt; 1 is true; next call 0→1, 1 &lt; 1
			/// is false. With no child, the first call already returns false.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				// The count is read from the DOM on every step, so removing a child during the
				// loop shortens it, and the element after the removed one can be skipped because
				// indexes shift.
				return (nIndex < parent.RepeatingSIGCount);
			}
			/// <summary>
			/// Object-typed Current for the non-generic interface, returning the typed wrapper.
			/// </summary>
			Object IEnumerator.Current {
				get {
					return (this.Current);
				}
			}
		}
		/// <summary>
		/// Iteration view over CodeSystem children, linked to its parent in the same way as the
		/// RepeatingSIG collection.
		/// </summary>
		internal class CodeSystemCollection: IEnumerable
		{
			private SIGType parent;
			internal SIGType Parent {
				set {
					parent = value;
				}
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
			internal SIGType.CodeSystemEnumerator GetEnumerator()
			{
				return new SIGType.CodeSystemEnumerator(parent);
			}
		}
		/// <summary>
		/// Index walk over CodeSystem children, starting at -1 and reading the parent's live count
		/// on each step.
		/// </summary>
		internal class CodeSystemEnumerator: IEnumerator
		{
			private readonly SIGType parent;
			private int nIndex;
			internal CodeSystemEnumerator(SIGType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal CodeSystemType Current {
				get {
					return (parent.GetCodeSystemAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Example: with CodeSystemCount 2, successive calls move the index to 0, 1 and 2 and
			/// return true, true, false.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.CodeSystemCount);
			}
			Object IEnumerator.Current {
				get {
					return (this.Current);
				}
			}
		}
		/// <summary>
		/// Iteration view over FreeText children; it gets its parent through SetCollectionParents.
		/// </summary>
		internal class FreeTextCollection: IEnumerable
		{
			private SIGType parent;
			internal SIGType Parent {
				set {
					parent = value;
				}
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
			internal SIGType.FreeTextEnumerator GetEnumerator()
			{
				return new SIGType.FreeTextEnumerator(parent);
			}
		}
		internal class FreeTextEnumerator: IEnumerator
		{
			private readonly SIGType parent;
			private int nIndex;
			internal FreeTextEnumerator(SIGType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal FreeTextType Current {
				get {
					return (parent.GetFreeTextAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Moves the index forward, then compares it with the current FreeTextCount. After it
			/// returns false, later calls keep raising the index and keep returning false until
			/// Reset.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.FreeTextCount);
			}
			Object IEnumerator.Current {
				get {
					return (this.Current);
				}
			}
		}
		/// <summary>
		/// Iteration view over Dose children; a fresh DoseEnumerator is made for each loop.
		/// </summary>
		internal class DoseCollection: IEnumerable
		{
			private SIGType parent;
			internal SIGType Parent {
				set {
					parent = value;
				}
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
			internal SIGType.DoseEnumerator GetEnumerator()
			{
				return new SIGType.DoseEnumerator(parent);
			}
		}
		internal class DoseEnumerator: IEnumerator
		{
			private readonly SIGType parent;
			private int nIndex;
			internal DoseEnumerator(SIGType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal DoseType Current {
				get {
					return (parent.GetDoseAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Same live-count check against DoseCount. A Dose added during the loop is reached if
			/// it lands after the current index.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.DoseCount);
			}
			Object IEnumerator.Current {
				get {
					return (this.Current);
				}
			}
		}
		/// <summary>
		/// Iteration view over the optional DoseCalculation children. With none present, a foreach
		/// body never runs.
		/// </summary>
		internal class DoseCalculationCollection: IEnumerable
		{
			private SIGType parent;
			internal SIGType Parent {
				set {
					parent = value;
				}
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
			internal SIGType.DoseCalculationEnumerator GetEnumerator()
			{
				return new SIGType.DoseCalculationEnumerator(parent);
			}
		}
		internal class DoseCalculationEnumerator: IEnumerator
		{
			private readonly SIGType parent;
			private int nIndex;
			internal DoseCalculationEnumerator(SIGType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal DoseCalculationType Current {
				get {
					return (parent.GetDoseCalculationAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// With DoseCalculationCount 0, the first call moves -1→0 and returns false, so Current
			/// is never read.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.DoseCalculationCount);
			}
			Object IEnumerator.Current {
				get {
					return (this.Current);
				}
			}
		}
		/// <summary>
		/// Iteration view over Vehicle children.
		/// </summary>
		internal class VehicleCollection: IEnumerable
		{
			private SIGType parent;
			internal SIGType Parent {
				set {
					parent = value;
				}
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
			internal SIGType.VehicleEnumerator GetEnumerator()
			{
				return new SIGType.VehicleEnumerator(parent);
			}
		}
		internal class VehicleEnumerator: IEnumerator
		{
			private readonly SIGType parent;
			private int nIndex;
			internal VehicleEnumerator(SIGType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal VehicleType Current {
				get {
					return (parent.GetVehicleAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Moves the index forward and checks it against VehicleCount as it is at this moment.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.VehicleCount);
			}
			Object IEnumerator.Current {
				get {
					return (this.Current);
				}
			}
		}
		/// <summary>
		/// Iteration view over RouteofAdministration children.
		/// </summary>
		internal class RouteofAdministrationCollection: IEnumerable
		{
			private SIGType parent;
			internal SIGType Parent {
				set {
					parent = value;
				}
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
			internal SIGType.RouteofAdministrationEnumerator GetEnumerator()
			{
				return new SIGType.RouteofAdministrationEnumerator(parent);
			}
		}
		internal class RouteofAdministrationEnumerator: IEnumerator
		{
			private readonly SIGType parent;
			private int nIndex;
			internal RouteofAdministrationEnumerator(SIGType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal RouteofAdministrationType Current {
				get {
					return (parent.GetRouteofAdministrationAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Same pattern: increment first, then compare with the live
			/// RouteofAdministrationCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.RouteofAdministrationCount);
			}
			Object IEnumerator.Current {
				get {
					return (this.Current);
				}
			}
		}
		/// <summary>
		/// Iteration view over SiteofAdministration children.
		/// </summary>
		internal class SiteofAdministrationCollection: IEnumerable
		{
			private SIGType parent;
			internal SIGType Parent {
				set {
					parent = value;
				}
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
			internal SIGType.SiteofAdministrationEnumerator GetEnumerator()
			{
				return new SIGType.SiteofAdministrationEnumerator(parent);
			}
		}
		internal class SiteofAdministrationEnumerator: IEnumerator
		{
			private readonly SIGType parent;
			private int nIndex;
			internal SiteofAdministrationEnumerator(SIGType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal SiteofAdministrationType Current {
				get {
					return (parent.GetSiteofAdministrationAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Returns true while the new index is below the current SiteofAdministrationCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.SiteofAdministrationCount);
			}
			Object IEnumerator.Current {
				get {
					return (this.Current);
				}
			}
		}
		/// <summary>
		/// Iteration view over Timing children.
		/// </summary>
		internal class TimingCollection: IEnumerable
		{
			private SIGType parent;
			internal SIGType Parent {
				set {
					parent = value;
				}
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
			internal SIGType.TimingEnumerator GetEnumerator()
			{
				return new SIGType.TimingEnumerator(parent);
			}
		}
		internal class TimingEnumerator: IEnumerator
		{
			private readonly SIGType parent;
			private int nIndex;
			internal TimingEnumerator(SIGType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal TimingType Current {
				get {
					return (parent.GetTimingAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Checks the new index against TimingCount; an empty Timing set ends the walk on the
			/// first call.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.TimingCount);
			}
			Object IEnumerator.Current {
				get {
					return (this.Current);
				}
			}
		}
		/// <summary>
		/// Iteration view over Duration children.
		/// </summary>
		internal class DurationCollection: IEnumerable
		{
			private SIGType parent;
			internal SIGType Parent {
				set {
					parent = value;
				}
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
			internal SIGType.DurationEnumerator GetEnumerator()
			{
				return new SIGType.DurationEnumerator(parent);
			}
		}
		internal class DurationEnumerator: IEnumerator
		{
			private readonly SIGType parent;
			private int nIndex;
			internal DurationEnumerator(SIGType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal DurationType Current {
				get {
					return (parent.GetDurationAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Moves forward and checks against DurationCount; Reset puts the index back to -1 for
			/// a fresh pass.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.DurationCount);
			}
			Object IEnumerator.Current {
				get {
					return (this.Current);
				}
			}
		}
		/// <summary>
		/// Iteration view over MaximumDoseRestriction children.
		/// </summary>
		internal class MaximumDoseRestrictionCollection: IEnumerable
		{
			private SIGType parent;
			internal SIGType Parent {
				set {
					parent = value;
				}
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
			internal SIGType.MaximumDoseRestrictionEnumerator GetEnumerator()
			{
				return new SIGType.MaximumDoseRestrictionEnumerator(parent);
			}
		}
		internal class MaximumDoseRestrictionEnumerator: IEnumerator
		{
			private readonly SIGType parent;
			private int nIndex;
			internal MaximumDoseRestrictionEnumerator(SIGType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal MaximumDoseRestrictionType Current {
				get {
					return (parent.GetMaximumDoseRestrictionAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// The index is compared with the live MaximumDoseRestrictionCount after each
			/// increment.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.MaximumDoseRestrictionCount);
			}
			Object IEnumerator.Current {
				get {
					return (this.Current);
				}
			}
		}
		/// <summary>
		/// Iteration view over Indication children.
		/// </summary>
		internal class IndicationCollection: IEnumerable
		{
			private SIGType parent;
			internal SIGType Parent {
				set {
					parent = value;
				}
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
			internal SIGType.IndicationEnumerator GetEnumerator()
			{
				return new SIGType.IndicationEnumerator(parent);
			}
		}
		internal class IndicationEnumerator: IEnumerator
		{
			private readonly SIGType parent;
			private int nIndex;
			internal IndicationEnumerator(SIGType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal IndicationType Current {
				get {
					return (parent.GetIndicationAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Same increment-then-compare step against IndicationCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.IndicationCount);
			}
			Object IEnumerator.Current {
				get {
					return (this.Current);
				}
			}
		}
		/// <summary>
		/// Iteration view over Stop children, the last of the thirteen collection types; it is set
		/// up like the others.
		/// </summary>
		internal class StopCollection: IEnumerable
		{
			private SIGType parent;
			internal SIGType Parent {
				set {
					parent = value;
				}
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
			internal SIGType.StopEnumerator GetEnumerator()
			{
				return new SIGType.StopEnumerator(parent);
			}
		}
		/// <summary>
		/// Index walk over Stop children. Like every enumerator here it has no Dispose and no
		/// version check, and it relies on the parent's live count.
		/// </summary>
		internal class StopEnumerator: IEnumerator
		{
			private readonly SIGType parent;
			private int nIndex;
			internal StopEnumerator(SIGType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal StopType Current {
				get {
					return (parent.GetStopAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Trace with one Stop child: the first call gives index 0 and true, the second gives
			/// index 1 and false.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.StopCount);
			}
			/// <summary>
			/// Object-typed access for non-generic callers; it returns the same new StopType
			/// wrapper as the typed Current.
			/// </summary>
			Object IEnumerator.Current {
				get {
					return (this.Current);
				}
			}
		}
	}
}
