/*
 * Wraps one CDA XML element and gives typed, index-based access to its two unqualified attributes,
 * nullFlavor and classCode, and to ten kinds of child elements in the urn:hl7-org:v3 namespace.
 * Nothing is cached. Every count, read, add, insert, replace and remove goes straight to the
 * underlying DOM through helpers inherited from Node, and each read builds a fresh wrapper around
 * the matching node. AdjustPrefix walks the attributes and child elements in a fixed order and
 * hands each child element to its own wrapper's AdjustPrefix. Nested collection and enumerator
 * classes let callers iterate each kind by index. They depend on a back-reference that every
 * constructor sets through SetCollectionParents before the object is returned.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.Interfaces;


namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
/// <summary>
/// Each member family here follows one pattern keyed on a local name: static MinCount and MaxCount
/// limits, Count and Has queries, a New factory, indexed and first-item getters, cursor methods,
/// and Remove, Add, Insert and Replace editors. Attributes are matched with an empty namespace and
/// elements with urn:hl7-org:v3, so both the string and the NodeType must change together when a
/// member is edited.
/// </summary>
internal class POCD_MT000040_AssignedAuthor: Node,  ICDAAddressProperties
{
/// <summary>
/// Each of these twelve fields is an enumerable view, not a store. It owns no items and reads
/// everything through this object on demand, so it works only after SetCollectionParents has
/// pointed it back at this instance.
/// </summary>
internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
internal classCodeCollection MyclassCodes = new classCodeCollection();
internal realmCodeCollection MyrealmCodes = new realmCodeCollection();
internal typeIdCollection MytypeIds = new typeIdCollection();
internal templateIdCollection MytemplateIds = new templateIdCollection();
/// <summary>
/// Myids is the only view whose element kind has a minimum count above zero, so on conforming input
/// it yields at least one item.
/// </summary>
internal idCollection Myids = new idCollection();
internal codeCollection Mycodes = new codeCollection();
internal addrCollection Myaddrs = new addrCollection();
internal telecomCollection Mytelecoms = new telecomCollection();
internal assignedPersonCollection MyassignedPersons = new assignedPersonCollection();
internal assignedAuthoringDeviceCollection MyassignedAuthoringDevices = new assignedAuthoringDeviceCollection();
internal representedOrganizationCollection MyrepresentedOrganizations = new representedOrganizationCollection();

   /// <summary>
   /// Like the other three overloads, this passes its argument unchanged to the base constructor
   /// and then links the twelve views to this instance.
   /// </summary>
   internal POCD_MT000040_AssignedAuthor (XmlDocument doc) : base(doc) {
      // This call comes after base construction in every overload. If a collection's parent stayed
      // null, its enumerator would throw NullReferenceException on the first MoveNext, because
      // MoveNext reads a count through that parent.
      SetCollectionParents();
   }

   internal POCD_MT000040_AssignedAuthor (XmlNode node) : base(node) {
      SetCollectionParents();
   }

   internal POCD_MT000040_AssignedAuthor (Node node) : base(node) {
      SetCollectionParents();
   }

   /// <summary>
   /// The document, namespace URI, prefix and local name go to the base constructor as given. This
   /// class does not check them against the urn:hl7-org:v3 names that it uses for child lookups.
   /// </summary>
   internal POCD_MT000040_AssignedAuthor (Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI, prefix, name) {
      SetCollectionParents();
   }


/// <summary>
/// Visits every attribute and child element kind this class knows, in the same order as the member
/// families below, and passes each matching node to InternalAdjustPrefix. The flag is false for the
/// two unqualified attributes and true for the namespaced elements. Each element is then wrapped in
/// its typed class, and that wrapper's AdjustPrefix runs, so the pass continues below the direct
/// children.
/// </summary>
internal override void AdjustPrefix() {
   // Cursor loop: it takes the first matching node, then the next one after the current node, and
   // stops at null. An absent attribute therefore just skips the body, with no exception and no
   // special case.
   for (XmlNode gchild = GetDomFirstChild (NodeType.Attribute, "", "nullFlavor"); gchild != null; gchild = GetDomNextChild (NodeType.Attribute, "", "nullFlavor", gchild)) {
      InternalAdjustPrefix (gchild, false);
   }
   for (XmlNode gchild = GetDomFirstChild (NodeType.Attribute, "", "classCode"); gchild != null; gchild = GetDomNextChild (NodeType.Attribute, "", "classCode", gchild)) {
      InternalAdjustPrefix (gchild, false);
   }
   // From here on, children are matched by element type, the urn:hl7-org:v3 namespace and a local
   // name. Elements with any other namespace or name are not visited by this method at all.
   for (XmlNode gchild = GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "realmCode"); gchild != null; gchild = GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "realmCode", gchild)) {
      InternalAdjustPrefix (gchild, true);
      // The CS2 wrapper exists only to run CS2's own prefix pass on this node and is dropped after
      // the call. Nothing is kept or returned.
      CS2 mySubnode = new CS2(gchild);
      mySubnode.AdjustPrefix ();
   }
   for (XmlNode gchild = GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "typeId"); gchild != null; gchild = GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "typeId", gchild)) {
      InternalAdjustPrefix (gchild, true);
      POCD_MT000040_InfrastructureRoot_typeId mySubnode = new POCD_MT000040_InfrastructureRoot_typeId(gchild);
      mySubnode.AdjustPrefix ();
   }
   for (XmlNode gchild = GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "templateId"); gchild != null; gchild = GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "templateId", gchild)) {
      InternalAdjustPrefix (gchild, true);
      II mySubnode = new II(gchild);
      mySubnode.AdjustPrefix ();
   }
   // templateId and id use the same II wrapper class. Only the local name in the lookup tells the
   // two loops apart.
   for (XmlNode gchild = GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "id"); gchild != null; gchild = GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "id", gchild)) {
      InternalAdjustPrefix (gchild, true);
      II mySubnode = new II(gchild);
      mySubnode.AdjustPrefix ();
   }
   for (XmlNode gchild = GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "code"); gchild != null; gchild = GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "code", gchild)) {
      InternalAdjustPrefix (gchild, true);
      CE mySubnode = new CE(gchild);
      mySubnode.AdjustPrefix ();
   }
   for (XmlNode gchild = GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "addr"); gchild != null; gchild = GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "addr", gchild)) {
      InternalAdjustPrefix (gchild, true);
      AD mySubnode = new AD(gchild);
      mySubnode.AdjustPrefix ();
   }
   for (XmlNode gchild = GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "telecom"); gchild != null; gchild = GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "telecom", gchild)) {
      InternalAdjustPrefix (gchild, true);
      TEL mySubnode = new TEL(gchild);
      mySubnode.AdjustPrefix ();
   }
   // The last three loops hand nested structures to the person, device and organization wrappers.
   // How deep the pass goes below them is decided by those classes' own AdjustPrefix methods.
   for (XmlNode gchild = GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "assignedPerson"); gchild != null; gchild = GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "assignedPerson", gchild)) {
      InternalAdjustPrefix (gchild, true);
      POCD_MT000040_Person mySubnode = new POCD_MT000040_Person(gchild);
      mySubnode.AdjustPrefix ();
   }
   for (XmlNode gchild = GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "assignedAuthoringDevice"); gchild != null; gchild = GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "assignedAuthoringDevice", gchild)) {
      InternalAdjustPrefix (gchild, true);
      POCD_MT000040_AuthoringDevice mySubnode = new POCD_MT000040_AuthoringDevice(gchild);
      mySubnode.AdjustPrefix ();
   }
   for (XmlNode gchild = GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "representedOrganization"); gchild != null; gchild = GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "representedOrganization", gchild)) {
      InternalAdjustPrefix (gchild, true);
      POCD_MT000040_Organization mySubnode = new POCD_MT000040_Organization(gchild);
      mySubnode.AdjustPrefix ();
   }
}

/* nullFlavor ()
*/
internal static int GetnullFlavorMinCount() {
   // A limit of zero means an element with no nullFlavor attribute is within bounds for anything
   // that checks this value.
   return 0;
   }
