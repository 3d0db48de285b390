/*
 * Wraps one address element of an XML message and exposes its six child elements: AddressLine1,
 * AddressLine2, City, State, ZipCode and PlaceLocationQualifier, all in the same messaging
 * namespace URI. Every read and write goes through helpers inherited from Node, keyed by node
 * type, namespace URI and local name. The class keeps no copy of any value, so results always come
 * from the current tree. Each child kind gets the same set of accessors: bound constants, a live
 * count, index-based get, add, insert, replace and remove, and a cursor walk over the matching
 * XmlNodes. Nested collection and enumerator pairs let callers iterate one child kind, and each
 * constructor wires their parent reference before any enumeration can run.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 {
using System.Collections.Generic;
using System.Xml;
using System.Xml.Schema;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

/// <summary>
/// Each child kind has its own value type. The two address lines and City use AlphaNumeric35Type,
/// State uses StateCodes, ZipCode uses ZipCodeType and PlaceLocationQualifier uses
/// AlphaNumeric3Type.
/// </summary>
internal class AddressType : Node {
    // Collection classes defined after the property implementations.

    internal AddressLine1Collection MyAddressLine1s = new AddressLine1Collection();
    /// <summary>
    /// Like MyAddressLine1s above, each collection field holds only a back-reference to this
    /// object, set by SetCollectionParents. Enumerating it asks this element for its current
    /// children, so it also sees children added or removed after construction.
    /// </summary>
    internal AddressLine2Collection MyAddressLine2s = new AddressLine2Collection();
    internal CityCollection MyCitys = new CityCollection();
    internal StateCollection MyStates = new StateCollection();
    internal ZipCodeCollection MyZipCodes = new ZipCodeCollection();
    internal PlaceLocationQualifierCollection MyPlaceLocationQualifiers = new PlaceLocationQualifierCollection();

    /// <summary>
    /// All four constructors end with SetCollectionParents. A new constructor that skipped it would
    /// leave every collection's parent null. The first MoveNext on any enumerator would then throw
    /// a NullReferenceException when it reads the parent's count.
    /// </summary>
    internal AddressType(XmlDocument doc) : base(doc) {
        SetCollectionParents();
    }
    internal AddressType(XmlNode node) : base(node) {
        SetCollectionParents();
    }
    internal AddressType(Node node) : base(node) {
        SetCollectionParents();
    }
    /// <summary>
    /// Passes the owning Document, namespace URI, prefix and element name unchanged to the base
    /// constructor; only the collection wiring happens here.
    /// </summary>
    internal AddressType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) {
        SetCollectionParents();
    }

    // This function is used to ensure that the
    // prefix is defined appropriately.
    internal override void AdjustPrefix() {

        // Each loop starts at the first matching child, advances from the node just handled and
        // stops when the helper returns null. Every element of the six known kinds is passed to
        // InternalAdjustPrefix with the same true flag. Children with other names or namespaces
        // are never visited, so a new child kind needs its own loop here.
        for (XmlNode DocNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine1");
            DocNode != null;
            DocNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine1", DocNode)) {

            InternalAdjustPrefix(DocNode, true);
        }

        for (XmlNode DocNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine2");
            DocNode != null;
            DocNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine2", DocNode)) {

            InternalAdjustPrefix(DocNode, true);
        }

        for (XmlNode DocNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "City");
            DocNode != null;
            DocNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "City", DocNode)) {

            InternalAdjustPrefix(DocNode, true);
        }

        for (XmlNode DocNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "State");
            DocNode != null;
            DocNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "State", DocNode)) {

            InternalAdjustPrefix(DocNode, true);
        }

        for (XmlNode DocNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ZipCode");
            DocNode != null;
            DocNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ZipCode", DocNode)) {

            InternalAdjustPrefix(DocNode, true);
        }

        for (XmlNode DocNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PlaceLocationQualifier");
            DocNode != null;
            DocNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PlaceLocationQualifier", DocNode)) {

            InternalAdjustPrefix(DocNode, true);
        }
    }

    internal void SetXsiType() {
        // The hard cast requires the wrapped node to be an XmlElement; for any other node type it
        // throws InvalidCastException before anything is written.
        XmlElement Elem = (XmlElement) domNode;
        // Sets the type attribute in the XML Schema instance namespace to the literal AddressType.
        // Any existing value of that attribute is replaced, so calling this twice leaves a single
        // attribute.
        Elem.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "AddressType");
    }

    private void SetCollectionParents() {

        // Each assignment tells one collection which element's children to enumerate; the order of
        // the six assignments does not matter.
        MyAddressLine1s.Parent = this;
        MyAddressLine2s.Parent = this;
        MyCitys.Parent = this;
        MyStates.Parent = this;
        MyZipCodes.Parent = this;
        MyPlaceLocationQualifiers.Parent = this;
    }

    // Define Property AddressLine1

    internal static int AddressLine1MinCount {
        // AddressLine1 may occur zero or one time. These bounds are only reported: the add and
        // insert methods below do not read them. Callers that must keep at most one element should
        // check HasAddressLine1 or AddressLine1Count first.
        get {
            return 0;
        }
    }

    internal static int AddressLine1MaxCount {
        get {
            return 1;
        }
    }

    /// <summary>
    /// Recounted from the element's children on every read, never cached. The enumerator's MoveNext
    /// reads it on each step, so removing elements during a loop shortens that loop.
    /// </summary>
    internal int AddressLine1Count {
        get {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine1");
        }
    }

    /// <summary>
    /// Reads index 0 unconditionally, exactly as GetAddressLine1 does; when the element may be
    /// absent, test HasAddressLine1 first.
    /// </summary>
    internal AlphaNumeric35Type AddressLine1 {
        get {
            return GetAddressLine1At(0);
        }
    }

    /// <summary>
    /// The static methods return the same constants as the MinCount and MaxCount properties, so if
    /// the bounds change, both pairs must change together.
    /// </summary>
    internal static int GetAddressLine1MinCount() {
        return 0;
    }

    internal static int GetAddressLine1MaxCount() {
        return 1;
    }

    /// <summary>
    /// Same count as the AddressLine1Count property, computed with the same arguments.
    /// </summary>
    internal int GetAddressLine1Count() {
        return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine1");
    }

    /// <summary>
    /// Presence test using the same namespace and local name as the count.
    /// </summary>
    internal bool HasAddressLine1() {
        return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine1");
    }

    /// <summary>
    /// Builds a value with the parameterless constructor. Nothing is added to the document until
    /// the value is passed to AddAddressLine1 or InsertAddressLine1At.
    /// </summary>
    internal AlphaNumeric35Type NewAddressLine1() {
        return new AlphaNumeric35Type();
    }

    /// <summary>
    /// The index is zero-based and counts only AddressLine1 elements in the messaging namespace.
    /// For example, with children City then AddressLine1, index 0 refers to the AddressLine1. A new
    /// wrapper is built from the node's value on each call; to change the stored text, use
    /// ReplaceAddressLine1At.
    /// </summary>
    internal AlphaNumeric35Type GetAddressLine1At(int index) {
        return new AlphaNumeric35Type(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging",
            "AddressLine1", index)));
    }

    /// <summary>
    /// A cursor walk takes this starting node and reads it with GetAddressLine1ValueAtCursor. It
    /// then moves on with GetAdvancedAddressLine1Cursor and stops when the cursor is null. The
    /// caller holds the node itself rather than an index.
    /// </summary>
    internal XmlNode GetStartingAddressLine1Cursor() {
        return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine1");
    }

    /// <summary>
    /// Searches forward from curNode for the next AddressLine1 child; the node it returns is passed
    /// back in on the next step.
    /// </summary>
    internal XmlNode GetAdvancedAddressLine1Cursor(XmlNode curNode) {
        return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine1", curNode);
    }

    internal AlphaNumeric35Type GetAddressLine1ValueAtCursor(XmlNode curNode) {
        // A null cursor means the walk has passed the last element, so reading it throws
        // XmlException with the message Out of range instead of returning a value.
        if (curNode == null) throw new XmlException("Out of range");
        // The text comes from InnerText, the concatenated text of the node and all its
        // descendants, not through GetDomNodeValue as the index accessor does.
        return new AlphaNumeric35Type(curNode.InnerText);
    }

    internal AlphaNumeric35Type GetAddressLine1() {
        return GetAddressLine1At(0);
    }

    /// <summary>
    /// The index counts AddressLine1 elements only, as in GetAddressLine1At.
    /// </summary>
    internal void RemoveAddressLine1At(int index) {
        RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine1", index);
    }

    /// <summary>
    /// Removes only the first AddressLine1 element; any later ones stay.
    /// </summary>
    internal void RemoveAddressLine1() {
        RemoveAddressLine1At(0);
    }

    /// <summary>
    /// A value whose IsNull is true is skipped and null is returned, so a null result means nothing
    /// was written. Otherwise the node built by AppendDomChild from newValue.ToString() is
    /// returned.
    /// </summary>
    internal XmlNode AddAddressLine1(AlphaNumeric35Type newValue) {
        if (! newValue.IsNull() ) return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine1",
            newValue.ToString());

        return null;
    }

    /// <summary>
    /// Uses the same IsNull guard as AddAddressLine1, but returns nothing, so a skipped insert is
    /// silent. Compare AddressLine1Count before and after if the caller needs to know.
    /// </summary>
    internal void InsertAddressLine1At(AlphaNumeric35Type newValue, int index) {
        if (! newValue.IsNull() ) InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine1", index,
            newValue.ToString());
    }

    /// <summary>
    /// There is no IsNull guard here: newValue.ToString() is written at the given index whatever
    /// IsNull reports.
    /// </summary>
    internal void ReplaceAddressLine1At(AlphaNumeric35Type newValue, int index) {
        ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine1", index,
            newValue.ToString());
    }

    // Define Property AddressLine2

    internal static int AddressLine2MinCount {
        get {
            return 0;
        }
    }

    /// <summary>
    /// AddressLine2 has the same zero-or-one bounds as AddressLine1, and add and insert ignore them
    /// in the same way.
    /// </summary>
    internal static int AddressLine2MaxCount {
        get {
            return 1;
        }
    }

    /// <summary>
    /// Every AddressLine2 accessor repeats the AddressLine1 pattern with only the element name
    /// changed. A change to the lookup rules of one child kind has to be copied to all six.
    /// </summary>
    internal int AddressLine2Count {
        get {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine2");
        }
    }

    internal AlphaNumeric35Type AddressLine2 {
        get {
            return GetAddressLine2At(0);
        }
    }

    internal static int GetAddressLine2MinCount() {
        return 0;
    }

    internal static int GetAddressLine2MaxCount() {
        return 1;
    }

    internal int GetAddressLine2Count() {
        return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine2");
    }

    internal bool HasAddressLine2() {
        return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine2");
    }

    internal AlphaNumeric35Type NewAddressLine2() {
        return new AlphaNumeric35Type();
    }

    /// <summary>
    /// Zero-based over AddressLine2 elements only; an AddressLine1 sibling never shifts this index.
    /// </summary>
    internal AlphaNumeric35Type GetAddressLine2At(int index) {
        return new AlphaNumeric35Type(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging",
            "AddressLine2", index)));
    }

    internal XmlNode GetStartingAddressLine2Cursor() {
        return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine2");
    }

    internal XmlNode GetAdvancedAddressLine2Cursor(XmlNode curNode) {
        return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine2", curNode);
    }

    /// <summary>
    /// Same rule as the other cursor readers: a null cursor throws XmlException with Out of range.
    /// </summary>
    internal AlphaNumeric35Type GetAddressLine2ValueAtCursor(XmlNode curNode) {
        if (curNode == null) throw new XmlException("Out of range");
        return new AlphaNumeric35Type(curNode.InnerText);
    }

    internal AlphaNumeric35Type GetAddressLine2() {
        return GetAddressLine2At(0);
    }

    internal void RemoveAddressLine2At(int index) {
        RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine2", index);
    }

    internal void RemoveAddressLine2() {
        RemoveAddressLine2At(0);
    }

    /// <summary>
    /// A null return means IsNull was true and no element was appended.
    /// </summary>
    internal XmlNode AddAddressLine2(AlphaNumeric35Type newValue) {
        if (! newValue.IsNull() ) return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine2",
            newValue.ToString());

        return null;
    }

    internal void InsertAddressLine2At(AlphaNumeric35Type newValue, int index) {
        if (! newValue.IsNull() ) InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine2", index,
            newValue.ToString());
    }

    /// <summary>
    /// Like ReplaceAddressLine1At, this writes the value without checking IsNull.
    /// </summary>
    internal void ReplaceAddressLine2At(AlphaNumeric35Type newValue, int index) {
        ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine2", index,
            newValue.ToString());
    }

    // Define Property City

    internal static int CityMinCount {
        get {
            return 0;
        }
    }

    internal static int CityMaxCount {
        get {
            return 1;
        }
    }

    /// <summary>
    /// Counts City children on each read; the City enumerator's MoveNext relies on it.
    /// </summary>
    internal int CityCount {
        get {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "City");
        }
    }

    /// <summary>
    /// City is typed like the address lines, as AlphaNumeric35Type, and is read from index 0.
    /// </summary>
    internal AlphaNumeric35Type City {
        get {
            return GetCityAt(0);
        }
    }

    internal static int GetCityMinCount() {
        return 0;
    }

    internal static int GetCityMaxCount() {
        return 1;
    }

    internal int GetCityCount() {
        return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "City");
    }

    internal bool HasCity() {
        return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "City");
    }

    internal AlphaNumeric35Type NewCity() {
        return new AlphaNumeric35Type();
    }

    /// <summary>
    /// Builds the wrapper from the value of the City element at that position among City elements
    /// only.
    /// </summary>
    internal AlphaNumeric35Type GetCityAt(int index) {
        return new AlphaNumeric35Type(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging",
            "City", index)));
    }

    internal XmlNode GetStartingCityCursor() {
        return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "City");
    }

    internal XmlNode GetAdvancedCityCursor(XmlNode curNode) {
        return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "City", curNode);
    }

    /// <summary>
    /// InnerText gives all descendant text of the City node; a null cursor throws.
    /// </summary>
    internal AlphaNumeric35Type GetCityValueAtCursor(XmlNode curNode) {
        if (curNode == null) throw new XmlException("Out of range");
        return new AlphaNumeric35Type(curNode.InnerText);
    }

    internal AlphaNumeric35Type GetCity() {
        return GetCityAt(0);
    }

    internal void RemoveCityAt(int index) {
        RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "City", index);
    }

    internal void RemoveCity() {
        RemoveCityAt(0);
    }

    /// <summary>
    /// Returns null, with nothing written, when newValue.IsNull() is true.
    /// </summary>
    internal XmlNode AddCity(AlphaNumeric35Type newValue) {
        if (! newValue.IsNull() ) return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "City",
            newValue.ToString());

        return null;
    }

    internal void InsertCityAt(AlphaNumeric35Type newValue, int index) {
        if (! newValue.IsNull() ) InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "City", index,
            newValue.ToString());
    }

    /// <summary>
    /// Writes newValue.ToString() at the index with no IsNull check.
    /// </summary>
    internal void ReplaceCityAt(AlphaNumeric35Type newValue, int index) {
        ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "City", index,
            newValue.ToString());
    }

    // Define Property State

    internal static int StateMinCount {
        get {
            return 0;
        }
    }

    internal static int StateMaxCount {
        get {
            return 1;
        }
    }

    /// <summary>
    /// Live count of State children, read again by StateEnumerator on each MoveNext.
    /// </summary>
    internal int StateCount {
        get {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "State");
        }
    }

    /// <summary>
    /// State is the only child typed as StateCodes, so its value passes through that type's
    /// constructor on every read.
    /// </summary>
    internal StateCodes State {
        get {
            return GetStateAt(0);
        }
    }

    internal static int GetStateMinCount() {
        return 0;
    }

    internal static int GetStateMaxCount() {
        return 1;
    }

    internal int GetStateCount() {
        return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "State");
    }

    internal bool HasState() {
        return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "State");
    }

    internal StateCodes NewState() {
        return new StateCodes();
    }

    /// <summary>
    /// Whatever text the State element holds is handed to the StateCodes constructor; any checking
    /// of the code is left to that type.
    /// </summary>
    internal StateCodes GetStateAt(int index) {
        return new StateCodes(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging",
            "State", index)));
    }

    internal XmlNode GetStartingStateCursor() {
        return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "State");
    }

    internal XmlNode GetAdvancedStateCursor(XmlNode curNode) {
        return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "State", curNode);
    }

    /// <summary>
    /// Builds StateCodes from InnerText; a null cursor throws XmlException.
    /// </summary>
    internal StateCodes GetStateValueAtCursor(XmlNode curNode) {
        if (curNode == null) throw new XmlException("Out of range");
        return new StateCodes(curNode.InnerText);
    }

    internal StateCodes GetState() {
        return GetStateAt(0);
    }

    internal void RemoveStateAt(int index) {
        RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "State", index);
    }

    internal void RemoveState() {
        RemoveStateAt(0);
    }

    /// <summary>
    /// The skip depends on StateCodes.IsNull; when it is true, null is returned and no State
    /// element is added.
    /// </summary>
    internal XmlNode AddState(StateCodes newValue) {
        if (! newValue.IsNull() ) return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "State",
            newValue.ToString());

        return null;
    }

    internal void InsertStateAt(StateCodes newValue, int index) {
        if (! newValue.IsNull() ) InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "State", index,
            newValue.ToString());
    }

    /// <summary>
    /// Writes StateCodes.ToString() without the IsNull guard used by AddState and InsertStateAt.
    /// </summary>
    internal void ReplaceStateAt(StateCodes newValue, int index) {
        ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "State", index,
            newValue.ToString());
    }

    // Define Property ZipCode

    internal static int ZipCodeMinCount {
        get {
            return 0;
        }
    }

    internal static int ZipCodeMaxCount {
        get {
            return 1;
        }
    }

    /// <summary>
    /// Live count of ZipCode children; the ZipCode enumerator stops when its index reaches this
    /// value.
    /// </summary>
    internal int ZipCodeCount {
        get {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ZipCode");
        }
    }

    /// <summary>
    /// ZipCode values are wrapped as ZipCodeType, built from the first ZipCode child.
    /// </summary>
    internal ZipCodeType ZipCode {
        get {
            return GetZipCodeAt(0);
        }
    }

    internal static int GetZipCodeMinCount() {
        return 0;
    }

    internal static int GetZipCodeMaxCount() {
        return 1;
    }

    internal int GetZipCodeCount() {
        return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ZipCode");
    }

    internal bool HasZipCode() {
        return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ZipCode");
    }

    internal ZipCodeType NewZipCode() {
        return new ZipCodeType();
    }

    /// <summary>
    /// Index is zero-based among ZipCode elements only.
    /// </summary>
    internal ZipCodeType GetZipCodeAt(int index) {
        return new ZipCodeType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging",
            "ZipCode", index)));
    }

    internal XmlNode GetStartingZipCodeCursor() {
        return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ZipCode");
    }

    internal XmlNode GetAdvancedZipCodeCursor(XmlNode curNode) {
        return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ZipCode", curNode);
    }

    /// <summary>
    /// A null cursor throws XmlException; otherwise the InnerText goes to the ZipCodeType
    /// constructor.
    /// </summary>
    internal ZipCodeType GetZipCodeValueAtCursor(XmlNode curNode) {
        if (curNode == null) throw new XmlException("Out of range");
        return new ZipCodeType(curNode.InnerText);
    }

    internal ZipCodeType GetZipCode() {
        return GetZipCodeAt(0);
    }

    internal void RemoveZipCodeAt(int index) {
        RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ZipCode", index);
    }

    internal void RemoveZipCode() {
        RemoveZipCodeAt(0);
    }

    /// <summary>
    /// Returns null, with nothing written, when ZipCodeType.IsNull() is true.
    /// </summary>
    internal XmlNode AddZipCode(ZipCodeType newValue) {
        if (! newValue.IsNull() ) return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ZipCode",
            newValue.ToString());

        return null;
    }

    internal void InsertZipCodeAt(ZipCodeType newValue, int index) {
        if (! newValue.IsNull() ) InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ZipCode", index,
            newValue.ToString());
    }

    /// <summary>
    /// No IsNull guard, unlike AddZipCode and InsertZipCodeAt.
    /// </summary>
    internal void ReplaceZipCodeAt(ZipCodeType newValue, int index) {
        ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ZipCode", index,
            newValue.ToString());
    }

    // Define Property PlaceLocationQualifier

    internal static int PlaceLocationQualifierMinCount {
        get {
            return 0;
        }
    }

    internal static int PlaceLocationQualifierMaxCount {
        get {
            return 1;
        }
    }

    /// <summary>
    /// Live count of PlaceLocationQualifier children, used by its enumerator.
    /// </summary>
    internal int PlaceLocationQualifierCount {
        get {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PlaceLocationQualifier");
        }
    }

    /// <summary>
    /// PlaceLocationQualifier is the only child typed as AlphaNumeric3Type.
    /// </summary>
    internal AlphaNumeric3Type PlaceLocationQualifier {
        get {
            return GetPlaceLocationQualifierAt(0);
        }
    }

    internal static int GetPlaceLocationQualifierMinCount() {
        return 0;
    }

    internal static int GetPlaceLocationQualifierMaxCount() {
        return 1;
    }

    internal int GetPlaceLocationQualifierCount() {
        return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PlaceLocationQualifier");
    }

    internal bool HasPlaceLocationQualifier() {
        return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PlaceLocationQualifier");
    }

    internal AlphaNumeric3Type NewPlaceLocationQualifier() {
        return new AlphaNumeric3Type();
    }

    /// <summary>
    /// Index counts PlaceLocationQualifier elements only, skipping every other child kind.
    /// </summary>
    internal AlphaNumeric3Type GetPlaceLocationQualifierAt(int index) {
        return new AlphaNumeric3Type(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging",
            "PlaceLocationQualifier", index)));
    }

    internal XmlNode GetStartingPlaceLocationQualifierCursor() {
        return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PlaceLocationQualifier");
    }

    internal XmlNode GetAdvancedPlaceLocationQualifierCursor(XmlNode curNode) {
        return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PlaceLocationQualifier", curNode);
    }

    /// <summary>
    /// A null cursor throws XmlException; otherwise InnerText is wrapped as AlphaNumeric3Type.
    /// </summary>
    internal AlphaNumeric3Type GetPlaceLocationQualifierValueAtCursor(XmlNode curNode) {
        if (curNode == null) throw new XmlException("Out of range");
        return new AlphaNumeric3Type(curNode.InnerText);
    }

    internal AlphaNumeric3Type GetPlaceLocationQualifier() {
        return GetPlaceLocationQualifierAt(0);
    }

    internal void RemovePlaceLocationQualifierAt(int index) {
        RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PlaceLocationQualifier", index);
    }

    internal void RemovePlaceLocationQualifier() {
        RemovePlaceLocationQualifierAt(0);
    }

    /// <summary>
    /// A null result means IsNull was true and nothing was appended.
    /// </summary>
    internal XmlNode AddPlaceLocationQualifier(AlphaNumeric3Type newValue) {
        if (! newValue.IsNull() ) return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PlaceLocationQualifier",
            newValue.ToString());

        return null;
    }

    internal void InsertPlaceLocationQualifierAt(AlphaNumeric3Type newValue, int index) {
        if (! newValue.IsNull() ) InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PlaceLocationQualifier", index,
            newValue.ToString());
    }

    /// <summary>
    /// Writes the value at the index without checking IsNull.
    /// </summary>
    internal void ReplacePlaceLocationQualifierAt(AlphaNumeric3Type newValue, int index) {
        ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PlaceLocationQualifier", index,
            newValue.ToString());
    }

    /// <summary>
    /// Holds only the parent set through the write-only Parent property. Each GetEnumerator call
    /// returns a fresh enumerator positioned before the first AddressLine1.
    /// </summary>
    internal class AddressLine1Collection : System.Collections.IEnumerable
    {
        private AddressType parent;

        internal AddressType Parent {
            set {
                parent = value;
            }
        }

        /// <summary>
        /// The non-generic interface method forwards to the typed GetEnumerator, so both paths
        /// iterate the same way.
        /// </summary>
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
            return GetEnumerator();
        }

        internal AddressLine1Enumerator GetEnumerator() {
            return new AddressLine1Enumerator(parent);
        }
    }

    /// <summary>
    /// Walks AddressLine1 children by index against the parent's live count instead of holding a
    /// snapshot.
    /// </summary>
    internal class AddressLine1Enumerator : System.Collections.IEnumerator
    {
        private readonly AddressType parent;
        private int nIndex;

        internal AddressLine1Enumerator(AddressType par) {
            parent = par;
            // Starting at -1 means the first MoveNext moves to index 0.
            nIndex = -1;
        }

        /// <summary>
        /// Reads through GetAddressLine1At, so it is meaningful only after MoveNext has returned
        /// true.
        /// </summary>
        internal AlphaNumeric35Type Current {
            get {
                return (parent.GetAddressLine1At(nIndex));
            }
        }

        /// <summary>
        /// Returning to -1 makes the next MoveNext start again at index 0.
        /// </summary>
        public void Reset() {
            nIndex = -1;
        }

        public bool MoveNext() {
            // The index is incremented before the comparison. With one AddressLine1 element, the
            // first call gives 0 < 1 and returns true; the second gives 1 < 1 and returns false.
            nIndex++;
            return (nIndex < parent.AddressLine1Count);
        }
  
        /// <summary>
        /// The object-typed Current required by IEnumerator returns the typed Current.
        /// </summary>
        object System.Collections.IEnumerator.Current {
            get {
                return (Current);
            }
        }
    }

    /// <summary>
    /// Same shape as AddressLine1Collection, returning AddressLine2Enumerator.
    /// </summary>
    internal class AddressLine2Collection : System.Collections.IEnumerable
    {
        private AddressType parent;

        internal AddressType Parent {
            set {
                parent = value;
            }
        }

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
            return GetEnumerator();
        }

        internal AddressLine2Enumerator GetEnumerator() {
            return new AddressLine2Enumerator(parent);
        }
    }

    /// <summary>
    /// Enumerates AddressLine2 children by index; Current is valid only after MoveNext returns
    /// true.
    /// </summary>
    internal class AddressLine2Enumerator : System.Collections.IEnumerator
    {
        private readonly AddressType parent;
        private int nIndex;

        internal AddressLine2Enumerator(AddressType par) {
            parent = par;
            nIndex = -1;
        }

        internal AlphaNumeric35Type Current {
            get {
                return (parent.GetAddressLine2At(nIndex));
            }
        }

        public void Reset() {
            nIndex = -1;
        }

        public bool MoveNext() {
            nIndex++;
            // Compares against the live AddressLine2Count, so the walk ends at the current number
            // of elements.
            return (nIndex < parent.AddressLine2Count);
        }
  
        object System.Collections.IEnumerator.Current {
            get {
                return (Current);
            }
        }
    }

    /// <summary>
    /// Same shape as the other collections, returning CityEnumerator over the parent's City
    /// children.
    /// </summary>
    internal class CityCollection : System.Collections.IEnumerable
    {
        private AddressType parent;

        internal AddressType Parent {
            set {
                parent = value;
            }
        }

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
            return GetEnumerator();
        }

        internal CityEnumerator GetEnumerator() {
            return new CityEnumerator(parent);
        }
    }

    /// <summary>
    /// Index-based walk over City children, starting before the first one.
    /// </summary>
    internal class CityEnumerator : System.Collections.IEnumerator
    {
        private readonly AddressType parent;
        private int nIndex;

        internal CityEnumerator(AddressType par) {
            parent = par;
            nIndex = -1;
        }

        internal AlphaNumeric35Type Current {
            get {
                return (parent.GetCityAt(nIndex));
            }
        }

        public void Reset() {
            nIndex = -1;
        }

        public bool MoveNext() {
            nIndex++;
            // Stops once the index reaches the live CityCount.
            return (nIndex < parent.CityCount);
        }
  
        object System.Collections.IEnumerator.Current {
            get {
                return (Current);
            }
        }
    }

    /// <summary>
    /// Returns StateEnumerator, which yields StateCodes values.
    /// </summary>
    internal class StateCollection : System.Collections.IEnumerable
    {
        private AddressType parent;

        internal AddressType Parent {
            set {
                parent = value;
            }
        }

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
            return GetEnumerator();
        }

        internal StateEnumerator GetEnumerator() {
            return new StateEnumerator(parent);
        }
    }

    /// <summary>
    /// Index-based walk over State children; Current builds StateCodes through GetStateAt.
    /// </summary>
    internal class StateEnumerator : System.Collections.IEnumerator
    {
        private readonly AddressType parent;
        private int nIndex;

        internal StateEnumerator(AddressType par) {
            parent = par;
            nIndex = -1;
        }

        internal StateCodes Current {
            get {
                return (parent.GetStateAt(nIndex));
            }
        }

        public void Reset() {
            nIndex = -1;
        }

        public bool MoveNext() {
            nIndex++;
            // Stops once the index reaches the live StateCount.
            return (nIndex < parent.StateCount);
        }
  
        object System.Collections.IEnumerator.Current {
            get {
                return (Current);
            }
        }
    }

    /// <summary>
    /// Returns ZipCodeEnumerator, which yields ZipCodeType values.
    /// </summary>
    internal class ZipCodeCollection : System.Collections.IEnumerable
    {
        private AddressType parent;

        internal AddressType Parent {
            set {
                parent = value;
            }
        }

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
            return GetEnumerator();
        }

        internal ZipCodeEnumerator GetEnumerator() {
            return new ZipCodeEnumerator(parent);
        }
    }

    /// <summary>
    /// Index-based walk over ZipCode children, starting at -1.
    /// </summary>
    internal class ZipCodeEnumerator : System.Collections.IEnumerator
    {
        private readonly AddressType parent;
        private int nIndex;

        internal ZipCodeEnumerator(AddressType par) {
            parent = par;
            nIndex = -1;
        }

        internal ZipCodeType Current {
            get {
                return (parent.GetZipCodeAt(nIndex));
            }
        }

        public void Reset() {
            nIndex = -1;
        }

        public bool MoveNext() {
            nIndex++;
            // Stops once the index reaches the live ZipCodeCount.
            return (nIndex < parent.ZipCodeCount);
        }
  
        object System.Collections.IEnumerator.Current {
            get {
                return (Current);
            }
        }
    }

    /// <summary>
    /// Returns PlaceLocationQualifierEnumerator, which yields AlphaNumeric3Type values.
    /// </summary>
    internal class PlaceLocationQualifierCollection : System.Collections.IEnumerable
    {
        private AddressType parent;

        internal AddressType Parent {
            set {
                parent = value;
            }
        }

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
            return GetEnumerator();
        }

        internal PlaceLocationQualifierEnumerator GetEnumerator() {
            return new PlaceLocationQualifierEnumerator(parent);
        }
    }

    /// <summary>
    /// Index-based walk over PlaceLocationQualifier children; Reset returns it to before the first
    /// element.
    /// </summary>
    internal class PlaceLocationQualifierEnumerator : System.Collections.IEnumerator
    {
        private readonly AddressType parent;
        private int nIndex;

        internal PlaceLocationQualifierEnumerator(AddressType par) {
            parent = par;
            nIndex = -1;
        }

        internal AlphaNumeric3Type Current {
            get {
                return (parent.GetPlaceLocationQualifierAt(nIndex));
            }
        }

        public void Reset() {
            nIndex = -1;
        }

        public bool MoveNext() {
            nIndex++;
            // Stops once the index reaches the live PlaceLocationQualifierCount.
            return (nIndex < parent.PlaceLocationQualifierCount);
        }
  
        object System.Collections.IEnumerator.Current {
            get {
                return (Current);
            }
        }
    }

}
}
