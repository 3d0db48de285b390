#define TRACE
#define DEBUG
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005 {
	using System;
	using System.Xml;
	using System.Collections;
	using GalraNo.Hie.Discrete.Parsing.Utils;
	using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
	
/// <summary>
/// Typed view over one authoring-device XML node. Unqualified attributes are nullFlavor, classCode
/// and determinerCode. Child elements in the urn:hl7-org:v3 namespace are realmCode, typeId,
/// templateId, code, manufacturerModelName and softwareName. Every accessor reads the live XML, so
/// nothing is cached in this object.
/// </summary>
internal class POCD_MT000040_AuthoringDevice : Node {

	#region Collection Classes

	#region nullFlavor Collection

	/// <summary>
	///This class defines accessors for the nullFlavorAttrCount constraint.
	///</summary>
	internal class nullFlavorCollection : IEnumerable  {
 		private POCD_MT000040_AuthoringDevice parent;
		internal POCD_MT000040_AuthoringDevice Parent {
			set {
				parent = value;
			}
		}
		
		/// <summary>
		/// Method defines an enumerator for this collection.
		/// </summary>
		/// <returns>IEnumerator-Interface</returns>
		IEnumerator IEnumerable.GetEnumerator() {
			return new nullFlavorEnumerator (parent);
		}

		/// <summary>
		/// Method defines a strongly-typed enumerator for this collection.
		/// </summary>
		/// <returns>A nullFlavorEnumerator object.</returns>
		internal nullFlavorEnumerator GetEnumerator() {
			return new nullFlavorEnumerator (parent);
		}
	}

	/// <summary>
	/// This class defines an enumerator for nullFlavorAttrCount constraint items in a collection.
	/// </summary>
	internal class nullFlavorEnumerator: IEnumerator  {
		int nIndex;
 		private POCD_MT000040_AuthoringDevice parent;
		internal nullFlavorEnumerator(POCD_MT000040_AuthoringDevice par) {
			parent = par;
			// Starts before the first item, as IEnumerator requires. Reading Current before
			// MoveNext asks for index -1.
			nIndex = -1;
		}
		
		/// <summary>
		/// Method sets the position to the beginning of the collection.
		/// </summary>
		public void Reset() {
			nIndex = -1;
		}
		
		/// <summary>
		/// Method progresses the index by one.
		/// </summary>
		/// <returns>Returns true if the index of the enumerator is still within collection bounds.</returns>
		public bool MoveNext() {
			nIndex++;
			// The count is read from the XML on every step, so the walk sees changes made during
			// enumeration. Removing an item mid-loop shifts later items down and one gets skipped.
			// With no nullFlavor present, the count is 0 and the first MoveNext returns false.
			return (nIndex< parent.nullFlavorCount);
		}

		/// <summary>
		/// Method defines an enumerator for this collection.
		/// </summary>
		/// <returns>Current object value.</returns>
		object IEnumerator.Current {
			get {
				return Current;
			}
		}

		/// <summary>
		/// Method defines a strongly-typed enumerator for this collection.
		/// </summary>
		/// <returns>Current nullFlavorAttrCount constraint object</returns>
		internal NullFlavor Current {
			get {
				// Each read builds a new NullFlavor from the attribute's current text. Changing
				// the returned value does not write back to the XML.
				return parent.GetnullFlavorAt(nIndex);
			}
		}
	}

	/// <summary>
	/// This property determines the minimum amount of /@nullFlavor occurences for this constraint.
	/// </summary>
	internal static int nullFlavorMinCount {
		get {
			// A minimum of 0 means the attribute is optional. Callers must check HasnullFlavor
			// before reading it.
			return 0;
		}
	}

	/// <summary>
	/// This method determines the minimum amount of /@nullFlavor occurences for this constraint.
	/// </summary>
	internal static int GetnullFlavorMinCount() {
		return 0;
	}


	/// <summary>
	/// This method determines the maximum amount of /@nullFlavor occurences for this constraint.
	/// </summary>
	internal static int nullFlavorMaxCount {
		get {
			// At most one nullFlavor is allowed. Nothing in Add or Insert here enforces that
			// limit.
			return 1;
		}
	}
	/// <summary>
	/// This method determines the maximum amount of /@nullFlavor occurences for this constraint.
	/// </summary>
	internal static int GetnullFlavorMaxCount() {
		return 1;
	}

	/// <summary>
	/// This method is used to determine the current number of /@nullFlavor occurrences.
	/// </summary>
	/// <returns>Current count.</returns>
	internal int GetnullFlavorCount() {
		// The empty namespace matches an unqualified attribute. A nullFlavor attribute carrying a
		// namespace prefix is not counted. The result is 0 or 1 under the max count of 1.
		return DomChildCount(NodeType.Attribute, "", "nullFlavor");
	}
	/// <summary>
	/// This property is used to determine the current number of /@nullFlavor occurrences.
	/// </summary>
	internal int nullFlavorCount {
		get {
		return DomChildCount(NodeType.Attribute, "", "nullFlavor");
		}
	}

	/// <summary>
	/// This method is used to determine the presence of at least one /@nullFlavor occurrence.
	/// </summary>
	/// <returns>Returns 'true' if instance is present.</returns>
	internal bool HasnullFlavor() {
		return HasDomChild(NodeType.Attribute, "", "nullFlavor");
	}


	/// <summary>
	/// This method is used to get a new /@nullFlavor instance.
	/// </summary>
	/// <returns>An instance of the nullFlavorAttrCount constraint object.</returns>
	internal NullFlavor NewnullFlavor() {
		// Returns a detached value holder. It only reaches the XML when passed to AddnullFlavor,
		// InsertnullFlavorAt or ReplacenullFlavorAt.
		return new NullFlavor();
	}

	/// <summary>
	/// This method provides indexed access to the class collection.
	/// </summary>
	/// <param name="index">Index within the collection.</param>
	/// <returns>The nullFlavorAttrCount constraint object at the specified index.</returns>
	internal NullFlavor GetnullFlavorAt(int index) {
		// Reads the attribute's text at the given index and wraps it. The value is copied out, so
		// later edits to the XML are not seen by the returned object.
		return new NullFlavor(Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));
	}

	/// <summary>
	/// This method returns an initial XmlNode for collection traversal.
	/// </summary>
	/// <returns>Initial XmlNode for collection traversal.</returns>
	internal System.Xml.XmlNode GetStartingnullFlavorCursor() {
		// A cursor walk starts here and continues with GetAdvancednullFlavorCursor until it
		// returns null. Unlike the enumerator, it moves by node rather than by index.
		return GetDomFirstChild(NodeType.Attribute, "", "nullFlavor");
	}

	/// <summary>
	/// This method returns an iterative XmlNode for collection traversal.
	/// </summary>
	/// <returns>Progressed XmlNode for collection traversal.</returns>
	internal System.Xml.XmlNode GetAdvancednullFlavorCursor(System.Xml.XmlNode curNode) {
		// Moves from curNode to the next matching nullFlavor. curNode should come from the start
		// or advance call for the same name.
		return GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode);
	}

	/// <summary>
	/// This method returns the nullFlavor value for a given XmlNode.
	/// </summary>
	/// <returns>nullFlavor value at the given XmlNode.</returns>
	internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode) {
		// A null cursor marks the end of a walk. Reading past the end throws instead of returning
		// an empty value.
		if (curNode == null) {
			throw new XmlException("Out of range");
		}
		// Reads the attribute text straight from the cursor node.
		return new NullFlavor(curNode.Value);
	}
	/// <summary>
	/// This method provides access to the  /@nullFlavor without indexing.
	/// </summary>
	/// <returns>The nullFlavorAttrCount constraint.</returns>
	internal NullFlavor GetnullFlavor() {
		// Always reads index 0. Check HasnullFlavor first, since the attribute is optional.
		return GetnullFlavorAt(0);
	}

	/// <summary>
	/// This property provides access to the /@nullFlavor without indexing.
	/// </summary>
	/// <returns>The nullFlavorAttrCount constraint.</returns>
	internal NullFlavor nullFlavor {
		get {
			return GetnullFlavorAt(0);
		}
	}

	/// <summary>
	/// This method removes the /@nullFlavor at the specified index.
	/// </summary>
	/// <param name="index">The unedited index as supplied to 'Get'.</param>
	internal void RemovenullFlavorAt(int index) {
		RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
	}
	/// <summary>
	/// This method removes the /@nullFlavor at the specified position.
	/// </summary>
	internal void RemovenullFlavor() {
		// Removes only index 0. That covers the whole attribute, since at most one is allowed.
		RemovenullFlavorAt(0);
	}
	/// <summary>
	/// This method adds a nullFlavor constraint item to this class collection.
	/// </summary>
	/// <param name="newValue">The new item for this collection.</param>
	internal void AddnullFlavor(NullFlavor newValue){
		// A null value writes nothing and the call returns quietly. HasnullFlavor afterwards shows
		// whether anything was added.
		if(!newValue.IsNull()){
			AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());
		}
	}
	/// <summary>
	/// This method inserts a nullFlavor constraint item to this class collection.
	/// </summary>
	/// <param name="newValue">The item to be inserted.</param>
	/// <param name="index">The unedited index as supplied to 'Get'.</param>
	internal void InsertnullFlavorAt(NullFlavor newValue, int index) {
		// A null value is ignored, so the insert silently does nothing.
		if(!newValue.IsNull())
		{
			InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}
	}
	/// <summary>
	/// This method replaces a nullFlavorAttrCount constraint item in this class collection.
	/// </summary>
	/// <param name="newValue">The new item.</param>
	/// <param name="index">The unedited index as supplied to 'Get'.</param>
	internal void ReplacenullFlavorAt(NullFlavor newValue, int index) {
		// Writes newValue.ToString() over the attribute at index. The index is counted the same
		// way as in GetnullFlavorAt.
		ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
	}
	#endregion //nullFlavor Collection

	#region classCode Collection

	/// <summary>
	///This class defines accessors for the classCodeAttrCount constraint.
	///</summary>
	internal class classCodeCollection : IEnumerable  {
 		private POCD_MT000040_AuthoringDevice parent;
		internal POCD_MT000040_AuthoringDevice Parent {
			set {
				parent = value;
			}
		}
		
		/// <summary>
		/// Method defines an enumerator for this collection.
		/// </summary>
		/// <returns>IEnumerator-Interface</returns>
		IEnumerator IEnumerable.GetEnumerator() {
			return new classCodeEnumerator (parent);
		}

		/// <summary>
		/// Method defines a strongly-typed enumerator for this collection.
		/// </summary>
		/// <returns>A classCodeEnumerator object.</returns>
		internal classCodeEnumerator GetEnumerator() {
			return new classCodeEnumerator (parent);
		}
	}

	/// <summary>
	/// This class defines an enumerator for classCodeAttrCount constraint items in a collection.
	/// </summary>
	internal class classCodeEnumerator: IEnumerator  {
		int nIndex;
 		private POCD_MT000040_AuthoringDevice parent;
		internal classCodeEnumerator(POCD_MT000040_AuthoringDevice par) {
			parent = par;
			// Starts before the first item. MoveNext must be called before Current.
			nIndex = -1;
		}
		
		/// <summary>
		/// Method sets the position to the beginning of the collection.
		/// </summary>
		public void Reset() {
			nIndex = -1;
		}
		
		/// <summary>
		/// Method progresses the index by one.
		/// </summary>
		/// <returns>Returns true if the index of the enumerator is still within collection bounds.</returns>
		public bool MoveNext() {
			nIndex++;
			// The count is re-read from the XML each step, so edits during a foreach change what
			// is visited. With no classCode attribute the walk ends at once.
			return (nIndex< parent.classCodeCount);
		}

		/// <summary>
		/// Method defines an enumerator for this collection.
		/// </summary>
		/// <returns>Current object value.</returns>
		object IEnumerator.Current {
			get {
				return Current;
			}
		}

		/// <summary>
		/// Method defines a strongly-typed enumerator for this collection.
		/// </summary>
		/// <returns>Current classCodeAttrCount constraint object</returns>
		internal EntityClassDevice Current {
			get {
				// Each read builds a new EntityClassDevice from the attribute's current text. It
				// is a value, not a live view.
				return parent.GetclassCodeAt(nIndex);
			}
		}
	}

	/// <summary>
	/// This property determines the minimum amount of /@classCode occurences for this constraint.
	/// </summary>
	internal static int classCodeMinCount {
		get {
			return 0;
		}
	}

	/// <summary>
	/// This method determines the minimum amount of /@classCode occurences for this constraint.
	/// </summary>
	internal static int GetclassCodeMinCount() {
		return 0;
	}


	/// <summary>
	/// This method determines the maximum amount of /@classCode occurences for this constraint.
	/// </summary>
	internal static int classCodeMaxCount {
		get {
			// At most one classCode is allowed. Add and Insert here do not check it.
			return 1;
		}
	}
	/// <summary>
	/// This method determines the maximum amount of /@classCode occurences for this constraint.
	/// </summary>
	internal static int GetclassCodeMaxCount() {
		return 1;
	}

	/// <summary>
	/// This method is used to determine the current number of /@classCode occurrences.
	/// </summary>
	/// <returns>Current count.</returns>
	internal int GetclassCodeCount() {
		// The empty namespace matches an unqualified classCode attribute only.
		return DomChildCount(NodeType.Attribute, "", "classCode");
	}
	/// <summary>
	/// This property is used to determine the current number of /@classCode occurrences.
	/// </summary>
	internal int classCodeCount {
		get {
		return DomChildCount(NodeType.Attribute, "", "classCode");
		}
	}

	/// <summary>
	/// This method is used to determine the presence of at least one /@classCode occurrence.
	/// </summary>
	/// <returns>Returns 'true' if instance is present.</returns>
	internal bool HasclassCode() {
		return HasDomChild(NodeType.Attribute, "", "classCode");
	}


	/// <summary>
	/// This method is used to get a new /@classCode instance.
	/// </summary>
	/// <returns>An instance of the classCodeAttrCount constraint object.</returns>
	internal EntityClassDevice NewclassCode() {
		// Returns a detached value. Nothing is written until it is added, inserted or replaced.
		return new EntityClassDevice();
	}

	/// <summary>
	/// This method provides indexed access to the class collection.
	/// </summary>
	/// <param name="index">Index within the collection.</param>
	/// <returns>The classCodeAttrCount constraint object at the specified index.</returns>
	internal EntityClassDevice GetclassCodeAt(int index) {
		// Reads the classCode text at the index and wraps it as an EntityClassDevice value.
		return new EntityClassDevice(Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "classCode", index)));
	}

	/// <summary>
	/// This method returns an initial XmlNode for collection traversal.
	/// </summary>
	/// <returns>Initial XmlNode for collection traversal.</returns>
	internal System.Xml.XmlNode GetStartingclassCodeCursor() {
		// Start of a cursor walk over classCode. Advance until the result is null.
		return GetDomFirstChild(NodeType.Attribute, "", "classCode");
	}

	/// <summary>
	/// This method returns an iterative XmlNode for collection traversal.
	/// </summary>
	/// <returns>Progressed XmlNode for collection traversal.</returns>
	internal System.Xml.XmlNode GetAdvancedclassCodeCursor(System.Xml.XmlNode curNode) {
		// Moves to the next classCode after curNode.
		return GetDomNextChild(NodeType.Attribute, "", "classCode", curNode);
	}

	/// <summary>
	/// This method returns the classCode value for a given XmlNode.
	/// </summary>
	/// <returns>classCode value at the given XmlNode.</returns>
	internal EntityClassDevice GetclassCodeValueAtCursor(XmlNode curNode) {
		// A null cursor means the walk has ended, and reading it throws XmlException.
		if (curNode == null) {
			throw new XmlException("Out of range");
		}
		// Reads the attribute text straight from the cursor node.
		return new EntityClassDevice(curNode.Value);
	}
	/// <summary>
	/// This method provides access to the  /@classCode without indexing.
	/// </summary>
	/// <returns>The classCodeAttrCount constraint.</returns>
	internal EntityClassDevice GetclassCode() {
		// Always reads index 0. Check HasclassCode first.
		return GetclassCodeAt(0);
	}

	/// <summary>
	/// This property provides access to the /@classCode without indexing.
	/// </summary>
	/// <returns>The classCodeAttrCount constraint.</returns>
	internal EntityClassDevice classCode {
		get {
			return GetclassCodeAt(0);
		}
	}

	/// <summary>
	/// This method removes the /@classCode at the specified index.
	/// </summary>
	/// <param name="index">The unedited index as supplied to 'Get'.</param>
	internal void RemoveclassCodeAt(int index) {
		RemoveDomChildAt(NodeType.Attribute, "", "classCode", index);
	}
	/// <summary>
	/// This method removes the /@classCode at the specified position.
	/// </summary>
	internal void RemoveclassCode() {
		// Removes only index 0, which is enough given the max count of 1.
		RemoveclassCodeAt(0);
	}
	/// <summary>
	/// This method adds a classCode constraint item to this class collection.
	/// </summary>
	/// <param name="newValue">The new item for this collection.</param>
	internal void AddclassCode(EntityClassDevice newValue){
		// A null value writes nothing, and the call returns quietly.
		if(!newValue.IsNull()){
			AppendDomChild(NodeType.Attribute, "", "classCode", newValue.ToString());
		}
	}
	/// <summary>
	/// This method inserts a classCode constraint item to this class collection.
	/// </summary>
	/// <param name="newValue">The item to be inserted.</param>
	/// <param name="index">The unedited index as supplied to 'Get'.</param>
	internal void InsertclassCodeAt(EntityClassDevice newValue, int index) {
		// A null value is ignored, so the insert silently does nothing.
		if(!newValue.IsNull())
		{
			InsertDomChildAt(NodeType.Attribute, "", "classCode", index, newValue.ToString());
		}
	}
	/// <summary>
	/// This method replaces a classCodeAttrCount constraint item in this class collection.
	/// </summary>
	/// <param name="newValue">The new item.</param>
	/// <param name="index">The unedited index as supplied to 'Get'.</param>
	internal void ReplaceclassCodeAt(EntityClassDevice newValue, int index) {
		// Writes the value's text over the classCode attribute at index.
		ReplaceDomChildAt(NodeType.Attribute, "", "classCode", index, newValue.ToString());
	}
	#endregion //classCode Collection

	#region determinerCode Collection

	/// <summary>
	///This class defines accessors for the determinerCodeAttrCount constraint.
	///</summary>
	internal class determinerCodeCollection : IEnumerable  {
 		private POCD_MT000040_AuthoringDevice parent;
		internal POCD_MT000040_AuthoringDevice Parent {
			set {
				parent = value;
			}
		}
		
		/// <summary>
		/// Method defines an enumerator for this collection.
		/// </summary>
		/// <returns>IEnumerator-Interface</returns>
		IEnumerator IEnumerable.GetEnumerator() {
			return new determinerCodeEnumerator (parent);
		}

		/// <summary>
		/// Method defines a strongly-typed enumerator for this collection.
		/// </summary>
		/// <returns>A determinerCodeEnumerator object.</returns>
		internal determinerCodeEnumerator GetEnumerator() {
			return new determinerCodeEnumerator (parent);
		}
	}

	/// <summary>
	/// This class defines an enumerator for determinerCodeAttrCount constraint items in a collection.
	/// </summary>
	internal class determinerCodeEnumerator: IEnumerator  {
		int nIndex;
 		private POCD_MT000040_AuthoringDevice parent;
		internal determinerCodeEnumerator(POCD_MT000040_AuthoringDevice par) {
			parent = par;
			// Starts before the first item. MoveNext must be called before Current.
			nIndex = -1;
		}
		
		/// <summary>
		/// Method sets the position to the beginning of the collection.
		/// </summary>
		public void Reset() {
			nIndex = -1;
		}
		
		/// <summary>
		/// Method progresses the index by one.
		/// </summary>
		/// <returns>Returns true if the index of the enumerator is still within collection bounds.</returns>
		public bool MoveNext() {
			nIndex++;
			// The count is evaluated live against the XML. An absent determinerCode gives 0 and an
			// empty walk.
			return (nIndex< parent.determinerCodeCount);
		}

		/// <summary>
		/// Method defines an enumerator for this collection.
		/// </summary>
		/// <returns>Current object value.</returns>
		object IEnumerator.Current {
			get {
				return Current;
			}
		}

		/// <summary>
		/// Method defines a strongly-typed enumerator for this collection.
		/// </summary>
		/// <returns>Current determinerCodeAttrCount constraint object</returns>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current {
			get {
				// Each read builds a new SchemaString from the attribute text. Editing it does not
				// change the document.
				return parent.GetdeterminerCodeAt(nIndex);
			}
		}
	}

	/// <summary>
	/// This property determines the minimum amount of /@determinerCode occurences for this constraint.
	/// </summary>
	internal static int determinerCodeMinCount {
		get {
			return 0;
		}
	}

	/// <summary>
	/// This method determines the minimum amount of /@determinerCode occurences for this constraint.
	/// </summary>
	internal static int GetdeterminerCodeMinCount() {
		return 0;
	}


	/// <summary>
	/// This method determines the maximum amount of /@determinerCode occurences for this constraint.
	/// </summary>
	internal static int determinerCodeMaxCount {
		get {
			// At most one determinerCode is allowed. Add and Insert here do not check it.
			return 1;
		}
	}
	/// <summary>
	/// This method determines the maximum amount of /@determinerCode occurences for this constraint.
	/// </summary>
	internal static int GetdeterminerCodeMaxCount() {
		return 1;
	}

	/// <summary>
	/// This method is used to determine the current number of /@determinerCode occurrences.
	/// </summary>
	/// <returns>Current count.</returns>
	internal int GetdeterminerCodeCount() {
		// The empty namespace matches an unqualified determinerCode attribute only.
		return DomChildCount(NodeType.Attribute, "", "determinerCode");
	}
	/// <summary>
	/// This property is used to determine the current number of /@determinerCode occurrences.
	/// </summary>
	internal int determinerCodeCount {
		get {
		return DomChildCount(NodeType.Attribute, "", "determinerCode");
		}
	}

	/// <summary>
	/// This method is used to determine the presence of at least one /@determinerCode occurrence.
	/// </summary>
	/// <returns>Returns 'true' if instance is present.</returns>
	internal bool HasdeterminerCode() {
		return HasDomChild(NodeType.Attribute, "", "determinerCode");
	}


	/// <summary>
	/// This method is used to get a new /@determinerCode instance.
	/// </summary>
	/// <returns>An instance of the determinerCodeAttrCount constraint object.</returns>
	internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewdeterminerCode() {
		// Returns a detached value. Nothing is written until it is added, inserted or replaced.
		return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
	}

	/// <summary>
	/// This method provides indexed access to the class collection.
	/// </summary>
	/// <param name="index">Index within the collection.</param>
	/// <returns>The determinerCodeAttrCount constraint object at the specified index.</returns>
	internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetdeterminerCodeAt(int index) {
		// Reads the determinerCode text at the index and wraps it as a SchemaString.
		return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "determinerCode", index)));
	}

	/// <summary>
	/// This method returns an initial XmlNode for collection traversal.
	/// </summary>
	/// <returns>Initial XmlNode for collection traversal.</returns>
	internal System.Xml.XmlNode GetStartingdeterminerCodeCursor() {
		// Start of a cursor walk over determinerCode. Advance until the result is null.
		return GetDomFirstChild(NodeType.Attribute, "", "determinerCode");
	}

	/// <summary>
	/// This method returns an iterative XmlNode for collection traversal.
	/// </summary>
	/// <returns>Progressed XmlNode for collection traversal.</returns>
	internal System.Xml.XmlNode GetAdvanceddeterminerCodeCursor(System.Xml.XmlNode curNode) {
		// Moves to the next determinerCode after curNode.
		return GetDomNextChild(NodeType.Attribute, "", "determinerCode", curNode);
	}

	/// <summary>
	/// This method returns the determinerCode value for a given XmlNode.
	/// </summary>
	/// <returns>determinerCode value at the given XmlNode.</returns>
	internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetdeterminerCodeValueAtCursor(XmlNode curNode) {
		// A null cursor means the walk has ended, and reading it throws XmlException.
		if (curNode == null) {
			throw new XmlException("Out of range");
		}
		// Reads the attribute text straight from the cursor node.
		return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.Value);
	}
	/// <summary>
	/// This method provides access to the  /@determinerCode without indexing.
	/// </summary>
	/// <returns>The determinerCodeAttrCount constraint.</returns>
	internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetdeterminerCode() {
		// Always reads index 0. Check HasdeterminerCode first.
		return GetdeterminerCodeAt(0);
	}

	/// <summary>
	/// This property provides access to the /@determinerCode without indexing.
	/// </summary>
	/// <returns>The determinerCodeAttrCount constraint.</returns>
	internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString determinerCode {
		get {
			return GetdeterminerCodeAt(0);
		}
	}

	/// <summary>
	/// This method removes the /@determinerCode at the specified index.
	/// </summary>
	/// <param name="index">The unedited index as supplied to 'Get'.</param>
	internal void RemovedeterminerCodeAt(int index) {
		RemoveDomChildAt(NodeType.Attribute, "", "determinerCode", index);
	}
	/// <summary>
	/// This method removes the /@determinerCode at the specified position.
	/// </summary>
	internal void RemovedeterminerCode() {
		// Removes only index 0, which is enough given the max count of 1.
		RemovedeterminerCodeAt(0);
	}
	/// <summary>
	/// This method adds a determinerCode constraint item to this class collection.
	/// </summary>
	/// <param name="newValue">The new item for this collection.</param>
	internal void AdddeterminerCode(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue){
		// A null value writes nothing, and the call returns quietly.
		if(!newValue.IsNull()){
			AppendDomChild(NodeType.Attribute, "", "determinerCode", newValue.ToString());
		}
	}
	/// <summary>
	/// This method inserts a determinerCode constraint item to this class collection.
	/// </summary>
	/// <param name="newValue">The item to be inserted.</param>
	/// <param name="index">The unedited index as supplied to 'Get'.</param>
	internal void InsertdeterminerCodeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index) {
		// A null value is ignored, so the insert silently does nothing.
		if(!newValue.IsNull())
		{
			InsertDomChildAt(NodeType.Attribute, "", "determinerCode", index, newValue.ToString());
		}
	}
	/// <summary>
	/// This method replaces a determinerCodeAttrCount constraint item in this class collection.
	/// </summary>
	/// <param name="newValue">The new item.</param>
	/// <param name="index">The unedited index as supplied to 'Get'.</param>
	internal void ReplacedeterminerCodeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index) {
		// Writes the value's text over the determinerCode attribute at index.
		ReplaceDomChildAt(NodeType.Attribute, "", "determinerCode", index, newValue.ToString());
	}
	#endregion //determinerCode Collection

	#region realmCode Collection

	/// <summary>
	///This class defines accessors for the realmCodeElemCount constraint.
	///</summary>
	internal class realmCodeCollection : IEnumerable  {
 		private POCD_MT000040_AuthoringDevice parent;
		internal POCD_MT000040_AuthoringDevice Parent {
			set {
				parent = value;
			}
		}
		
		/// <summary>
		/// Method defines an enumerator for this collection.
		/// </summary>
		/// <returns>IEnumerator-Interface</returns>
		IEnumerator IEnumerable.GetEnumerator() {
			return new realmCodeEnumerator (parent);
		}

		/// <summary>
		/// Method defines a strongly-typed enumerator for this collection.
		/// </summary>
		/// <returns>A realmCodeEnumerator object.</returns>
		internal realmCodeEnumerator GetEnumerator() {
			return new realmCodeEnumerator (parent);
		}
	}

	/// <summary>
	/// This class defines an enumerator for realmCodeElemCount constraint items in a collection.
	/// </summary>
	internal class realmCodeEnumerator: IEnumerator  {
		int nIndex;
 		private POCD_MT000040_AuthoringDevice parent;
		internal realmCodeEnumerator(POCD_MT000040_AuthoringDevice par) {
			parent = par;
			// Starts before the first item. MoveNext must be called before Current.
			nIndex = -1;
		}
		
		/// <summary>
		/// Method sets the position to the beginning of the collection.
		/// </summary>
		public void Reset() {
			nIndex = -1;
		}
		
		/// <summary>
		/// Method progresses the index by one.
		/// </summary>
		/// <returns>Returns true if the index of the enumerator is still within collection bounds.</returns>
		public bool MoveNext() {
			nIndex++;
			// The count is evaluated live. Since realmCode is unbounded, removing the current item
			// inside the loop makes the next index skip one element.
			return (nIndex< parent.realmCodeCount);
		}

		/// <summary>
		/// Method defines an enumerator for this collection.
		/// </summary>
		/// <returns>Current object value.</returns>
		object IEnumerator.Current {
			get {
				return Current;
			}
		}

		/// <summary>
		/// Method defines a strongly-typed enumerator for this collection.
		/// </summary>
		/// <returns>Current realmCodeElemCount constraint object</returns>
		internal CS2 Current {
			get {
				// Wraps the element node at this index. Because the wrapper shares the node, edits
				// through it change the document.
				return parent.GetrealmCodeAt(nIndex);
			}
		}
	}

	/// <summary>
	/// This property determines the minimum amount of realmCode occurences for this constraint.
	/// </summary>
	internal static int realmCodeMinCount {
		get {
			return 0;
		}
	}

	/// <summary>
	/// This method determines the minimum amount of realmCode occurences for this constraint.
	/// </summary>
	internal static int GetrealmCodeMinCount() {
		return 0;
	}


	/// <summary>
	/// This method determines the maximum amount of realmCode occurences for this constraint.
	/// </summary>
	internal static int realmCodeMaxCount {
		get {
			// Int32.MaxValue stands for no upper limit on realmCode occurrences.
			return Int32.MaxValue;
		}
	}
	/// <summary>
	/// This method determines the maximum amount of realmCode occurences for this constraint.
	/// </summary>
	internal static int GetrealmCodeMaxCount() {
		return Int32.MaxValue;
	}

	/// <summary>
	/// This method is used to determine the current number of realmCode occurrences.
	/// </summary>
	/// <returns>Current count.</returns>
	internal int GetrealmCodeCount() {
		// Only realmCode elements in the urn:hl7-org:v3 namespace are counted. A same-named
		// element in another namespace is ignored.
		return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
	}
	/// <summary>
	/// This property is used to determine the current number of realmCode occurrences.
	/// </summary>
	internal int realmCodeCount {
		get {
		return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}
	}

	/// <summary>
	/// This method is used to determine the presence of at least one realmCode occurrence.
	/// </summary>
	/// <returns>Returns 'true' if instance is present.</returns>
	internal bool HasrealmCode() {
		return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
	}


	/// <summary>
	/// This method is used to get a new realmCode instance.
	/// </summary>
	/// <returns>An instance of the realmCodeElemCount constraint object.</returns>
	internal CS2 NewrealmCode() {
		// The element is created by this node's owner document so it can later be attached here,
		// but it is not yet in the tree. Call AddrealmCode or InsertrealmCodeAt to place it.
		return new CS2((XmlNode)domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"));
	}

	/// <summary>
	/// This method provides indexed access to the class collection.
	/// </summary>
	/// <param name="index">Index within the collection.</param>
	/// <returns>The realmCodeElemCount constraint object at the specified index.</returns>
	internal CS2 GetrealmCodeAt(int index) {
		// Wraps the element found at this index among realmCode children. Index 0 is the first
		// realmCode in document order.
		return new CS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index));
	}

	/// <summary>
	/// This method returns an initial XmlNode for collection traversal.
	/// </summary>
	/// <returns>Initial XmlNode for collection traversal.</returns>
	internal System.Xml.XmlNode GetStartingrealmCodeCursor() {
		// Start of a cursor walk over realmCode. Advance with GetAdvancedrealmCodeCursor until the
		// result is null.
		return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
	}

	/// <summary>
	/// This method returns an iterative XmlNode for collection traversal.
	/// </summary>
	/// <returns>Progressed XmlNode for collection traversal.</returns>
	internal System.Xml.XmlNode GetAdvancedrealmCodeCursor(System.Xml.XmlNode curNode) {
		// Moves to the next realmCode element after curNode. If curNode has been removed from the
		// tree, continuing from it is not meaningful.
		return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode);
	}

	/// <summary>
	/// This method returns the realmCode value for a given XmlNode.
	/// </summary>
	/// <returns>realmCode value at the given XmlNode.</returns>
	internal CS2 GetrealmCodeValueAtCursor(XmlNode curNode) {
		// A null cursor means the walk has ended, and reading it throws XmlException.
		if (curNode == null) {
			throw new XmlException("Out of range");
		}
		// Wraps the cursor node itself, so edits through the result change the document.
		return new CS2(curNode);
	}
	/// <summary>
	/// This method provides access to the  realmCode without indexing.
	/// </summary>
	/// <returns>The realmCodeElemCount constraint.</returns>
	internal CS2 GetrealmCode() {
		// Returns only the first realmCode, even when several exist.
		return GetrealmCodeAt(0);
	}

	/// <summary>
	/// This property provides access to the realmCode without indexing.
	/// </summary>
	/// <returns>The realmCodeElemCount constraint.</returns>
	internal CS2 realmCode {
		get {
			return GetrealmCodeAt(0);
		}
	}

	/// <summary>
	/// This method removes the realmCode at the specified index.
	/// </summary>
	/// <param name="index">The unedited index as supplied to 'Get'.</param>
	internal void RemoverealmCodeAt(int index) {
		RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
	}
	/// <summary>
	/// This method removes the realmCode at the specified position.
	/// </summary>
	internal void RemoverealmCode() {
		// realmCode may occur any number of times, so this keeps removing the first occurrence
		// until none is left. An empty collection does nothing. Looping on index 0 avoids skipped
		// items, because every removal shifts the later ones down by one.
		while(HasrealmCode()){
			RemoverealmCodeAt(0);
		}
	}
	/// <summary>
	/// This method adds a realmCode constraint item to this class collection.
	/// </summary>
	/// <param name="newValue">The new item for this collection.</param>
	internal void AddrealmCode(CS2 newValue){
		// Appends the element under the urn:hl7-org:v3 namespace. Since realmCode is unbounded,
		// repeated calls add further occurrences.
		AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
	}
	/// <summary>
	/// This method inserts a realmCode constraint item to this class collection.
	/// </summary>
	/// <param name="newValue">The item to be inserted.</param>
	/// <param name="index">The unedited index as supplied to 'Get'.</param>
	internal void InsertrealmCodeAt(CS2 newValue, int index) {
		// Inserts at position index among the realmCode children, counted as in GetrealmCodeAt.
		InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
	}
	/// <summary>
	/// This method replaces a realmCodeElemCount constraint item in this class collection.
	/// </summary>
	/// <param name="newValue">The new item.</param>
	/// <param name="index">The unedited index as supplied to 'Get'.</param>
	internal void ReplacerealmCodeAt(CS2 newValue, int index) {
		// Replaces the realmCode at index with newValue's element.
		ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
	}
	#endregion //realmCode Collection

	#region typeId Collection

	/// <summary>
	///This class defines accessors for the typeIdElemCount constraint.
	///</summary>
	internal class typeIdCollection : IEnumerable  {
 		private POCD_MT000040_AuthoringDevice parent;
		internal POCD_MT000040_AuthoringDevice Parent {
			set {
				parent = value;
			}
		}
		
		/// <summary>
		/// Method defines an enumerator for this collection.
		/// </summary>
		/// <returns>IEnumerator-Interface</returns>
		IEnumerator IEnumerable.GetEnumerator() {
			return new typeIdEnumerator (parent);
		}

		/// <summary>
		/// Method defines a strongly-typed enumerator for this collection.
		/// </summary>
		/// <returns>A typeIdEnumerator object.</returns>
		internal typeIdEnumerator GetEnumerator() {
			return new typeIdEnumerator (parent);
		}
	}

	/// <summary>
	/// This class defines an enumerator for typeIdElemCount constraint items in a collection.
	/// </summary>
	internal class typeIdEnumerator: IEnumerator  {
		int nIndex;
 		private POCD_MT000040_AuthoringDevice parent;
		internal typeIdEnumerator(POCD_MT000040_AuthoringDevice par) {
			parent = par;
			// Starts before the first item. MoveNext must be called before Current.
			nIndex = -1;
		}
		
		/// <summary>
		/// Method sets the position to the beginning of the collection.
		/// </summary>
		public void Reset() {
			nIndex = -1;
		}
		
		/// <summary>
		/// Method progresses the index by one.
		/// </summary>
		/// <returns>Returns true if the index of the enumerator is still within collection bounds.</returns>
		public bool MoveNext() {
			nIndex++;
			// The count is evaluated live against the typeId elements.
			return (nIndex< parent.typeIdCount);
		}

		/// <summary>
		/// Method defines an enumerator for this collection.
		/// </summary>
		/// <returns>Current object value.</returns>
		object IEnumerator.Current {
			get {
				return Current;
			}
		}

		/// <summary>
		/// Method defines a strongly-typed enumerator for this collection.
		/// </summary>
		/// <returns>Current typeIdElemCount constraint object</returns>
		internal POCD_MT000040_InfrastructureRoot_typeId Current {
			get {
				// Wraps the typeId element at this index, so edits through it change the document.
				return parent.GettypeIdAt(nIndex);
			}
		}
	}

	/// <summary>
	/// This property determines the minimum amount of typeId occurences for this constraint.
	/// </summary>
	internal static int typeIdMinCount {
		get {
			return 0;
		}
	}

	/// <summary>
	/// This method determines the minimum amount of typeId occurences for this constraint.
	/// </summary>
	internal static int GettypeIdMinCount() {
		return 0;
	}


	/// <summary>
	/// This method determines the maximum amount of typeId occurences for this constraint.
	/// </summary>
	internal static int typeIdMaxCount {
		get {
			// At most one typeId is allowed. Add and Insert here do not check it.
			return 1;
		}
	}
	/// <summary>
	/// This method determines the maximum amount of typeId occurences for this constraint.
	/// </summary>
	internal static int GettypeIdMaxCount() {
		return 1;
	}

	/// <summary>
	/// This method is used to determine the current number of typeId occurrences.
	/// </summary>
	/// <returns>Current count.</returns>
	internal int GettypeIdCount() {
		// Only typeId elements in the urn:hl7-org:v3 namespace are counted.
		return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");
	}
	/// <summary>
	/// This property is used to determine the current number of typeId occurrences.
	/// </summary>
	internal int typeIdCount {
		get {
		return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}
	}

	/// <summary>
	/// This method is used to determine the presence of at least one typeId occurrence.
	/// </summary>
	/// <returns>Returns 'true' if instance is present.</returns>
	internal bool HastypeId() {
		return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
	}


	/// <summary>
	/// This method is used to get a new typeId instance.
	/// </summary>
	/// <returns>An instance of the typeIdElemCount constraint object.</returns>
	internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId() {
		// The element is created in this node's document but left detached until AddtypeId or
		// InserttypeIdAt places it.
		return new POCD_MT000040_InfrastructureRoot_typeId((XmlNode)domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"));
	}

	/// <summary>
	/// This method provides indexed access to the class collection.
	/// </summary>
	/// <param name="index">Index within the collection.</param>
	/// <returns>The typeIdElemCount constraint object at the specified index.</returns>
	internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index) {
		// Wraps the typeId element at this index.
		return new POCD_MT000040_InfrastructureRoot_typeId(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index));
	}

	/// <summary>
	/// This method returns an initial XmlNode for collection traversal.
	/// </summary>
	/// <returns>Initial XmlNode for collection traversal.</returns>
	internal System.Xml.XmlNode GetStartingtypeIdCursor() {
		// Start of a cursor walk over typeId. Advance until the result is null.
		return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
	}

	/// <summary>
	/// This method returns an iterative XmlNode for collection traversal.
	/// </summary>
	/// <returns>Progressed XmlNode for collection traversal.</returns>
	internal System.Xml.XmlNode GetAdvancedtypeIdCursor(System.Xml.XmlNode curNode) {
		// Moves to the next typeId after curNode.
		return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode);
	}

	/// <summary>
	/// This method returns the typeId value for a given XmlNode.
	/// </summary>
	/// <returns>typeId value at the given XmlNode.</returns>
	internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(XmlNode curNode) {
		// A null cursor means the walk has ended, and reading it throws XmlException.
		if (curNode == null) {
			throw new XmlException("Out of range");
		}
		return new POCD_MT000040_InfrastructureRoot_typeId(curNode);
	}
	/// <summary>
	/// This method provides access to the  typeId without indexing.
	/// </summary>
	/// <returns>The typeIdElemCount constraint.</returns>
	internal POCD_MT000040_InfrastructureRoot_typeId GettypeId() {
		// Always reads index 0. Check HastypeId first.
		return GettypeIdAt(0);
	}

	/// <summary>
	/// This property provides access to the typeId without indexing.
	/// </summary>
	/// <returns>The typeIdElemCount constraint.</returns>
	internal POCD_MT000040_InfrastructureRoot_typeId typeId {
		get {
			return GettypeIdAt(0);
		}
	}

	/// <summary>
	/// This method removes the typeId at the specified index.
	/// </summary>
	/// <param name="index">The unedited index as supplied to 'Get'.</param>
	internal void RemovetypeIdAt(int index) {
		RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index);
	}
	/// <summary>
	/// This method removes the typeId at the specified position.
	/// </summary>
	internal void RemovetypeId() {
		// Removes only the first typeId. A document holding more than one keeps the rest.
		RemovetypeIdAt(0);
	}
	/// <summary>
	/// This method adds a typeId constraint item to this class collection.
	/// </summary>
	/// <param name="newValue">The new item for this collection.</param>
	internal void AddtypeId(POCD_MT000040_InfrastructureRoot_typeId newValue){
		// Appends a typeId. A second call produces a second element beyond the max count of 1.
		AppendDomElement("urn:hl7-org:v3", "typeId", newValue);
	}
	/// <summary>
	/// This method inserts a typeId constraint item to this class collection.
	/// </summary>
	/// <param name="newValue">The item to be inserted.</param>
	/// <param name="index">The unedited index as supplied to 'Get'.</param>
	internal void InserttypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index) {
		InsertDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
	}
	/// <summary>
	/// This method replaces a typeIdElemCount constraint item in this class collection.
	/// </summary>
	/// <param name="newValue">The new item.</param>
	/// <param name="index">The unedited index as supplied to 'Get'.</param>
	internal void ReplacetypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index) {
		ReplaceDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
	}
	#endregion //typeId Collection

	#region templateId Collection

	/// <summary>
	///This class defines accessors for the templateIdElemCount constraint.
	///</summary>
	internal class templateIdCollection : IEnumerable  {
 		private POCD_MT000040_AuthoringDevice parent;
		internal POCD_MT000040_AuthoringDevice Parent {
			set {
				parent = value;
			}
		}
		
		/// <summary>
		/// Method defines an enumerator for this collection.
		/// </summary>
		/// <returns>IEnumerator-Interface</returns>
		IEnumerator IEnumerable.GetEnumerator() {
			return new templateIdEnumerator (parent);
		}

		/// <summary>
		/// Method defines a strongly-typed enumerator for this collection.
		/// </summary>
		/// <returns>A templateIdEnumerator object.</returns>
		internal templateIdEnumerator GetEnumerator() {
			return new templateIdEnumerator (parent);
		}
	}

	/// <summary>
	/// This class defines an enumerator for templateIdElemCount constraint items in a collection.
	/// </summary>
	internal class templateIdEnumerator: IEnumerator  {
		int nIndex;
 		private POCD_MT000040_AuthoringDevice parent;
		internal templateIdEnumerator(POCD_MT000040_AuthoringDevice par) {
			parent = par;
			// Starts before the first item. MoveNext must be called before Current.
			nIndex = -1;
		}
		
		/// <summary>
		/// Method sets the position to the beginning of the collection.
		/// </summary>
		public void Reset() {
			nIndex = -1;
		}
		
		/// <summary>
		/// Method progresses the index by one.
		/// </summary>
		/// <returns>Returns true if the index of the enumerator is still within collection bounds.</returns>
		public bool MoveNext() {
			nIndex++;
			// The count is evaluated live. Inserting or removing templateId elements during a
			// foreach changes the positions visited.
			return (nIndex< parent.templateIdCount);
		}

		/// <summary>
		/// Method defines an enumerator for this collection.
		/// </summary>
		/// <returns>Current object value.</returns>
		object IEnumerator.Current {
			get {
				return Current;
			}
		}

		/// <summary>
		/// Method defines a strongly-typed enumerator for this collection.
		/// </summary>
		/// <returns>Current templateIdElemCount constraint object</returns>
		internal II Current {
			get {
				// Wraps the templateId element at this index, so edits through it change the
				// document.
				return parent.GettemplateIdAt(nIndex);
			}
		}
	}

	/// <summary>
	/// This property determines the minimum amount of templateId occurences for this constraint.
	/// </summary>
	internal static int templateIdMinCount {
		get {
			return 0;
		}
	}

	/// <summary>
	/// This method determines the minimum amount of templateId occurences for this constraint.
	/// </summary>
	internal static int GettemplateIdMinCount() {
		return 0;
	}


	/// <summary>
	/// This method determines the maximum amount of templateId occurences for this constraint.
	/// </summary>
	internal static int templateIdMaxCount {
		get {
			// Int32.MaxValue stands for no upper limit on templateId occurrences.
			return Int32.MaxValue;
		}
	}
	/// <summary>
	/// This method determines the maximum amount of templateId occurences for this constraint.
	/// </summary>
	internal static int GettemplateIdMaxCount() {
		return Int32.MaxValue;
	}

	/// <summary>
	/// This method is used to determine the current number of templateId occurrences.
	/// </summary>
	/// <returns>Current count.</returns>
	internal int GettemplateIdCount() {
		// Only templateId elements in the urn:hl7-org:v3 namespace are counted.
		return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");
	}
	/// <summary>
	/// This property is used to determine the current number of templateId occurrences.
	/// </summary>
	internal int templateIdCount {
		get {
		return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}
	}

	/// <summary>
	/// This method is used to determine the presence of at least one templateId occurrence.
	/// </summary>
	/// <returns>Returns 'true' if instance is present.</returns>
	internal bool HastemplateId() {
		return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
	}


	/// <summary>
	/// This method is used to get a new templateId instance.
	/// </summary>
	/// <returns>An instance of the templateIdElemCount constraint object.</returns>
	internal II NewtemplateId() {
		// The element is created in this node's document but left detached until AddtemplateId or
		// InserttemplateIdAt places it.
		return new II((XmlNode)domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"));
	}

	/// <summary>
	/// This method provides indexed access to the class collection.
	/// </summary>
	/// <param name="index">Index within the collection.</param>
	/// <returns>The templateIdElemCount constraint object at the specified index.</returns>
	internal II GettemplateIdAt(int index) {
		// Wraps the templateId element at this index. Index 0 is the first in document order.
		return new II(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index));
	}

	/// <summary>
	/// This method returns an initial XmlNode for collection traversal.
	/// </summary>
	/// <returns>Initial XmlNode for collection traversal.</returns>
	internal System.Xml.XmlNode GetStartingtemplateIdCursor() {
		// Start of a cursor walk over templateId. Advance until the result is null.
		return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
	}

	/// <summary>
	/// This method returns an iterative XmlNode for collection traversal.
	/// </summary>
	/// <returns>Progressed XmlNode for collection traversal.</returns>
	internal System.Xml.XmlNode GetAdvancedtemplateIdCursor(System.Xml.XmlNode curNode) {
		// Moves to the next templateId element after curNode.
		return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode);
	}

	/// <summary>
	/// This method returns the templateId value for a given XmlNode.
	/// </summary>
	/// <returns>templateId value at the given XmlNode.</returns>
	internal II GettemplateIdValueAtCursor(XmlNode curNode) {
		// A null cursor means the walk has ended, and reading it throws XmlException.
		if (curNode == null) {
			throw new XmlException("Out of range");
		}
		return new II(curNode);
	}
	/// <summary>
	/// This method provides access to the  templateId without indexing.
	/// </summary>
	/// <returns>The templateIdElemCount constraint.</returns>
	internal II GettemplateId() {
		// Returns only the first templateId, even when several exist.
		return GettemplateIdAt(0);
	}

	/// <summary>
	/// This property provides access to the templateId without indexing.
	/// </summary>
	/// <returns>The templateIdElemCount constraint.</returns>
	internal II templateId {
		get {
			return GettemplateIdAt(0);
		}
	}

	/// <summary>
	/// This method removes the templateId at the specified index.
	/// </summary>
	/// <param name="index">The unedited index as supplied to 'Get'.</param>
	internal void RemovetemplateIdAt(int index) {
		RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index);
	}
	/// <summary>
	/// This method removes the templateId at the specified position.
	/// </summary>
	internal void RemovetemplateId() {
		// templateId has no upper count, so the whole set is cleared the same way: always remove
		// index 0 while any remain.
		while(HastemplateId()){
			RemovetemplateIdAt(0);
		}
	}
	/// <summary>
	/// This method adds a templateId constraint item to this class collection.
	/// </summary>
	/// <param name="newValue">The new item for this collection.</param>
	internal void AddtemplateId(II newValue){
		// Appends a further templateId. Any number is allowed.
		AppendDomElement("urn:hl7-org:v3", "templateId", newValue);
	}
	/// <summary>
	/// This method inserts a templateId constraint item to this class collection.
	/// </summary>
	/// <param name="newValue">The item to be inserted.</param>
	/// <param name="index">The unedited index as supplied to 'Get'.</param>
	internal void InserttemplateIdAt(II newValue, int index) {
		InsertDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
	}
	/// <summary>
	/// This method replaces a templateIdElemCount constraint item in this class collection.
	/// </summary>
	/// <param name="newValue">The new item.</param>
	/// <param name="index">The unedited index as supplied to 'Get'.</param>
	internal void ReplacetemplateIdAt(II newValue, int index) {
		ReplaceDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
	}
	#endregion //templateId Collection

	#region code Collection

	/// <summary>
	///This class defines accessors for the codeElemCount constraint.
	///</summary>
	internal class codeCollection : IEnumerable  {
 		private POCD_MT000040_AuthoringDevice parent;
		internal POCD_MT000040_AuthoringDevice Parent {
			set {
				parent = value;
			}
		}
		
		/// <summary>
		/// Method defines an enumerator for this collection.
		/// </summary>
		/// <returns>IEnumerator-Interface</returns>
		IEnumerator IEnumerable.GetEnumerator() {
			return new codeEnumerator (parent);
		}

		/// <summary>
		/// Method defines a strongly-typed enumerator for this collection.
		/// </summary>
		/// <returns>A codeEnumerator object.</returns>
		internal codeEnumerator GetEnumerator() {
			return new codeEnumerator (parent);
		}
	}

	/// <summary>
	/// This class defines an enumerator for codeElemCount constraint items in a collection.
	/// </summary>
	internal class codeEnumerator: IEnumerator  {
		int nIndex;
 		private POCD_MT000040_AuthoringDevice parent;
		internal codeEnumerator(POCD_MT000040_AuthoringDevice par) {
			parent = par;
			// Starts before the first item. MoveNext must be called before Current.
			nIndex = -1;
		}
		
		/// <summary>
		/// Method sets the position to the beginning of the collection.
		/// </summary>
		public void Reset() {
			nIndex = -1;
		}
		
		/// <summary>
		/// Method progresses the index by one.
		/// </summary>
		/// <returns>Returns true if the index of the enumerator is still within collection bounds.</returns>
		public bool MoveNext() {
			nIndex++;
			// The count is evaluated live against the code elements.
			return (nIndex< parent.codeCount);
		}

		/// <summary>
		/// Method defines an enumerator for this collection.
		/// </summary>
		/// <returns>Current object value.</returns>
		object IEnumerator.Current {
			get {
				return Current;
			}
		}

		/// <summary>
		/// Method defines a strongly-typed enumerator for this collection.
		/// </summary>
		/// <returns>Current codeElemCount constraint object</returns>
		internal CE Current {
			get {
				// Wraps the code element at this index, so edits through it change the document.
				return parent.GetcodeAt(nIndex);
			}
		}
	}

	/// <summary>
	/// This property determines the minimum amount of code occurences for this constraint.
	/// </summary>
	internal static int codeMinCount {
		get {
			return 0;
		}
	}

	/// <summary>
	/// This method determines the minimum amount of code occurences for this constraint.
	/// </summary>
	internal static int GetcodeMinCount() {
		return 0;
	}


	/// <summary>
	/// This method determines the maximum amount of code occurences for this constraint.
	/// </summary>
	internal static int codeMaxCount {
		get {
			// At most one code is allowed. Add and Insert here do not check it.
			return 1;
		}
	}
	/// <summary>
	/// This method determines the maximum amount of code occurences for this constraint.
	/// </summary>
	internal static int GetcodeMaxCount() {
		return 1;
	}

	/// <summary>
	/// This method is used to determine the current number of code occurrences.
	/// </summary>
	/// <returns>Current count.</returns>
	internal int GetcodeCount() {
		// Only code elements in the urn:hl7-org:v3 namespace are counted.
		return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "code");
	}
	/// <summary>
	/// This property is used to determine the current number of code occurrences.
	/// </summary>
	internal int codeCount {
		get {
		return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "code");
		}
	}

	/// <summary>
	/// This method is used to determine the presence of at least one code occurrence.
	/// </summary>
	/// <returns>Returns 'true' if instance is present.</returns>
	internal bool Hascode() {
		return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "code");
	}


	/// <summary>
	/// This method is used to get a new code instance.
	/// </summary>
	/// <returns>An instance of the codeElemCount constraint object.</returns>
	internal CE Newcode() {
		// The element is created in this node's document but left detached until Addcode or
		// InsertcodeAt places it.
		return new CE((XmlNode)domNode.OwnerDocument.CreateElement("code", "urn:hl7-org:v3"));
	}

	/// <summary>
	/// This method provides indexed access to the class collection.
	/// </summary>
	/// <param name="index">Index within the collection.</param>
	/// <returns>The codeElemCount constraint object at the specified index.</returns>
	internal CE GetcodeAt(int index) {
		// Wraps the code element at this index.
		return new CE(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "code", index));
	}

	/// <summary>
	/// This method returns an initial XmlNode for collection traversal.
	/// </summary>
	/// <returns>Initial XmlNode for collection traversal.</returns>
	internal System.Xml.XmlNode GetStartingcodeCursor() {
		// Start of a cursor walk over code. Advance until the result is null.
		return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "code");
	}

	/// <summary>
	/// This method returns an iterative XmlNode for collection traversal.
	/// </summary>
	/// <returns>Progressed XmlNode for collection traversal.</returns>
	internal System.Xml.XmlNode GetAdvancedcodeCursor(System.Xml.XmlNode curNode) {
		// Moves to the next code after curNode.
		return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "code", curNode);
	}

	/// <summary>
	/// This method returns the code value for a given XmlNode.
	/// </summary>
	/// <returns>code value at the given XmlNode.</returns>
	internal CE GetcodeValueAtCursor(XmlNode curNode) {
		// A null cursor means the walk has ended, and reading it throws XmlException.
		if (curNode == null) {
			throw new XmlException("Out of range");
		}
		return new CE(curNode);
	}
	/// <summary>
	/// This method provides access to the  code without indexing.
	/// </summary>
	/// <returns>The codeElemCount constraint.</returns>
	internal CE Getcode() {
		// Always reads index 0. Check Hascode first.
		return GetcodeAt(0);
	}

	/// <summary>
	/// This property provides access to the code without indexing.
	/// </summary>
	/// <returns>The codeElemCount constraint.</returns>
	internal CE code {
		get {
			return GetcodeAt(0);
		}
	}

	/// <summary>
	/// This method removes the code at the specified index.
	/// </summary>
	/// <param name="index">The unedited index as supplied to 'Get'.</param>
	internal void RemovecodeAt(int index) {
		RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "code", index);
	}
	/// <summary>
	/// This method removes the code at the specified position.
	/// </summary>
	internal void Removecode() {
		// Removes only the first code. Any extra occurrences stay.
		RemovecodeAt(0);
	}
	/// <summary>
	/// This method adds a code constraint item to this class collection.
	/// </summary>
	/// <param name="newValue">The new item for this collection.</param>
	internal void Addcode(CE newValue){
		// Appends a code element in the urn:hl7-org:v3 namespace.
		AppendDomElement("urn:hl7-org:v3", "code", newValue);
	}
	/// <summary>
	/// This method inserts a code constraint item to this class collection.
	/// </summary>
	/// <param name="newValue">The item to be inserted.</param>
	/// <param name="index">The unedited index as supplied to 'Get'.</param>
	internal void InsertcodeAt(CE newValue, int index) {
		InsertDomElementAt("urn:hl7-org:v3", "code", index, newValue);
	}
	/// <summary>
	/// This method replaces a codeElemCount constraint item in this class collection.
	/// </summary>
	/// <param name="newValue">The new item.</param>
	/// <param name="index">The unedited index as supplied to 'Get'.</param>
	internal void ReplacecodeAt(CE newValue, int index) {
		ReplaceDomElementAt("urn:hl7-org:v3", "code", index, newValue);
	}
	#endregion //code Collection

	#region manufacturerModelName Collection

	/// <summary>
	///This class defines accessors for the manufacturerModelNameElemCount constraint.
	///</summary>
	internal class manufacturerModelNameCollection : IEnumerable  {
 		private POCD_MT000040_AuthoringDevice parent;
		internal POCD_MT000040_AuthoringDevice Parent {
			set {
				parent = value;
			}
		}
		
		/// <summary>
		/// Method defines an enumerator for this collection.
		/// </summary>
		/// <returns>IEnumerator-Interface</returns>
		IEnumerator IEnumerable.GetEnumerator() {
			return new manufacturerModelNameEnumerator (parent);
		}

		/// <summary>
		/// Method defines a strongly-typed enumerator for this collection.
		/// </summary>
		/// <returns>A manufacturerModelNameEnumerator object.</returns>
		internal manufacturerModelNameEnumerator GetEnumerator() {
			return new manufacturerModelNameEnumerator (parent);
		}
	}

	/// <summary>
	/// This class defines an enumerator for manufacturerModelNameElemCount constraint items in a collection.
	/// </summary>
	internal class manufacturerModelNameEnumerator: IEnumerator  {
		int nIndex;
 		private POCD_MT000040_AuthoringDevice parent;
		internal manufacturerModelNameEnumerator(POCD_MT000040_AuthoringDevice par) {
			parent = par;
			// Starts before the first item. MoveNext must be called before Current.
			nIndex = -1;
		}
		
		/// <summary>
		/// Method sets the position to the beginning of the collection.
		/// </summary>
		public void Reset() {
			nIndex = -1;
		}
		
		/// <summary>
		/// Method progresses the index by one.
		/// </summary>
		/// <returns>Returns true if the index of the enumerator is still within collection bounds.</returns>
		public bool MoveNext() {
			nIndex++;
			// The count is evaluated live against the manufacturerModelName elements.
			return (nIndex< parent.manufacturerModelNameCount);
		}

		/// <summary>
		/// Method defines an enumerator for this collection.
		/// </summary>
		/// <returns>Current object value.</returns>
		object IEnumerator.Current {
			get {
				return Current;
			}
		}

		/// <summary>
		/// Method defines a strongly-typed enumerator for this collection.
		/// </summary>
		/// <returns>Current manufacturerModelNameElemCount constraint object</returns>
		internal SC Current {
			get {
				// Wraps the manufacturerModelName element at this index, so edits through it
				// change the document.
				return parent.GetmanufacturerModelNameAt(nIndex);
			}
		}
	}

	/// <summary>
	/// This property determines the minimum amount of manufacturerModelName occurences for this constraint.
	/// </summary>
	internal static int manufacturerModelNameMinCount {
		get {
			return 0;
		}
	}

	/// <summary>
	/// This method determines the minimum amount of manufacturerModelName occurences for this constraint.
	/// </summary>
	internal static int GetmanufacturerModelNameMinCount() {
		return 0;
	}


	/// <summary>
	/// This method determines the maximum amount of manufacturerModelName occurences for this constraint.
	/// </summary>
	internal static int manufacturerModelNameMaxCount {
		get {
			// At most one manufacturerModelName is allowed. Add and Insert here do not check it.
			return 1;
		}
	}
	/// <summary>
	/// This method determines the maximum amount of manufacturerModelName occurences for this constraint.
	/// </summary>
	internal static int GetmanufacturerModelNameMaxCount() {
		return 1;
	}

	/// <summary>
	/// This method is used to determine the current number of manufacturerModelName occurrences.
	/// </summary>
	/// <returns>Current count.</returns>
	internal int GetmanufacturerModelNameCount() {
		// Only manufacturerModelName elements in the urn:hl7-org:v3 namespace are counted.
		return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "manufacturerModelName");
	}
	/// <summary>
	/// This property is used to determine the current number of manufacturerModelName occurrences.
	/// </summary>
	internal int manufacturerModelNameCount {
		get {
		return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "manufacturerModelName");
		}
	}

	/// <summary>
	/// This method is used to determine the presence of at least one manufacturerModelName occurrence.
	/// </summary>
	/// <returns>Returns 'true' if instance is present.</returns>
	internal bool HasmanufacturerModelName() {
		return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "manufacturerModelName");
	}


	/// <summary>
	/// This method is used to get a new manufacturerModelName instance.
	/// </summary>
	/// <returns>An instance of the manufacturerModelNameElemCount constraint object.</returns>
	internal SC NewmanufacturerModelName() {
		// The element is created in this node's document but left detached until
		// AddmanufacturerModelName places it.
		return new SC((XmlNode)domNode.OwnerDocument.CreateElement("manufacturerModelName", "urn:hl7-org:v3"));
	}

	/// <summary>
	/// This method provides indexed access to the class collection.
	/// </summary>
	/// <param name="index">Index within the collection.</param>
	/// <returns>The manufacturerModelNameElemCount constraint object at the specified index.</returns>
	internal SC GetmanufacturerModelNameAt(int index) {
		// Wraps the manufacturerModelName element at this index.
		return new SC(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "manufacturerModelName", index));
	}

	/// <summary>
	/// This method returns an initial XmlNode for collection traversal.
	/// </summary>
	/// <returns>Initial XmlNode for collection traversal.</returns>
	internal System.Xml.XmlNode GetStartingmanufacturerModelNameCursor() {
		// Start of a cursor walk over manufacturerModelName. Advance until the result is null.
		return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "manufacturerModelName");
	}

	/// <summary>
	/// This method returns an iterative XmlNode for collection traversal.
	/// </summary>
	/// <returns>Progressed XmlNode for collection traversal.</returns>
	internal System.Xml.XmlNode GetAdvancedmanufacturerModelNameCursor(System.Xml.XmlNode curNode) {
		// Moves to the next manufacturerModelName after curNode.
		return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "manufacturerModelName", curNode);
	}

	/// <summary>
	/// This method returns the manufacturerModelName value for a given XmlNode.
	/// </summary>
	/// <returns>manufacturerModelName value at the given XmlNode.</returns>
	internal SC GetmanufacturerModelNameValueAtCursor(XmlNode curNode) {
		// A null cursor means the walk has ended, and reading it throws XmlException.
		if (curNode == null) {
			throw new XmlException("Out of range");
		}
		return new SC(curNode);
	}
	/// <summary>
	/// This method provides access to the  manufacturerModelName without indexing.
	/// </summary>
	/// <returns>The manufacturerModelNameElemCount constraint.</returns>
	internal SC GetmanufacturerModelName() {
		// Always reads index 0. Check HasmanufacturerModelName first.
		return GetmanufacturerModelNameAt(0);
	}

	/// <summary>
	/// This property provides access to the manufacturerModelName without indexing.
	/// </summary>
	/// <returns>The manufacturerModelNameElemCount constraint.</returns>
	internal SC manufacturerModelName {
		get {
			return GetmanufacturerModelNameAt(0);
		}
	}

	/// <summary>
	/// This method removes the manufacturerModelName at the specified index.
	/// </summary>
	/// <param name="index">The unedited index as supplied to 'Get'.</param>
	internal void RemovemanufacturerModelNameAt(int index) {
		RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "manufacturerModelName", index);
	}
	/// <summary>
	/// This method removes the manufacturerModelName at the specified position.
	/// </summary>
	internal void RemovemanufacturerModelName() {
		// Removes only the first manufacturerModelName.
		RemovemanufacturerModelNameAt(0);
	}
	/// <summary>
	/// This method adds a manufacturerModelName constraint item to this class collection.
	/// </summary>
	/// <param name="newValue">The new item for this collection.</param>
	internal void AddmanufacturerModelName(SC newValue){
		// Appends a manufacturerModelName element in the urn:hl7-org:v3 namespace.
		AppendDomElement("urn:hl7-org:v3", "manufacturerModelName", newValue);
	}
	/// <summary>
	/// This method inserts a manufacturerModelName constraint item to this class collection.
	/// </summary>
	/// <param name="newValue">The item to be inserted.</param>
	/// <param name="index">The unedited index as supplied to 'Get'.</param>
	internal void InsertmanufacturerModelNameAt(SC newValue, int index) {
		InsertDomElementAt("urn:hl7-org:v3", "manufacturerModelName", index, newValue);
	}
	/// <summary>
	/// This method replaces a manufacturerModelNameElemCount constraint item in this class collection.
	/// </summary>
	/// <param name="newValue">The new item.</param>
	/// <param name="index">The unedited index as supplied to 'Get'.</param>
	internal void ReplacemanufacturerModelNameAt(SC newValue, int index) {
		ReplaceDomElementAt("urn:hl7-org:v3", "manufacturerModelName", index, newValue);
	}
	#endregion //manufacturerModelName Collection

	#region softwareName Collection

	/// <summary>
	///This class defines accessors for the softwareNameElemCount constraint.
	///</summary>
	internal class softwareNameCollection : IEnumerable  {
 		private POCD_MT000040_AuthoringDevice parent;
		internal POCD_MT000040_AuthoringDevice Parent {
			set {
				parent = value;
			}
		}
		
		/// <summary>
		/// Method defines an enumerator for this collection.
		/// </summary>
		/// <returns>IEnumerator-Interface</returns>
		IEnumerator IEnumerable.GetEnumerator() {
			return new softwareNameEnumerator (parent);
		}

		/// <summary>
		/// Method defines a strongly-typed enumerator for this collection.
		/// </summary>
		/// <returns>A softwareNameEnumerator object.</returns>
		internal softwareNameEnumerator GetEnumerator() {
			return new softwareNameEnumerator (parent);
		}
	}

	/// <summary>
	/// This class defines an enumerator for softwareNameElemCount constraint items in a collection.
	/// </summary>
	internal class softwareNameEnumerator: IEnumerator  {
		int nIndex;
 		private POCD_MT000040_AuthoringDevice parent;
		internal softwareNameEnumerator(POCD_MT000040_AuthoringDevice par) {
			parent = par;
			// Starts before the first item. MoveNext must be called before Current.
			nIndex = -1;
		}
		
		/// <summary>
		/// Method sets the position to the beginning of the collection.
		/// </summary>
		public void Reset() {
			nIndex = -1;
		}
		
		/// <summary>
		/// Method progresses the index by one.
		/// </summary>
		/// <returns>Returns true if the index of the enumerator is still within collection bounds.</returns>
		public bool MoveNext() {
			nIndex++;
			// The count is evaluated live against the softwareName elements.
			return (nIndex< parent.softwareNameCount);
		}

		/// <summary>
		/// Method defines an enumerator for this collection.
		/// </summary>
		/// <returns>Current object value.</returns>
		object IEnumerator.Current {
			get {
				return Current;
			}
		}

		/// <summary>
		/// Method defines a strongly-typed enumerator for this collection.
		/// </summary>
		/// <returns>Current softwareNameElemCount constraint object</returns>
		internal SC Current {
			get {
				// Wraps the softwareName element at this index, so edits through it change the
				// document.
				return parent.GetsoftwareNameAt(nIndex);
			}
		}
	}

	/// <summary>
	/// This property determines the minimum amount of softwareName occurences for this constraint.
	/// </summary>
	internal static int softwareNameMinCount {
		get {
			return 0;
		}
	}

	/// <summary>
	/// This method determines the minimum amount of softwareName occurences for this constraint.
	/// </summary>
	internal static int GetsoftwareNameMinCount() {
		return 0;
	}


	/// <summary>
	/// This method determines the maximum amount of softwareName occurences for this constraint.
	/// </summary>
	internal static int softwareNameMaxCount {
		get {
			// At most one softwareName is allowed. Add and Insert here do not check it.
			return 1;
		}
	}
	/// <summary>
	/// This method determines the maximum amount of softwareName occurences for this constraint.
	/// </summary>
	internal static int GetsoftwareNameMaxCount() {
		return 1;
	}

	/// <summary>
	/// This method is used to determine the current number of softwareName occurrences.
	/// </summary>
	/// <returns>Current count.</returns>
	internal int GetsoftwareNameCount() {
		// Only softwareName elements in the urn:hl7-org:v3 namespace are counted.
		return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "softwareName");
	}
	/// <summary>
	/// This property is used to determine the current number of softwareName occurrences.
	/// </summary>
	internal int softwareNameCount {
		get {
		return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "softwareName");
		}
	}

	/// <summary>
	/// This method is used to determine the presence of at least one softwareName occurrence.
	/// </summary>
	/// <returns>Returns 'true' if instance is present.</returns>
	internal bool HassoftwareName() {
		return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "softwareName");
	}


	/// <summary>
	/// This method is used to get a new softwareName instance.
	/// </summary>
	/// <returns>An instance of the softwareNameElemCount constraint object.</returns>
	internal SC NewsoftwareName() {
		// The element is created in this node's document but left detached until AddsoftwareName
		// places it.
		return new SC((XmlNode)domNode.OwnerDocument.CreateElement("softwareName", "urn:hl7-org:v3"));
	}

	/// <summary>
	/// This method provides indexed access to the class collection.
	/// </summary>
	/// <param name="index">Index within the collection.</param>
	/// <returns>The softwareNameElemCount constraint object at the specified index.</returns>
	internal SC GetsoftwareNameAt(int index) {
		// Wraps the softwareName element at this index.
		return new SC(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "softwareName", index));
	}

	/// <summary>
	/// This method returns an initial XmlNode for collection traversal.
	/// </summary>
	/// <returns>Initial XmlNode for collection traversal.</returns>
	internal System.Xml.XmlNode GetStartingsoftwareNameCursor() {
		// Start of a cursor walk over softwareName. Advance until the result is null.
		return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "softwareName");
	}

	/// <summary>
	/// This method returns an iterative XmlNode for collection traversal.
	/// </summary>
	/// <returns>Progressed XmlNode for collection traversal.</returns>
	internal System.Xml.XmlNode GetAdvancedsoftwareNameCursor(System.Xml.XmlNode curNode) {
		// Moves to the next softwareName after curNode.
		return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "softwareName", curNode);
	}

	/// <summary>
	/// This method returns the softwareName value for a given XmlNode.
	/// </summary>
	/// <returns>softwareName value at the given XmlNode.</returns>
	internal SC GetsoftwareNameValueAtCursor(XmlNode curNode) {
		// A null cursor means the walk has ended, and reading it throws XmlException.
		if (curNode == null) {
			throw new XmlException("Out of range");
		}
		return new SC(curNode);
	}
	/// <summary>
	/// This method provides access to the  softwareName without indexing.
	/// </summary>
	/// <returns>The softwareNameElemCount constraint.</returns>
	internal SC GetsoftwareName() {
		// Always reads index 0. Check HassoftwareName first.
		return GetsoftwareNameAt(0);
	}

	/// <summary>
	/// This property provides access to the softwareName without indexing.
	/// </summary>
	/// <returns>The softwareNameElemCount constraint.</returns>
	internal SC softwareName {
		get {
			return GetsoftwareNameAt(0);
		}
	}

	/// <summary>
	/// This method removes the softwareName at the specified index.
	/// </summary>
	/// <param name="index">The unedited index as supplied to 'Get'.</param>
	internal void RemovesoftwareNameAt(int index) {
		RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "softwareName", index);
	}
	/// <summary>
	/// This method removes the softwareName at the specified position.
	/// </summary>
	internal void RemovesoftwareName() {
		// Removes only the first softwareName.
		RemovesoftwareNameAt(0);
	}
	/// <summary>
	/// This method adds a softwareName constraint item to this class collection.
	/// </summary>
	/// <param name="newValue">The new item for this collection.</param>
	internal void AddsoftwareName(SC newValue){
		// Appends a softwareName element in the urn:hl7-org:v3 namespace.
		AppendDomElement("urn:hl7-org:v3", "softwareName", newValue);
	}
	/// <summary>
	/// This method inserts a softwareName constraint item to this class collection.
	/// </summary>
	/// <param name="newValue">The item to be inserted.</param>
	/// <param name="index">The unedited index as supplied to 'Get'.</param>
	internal void InsertsoftwareNameAt(SC newValue, int index) {
		InsertDomElementAt("urn:hl7-org:v3", "softwareName", index, newValue);
	}
	/// <summary>
	/// This method replaces a softwareNameElemCount constraint item in this class collection.
	/// </summary>
	/// <param name="newValue">The new item.</param>
	/// <param name="index">The unedited index as supplied to 'Get'.</param>
	internal void ReplacesoftwareNameAt(SC newValue, int index) {
		ReplaceDomElementAt("urn:hl7-org:v3", "softwareName", index, newValue);
	}
	#endregion //softwareName Collection
	#endregion //Collection Classes

	#region Fields

	/// <summary>
	/// One collection object per attribute or element kind. Each only holds a back reference to
	/// this node and reads the XML live on every access, so it never caches items.
	/// </summary>
	internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
	internal classCodeCollection MyclassCodes = new classCodeCollection();
	internal determinerCodeCollection MydeterminerCodes = new determinerCodeCollection();
	internal realmCodeCollection MyrealmCodes = new realmCodeCollection();
	internal typeIdCollection MytypeIds = new typeIdCollection();
	internal templateIdCollection MytemplateIds = new templateIdCollection();
	internal codeCollection Mycodes = new codeCollection();
	internal manufacturerModelNameCollection MymanufacturerModelNames = new manufacturerModelNameCollection();
	internal softwareNameCollection MysoftwareNames = new softwareNameCollection();
	#endregion //Fields

	#region Constructors

	
	internal POCD_MT000040_AuthoringDevice(XmlDocument doc) : base(doc) {
		// Links the collection objects back to this instance so that foreach over them reads this
		// node's XML.
		SetCollectionParents();
	}

	internal POCD_MT000040_AuthoringDevice(XmlNode node) : base(node) {
		// Wraps an existing XmlNode. The collections must still be pointed at this wrapper.
		SetCollectionParents();
	}
		

	internal POCD_MT000040_AuthoringDevice(Node node) : base(node) {
		// Wraps the node held by another Node. Collection parents are set here as in the other
		// constructors.
		SetCollectionParents();
	}
		

	internal POCD_MT000040_AuthoringDevice(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) {
		// Creates a new element with the given namespace, prefix and name, then links the
		// collections.
		SetCollectionParents();
	}
		
	#endregion //Constructors
	/// <summary>
	/// This method corrects prefixes for all attributes and children.
	/// </summary>
	internal override void AdjustPrefix()
	{
		// Each attribute is passed to InternalAdjustPrefix with false and each element with true.
		// Elements are also wrapped in their own type and told to AdjustPrefix, so prefixes inside
		// nested children get corrected too. Attributes have no children, so they need no
		// recursive step. Any new attribute or child added to this class needs its own loop here,
		// or its prefix is left as it was.
		for(XmlNode aNode = GetDomFirstChild( NodeType.Attribute, "", "nullFlavor" ); aNode != null; aNode = GetDomNextChild( NodeType.Attribute, "", "nullFlavor", aNode )) {
			InternalAdjustPrefix(aNode, false);
		}

		for(XmlNode aNode = GetDomFirstChild( NodeType.Attribute, "", "classCode" ); aNode != null; aNode = GetDomNextChild( NodeType.Attribute, "", "classCode", aNode )) {
			InternalAdjustPrefix(aNode, false);
		}

		for(XmlNode aNode = GetDomFirstChild( NodeType.Attribute, "", "determinerCode" ); aNode != null; aNode = GetDomNextChild( NodeType.Attribute, "", "determinerCode", aNode )) {
			InternalAdjustPrefix(aNode, false);
		}

		for(XmlNode aNode = GetDomFirstChild( NodeType.Element, "urn:hl7-org:v3", "realmCode" ); aNode != null; aNode = GetDomNextChild( NodeType.Element, "urn:hl7-org:v3", "realmCode", aNode )) {
			InternalAdjustPrefix(aNode, true);
			// The wrapper is created only to reach the nested children of this realmCode element.
			// It shares the same XmlNode, so its changes land in this document.
			new CS2(aNode).AdjustPrefix();
		}

		for(XmlNode aNode = GetDomFirstChild( NodeType.Element, "urn:hl7-org:v3", "typeId" ); aNode != null; aNode = GetDomNextChild( NodeType.Element, "urn:hl7-org:v3", "typeId", aNode )) {
			InternalAdjustPrefix(aNode, true);
			// Recurses into the typeId element so that its own attributes and children get
			// consistent prefixes as well.
			new POCD_MT000040_InfrastructureRoot_typeId(aNode).AdjustPrefix();
		}

		for(XmlNode aNode = GetDomFirstChild( NodeType.Element, "urn:hl7-org:v3", "templateId" ); aNode != null; aNode = GetDomNextChild( NodeType.Element, "urn:hl7-org:v3", "templateId", aNode )) {
			InternalAdjustPrefix(aNode, true);
			// Recurses into each templateId element. Since templateId has no upper count, this
			// runs once per occurrence.
			new II(aNode).AdjustPrefix();
		}

		for(XmlNode aNode = GetDomFirstChild( NodeType.Element, "urn:hl7-org:v3", "code" ); aNode != null; aNode = GetDomNextChild( NodeType.Element, "urn:hl7-org:v3", "code", aNode )) {
			InternalAdjustPrefix(aNode, true);
			// Recurses into the code element so its nested content follows the same prefix rule.
			new CE(aNode).AdjustPrefix();
		}

		for(XmlNode aNode = GetDomFirstChild( NodeType.Element, "urn:hl7-org:v3", "manufacturerModelName" ); aNode != null; aNode = GetDomNextChild( NodeType.Element, "urn:hl7-org:v3", "manufacturerModelName", aNode )) {
			InternalAdjustPrefix(aNode, true);
			// manufacturerModelName and softwareName share the SC wrapper type, so both loops run
			// the same nested adjustment.
			new SC(aNode).AdjustPrefix();
		}

		for(XmlNode aNode = GetDomFirstChild( NodeType.Element, "urn:hl7-org:v3", "softwareName" ); aNode != null; aNode = GetDomNextChild( NodeType.Element, "urn:hl7-org:v3", "softwareName", aNode )) {
			InternalAdjustPrefix(aNode, true);
			// Recurses into the softwareName element, mirroring the manufacturerModelName loop
			// above.
			new SC(aNode).AdjustPrefix();
		}
	}

	/// <summary>
	/// This method sets the collection parents
	/// </summary>
	private void SetCollectionParents() {
		// Every constructor must call this. Otherwise each collection's parent stays null, and
		// enumerating it throws NullReferenceException on the first MoveNext. The collection
		// fields are created by their initializers before any constructor body runs, so they are
		// never null at this point.
		MynullFlavors.Parent = this;
		MyclassCodes.Parent = this;
		MydeterminerCodes.Parent = this;
		MyrealmCodes.Parent = this;
		MytypeIds.Parent = this;
		MytemplateIds.Parent = this;
		Mycodes.Parent = this;
		MymanufacturerModelNames.Parent = this;
		MysoftwareNames.Parent = this;
	}

}
}