/* nullFlavorMinCount
*/
internal static int nullFlavorMinCount {
   // This property form of the static method above returns the same constant. The same
   // property-over-method pairing repeats for every limit, count, getter and first-item accessor
   // in this class.
   get { return GetnullFlavorMinCount();}
   }
/* nullFlavorMaxCount
*/
internal static int GetnullFlavorMaxCount() {
   // At most one, which matches XML itself: an element can carry a given attribute name only once.
   return 1;
   }
/* nullFlavorMaxCount
*/
internal static int nullFlavorMaxCount {
   get { return GetnullFlavorMaxCount();}
   }
/* nullFlavorCount
*/
internal int GetnullFlavorCount() {
   // The count is read live from the DOM on every call, with no stored counter. For an attribute
   // in a well-formed document the result can only be 0 or 1.
   return DomChildCount(NodeType.Attribute, "", "nullFlavor");
   }
/* nullFlavorCount
*/
internal int nullFlavorCount  {
   get { return DomChildCount(NodeType.Attribute, "", "nullFlavor");}
   }
/* HasnullFlavor
*/
internal bool HasnullFlavor() {
   // Check this before calling GetnullFlavor or the nullFlavor property. Those always ask
   // GetDomChildAt for index 0, whether or not the attribute exists.
   return HasDomChild(NodeType.Attribute, "", "nullFlavor");
   }
/* NewnullFlavor
*/
internal NullFlavor NewnullFlavor() {
   // Returns a detached value from NullFlavor's parameterless constructor. Nothing is written to
   // the element until the value is passed to AddnullFlavor, InsertnullFlavorAt or
   // ReplacenullFlavorAt.
   return new NullFlavor();
   }
/* GetnullFlavorAt ()
*/
internal NullFlavor GetnullFlavorAt(int index) {
   // Finds the index-th nullFlavor attribute, reads its text through GetDomNodeValue and wraps
   // that string in a new NullFlavor. The result holds only the string, not the node, so changing
   // it later does not touch the attribute.
   return new NullFlavor(GetDomNodeValue(GetDomChildAt (NodeType.Attribute, "", "nullFlavor", index)));
   }
/// <summary>
/// Cursor entry point: it returns the first matching attribute node, or null when the attribute is
/// absent. The caller keeps the node and passes it back to advance or read.
/// </summary>
internal XmlNode GetStartingnullFlavorCursor() {
   return GetDomFirstChild (NodeType.Attribute, "", "nullFlavor");
   }
/// <summary>
/// Returns the next matching node after curNode, or null when there are no more, which ends the
/// loop as in AdjustPrefix.
/// </summary>
internal XmlNode GetAdvancednullFlavorCursor(XmlNode curNode) {
   return GetDomNextChild (NodeType.Attribute, "", "nullFlavor", curNode);
   }
internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode) {
   // A null cursor means the walk has ended or never found a match. Reading it is refused with an
   // XmlException carrying "Out of range" instead of producing an empty value.
   if (curNode == null) throw new XmlException("Out of range");
   // For an attribute node, XmlNode.Value is the attribute's text, so the cursor read needs no
   // second lookup by index.
   return new NullFlavor(curNode.Value);
   }
/* GetnullFlavor ()
*/
internal NullFlavor GetnullFlavor() {
   // This returns the first, and at most the only, nullFlavor. It is the same call that the
   // nullFlavor property makes.
   return GetnullFlavorAt (0);
   }
/* nullFlavor
*/
internal NullFlavor nullFlavor  {
   get { return GetnullFlavorAt (0);}
   }
/* RemovenullFlavorAt ()
*/
internal void RemovenullFlavorAt(int index) {
   // Removes the index-th matching attribute. RemovenullFlavor below removes only index 0, one
   // call, which covers the single attribute this kind can have.
   RemoveDomChildAt (NodeType.Attribute, "", "nullFlavor", index);
   }
/* RemovenullFlavor ()
*/
internal void RemovenullFlavor() {
   RemovenullFlavorAt (0);
   }
/* AddnullFlavor ()
*/
internal void AddnullFlavor(NullFlavor newValue) {
   // A value whose IsNull() is true is skipped silently, so the element is left unchanged and the
   // caller gets no signal. Any other value is written as its ToString() text.
   if (!newValue.IsNull()) AppendDomChild (NodeType.Attribute, "", "nullFlavor", newValue.ToString());
   }
