/*
 * Gives typed read and write access to one XML element in the Surescripts messaging namespace and
 * its six kinds of child element: Identification, Specialty, Pharmacist, StoreName, Address and
 * CommunicationNumbers. Nothing is cached. Every count, getter and cursor reads the live DOM
 * through the Node base class helpers, keyed by the messaging namespace and the child's local
 * name. Getters return a fresh wrapper around the found node, or for Specialty and StoreName a
 * value built from the element's text. Each kind also has a nested collection and enumerator pair
 * for foreach, and AdjustPrefix walks all six kinds and recurses into the complex ones.
 */
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 {
	internal class MandatoryAddressPharmacyType : Node {
		/// <summary>
		/// An enumerable view over the Identification children. It stores no elements and only
		/// yields results after SetCollectionParents has pointed it at this instance, as do the
		/// five collection fields below.
		/// </summary>
		internal IdentificationCollection MyIdentifications = new IdentificationCollection();
		internal SpecialtyCollection MySpecialtys = new SpecialtyCollection();
		internal PharmacistCollection MyPharmacists = new PharmacistCollection();
		internal StoreNameCollection MyStoreNames = new StoreNameCollection();
		internal AddressCollection MyAddresss = new AddressCollection();
		internal CommunicationNumbersCollection MyCommunicationNumberss = new CommunicationNumbersCollection();
		/// <summary>
		/// The four constructors differ only in what they pass to the base class. Each must end
		/// with SetCollectionParents, or enumerating any of the six collection fields would reach a
		/// null parent.
		/// </summary>
		internal MandatoryAddressPharmacyType(XmlDocument doc)
			: base(doc) {
			SetCollectionParents();
		}
		internal MandatoryAddressPharmacyType(XmlNode node)
			: base(node) {
			SetCollectionParents();
		}
		internal MandatoryAddressPharmacyType(Node node)
			: base(node) {
			SetCollectionParents();
		}
		internal MandatoryAddressPharmacyType(Document doc, string namespaceURI, string prefix, string name)
			: base(doc, namespaceURI, prefix, name) {
			SetCollectionParents();
		}
		/// <summary>
		/// Walks the children in a fixed order: Identification, Specialty, Pharmacist, StoreName,
		/// Address, then CommunicationNumbers. Each matching element gets InternalAdjustPrefix with
		/// true, and complex children are then wrapped and asked to adjust their own subtree.
		/// </summary>
		internal override void AdjustPrefix() {
			// The cursor always advances from the current node, so matching children are visited
			// in document order. The temporary wrapper exists only to call AdjustPrefix on that
			// child's descendants.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", curNode)) {
				InternalAdjustPrefix(curNode, true);
				MandatoryProviderIDType tempIdentification = new MandatoryProviderIDType(curNode);
				tempIdentification.AdjustPrefix();
			}
			// Specialty holds plain text, so only the element itself is adjusted and there is no
			// wrapper to recurse into. The same holds for StoreName below.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", curNode)) {
				InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacist"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacist", curNode)) {
				InternalAdjustPrefix(curNode, true);
				// Pharmacist children are wrapped as NameType, so the recursion follows NameType's
				// own AdjustPrefix rules.
				NameType tempPharmacist = new NameType(curNode);
				tempPharmacist.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName", curNode)) {
				InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address", curNode)) {
				InternalAdjustPrefix(curNode, true);
				MandatoryAddressType tempAddress = new MandatoryAddressType(curNode);
				tempAddress.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", curNode)) {
				InternalAdjustPrefix(curNode, true);
				CommunicationNumbersType tempCommunicationNumbers = new CommunicationNumbersType(curNode);
				tempCommunicationNumbers.AdjustPrefix();
			}
		}
		/// <summary>
		/// Marks the element with an xsi:type attribute so a reader can tell which schema type it
		/// holds when the element's declared type is more general.
		/// </summary>
		internal void SetXsiType() {
			XmlElement elem = (XmlElement)this.domNode;
			// The three-argument SetAttribute places "type" in the XML Schema instance namespace
			// and lets the document choose or reuse a prefix for it. Calling it again overwrites
			// the value instead of adding a second attribute.
			elem.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "MandatoryAddressPharmacyType");
		}
		/// <summary>
		/// Collection fields are initialized before any constructor body runs, so they already
		/// exist here. This links each one back to this instance, which its enumerators use for
		/// counts and indexed reads.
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
		/// Schema bounds for Identification: exactly one is expected. None of the Add, Insert or
		/// Remove methods in this class checks these values, so code that must honour them has to
		/// compare against IdentificationCount itself.
		/// </summary>
		internal static int IdentificationMinCount { get { return 1; } }
		internal static int IdentificationMaxCount { get { return 1; } }
		/// <summary>
		/// Recounted from the DOM on every call. With two Identification children present it
		/// returns 2, even though the maximum is 1.
		/// </summary>
		internal int IdentificationCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Identification"); } }
		/// <summary>
		/// The same as GetIdentification and GetIdentificationAt(0). It wraps the first matching
		/// child each time it is read.
		/// </summary>
		internal MandatoryProviderIDType Identification { get { return GetIdentificationAt(0); } }
		internal static int GetIdentificationMinCount() {
			return 1;
		}
		internal static int GetIdentificationMaxCount() {
			return 1;
		}
		internal int GetIdentificationCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
		}
		internal bool HasIdentification() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
		}
		/// <summary>
		/// Creates a detached Identification element in the same owner document and wraps it. It
		/// stays outside the tree until passed to AddIdentification, InsertIdentificationAt or
		/// ReplaceIdentificationAt.
		/// </summary>
		internal MandatoryProviderIDType NewIdentification() {
			return new MandatoryProviderIDType(domNode.OwnerDocument.CreateElement("Identification", "http://www.surescripts.com/messaging"));
		}
		/// <summary>
		/// The index counts only Identification elements in the messaging namespace, not all
		/// children. Index 0 is the first such element even if other children come before it.
		/// </summary>
		internal MandatoryProviderIDType GetIdentificationAt(int index) {
			return new MandatoryProviderIDType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", index));
		}
		/// <summary>
		/// Starts a cursor walk. It returns null when no Identification child exists, so a loop
		/// should test for null before calling GetIdentificationValueAtCursor.
		/// </summary>
		internal XmlNode GetStartingIdentificationCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
		}
		internal XmlNode GetAdvancedIdentificationCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", curNode);
		}
		/// <summary>
		/// A null cursor means the walk has passed the last matching child. That case is reported
		/// as an XmlException rather than returning an empty wrapper.
		/// </summary>
		internal MandatoryProviderIDType GetIdentificationValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			return new MandatoryProviderIDType(curNode);
		}
		internal MandatoryProviderIDType GetIdentification() {
			return GetIdentificationAt(0);
		}
		internal void RemoveIdentificationAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", index);
		}
		/// <summary>
		/// Removes the first Identification child, the one that the Identification property reads.
		/// </summary>
		internal void RemoveIdentification() {
			RemoveIdentificationAt(0);
		}
		/// <summary>
		/// Returns the XmlNode that AppendDomElement returns. Repeated calls can push the count
		/// above IdentificationMaxCount.
		/// </summary>
		internal XmlNode AddIdentification(MandatoryProviderIDType newValue) {
			return AppendDomElement("http://www.surescripts.com/messaging", "Identification", newValue);
		}
		internal void InsertIdentificationAt(MandatoryProviderIDType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "Identification", index, newValue);
		}
		internal void ReplaceIdentificationAt(MandatoryProviderIDType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Identification", index, newValue);
		}
		/// <summary>
		/// Gives foreach access to the Identification children. Each GetEnumerator call starts a
		/// new, independent pass at index -1.
		/// </summary>
		internal class IdentificationCollection : System.Collections.IEnumerable {
			private MandatoryAddressPharmacyType parent;
			internal MandatoryAddressPharmacyType Parent { set { parent = value; } }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return this.GetEnumerator(); }
			internal IdentificationEnumerator GetEnumerator() { return new IdentificationEnumerator(this.parent); }
		}
		/// <summary>
		/// Walks by index rather than by node. Removing or inserting Identification children during
		/// the walk shifts which element a later index reaches.
		/// </summary>
		internal class IdentificationEnumerator : System.Collections.IEnumerator {
			readonly private MandatoryAddressPharmacyType parent;
			int nIndex;
			internal IdentificationEnumerator(MandatoryAddressPharmacyType par) {
				this.parent = par; nIndex = -1;
			}
			/// <summary>
			/// Reads the child at the current index anew on each access. It is meaningful only
			/// after MoveNext has returned true.
			/// </summary>
			internal MandatoryProviderIDType Current { get { return parent.GetIdentificationAt(nIndex); } }
			public void Reset() { nIndex = -1; }
			/// <summary>
			/// Compares against the live count. With one child, the first MoveNext moves to index 0
			/// and returns true (0 &lt; 1), and the second moves to 1 and returns false.
			/// </summary>
			public bool MoveNext() { nIndex++; return nIndex < parent.IdentificationCount; }
			object System.Collections.IEnumerator.Current { get { return Current; } }
		}
		/// <summary>
		/// Specialty is optional, with at most one. A count of 0 is valid, but Specialty,
		/// GetSpecialty and GetSpecialtyAt(0) then have no element to read.
		/// </summary>
		internal static int SpecialtyMinCount { get { return 0; } }
		internal static int SpecialtyMaxCount { get { return 1; } }
		internal int SpecialtyCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty"); } }
		internal SpecialtyType Specialty { get { return GetSpecialtyAt(0); } }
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
		/// Returns an empty value that is not tied to any element. AddSpecialty ignores it while it
		/// reports IsNull.
		/// </summary>
		internal SpecialtyType NewSpecialty() {
			return new SpecialtyType();
		}
		/// <summary>
		/// Builds the value from GetDomNodeValue of the indexed element, not from the wrapper of
		/// the element itself.
		/// </summary>
		internal SpecialtyType GetSpecialtyAt(int index) {
			return new SpecialtyType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index)));
		}
		internal XmlNode GetStartingSpecialtyCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");
		}
		internal XmlNode GetAdvancedSpecialtyCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", curNode);
		}
		internal SpecialtyType GetSpecialtyValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			// The cursor path reads InnerText directly, while GetSpecialtyAt goes through
			// GetDomNodeValue. Keep this in mind if the two must agree for an element with mixed
			// content.
			return new SpecialtyType(curNode.InnerText);
		}
		internal SpecialtyType GetSpecialty() {
			return GetSpecialtyAt(0);
		}
		internal void RemoveSpecialtyAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index);
		}
		internal void RemoveSpecialty() {
			RemoveSpecialtyAt(0);
		}
		/// <summary>
		/// A value that reports IsNull writes nothing, and the method returns null instead of a
		/// node. Callers must allow for a null result.
		/// </summary>
		internal XmlNode AddSpecialty(SpecialtyType newValue) {
			if (!newValue.IsNull()) {
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", newValue.ToString());
			}
			return null;
		}
		/// <summary>
		/// Like AddSpecialty, this silently skips null values, so the count is unchanged
		/// afterwards.
		/// </summary>
		internal void InsertSpecialtyAt(SpecialtyType newValue, int index) {
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index, newValue.ToString());
			}
		}
		/// <summary>
		/// The existing element at index takes the string form of newValue. This method has no
		/// IsNull branch.
		/// </summary>
		internal void ReplaceSpecialtyAt(SpecialtyType newValue, int index) {
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index, newValue.ToString());
		}
		internal class SpecialtyCollection : System.Collections.IEnumerable {
			private MandatoryAddressPharmacyType parent;
			internal MandatoryAddressPharmacyType Parent { set { parent = value; } }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return this.GetEnumerator(); }
			internal SpecialtyEnumerator GetEnumerator() { return new SpecialtyEnumerator(this.parent); }
		}
		/// <summary>
		/// Enumerates by index against the live SpecialtyCount, with the same rules as the
		/// Identification enumerator.
		/// </summary>
		internal class SpecialtyEnumerator : System.Collections.IEnumerator {
			readonly private MandatoryAddressPharmacyType parent;
			int nIndex;
			internal SpecialtyEnumerator(MandatoryAddressPharmacyType par) {
				this.parent = par; nIndex = -1;
			}
			internal SpecialtyType Current { get { return parent.GetSpecialtyAt(nIndex); } }
			public void Reset() { nIndex = -1; }
			public bool MoveNext() { nIndex++; return nIndex < parent.SpecialtyCount; }
			object System.Collections.IEnumerator.Current { get { return Current; } }
		}
		/// <summary>
		/// Pharmacist is optional, with at most one. When it is absent, PharmacistCount is 0 and
		/// the enumerator yields nothing.
		/// </summary>
		internal static int PharmacistMinCount { get { return 0; } }
		internal static int PharmacistMaxCount { get { return 1; } }
		internal int PharmacistCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacist"); } }
		internal NameType Pharmacist { get { return GetPharmacistAt(0); } }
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
		/// Creates a detached Pharmacist element and wraps it as NameType. Fill it through the
		/// wrapper, then attach it with AddPharmacist, InsertPharmacistAt or ReplacePharmacistAt.
		/// </summary>
		internal NameType NewPharmacist() {
			return new NameType(domNode.OwnerDocument.CreateElement("Pharmacist", "http://www.surescripts.com/messaging"));
		}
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
		/// The cursor node is wrapped directly, so edits made through the returned NameType change
		/// the Pharmacist element in this document.
		/// </summary>
		internal NameType GetPharmacistValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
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
		/// <summary>
		/// Appends a Pharmacist element built from newValue through AppendDomElement, and returns
		/// what that call returns.
		/// </summary>
		internal XmlNode AddPharmacist(NameType newValue) {
			return AppendDomElement("http://www.surescripts.com/messaging", "Pharmacist", newValue);
		}
		internal void InsertPharmacistAt(NameType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "Pharmacist", index, newValue);
		}
		internal void ReplacePharmacistAt(NameType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Pharmacist", index, newValue);
		}
		internal class PharmacistCollection : System.Collections.IEnumerable {
			private MandatoryAddressPharmacyType parent;
			internal MandatoryAddressPharmacyType Parent { set { parent = value; } }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return this.GetEnumerator(); }
			internal PharmacistEnumerator GetEnumerator() { return new PharmacistEnumerator(this.parent); }
		}
		/// <summary>
		/// Index-based walk over the Pharmacist children. The index starts at -1 so that the first
		/// MoveNext lands on 0.
		/// </summary>
		internal class PharmacistEnumerator : System.Collections.IEnumerator {
			readonly private MandatoryAddressPharmacyType parent;
			int nIndex;
			internal PharmacistEnumerator(MandatoryAddressPharmacyType par) {
				this.parent = par; nIndex = -1;
			}
			internal NameType Current { get { return parent.GetPharmacistAt(nIndex); } }
			public void Reset() { nIndex = -1; }
			public bool MoveNext() { nIndex++; return nIndex < parent.PharmacistCount; }
			object System.Collections.IEnumerator.Current { get { return Current; } }
		}
		/// <summary>
		/// StoreName is required, exactly one. It is stored as element text and read back through
		/// StoreNameType.
		/// </summary>
		internal static int StoreNameMinCount { get { return 1; } }
		internal static int StoreNameMaxCount { get { return 1; } }
		internal int StoreNameCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName"); } }
		internal StoreNameType StoreName { get { return GetStoreNameAt(0); } }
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
		internal StoreNameType NewStoreName() {
			return new StoreNameType();
		}
		/// <summary>
		/// Reads the text of the indexed StoreName element through GetDomNodeValue and wraps it in
		/// a new StoreNameType. Changing that value does not change the document.
		/// </summary>
		internal StoreNameType GetStoreNameAt(int index) {
			return new StoreNameType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName", index)));
		}
		internal XmlNode GetStartingStoreNameCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName");
		}
		internal XmlNode GetAdvancedStoreNameCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName", curNode);
		}
		internal StoreNameType GetStoreNameValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			// Uses InnerText of the cursor node, as the Specialty cursor does, rather than
			// GetDomNodeValue.
			return new StoreNameType(curNode.InnerText);
		}
		internal StoreNameType GetStoreName() {
			return GetStoreNameAt(0);
		}
		internal void RemoveStoreNameAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName", index);
		}
		internal void RemoveStoreName() {
			RemoveStoreNameAt(0);
		}
		/// <summary>
		/// Skips values that report IsNull and then returns null. Adding a null store name
		/// therefore leaves a required element still missing.
		/// </summary>
		internal XmlNode AddStoreName(StoreNameType newValue) {
			if (!newValue.IsNull()) {
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName", newValue.ToString());
			}
			return null;
		}
		internal void InsertStoreNameAt(StoreNameType newValue, int index) {
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Overwrites the text of the StoreName element at index with newValue.ToString(). Unlike
		/// Add and Insert, it has no IsNull check.
		/// </summary>
		internal void ReplaceStoreNameAt(StoreNameType newValue, int index) {
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName", index, newValue.ToString());
		}
		internal class StoreNameCollection : System.Collections.IEnumerable {
			private MandatoryAddressPharmacyType parent;
			internal MandatoryAddressPharmacyType Parent { set { parent = value; } }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return this.GetEnumerator(); }
			internal StoreNameEnumerator GetEnumerator() { return new StoreNameEnumerator(this.parent); }
		}
		/// <summary>
		/// Walks StoreName children by index against the live StoreNameCount.
		/// </summary>
		internal class StoreNameEnumerator : System.Collections.IEnumerator {
			readonly private MandatoryAddressPharmacyType parent;
			int nIndex;
			internal StoreNameEnumerator(MandatoryAddressPharmacyType par) {
				this.parent = par; nIndex = -1;
			}
			internal StoreNameType Current { get { return parent.GetStoreNameAt(nIndex); } }
			public void Reset() { nIndex = -1; }
			public bool MoveNext() { nIndex++; return nIndex < parent.StoreNameCount; }
			object System.Collections.IEnumerator.Current { get { return Current; } }
		}
		/// <summary>
		/// Address is required, exactly one. It is a complex child wrapped as MandatoryAddressType,
		/// which AdjustPrefix recurses into.
		/// </summary>
		internal static int AddressMinCount { get { return 1; } }
		internal static int AddressMaxCount { get { return 1; } }
		internal int AddressCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Address"); } }
		internal MandatoryAddressType Address { get { return GetAddressAt(0); } }
		internal static int GetAddressMinCount() {
			return 1;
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
		/// Creates a detached Address element in this document and wraps it. It is attached only
		/// when passed to AddAddress, InsertAddressAt or ReplaceAddressAt.
		/// </summary>
		internal MandatoryAddressType NewAddress() {
			return new MandatoryAddressType(domNode.OwnerDocument.CreateElement("Address", "http://www.surescripts.com/messaging"));
		}
		internal MandatoryAddressType GetAddressAt(int index) {
			return new MandatoryAddressType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Address", index));
		}
		internal XmlNode GetStartingAddressCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address");
		}
		internal XmlNode GetAdvancedAddressCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address", curNode);
		}
		internal MandatoryAddressType GetAddressValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			// Wraps the cursor node itself, so writes through the result land in this document's
			// Address element.
			return new MandatoryAddressType(curNode);
		}
		internal MandatoryAddressType GetAddress() {
			return GetAddressAt(0);
		}
		internal void RemoveAddressAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Address", index);
		}
		internal void RemoveAddress() {
			RemoveAddressAt(0);
		}
		/// <summary>
		/// Appends through AppendDomElement. An existing Address is kept, so calling this when one
		/// is present leaves two.
		/// </summary>
		internal XmlNode AddAddress(MandatoryAddressType newValue) {
			return AppendDomElement("http://www.surescripts.com/messaging", "Address", newValue);
		}
		internal void InsertAddressAt(MandatoryAddressType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "Address", index, newValue);
		}
		internal void ReplaceAddressAt(MandatoryAddressType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Address", index, newValue);
		}
		internal class AddressCollection : System.Collections.IEnumerable {
			private MandatoryAddressPharmacyType parent;
			internal MandatoryAddressPharmacyType Parent { set { parent = value; } }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return this.GetEnumerator(); }
			internal AddressEnumerator GetEnumerator() { return new AddressEnumerator(this.parent); }
		}
		/// <summary>
		/// Index-based enumerator over the Address children, rechecking AddressCount on every
		/// MoveNext.
		/// </summary>
		internal class AddressEnumerator : System.Collections.IEnumerator {
			readonly private MandatoryAddressPharmacyType parent;
			int nIndex;
			internal AddressEnumerator(MandatoryAddressPharmacyType par) {
				this.parent = par; nIndex = -1;
			}
			internal MandatoryAddressType Current { get { return parent.GetAddressAt(nIndex); } }
			public void Reset() { nIndex = -1; }
			public bool MoveNext() { nIndex++; return nIndex < parent.AddressCount; }
			object System.Collections.IEnumerator.Current { get { return Current; } }
		}
		/// <summary>
		/// CommunicationNumbers is required, exactly one. It is a complex child wrapped as
		/// CommunicationNumbersType.
		/// </summary>
		internal static int CommunicationNumbersMinCount { get { return 1; } }
		internal static int CommunicationNumbersMaxCount { get { return 1; } }
		internal int CommunicationNumbersCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers"); } }
		internal CommunicationNumbersType CommunicationNumbers { get { return GetCommunicationNumbersAt(0); } }
		internal static int GetCommunicationNumbersMinCount() {
			return 1;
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
		/// Creates a detached CommunicationNumbers element owned by the same document as this node.
		/// The element must belong to that document before it can be appended here.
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
		internal CommunicationNumbersType GetCommunicationNumbersValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			// Throws nothing for a non-null node and wraps it directly. Only a null cursor raises
			// the "Out of range" XmlException.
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
		/// Appends a CommunicationNumbers element built from newValue and returns the XmlNode that
		/// AppendDomElement produces.
		/// </summary>
		internal XmlNode AddCommunicationNumbers(CommunicationNumbersType newValue) {
			return AppendDomElement("http://www.surescripts.com/messaging", "CommunicationNumbers", newValue);
		}
		internal void InsertCommunicationNumbersAt(CommunicationNumbersType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "CommunicationNumbers", index, newValue);
		}
		internal void ReplaceCommunicationNumbersAt(CommunicationNumbersType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "CommunicationNumbers", index, newValue);
		}
		internal class CommunicationNumbersCollection : System.Collections.IEnumerable {
			private MandatoryAddressPharmacyType parent;
			internal MandatoryAddressPharmacyType Parent { set { parent = value; } }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return this.GetEnumerator(); }
			internal CommunicationNumbersEnumerator GetEnumerator() { return new CommunicationNumbersEnumerator(this.parent); }
		}
		/// <summary>
		/// Index-based enumerator over the CommunicationNumbers children, bound to the parent given
		/// at construction.
		/// </summary>
		internal class CommunicationNumbersEnumerator : System.Collections.IEnumerator {
			readonly private MandatoryAddressPharmacyType parent;
			int nIndex;
			internal CommunicationNumbersEnumerator(MandatoryAddressPharmacyType par) {
				this.parent = par; nIndex = -1;
			}
			internal CommunicationNumbersType Current { get { return parent.GetCommunicationNumbersAt(nIndex); } }
			public void Reset() { nIndex = -1; }
			/// <summary>
			/// Increments before comparing, so after the walk ends nIndex equals
			/// CommunicationNumbersCount until Reset sets it back to -1.
			/// </summary>
			public bool MoveNext() { nIndex++; return nIndex < parent.CommunicationNumbersCount; }
			object System.Collections.IEnumerator.Current { get { return Current; } }
		}
	}
}
