/*
 * Wraps one XML element and exposes its optional use attribute and its family, given, prefix,
 * suffix and validTime children in the urn:hl7-org:v3 namespace through typed accessors that read
 * and write the DOM node directly. Each child name gets the same set of members: bounds, count,
 * presence test, indexed get, a cursor walk, and add, insert, replace and remove by index, all
 * delegating to DOM helpers inherited from ANY. AdjustPrefix walks every such child and recurses
 * through the typed wrappers before handing off to the base. Six nested collection and enumerator
 * pairs let callers use foreach over each child list, and every constructor links them to this
 * instance.
 */
using System;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;


namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005{
	internal  class EN : ANY
	{
		/// <summary>
		/// Each constructor calls SetCollectionParents after the base constructor, so the six
		/// collection fields, already created by their initializers, point back at this instance
		/// before anyone enumerates them.
		/// </summary>
		internal EN(System.Xml.XmlDocument doc) : base(doc) { SetCollectionParents(); }
		internal EN(System.Xml.XmlNode node) : base(node) { SetCollectionParents(); }
		internal EN(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node) { SetCollectionParents(); }
		internal EN(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) { SetCollectionParents(); }

		/// <summary>
		/// Adjusts namespace prefixes for this element's own content in schema order (use, family,
		/// given, prefix, suffix, validTime), then for the base type's part; each loop stops when
		/// GetDomNextChild returns null.
		/// </summary>
		internal override void AdjustPrefix() {
			for(System.Xml.XmlNode FCurNode = GetDomFirstChild(Node.NodeType.Attribute, "", "use"); FCurNode != null; FCurNode = GetDomNextChild(Node.NodeType.Attribute, "", "use", FCurNode)){
				// The use attribute is passed with false, while the child elements in the loops
				// below are passed with true.
				InternalAdjustPrefix(FCurNode, false);
			}

			for(System.Xml.XmlNode FCurNode = GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "family"); FCurNode != null; FCurNode = GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "family", FCurNode)){
				InternalAdjustPrefix(FCurNode, true);
					// After adjusting the element itself, it is wrapped in its typed class and
					// that wrapper's AdjustPrefix is called, which carries the pass one level
					// further down.
					new en_family(FCurNode).AdjustPrefix();
			}

			for(System.Xml.XmlNode FCurNode = GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "given"); FCurNode != null; FCurNode = GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "given", FCurNode)){
				InternalAdjustPrefix(FCurNode, true);
					new en_given(FCurNode).AdjustPrefix();
			}

			for(System.Xml.XmlNode FCurNode = GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "prefix"); FCurNode != null; FCurNode = GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "prefix", FCurNode)){
				InternalAdjustPrefix(FCurNode, true);
					new en_prefix(FCurNode).AdjustPrefix();
			}

			for(System.Xml.XmlNode FCurNode = GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "suffix"); FCurNode != null; FCurNode = GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "suffix", FCurNode)){
				InternalAdjustPrefix(FCurNode, true);
					new en_suffix(FCurNode).AdjustPrefix();
			}

			for(System.Xml.XmlNode FCurNode = GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "validTime"); FCurNode != null; FCurNode = GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "validTime", FCurNode)){
				InternalAdjustPrefix(FCurNode, true);
					new IVL_TS(FCurNode).AdjustPrefix();
			}
			// Runs last, after every child declared in this class has been handled.
			base.AdjustPrefix();
		}

		/// <summary>
		/// Schema occurrence bounds for use: optional, at most one. These are static constants, and
		/// the Add and Insert methods below do not consult them, so a caller that must keep the
		/// bounds checks Hasuse or useCount first.
		/// </summary>
		internal static int GetuseMinCount() {  return 0; } 
		internal static int useMinCount { get {  return 0; } }
		internal static int GetuseMaxCount() {  return 1; } 
		internal static int useMaxCount { get {  return 1; } }
		/// <summary>
		/// Counts use attributes with an empty namespace; an XML element cannot carry two
		/// attributes with the same name, so the result is 0 or 1.
		/// </summary>
		internal int GetuseCount() {
			return DomChildCount(Node.NodeType.Attribute, "", "use"); 
		}	
		internal int useCount { get {
				return DomChildCount(Node.NodeType.Attribute, "", "use"); 
		}	 }
		internal bool Hasuse() {
			return HasDomChild(Node.NodeType.Attribute, "", "use"); 
		}
		/// <summary>
		/// Returns an empty SchemaString that is not tied to the DOM; it changes the element only
		/// when passed to Adduse, InsertuseAt or ReplaceuseAt.
		/// </summary>
		internal SchemaString Newuse() {
			return new SchemaString(); 
		}
		/// <summary>
		/// Reads the value of the matching attribute through GetDomNodeValue and wraps it in a new
		/// SchemaString; since at most one use attribute can exist, 0 is the only index that can
		/// match.
		/// </summary>
		internal SchemaString GetuseAt(int index){  
			return new SchemaString(GetDomNodeValue(GetDomChildAt(Node.NodeType.Attribute, "", "use", index)));
		}
		/// <summary>
		/// A cursor walk starts here, steps with GetAdvanceduseCursor, and ends when that returns
		/// null; GetuseValueAtCursor turns a non-null cursor into a value.
		/// </summary>
		internal System.Xml.XmlNode GetStartinguseCursor() {
			return GetDomFirstChild(Node.NodeType.Attribute, "", "use");
		}
		internal System.Xml.XmlNode GetAdvanceduseCursor(System.Xml.XmlNode curNode) {
			return GetDomNextChild(Node.NodeType.Attribute, "", "use", curNode);
		}
		internal SchemaString GetuseValueAtCursor(System.Xml.XmlNode curNode) {
			// A null cursor means the walk has passed the last match, or there was none, so
			// reading it is reported as an XmlException instead of yielding a value.
			if(curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new SchemaString(curNode.Value);
		}

		/// <summary>
		/// Getuse and the use property both read index 0, the single allowed occurrence.
		/// </summary>
		internal SchemaString Getuse() {
			return GetuseAt(0); 
		}
		internal SchemaString use{
			get {
				return GetuseAt(0);
			}
		}
		internal void RemoveuseAt(int index){
			RemoveDomChildAt(Node.NodeType.Attribute, "", "use", index);
		}
		internal void Removeuse(){
			RemoveuseAt(0);
		}
		/// <summary>
		/// A null SchemaString is ignored and leaves the element unchanged; InsertuseAt below does
		/// the same.
		/// </summary>
		internal void Adduse(SchemaString newValue){
			if(newValue.IsNull()) return;
			AppendDomChild(Node.NodeType.Attribute, "", "use", newValue.ToString());
		}
		internal void InsertuseAt(SchemaString newValue, int index){
			if(newValue.IsNull()) return;
			InsertDomChildAt(Node.NodeType.Attribute, "", "use", index, newValue.ToString());
		}
		internal void ReplaceuseAt(SchemaString newValue, int index){
			ReplaceDomChildAt(Node.NodeType.Attribute, "", "use", index, newValue.ToString());
		}
		/// <summary>
		/// family, given, prefix and suffix each declare exactly one occurrence (min 1, max 1),
		/// while validTime is optional; as with use, nothing in this class enforces these bounds
		/// when adding or removing.
		/// </summary>
		internal static int GetfamilyMinCount() {  return 1; } 
		internal static int familyMinCount { get {  return 1; } }
		internal static int GetfamilyMaxCount() {  return 1; } 
		internal static int familyMaxCount { get {  return 1; } }
		internal int GetfamilyCount() {
			return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "family"); 
		}	
		internal int familyCount { get {
				return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "family"); 
		}	 }
		internal bool Hasfamily() {
			return HasDomChild(Node.NodeType.Element, "urn:hl7-org:v3", "family"); 
		}
		/// <summary>
		/// Creates a family element in this node's owner document with the v3 namespace and no
		/// prefix; XmlDocument.CreateElement leaves it detached until it is passed to Addfamily,
		/// InsertfamilyAt or ReplacefamilyAt.
		/// </summary>
		internal en_family Newfamily() {
			return new en_family((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("family", "urn:hl7-org:v3")); 
		}
		internal en_family GetfamilyAt(int index){  
			return new en_family(GetDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "family", index));
		}
		internal System.Xml.XmlNode GetStartingfamilyCursor() {
			return GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "family");
		}
		internal System.Xml.XmlNode GetAdvancedfamilyCursor(System.Xml.XmlNode curNode) {
			return GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "family", curNode);
		}
		/// <summary>
		/// Same null rule as GetuseValueAtCursor: a finished or empty walk throws instead of
		/// returning a wrapper.
		/// </summary>
		internal en_family GetfamilyValueAtCursor(System.Xml.XmlNode curNode) {
			if(curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new en_family(curNode);
		}

		/// <summary>
		/// Getfamily and the family property both return the first family element, the only one the
		/// schema bounds allow.
		/// </summary>
		internal en_family Getfamily() {
			return GetfamilyAt(0); 
		}
		internal en_family family{
			get {
				return GetfamilyAt(0);
			}
		}
		internal void RemovefamilyAt(int index){
			RemoveDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "family", index);
		}
		internal void Removefamily(){
			RemovefamilyAt(0);
		}
		/// <summary>
		/// Appends newValue under this node as a family element in the v3 namespace; InsertfamilyAt
		/// and ReplacefamilyAt place it by index instead.
		/// </summary>
		internal void Addfamily(en_family newValue){
			AppendDomElement("urn:hl7-org:v3", "family", newValue);
		}
		internal void InsertfamilyAt(en_family newValue, int index){
			InsertDomElementAt("urn:hl7-org:v3", "family", index, newValue);
		}
		internal void ReplacefamilyAt(en_family newValue, int index){
			ReplaceDomElementAt("urn:hl7-org:v3", "family", index,  newValue);
		}
		internal static int GetgivenMinCount() {  return 1; } 
		internal static int givenMinCount { get {  return 1; } }
		internal static int GetgivenMaxCount() {  return 1; } 
		internal static int givenMaxCount { get {  return 1; } }
		internal int GetgivenCount() {
			return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "given"); 
		}	
		internal int givenCount { get {
				return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "given"); 
		}	 }
		internal bool Hasgiven() {
			return HasDomChild(Node.NodeType.Element, "urn:hl7-org:v3", "given"); 
		}
		/// <summary>
		/// Same pattern as Newfamily: a detached given element that joins the tree only when passed
		/// to Addgiven, InsertgivenAt or ReplacegivenAt.
		/// </summary>
		internal en_given Newgiven() {
			return new en_given((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("given", "urn:hl7-org:v3")); 
		}
		internal en_given GetgivenAt(int index){  
			return new en_given(GetDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "given", index));
		}
		internal System.Xml.XmlNode GetStartinggivenCursor() {
			return GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "given");
		}
		internal System.Xml.XmlNode GetAdvancedgivenCursor(System.Xml.XmlNode curNode) {
			return GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "given", curNode);
		}
		internal en_given GetgivenValueAtCursor(System.Xml.XmlNode curNode) {
			if(curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new en_given(curNode);
		}

		/// <summary>
		/// Getgiven and the given property both read index 0.
		/// </summary>
		internal en_given Getgiven() {
			return GetgivenAt(0); 
		}
		internal en_given given{
			get {
				return GetgivenAt(0);
			}
		}
		internal void RemovegivenAt(int index){
			RemoveDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "given", index);
		}
		internal void Removegiven(){
			RemovegivenAt(0);
		}
		internal void Addgiven(en_given newValue){
			AppendDomElement("urn:hl7-org:v3", "given", newValue);
		}
		internal void InsertgivenAt(en_given newValue, int index){
			InsertDomElementAt("urn:hl7-org:v3", "given", index, newValue);
		}
		internal void ReplacegivenAt(en_given newValue, int index){
			ReplaceDomElementAt("urn:hl7-org:v3", "given", index,  newValue);
		}
		internal static int GetprefixMinCount() {  return 1; } 
		internal static int prefixMinCount { get {  return 1; } }
		internal static int GetprefixMaxCount() {  return 1; } 
		internal static int prefixMaxCount { get {  return 1; } }
		internal int GetprefixCount() {
			return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "prefix"); 
		}	
		internal int prefixCount { get {
				return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "prefix"); 
		}	 }
		internal bool Hasprefix() {
			return HasDomChild(Node.NodeType.Element, "urn:hl7-org:v3", "prefix"); 
		}
		/// <summary>
		/// Builds a detached prefix element in the owner document, in the same way as Newfamily.
		/// </summary>
		internal en_prefix Newprefix() {
			return new en_prefix((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("prefix", "urn:hl7-org:v3")); 
		}
		internal en_prefix GetprefixAt(int index){  
			return new en_prefix(GetDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "prefix", index));
		}
		internal System.Xml.XmlNode GetStartingprefixCursor() {
			return GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "prefix");
		}
		internal System.Xml.XmlNode GetAdvancedprefixCursor(System.Xml.XmlNode curNode) {
			return GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "prefix", curNode);
		}
		internal en_prefix GetprefixValueAtCursor(System.Xml.XmlNode curNode) {
			if(curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new en_prefix(curNode);
		}

		internal en_prefix Getprefix() {
			return GetprefixAt(0); 
		}
		internal en_prefix prefix{
			get {
				return GetprefixAt(0);
			}
		}
		internal void RemoveprefixAt(int index){
			RemoveDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "prefix", index);
		}
		internal void Removeprefix(){
			RemoveprefixAt(0);
		}
		internal void Addprefix(en_prefix newValue){
			AppendDomElement("urn:hl7-org:v3", "prefix", newValue);
		}
		internal void InsertprefixAt(en_prefix newValue, int index){
			InsertDomElementAt("urn:hl7-org:v3", "prefix", index, newValue);
		}
		internal void ReplaceprefixAt(en_prefix newValue, int index){
			ReplaceDomElementAt("urn:hl7-org:v3", "prefix", index,  newValue);
		}
		internal static int GetsuffixMinCount() {  return 1; } 
		internal static int suffixMinCount { get {  return 1; } }
		internal static int GetsuffixMaxCount() {  return 1; } 
		internal static int suffixMaxCount { get {  return 1; } }
		internal int GetsuffixCount() {
			return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "suffix"); 
		}	
		internal int suffixCount { get {
				return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "suffix"); 
		}	 }
		internal bool Hassuffix() {
			return HasDomChild(Node.NodeType.Element, "urn:hl7-org:v3", "suffix"); 
		}
		/// <summary>
		/// Builds a detached suffix element in the owner document, in the same way as Newfamily.
		/// </summary>
		internal en_suffix Newsuffix() {
			return new en_suffix((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("suffix", "urn:hl7-org:v3")); 
		}
		internal en_suffix GetsuffixAt(int index){  
			return new en_suffix(GetDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "suffix", index));
		}
		internal System.Xml.XmlNode GetStartingsuffixCursor() {
			return GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "suffix");
		}
		internal System.Xml.XmlNode GetAdvancedsuffixCursor(System.Xml.XmlNode curNode) {
			return GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "suffix", curNode);
		}
		internal en_suffix GetsuffixValueAtCursor(System.Xml.XmlNode curNode) {
			if(curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new en_suffix(curNode);
		}

		internal en_suffix Getsuffix() {
			return GetsuffixAt(0); 
		}
		internal en_suffix suffix{
			get {
				return GetsuffixAt(0);
			}
		}
		internal void RemovesuffixAt(int index){
			RemoveDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "suffix", index);
		}
		internal void Removesuffix(){
			RemovesuffixAt(0);
		}
		internal void Addsuffix(en_suffix newValue){
			AppendDomElement("urn:hl7-org:v3", "suffix", newValue);
		}
		internal void InsertsuffixAt(en_suffix newValue, int index){
			InsertDomElementAt("urn:hl7-org:v3", "suffix", index, newValue);
		}
		internal void ReplacesuffixAt(en_suffix newValue, int index){
			ReplaceDomElementAt("urn:hl7-org:v3", "suffix", index,  newValue);
		}
		/// <summary>
		/// validTime is optional (0 to 1), and unlike the name parts its wrapper is IVL_TS.
		/// </summary>
		internal static int GetvalidTimeMinCount() {  return 0; } 
		internal static int validTimeMinCount { get {  return 0; } }
		internal static int GetvalidTimeMaxCount() {  return 1; } 
		internal static int validTimeMaxCount { get {  return 1; } }
		internal int GetvalidTimeCount() {
			return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "validTime"); 
		}	
		internal int validTimeCount { get {
				return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "validTime"); 
		}	 }
		internal bool HasvalidTime() {
			return HasDomChild(Node.NodeType.Element, "urn:hl7-org:v3", "validTime"); 
		}
		/// <summary>
		/// Creates a detached validTime element wrapped as IVL_TS, ready for AddvalidTime,
		/// InsertvalidTimeAt or ReplacevalidTimeAt.
		/// </summary>
		internal IVL_TS NewvalidTime() {
			return new IVL_TS((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("validTime", "urn:hl7-org:v3")); 
		}
		internal IVL_TS GetvalidTimeAt(int index){  
			return new IVL_TS(GetDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "validTime", index));
		}
		internal System.Xml.XmlNode GetStartingvalidTimeCursor() {
			return GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "validTime");
		}
		internal System.Xml.XmlNode GetAdvancedvalidTimeCursor(System.Xml.XmlNode curNode) {
			return GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "validTime", curNode);
		}
		internal IVL_TS GetvalidTimeValueAtCursor(System.Xml.XmlNode curNode) {
			if(curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new IVL_TS(curNode);
		}

		/// <summary>
		/// GetvalidTime and the validTime property both read index 0.
		/// </summary>
		internal IVL_TS GetvalidTime() {
			return GetvalidTimeAt(0); 
		}
		internal IVL_TS validTime{
			get {
				return GetvalidTimeAt(0);
			}
		}
		internal void RemovevalidTimeAt(int index){
			RemoveDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "validTime", index);
		}
		internal void RemovevalidTime(){
			RemovevalidTimeAt(0);
		}
		internal void AddvalidTime(IVL_TS newValue){
			AppendDomElement("urn:hl7-org:v3", "validTime", newValue);
		}
		internal void InsertvalidTimeAt(IVL_TS newValue, int index){
			InsertDomElementAt("urn:hl7-org:v3", "validTime", index, newValue);
		}
		internal void ReplacevalidTimeAt(IVL_TS newValue, int index){
			ReplaceDomElementAt("urn:hl7-org:v3", "validTime", index,  newValue);
		}

		/// <summary>
		/// Appends a text node holding newValue's text directly under this element; unlike Adduse,
		/// there is no IsNull check before writing.
		/// </summary>
		internal void AddTextNode(SchemaString newValue){
			AppendDomChild(Node.NodeType.Text, "", "", newValue.ToString());
		}
		/// <summary>
		/// name becomes the processing instruction's target and newValue its data.
		/// </summary>
		internal void AddProcessingInstruction(SchemaString name, SchemaString newValue){
			AppendDomChild(Node.NodeType.ProcessingInstruction, "", name.ToString(), newValue.ToString());
		}
		/// <summary>
		/// Appends newValue's text as a CDATA section under this element.
		/// </summary>
		internal void AddCDataNode(SchemaString newValue){
			AppendDomChild(Node.NodeType.CData, "", "", newValue.ToString());
		}
		internal void AddComment(SchemaString newValue){
			AppendDomChild(Node.NodeType.Comment, "", "", newValue.ToString());
		}
		/// <summary>
		/// One collection per child name, created by field initializers for each instance; each
		/// holds only a back-reference, so enumeration reads the current DOM rather than a
		/// snapshot.
		/// </summary>
		internal useCollection Myuses = new useCollection();
		internal familyCollection Myfamilys = new familyCollection();
		internal givenCollection Mygivens = new givenCollection();
		internal prefixCollection Myprefixs = new prefixCollection();
		internal suffixCollection Mysuffixs = new suffixCollection();
		internal validTimeCollection MyvalidTimes = new validTimeCollection();
		/// <summary>
		/// Must run in every constructor: a collection without a parent would hand its enumerator a
		/// null reference, and the first MoveNext would throw NullReferenceException when reading
		/// the count.
		/// </summary>
		private void SetCollectionParents() {
			Myuses.Parent = this;
			Myfamilys.Parent = this;
			Mygivens.Parent = this;
			Myprefixs.Parent = this;
			Mysuffixs.Parent = this;
			MyvalidTimes.Parent = this;
		}

		/// <summary>
		/// Enumerable view of the use attribute. The typed GetEnumerator lets foreach yield
		/// SchemaString items, and the explicit interface method serves non-generic callers with
		/// the same enumerator.
		/// </summary>
		internal class useCollection : System.Collections.IEnumerable{
			private EN parent;
			internal EN Parent{
				set { parent = value; } 
			}
		
			internal useEnumerator GetEnumerator () {
				return new useEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
		}
		/// <summary>
		/// Index-based enumerator over the parent's use attributes; nIndex starts at -1 so the
		/// first MoveNext lands on 0.
		/// </summary>
		internal class useEnumerator : System.Collections.IEnumerator{
			private int nIndex;
			private EN parent;
			internal useEnumerator(EN par) {
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Returns to -1, so the next MoveNext restarts at the first item.
			/// </summary>
			public void Reset() {
				nIndex = -1;
			}

			/// <summary>
			/// Re-reads useCount on every call, so the walk follows edits made during enumeration.
			/// With one use attribute, the first call moves to 0 and returns true (0 &lt; 1), and
			/// the second moves to 1 and returns false.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.useCount);
			}

			/// <summary>
			/// Fetches by index on every read, returning a new SchemaString each time; reading it
			/// before the first MoveNext passes -1 to GetuseAt.
			/// </summary>
			internal SchemaString Current { 
				get{ 
					return(parent.GetuseAt(nIndex));
				}
			}
			System.Object System.Collections.IEnumerator.Current {
				get { 
					return(Current);
				}
			}	
		}

		/// <summary>
		/// Same shape as useCollection, yielding en_family wrappers over the family elements.
		/// </summary>
		internal class familyCollection : System.Collections.IEnumerable{
			private EN parent;
			internal EN Parent{
				set { parent = value; } 
			}
		
			internal familyEnumerator GetEnumerator () {
				return new familyEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
		}
		/// <summary>
		/// Same index walk as useEnumerator, bounded by familyCount.
		/// </summary>
		internal class familyEnumerator : System.Collections.IEnumerator{
			private int nIndex;
			private EN parent;
			internal familyEnumerator(EN par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.familyCount);
			}

			/// <summary>
			/// Builds a new en_family wrapper through GetfamilyAt on each read.
			/// </summary>
			internal en_family Current { 
				get{ 
					return(parent.GetfamilyAt(nIndex));
				}
			}
			System.Object System.Collections.IEnumerator.Current {
				get { 
					return(Current);
				}
			}	
		}

		/// <summary>
		/// Same shape as useCollection, yielding en_given wrappers.
		/// </summary>
		internal class givenCollection : System.Collections.IEnumerable{
			private EN parent;
			public EN Parent{
				set { parent = value; } 
			}
		
			public givenEnumerator GetEnumerator () {
				return new givenEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
		}
		/// <summary>
		/// Same index walk as useEnumerator, bounded by givenCount.
		/// </summary>
		internal class givenEnumerator : System.Collections.IEnumerator{
			private int nIndex;
			private EN parent;
			public givenEnumerator(EN par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			/// <summary>
			/// With two given elements, MoveNext returns true at 0 and 1 and false at 2; after
			/// Reset the walk starts again from -1.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.givenCount);
			}

			public en_given Current { 
				get{ 
					return(parent.GetgivenAt(nIndex));
				}
			}
			System.Object System.Collections.IEnumerator.Current {
				get { 
					return(Current);
				}
			}	
		}

		/// <summary>
		/// Same shape as useCollection, yielding en_prefix wrappers.
		/// </summary>
		internal class prefixCollection : System.Collections.IEnumerable{
			private EN parent;
			internal EN Parent{
				set { parent = value; } 
			}
		
			internal prefixEnumerator GetEnumerator () {
				return new prefixEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
		}
		/// <summary>
		/// Same index walk as useEnumerator, bounded by prefixCount.
		/// </summary>
		internal class prefixEnumerator : System.Collections.IEnumerator{
			private int nIndex;
			private EN parent;
			internal prefixEnumerator(EN par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.prefixCount);
			}

			internal en_prefix Current { 
				get{ 
					return(parent.GetprefixAt(nIndex));
				}
			}
			System.Object System.Collections.IEnumerator.Current {
				get { 
					return(Current);
				}
			}	
		}

		/// <summary>
		/// Same shape as useCollection, yielding en_suffix wrappers.
		/// </summary>
		internal class suffixCollection : System.Collections.IEnumerable{
			private EN parent;
			internal EN Parent{
				set { parent = value; } 
			}
		
			internal suffixEnumerator GetEnumerator () {
				return new suffixEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
		}
		/// <summary>
		/// Same index walk as useEnumerator, bounded by suffixCount.
		/// </summary>
		internal class suffixEnumerator : System.Collections.IEnumerator{
			private int nIndex;
			private EN parent;
			internal suffixEnumerator(EN par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.suffixCount);
			}

			internal en_suffix Current { 
				get{ 
					return(parent.GetsuffixAt(nIndex));
				}
			}
			System.Object System.Collections.IEnumerator.Current {
				get { 
					return(Current);
				}
			}	
		}

		/// <summary>
		/// Same shape as useCollection, yielding IVL_TS wrappers over the validTime elements.
		/// </summary>
		internal class validTimeCollection : System.Collections.IEnumerable{
			private EN parent;
			internal EN Parent{
				set { parent = value; } 
			}
		
			internal validTimeEnumerator GetEnumerator () {
				return new validTimeEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
		}
		internal class validTimeEnumerator : System.Collections.IEnumerator{
			private int nIndex;
			private EN parent;
			internal validTimeEnumerator(EN par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			/// <summary>
			/// With no validTime present, the first call moves to 0 and returns false (0 &lt; 0
			/// fails), so foreach yields nothing.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.validTimeCount);
			}

			internal IVL_TS Current { 
				get{ 
					return(parent.GetvalidTimeAt(nIndex));
				}
			}
			System.Object System.Collections.IEnumerator.Current {
				get { 
					return(Current);
				}
			}	
		}
	}
}