/* InsertnullFlavorAt ()
*/
internal void InsertnullFlavorAt(NullFlavor newValue, int index) {
   // The same IsNull() skip applies as in AddnullFlavor. Only a non-null value reaches
   // InsertDomChildAt with the requested index.
   if (!newValue.IsNull()) InsertDomChildAt (NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
   }
/* ReplacenullFlavorAt ()
*/
internal void ReplacenullFlavorAt(NullFlavor newValue, int index) {
      // Writes newValue.ToString() over the index-th nullFlavor. This path has no IsNull() branch,
      // so the string form goes to ReplaceDomChildAt whatever the value.
      ReplaceDomChildAt (NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
   }
/* classCode ()
*/
internal static int GetclassCodeMinCount() {
   return 0;
   }
/* classCodeMinCount
*/
internal static int classCodeMinCount {
   get { return GetclassCodeMinCount();}
   }
/* classCodeMaxCount
*/
internal static int GetclassCodeMaxCount() {
   // classCode shares nullFlavor's limits of 0 and 1 and the same attribute-style access with an
   // empty namespace.
   return 1;
   }
/* classCodeMaxCount
*/
internal static int classCodeMaxCount {
   get { return GetclassCodeMaxCount();}
   }
/* classCodeCount
*/
internal int GetclassCodeCount() {
   return DomChildCount(NodeType.Attribute, "", "classCode");
   }
/* classCodeCount
*/
internal int classCodeCount  {
   get { return DomChildCount(NodeType.Attribute, "", "classCode");}
   }
/* HasclassCode
*/
internal bool HasclassCode() {
   // This is true when the element carries a classCode attribute. GetclassCode and the classCode
   // property do not check this themselves.
   return HasDomChild(NodeType.Attribute, "", "classCode");
   }
/* NewclassCode
*/
internal SchemaString NewclassCode() {
   // Returns an unattached SchemaString from its parameterless constructor. It must be passed to
   // AddclassCode or InsertclassCodeAt to reach the DOM, and those skip it if it reports IsNull().
   return new SchemaString();
   }
/* GetclassCodeAt ()
*/
internal SchemaString GetclassCodeAt(int index) {
   // SchemaString wraps the raw attribute text. This class does not compare the value against any
   // list of allowed codes.
   return new SchemaString(GetDomNodeValue(GetDomChildAt (NodeType.Attribute, "", "classCode", index)));
   }
internal XmlNode GetStartingclassCodeCursor() {
   return GetDomFirstChild (NodeType.Attribute, "", "classCode");
   }
internal XmlNode GetAdvancedclassCodeCursor(XmlNode curNode) {
   return GetDomNextChild (NodeType.Attribute, "", "classCode", curNode);
   }
internal SchemaString GetclassCodeValueAtCursor(XmlNode curNode) {
   if (curNode == null) throw new XmlException("Out of range");
   // This reads the attribute text from the cursor node directly, like the nullFlavor cursor read,
   // and fails the same way on a null cursor.
   return new SchemaString(curNode.Value);
   }
/* GetclassCode ()
*/
internal SchemaString GetclassCode() {
   return GetclassCodeAt (0);
   }
/* classCode
*/
internal SchemaString classCode  {
   get { return GetclassCodeAt (0);}
   }
/* RemoveclassCodeAt ()
*/
internal void RemoveclassCodeAt(int index) {
   RemoveDomChildAt (NodeType.Attribute, "", "classCode", index);
   }
/* RemoveclassCode ()
*/
internal void RemoveclassCode() {
   // Removes index 0 once, which is enough for an attribute that can appear at most once.
   RemoveclassCodeAt (0);
   }
/* AddclassCode ()
*/
internal void AddclassCode(SchemaString newValue) {
   // Only a non-null SchemaString is written, as its ToString() text. A null one leaves the
   // element without a classCode if it had none.
   if (!newValue.IsNull()) AppendDomChild (NodeType.Attribute, "", "classCode", newValue.ToString());
   }
/* InsertclassCodeAt ()
*/
internal void InsertclassCodeAt(SchemaString newValue, int index) {
   if (!newValue.IsNull()) InsertDomChildAt (NodeType.Attribute, "", "classCode", index, newValue.ToString());
   }
/* ReplaceclassCodeAt ()
*/
internal void ReplaceclassCodeAt(SchemaString newValue, int index) {
      // The value's string form is passed straight to ReplaceDomChildAt, with no IsNull() branch,
      // as in ReplacenullFlavorAt.
      ReplaceDomChildAt (NodeType.Attribute, "", "classCode", index, newValue.ToString());
   }
/* realmCode ()
*/
internal static int GetrealmCodeMinCount() {
   return 0;
   }
/* realmCodeMinCount
*/
internal static int realmCodeMinCount {
   get { return GetrealmCodeMinCount();}
   }
/* realmCodeMaxCount
*/
internal static int GetrealmCodeMaxCount() {
   // Int32.MaxValue stands for "no upper limit" here and for every other repeatable kind, so
   // realmCode may occur any number of times.
   return Int32.MaxValue;
   }
/* realmCodeMaxCount
*/
internal static int realmCodeMaxCount {
   get { return GetrealmCodeMaxCount();}
   }
/* realmCodeCount
*/
internal int GetrealmCodeCount() {
   // Only elements in urn:hl7-org:v3 named realmCode are counted. One in a different namespace or
   // without a namespace does not add to the total.
   return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
   }
/* realmCodeCount
*/
internal int realmCodeCount  {
   get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");}
   }
/* HasrealmCode
*/
internal bool HasrealmCode() {
   return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
   }
/* NewrealmCode
*/
internal CS2 NewrealmCode() {
   // XmlDocument.CreateElement(name, namespaceURI) makes a realmCode element owned by this
   // element's document but not placed in the tree. Fill the CS2 and pass it to AddrealmCode,
   // InsertrealmCodeAt or ReplacerealmCodeAt to attach it.
   return new CS2((XmlNode) domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"));
   }
/* GetrealmCodeAt ()
*/
internal CS2 GetrealmCodeAt(int index) {
   // Unlike the attribute getters, this builds the wrapper around the found XmlNode itself rather
   // than around a copied string.
   return new CS2(GetDomChildAt (NodeType.Element, "urn:hl7-org:v3", "realmCode", index));
   }
internal XmlNode GetStartingrealmCodeCursor() {
   return GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "realmCode");
   }
internal XmlNode GetAdvancedrealmCodeCursor(XmlNode curNode) {
   return GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode);
   }
internal CS2 GetrealmCodeValueAtCursor(XmlNode curNode) {
   if (curNode == null) throw new XmlException("Out of range");
   // The cursor node is wrapped directly, so a cursor from GetStartingrealmCodeCursor or
   // GetAdvancedrealmCodeCursor yields the same element that the index-based getter would find at
   // that position.
   return new CS2(curNode);
   }
/* GetrealmCode ()
*/
internal CS2 GetrealmCode() {
   return GetrealmCodeAt (0);
   }
/* realmCode
*/
internal CS2 realmCode  {
   get { return GetrealmCodeAt (0);}
   }
/* RemoverealmCodeAt ()
*/
internal void RemoverealmCodeAt(int index) {
   // Removes a single realmCode by position. RemoverealmCode repeats removal at index 0 while
   // HasrealmCode stays true, because later items move down after each removal. For example, with
   // three realmCodes it removes at index 0 three times and then stops.
   RemoveDomChildAt (NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
   }
/* RemoverealmCode ()
*/
internal void RemoverealmCode() {
   while (HasrealmCode()) RemoverealmCodeAt (0);
   }
/* AddrealmCode ()
*/
internal void AddrealmCode(CS2 newValue) {
   // The wrapper is appended as a realmCode child in urn:hl7-org:v3. None of the Add, Insert or
   // Replace methods in this class read the MinCount or MaxCount values, so limits must be checked
   // by the caller, for example by comparing typeIdCount with typeIdMaxCount before AddtypeId.
   AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
   }
/* InsertrealmCodeAt ()
*/
internal void InsertrealmCodeAt(CS2 newValue, int index) {
   InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
   }
/* ReplacerealmCodeAt ()
*/
internal void ReplacerealmCodeAt(CS2 newValue, int index) {
      // This replaces the realmCode at the given position with newValue, leaving the other
      // realmCode children where they are.
      ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
   }
/* typeId ()
*/
internal static int GettypeIdMinCount() {
   return 0;
   }
/* typeIdMinCount
*/
internal static int typeIdMinCount {
   get { return GettypeIdMinCount();}
   }
/* typeIdMaxCount
*/
internal static int GettypeIdMaxCount() {
   // typeId allows at most one, like code, assignedPerson, assignedAuthoringDevice and
   // representedOrganization. For those kinds the Remove method removes only index 0, while the
   // repeatable kinds loop until none are left.
   return 1;
   }
/* typeIdMaxCount
*/
internal static int typeIdMaxCount {
   get { return GettypeIdMaxCount();}
   }
/* typeIdCount
*/
internal int GettypeIdCount() {
   return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");
   }
/* typeIdCount
*/
internal int typeIdCount  {
   get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");}
   }
/* HastypeId
*/
internal bool HastypeId() {
   return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
   }
/* NewtypeId
*/
internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId() {
   // This creates an unattached typeId element in urn:hl7-org:v3 owned by the same document. It
   // joins the tree only through AddtypeId, InserttypeIdAt or ReplacetypeIdAt.
   return new POCD_MT000040_InfrastructureRoot_typeId((XmlNode) domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"));
   }
/* GettypeIdAt ()
*/
internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index) {
   return new POCD_MT000040_InfrastructureRoot_typeId(GetDomChildAt (NodeType.Element, "urn:hl7-org:v3", "typeId", index));
   }
internal XmlNode GetStartingtypeIdCursor() {
   return GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "typeId");
   }
internal XmlNode GetAdvancedtypeIdCursor(XmlNode curNode) {
   return GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "typeId", curNode);
   }
internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(XmlNode curNode) {
   if (curNode == null) throw new XmlException("Out of range");
   return new POCD_MT000040_InfrastructureRoot_typeId(curNode);
   }
/* GettypeId ()
*/
internal POCD_MT000040_InfrastructureRoot_typeId GettypeId() {
   return GettypeIdAt (0);
   }
/* typeId
*/
internal POCD_MT000040_InfrastructureRoot_typeId typeId  {
   get { return GettypeIdAt (0);}
   }
/* RemovetypeIdAt ()
*/
internal void RemovetypeIdAt(int index) {
   RemoveDomChildAt (NodeType.Element, "urn:hl7-org:v3", "typeId", index);
   }
/* RemovetypeId ()
*/
internal void RemovetypeId() {
   // This is a single removal at index 0. If a document carries two typeId elements, one remains
   // after the call.
   RemovetypeIdAt (0);
   }
/* AddtypeId ()
*/
internal void AddtypeId(POCD_MT000040_InfrastructureRoot_typeId newValue) {
   AppendDomElement("urn:hl7-org:v3", "typeId", newValue);
   }
/* InserttypeIdAt ()
*/
internal void InserttypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index) {
   InsertDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
   }
/* ReplacetypeIdAt ()
*/
internal void ReplacetypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index) {
      ReplaceDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
   }
/* templateId ()
*/
internal static int GettemplateIdMinCount() {
   return 0;
   }
/* templateIdMinCount
*/
internal static int templateIdMinCount {
   get { return GettemplateIdMinCount();}
   }
/* templateIdMaxCount
*/
internal static int GettemplateIdMaxCount() {
   // templateId repeats without limit, so RemovetemplateId clears it with a loop rather than one
   // call.
   return Int32.MaxValue;
   }
/* templateIdMaxCount
*/
internal static int templateIdMaxCount {
   get { return GettemplateIdMaxCount();}
   }
