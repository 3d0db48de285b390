/*
 * Wraps an XML element as a typed view over four optional attributes: root, extension,
 * assigningAuthorityName and displayable. Each attribute is read and written directly in the
 * underlying DOM through helpers of the ANY base, so no value is cached in a field. Every
 * attribute gets the same member set: static min and max counts, a live count, indexed and
 * cursor-based reads that wrap the raw text in SchemaString, st2 or SchemaBoolean, and remove,
 * append, insert and replace calls. A nested collection per attribute hands out an enumerator that
 * indexes back into this object, so every constructor must link each collection to its owner
 * before any enumeration.
 */
using System;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;


namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005 {

	/// <summary>
	/// No attribute value is held in this object; every getter re-reads the node, so two reads can
	/// differ if the DOM is changed in between.
	/// </summary>
	internal class II : ANY {
		/// <summary>
		/// Created by a field initializer with no owner; SetCollectionParents supplies the link
		/// once the constructor body runs.
		/// </summary>
		internal rootCollection Myroots = new rootCollection();
		internal extensionCollection Myextensions = new extensionCollection();
		internal assigningAuthorityNameCollection MyassigningAuthorityNames = new assigningAuthorityNameCollection();
		internal displayableCollection Mydisplayables = new displayableCollection();
		/// <summary>
		/// Every constructor ends with SetCollectionParents; a new constructor that leaves it out
		/// gives the four collections a null parent, and the first MoveNext then throws
		/// NullReferenceException.
		/// </summary>
		internal II(XmlDocument doc) : base(doc) { SetCollectionParents(); }
		internal II(XmlNode node) : base(node) { SetCollectionParents(); }
		internal II(Node node) : base(node) { SetCollectionParents(); }
		internal II(Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI, prefix, name) { SetCollectionParents(); }
		/// <summary>
		/// Visits each matching attribute in turn, treating a null cursor as the end, and passes it
		/// to InternalAdjustPrefix with false; the four loops run in declaration order and
		/// base.AdjustPrefix runs only after this type's attributes.
		/// </summary>
		internal override void AdjustPrefix() {
			for (XmlNode curAttr = GetDomFirstChild(Node.NodeType.Attribute, "", "root"); curAttr != null; curAttr = GetDomNextChild(Node.NodeType.Attribute, "", "root", curAttr)) {
				Node.InternalAdjustPrefix(curAttr, false);
			}
			for (XmlNode curAttr = GetDomFirstChild(Node.NodeType.Attribute, "", "extension"); curAttr != null; curAttr = GetDomNextChild(Node.NodeType.Attribute, "", "extension", curAttr)) {
				Node.InternalAdjustPrefix(curAttr, false);
			}
			for (XmlNode curAttr = GetDomFirstChild(Node.NodeType.Attribute, "", "assigningAuthorityName"); curAttr != null; curAttr = GetDomNextChild(Node.NodeType.Attribute, "", "assigningAuthorityName", curAttr)) {
				Node.InternalAdjustPrefix(curAttr, false);
			}
			for (XmlNode curAttr = GetDomFirstChild(Node.NodeType.Attribute, "", "displayable"); curAttr != null; curAttr = GetDomNextChild(Node.NodeType.Attribute, "", "displayable", curAttr)) {
				Node.InternalAdjustPrefix(curAttr, false);
			}
			base.AdjustPrefix();
		}
		/// <summary>
		/// Holds no data of its own; each GetEnumerator call returns a fresh enumerator positioned
		/// before the first item.
		/// </summary>
		internal class rootCollection : System.Collections.IEnumerable {
			private II parent;
			internal II Parent {
				set { parent = value; }
			}
			internal rootEnumerator GetEnumerator() {
				return new rootEnumerator(parent);
			}
			/// <summary>
			/// Explicit interface implementation, so non-generic callers receive the same
			/// enumerator typed as IEnumerator.
			/// </summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
		}
		/// <summary>
		/// nIndex starts at -1 so the first MoveNext moves to 0; MoveNext compares against the live
		/// rootCount on every step, so attributes removed during iteration shorten the walk.
		/// Example: with one root attribute, MoveNext returns true at index 0 and false at index 1.
		/// </summary>
		internal class rootEnumerator : System.Collections.IEnumerator {
			int nIndex;
			II parent;
			internal rootEnumerator(II par) {
				parent = par;
				nIndex = -1;
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return nIndex < parent.rootCount;
			}
			/// <summary>
			/// Builds a new SchemaString from the attribute at nIndex on each access rather than
			/// returning a stored item.
			/// </summary>
			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current {
				get { return parent.GetrootAt(nIndex); }
			}
			object System.Collections.IEnumerator.Current {
				get { return Current; }
			}
		}
		/// <summary>
		/// Fixed bounds: root may be absent (min 0) and appears at most once (max 1); Addroot and
		/// InsertrootAt do not consult these values.
		/// </summary>
		internal static int GetrootMinCount() {
			return 0;
		}
		internal static int rootMinCount {
			get { return 0; }
		}
		internal static int GetrootMaxCount() {
			return 1;
		}
		internal static int rootMaxCount {
			get { return 1; }
		}
		/// <summary>
		/// Counts attributes named root in the empty namespace on the current node; the rootCount
		/// property below computes the same number.
		/// </summary>
		internal int GetrootCount() {
			return DomChildCount(Node.NodeType.Attribute, "", "root");
		}
		internal int rootCount {
			get { return DomChildCount(Node.NodeType.Attribute, "", "root"); }
		}
		internal Boolean Hasroot() {
			return HasDomChild(Node.NodeType.Attribute, "", "root");
		}
		/// <summary>
		/// Only constructs a detached SchemaString; nothing reaches the DOM until it is passed to
		/// Addroot, InsertrootAt or ReplacerootAt.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Newroot() {
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
		}
		/// <summary>
		/// Locates the attribute at index, reads its text through Node.GetDomNodeValue and wraps
		/// it, returning a new wrapper on every call.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetrootAt(int index) {
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(Node.GetDomNodeValue(GetDomChildAt(Node.NodeType.Attribute, "", "root", index)));
		}
		/// <summary>
		/// Cursor walk: start here, read with GetrootValueAtCursor, step with GetAdvancedrootCursor
		/// and stop when the cursor is null, the same loop shape AdjustPrefix uses.
		/// </summary>
		internal XmlNode GetStartingrootCursor() {
			return GetDomFirstChild(Node.NodeType.Attribute, "", "root");
		}
		internal XmlNode GetAdvancedrootCursor(XmlNode curNode) {
			return GetDomNextChild(Node.NodeType.Attribute, "", "root", curNode);
		}
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetrootValueAtCursor(XmlNode curNode) {
			// A null cursor, which marks the end of the walk, is rejected with XmlException
			// instead of being dereferenced; otherwise the Value is read straight from the XmlNode
			// without going through GetDomNodeValue.
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.Value);
		}
		/// <summary>
		/// Shortcut for index 0, the only index the max count of 1 allows; the root property below
		/// does the same.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Getroot() {
			return GetrootAt(0);
		}
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString root {
			get { return GetrootAt(0); }
		}
		internal void RemoverootAt(int index) {
			RemoveDomChildAt(Node.NodeType.Attribute, "", "root", index);
		}
		internal void Removeroot() {
			RemoverootAt(0);
		}
		internal void Addroot(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue) {
			// Skips the write entirely when newValue.IsNull() is true, leaving the node unchanged;
			// otherwise the ToString text is appended.
			if (!newValue.IsNull()) {
				AppendDomChild(Node.NodeType.Attribute, "", "root", newValue.ToString());
			}
		}
		internal void InsertrootAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index) {
			if (!newValue.IsNull()) {
				InsertDomChildAt(Node.NodeType.Attribute, "", "root", index, newValue.ToString());
			}
		}
		/// <summary>
		/// No IsNull check here, unlike Addroot and InsertrootAt: the ToString text of newValue is
		/// passed to ReplaceDomChildAt whatever IsNull returns.
		/// </summary>
		internal void ReplacerootAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index) {
			ReplaceDomChildAt(Node.NodeType.Attribute, "", "root", index, newValue.ToString());
		}
		/// <summary>
		/// Same structure as the root members above, but for the attribute named extension with
		/// values wrapped in st2; the enumerator, the 0 to 1 bounds, the cursor walk and the IsNull
		/// skip in Add and Insert behave the same way.
		/// </summary>
		internal class extensionCollection : System.Collections.IEnumerable {
			private II parent;
			internal II Parent {
				set { parent = value; }
			}
			internal extensionEnumerator GetEnumerator() {
				return new extensionEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
		}
		internal class extensionEnumerator : System.Collections.IEnumerator {
			int nIndex;
			II parent;
			internal extensionEnumerator(II par) {
				parent = par;
				nIndex = -1;
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return nIndex < parent.extensionCount;
			}
			internal st2 Current {
				get { return parent.GetextensionAt(nIndex); }
			}
			object System.Collections.IEnumerator.Current {
				get { return Current; }
			}
		}
		internal static int GetextensionMinCount() {
			return 0;
		}
		internal static int extensionMinCount {
			get { return 0; }
		}
		internal static int GetextensionMaxCount() {
			return 1;
		}
		internal static int extensionMaxCount {
			get { return 1; }
		}
		internal int GetextensionCount() {
			return DomChildCount(Node.NodeType.Attribute, "", "extension");
		}
		internal int extensionCount {
			get { return DomChildCount(Node.NodeType.Attribute, "", "extension"); }
		}
		internal Boolean Hasextension() {
			return HasDomChild(Node.NodeType.Attribute, "", "extension");
		}
		internal st2 Newextension() {
			return new st2();
		}
		/// <summary>
		/// Wraps the attribute text in a new st2 on every call.
		/// </summary>
		internal st2 GetextensionAt(int index) {
			return new st2(Node.GetDomNodeValue(GetDomChildAt(Node.NodeType.Attribute, "", "extension", index)));
		}
		internal XmlNode GetStartingextensionCursor() {
			return GetDomFirstChild(Node.NodeType.Attribute, "", "extension");
		}
		internal XmlNode GetAdvancedextensionCursor(XmlNode curNode) {
			return GetDomNextChild(Node.NodeType.Attribute, "", "extension", curNode);
		}
		internal st2 GetextensionValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			return new st2(curNode.Value);
		}
		internal st2 Getextension() {
			return GetextensionAt(0);
		}
		internal st2 extension {
			get { return GetextensionAt(0); }
		}
		internal void RemoveextensionAt(int index) {
			RemoveDomChildAt(Node.NodeType.Attribute, "", "extension", index);
		}
		internal void Removeextension() {
			RemoveextensionAt(0);
		}
		/// <summary>
		/// When IsNull is true nothing is written, so the extension count stays the same.
		/// </summary>
		internal void Addextension(st2 newValue) {
			if (!newValue.IsNull()) {
				AppendDomChild(Node.NodeType.Attribute, "", "extension", newValue.ToString());
			}
		}
		internal void InsertextensionAt(st2 newValue, int index) {
			if (!newValue.IsNull()) {
				InsertDomChildAt(Node.NodeType.Attribute, "", "extension", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Writes newValue.ToString() without the IsNull check that Addextension and
		/// InsertextensionAt make.
		/// </summary>
		internal void ReplaceextensionAt(st2 newValue, int index) {
			ReplaceDomChildAt(Node.NodeType.Attribute, "", "extension", index, newValue.ToString());
		}
		/// <summary>
		/// Same per-attribute pattern again, here for assigningAuthorityName with st2 values.
		/// </summary>
		internal class assigningAuthorityNameCollection : System.Collections.IEnumerable {
			private II parent;
			internal II Parent {
				set { parent = value; }
			}
			internal assigningAuthorityNameEnumerator GetEnumerator() {
				return new assigningAuthorityNameEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
		}
		internal class assigningAuthorityNameEnumerator : System.Collections.IEnumerator {
			int nIndex;
			II parent;
			internal assigningAuthorityNameEnumerator(II par) {
				parent = par;
				nIndex = -1;
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return nIndex < parent.assigningAuthorityNameCount;
			}
			internal st2 Current {
				get { return parent.GetassigningAuthorityNameAt(nIndex); }
			}
			object System.Collections.IEnumerator.Current {
				get { return Current; }
			}
		}
		internal static int GetassigningAuthorityNameMinCount() {
			return 0;
		}
		internal static int assigningAuthorityNameMinCount {
			get { return 0; }
		}
		internal static int GetassigningAuthorityNameMaxCount() {
			return 1;
		}
		internal static int assigningAuthorityNameMaxCount {
			get { return 1; }
		}
		internal int GetassigningAuthorityNameCount() {
			return DomChildCount(Node.NodeType.Attribute, "", "assigningAuthorityName");
		}
		internal int assigningAuthorityNameCount {
			get { return DomChildCount(Node.NodeType.Attribute, "", "assigningAuthorityName"); }
		}
		internal Boolean HasassigningAuthorityName() {
			return HasDomChild(Node.NodeType.Attribute, "", "assigningAuthorityName");
		}
		internal st2 NewassigningAuthorityName() {
			return new st2();
		}
		internal st2 GetassigningAuthorityNameAt(int index) {
			return new st2(Node.GetDomNodeValue(GetDomChildAt(Node.NodeType.Attribute, "", "assigningAuthorityName", index)));
		}
		internal XmlNode GetStartingassigningAuthorityNameCursor() {
			return GetDomFirstChild(Node.NodeType.Attribute, "", "assigningAuthorityName");
		}
		internal XmlNode GetAdvancedassigningAuthorityNameCursor(XmlNode curNode) {
			return GetDomNextChild(Node.NodeType.Attribute, "", "assigningAuthorityName", curNode);
		}
		/// <summary>
		/// Ends a cursor walk with XmlException("Out of range") when given the null cursor that
		/// follows the last match.
		/// </summary>
		internal st2 GetassigningAuthorityNameValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			return new st2(curNode.Value);
		}
		internal st2 GetassigningAuthorityName() {
			return GetassigningAuthorityNameAt(0);
		}
		internal st2 assigningAuthorityName {
			get { return GetassigningAuthorityNameAt(0); }
		}
		internal void RemoveassigningAuthorityNameAt(int index) {
			RemoveDomChildAt(Node.NodeType.Attribute, "", "assigningAuthorityName", index);
		}
		internal void RemoveassigningAuthorityName() {
			RemoveassigningAuthorityNameAt(0);
		}
		/// <summary>
		/// When IsNull is true the append is skipped.
		/// </summary>
		internal void AddassigningAuthorityName(st2 newValue) {
			if (!newValue.IsNull()) {
				AppendDomChild(Node.NodeType.Attribute, "", "assigningAuthorityName", newValue.ToString());
			}
		}
		internal void InsertassigningAuthorityNameAt(st2 newValue, int index) {
			if (!newValue.IsNull()) {
				InsertDomChildAt(Node.NodeType.Attribute, "", "assigningAuthorityName", index, newValue.ToString());
			}
		}
		internal void ReplaceassigningAuthorityNameAt(st2 newValue, int index) {
			ReplaceDomChildAt(Node.NodeType.Attribute, "", "assigningAuthorityName", index, newValue.ToString());
		}
		/// <summary>
		/// Same per-attribute pattern for the displayable attribute, whose values are wrapped as
		/// SchemaBoolean.
		/// </summary>
		internal class displayableCollection : System.Collections.IEnumerable {
			private II parent;
			internal II Parent {
				set { parent = value; }
			}
			internal displayableEnumerator GetEnumerator() {
				return new displayableEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
		}
		internal class displayableEnumerator : System.Collections.IEnumerator {
			int nIndex;
			II parent;
			internal displayableEnumerator(II par) {
				parent = par;
				nIndex = -1;
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return nIndex < parent.displayableCount;
			}
			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean Current {
				get { return parent.GetdisplayableAt(nIndex); }
			}
			object System.Collections.IEnumerator.Current {
				get { return Current; }
			}
		}
		internal static int GetdisplayableMinCount() {
			return 0;
		}
		internal static int displayableMinCount {
			get { return 0; }
		}
		internal static int GetdisplayableMaxCount() {
			return 1;
		}
		internal static int displayableMaxCount {
			get { return 1; }
		}
		internal int GetdisplayableCount() {
			return DomChildCount(Node.NodeType.Attribute, "", "displayable");
		}
		internal int displayableCount {
			get { return DomChildCount(Node.NodeType.Attribute, "", "displayable"); }
		}
		internal Boolean Hasdisplayable() {
			return HasDomChild(Node.NodeType.Attribute, "", "displayable");
		}
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean Newdisplayable() {
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean();
		}
		/// <summary>
		/// The attribute text is handed unchanged to the SchemaBoolean constructor, which decides
		/// how it is interpreted.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean GetdisplayableAt(int index) {
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean(Node.GetDomNodeValue(GetDomChildAt(Node.NodeType.Attribute, "", "displayable", index)));
		}
		internal XmlNode GetStartingdisplayableCursor() {
			return GetDomFirstChild(Node.NodeType.Attribute, "", "displayable");
		}
		internal XmlNode GetAdvanceddisplayableCursor(XmlNode curNode) {
			return GetDomNextChild(Node.NodeType.Attribute, "", "displayable", curNode);
		}
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean GetdisplayableValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean(curNode.Value);
		}
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean Getdisplayable() {
			return GetdisplayableAt(0);
		}
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean displayable {
			get { return GetdisplayableAt(0); }
		}
		internal void RemovedisplayableAt(int index) {
			RemoveDomChildAt(Node.NodeType.Attribute, "", "displayable", index);
		}
		internal void Removedisplayable() {
			RemovedisplayableAt(0);
		}
		/// <summary>
		/// When IsNull is true the append is skipped; otherwise the attribute text comes from the
		/// SchemaBoolean's ToString.
		/// </summary>
		internal void Adddisplayable(GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean newValue) {
			if (!newValue.IsNull()) {
				AppendDomChild(Node.NodeType.Attribute, "", "displayable", newValue.ToString());
			}
		}
		internal void InsertdisplayableAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean newValue, int index) {
			if (!newValue.IsNull()) {
				InsertDomChildAt(Node.NodeType.Attribute, "", "displayable", index, newValue.ToString());
			}
		}
		internal void ReplacedisplayableAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean newValue, int index) {
			ReplaceDomChildAt(Node.NodeType.Attribute, "", "displayable", index, newValue.ToString());
		}
		/// <summary>
		/// Links each collection to this instance; it is called from the constructor body because
		/// field initializers run before it and cannot reference this.
		/// </summary>
		private void SetCollectionParents() {
			Myroots.Parent = this;
			Myextensions.Parent = this;
			MyassigningAuthorityNames.Parent = this;
			Mydisplayables.Parent = this;
		}
	}
}
