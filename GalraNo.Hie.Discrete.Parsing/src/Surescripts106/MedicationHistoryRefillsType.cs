/*
 * Wraps an XML element in the Surescripts messaging namespace that holds one "Qualifier" child and
 * an optional "Value" child, and gives typed read, add, insert, replace and remove access to each.
 * Every accessor works directly on the DOM children that match element type, namespace URI and
 * local name, so counts and indexes always reflect the current document. Each constructor links
 * the two nested collections back to this instance, so a foreach over MyQualifiers or MyValue2s
 * walks this node's children. Values are read from a child's text into QualifierType5 or an__35,
 * and are written back through their ToString. The min and max counts describe the expected
 * cardinality, and the add and insert methods here do not check them.
 */
using System.Xml;
using System.Collections;
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
/// <summary>
/// Inherits from the library Node, which supplies the DOM child helpers used throughout, such as
/// GetDomFirstChild, DomChildCount and AppendDomChild.
/// </summary>
internal class MedicationHistoryRefillsType: GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node {
/// <summary>
/// Can only be enumerated after SetCollectionParents has given it its parent, and every constructor
/// below does that.
/// </summary>
internal MedicationHistoryRefillsType.QualifierCollection MyQualifiers = new MedicationHistoryRefillsType.QualifierCollection();
internal MedicationHistoryRefillsType.Value2Collection MyValue2s = new MedicationHistoryRefillsType.Value2Collection();
/// <summary>
/// All four constructors call the base Node first and then SetCollectionParents. A new constructor
/// must do the same, or the collections would hand a null parent to their enumerators.
/// </summary>
internal MedicationHistoryRefillsType( XmlDocument doc ): base( doc ) {
	this.SetCollectionParents();
}
internal MedicationHistoryRefillsType( XmlNode node ): base( node ) {
	this.SetCollectionParents();
}
internal MedicationHistoryRefillsType( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node ): base( node ) {
	this.SetCollectionParents();
}
internal MedicationHistoryRefillsType( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name ): base( doc, namespaceURI, prefix, name ) {
	this.SetCollectionParents();
}
/// <summary>
/// Visits each Qualifier child and then each Value child, in document order, and passes each one to
/// InternalAdjustPrefix with true. Children with any other name are left alone.
/// </summary>
internal override void AdjustPrefix() {
	for ( XmlNode DomNode = this.GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier" ); DomNode != null; DomNode = this.GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", DomNode ) ) {
		InternalAdjustPrefix( DomNode, true );
	}
	for ( XmlNode DomNode = this.GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value" ); DomNode != null; DomNode = this.GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value", DomNode ) ) {
		InternalAdjustPrefix( DomNode, true );
	}
}
/// <summary>
/// Sets a "type" attribute in the XML Schema instance namespace on the wrapped node. The cast
/// throws InvalidCastException if the wrapper sits on a node that is not an element.
/// </summary>
internal void SetXsiType() {
	XmlElement el = (XmlElement) this.domNode;
	el.SetAttribute( "type", "http://www.w3.org/2001/XMLSchema-instance", "MedicationHistoryRefillsType" );
}
private void SetCollectionParents() {
	MyQualifiers.Parent = this;
	MyValue2s.Parent = this;
}
/// <summary>
/// Holds only a parent reference. Each GetEnumerator call makes a fresh enumerator, so separate
/// loops over the same collection keep separate positions.
/// </summary>
internal class QualifierCollection : IEnumerable {
	private MedicationHistoryRefillsType parent;
	internal MedicationHistoryRefillsType Parent {
		set { parent = value; }
	}
	IEnumerator IEnumerable.GetEnumerator() {
		return this.GetEnumerator();
	}
	internal MedicationHistoryRefillsType.QualifierEnumerator GetEnumerator() {
		return new MedicationHistoryRefillsType.QualifierEnumerator(parent);
	}
}