/* templateIdCount
*/
internal int GettemplateIdCount() {
   return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");
   }
/* templateIdCount
*/
internal int templateIdCount  {
   get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");}
   }
/* HastemplateId
*/
internal bool HastemplateId() {
   return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
   }
/* NewtemplateId
*/
internal II NewtemplateId() {
   // This is the same II wrapper as Newid. It differs only in the local name given to
   // CreateElement, which decides where the element is counted once it is attached.
   return new II((XmlNode) domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"));
   }
/* GettemplateIdAt ()
*/
internal II GettemplateIdAt(int index) {
   // Because templateId and id both come back as II, the method used, not the returned type, tells
   // which list the value came from.
   return new II(GetDomChildAt (NodeType.Element, "urn:hl7-org:v3", "templateId", index));
   }
internal XmlNode GetStartingtemplateIdCursor() {
   return GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "templateId");
   }
internal XmlNode GetAdvancedtemplateIdCursor(XmlNode curNode) {
   return GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "templateId", curNode);
   }
internal II GettemplateIdValueAtCursor(XmlNode curNode) {
   if (curNode == null) throw new XmlException("Out of range");
   return new II(curNode);
   }
/* GettemplateId ()
*/
internal II GettemplateId() {
   return GettemplateIdAt (0);
   }
/* templateId
*/
internal II templateId  {
   get { return GettemplateIdAt (0);}
   }
/* RemovetemplateIdAt ()
*/
internal void RemovetemplateIdAt(int index) {
   RemoveDomChildAt (NodeType.Element, "urn:hl7-org:v3", "templateId", index);
   }
/* RemovetemplateId ()
*/
internal void RemovetemplateId() {
   while (HastemplateId()) RemovetemplateIdAt (0);
   }
/* AddtemplateId ()
*/
internal void AddtemplateId(II newValue) {
   AppendDomElement("urn:hl7-org:v3", "templateId", newValue);
   }
/* InserttemplateIdAt ()
*/
internal void InserttemplateIdAt(II newValue, int index) {
   InsertDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
   }
/* ReplacetemplateIdAt ()
*/
internal void ReplacetemplateIdAt(II newValue, int index) {
      ReplaceDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
   }
/* id ()
*/
internal static int GetidMinCount() {
   // This is the only kind in this class with a minimum of 1: a conforming element carries at
   // least one id. Removeid clears all of them, so after it runs the count stays below this
   // minimum until Addid is called.
   return 1;
   }
/* idMinCount
*/
internal static int idMinCount {
   get { return GetidMinCount();}
   }
/* idMaxCount
*/
internal static int GetidMaxCount() {
   return Int32.MaxValue;
   }
/* idMaxCount
*/
internal static int idMaxCount {
   get { return GetidMaxCount();}
   }
/* idCount
*/
internal int GetidCount() {
   // The id count is live, so calling Addid or RemoveidAt changes it at once for any enumerator
   // that is still running.
   return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "id");
   }
/* idCount
*/
internal int idCount  {
   get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "id");}
   }
/* Hasid
*/
internal bool Hasid() {
   return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "id");
   }
/* Newid
*/
internal II Newid() {
   return new II((XmlNode) domNode.OwnerDocument.CreateElement("id", "urn:hl7-org:v3"));
   }
/* GetidAt ()
*/
internal II GetidAt(int index) {
   return new II(GetDomChildAt (NodeType.Element, "urn:hl7-org:v3", "id", index));
   }
internal XmlNode GetStartingidCursor() {
   return GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "id");
   }
internal XmlNode GetAdvancedidCursor(XmlNode curNode) {
   return GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "id", curNode);
   }
internal II GetidValueAtCursor(XmlNode curNode) {
   if (curNode == null) throw new XmlException("Out of range");
   return new II(curNode);
   }
/* Getid ()
*/
internal II Getid() {
   // This returns the first id only. Use GetidAt, the cursor methods or Myids to reach the rest.
   return GetidAt (0);
   }
/* id
*/
internal II id  {
   get { return GetidAt (0);}
   }
/* RemoveidAt ()
*/
internal void RemoveidAt(int index) {
   RemoveDomChildAt (NodeType.Element, "urn:hl7-org:v3", "id", index);
   }
/* Removeid ()
*/
internal void Removeid() {
   while (Hasid()) RemoveidAt (0);
   }
/* Addid ()
*/
internal void Addid(II newValue) {
   AppendDomElement("urn:hl7-org:v3", "id", newValue);
   }
/* InsertidAt ()
*/
internal void InsertidAt(II newValue, int index) {
   InsertDomElementAt("urn:hl7-org:v3", "id", index, newValue);
   }
/* ReplaceidAt ()
*/
internal void ReplaceidAt(II newValue, int index) {
      ReplaceDomElementAt("urn:hl7-org:v3", "id", index, newValue);
   }
/* code ()
*/
internal static int GetcodeMinCount() {
   return 0;
   }
/* codeMinCount
*/
internal static int codeMinCount {
   get { return GetcodeMinCount();}
   }
/* codeMaxCount
*/
internal static int GetcodeMaxCount() {
   // code is optional and single, so Hascode is the check to make before reading the code
   // property.
   return 1;
   }
/* codeMaxCount
*/
internal static int codeMaxCount {
   get { return GetcodeMaxCount();}
   }
/* codeCount
*/
internal int GetcodeCount() {
   return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "code");
   }
/* codeCount
*/
internal int codeCount  {
   get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "code");}
   }
/* Hascode
*/
internal bool Hascode() {
   return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "code");
   }
/* Newcode
*/
internal CE Newcode() {
   // This builds an unattached code element wrapped as CE. Nothing changes in this element until
   // the wrapper is added, inserted or used in a replace.
   return new CE((XmlNode) domNode.OwnerDocument.CreateElement("code", "urn:hl7-org:v3"));
   }
/* GetcodeAt ()
*/
internal CE GetcodeAt(int index) {
   return new CE(GetDomChildAt (NodeType.Element, "urn:hl7-org:v3", "code", index));
   }
internal XmlNode GetStartingcodeCursor() {
   return GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "code");
   }
internal XmlNode GetAdvancedcodeCursor(XmlNode curNode) {
   return GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "code", curNode);
   }
internal CE GetcodeValueAtCursor(XmlNode curNode) {
   if (curNode == null) throw new XmlException("Out of range");
   return new CE(curNode);
   }
/* Getcode ()
*/
internal CE Getcode() {
   return GetcodeAt (0);
   }
/* code
*/
internal CE code  {
   get { return GetcodeAt (0);}
   }
/* RemovecodeAt ()
*/
internal void RemovecodeAt(int index) {
   RemoveDomChildAt (NodeType.Element, "urn:hl7-org:v3", "code", index);
   }
/* Removecode ()
*/
internal void Removecode() {
   // This is a single removal at index 0, which clears the one code that the limits permit.
   RemovecodeAt (0);
   }
/* Addcode ()
*/
internal void Addcode(CE newValue) {
   AppendDomElement("urn:hl7-org:v3", "code", newValue);
   }
/* InsertcodeAt ()
*/
internal void InsertcodeAt(CE newValue, int index) {
   InsertDomElementAt("urn:hl7-org:v3", "code", index, newValue);
   }
/* ReplacecodeAt ()
*/
internal void ReplacecodeAt(CE newValue, int index) {
      ReplaceDomElementAt("urn:hl7-org:v3", "code", index, newValue);
   }
/* addr ()
*/
internal static int GetaddrMinCount() {
   return 0;
   }
/* addrMinCount
*/
internal static int addrMinCount {
   get { return GetaddrMinCount();}
   }
/* addrMaxCount
*/
internal static int GetaddrMaxCount() {
   // addr repeats without limit, and Removeaddr loops over index 0 until Hasaddr returns false.
   return Int32.MaxValue;
   }
/* addrMaxCount
*/
internal static int addrMaxCount {
   get { return GetaddrMaxCount();}
   }
/* addrCount
*/
internal int GetaddrCount() {
   return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "addr");
   }
