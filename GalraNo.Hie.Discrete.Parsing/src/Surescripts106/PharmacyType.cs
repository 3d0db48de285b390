/*
 * Wraps one pharmacy element of an XML message and gives typed access to its six child element
 * kinds: Identification, Specialty, Pharmacist, StoreName, Address and CommunicationNumbers, all
 * in the messaging namespace. Each kind has the same set of members: schema bounds, a live count,
 * indexed and cursor-based reads, creation of a detached element, and add, insert, replace and
 * remove. Identification, Pharmacist, Address and CommunicationNumbers come back as typed node
 * wrappers around the child element. Specialty and StoreName come back as an__10 and an__35M
 * values built from the element's text. Every constructor must link the six nested collections
 * back to this instance, because their enumerators read the DOM through it.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 {
	using System.Collections;
	using System.Xml;
	using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
	using GalraNo.Hie.Discrete.Parsing.Utils.Xml.SchemaTypes;
	
	/// <summary>
	/// Holds no copy of the child data. Every read, count and edit goes through the base Node
	/// helpers to the wrapped DOM node, so results always reflect the current document.
	/// </summary>
	internal class PharmacyType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node {
		/// <summary>
		/// The six collections only supply foreach enumeration. Their Parent is null until
		/// SetCollectionParents runs, and enumerating them before then would fail.
		/// </summary>
		internal PharmacyType.IdentificationCollection MyIdentifications = new PharmacyType.IdentificationCollection();
		internal PharmacyType.SpecialtyCollection MySpecialtys = new PharmacyType.SpecialtyCollection();
		internal PharmacyType.PharmacistCollection MyPharmacists = new PharmacyType.PharmacistCollection();
		internal PharmacyType.StoreNameCollection MyStoreNames = new PharmacyType.StoreNameCollection();
		internal PharmacyType.AddressCollection MyAddresss = new PharmacyType.AddressCollection();
		internal PharmacyType.CommunicationNumbersCollection MyCommunicationNumberss = new PharmacyType.CommunicationNumbersCollection();
		
		/// <summary>
		/// All four constructors differ only in how the base class obtains its node. Each must end
		/// with SetCollectionParents, or the collection fields stay unlinked.
		/// </summary>
		internal PharmacyType(XmlDocument doc): base(doc) {
			SetCollectionParents();
		}
		
		internal PharmacyType(XmlNode node): base(node) {
			SetCollectionParents();
		}
		
		internal PharmacyType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node): base(node) {
			SetCollectionParents();
		}
		
		/// <summary>
		/// Passes the namespace URI, prefix and element name straight to the base constructor. This
		/// class does not check them against the messaging namespace.
		/// </summary>
		internal PharmacyType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name): base(doc, namespaceURI, prefix, name) {
			SetCollectionParents();
		}
		
		/// <summary>
		/// Goes through the child kinds in a fixed order: Identification, Specialty, Pharmacist,
		/// StoreName, Address, CommunicationNumbers. Each loop uses the first/next cursor pattern
		/// over matching children and calls InternalAdjustPrefix on each element.
		/// </summary>
		internal override void AdjustPrefix() {
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", curNode)) {
				InternalAdjustPrefix(curNode, true);
				// Complex children are wrapped in their own type so the prefix change also reaches
				// their descendants. Dropping this call would leave nested elements unadjusted.
				new MandatoryProviderIDType(curNode).AdjustPrefix();
			}
			// Specialty and StoreName hold only text, so they need no recursive call after their
			// own prefix is adjusted.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", curNode)) {
				InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacist"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacist", curNode)) {
				InternalAdjustPrefix(curNode, true);
				new NameType(curNode).AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName", curNode)) {
				InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address", curNode)) {
				InternalAdjustPrefix(curNode, true);
				new AddressType(curNode).AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", curNode)) {
				InternalAdjustPrefix(curNode, true);
				new CommunicationNumbersType(curNode).AdjustPrefix();
			}
		}
		
		/// <summary>
		/// Marks the element with an xsi:type attribute of "PharmacyType" in the XML Schema
		/// instance namespace. This lets a reader resolve the element's type when its name alone
		/// does not name it.
		/// </summary>
		internal void SetXsiType() {
			// The cast needs the wrapped node to be an XmlElement. Any other node kind throws
			// InvalidCastException here.
			XmlElement domElement = ((XmlElement)(domNode));
			domElement.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "PharmacyType");
		}
		
		/// <summary>
		/// Gives each collection a back reference to this instance. Their enumerators call its
		/// count and GetXAt members, so the collections have no state of their own beyond this
		/// reference.
		/// </summary>
		private void SetCollectionParents() {
			this.MyIdentifications.Parent = this;
			this.MySpecialtys.Parent = this;
			this.MyPharmacists.Parent = this;
			this.MyStoreNames.Parent = this;
			this.MyAddresss.Parent = this;
			this.MyCommunicationNumberss.Parent = this;
		}
		
		/// <summary>
		/// A thin IEnumerable over the Identification children. Each GetEnumerator call returns a
		/// fresh enumerator, so nested or repeated foreach loops do not share position.
		/// </summary>
		internal class IdentificationCollection: System.Collections.IEnumerable {
			private PharmacyType parent;
			
			internal PharmacyType Parent {
				set {
					parent = value;
				}
			}
			
			/// <summary>
			/// The explicit interface method forwards to the typed GetEnumerator. A foreach over
			/// the field binds to the typed version and gets MandatoryProviderIDType items without
			/// casts.
			/// </summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			
			internal PharmacyType.IdentificationEnumerator GetEnumerator() {
				return new PharmacyType.IdentificationEnumerator(this.parent);
			}
		}
		
		/// <summary>
		/// Keeps only an index, not a snapshot of the children. Adding or removing Identification
		/// children during enumeration changes what later MoveNext and Current calls see.
		/// </summary>
		internal class IdentificationEnumerator: System.Collections.IEnumerator {
			private PharmacyType parent;
			
			private int nIndex;
			
			internal IdentificationEnumerator(PharmacyType par) {
				this.parent = par;
				// The index starts at -1 because IEnumerator requires MoveNext to be called before
				// the first Current.
				nIndex = -1;
			}
			
			/// <summary>
			/// Builds a new wrapper on each read by indexing the parent. Reading Current before
			/// MoveNext, or after MoveNext returned false, passes an out-of-range index to
			/// GetIdentificationAt.
			/// </summary>
			internal MandatoryProviderIDType Current {
				get {
					return (parent.GetIdentificationAt(nIndex));
				}
			}
			
			public void Reset() {
				nIndex = -1;
			}
			
			/// <summary>
			/// Compares against the live count. With no Identification child, the first call moves
			/// to 0 and returns false because 0 &lt; 0 fails, so a foreach body never runs. With
			/// one child, the first call returns true at index 0 and the second returns false at
			/// index 1.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.IdentificationCount);
			}
			
			object System.Collections.IEnumerator.Current {
				get {
					return (Current);
				}
			}
		}
		
		/// <summary>
		/// Works like IdentificationCollection but enumerates Specialty children.
		/// </summary>
		internal class SpecialtyCollection: System.Collections.IEnumerable {
			private PharmacyType parent;
			
			internal PharmacyType Parent {
				set {
					parent = value;
				}
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			
			internal PharmacyType.SpecialtyEnumerator GetEnumerator() {
				return new PharmacyType.SpecialtyEnumerator(this.parent);
			}
		}
		
		/// <summary>
		/// Same index protocol as IdentificationEnumerator: starts at -1 and checks the live
		/// SpecialtyCount.
		/// </summary>
		internal class SpecialtyEnumerator: System.Collections.IEnumerator {
			private PharmacyType parent;
			
			private int nIndex;
			
			internal SpecialtyEnumerator(PharmacyType par) {
				this.parent = par;
				nIndex = -1;
			}
			
			/// <summary>
			/// Returns an an__10 built from the element's text, so editing the returned value does
			/// not change the document.
			/// </summary>
			internal an__10 Current {
				get {
					return (parent.GetSpecialtyAt(nIndex));
				}
			}
			
			public void Reset() {
				nIndex = -1;
			}
			
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.SpecialtyCount);
			}
			
			object System.Collections.IEnumerator.Current {
				get {
					return (Current);
				}
			}
		}
		
		/// <summary>
		/// Enumerates Pharmacist children. Items are NameType wrappers over the child elements.
		/// </summary>
		internal class PharmacistCollection: System.Collections.IEnumerable {
			private PharmacyType parent;
			
			internal PharmacyType Parent {
				set {
					parent = value;
				}
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			
			internal PharmacyType.PharmacistEnumerator GetEnumerator() {
				return new PharmacyType.PharmacistEnumerator(this.parent);
			}
		}
		
		/// <summary>
		/// Same -1 start and live-count check as the other enumerators.
		/// </summary>
		internal class PharmacistEnumerator: System.Collections.IEnumerator {
			private PharmacyType parent;
			
			private int nIndex;
			
			internal PharmacistEnumerator(PharmacyType par) {
				this.parent = par;
				nIndex = -1;
			}
			
			internal NameType Current {
				get {
					return (parent.GetPharmacistAt(nIndex));
				}
			}
			
			public void Reset() {
				nIndex = -1;
			}
			
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.PharmacistCount);
			}
			
			object System.Collections.IEnumerator.Current {
				get {
					return (Current);
				}
			}
		}
		
		/// <summary>
		/// Enumerates StoreName children as text values.
		/// </summary>
		internal class StoreNameCollection: System.Collections.IEnumerable {
			private PharmacyType parent;
			
			internal PharmacyType Parent {
				set {
					parent = value;
				}
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			
			internal PharmacyType.StoreNameEnumerator GetEnumerator() {
				return new PharmacyType.StoreNameEnumerator(this.parent);
			}
		}
		
		/// <summary>
		/// Same index protocol, bounded by StoreNameCount.
		/// </summary>
		internal class StoreNameEnumerator: System.Collections.IEnumerator {
			private PharmacyType parent;
			
			private int nIndex;
			
			internal StoreNameEnumerator(PharmacyType par) {
				this.parent = par;
				nIndex = -1;
			}
			
			/// <summary>
			/// Returns an an__35M built from the element's text. Like Specialty, it is a value and
			/// not a view of the DOM node.
			/// </summary>
			internal an__35M Current {
				get {
					return (parent.GetStoreNameAt(nIndex));
				}
			}
			
			public void Reset() {
				nIndex = -1;
			}
			
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.StoreNameCount);
			}
			
			object System.Collections.IEnumerator.Current {
				get {
					return (Current);
				}
			}
		}
		
		/// <summary>
		/// Enumerates Address children as AddressType wrappers.
		/// </summary>
		internal class AddressCollection: System.Collections.IEnumerable {
			private PharmacyType parent;
			
			internal PharmacyType Parent {
				set {
					parent = value;
				}
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			
			internal PharmacyType.AddressEnumerator GetEnumerator() {
				return new PharmacyType.AddressEnumerator(this.parent);
			}
		}
		
		/// <summary>
		/// Same -1 start and live-count check.
		/// </summary>
		internal class AddressEnumerator: System.Collections.IEnumerator {
			private PharmacyType parent;
			
			private int nIndex;
			
			internal AddressEnumerator(PharmacyType par) {
				this.parent = par;
				nIndex = -1;
			}
			
			internal AddressType Current {
				get {
					return (parent.GetAddressAt(nIndex));
				}
			}
			
			public void Reset() {
				nIndex = -1;
			}
			
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.AddressCount);
			}
			
			object System.Collections.IEnumerator.Current {
				get {
					return (Current);
				}
			}
		}
		
		/// <summary>
		/// Enumerates CommunicationNumbers children as CommunicationNumbersType wrappers.
		/// </summary>
		internal class CommunicationNumbersCollection: System.Collections.IEnumerable {
			private PharmacyType parent;
			
			internal PharmacyType Parent {
				set {
					parent = value;
				}
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			
			internal PharmacyType.CommunicationNumbersEnumerator GetEnumerator() {
				return new PharmacyType.CommunicationNumbersEnumerator(this.parent);
			}
		}
		
		/// <summary>
		/// Same index protocol, bounded by CommunicationNumbersCount.
		/// </summary>
		internal class CommunicationNumbersEnumerator: System.Collections.IEnumerator {
			private PharmacyType parent;
			
			private int nIndex;
			
			internal CommunicationNumbersEnumerator(PharmacyType par) {
				this.parent = par;
				nIndex = -1;
			}
			
			internal CommunicationNumbersType Current {
				get {
					return (parent.GetCommunicationNumbersAt(nIndex));
				}
			}
			
			public void Reset() {
				nIndex = -1;
			}
			
			public bool MoveNext() {
				nIndex++;
				// Counts CommunicationNumbers children again on every call rather than caching the
				// count.
				return (nIndex < parent.CommunicationNumbersCount);
			}
			
			object System.Collections.IEnumerator.Current {
				get {
					return (Current);
				}
			}
		}
		
		/// <summary>
		/// Identification must appear exactly once, so both bounds are 1. These values are only
		/// reported; no method in this class checks them before adding, inserting or removing.
		/// </summary>
		internal static int IdentificationMinCount {
			get {
				return 1;
			}
		}
		
		internal static int IdentificationMaxCount {
			get {
				return 1;
			}
		}
		
		/// <summary>
		/// Counts matching child elements in the messaging namespace each time it is read. Children
		/// with the same local name in another namespace are not counted.
		/// </summary>
		internal int IdentificationCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
			}
		}
		
		/// <summary>
		/// Reads index 0, which fits the maximum of one. If the document holds extra Identification
		/// elements, they are reachable only through GetIdentificationAt or the cursor methods.
		/// </summary>
		internal MandatoryProviderIDType Identification {
			get {
				return this.GetIdentificationAt(0);
			}
		}
		
		/// <summary>
		/// Method forms of the static bounds. They return the same numbers as the properties above.
		/// </summary>
		internal static int GetIdentificationMinCount() {
			return 1;
		}
		
		internal static int GetIdentificationMaxCount() {
			return 1;
		}
		
		internal int GetIdentificationCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
		}
		
		/// <summary>
		/// Reports whether at least one Identification child exists. Call it before the index-0
		/// readers when the element may be absent.
		/// </summary>
		internal bool HasIdentification() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
		}
		
		/// <summary>
		/// Creates an element in the owner document but does not attach it. Pass the result to
		/// AddIdentification or InsertIdentificationAt to place it under this pharmacy.
		/// </summary>
		internal MandatoryProviderIDType NewIdentification() {
			return new MandatoryProviderIDType(domNode.OwnerDocument.CreateElement("Identification", "http://www.surescripts.com/messaging"));
		}
		
		/// <summary>
		/// Returns a new wrapper on every call. Two calls with the same index give distinct wrapper
		/// objects over the same child element.
		/// </summary>
		internal MandatoryProviderIDType GetIdentificationAt(int index) {
			return new MandatoryProviderIDType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", index));
		}
		
		/// <summary>
		/// Returns the first matching child, or null when none exists. Together with the advanced
		/// cursor, it supports the same walk that AdjustPrefix uses.
		/// </summary>
		internal XmlNode GetStartingIdentificationCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
		}
		
		/// <summary>
		/// Returns the next Identification sibling after curNode, or null once the last one is
		/// passed.
		/// </summary>
		internal XmlNode GetAdvancedIdentificationCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", curNode);
		}
		
		/// <summary>
		/// A null cursor means the walk has ended. It is rejected with an XmlException instead of
		/// wrapping null.
		/// </summary>
		internal MandatoryProviderIDType GetIdentificationValueAtCursor(XmlNode curNode) {
			if ((curNode == null)) {
				throw new System.Xml.XmlException("Out of range");
			}
			return new MandatoryProviderIDType(curNode);
		}
		
		internal MandatoryProviderIDType GetIdentification() {
			return GetIdentificationAt(0);
		}
		
		/// <summary>
		/// The index counts only Identification children, not all child nodes.
		/// </summary>
		internal void RemoveIdentificationAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", index);
		}
		
		internal void RemoveIdentification() {
			RemoveIdentificationAt(0);
		}
		
		/// <summary>
		/// Returns the appended DOM node, so a caller can keep it as a cursor.
		/// </summary>
		internal XmlNode AddIdentification(MandatoryProviderIDType newValue) {
			return AppendDomElement("http://www.surescripts.com/messaging", "Identification", newValue);
		}
		
		/// <summary>
		/// Takes the value before the index, while the base helper takes the index before the
		/// value.
		/// </summary>
		internal void InsertIdentificationAt(MandatoryProviderIDType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "Identification", index, newValue);
		}
		
		internal void ReplaceIdentificationAt(MandatoryProviderIDType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Identification", index, newValue);
		}
		
		/// <summary>
		/// Specialty is optional, with bounds of 0 to 1.
		/// </summary>
		internal static int SpecialtyMinCount {
			get {
				return 0;
			}
		}
		
		internal static int SpecialtyMaxCount {
			get {
				return 1;
			}
		}
		
		internal int SpecialtyCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");
			}
		}
		
		/// <summary>
		/// Reads the first Specialty element's text as an an__10.
		/// </summary>
		internal an__10 Specialty {
			get {
				return GetSpecialtyAt(0);
			}
		}
		
		internal static int GetSpecialtyMinCount() {
			return 0;
		}
		
		internal static int GetSpecialtyMaxCount() {
			return 1;
		}
		
		internal int GetSpecialtyCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");
		}
		
		internal bool HasSpecialty() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");
		}
		
		/// <summary>
		/// Unlike NewIdentification, this creates no DOM element; it only returns an empty an__10
		/// value for the caller to fill in.
		/// </summary>
		internal an__10 NewSpecialty() {
			return new an__10();
		}
		
		/// <summary>
		/// Reads text through Node.GetDomNodeValue, whereas the cursor path below uses InnerText.
		/// </summary>
		internal an__10 GetSpecialtyAt(int index) {
			return new an__10(Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index)));
		}
		
		internal XmlNode GetStartingSpecialtyCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");
		}
		
		internal XmlNode GetAdvancedSpecialtyCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", curNode);
		}
		
		/// <summary>
		/// InnerText joins all descendant text of the element.
		/// </summary>
		internal an__10 GetSpecialtyValueAtCursor(XmlNode curNode) {
			if ((curNode == null)) {
				throw new System.Xml.XmlException("Out of range");
			}
			return new an__10(curNode.InnerText);
		}
		
		internal an__10 GetSpecialty() {
			return GetSpecialtyAt(0);
		}
		
		internal void RemoveSpecialtyAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index);
		}
		
		internal void RemoveSpecialty() {
			RemoveSpecialtyAt(0);
		}
		
		/// <summary>
		/// A value whose IsNull is true adds nothing, and the method returns null instead of a
		/// node. Callers that use the return value must check for null.
		/// </summary>
		internal XmlNode AddSpecialty(an__10 newValue) {
			if ((newValue.IsNull() == false)) {
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", newValue.ToString());
			}
			return null;
		}
		
		/// <summary>
		/// Like AddSpecialty, does nothing when the value IsNull, and gives no signal that nothing
		/// was inserted.
		/// </summary>
		internal void InsertSpecialtyAt(an__10 newValue, int index) {
			if ((newValue.IsNull() == false)) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index, newValue.ToString());
			}
		}
		
		/// <summary>
		/// Has no IsNull check, so whatever newValue.ToString() yields is written into the existing
		/// element.
		/// </summary>
		internal void ReplaceSpecialtyAt(an__10 newValue, int index) {
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index, newValue.ToString());
		}
		
		/// <summary>
		/// Pharmacist is optional, with at most one. Its content is a NameType.
		/// </summary>
		internal static int PharmacistMinCount {
			get {
				return 0;
			}
		}
		
		internal static int PharmacistMaxCount {
			get {
				return 1;
			}
		}
		
		internal int PharmacistCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacist");
			}
		}
		
		internal NameType Pharmacist {
			get {
				return this.GetPharmacistAt(0);
			}
		}
		
		internal static int GetPharmacistMinCount() {
			return 0;
		}
		
		internal static int GetPharmacistMaxCount() {
			return 1;
		}
		
		internal int GetPharmacistCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacist");
		}
		
		internal bool HasPharmacist() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacist");
		}
		
		/// <summary>
		/// Creates a detached Pharmacist element in the owner document, ready for AddPharmacist or
		/// InsertPharmacistAt.
		/// </summary>
		internal NameType NewPharmacist() {
			return new NameType(domNode.OwnerDocument.CreateElement("Pharmacist", "http://www.surescripts.com/messaging"));
		}
		
		/// <summary>
		/// Wraps the indexed Pharmacist element in a new NameType on each call.
		/// </summary>
		internal NameType GetPharmacistAt(int index) {
			return new NameType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacist", index));
		}
		
		internal XmlNode GetStartingPharmacistCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacist");
		}
		
		internal XmlNode GetAdvancedPharmacistCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacist", curNode);
		}
		
		/// <summary>
		/// Throws an XmlException for a null cursor, matching the other cursor readers.
		/// </summary>
		internal NameType GetPharmacistValueAtCursor(XmlNode curNode) {
			if ((curNode == null)) {
				throw new System.Xml.XmlException("Out of range");
			}
			return new NameType(curNode);
		}
		
		internal NameType GetPharmacist() {
			return GetPharmacistAt(0);
		}
		
		internal void RemovePharmacistAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacist", index);
		}
		
		internal void RemovePharmacist() {
			RemovePharmacistAt(0);
		}
		
		internal XmlNode AddPharmacist(NameType newValue) {
			return AppendDomElement("http://www.surescripts.com/messaging", "Pharmacist", newValue);
		}
		
		internal void InsertPharmacistAt(NameType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "Pharmacist", index, newValue);
		}
		
		internal void ReplacePharmacistAt(NameType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Pharmacist", index, newValue);
		}
		
		/// <summary>
		/// StoreName is required exactly once, like Identification, but it is stored as text rather
		/// than a nested element.
		/// </summary>
		internal static int StoreNameMinCount {
			get {
				return 1;
			}
		}
		
		internal static int StoreNameMaxCount {
			get {
				return 1;
			}
		}
		
		internal int StoreNameCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName");
			}
		}
		
		internal an__35M StoreName {
			get {
				return GetStoreNameAt(0);
			}
		}
		
		internal static int GetStoreNameMinCount() {
			return 1;
		}
		
		internal static int GetStoreNameMaxCount() {
			return 1;
		}
		
		internal int GetStoreNameCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName");
		}
		
		internal bool HasStoreName() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName");
		}
		
		internal an__35M NewStoreName() {
			return new an__35M();
		}
		
		/// <summary>
		/// Converts the indexed element's text into a fresh an__35M value.
		/// </summary>
		internal an__35M GetStoreNameAt(int index) {
			return new an__35M(Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName", index)));
		}
		
		internal XmlNode GetStartingStoreNameCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName");
		}
		
		internal XmlNode GetAdvancedStoreNameCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName", curNode);
		}
		
		internal an__35M GetStoreNameValueAtCursor(XmlNode curNode) {
			if ((curNode == null)) {
				throw new System.Xml.XmlException("Out of range");
			}
			return new an__35M(curNode.InnerText);
		}
		
		internal an__35M GetStoreName() {
			return GetStoreNameAt(0);
		}
		
		internal void RemoveStoreNameAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName", index);
		}
		
		internal void RemoveStoreName() {
			RemoveStoreNameAt(0);
		}
		
		/// <summary>
		/// Skips values whose IsNull is true and returns null in that case, the same rule
		/// AddSpecialty follows.
		/// </summary>
		internal XmlNode AddStoreName(an__35M newValue) {
			if ((newValue.IsNull() == false)) {
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName", newValue.ToString());
			}
			return null;
		}
		
		internal void InsertStoreNameAt(an__35M newValue, int index) {
			if ((newValue.IsNull() == false)) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName", index, newValue.ToString());
			}
		}
		
		/// <summary>
		/// Writes the value's ToString() into the indexed element without the IsNull check used by
		/// add and insert.
		/// </summary>
		internal void ReplaceStoreNameAt(an__35M newValue, int index) {
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName", index, newValue.ToString());
		}
		
		/// <summary>
		/// Address is optional, with at most one.
		/// </summary>
		internal static int AddressMinCount {
			get {
				return 0;
			}
		}
		
		internal static int AddressMaxCount {
			get {
				return 1;
			}
		}
		
		internal int AddressCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Address");
			}
		}
		
		internal AddressType Address {
			get {
				return this.GetAddressAt(0);
			}
		}
		
		internal static int GetAddressMinCount() {
			return 0;
		}
		
		internal static int GetAddressMaxCount() {
			return 1;
		}
		
		internal int GetAddressCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Address");
		}
		
		internal bool HasAddress() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address");
		}
		
		/// <summary>
		/// Creates a detached Address element, which is only placed in the tree once passed to
		/// AddAddress or InsertAddressAt.
		/// </summary>
		internal AddressType NewAddress() {
			return new AddressType(domNode.OwnerDocument.CreateElement("Address", "http://www.surescripts.com/messaging"));
		}
		
		internal AddressType GetAddressAt(int index) {
			return new AddressType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Address", index));
		}
		
		internal XmlNode GetStartingAddressCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address");
		}
		
		internal XmlNode GetAdvancedAddressCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address", curNode);
		}
		
		/// <summary>
		/// Wraps the cursor node directly, so no index lookup happens here.
		/// </summary>
		internal AddressType GetAddressValueAtCursor(XmlNode curNode) {
			if ((curNode == null)) {
				throw new System.Xml.XmlException("Out of range");
			}
			return new AddressType(curNode);
		}
		
		internal AddressType GetAddress() {
			return GetAddressAt(0);
		}
		
		internal void RemoveAddressAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Address", index);
		}
		
		internal void RemoveAddress() {
			RemoveAddressAt(0);
		}
		
		/// <summary>
		/// Appends after any existing Address children and returns the new node.
		/// </summary>
		internal XmlNode AddAddress(AddressType newValue) {
			return AppendDomElement("http://www.surescripts.com/messaging", "Address", newValue);
		}
		
		internal void InsertAddressAt(AddressType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "Address", index, newValue);
		}
		
		internal void ReplaceAddressAt(AddressType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Address", index, newValue);
		}
		
		/// <summary>
		/// CommunicationNumbers is optional, with at most one.
		/// </summary>
		internal static int CommunicationNumbersMinCount {
			get {
				return 0;
			}
		}
		
		internal static int CommunicationNumbersMaxCount {
			get {
				return 1;
			}
		}
		
		internal int CommunicationNumbersCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
			}
		}
		
		/// <summary>
		/// Single-value view at index 0. Check HasCommunicationNumbers first when the element may
		/// be missing.
		/// </summary>
		internal CommunicationNumbersType CommunicationNumbers {
			get {
				return this.GetCommunicationNumbersAt(0);
			}
		}
		
		internal static int GetCommunicationNumbersMinCount() {
			return 0;
		}
		
		internal static int GetCommunicationNumbersMaxCount() {
			return 1;
		}
		
		internal int GetCommunicationNumbersCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
		}
		
		internal bool HasCommunicationNumbers() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
		}
		
		/// <summary>
		/// Creates a detached CommunicationNumbers element, which has no effect on the document
		/// until it is added or inserted.
		/// </summary>
		internal CommunicationNumbersType NewCommunicationNumbers() {
			return new CommunicationNumbersType(domNode.OwnerDocument.CreateElement("CommunicationNumbers", "http://www.surescripts.com/messaging"));
		}
		
		internal CommunicationNumbersType GetCommunicationNumbersAt(int index) {
			return new CommunicationNumbersType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", index));
		}
		
		internal XmlNode GetStartingCommunicationNumbersCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
		}
		
		internal XmlNode GetAdvancedCommunicationNumbersCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", curNode);
		}
		
		/// <summary>
		/// Rejects a null cursor with an XmlException; otherwise wraps the node as it is.
		/// </summary>
		internal CommunicationNumbersType GetCommunicationNumbersValueAtCursor(XmlNode curNode) {
			if ((curNode == null)) {
				throw new System.Xml.XmlException("Out of range");
			}
			return new CommunicationNumbersType(curNode);
		}
		
		internal CommunicationNumbersType GetCommunicationNumbers() {
			return GetCommunicationNumbersAt(0);
		}
		
		internal void RemoveCommunicationNumbersAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", index);
		}
		
		internal void RemoveCommunicationNumbers() {
			RemoveCommunicationNumbersAt(0);
		}
		
		/// <summary>
		/// Returns the appended node, so it can be used as a starting cursor or for later edits.
		/// </summary>
		internal XmlNode AddCommunicationNumbers(CommunicationNumbersType newValue) {
			return AppendDomElement("http://www.surescripts.com/messaging", "CommunicationNumbers", newValue);
		}
		
		internal void InsertCommunicationNumbersAt(CommunicationNumbersType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "CommunicationNumbers", index, newValue);
		}
		
		/// <summary>
		/// Replaces the indexed CommunicationNumbers element with newValue, counting only children
		/// of that name.
		/// </summary>
		internal void ReplaceCommunicationNumbersAt(CommunicationNumbersType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "CommunicationNumbers", index, newValue);
		}
	}
}