/// <summary>
/// The index starts at -1, so the first MoveNext lands on 0. Current reads the DOM again through
/// GetQualifierAt, and MoveNext compares against the live QualifierCount, so adding or removing
/// children during a loop changes what later steps see.
/// </summary>
internal class QualifierEnumerator : IEnumerator {
	private readonly MedicationHistoryRefillsType parent;
	private int nIndex;
	internal QualifierEnumerator( MedicationHistoryRefillsType par ) {
		parent = par;
		nIndex = -1;
	}
	internal QualifierType5 Current
	{
		get {
			return ( parent.GetQualifierAt( nIndex ) );
		}
	}
	public void Reset() {
		nIndex = -1;
	}
	/// <summary>
	/// For example, with one Qualifier child the first call makes the index 0, and 0 &lt; 1 is
	/// true. The second call makes it 1, and 1 &lt; 1 is false, which ends the loop.
	/// </summary>
	public bool MoveNext() {
		nIndex++;
		return ( nIndex < parent.QualifierCount );
	}
	object IEnumerator.Current {
		get {
			return ( Current );
		}
	}
}
/// <summary>
/// A min and max of 1 mean exactly one Qualifier is expected. GetQualifierMinCount and
/// GetQualifierMaxCount return the same constants.
/// </summary>
internal static int QualifierMinCount {
	get {
		return ( 1 );
	}
}
internal static int QualifierMaxCount {
	get {
		return ( 1 );
	}
}
/// <summary>
/// Counts only direct element children named Qualifier in the Surescripts namespace. An element
/// with the same local name in another namespace is not counted.
/// </summary>
internal int QualifierCount {
	get {
		return ( this.DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier" ) );
	}
}
/// <summary>
/// The Qualifier property and GetQualifier both read index 0, the single expected child.
/// </summary>
internal QualifierType5 Qualifier {
	get {
		return ( this.GetQualifierAt( 0) );
	}
}
internal static int GetQualifierMinCount() {
	return ( 1 );
}
internal static int GetQualifierMaxCount() {
	return ( 1 );
}
internal int GetQualifierCount() {
	return ( this.DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier" ) );
}
internal bool HasQualifier() {
	return ( this.HasDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier" ) );
}
/// <summary>
/// Returns a detached value. Nothing reaches the DOM until it is passed to AddQualifier or
/// InsertQualifierAt.
/// </summary>
internal QualifierType5 NewQualifier() {
	return new QualifierType5();
}
internal QualifierType5 GetQualifierAt(int index ) {
	return ( new QualifierType5( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue( this.GetDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index ) ) ));
}
/// <summary>
/// Cursor walk: start here, read each node with GetQualifierValueAtCursor, and move on with
/// GetAdvancedQualifierCursor until it returns null.
/// </summary>
internal XmlNode GetStartingQualifierCursor() {
	return ( this.GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier" ) );
}
internal XmlNode GetAdvancedQualifierCursor(XmlNode curNode ) {
	return ( this.GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", curNode ) );
}
/// <summary>
/// A null cursor, past the last child or with no children at all, raises XmlException. This reads
/// InnerText directly, whereas GetQualifierAt goes through GetDomNodeValue.
/// </summary>
internal QualifierType5 GetQualifierValueAtCursor(XmlNode curNode ) {
	if ( curNode == null) {
		throw ( new XmlException( "Out of range" ));
	}
	return ( new QualifierType5( curNode.InnerText ));
}
internal QualifierType5 GetQualifier() {
	return ( this.GetQualifierAt( 0) );
}
internal void RemoveQualifierAt(int index ) {
	this.RemoveDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index );
}
internal void RemoveQualifier() {
	this.RemoveQualifierAt( 0 );
}
/// <summary>
/// A value whose IsNull is true is skipped and null is returned, so callers must check the result.
/// Otherwise the method appends a child holding newValue.ToString() and returns the new DOM node. A
/// null reference argument throws on the IsNull call.
/// </summary>
internal XmlNode AddQualifier(QualifierType5 newValue ) {
	if ( ! newValue.IsNull()) {
		return ( this.AppendDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", newValue.ToString() ) );
	}
	return ( null );
}
/// <summary>
/// Skips null-valued input just as AddQualifier does, but returns nothing, so a caller cannot tell
/// that the insert was skipped.
/// </summary>
internal void InsertQualifierAt(QualifierType5 newValue, int index ) {
	if ( ! newValue.IsNull()) {
		this.InsertDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index, newValue.ToString() );
	}
}
/// <summary>
/// Unlike add and insert, this has no IsNull check and writes whatever ToString returns.
/// </summary>
internal void ReplaceQualifierAt(QualifierType5 newValue, int index ) {
	this.ReplaceDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index, newValue.ToString() );
}
/// <summary>
/// Same shape as QualifierCollection, but walks the Value children.
/// </summary>
internal class Value2Collection : IEnumerable {
	private MedicationHistoryRefillsType parent;
	internal MedicationHistoryRefillsType Parent {
		set { parent = value; }
	}
	IEnumerator IEnumerable.GetEnumerator() {
		return this.GetEnumerator();
	}
	internal MedicationHistoryRefillsType.Value2Enumerator GetEnumerator() {
		return new MedicationHistoryRefillsType.Value2Enumerator(parent);
	}
}

/// <summary>
/// Same mechanics as QualifierEnumerator: starts at -1 and checks the live Value2Count on each
/// MoveNext.
/// </summary>
internal class Value2Enumerator : IEnumerator {
	private readonly MedicationHistoryRefillsType parent;
	private int nIndex;
	internal Value2Enumerator( MedicationHistoryRefillsType par ) {
		parent = par;
		nIndex = -1;
	}
	internal an__35 Current
	{
		get {
			return ( parent.GetValue2At( nIndex ) );
		}
	}
	public void Reset() {
		nIndex = -1;
	}
	public bool MoveNext() {
		nIndex++;
		return ( nIndex < parent.Value2Count );
	}
	object IEnumerator.Current {
		get {
			return ( Current );
		}
	}
}
/// <summary>
/// A min of 0 makes Value optional, so check HasValue2 or Value2Count before reading Value2 or
/// GetValue2.
/// </summary>
internal static int Value2MinCount {
	get {
		return ( 0 );
	}
}
internal static int Value2MaxCount {
	get {
		return ( 1 );
	}
}
internal int Value2Count {
	get {
		return ( this.DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value" ) );
	}
}
/// <summary>
/// Reads index 0 without checking that a Value child exists.
/// </summary>
internal an__35 Value2 {
	get {
		return ( this.GetValue2At( 0) );
	}
}
internal static int GetValue2MinCount() {
	return ( 0 );
}
internal static int GetValue2MaxCount() {
	return ( 1 );
}
internal int GetValue2Count() {
	return ( this.DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value" ) );
}
internal bool HasValue2() {
	return ( this.HasDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value" ) );
}
internal an__35 NewValue2() {
	return new an__35();
}
internal an__35 GetValue2At(int index ) {
	return ( new an__35( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue( this.GetDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value", index ) ) ));
}
internal XmlNode GetStartingValue2Cursor() {
	return ( this.GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value" ) );
}
internal XmlNode GetAdvancedValue2Cursor(XmlNode curNode ) {
	return ( this.GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value", curNode ) );
}
/// <summary>
/// A null cursor raises XmlException, as in GetQualifierValueAtCursor.
/// </summary>
internal an__35 GetValue2ValueAtCursor(XmlNode curNode ) {
	if ( curNode == null) {
		throw ( new XmlException( "Out of range" ));
	}
	return ( new an__35( curNode.InnerText ));
}
internal an__35 GetValue2() {
	return ( this.GetValue2At( 0) );
}
internal void RemoveValue2At(int index ) {
	this.RemoveDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value", index );
}
internal void RemoveValue2() {
	this.RemoveValue2At( 0 );
}
/// <summary>
/// Returns null without touching the DOM when newValue.IsNull() is true.
/// </summary>
internal XmlNode AddValue2(an__35 newValue ) {
	if ( ! newValue.IsNull()) {
		return ( this.AppendDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value", newValue.ToString() ) );
	}
	return ( null );
}
/// <summary>
/// Skips null-valued input with no signal to the caller.
/// </summary>
internal void InsertValue2At(an__35 newValue, int index ) {
	if ( ! newValue.IsNull()) {
		this.InsertDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value", index, newValue.ToString() );
	}
}
/// <summary>
/// Has no IsNull check and writes whatever ToString returns, as ReplaceQualifierAt does.
/// </summary>
internal void ReplaceValue2At(an__35 newValue, int index ) {
	this.ReplaceDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value", index, newValue.ToString() );
}
}
}