/* addrCount
*/
internal int addrCount  {
   get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "addr");}
   }
/* Hasaddr
*/
internal bool Hasaddr() {
   return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "addr");
   }
/* Newaddr
*/
public AD Newaddr() {
   // This factory is public, unlike most members here, and so is Addaddr. The class declares
   // ICDAAddressProperties, and if these two implement members of that interface implicitly, C#
   // requires them to stay public.
   return new AD((XmlNode) domNode.OwnerDocument.CreateElement("addr", "urn:hl7-org:v3"));
   }
/* GetaddrAt ()
*/
internal AD GetaddrAt(int index) {
   return new AD(GetDomChildAt (NodeType.Element, "urn:hl7-org:v3", "addr", index));
   }
internal XmlNode GetStartingaddrCursor() {
   return GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "addr");
   }
internal XmlNode GetAdvancedaddrCursor(XmlNode curNode) {
   return GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "addr", curNode);
   }
internal AD GetaddrValueAtCursor(XmlNode curNode) {
   if (curNode == null) throw new XmlException("Out of range");
   // A null cursor raises XmlException. A typical walk is for (node = GetStartingaddrCursor();
   // node != null; node = GetAdvancedaddrCursor(node)) followed by GetaddrValueAtCursor(node).
   return new AD(curNode);
   }
/* Getaddr ()
*/
internal AD Getaddr() {
   return GetaddrAt (0);
   }
/* addr
*/
internal AD addr  {
   get { return GetaddrAt (0);}
   }
/* RemoveaddrAt ()
*/
internal void RemoveaddrAt(int index) {
   // Removes one addr by position. The addr children after it move down by one, so an index
   // captured earlier can point at a different address afterwards.
   RemoveDomChildAt (NodeType.Element, "urn:hl7-org:v3", "addr", index);
   }
/* Removeaddr ()
*/
internal void Removeaddr() {
   while (Hasaddr()) RemoveaddrAt (0);
   }
/* Addaddr ()
*/
public void Addaddr(AD newValue) {
   // The new AD is attached as an addr child in urn:hl7-org:v3, after the base helper places it.
   AppendDomElement("urn:hl7-org:v3", "addr", newValue);
   }
/* InsertaddrAt ()
*/
internal void InsertaddrAt(AD newValue, int index) {
   InsertDomElementAt("urn:hl7-org:v3", "addr", index, newValue);
   }
/* ReplaceaddrAt ()
*/
internal void ReplaceaddrAt(AD newValue, int index) {
      ReplaceDomElementAt("urn:hl7-org:v3", "addr", index, newValue);
   }
/* telecom ()
*/
internal static int GettelecomMinCount() {
   return 0;
   }
/* telecomMinCount
*/
internal static int telecomMinCount {
   get { return GettelecomMinCount();}
   }
/* telecomMaxCount
*/
internal static int GettelecomMaxCount() {
   // telecom repeats without limit, like addr. Removetelecom clears all of them with the same
   // index-0 loop.
   return Int32.MaxValue;
   }
/* telecomMaxCount
*/
internal static int telecomMaxCount {
   get { return GettelecomMaxCount();}
   }
/* telecomCount
*/
internal int GettelecomCount() {
   return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "telecom");
   }
/* telecomCount
*/
internal int telecomCount  {
   get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "telecom");}
   }
/* Hastelecom
*/
internal bool Hastelecom() {
   return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "telecom");
   }
/* Newtelecom
*/
internal TEL Newtelecom() {
   // This creates an unattached telecom element in urn:hl7-org:v3, wrapped as TEL.
   return new TEL((XmlNode) domNode.OwnerDocument.CreateElement("telecom", "urn:hl7-org:v3"));
   }
/* GettelecomAt ()
*/
internal TEL GettelecomAt(int index) {
   return new TEL(GetDomChildAt (NodeType.Element, "urn:hl7-org:v3", "telecom", index));
   }
internal XmlNode GetStartingtelecomCursor() {
   return GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "telecom");
   }
internal XmlNode GetAdvancedtelecomCursor(XmlNode curNode) {
   return GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "telecom", curNode);
   }
internal TEL GettelecomValueAtCursor(XmlNode curNode) {
   if (curNode == null) throw new XmlException("Out of range");
   // This wraps the cursor node as TEL without looking it up again.
   return new TEL(curNode);
   }
/* Gettelecom ()
*/
internal TEL Gettelecom() {
   return GettelecomAt (0);
   }
/* telecom
*/
internal TEL telecom  {
   get { return GettelecomAt (0);}
   }
/* RemovetelecomAt ()
*/
internal void RemovetelecomAt(int index) {
   RemoveDomChildAt (NodeType.Element, "urn:hl7-org:v3", "telecom", index);
   }
/* Removetelecom ()
*/
internal void Removetelecom() {
   while (Hastelecom()) RemovetelecomAt (0);
   }
/* Addtelecom ()
*/
internal void Addtelecom(TEL newValue) {
   AppendDomElement("urn:hl7-org:v3", "telecom", newValue);
   }
/* InserttelecomAt ()
*/
internal void InserttelecomAt(TEL newValue, int index) {
   InsertDomElementAt("urn:hl7-org:v3", "telecom", index, newValue);
   }
/* ReplacetelecomAt ()
*/
internal void ReplacetelecomAt(TEL newValue, int index) {
      ReplaceDomElementAt("urn:hl7-org:v3", "telecom", index, newValue);
   }
/* assignedPerson ()
*/
internal static int GetassignedPersonMinCount() {
   return 0;
   }
/* assignedPersonMinCount
*/
internal static int assignedPersonMinCount {
   get { return GetassignedPersonMinCount();}
   }
/* assignedPersonMaxCount
*/
internal static int GetassignedPersonMaxCount() {
   // At most one assignedPerson. This limit is separate from assignedAuthoringDevice, which has
   // its own limit of one.
   return 1;
   }
/* assignedPersonMaxCount
*/
internal static int assignedPersonMaxCount {
   get { return GetassignedPersonMaxCount();}
   }
/* assignedPersonCount
*/
internal int GetassignedPersonCount() {
   return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "assignedPerson");
   }
/* assignedPersonCount
*/
internal int assignedPersonCount  {
   get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "assignedPerson");}
   }
/* HasassignedPerson
*/
internal bool HasassignedPerson() {
   return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "assignedPerson");
   }
/* NewassignedPerson
*/
internal POCD_MT000040_Person NewassignedPerson() {
   // This creates a detached assignedPerson element wrapped as POCD_MT000040_Person. Its nested
   // content is filled through that wrapper before it is attached here.
   return new POCD_MT000040_Person((XmlNode) domNode.OwnerDocument.CreateElement("assignedPerson", "urn:hl7-org:v3"));
   }
/* GetassignedPersonAt ()
*/
internal POCD_MT000040_Person GetassignedPersonAt(int index) {
   return new POCD_MT000040_Person(GetDomChildAt (NodeType.Element, "urn:hl7-org:v3", "assignedPerson", index));
   }
internal XmlNode GetStartingassignedPersonCursor() {
   return GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "assignedPerson");
   }
internal XmlNode GetAdvancedassignedPersonCursor(XmlNode curNode) {
   return GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "assignedPerson", curNode);
   }
internal POCD_MT000040_Person GetassignedPersonValueAtCursor(XmlNode curNode) {
   if (curNode == null) throw new XmlException("Out of range");
   return new POCD_MT000040_Person(curNode);
   }
/* GetassignedPerson ()
*/
internal POCD_MT000040_Person GetassignedPerson() {
   return GetassignedPersonAt (0);
   }
/* assignedPerson
*/
internal POCD_MT000040_Person assignedPerson  {
   get { return GetassignedPersonAt (0);}
   }
/* RemoveassignedPersonAt ()
*/
internal void RemoveassignedPersonAt(int index) {
   RemoveDomChildAt (NodeType.Element, "urn:hl7-org:v3", "assignedPerson", index);
   }
/* RemoveassignedPerson ()
*/
internal void RemoveassignedPerson() {
   // Removes index 0 once. Any later assignedPerson elements are left in place.
   RemoveassignedPersonAt (0);
   }
