/*
 * Wraps an XML element in the urn:astm-org:CCR namespace and exposes its Name, DateOfBirth and
 * Gender child elements through typed accessors. Each accessor returns a new NameType,
 * DateTimeType or CodedDescriptionType wrapper around the DOM node it finds. Nothing is cached:
 * every count, lookup, insert or removal goes straight to the DOM through the Node base class, so
 * the XML tree is the only shared state. Each constructor points the three collection objects back
 * at this instance, which lets foreach walk the children by index against the live count.
 * AdjustPrefix walks the same three child kinds recursively.
 */
#pragma warning disable 1591

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109 {
	using System.Collections;
	using System.Xml;
	
	using GalraNo.Hie.Discrete.Parsing.Utils;
	using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

	/// <summary>
	/// Each child kind gets the same group of members: static min/max bounds, a live count,
	/// index-based and cursor-based reads, and add, insert, replace and remove. Only the element
	/// name and the wrapper type differ between groups.
	/// </summary>
	internal class PersonType : Node {
	    
		
		#region CONSTRUCTION / INITIALISATION
		
		internal PersonType(XmlDocument doc) : base(doc) {
			// Must run in every constructor. C# runs the collection field initialisers before any
			// constructor body, so the fields exist, but their parent stays null until set here.
			// An enumerator built with a null parent throws NullReferenceException on its first
			// MoveNext.
			SetCollectionParents();
		}
		
		internal PersonType(System.Xml.XmlNode node) : base(node)  {
			SetCollectionParents();
		}
		
		internal PersonType(Node node) : base(node) {
			SetCollectionParents();
		}
		
		internal PersonType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)  {
			SetCollectionParents();
		}
		
	
		/// <summary>
		/// Visits the Name, DateOfBirth and Gender children in document order. For each one it
		/// adjusts the child's own prefix, then recurses through the matching wrapper's
		/// AdjustPrefix so nested descendants are handled too. It does not call base.AdjustPrefix.
		/// </summary>
		internal override void AdjustPrefix() {
			
			// This first/next loop is the same traversal the cursor methods expose, and it ends
			// when GetDomNextChild returns null.
			for (XmlNode child = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Name" ); child != null; child = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Name", child)) {
				InternalAdjustPrefix(child, true);
				new NameType(child).AdjustPrefix();
			}
	
			for (XmlNode child = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "DateOfBirth" ); child != null; child = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "DateOfBirth", child)) {
				InternalAdjustPrefix(child, true);
				new DateTimeType(child).AdjustPrefix();
			}
	
			for (XmlNode child = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Gender" ); child != null; child = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Gender", child)) {
				InternalAdjustPrefix(child, true);
				new CodedDescriptionType(child).AdjustPrefix();
			}	
		}
		#endregion
	
		#region SET_COLLECTION_PARENT
		
		private void SetCollectionParents(){
			MyNames.Parent = this;
			MyDateOfBirths.Parent = this;
			MyGenders.Parent = this;
		}
		
		#endregion
		
		#region NAME
		
		/// <summary>
		/// The schema bound is reported as a constant. AddName and InsertNameAt do not consult it.
		/// </summary>
		internal static int NameMinCount {
			get { return 0;}
		}
		
		internal static int NameMaxCount {
			get { return 1;}
		}
		
		/// <summary>
		/// Recounted from the DOM on every read, so additions and removals show up immediately.
		/// </summary>
		internal int NameCount {
			get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Name"); }
		}
		
		/// <summary>
		/// Same as GetName(): it reads index 0. Call HasName() first, because what GetDomChildAt
		/// gives for a missing child decides the result.
		/// </summary>
		internal NameType Name {
			get { return GetNameAt(0); }
		}

		internal static int GetNameMinCount() {
			return 0;
		}
	
		internal static int GetNameMaxCount() {
			return 1;
		}
	
		internal int GetNameCount() {
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Name");
		}
		
		internal bool HasName() {
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Name");
		}
	
		/// <summary>
		/// Creates the element in this node's owner document, in the CCR namespace, but does not
		/// attach it. It becomes a child only once passed to AddName, InsertNameAt or
		/// ReplaceNameAt.
		/// </summary>
		internal NameType NewName() {
		    return new NameType((System.Xml.XmlNode)((domNode.OwnerDocument).CreateElement("Name", "urn:astm-org:CCR")));
		}
	
		internal NameType GetNameAt(int index) {
			return new NameType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Name", index));
		}
	
		
		/// <summary>
		/// Returns the first Name element, or null when there is none. Advance with
		/// GetAdvancedNameCursor until it returns null.
		/// </summary>
		internal System.Xml.XmlNode GetStartingNameCursor() {
		    return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Name" );
		}
	
		internal System.Xml.XmlNode GetAdvancedNameCursor(System.Xml.XmlNode curNode) {
		    return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Name", curNode);
		}
	
		/// <summary>
		/// A null cursor means the walk has run past the end. That case is reported as an
		/// XmlException instead of returning an empty wrapper.
		/// </summary>
		internal NameType GetNameValueAtCursor(System.Xml.XmlNode curNode) {
		    if (curNode == null)
		        throw new XmlException("Out of range");
		
		return new NameType(curNode);
		}
	    
		/// <summary>A PersonType must contain exactly zero or one NameType objects</summary>
		internal NameType GetName() {
		    return GetNameAt(0);
		}
		
		internal void RemoveNameAt(int index) {
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Name", index);
		}
		
		/// <summary>
		/// Removes the one allowed Name by removing index 0.
		/// </summary>
		internal void RemoveName() { RemoveNameAt(0); }
	
		/// <summary>
		/// Appends after any existing Name children, so with NameCount already 1 the result is two
		/// Name elements.
		/// </summary>
		internal void AddName(NameType newValue) {
			AppendDomElement("urn:astm-org:CCR", "Name", newValue);
		}
						
		internal void InsertNameAt(NameType newValue, int index) {
			InsertDomElementAt("urn:astm-org:CCR", "Name", index, newValue);
		}
		internal void ReplaceNameAt(NameType newValue, int index) {
			ReplaceDomElementAt("urn:astm-org:CCR", "Name", index, newValue);
		}
		#endregion
		
		#region DATE_OF_BIRTH
		
		internal static int DateOfBirthMinCount {
			get { return 0;}
		}
		
		internal static int DateOfBirthMaxCount {
			get { return 1;}
		}
		
		internal int DateOfBirthCount {
			get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "DateOfBirth"); }
		}
		
		/// <summary>
		/// The same index-0 shortcut as Name, read through a DateTimeType wrapper.
		/// </summary>
		internal DateTimeType DateOfBirth {
			get { return GetDateOfBirthAt(0); }
		}

		internal static int GetDateOfBirthMinCount() {
			return 0;
		}
	
		internal static int GetDateOfBirthMaxCount() {
			return 1;
		}
	
		internal int GetDateOfBirthCount() {
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "DateOfBirth");
		}
		
		internal bool HasDateOfBirth() {
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "DateOfBirth");
		}
	
		/// <summary>
		/// Like NewName, the element is created detached and must be placed with AddDateOfBirth,
		/// InsertDateOfBirthAt or ReplaceDateOfBirthAt.
		/// </summary>
		internal DateTimeType NewDateOfBirth() {
		    return new DateTimeType((System.Xml.XmlNode)((domNode.OwnerDocument).CreateElement("DateOfBirth", "urn:astm-org:CCR")));
		}
	
		internal DateTimeType GetDateOfBirthAt(int index) {
			return new DateTimeType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "DateOfBirth", index));
		}
	
		
		internal System.Xml.XmlNode GetStartingDateOfBirthCursor() {
		    return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "DateOfBirth" );
		}
	
		internal System.Xml.XmlNode GetAdvancedDateOfBirthCursor(System.Xml.XmlNode curNode) {
		    return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "DateOfBirth", curNode);
		}
	
		internal DateTimeType GetDateOfBirthValueAtCursor(System.Xml.XmlNode curNode) {
		    if (curNode == null)
		        throw new XmlException("Out of range");
		
		return new DateTimeType(curNode);
		}
	    
		/// <summary>A PersonType must contain exactly zero or one DateTimeType objects</summary>
		internal DateTimeType GetDateOfBirth() {
		    return GetDateOfBirthAt(0);
		}
		
		internal void RemoveDateOfBirthAt(int index) {
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "DateOfBirth", index);
		}
		
		internal void RemoveDateOfBirth() { RemoveDateOfBirthAt(0); }
	
		/// <summary>
		/// Appends without checking DateOfBirthCount against DateOfBirthMaxCount.
		/// </summary>
		internal void AddDateOfBirth(DateTimeType newValue) {
			AppendDomElement("urn:astm-org:CCR", "DateOfBirth", newValue);
		}
						
		internal void InsertDateOfBirthAt(DateTimeType newValue, int index) {
			InsertDomElementAt("urn:astm-org:CCR", "DateOfBirth", index, newValue);
		}
		internal void ReplaceDateOfBirthAt(DateTimeType newValue, int index) {
			ReplaceDomElementAt("urn:astm-org:CCR", "DateOfBirth", index, newValue);
		}
		#endregion
		
		#region GENDER
		
		internal static int GenderMinCount {
			get { return 0;}
		}
		
		internal static int GenderMaxCount {
			get { return 1;}
		}
		
		internal int GenderCount {
			get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Gender"); }
		}
		
		/// <summary>
		/// Index-0 shortcut for the coded Gender element. Check HasGender() first.
		/// </summary>
		internal CodedDescriptionType Gender {
			get { return GetGenderAt(0); }
		}

		internal static int GetGenderMinCount() {
			return 0;
		}
	
		internal static int GetGenderMaxCount() {
			return 1;
		}
	
		internal int GetGenderCount() {
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Gender");
		}
		
		internal bool HasGender() {
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Gender");
		}
	
		internal CodedDescriptionType NewGender() {
		    return new CodedDescriptionType((System.Xml.XmlNode)((domNode.OwnerDocument).CreateElement("Gender", "urn:astm-org:CCR")));
		}
	
		internal CodedDescriptionType GetGenderAt(int index) {
			return new CodedDescriptionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Gender", index));
		}
	
		
		internal System.Xml.XmlNode GetStartingGenderCursor() {
		    return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Gender" );
		}
	
		internal System.Xml.XmlNode GetAdvancedGenderCursor(System.Xml.XmlNode curNode) {
		    return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Gender", curNode);
		}
	
		internal CodedDescriptionType GetGenderValueAtCursor(System.Xml.XmlNode curNode) {
		    if (curNode == null)
		        throw new XmlException("Out of range");
		
		return new CodedDescriptionType(curNode);
		}
	    
		/// <summary>A PersonType must contain exactly zero or one CodedDescriptionType objects</summary>
		internal CodedDescriptionType GetGender() {
		    return GetGenderAt(0);
		}
		
		internal void RemoveGenderAt(int index) {
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Gender", index);
		}
		
		internal void RemoveGender() { RemoveGenderAt(0); }
	
		/// <summary>
		/// Appends after any existing Gender, with no count check.
		/// </summary>
		internal void AddGender(CodedDescriptionType newValue) {
			AppendDomElement("urn:astm-org:CCR", "Gender", newValue);
		}
						
		internal void InsertGenderAt(CodedDescriptionType newValue, int index) {
			InsertDomElementAt("urn:astm-org:CCR", "Gender", index, newValue);
		}
		internal void ReplaceGenderAt(CodedDescriptionType newValue, int index) {
			ReplaceDomElementAt("urn:astm-org:CCR", "Gender", index, newValue);
		}
		#endregion
		

		#region Collections/Enumerators
		/// <summary>
		/// A thin IEnumerable over the parent's Name children. It holds no items itself, and each
		/// GetEnumerator call starts a new index-based walk.
		/// </summary>
		internal class NameCollection : IEnumerable
		{
			PersonType parent;
			internal PersonType Parent { set { parent = value; }}

			IEnumerator IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}

			internal NameEnumerator GetEnumerator() {
				return new NameEnumerator(this.parent);
			}
			
		}

		/// <summary>
		/// Walks by position instead of holding nodes. nIndex starts at -1, and MoveNext increments
		/// it before comparing it with the live NameCount. With one Name child, the first MoveNext
		/// tests 0 &lt; 1 (true) and the second tests 1 &lt; 1 (false). Current re-fetches
		/// GetNameAt(nIndex) on each read, so it is meaningful only after MoveNext has returned
		/// true.
		/// </summary>
		internal class NameEnumerator : IEnumerator
		{
			readonly PersonType parent;
			private int nIndex;
			
			internal NameEnumerator(PersonType par) {
				parent = par;
				nIndex = -1;
			}
			
			internal NameType Current { get { return (parent.GetNameAt(nIndex)); }}
		
			public void Reset() { nIndex = -1; }
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.NameCount);
			}
			
			object IEnumerator.Current { get { return (Current); }}
		}
		
		/// <summary>
		/// SetCollectionParents assigns Parent in each constructor.
		/// </summary>
		internal NameCollection MyNames = new NameCollection();
		
		internal class DateOfBirthCollection : IEnumerable
		{
			PersonType parent;
			internal PersonType Parent { set { parent = value; }}

			IEnumerator IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}

			internal DateOfBirthEnumerator GetEnumerator() {
				return new DateOfBirthEnumerator(this.parent);
			}
			
		}

		/// <summary>
		/// Same positional walk as NameEnumerator, bounded by DateOfBirthCount and read through
		/// GetDateOfBirthAt.
		/// </summary>
		internal class DateOfBirthEnumerator : IEnumerator
		{
			readonly PersonType parent;
			private int nIndex;
			
			internal DateOfBirthEnumerator(PersonType par) {
				parent = par;
				nIndex = -1;
			}
			
			internal DateTimeType Current { get { return (parent.GetDateOfBirthAt(nIndex)); }}
		
			public void Reset() { nIndex = -1; }
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.DateOfBirthCount);
			}
			
			object IEnumerator.Current { get { return (Current); }}
		}
		
		internal DateOfBirthCollection MyDateOfBirths = new DateOfBirthCollection();
		
		internal class GenderCollection : IEnumerable
		{
			PersonType parent;
			internal PersonType Parent { set { parent = value; }}

			IEnumerator IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}

			internal GenderEnumerator GetEnumerator() {
				return new GenderEnumerator(this.parent);
			}
			
		}

		/// <summary>
		/// Same positional walk as NameEnumerator, bounded by GenderCount and read through
		/// GetGenderAt.
		/// </summary>
		internal class GenderEnumerator : IEnumerator
		{
			readonly PersonType parent;
			private int nIndex;
			
			internal GenderEnumerator(PersonType par) {
				parent = par;
				nIndex = -1;
			}
			
			internal CodedDescriptionType Current { get { return (parent.GetGenderAt(nIndex)); }}
		
			public void Reset() { nIndex = -1; }
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.GenderCount);
			}
			
			object IEnumerator.Current { get { return (Current); }}
		}
		
		internal GenderCollection MyGenders = new GenderCollection();
		
		#endregion
	}
}
#pragma warning restore 1591
