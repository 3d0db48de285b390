using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	/// <summary>
	/// Typed wrapper over the body element. Attributes (nullFlavor, classCode, moodCode) live in no
	/// namespace, and child elements live in "urn:hl7-org:v3". Every accessor rereads the DOM on
	/// each call, so nothing is cached between calls.
	/// </summary>
	internal class POCD_MT000040_StructuredBody : Node
	{
		//	Parameterized constructor
		internal POCD_MT000040_StructuredBody(System.Xml.XmlDocument doc):base(doc)
		{
			// Every constructor must end with this call. The collection fields are created by
			// their initializers, but their Parent stays null until it is set here, and an
			// enumerator built with a null parent fails on its first MoveNext.
			SetCollectionParents();
		}
		//	Copy constructor
		internal POCD_MT000040_StructuredBody(System.Xml.XmlNode node):base(node)
		{
			SetCollectionParents();
		}
		//	Copy constructor
		internal POCD_MT000040_StructuredBody(Node node):base(node)
		{
			SetCollectionParents();
		}
		//	Create root element constructor 
		internal POCD_MT000040_StructuredBody(Document doc, string namespaceURI, 
			string prefix, string name):base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
		//	Adjust the namespace prefix for a document/fragment
		internal override void AdjustPrefix()
		{
			System.Xml.XmlNode curNode;
		
			// Attributes are passed false and child elements are passed true, so the two node
			// kinds get their prefixes handled differently. Keep that flag paired with the node
			// kind when adding a member.
			for (curNode = GetDomFirstChild(NodeType.Attribute, "", "nullFlavor");
				curNode != null;
				curNode = GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode))
			{
				InternalAdjustPrefix(curNode, false);
			}
		
			for (curNode = GetDomFirstChild(NodeType.Attribute, "", "classCode");
				curNode != null;
				curNode = GetDomNextChild(NodeType.Attribute, "", "classCode", curNode))
			{
				InternalAdjustPrefix(curNode, false);
			}
		
			for (curNode = GetDomFirstChild(NodeType.Attribute, "", "moodCode");
				curNode != null;
				curNode = GetDomNextChild(NodeType.Attribute, "", "moodCode", curNode))
			{
				InternalAdjustPrefix(curNode, false);
			}
		
			for (curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
				curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode))
			{
				// The element's own prefix is fixed first. Then it is wrapped in its typed class
				// so its attributes and children are adjusted recursively. A new element member
				// needs both steps, or its subtree keeps stale prefixes.
				InternalAdjustPrefix(curNode, true);
				CS2 tmpNode = new CS2(curNode);
				tmpNode.AdjustPrefix();
			}
		
			for (curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
				curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				POCD_MT000040_InfrastructureRoot_typeId tmpNode = new POCD_MT000040_InfrastructureRoot_typeId(curNode);
				tmpNode.AdjustPrefix();
			}
		
			for (curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
				curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				II tmpNode = new II(curNode);
				tmpNode.AdjustPrefix();
			}
		
			for (curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "confidentialityCode");
				curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "confidentialityCode", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				CE tmpNode = new CE(curNode);
				tmpNode.AdjustPrefix();
			}
		
			for (curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "languageCode");
				curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "languageCode", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				CS2 tmpNode = new CS2(curNode);
				tmpNode.AdjustPrefix();
			}
		
			for (curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "component");
				curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "component", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// Components are adjusted last. Each one recurses into its own subtree, so this
				// step covers the bulk of the body.
				POCD_MT000040_Component3 tmpNode = new POCD_MT000040_Component3(curNode);
				tmpNode.AdjustPrefix();
			}
		}
	
		//	nullFlavor accessors 
	
		//	Get minOccurs for nullFlavor
		internal static int GetnullFlavorMinCount() { return 0; }
	
		//	Minimum number of nullFlavor 
		internal static int nullFlavorMinCount
		{
			get { return 0; }
		}
	
		//	Get maxOccurs for nullFlavor
		internal static int GetnullFlavorMaxCount() { return 1; }
	
		//	Maximum number of nullFlavor 
		internal static int nullFlavorMaxCount
		{ 
			get{ return 1; }
		}
	
		//	Get count of nullFlavor 
		internal int GetnullFlavorCount()
		{ 
			return DomChildCount(NodeType.Attribute, "", "nullFlavor");
		}
	
		//	Count of nullFlavor 
		internal int nullFlavorCount
		{
			get
			{ 
				return DomChildCount(NodeType.Attribute, "", "nullFlavor");
			}
		}
	
		//	Determine if nullFlavor exists 
		internal bool HasnullFlavor()
		{ 
			return HasDomChild(NodeType.Attribute, "", "nullFlavor");
		}
	
		//	Create a new nullFlavor
		internal NullFlavor NewnullFlavor ()
		{
			return new NullFlavor();
		}
	
		//	Get nullFlavor at 
		internal NullFlavor GetnullFlavorAt(int index)
		{
			// The index counts only nullFlavor attributes, not every attribute on the node. The
			// raw text is wrapped in a NullFlavor value object.
			return new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));
		}
	
		//	GetStarting nullFlavor Cursor
		internal System.Xml.XmlNode GetStartingnullFlavorCursor()
		{ 
			return GetDomFirstChild(NodeType.Attribute, "", "nullFlavor");
		}
	
		//	Get Advanced nullFlavor Cursor
		internal System.Xml.XmlNode GetAdvancednullFlavorCursor(System.Xml.XmlNode curNode)
		{ 
			return GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode);
		}
	
		//	Get Value of nullFlavor at Cursor
		internal NullFlavor GetnullFlavorValueAtCursor(System.Xml.XmlNode curNode)
		{ 
			// A null cursor is the end marker returned by the advance call. Reading it throws an
			// XmlException with "Out of range" rather than returning an empty value.
			if(curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
	
			return new NullFlavor(curNode.Value);
		}
	
		//	Get the single mandatory nullFlavor 
		internal NullFlavor GetnullFlavor ()
		{
			// Despite the name, the minimum count is 0, so a caller should check HasnullFlavor
			// first when the attribute may be absent.
			return GetnullFlavorAt(0);
		}
	
		//	Mandatory nullFlavor
		internal NullFlavor nullFlavor
		{
			get
			{
				return GetnullFlavorAt(0);
			}
		}
	
		//	Mutator method for nullFlavor 
		//	Remove nullFlavor at 
		internal void RemovenullFlavorAt( int index)
		{ 
			RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
		}
	
		//	Remove the single mandatory nullFlavor 
		internal void RemovenullFlavor()
		{ 
			RemovenullFlavorAt(0);
		}
		//	Add nullFlavor 
		internal void AddnullFlavor (NullFlavor newValue)
		{	
			// A null value appends nothing and raises no error, so the count stays unchanged.
			if(!newValue.IsNull())
			{
				// The value is written through ToString, so the stored attribute text is whatever
				// that conversion produces.
				AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());
			}
		}
	
		//	Insert nullFlavor
		internal void InsertnullFlavorAt (NullFlavor newValue, int index)
		{	
			if(!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
			}
		}
	
		//	Replace nullFlavor
		internal void ReplacenullFlavorAt (NullFlavor newValue, int index)
		{	
			// Unlike Add and Insert, this call has no IsNull check, so the value's ToString is
			// written whatever it holds.
			ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}
	
		//	classCode accessors 
	
		//	Get minOccurs for classCode
		internal static int GetclassCodeMinCount() { return 0; }
	
		//	Minimum number of classCode 
		internal static int classCodeMinCount
		{
			get { return 0; }
		}
	
		//	Get maxOccurs for classCode
		internal static int GetclassCodeMaxCount() { return 1; }
	
		//	Maximum number of classCode 
		internal static int classCodeMaxCount
		{ 
			get{ return 1; }
		}
	
		//	Get count of classCode 
		internal int GetclassCodeCount()
		{ 
			return DomChildCount(NodeType.Attribute, "", "classCode");
		}
	
		//	Count of classCode 
		internal int classCodeCount
		{
			get
			{ 
				return DomChildCount(NodeType.Attribute, "", "classCode");
			}
		}
	
		//	Determine if classCode exists 
		internal bool HasclassCode()
		{ 
			return HasDomChild(NodeType.Attribute, "", "classCode");
		}
	
		//	Create a new classCode
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewclassCode ()
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
		}
	
		//	Get classCode at 
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetclassCodeAt(int index)
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "classCode", index)));
		}
	
		//	GetStarting classCode Cursor
		internal System.Xml.XmlNode GetStartingclassCodeCursor()
		{ 
			return GetDomFirstChild(NodeType.Attribute, "", "classCode");
		}
	
		//	Get Advanced classCode Cursor
		internal System.Xml.XmlNode GetAdvancedclassCodeCursor(System.Xml.XmlNode curNode)
		{ 
			return GetDomNextChild(NodeType.Attribute, "", "classCode", curNode);
		}
	
		//	Get Value of classCode at Cursor
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetclassCodeValueAtCursor(System.Xml.XmlNode curNode)
		{ 
			if(curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
	
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.Value);
		}
	
		//	Get the single mandatory classCode 
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetclassCode ()
		{
			// The minimum count is 0 here too. Check HasclassCode before reading when the
			// attribute is optional.
			return GetclassCodeAt(0);
		}
	
		//	Mandatory classCode
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString classCode
		{
			get
			{
				return GetclassCodeAt(0);
			}
		}
	
		//	Mutator method for classCode 
		//	Remove classCode at 
		internal void RemoveclassCodeAt( int index)
		{ 
			RemoveDomChildAt(NodeType.Attribute, "", "classCode", index);
		}
	
		//	Remove the single mandatory classCode 
		internal void RemoveclassCode()
		{ 
			RemoveclassCodeAt(0);
		}
		//	Add classCode 
		internal void AddclassCode (GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
		{	
			// A null SchemaString is skipped silently. An empty but non-null one is still written.
			if(!newValue.IsNull())
			{
				AppendDomChild(NodeType.Attribute, "", "classCode", newValue.ToString());
			}
		}
	
		//	Insert classCode
		internal void InsertclassCodeAt (GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{	
			if(!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Attribute, "", "classCode", index, newValue.ToString());
			}
		}
	
		//	Replace classCode
		internal void ReplaceclassCodeAt (GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{	
			// This call has no IsNull check, unlike AddclassCode and InsertclassCodeAt.
			ReplaceDomChildAt(NodeType.Attribute, "", "classCode", index, newValue.ToString());
		}
	
		//	moodCode accessors 
	
		//	Get minOccurs for moodCode
		internal static int GetmoodCodeMinCount() { return 0; }
	
		//	Minimum number of moodCode 
		internal static int moodCodeMinCount
		{
			get { return 0; }
		}
	
		//	Get maxOccurs for moodCode
		internal static int GetmoodCodeMaxCount() { return 1; }
	
		//	Maximum number of moodCode 
		internal static int moodCodeMaxCount
		{ 
			get{ return 1; }
		}
	
		//	Get count of moodCode 
		internal int GetmoodCodeCount()
		{ 
			return DomChildCount(NodeType.Attribute, "", "moodCode");
		}
	
		//	Count of moodCode 
		internal int moodCodeCount
		{
			get
			{ 
				return DomChildCount(NodeType.Attribute, "", "moodCode");
			}
		}
	
		//	Determine if moodCode exists 
		internal bool HasmoodCode()
		{ 
			return HasDomChild(NodeType.Attribute, "", "moodCode");
		}
	
		//	Create a new moodCode
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewmoodCode ()
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
		}
	
		//	Get moodCode at 
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetmoodCodeAt(int index)
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "moodCode", index)));
		}
	
		//	GetStarting moodCode Cursor
		internal System.Xml.XmlNode GetStartingmoodCodeCursor()
		{ 
			return GetDomFirstChild(NodeType.Attribute, "", "moodCode");
		}
	
		//	Get Advanced moodCode Cursor
		internal System.Xml.XmlNode GetAdvancedmoodCodeCursor(System.Xml.XmlNode curNode)
		{ 
			return GetDomNextChild(NodeType.Attribute, "", "moodCode", curNode);
		}
	
		//	Get Value of moodCode at Cursor
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetmoodCodeValueAtCursor(System.Xml.XmlNode curNode)
		{ 
			if(curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
	
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.Value);
		}
	
		//	Get the single mandatory moodCode 
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetmoodCode ()
		{
			return GetmoodCodeAt(0);
		}
	
		//	Mandatory moodCode
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString moodCode
		{
			get
			{
				return GetmoodCodeAt(0);
			}
		}
	
		//	Mutator method for moodCode 
		//	Remove moodCode at 
		internal void RemovemoodCodeAt( int index)
		{ 
			RemoveDomChildAt(NodeType.Attribute, "", "moodCode", index);
		}
	
		//	Remove the single mandatory moodCode 
		internal void RemovemoodCode()
		{ 
			RemovemoodCodeAt(0);
		}
		//	Add moodCode 
		internal void AddmoodCode (GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
		{	
			// A null value is skipped silently, the same as for classCode.
			if(!newValue.IsNull())
			{
				AppendDomChild(NodeType.Attribute, "", "moodCode", newValue.ToString());
			}
		}
	
		//	Insert moodCode
		internal void InsertmoodCodeAt (GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{	
			if(!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Attribute, "", "moodCode", index, newValue.ToString());
			}
		}
	
		//	Replace moodCode
		internal void ReplacemoodCodeAt (GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{	
			// This call has no IsNull check, unlike AddmoodCode and InsertmoodCodeAt.
			ReplaceDomChildAt(NodeType.Attribute, "", "moodCode", index, newValue.ToString());
		}
	
		//	realmCode accessors 
	
		//	Get minOccurs for realmCode
		internal static int GetrealmCodeMinCount() { return 0; }
	
		//	Minimum number of realmCode 
		internal static int realmCodeMinCount
		{
			get { return 0; }
		}
	
		//	Get maxOccurs for realmCode
		internal static int GetrealmCodeMaxCount() { return System.Int32.MaxValue; }
	
		//	Maximum number of realmCode 
		internal static int realmCodeMaxCount
		{ 
			get{ return System.Int32.MaxValue; }
		}
	
		//	Get count of realmCode 
		internal int GetrealmCodeCount()
		{ 
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}
	
		//	Count of realmCode 
		internal int realmCodeCount
		{
			get
			{ 
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
			}
		}
	
		//	Determine if realmCode exists 
		internal bool HasrealmCode()
		{ 
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}
	
		//	Create a new realmCode
		internal CS2 NewrealmCode ()
		{
			// The element is created in the owner document but not attached. Nothing appears in
			// the body until it is passed to AddrealmCode or InsertrealmCodeAt.
			return new CS2((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"));
		}
	
		//	Get realmCode at 
		internal CS2 GetrealmCodeAt(int index)
		{
			// Returns a new wrapper over the live child, so edits made through it change this
			// document directly.
			return new CS2((System.Xml.XmlNode)GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index));
		}
	
		//	GetStarting realmCode Cursor
		internal System.Xml.XmlNode GetStartingrealmCodeCursor()
		{ 
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}
	
		//	Get Advanced realmCode Cursor
		internal System.Xml.XmlNode GetAdvancedrealmCodeCursor(System.Xml.XmlNode curNode)
		{ 
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode);
		}
	
		//	Get Value of realmCode at Cursor
		internal CS2 GetrealmCodeValueAtCursor(System.Xml.XmlNode curNode)
		{ 
			if(curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
	
			// Wraps the cursor node itself, so the result stays tied to the node the cursor points
			// at.
			return new CS2((System.Xml.XmlNode)curNode);
		}
	
		//	Get the single mandatory realmCode 
		internal CS2 GetrealmCode ()
		{
			return GetrealmCodeAt(0);
		}
	
		//	Mandatory realmCode
		internal CS2 realmCode
		{
			get
			{
				return GetrealmCodeAt(0);
			}
		}
	
		//	Mutator method for realmCode 
		//	Remove realmCode at 
		internal void RemoverealmCodeAt( int index)
		{ 
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
		}
	
	
		//	Remove the mandatory realmCode 
		internal void RemoverealmCode()
		{ 
			// This removes every realmCode, not just one. Index 0 is removed repeatedly because
			// each removal shifts the rest down, and with no realmCode present the loop does
			// nothing.
			while(HasrealmCode())
			{
				RemoverealmCodeAt(0);
			}
		}
		//	Add realmCode 
		internal void AddrealmCode (CS2 newValue)
		{	
			// Placement among sibling elements is left to AppendDomElement. The order of calls
			// here does not pick the position in the body.
			AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
		}
	
		//	Insert realmCode
		internal void InsertrealmCodeAt (CS2 newValue, int index)
		{	
			InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}
	
		//	Replace realmCode
		internal void ReplacerealmCodeAt (CS2 newValue, int index)
		{	
			ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}
	
		//	typeId accessors 
	
		//	Get minOccurs for typeId
		internal static int GettypeIdMinCount() { return 0; }
	
		//	Minimum number of typeId 
		internal static int typeIdMinCount
		{
			get { return 0; }
		}
	
		//	Get maxOccurs for typeId
		internal static int GettypeIdMaxCount() { return 1; }
	
		//	Maximum number of typeId 
		internal static int typeIdMaxCount
		{ 
			get{ return 1; }
		}
	
		//	Get count of typeId 
		internal int GettypeIdCount()
		{ 
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}
	
		//	Count of typeId 
		internal int typeIdCount
		{
			get
			{ 
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");
			}
		}
	
		//	Determine if typeId exists 
		internal bool HastypeId()
		{ 
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}
	
		//	Create a new typeId
		internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId ()
		{
			// The new element is detached until AddtypeId or InserttypeIdAt places it.
			return new POCD_MT000040_InfrastructureRoot_typeId((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"));
		}
	
		//	Get typeId at 
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index)
		{
			return new POCD_MT000040_InfrastructureRoot_typeId((System.Xml.XmlNode)GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index));
		}
	
		//	GetStarting typeId Cursor
		internal System.Xml.XmlNode GetStartingtypeIdCursor()
		{ 
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}
	
		//	Get Advanced typeId Cursor
		internal System.Xml.XmlNode GetAdvancedtypeIdCursor(System.Xml.XmlNode curNode)
		{ 
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode);
		}
	
		//	Get Value of typeId at Cursor
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(System.Xml.XmlNode curNode)
		{ 
			if(curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
	
			return new POCD_MT000040_InfrastructureRoot_typeId((System.Xml.XmlNode)curNode);
		}
	
		//	Get the single mandatory typeId 
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeId ()
		{
			return GettypeIdAt(0);
		}
	
		//	Mandatory typeId
		internal POCD_MT000040_InfrastructureRoot_typeId typeId
		{
			get
			{
				return GettypeIdAt(0);
			}
		}
	
		//	Mutator method for typeId 
		//	Remove typeId at 
		internal void RemovetypeIdAt( int index)
		{ 
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index);
		}
	
	
		//	Remove the mandatory typeId 
		internal void RemovetypeId()
		{ 
			// Only the first typeId is removed. The maximum count is 1, so that normally clears
			// it, but unlike realmCode there is no loop.
			RemovetypeIdAt(0);
		}
		//	Add typeId 
		internal void AddtypeId (POCD_MT000040_InfrastructureRoot_typeId newValue)
		{	
			AppendDomElement("urn:hl7-org:v3", "typeId", newValue);
		}
	
		//	Insert typeId
		internal void InserttypeIdAt (POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
		{	
			InsertDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
		}
	
		//	Replace typeId
		internal void ReplacetypeIdAt (POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
		{	
			ReplaceDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
		}
	
		//	templateId accessors 
	
		//	Get minOccurs for templateId
		internal static int GettemplateIdMinCount() { return 0; }
	
		//	Minimum number of templateId 
		internal static int templateIdMinCount
		{
			get { return 0; }
		}
	
		//	Get maxOccurs for templateId
		internal static int GettemplateIdMaxCount() { return System.Int32.MaxValue; }
	
		//	Maximum number of templateId 
		internal static int templateIdMaxCount
		{ 
			get{ return System.Int32.MaxValue; }
		}
	
		//	Get count of templateId 
		internal int GettemplateIdCount()
		{ 
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}
	
		//	Count of templateId 
		internal int templateIdCount
		{
			get
			{ 
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");
			}
		}
	
		//	Determine if templateId exists 
		internal bool HastemplateId()
		{ 
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}
	
		//	Create a new templateId
		internal II NewtemplateId ()
		{
			// The new element is detached until it is added or inserted.
			return new II((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"));
		}
	
		//	Get templateId at 
		internal II GettemplateIdAt(int index)
		{
			return new II((System.Xml.XmlNode)GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index));
		}
	
		//	GetStarting templateId Cursor
		internal System.Xml.XmlNode GetStartingtemplateIdCursor()
		{ 
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}
	
		//	Get Advanced templateId Cursor
		internal System.Xml.XmlNode GetAdvancedtemplateIdCursor(System.Xml.XmlNode curNode)
		{ 
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode);
		}
	
		//	Get Value of templateId at Cursor
		internal II GettemplateIdValueAtCursor(System.Xml.XmlNode curNode)
		{ 
			if(curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
	
			return new II((System.Xml.XmlNode)curNode);
		}
	
		//	Get the single mandatory templateId 
		internal II GettemplateId ()
		{
			return GettemplateIdAt(0);
		}
	
		//	Mandatory templateId
		internal II templateId
		{
			get
			{
				return GettemplateIdAt(0);
			}
		}
	
		//	Mutator method for templateId 
		//	Remove templateId at 
		internal void RemovetemplateIdAt( int index)
		{ 
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index);
		}
	
	
		//	Remove the mandatory templateId 
		internal void RemovetemplateId()
		{ 
			// Removes all templateIds. Index 0 is taken each pass as the remaining ones shift
			// down.
			while(HastemplateId())
			{
				RemovetemplateIdAt(0);
			}
		}
		//	Add templateId 
		internal void AddtemplateId (II newValue)
		{	
			AppendDomElement("urn:hl7-org:v3", "templateId", newValue);
		}
	
		//	Insert templateId
		internal void InserttemplateIdAt (II newValue, int index)
		{	
			InsertDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
		}
	
		//	Replace templateId
		internal void ReplacetemplateIdAt (II newValue, int index)
		{	
			ReplaceDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
		}
	
		//	confidentialityCode accessors 
	
		//	Get minOccurs for confidentialityCode
		internal static int GetconfidentialityCodeMinCount() { return 0; }
	
		//	Minimum number of confidentialityCode 
		internal static int confidentialityCodeMinCount
		{
			get { return 0; }
		}
	
		//	Get maxOccurs for confidentialityCode
		internal static int GetconfidentialityCodeMaxCount() { return 1; }
	
		//	Maximum number of confidentialityCode 
		internal static int confidentialityCodeMaxCount
		{ 
			get{ return 1; }
		}
	
		//	Get count of confidentialityCode 
		internal int GetconfidentialityCodeCount()
		{ 
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "confidentialityCode");
		}
	
		//	Count of confidentialityCode 
		internal int confidentialityCodeCount
		{
			get
			{ 
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "confidentialityCode");
			}
		}
	
		//	Determine if confidentialityCode exists 
		internal bool HasconfidentialityCode()
		{ 
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "confidentialityCode");
		}
	
		//	Create a new confidentialityCode
		internal CE NewconfidentialityCode ()
		{
			// The new element is detached until it is added or inserted.
			return new CE((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("confidentialityCode", "urn:hl7-org:v3"));
		}
	
		//	Get confidentialityCode at 
		internal CE GetconfidentialityCodeAt(int index)
		{
			return new CE((System.Xml.XmlNode)GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "confidentialityCode", index));
		}
	
		//	GetStarting confidentialityCode Cursor
		internal System.Xml.XmlNode GetStartingconfidentialityCodeCursor()
		{ 
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "confidentialityCode");
		}
	
		//	Get Advanced confidentialityCode Cursor
		internal System.Xml.XmlNode GetAdvancedconfidentialityCodeCursor(System.Xml.XmlNode curNode)
		{ 
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "confidentialityCode", curNode);
		}
	
		//	Get Value of confidentialityCode at Cursor
		internal CE GetconfidentialityCodeValueAtCursor(System.Xml.XmlNode curNode)
		{ 
			if(curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
	
			return new CE((System.Xml.XmlNode)curNode);
		}
	
		//	Get the single mandatory confidentialityCode 
		internal CE GetconfidentialityCode ()
		{
			return GetconfidentialityCodeAt(0);
		}
	
		//	Mandatory confidentialityCode
		internal CE confidentialityCode
		{
			get
			{
				return GetconfidentialityCodeAt(0);
			}
		}
	
		//	Mutator method for confidentialityCode 
		//	Remove confidentialityCode at 
		internal void RemoveconfidentialityCodeAt( int index)
		{ 
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "confidentialityCode", index);
		}
	
		//	Remove the single mandatory confidentialityCode 
		internal void RemoveconfidentialityCode()
		{ 
			// Only the first confidentialityCode is removed, which matches the maximum count of 1.
			RemoveconfidentialityCodeAt(0);
		}
		//	Add confidentialityCode 
		internal void AddconfidentialityCode (CE newValue)
		{	
			AppendDomElement("urn:hl7-org:v3", "confidentialityCode", newValue);
		}
	
		//	Insert confidentialityCode
		internal void InsertconfidentialityCodeAt (CE newValue, int index)
		{	
			InsertDomElementAt("urn:hl7-org:v3", "confidentialityCode", index, newValue);
		}
	
		//	Replace confidentialityCode
		internal void ReplaceconfidentialityCodeAt (CE newValue, int index)
		{	
			ReplaceDomElementAt("urn:hl7-org:v3", "confidentialityCode", index, newValue);
		}
	
		//	languageCode accessors 
	
		//	Get minOccurs for languageCode
		internal static int GetlanguageCodeMinCount() { return 0; }
	
		//	Minimum number of languageCode 
		internal static int languageCodeMinCount
		{
			get { return 0; }
		}
	
		//	Get maxOccurs for languageCode
		internal static int GetlanguageCodeMaxCount() { return 1; }
	
		//	Maximum number of languageCode 
		internal static int languageCodeMaxCount
		{ 
			get{ return 1; }
		}
	
		//	Get count of languageCode 
		internal int GetlanguageCodeCount()
		{ 
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "languageCode");
		}
	
		//	Count of languageCode 
		internal int languageCodeCount
		{
			get
			{ 
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "languageCode");
			}
		}
	
		//	Determine if languageCode exists 
		internal bool HaslanguageCode()
		{ 
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "languageCode");
		}
	
		//	Create a new languageCode
		internal CS2 NewlanguageCode ()
		{
			// The new element is detached until it is added or inserted.
			return new CS2((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("languageCode", "urn:hl7-org:v3"));
		}
	
		//	Get languageCode at 
		internal CS2 GetlanguageCodeAt(int index)
		{
			return new CS2((System.Xml.XmlNode)GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "languageCode", index));
		}
	
		//	GetStarting languageCode Cursor
		internal System.Xml.XmlNode GetStartinglanguageCodeCursor()
		{ 
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "languageCode");
		}
	
		//	Get Advanced languageCode Cursor
		internal System.Xml.XmlNode GetAdvancedlanguageCodeCursor(System.Xml.XmlNode curNode)
		{ 
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "languageCode", curNode);
		}
	
		//	Get Value of languageCode at Cursor
		internal CS2 GetlanguageCodeValueAtCursor(System.Xml.XmlNode curNode)
		{ 
			if(curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
	
			return new CS2((System.Xml.XmlNode)curNode);
		}
	
		//	Get the single mandatory languageCode 
		internal CS2 GetlanguageCode ()
		{
			return GetlanguageCodeAt(0);
		}
	
		//	Mandatory languageCode
		internal CS2 languageCode
		{
			get
			{
				return GetlanguageCodeAt(0);
			}
		}
	
		//	Mutator method for languageCode 
		//	Remove languageCode at 
		internal void RemovelanguageCodeAt( int index)
		{ 
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "languageCode", index);
		}
	
		//	Remove the single mandatory languageCode 
		internal void RemovelanguageCode()
		{ 
			// Only the first languageCode is removed, which matches the maximum count of 1.
			RemovelanguageCodeAt(0);
		}
		//	Add languageCode 
		internal void AddlanguageCode (CS2 newValue)
		{	
			AppendDomElement("urn:hl7-org:v3", "languageCode", newValue);
		}
	
		//	Insert languageCode
		internal void InsertlanguageCodeAt (CS2 newValue, int index)
		{	
			InsertDomElementAt("urn:hl7-org:v3", "languageCode", index, newValue);
		}
	
		//	Replace languageCode
		internal void ReplacelanguageCodeAt (CS2 newValue, int index)
		{	
			ReplaceDomElementAt("urn:hl7-org:v3", "languageCode", index, newValue);
		}
	
		//	component accessors 
	
		//	Get minOccurs for component
		internal static int GetcomponentMinCount() { return 1; }
	
		//	Minimum number of component 
		internal static int componentMinCount
		{
			get { return 1; }
		}
	
		//	Get maxOccurs for component
		internal static int GetcomponentMaxCount() { return System.Int32.MaxValue; }
	
		//	Maximum number of component 
		internal static int componentMaxCount
		{ 
			get{ return System.Int32.MaxValue; }
		}
	
		//	Get count of component 
		internal int GetcomponentCount()
		{ 
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "component");
		}
	
		//	Count of component 
		internal int componentCount
		{
			get
			{ 
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "component");
			}
		}
	
		//	Determine if component exists 
		internal bool Hascomponent()
		{ 
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "component");
		}
	
		//	Create a new component
		internal POCD_MT000040_Component3 Newcomponent ()
		{
			// The new component is detached until Addcomponent or InsertcomponentAt places it.
			return new POCD_MT000040_Component3((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("component", "urn:hl7-org:v3"));
		}
	
		//	Get component at 
		internal POCD_MT000040_Component3 GetcomponentAt(int index)
		{
			return new POCD_MT000040_Component3((System.Xml.XmlNode)GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "component", index));
		}
	
		//	GetStarting component Cursor
		internal System.Xml.XmlNode GetStartingcomponentCursor()
		{ 
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "component");
		}
	
		//	Get Advanced component Cursor
		internal System.Xml.XmlNode GetAdvancedcomponentCursor(System.Xml.XmlNode curNode)
		{ 
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "component", curNode);
		}
	
		//	Get Value of component at Cursor
		internal POCD_MT000040_Component3 GetcomponentValueAtCursor(System.Xml.XmlNode curNode)
		{ 
			if(curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
	
			return new POCD_MT000040_Component3((System.Xml.XmlNode)curNode);
		}
	
		//	Get the single mandatory component 
		internal POCD_MT000040_Component3 Getcomponent ()
		{
			return GetcomponentAt(0);
		}
	
		//	Mandatory component
		internal POCD_MT000040_Component3 component
		{
			get
			{
				return GetcomponentAt(0);
			}
		}
	
		//	Mutator method for component 
		//	Remove component at 
		internal void RemovecomponentAt( int index)
		{ 
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "component", index);
		}
	
	
		//	Remove the mandatory component 
		internal void Removecomponent()
		{ 
			// Removes every component, which can bring the count below the minimum of 1 returned
			// by GetcomponentMinCount.
			while(Hascomponent())
			{
				RemovecomponentAt(0);
			}
		}
		//	Add component 
		internal void Addcomponent (POCD_MT000040_Component3 newValue)
		{	
			AppendDomElement("urn:hl7-org:v3", "component", newValue);
		}
	
		//	Insert component
		internal void InsertcomponentAt (POCD_MT000040_Component3 newValue, int index)
		{	
			InsertDomElementAt("urn:hl7-org:v3", "component", index, newValue);
		}
	
		//	Replace component
		internal void ReplacecomponentAt (POCD_MT000040_Component3 newValue, int index)
		{	
			ReplaceDomElementAt("urn:hl7-org:v3", "component", index, newValue);
		}
	
	
		/// <summary>
		/// Links each collection back to this wrapper so its enumerators can call the indexed
		/// getters.
		/// </summary>
		void SetCollectionParents()
		{
			MynullFlavors.Parent = this;
			MyclassCodes.Parent = this;
			MymoodCodes.Parent = this;
			MyrealmCodes.Parent = this;
			MytypeIds.Parent = this;
			MytemplateIds.Parent = this;
			MyconfidentialityCodes.Parent = this;
			MylanguageCodes.Parent = this;
			Mycomponents.Parent = this;
		}
	
		//	Compound structure access 
		//	Collections for compound structure access 
		//	Collection class for compound structure access
		internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
		//	Collection class for compound structure access
		internal classCodeCollection MyclassCodes = new classCodeCollection();
		//	Collection class for compound structure access
		internal moodCodeCollection MymoodCodes = new moodCodeCollection();
		//	Collection class for compound structure access
		internal realmCodeCollection MyrealmCodes = new realmCodeCollection();
		//	Collection class for compound structure access
		internal typeIdCollection MytypeIds = new typeIdCollection();
		//	Collection class for compound structure access
		internal templateIdCollection MytemplateIds = new templateIdCollection();
		//	Collection class for compound structure access
		internal confidentialityCodeCollection MyconfidentialityCodes = new confidentialityCodeCollection();
		//	Collection class for compound structure access
		internal languageCodeCollection MylanguageCodes = new languageCodeCollection();
		//	Collection class for compound structure access
		internal componentCollection Mycomponents = new componentCollection();
	
		//	Collection classes 
	
		//	nullFlavor Collection enumerator class
		internal class nullFlavorCollection : System.Collections.IEnumerable
		{
			/// <summary>
			/// Set once by SetCollectionParents. This field has no getter, so the enumerator is the
			/// only thing that reads it.
			/// </summary>
			private POCD_MT000040_StructuredBody parent;
			internal POCD_MT000040_StructuredBody Parent
			{
				set { parent = value; }
			}
			/// <summary>
			/// Returns the typed enumerator so that foreach yields NullFlavor without a cast.
			/// </summary>
			internal nullFlavorEnumerator GetEnumerator()
			{
				return new nullFlavorEnumerator(parent); 
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}
		//	nullFlavor Collection enumerator class
		internal class nullFlavorEnumerator : System.Collections.IEnumerator
		{
			//	Construction 
			internal nullFlavorEnumerator(POCD_MT000040_StructuredBody par)
			{
				parent = par;
				// Starts at -1 so the first MoveNext lands on index 0. Reading Current before
				// MoveNext passes -1 to GetnullFlavorAt.
				nIndex = -1;
			}
			public void Reset()
			{ 
				nIndex = -1;
			}
			public bool MoveNext()
			{ 
				nIndex++;
				// The count is reread on every step, so this is a live view. Removing an item
				// mid-loop shifts later items down and one gets skipped, and adding one extends
				// the loop.
				return(nIndex < parent.nullFlavorCount);
			}
			internal NullFlavor Current
			{
				get
				{ 
					return(parent.GetnullFlavorAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{ 
					return(Current);
				}
			}
			int nIndex;
			POCD_MT000040_StructuredBody parent;
		}
		//	classCode Collection enumerator class
		internal class classCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_StructuredBody parent;
			internal POCD_MT000040_StructuredBody Parent
			{
				set { parent = value; }
			}
			internal classCodeEnumerator GetEnumerator()
			{
				return new classCodeEnumerator(parent); 
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}
		//	classCode Collection enumerator class
		internal class classCodeEnumerator : System.Collections.IEnumerator
		{
			//	Construction 
			internal classCodeEnumerator(POCD_MT000040_StructuredBody par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{ 
				nIndex = -1;
			}
			public bool MoveNext()
			{ 
				nIndex++;
				// The count is reread on every step. Changing classCode attributes during a loop
				// changes the number of iterations.
				return(nIndex < parent.classCodeCount);
			}
			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
			{
				get
				{ 
					return(parent.GetclassCodeAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{ 
					return(Current);
				}
			}
			int nIndex;
			POCD_MT000040_StructuredBody parent;
		}
		//	moodCode Collection enumerator class
		internal class moodCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_StructuredBody parent;
			internal POCD_MT000040_StructuredBody Parent
			{
				set { parent = value; }
			}
			internal moodCodeEnumerator GetEnumerator()
			{
				return new moodCodeEnumerator(parent); 
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}
		//	moodCode Collection enumerator class
		internal class moodCodeEnumerator : System.Collections.IEnumerator
		{
			//	Construction 
			internal moodCodeEnumerator(POCD_MT000040_StructuredBody par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{ 
				nIndex = -1;
			}
			public bool MoveNext()
			{ 
				nIndex++;
				// The count is reread on every step. Changing moodCode attributes during a loop
				// changes the number of iterations.
				return(nIndex < parent.moodCodeCount);
			}
			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
			{
				get
				{ 
					return(parent.GetmoodCodeAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{ 
					return(Current);
				}
			}
			int nIndex;
			POCD_MT000040_StructuredBody parent;
		}
		//	realmCode Collection enumerator class
		internal class realmCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_StructuredBody parent;
			internal POCD_MT000040_StructuredBody Parent
			{
				set { parent = value; }
			}
			internal realmCodeEnumerator GetEnumerator()
			{
				return new realmCodeEnumerator(parent); 
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}
		//	realmCode Collection enumerator class
		internal class realmCodeEnumerator : System.Collections.IEnumerator
		{
			//	Construction 
			internal realmCodeEnumerator(POCD_MT000040_StructuredBody par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{ 
				nIndex = -1;
			}
			public bool MoveNext()
			{ 
				nIndex++;
				// The count is reread on every step. Removing realmCode elements inside a foreach
				// skips the element that shifts into the removed slot.
				return(nIndex < parent.realmCodeCount);
			}
			internal CS2 Current
			{
				get
				{ 
					// Each read builds a new CS2 wrapper, so two reads of Current give distinct
					// objects over the same node.
					return(parent.GetrealmCodeAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{ 
					return(Current);
				}
			}
			int nIndex;
			POCD_MT000040_StructuredBody parent;
		}
		//	typeId Collection enumerator class
		internal class typeIdCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_StructuredBody parent;
			internal POCD_MT000040_StructuredBody Parent
			{
				set { parent = value; }
			}
			internal typeIdEnumerator GetEnumerator()
			{
				return new typeIdEnumerator(parent); 
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}
		//	typeId Collection enumerator class
		internal class typeIdEnumerator : System.Collections.IEnumerator
		{
			//	Construction 
			internal typeIdEnumerator(POCD_MT000040_StructuredBody par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{ 
				nIndex = -1;
			}
			public bool MoveNext()
			{ 
				nIndex++;
				// The count is reread on every step, so changes made during iteration are seen at
				// once.
				return(nIndex < parent.typeIdCount);
			}
			internal POCD_MT000040_InfrastructureRoot_typeId Current
			{
				get
				{ 
					return(parent.GettypeIdAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{ 
					return(Current);
				}
			}
			int nIndex;
			POCD_MT000040_StructuredBody parent;
		}
		//	templateId Collection enumerator class
		internal class templateIdCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_StructuredBody parent;
			internal POCD_MT000040_StructuredBody Parent
			{
				set { parent = value; }
			}
			internal templateIdEnumerator GetEnumerator()
			{
				return new templateIdEnumerator(parent); 
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}
		//	templateId Collection enumerator class
		internal class templateIdEnumerator : System.Collections.IEnumerator
		{
			//	Construction 
			internal templateIdEnumerator(POCD_MT000040_StructuredBody par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{ 
				nIndex = -1;
			}
			public bool MoveNext()
			{ 
				nIndex++;
				// The count is reread on every step. To remove all templateIds, use
				// RemovetemplateId rather than removing inside a foreach.
				return(nIndex < parent.templateIdCount);
			}
			internal II Current
			{
				get
				{ 
					return(parent.GettemplateIdAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{ 
					return(Current);
				}
			}
			int nIndex;
			POCD_MT000040_StructuredBody parent;
		}
		//	confidentialityCode Collection enumerator class
		internal class confidentialityCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_StructuredBody parent;
			internal POCD_MT000040_StructuredBody Parent
			{
				set { parent = value; }
			}
			internal confidentialityCodeEnumerator GetEnumerator()
			{
				return new confidentialityCodeEnumerator(parent); 
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}
		//	confidentialityCode Collection enumerator class
		internal class confidentialityCodeEnumerator : System.Collections.IEnumerator
		{
			//	Construction 
			internal confidentialityCodeEnumerator(POCD_MT000040_StructuredBody par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{ 
				nIndex = -1;
			}
			public bool MoveNext()
			{ 
				nIndex++;
				// The count is reread on every step, so changes made during iteration are seen at
				// once.
				return(nIndex < parent.confidentialityCodeCount);
			}
			internal CE Current
			{
				get
				{ 
					return(parent.GetconfidentialityCodeAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{ 
					return(Current);
				}
			}
			int nIndex;
			POCD_MT000040_StructuredBody parent;
		}
		//	languageCode Collection enumerator class
		internal class languageCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_StructuredBody parent;
			internal POCD_MT000040_StructuredBody Parent
			{
				set { parent = value; }
			}
			internal languageCodeEnumerator GetEnumerator()
			{
				return new languageCodeEnumerator(parent); 
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}
		//	languageCode Collection enumerator class
		internal class languageCodeEnumerator : System.Collections.IEnumerator
		{
			//	Construction 
			internal languageCodeEnumerator(POCD_MT000040_StructuredBody par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{ 
				nIndex = -1;
			}
			public bool MoveNext()
			{ 
				nIndex++;
				// The count is reread on every step, so changes made during iteration are seen at
				// once.
				return(nIndex < parent.languageCodeCount);
			}
			internal CS2 Current
			{
				get
				{ 
					return(parent.GetlanguageCodeAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{ 
					return(Current);
				}
			}
			int nIndex;
			POCD_MT000040_StructuredBody parent;
		}
		//	component Collection enumerator class
		internal class componentCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_StructuredBody parent;
			internal POCD_MT000040_StructuredBody Parent
			{
				set { parent = value; }
			}
			/// <summary>
			/// This GetEnumerator and the Current below are public while the other collections use
			/// internal. foreach binds to them by pattern, so the typed Component3 is yielded.
			/// </summary>
			public componentEnumerator GetEnumerator()
			{
				return new componentEnumerator(parent); 
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}
		//	component Collection enumerator class
		internal class componentEnumerator : System.Collections.IEnumerator
		{
			//	Construction 
			internal componentEnumerator(POCD_MT000040_StructuredBody par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{ 
				nIndex = -1;
			}
			public bool MoveNext()
			{ 
				nIndex++;
				// The count is reread on every step. Removing a component mid-loop shifts the
				// later ones down, so the next one is skipped.
				return(nIndex < parent.componentCount);
			}
			public POCD_MT000040_Component3 Current
			{
				get
				{ 
					// Each read wraps the live node at the current index, so it reflects any
					// changes made earlier in the loop.
					return(parent.GetcomponentAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{ 
					return(Current);
				}
			}
			int nIndex;
			POCD_MT000040_StructuredBody parent;
		}

	}
}