/* AddassignedPerson ()
*/
internal void AddassignedPerson(POCD_MT000040_Person newValue) {
   AppendDomElement("urn:hl7-org:v3", "assignedPerson", newValue);
   }
/* InsertassignedPersonAt ()
*/
internal void InsertassignedPersonAt(POCD_MT000040_Person newValue, int index) {
   InsertDomElementAt("urn:hl7-org:v3", "assignedPerson", index, newValue);
   }
/* ReplaceassignedPersonAt ()
*/
internal void ReplaceassignedPersonAt(POCD_MT000040_Person newValue, int index) {
      ReplaceDomElementAt("urn:hl7-org:v3", "assignedPerson", index, newValue);
   }
/* assignedAuthoringDevice ()
*/
internal static int GetassignedAuthoringDeviceMinCount() {
   return 0;
   }
/* assignedAuthoringDeviceMinCount
*/
internal static int assignedAuthoringDeviceMinCount {
   get { return GetassignedAuthoringDeviceMinCount();}
   }
/* assignedAuthoringDeviceMaxCount
*/
internal static int GetassignedAuthoringDeviceMaxCount() {
   // At most one assignedAuthoringDevice. This is counted on its own, with no reference to how
   // many assignedPerson elements exist.
   return 1;
   }
/* assignedAuthoringDeviceMaxCount
*/
internal static int assignedAuthoringDeviceMaxCount {
   get { return GetassignedAuthoringDeviceMaxCount();}
   }
/* assignedAuthoringDeviceCount
*/
internal int GetassignedAuthoringDeviceCount() {
   return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "assignedAuthoringDevice");
   }
/* assignedAuthoringDeviceCount
*/
internal int assignedAuthoringDeviceCount  {
   get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "assignedAuthoringDevice");}
   }
/* HasassignedAuthoringDevice
*/
internal bool HasassignedAuthoringDevice() {
   return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "assignedAuthoringDevice");
   }
/* NewassignedAuthoringDevice
*/
internal POCD_MT000040_AuthoringDevice NewassignedAuthoringDevice() {
   // This creates an unattached assignedAuthoringDevice element wrapped as
   // POCD_MT000040_AuthoringDevice.
   return new POCD_MT000040_AuthoringDevice((XmlNode) domNode.OwnerDocument.CreateElement("assignedAuthoringDevice", "urn:hl7-org:v3"));
   }
/* GetassignedAuthoringDeviceAt ()
*/
internal POCD_MT000040_AuthoringDevice GetassignedAuthoringDeviceAt(int index) {
   return new POCD_MT000040_AuthoringDevice(GetDomChildAt (NodeType.Element, "urn:hl7-org:v3", "assignedAuthoringDevice", index));
   }
internal XmlNode GetStartingassignedAuthoringDeviceCursor() {
   return GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "assignedAuthoringDevice");
   }
internal XmlNode GetAdvancedassignedAuthoringDeviceCursor(XmlNode curNode) {
   return GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "assignedAuthoringDevice", curNode);
   }
internal POCD_MT000040_AuthoringDevice GetassignedAuthoringDeviceValueAtCursor(XmlNode curNode) {
   if (curNode == null) throw new XmlException("Out of range");
   return new POCD_MT000040_AuthoringDevice(curNode);
   }
/* GetassignedAuthoringDevice ()
*/
internal POCD_MT000040_AuthoringDevice GetassignedAuthoringDevice() {
   return GetassignedAuthoringDeviceAt (0);
   }
/* assignedAuthoringDevice
*/
internal POCD_MT000040_AuthoringDevice assignedAuthoringDevice  {
   get { return GetassignedAuthoringDeviceAt (0);}
   }
/* RemoveassignedAuthoringDeviceAt ()
*/
internal void RemoveassignedAuthoringDeviceAt(int index) {
   RemoveDomChildAt (NodeType.Element, "urn:hl7-org:v3", "assignedAuthoringDevice", index);
   }
/* RemoveassignedAuthoringDevice ()
*/
internal void RemoveassignedAuthoringDevice() {
   RemoveassignedAuthoringDeviceAt (0);
   }
/* AddassignedAuthoringDevice ()
*/
internal void AddassignedAuthoringDevice(POCD_MT000040_AuthoringDevice newValue) {
   AppendDomElement("urn:hl7-org:v3", "assignedAuthoringDevice", newValue);
   }
/* InsertassignedAuthoringDeviceAt ()
*/
internal void InsertassignedAuthoringDeviceAt(POCD_MT000040_AuthoringDevice newValue, int index) {
   InsertDomElementAt("urn:hl7-org:v3", "assignedAuthoringDevice", index, newValue);
   }
/* ReplaceassignedAuthoringDeviceAt ()
*/
internal void ReplaceassignedAuthoringDeviceAt(POCD_MT000040_AuthoringDevice newValue, int index) {
      ReplaceDomElementAt("urn:hl7-org:v3", "assignedAuthoringDevice", index, newValue);
   }
/* representedOrganization ()
*/
internal static int GetrepresentedOrganizationMinCount() {
   return 0;
   }
/* representedOrganizationMinCount
*/
internal static int representedOrganizationMinCount {
   get { return GetrepresentedOrganizationMinCount();}
   }
/* representedOrganizationMaxCount
*/
internal static int GetrepresentedOrganizationMaxCount() {
   // At most one representedOrganization.
   return 1;
   }
/* representedOrganizationMaxCount
*/
internal static int representedOrganizationMaxCount {
   get { return GetrepresentedOrganizationMaxCount();}
   }
/* representedOrganizationCount
*/
internal int GetrepresentedOrganizationCount() {
   return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "representedOrganization");
   }
/* representedOrganizationCount
*/
internal int representedOrganizationCount  {
   get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "representedOrganization");}
   }
/* HasrepresentedOrganization
*/
internal bool HasrepresentedOrganization() {
   return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "representedOrganization");
   }
/* NewrepresentedOrganization
*/
internal POCD_MT000040_Organization NewrepresentedOrganization() {
   // This creates a detached representedOrganization element. It is wrapped as
   // POCD_MT000040_Organization, the same class AdjustPrefix uses for this kind.
   return new POCD_MT000040_Organization((XmlNode) domNode.OwnerDocument.CreateElement("representedOrganization", "urn:hl7-org:v3"));
   }
/* GetrepresentedOrganizationAt ()
*/
internal POCD_MT000040_Organization GetrepresentedOrganizationAt(int index) {
   return new POCD_MT000040_Organization(GetDomChildAt (NodeType.Element, "urn:hl7-org:v3", "representedOrganization", index));
   }
internal XmlNode GetStartingrepresentedOrganizationCursor() {
   return GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "representedOrganization");
   }
internal XmlNode GetAdvancedrepresentedOrganizationCursor(XmlNode curNode) {
   return GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "representedOrganization", curNode);
   }
internal POCD_MT000040_Organization GetrepresentedOrganizationValueAtCursor(XmlNode curNode) {
   if (curNode == null) throw new XmlException("Out of range");
   return new POCD_MT000040_Organization(curNode);
   }
/* GetrepresentedOrganization ()
*/
internal POCD_MT000040_Organization GetrepresentedOrganization() {
   return GetrepresentedOrganizationAt (0);
   }
/* representedOrganization
*/
internal POCD_MT000040_Organization representedOrganization  {
   get { return GetrepresentedOrganizationAt (0);}
   }
/* RemoverepresentedOrganizationAt ()
*/
internal void RemoverepresentedOrganizationAt(int index) {
   RemoveDomChildAt (NodeType.Element, "urn:hl7-org:v3", "representedOrganization", index);
   }
/* RemoverepresentedOrganization ()
*/
internal void RemoverepresentedOrganization() {
   // This is a single removal at index 0, matching the limit of one.
   RemoverepresentedOrganizationAt (0);
   }
/* AddrepresentedOrganization ()
*/
internal void AddrepresentedOrganization(POCD_MT000040_Organization newValue) {
   // This appends a representedOrganization child. No check is made here against
   // representedOrganizationMaxCount, so a second call leaves two in the element.
   AppendDomElement("urn:hl7-org:v3", "representedOrganization", newValue);
   }
/* InsertrepresentedOrganizationAt ()
*/
internal void InsertrepresentedOrganizationAt(POCD_MT000040_Organization newValue, int index) {
   InsertDomElementAt("urn:hl7-org:v3", "representedOrganization", index, newValue);
   }
/* ReplacerepresentedOrganizationAt ()
*/
internal void ReplacerepresentedOrganizationAt(POCD_MT000040_Organization newValue, int index) {
      ReplaceDomElementAt("urn:hl7-org:v3", "representedOrganization", index, newValue);
   }

/// <summary>
/// Gives every view the back-reference its enumerators use. All four constructors call it. A new
/// collection field added above needs a line here, or its enumerator will dereference a null
/// parent.
/// </summary>
private void SetCollectionParents () {
   MynullFlavors.Parent = this;
   MyclassCodes.Parent = this;
   MyrealmCodes.Parent = this;
   MytypeIds.Parent = this;
   MytemplateIds.Parent = this;
   Myids.Parent = this;
   Mycodes.Parent = this;
   Myaddrs.Parent = this;
   Mytelecoms.Parent = this;
   MyassignedPersons.Parent = this;
   MyassignedAuthoringDevices.Parent = this;
   MyrepresentedOrganizations.Parent = this;
   }

/// <summary>
/// The only state is the parent link. Each GetEnumerator call returns a new enumerator, so repeated
/// or nested foreach loops over the same field do not share a position.
/// </summary>
internal class nullFlavorCollection : System.Collections.IEnumerable {
   private POCD_MT000040_AssignedAuthor parent;
   internal POCD_MT000040_AssignedAuthor Parent {
      // The parent can only be set, and the collection never reports it. SetCollectionParents is
      // the one place in this class that sets it.
      set { parent = value; }
   }
   internal nullFlavorEnumerator GetEnumerator() {
         return new nullFlavorEnumerator(parent);
      }
   /// <summary>
   /// The explicit non-generic implementation forwards to the typed GetEnumerator. foreach over the
   /// field sees NullFlavor items, while code using plain IEnumerable gets them as objects.
   /// </summary>
   System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
         return GetEnumerator();
      }
   }

/// <summary>
/// Walks the parent's nullFlavor attributes by index. It holds no snapshot, so the count and every
/// item are fetched from the DOM when asked for.
/// </summary>
internal class nullFlavorEnumerator : System.Collections.IEnumerator {
   private int nIndex;
   private POCD_MT000040_AssignedAuthor parent;
   internal nullFlavorEnumerator(POCD_MT000040_AssignedAuthor par) {
      parent = par;
      // It starts one position before the first item, as IEnumerator expects, so the first
      // MoveNext moves to index 0.
      nIndex = -1;
      }
   public void Reset() {
      nIndex = -1;
   }
   public bool MoveNext() {
      // MoveNext increments first and then compares with the live count. With one nullFlavor
      // present, the first call gives 0 < 1, which is true, and the second gives 1 < 1, which is
      // false. Because the count is re-read each time, removing items during the loop ends it
      // sooner.
      nIndex++;
      return(nIndex < parent.nullFlavorCount);
      }
   internal NullFlavor Current {
      // Each read of Current builds a new NullFlavor through GetnullFlavorAt, so two reads at the
      // same position return separate objects holding equal text.
      get { return(parent.GetnullFlavorAt(nIndex)); }
      }
   object System.Collections.IEnumerator.Current {
      // The object-typed Current needed by IEnumerator forwards to the typed property, with no
      // separate copy of the value.
      get { return(Current); }
      }
   }

internal class classCodeCollection : System.Collections.IEnumerable {
   private POCD_MT000040_AssignedAuthor parent;
   internal POCD_MT000040_AssignedAuthor Parent {
      set { parent = value; }
   }
   internal classCodeEnumerator GetEnumerator() {
         return new classCodeEnumerator(parent);
      }
   System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
         return GetEnumerator();
      }
   }

internal class classCodeEnumerator : System.Collections.IEnumerator {
   private int nIndex;
   private POCD_MT000040_AssignedAuthor parent;
   internal classCodeEnumerator(POCD_MT000040_AssignedAuthor par) {
      parent = par;
      nIndex = -1;
      }
   public void Reset() {
      nIndex = -1;
   }
   public bool MoveNext() {
      nIndex++;
      // This uses the same increment-then-compare step against classCodeCount, so on a well-formed
      // element the loop runs at most once.
      return(nIndex < parent.classCodeCount);
      }
   internal SchemaString Current {
      get { return(parent.GetclassCodeAt(nIndex)); }
      }
   object System.Collections.IEnumerator.Current {
      get { return(Current); }
      }
   }

internal class realmCodeCollection : System.Collections.IEnumerable {
   private POCD_MT000040_AssignedAuthor parent;
   internal POCD_MT000040_AssignedAuthor Parent {
      set { parent = value; }
   }
   internal realmCodeEnumerator GetEnumerator() {
         return new realmCodeEnumerator(parent);
      }
   System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
         return GetEnumerator();
      }
   }

internal class realmCodeEnumerator : System.Collections.IEnumerator {
   private int nIndex;
   private POCD_MT000040_AssignedAuthor parent;
   internal realmCodeEnumerator(POCD_MT000040_AssignedAuthor par) {
      parent = par;
      nIndex = -1;
      }
   public void Reset() {
      nIndex = -1;
   }
   public bool MoveNext() {
      nIndex++;
      // Here the limit is realmCodeCount, read again on each step. Appending realmCode elements
      // during the loop lets it reach the new ones.
      return(nIndex < parent.realmCodeCount);
      }
   internal CS2 Current {
      get { return(parent.GetrealmCodeAt(nIndex)); }
      }
   object System.Collections.IEnumerator.Current {
      get { return(Current); }
      }
   }

internal class typeIdCollection : System.Collections.IEnumerable {
   private POCD_MT000040_AssignedAuthor parent;
   internal POCD_MT000040_AssignedAuthor Parent {
      set { parent = value; }
   }
   internal typeIdEnumerator GetEnumerator() {
         return new typeIdEnumerator(parent);
      }
   System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
         return GetEnumerator();
      }
   }

internal class typeIdEnumerator : System.Collections.IEnumerator {
   private int nIndex;
   private POCD_MT000040_AssignedAuthor parent;
   internal typeIdEnumerator(POCD_MT000040_AssignedAuthor par) {
      parent = par;
      nIndex = -1;
      }
   public void Reset() {
      nIndex = -1;
   }
   public bool MoveNext() {
      nIndex++;
      // typeIdCount is at most one on conforming input, so this enumerator usually yields zero or
      // one item.
      return(nIndex < parent.typeIdCount);
      }
   internal POCD_MT000040_InfrastructureRoot_typeId Current {
      get { return(parent.GettypeIdAt(nIndex)); }
      }
   object System.Collections.IEnumerator.Current {
      get { return(Current); }
      }
   }

internal class templateIdCollection : System.Collections.IEnumerable {
   private POCD_MT000040_AssignedAuthor parent;
   internal POCD_MT000040_AssignedAuthor Parent {
      set { parent = value; }
   }
   internal templateIdEnumerator GetEnumerator() {
         return new templateIdEnumerator(parent);
      }
   System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
         return GetEnumerator();
      }
   }

internal class templateIdEnumerator : System.Collections.IEnumerator {
   private int nIndex;
   private POCD_MT000040_AssignedAuthor parent;
   internal templateIdEnumerator(POCD_MT000040_AssignedAuthor par) {
      parent = par;
      nIndex = -1;
      }
   public void Reset() {
      nIndex = -1;
   }
   public bool MoveNext() {
      nIndex++;
      // The loop ends as soon as the index reaches templateIdCount. Items are fetched by position,
      // so inserting before the current index during the loop makes an earlier item come round
      // again.
      return(nIndex < parent.templateIdCount);
      }
   internal II Current {
      get { return(parent.GettemplateIdAt(nIndex)); }
      }
   object System.Collections.IEnumerator.Current {
      get { return(Current); }
      }
   }

internal class idCollection : System.Collections.IEnumerable {
   private POCD_MT000040_AssignedAuthor parent;
   internal POCD_MT000040_AssignedAuthor Parent {
      set { parent = value; }
   }
   internal idEnumerator GetEnumerator() {
         return new idEnumerator(parent);
      }
   System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
         return GetEnumerator();
      }
   }

internal class idEnumerator : System.Collections.IEnumerator {
   private int nIndex;
   private POCD_MT000040_AssignedAuthor parent;
   internal idEnumerator(POCD_MT000040_AssignedAuthor par) {
      parent = par;
      nIndex = -1;
      }
   public void Reset() {
      nIndex = -1;
   }
   public bool MoveNext() {
      nIndex++;
      // The limit is idCount. On conforming input the first MoveNext returns true, since at least
      // one id is expected.
      return(nIndex < parent.idCount);
      }
   internal II Current {
      get { return(parent.GetidAt(nIndex)); }
      }
   object System.Collections.IEnumerator.Current {
      get { return(Current); }
      }
   }

internal class codeCollection : System.Collections.IEnumerable {
   private POCD_MT000040_AssignedAuthor parent;
   internal POCD_MT000040_AssignedAuthor Parent {
      set { parent = value; }
   }
   internal codeEnumerator GetEnumerator() {
         return new codeEnumerator(parent);
      }
   System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
         return GetEnumerator();
      }
   }

internal class codeEnumerator : System.Collections.IEnumerator {
   private int nIndex;
   private POCD_MT000040_AssignedAuthor parent;
   internal codeEnumerator(POCD_MT000040_AssignedAuthor par) {
      parent = par;
      nIndex = -1;
      }
   public void Reset() {
      nIndex = -1;
   }
   public bool MoveNext() {
      nIndex++;
      // This stops once the index reaches codeCount, so with no code element the first call
      // returns false and Current is never read.
      return(nIndex < parent.codeCount);
      }
   internal CE Current {
      get { return(parent.GetcodeAt(nIndex)); }
      }
   object System.Collections.IEnumerator.Current {
      get { return(Current); }
      }
   }

internal class addrCollection : System.Collections.IEnumerable {
   private POCD_MT000040_AssignedAuthor parent;
   internal POCD_MT000040_AssignedAuthor Parent {
      set { parent = value; }
   }
   internal addrEnumerator GetEnumerator() {
         return new addrEnumerator(parent);
      }
   System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
         return GetEnumerator();
      }
   }

internal class addrEnumerator : System.Collections.IEnumerator {
   private int nIndex;
   private POCD_MT000040_AssignedAuthor parent;
   internal addrEnumerator(POCD_MT000040_AssignedAuthor par) {
      parent = par;
      nIndex = -1;
      }
   public void Reset() {
      nIndex = -1;
   }
   public bool MoveNext() {
      nIndex++;
      // With three addr elements, MoveNext makes the index 0, 1 and 2 and returns true each time,
      // then makes it 3 and returns false because 3 < 3 fails.
      return(nIndex < parent.addrCount);
      }
   internal AD Current {
      get { return(parent.GetaddrAt(nIndex)); }
      }
   object System.Collections.IEnumerator.Current {
      get { return(Current); }
      }
   }

internal class telecomCollection : System.Collections.IEnumerable {
   private POCD_MT000040_AssignedAuthor parent;
   internal POCD_MT000040_AssignedAuthor Parent {
      set { parent = value; }
   }
   internal telecomEnumerator GetEnumerator() {
         return new telecomEnumerator(parent);
      }
   System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
         return GetEnumerator();
      }
   }

internal class telecomEnumerator : System.Collections.IEnumerator {
   private int nIndex;
   private POCD_MT000040_AssignedAuthor parent;
   internal telecomEnumerator(POCD_MT000040_AssignedAuthor par) {
      parent = par;
      nIndex = -1;
      }
   public void Reset() {
      nIndex = -1;
   }
   public bool MoveNext() {
      nIndex++;
      // The bound is the live telecomCount. Calling Removetelecom during the walk makes the next
      // MoveNext return false.
      return(nIndex < parent.telecomCount);
      }
   internal TEL Current {
      get { return(parent.GettelecomAt(nIndex)); }
      }
   object System.Collections.IEnumerator.Current {
      get { return(Current); }
      }
   }

internal class assignedPersonCollection : System.Collections.IEnumerable {
   private POCD_MT000040_AssignedAuthor parent;
   internal POCD_MT000040_AssignedAuthor Parent {
      set { parent = value; }
   }
   internal assignedPersonEnumerator GetEnumerator() {
         return new assignedPersonEnumerator(parent);
      }
   System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
         return GetEnumerator();
      }
   }

internal class assignedPersonEnumerator : System.Collections.IEnumerator {
   private int nIndex;
   private POCD_MT000040_AssignedAuthor parent;
   internal assignedPersonEnumerator(POCD_MT000040_AssignedAuthor par) {
      parent = par;
      nIndex = -1;
      }
   public void Reset() {
      nIndex = -1;
   }
   public bool MoveNext() {
      nIndex++;
      // This is bounded by assignedPersonCount, which is read through the parent each time.
      return(nIndex < parent.assignedPersonCount);
      }
   internal POCD_MT000040_Person Current {
      get { return(parent.GetassignedPersonAt(nIndex)); }
      }
   object System.Collections.IEnumerator.Current {
      get { return(Current); }
      }
   }

internal class assignedAuthoringDeviceCollection : System.Collections.IEnumerable {
   private POCD_MT000040_AssignedAuthor parent;
   internal POCD_MT000040_AssignedAuthor Parent {
      set { parent = value; }
   }
   internal assignedAuthoringDeviceEnumerator GetEnumerator() {
         return new assignedAuthoringDeviceEnumerator(parent);
      }
   System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
         return GetEnumerator();
      }
   }

internal class assignedAuthoringDeviceEnumerator : System.Collections.IEnumerator {
   private int nIndex;
   private POCD_MT000040_AssignedAuthor parent;
   internal assignedAuthoringDeviceEnumerator(POCD_MT000040_AssignedAuthor par) {
      parent = par;
      nIndex = -1;
      }
   public void Reset() {
      nIndex = -1;
   }
   public bool MoveNext() {
      nIndex++;
      // This is bounded by assignedAuthoringDeviceCount. Each Current read builds a new
      // POCD_MT000040_AuthoringDevice wrapper around the element at that index.
      return(nIndex < parent.assignedAuthoringDeviceCount);
      }
   internal POCD_MT000040_AuthoringDevice Current {
      get { return(parent.GetassignedAuthoringDeviceAt(nIndex)); }
      }
   object System.Collections.IEnumerator.Current {
      get { return(Current); }
      }
   }

internal class representedOrganizationCollection : System.Collections.IEnumerable {
   private POCD_MT000040_AssignedAuthor parent;
   internal POCD_MT000040_AssignedAuthor Parent {
      set { parent = value; }
   }
   internal representedOrganizationEnumerator GetEnumerator() {
         return new representedOrganizationEnumerator(parent);
      }
   System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
         return GetEnumerator();
      }
   }

internal class representedOrganizationEnumerator : System.Collections.IEnumerator {
   private int nIndex;
   private POCD_MT000040_AssignedAuthor parent;
   internal representedOrganizationEnumerator(POCD_MT000040_AssignedAuthor par) {
      parent = par;
      nIndex = -1;
      }
   public void Reset() {
      nIndex = -1;
   }
   public bool MoveNext() {
      nIndex++;
      // This is the same pattern for representedOrganization: increment, then compare with the
      // live count taken from the parent.
      return(nIndex < parent.representedOrganizationCount);
      }
   internal POCD_MT000040_Organization Current {
      // This looks the element up again by index on every access, so after a replace at that
      // position it returns a wrapper around the new element.
      get { return(parent.GetrepresentedOrganizationAt(nIndex)); }
      }
   object System.Collections.IEnumerator.Current {
      get { return(Current); }
      }
   }
}
}
