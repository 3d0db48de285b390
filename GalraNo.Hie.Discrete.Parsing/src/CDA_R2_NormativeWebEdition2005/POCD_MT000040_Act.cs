using System;
using System.Xml;
using System.Collections;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{	
	///<summary>Complex type "POCD_MT000040.Act".</summary>	
	internal class POCD_MT000040_Act : Utils.Xml.Node
	{
	
	
		///<summary>Initializes a node.</summary>		
		///<param name="doc">Document to which the node belongs to.</param>
		internal POCD_MT000040_Act(XmlDocument doc) : base(doc) {SetCollectionParents();}
		
		///<summary>Initializes a node.</summary>	
		///<param name="node">Node to copy.</param>
		internal POCD_MT000040_Act(XmlNode node) : base(node) {SetCollectionParents();}
		
		///<summary>Initializes a node.</summary>	
		///<param name="node">Node to copy.</param>
		internal POCD_MT000040_Act(Utils.Xml.Node node) : base(node) {SetCollectionParents();}
		
		///<summary>Initializes a node.</summary>	
		///<param name="doc">Document to which the node belongs to.</param>
		///<param name="namespaceURI">Namespace of the node.</param>
		///<param name="prefix">Prefix of the node.</param>
		///<param name="name">Name of the node.</param>
		internal POCD_MT000040_Act(Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) {SetCollectionParents();}

		///<summary>Rebuilds the prefixes and namespaces below this node using a given mapping.</summary>
		internal override void AdjustPrefix()
		{
			// Attributes are matched with an empty namespace because they are unqualified, so they
			// are passed false and get no prefix of their own. Each attribute or element name is
			// walked with its own loop, so the order below only decides which names are handled
			// first.
			for (XmlNode aNode = GetDomFirstChild(NodeType.Attribute,""	,"nullFlavor"	);
				aNode != null;
				aNode = GetDomNextChild(NodeType.Attribute,""	,"nullFlavor"	,aNode))
			{
				InternalAdjustPrefix(aNode, false);
			}
			for (XmlNode aNode = GetDomFirstChild(NodeType.Attribute,""	,"classCode"	);
				aNode != null;
				aNode = GetDomNextChild(NodeType.Attribute,""	,"classCode"	,aNode))
			{
				InternalAdjustPrefix(aNode, false);
			}
			for (XmlNode aNode = GetDomFirstChild(NodeType.Attribute,""	,"moodCode"	);
				aNode != null;
				aNode = GetDomNextChild(NodeType.Attribute,""	,"moodCode"	,aNode))
			{
				InternalAdjustPrefix(aNode, false);
			}
			for (XmlNode aNode = GetDomFirstChild(NodeType.Attribute,""	,"negationInd"	);
				aNode != null;
				aNode = GetDomNextChild(NodeType.Attribute,""	,"negationInd"	,aNode))
			{
				InternalAdjustPrefix(aNode, false);
			}
			// Elements sit in the HL7 v3 namespace and are passed true so they take the mapped
			// prefix. Each one is then wrapped in its typed class so its own children are adjusted
			// too. Without that inner call, only the first level below this node would be rebuilt.
			for (XmlNode aNode = GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3"	,"realmCode"	);
				aNode != null;
				aNode = GetDomNextChild(NodeType.Element,"urn:hl7-org:v3"	,"realmCode"	,aNode))
			{
				InternalAdjustPrefix(aNode, true);
				// CS2 is shown handling realmCode, statusCode and languageCode alike, so all three
				// recurse the same way.
				new CS2(aNode).AdjustPrefix();
				
			}
			for (XmlNode aNode = GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3"	,"typeId"	);
				aNode != null;
				aNode = GetDomNextChild(NodeType.Element,"urn:hl7-org:v3"	,"typeId"	,aNode))
			{
				InternalAdjustPrefix(aNode, true);
				// The typeId child has a type of its own, so it recurses through that class rather
				// than through II.
				new POCD_MT000040_InfrastructureRoot_typeId(aNode).AdjustPrefix();
			}
			for (XmlNode aNode = GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3"	,"templateId"	);
				aNode != null;
				aNode = GetDomNextChild(NodeType.Element,"urn:hl7-org:v3"	,"templateId"	,aNode))
			{
				InternalAdjustPrefix(aNode, true);
				// templateId and id share the II wrapper, so both recurse through II's
				// AdjustPrefix.
				new II(aNode).AdjustPrefix();
				
			}
			for (XmlNode aNode = GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3"	,"id"	);
				aNode != null;
				aNode = GetDomNextChild(NodeType.Element,"urn:hl7-org:v3"	,"id"	,aNode))
			{
				InternalAdjustPrefix(aNode, true);
				new II(aNode).AdjustPrefix();
				
			}
			for (XmlNode aNode = GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3"	,"code"	);
				aNode != null;
				aNode = GetDomNextChild(NodeType.Element,"urn:hl7-org:v3"	,"code"	,aNode))
			{
				InternalAdjustPrefix(aNode, true);
				new CD(aNode).AdjustPrefix();
				
			}
			for (XmlNode aNode = GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3"	,"text"	);
				aNode != null;
				aNode = GetDomNextChild(NodeType.Element,"urn:hl7-org:v3"	,"text"	,aNode))
			{
				InternalAdjustPrefix(aNode, true);
				new ED(aNode).AdjustPrefix();
				
			}
			for (XmlNode aNode = GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3"	,"statusCode"	);
				aNode != null;
				aNode = GetDomNextChild(NodeType.Element,"urn:hl7-org:v3"	,"statusCode"	,aNode))
			{
				InternalAdjustPrefix(aNode, true);
				new CS2(aNode).AdjustPrefix();
				
			}
			for (XmlNode aNode = GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3"	,"effectiveTime"	);
				aNode != null;
				aNode = GetDomNextChild(NodeType.Element,"urn:hl7-org:v3"	,"effectiveTime"	,aNode))
			{
				InternalAdjustPrefix(aNode, true);
				new IVL_TS(aNode).AdjustPrefix();
				
			}
			for (XmlNode aNode = GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3"	,"priorityCode"	);
				aNode != null;
				aNode = GetDomNextChild(NodeType.Element,"urn:hl7-org:v3"	,"priorityCode"	,aNode))
			{
				InternalAdjustPrefix(aNode, true);
				new CE(aNode).AdjustPrefix();
				
			}
			for (XmlNode aNode = GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3"	,"languageCode"	);
				aNode != null;
				aNode = GetDomNextChild(NodeType.Element,"urn:hl7-org:v3"	,"languageCode"	,aNode))
			{
				InternalAdjustPrefix(aNode, true);
				new CS2(aNode).AdjustPrefix();
				
			}
			for (XmlNode aNode = GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3"	,"performer"	);
				aNode != null;
				aNode = GetDomNextChild(NodeType.Element,"urn:hl7-org:v3"	,"performer"	,aNode))
			{
				InternalAdjustPrefix(aNode, true);
				// Child entries such as performer, author, participant and entryRelationship
				// recurse into their own classes, so the whole subtree below them is rebuilt as
				// well.
				new POCD_MT000040_Performer2(aNode).AdjustPrefix();
				
			}
			for (XmlNode aNode = GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3"	,"author"	);
				aNode != null;
				aNode = GetDomNextChild(NodeType.Element,"urn:hl7-org:v3"	,"author"	,aNode))
			{
				InternalAdjustPrefix(aNode, true);
				new POCD_MT000040_Author(aNode).AdjustPrefix();
				
			}
			for (XmlNode aNode = GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3"	,"participant"	);
				aNode != null;
				aNode = GetDomNextChild(NodeType.Element,"urn:hl7-org:v3"	,"participant"	,aNode))
			{
				InternalAdjustPrefix(aNode, true);
				new POCD_MT000040_Participant2(aNode).AdjustPrefix();
				
			}
			for (XmlNode aNode = GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3"	,"entryRelationship"	);
				aNode != null;
				aNode = GetDomNextChild(NodeType.Element,"urn:hl7-org:v3"	,"entryRelationship"	,aNode))
			{
				InternalAdjustPrefix(aNode, true);
				new POCD_MT000040_EntryRelationship(aNode).AdjustPrefix();
				
			}
		}
	
    
		///<summary>Returns the minimum number of nullFlavor.</summary>
		internal static int GetnullFlavorMinCount()
		{
			// A minimum of 0 means nullFlavor may be absent. Callers checking counts should test
			// HasnullFlavor before reading it.
			return 0;
		}
		///<summary>Returns the minimum number of nullFlavor.</summary>
		internal static int nullFlavorMinCount
		{
			get
			{
				return 0 ;
			}
		}
			
		///<summary>Returns the maximum number of nullFlavor.</summary>
		internal static int GetnullFlavorMaxCount()
		{
			// A maximum of 1 reflects that an XML attribute name can appear at most once on an
			// element.
			return 1;
		}
		///<summary>Returns the maximum number of nullFlavor.</summary>
		internal static int nullFlavorMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		///<summary>Returns the number of nullFlavor in the instance.</summary>
		internal int GetnullFlavorCount()
		{
			return DomChildCount(NodeType.Attribute,""	,"nullFlavor" );
		}
		///<summary>Returns the number of nullFlavor in the instance.</summary>
		internal int nullFlavorCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute,""	,"nullFlavor" );
			}
		}
			
		///<summary>Tests if there is nullFlavor.</summary>
		///<returns>Returns true if any nullFlavor exists in this instance.</returns>
		internal bool HasnullFlavor()
		{
			return HasDomChild(NodeType.Attribute,""	,"nullFlavor" );
		}
		
		///<summary>Creates a new  object.</summary>
		///<returns>Returns the new value.</returns> 
		internal NullFlavor NewnullFlavor()
		{
			return new  NullFlavor ();
		}
			
		///<summary>Gets the nullFlavor at a particular position.</summary> 
		///<param name="index">Position of the nullFlavor to get</param> 
		///<returns>The nullFlavor at the specified position.</returns> 
		internal NullFlavor GetnullFlavorAt(int index)
		{
			 
			// Index counts only nullFlavor attributes, not all attributes. The raw text is wrapped
			// in NullFlavor without validation here.
			return new  NullFlavor (GetDomNodeValue(GetDomChildAt(NodeType.Attribute,""	,"nullFlavor" 	,index)));
		}
		///<summary>Provides a position pointer for iterating over nullFlavor.</summary>
		///<returns>Cursor to be used with GetAdvanced*() and Get*ValueAtCursor().</returns>
		internal XmlNode GetStartingnullFlavorCursor()
		{
			return GetDomFirstChild(NodeType.Attribute,""	,"nullFlavor"	);
		}
		
		///<summary>Retrieves the next value and advances the position pointer. </summary>
		///<param  name="curNode">Cursor returned from GetStarting() and advanced using this method.</param>  
		///<returns>The next nullFlavor node or null.</returns>
		internal XmlNode GetAdvancednullFlavorCursor(XmlNode curNode)
		{
	         return GetDomNextChild(NodeType.Attribute,""	,"nullFlavor"	,curNode);
		}
		///<summary>Retrieves the value at the cursor position. </summary>
		///<param  name="curNode">Cursor returned from GetStarting() and advanced using GetAdvanced*().</param>  
		///<returns>The nullFlavor at the cursor position.</returns>
		internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode)
		{
			// A cursor loop ends when GetAdvanced returns null. Passing that final null here
			// throws XmlException instead of returning an empty value, so test the cursor before
			// reading it.
			if(curNode == null)
			{
				throw new XmlException("Out of range");
			}
            // For an attribute cursor, Value is the attribute text itself.
            return new NullFlavor (curNode.Value);
		}
		///<summary>Gets the nullFlavor.</summary> 
		internal NullFlavor GetnullFlavor()
		{
			// Reads only the first occurrence, which is the only one an attribute can have.
			return GetnullFlavorAt(0);
		}
		///<summary>Gets the nullFlavor.</summary> 
		internal NullFlavor nullFlavor
		{
			get
			{
				return GetnullFlavorAt(0);
			}
		}
		///<summary>Removes the nullFlavor at a particular position.</summary>
		///<param  name="index">Position of the nullFlavor to remove.</param>
		internal void RemovenullFlavorAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute,""	,"nullFlavor"	,index);
		}
		
		///<summary>Removes the nullFlavor.</summary>
		internal void RemovenullFlavor()
		{
			// Removes position 0 only. Because the maximum is 1, that clears the attribute.
			RemovenullFlavorAt(0);
		}
		
		///<summary>Adds the nullFlavor.</summary>
		internal void AddnullFlavor(NullFlavor newValue)
		{
           // Values that report IsNull are silently skipped, so adding a null value leaves the
           // node unchanged rather than writing an empty attribute.
           if(!newValue.IsNull())
               AppendDomChild(NodeType.Attribute,""	,"nullFlavor"	, newValue.ToString());
		}
		///<summary>Inserts a new nullFlavor at a given position.</summary>
		///<param name="newValue">NodenullFlavor to insert.</param>
		///<param name="index">Position in sequence to insert new nullFlavor.</param>
		internal void InsertnullFlavorAt(NullFlavor newValue, int index)
		{
            // Insert has the same null skip as Add.
            if(!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute,""	,"nullFlavor"	,index, newValue.ToString());
		}
		///<summary>Replaces a new nullFlavor at a given position.</summary>
		///<param name="newValue">NodenullFlavor to replace.</param>
		///<param name="index">Position in sequence of nullFlavor to replace.</param>
		internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
		{
		    // Replace has no IsNull check, so whatever ToString returns is written.
		    ReplaceDomChildAt(NodeType.Attribute,""	,"nullFlavor"	, index, newValue.ToString());
		}
	
	        
		#region Collection wrapper for nullFlavor
		/// <summary>
		/// The collection is created here with no parent. The parent is set afterwards by
		/// SetCollectionParents in every constructor.
		/// </summary>
		internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
		/// <summary>
		/// This is a foreach view over nullFlavor that reads the live node through its parent
		/// rather than a copy.
		/// </summary>
		internal class nullFlavorCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Act parent;
			internal POCD_MT000040_Act Parent
			{
				set
				{
					parent = value;
				}
			}
			/// <summary>
			/// Each call returns a fresh enumerator starting before the first item.
			/// </summary>
			internal nullFlavorEnumerator GetEnumerator()
			{
				return new nullFlavorEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		
		///<summary>Enumerates over nullFlavor, providing access to all methods.</summary>
		internal class nullFlavorEnumerator : System.Collections.IEnumerator
		{
			/// <summary>
			/// The enumerator is index based. Starting at -1 means Current must not be read before
			/// the first MoveNext.
			/// </summary>
			private int nIndex;
			private POCD_MT000040_Act parent;
			internal nullFlavorEnumerator(POCD_MT000040_Act par)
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
				// The count is re-read on every step, so changes made to the node during a loop
				// are seen. Removing the current item shifts later ones down by one, so the next
				// item is skipped.
				return(nIndex < parent.nullFlavorCount);
			}
			internal NullFlavor Current
			{
				get
				{
					// Current re-fetches by index each time it is read, so it reflects the node at
					// that moment.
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
		}
		
		#endregion
		
	    
		///<summary>Returns the minimum number of classCode.</summary>
		internal static int GetclassCodeMinCount()
		{
			// classCode is required: the minimum and maximum are both 1. Nothing in this class
			// enforces that on add or remove.
			return 1;
		}
		///<summary>Returns the minimum number of classCode.</summary>
		internal static int classCodeMinCount
		{
			get
			{
				return 1 ;
			}
		}
			
		///<summary>Returns the maximum number of classCode.</summary>
		internal static int GetclassCodeMaxCount()
		{
			return 1;
		}
		///<summary>Returns the maximum number of classCode.</summary>
		internal static int classCodeMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		///<summary>Returns the number of classCode in the instance.</summary>
		internal int GetclassCodeCount()
		{
			return DomChildCount(NodeType.Attribute,""	,"classCode" );
		}
		///<summary>Returns the number of classCode in the instance.</summary>
		internal int classCodeCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute,""	,"classCode" );
			}
		}
			
		///<summary>Tests if there is classCode.</summary>
		///<returns>Returns true if any classCode exists in this instance.</returns>
		internal bool HasclassCode()
		{
			return HasDomChild(NodeType.Attribute,""	,"classCode" );
		}
		
		///<summary>Creates a new  object.</summary>
		///<returns>Returns the new value.</returns> 
		internal x_ActClassDocumentEntryAct NewclassCode()
		{
			return new  x_ActClassDocumentEntryAct ();
		}
			
		///<summary>Gets the classCode at a particular position.</summary> 
		///<param name="index">Position of the classCode to get</param> 
		///<returns>The classCode at the specified position.</returns> 
		internal x_ActClassDocumentEntryAct GetclassCodeAt(int index)
		{
			 
			return new  x_ActClassDocumentEntryAct (GetDomNodeValue(GetDomChildAt(NodeType.Attribute,""	,"classCode" 	,index)));
		}
		///<summary>Provides a position pointer for iterating over classCode.</summary>
		///<returns>Cursor to be used with GetAdvanced*() and Get*ValueAtCursor().</returns>
		internal XmlNode GetStartingclassCodeCursor()
		{
			return GetDomFirstChild(NodeType.Attribute,""	,"classCode"	);
		}
		
		///<summary>Retrieves the next value and advances the position pointer. </summary>
		///<param  name="curNode">Cursor returned from GetStarting() and advanced using this method.</param>  
		///<returns>The next classCode node or null.</returns>
		internal XmlNode GetAdvancedclassCodeCursor(XmlNode curNode)
		{
	         return GetDomNextChild(NodeType.Attribute,""	,"classCode"	,curNode);
		}
		///<summary>Retrieves the value at the cursor position. </summary>
		///<param  name="curNode">Cursor returned from GetStarting() and advanced using GetAdvanced*().</param>  
		///<returns>The classCode at the cursor position.</returns>
		internal x_ActClassDocumentEntryAct GetclassCodeValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
			{
				throw new XmlException("Out of range");
			}
            return new x_ActClassDocumentEntryAct (curNode.Value);
		}
		///<summary>Gets the classCode.</summary> 
		internal x_ActClassDocumentEntryAct GetclassCode()
		{
			return GetclassCodeAt(0);
		}
		///<summary>Gets the classCode.</summary> 
		internal x_ActClassDocumentEntryAct classCode
		{
			get
			{
				return GetclassCodeAt(0);
			}
		}
		///<summary>Removes the classCode at a particular position.</summary>
		///<param  name="index">Position of the classCode to remove.</param>
		internal void RemoveclassCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute,""	,"classCode"	,index);
		}
		
		///<summary>Removes the classCode.</summary>
		internal void RemoveclassCode()
		{
			RemoveclassCodeAt(0);
		}
		
		///<summary>Adds the classCode.</summary>
		internal void AddclassCode(x_ActClassDocumentEntryAct newValue)
		{
           // Values that report IsNull are not written. A required classCode can therefore stay
           // absent after Add.
           if(!newValue.IsNull())
               AppendDomChild(NodeType.Attribute,""	,"classCode"	, newValue.ToString());
		}
		///<summary>Inserts a new classCode at a given position.</summary>
		///<param name="newValue">NodeclassCode to insert.</param>
		///<param name="index">Position in sequence to insert new classCode.</param>
		internal void InsertclassCodeAt(x_ActClassDocumentEntryAct newValue, int index)
		{
            if(!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute,""	,"classCode"	,index, newValue.ToString());
		}
		///<summary>Replaces a new classCode at a given position.</summary>
		///<param name="newValue">NodeclassCode to replace.</param>
		///<param name="index">Position in sequence of classCode to replace.</param>
		internal void ReplaceclassCodeAt(x_ActClassDocumentEntryAct newValue, int index)
		{
		    // No IsNull check here, unlike Add and Insert.
		    ReplaceDomChildAt(NodeType.Attribute,""	,"classCode"	, index, newValue.ToString());
		}
	
	        
		#region Collection wrapper for classCode
		internal classCodeCollection MyclassCodes = new classCodeCollection();
		internal class classCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Act parent;
			internal POCD_MT000040_Act Parent
			{
				set
				{
					parent = value;
				}
			}
			internal classCodeEnumerator GetEnumerator()
			{
				return new classCodeEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		
		///<summary>Enumerates over classCode, providing access to all methods.</summary>
		internal class classCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Act parent;
			internal classCodeEnumerator(POCD_MT000040_Act par)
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
				return(nIndex < parent.classCodeCount);
			}
			internal x_ActClassDocumentEntryAct Current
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
		}
		
		#endregion
		
	    
		///<summary>Returns the minimum number of moodCode.</summary>
		internal static int GetmoodCodeMinCount()
		{
			// moodCode is required, exactly one, like classCode. This is not enforced here.
			return 1;
		}
		///<summary>Returns the minimum number of moodCode.</summary>
		internal static int moodCodeMinCount
		{
			get
			{
				return 1 ;
			}
		}
			
		///<summary>Returns the maximum number of moodCode.</summary>
		internal static int GetmoodCodeMaxCount()
		{
			return 1;
		}
		///<summary>Returns the maximum number of moodCode.</summary>
		internal static int moodCodeMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		///<summary>Returns the number of moodCode in the instance.</summary>
		internal int GetmoodCodeCount()
		{
			return DomChildCount(NodeType.Attribute,""	,"moodCode" );
		}
		///<summary>Returns the number of moodCode in the instance.</summary>
		internal int moodCodeCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute,""	,"moodCode" );
			}
		}
			
		///<summary>Tests if there is moodCode.</summary>
		///<returns>Returns true if any moodCode exists in this instance.</returns>
		internal bool HasmoodCode()
		{
			return HasDomChild(NodeType.Attribute,""	,"moodCode" );
		}
		
		///<summary>Creates a new  object.</summary>
		///<returns>Returns the new value.</returns> 
		internal x_DocumentActMood NewmoodCode()
		{
			return new  x_DocumentActMood ();
		}
			
		///<summary>Gets the moodCode at a particular position.</summary> 
		///<param name="index">Position of the moodCode to get</param> 
		///<returns>The moodCode at the specified position.</returns> 
		internal x_DocumentActMood GetmoodCodeAt(int index)
		{
			 
			return new  x_DocumentActMood (GetDomNodeValue(GetDomChildAt(NodeType.Attribute,""	,"moodCode" 	,index)));
		}
		///<summary>Provides a position pointer for iterating over moodCode.</summary>
		///<returns>Cursor to be used with GetAdvanced*() and Get*ValueAtCursor().</returns>
		internal XmlNode GetStartingmoodCodeCursor()
		{
			return GetDomFirstChild(NodeType.Attribute,""	,"moodCode"	);
		}
		
		///<summary>Retrieves the next value and advances the position pointer. </summary>
		///<param  name="curNode">Cursor returned from GetStarting() and advanced using this method.</param>  
		///<returns>The next moodCode node or null.</returns>
		internal XmlNode GetAdvancedmoodCodeCursor(XmlNode curNode)
		{
	         return GetDomNextChild(NodeType.Attribute,""	,"moodCode"	,curNode);
		}
		///<summary>Retrieves the value at the cursor position. </summary>
		///<param  name="curNode">Cursor returned from GetStarting() and advanced using GetAdvanced*().</param>  
		///<returns>The moodCode at the cursor position.</returns>
		internal x_DocumentActMood GetmoodCodeValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
			{
				throw new XmlException("Out of range");
			}
            return new x_DocumentActMood (curNode.Value);
		}
		///<summary>Gets the moodCode.</summary> 
		internal x_DocumentActMood GetmoodCode()
		{
			return GetmoodCodeAt(0);
		}
		///<summary>Gets the moodCode.</summary> 
		internal x_DocumentActMood moodCode
		{
			get
			{
				return GetmoodCodeAt(0);
			}
		}
		///<summary>Removes the moodCode at a particular position.</summary>
		///<param  name="index">Position of the moodCode to remove.</param>
		internal void RemovemoodCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute,""	,"moodCode"	,index);
		}
		
		///<summary>Removes the moodCode.</summary>
		internal void RemovemoodCode()
		{
			RemovemoodCodeAt(0);
		}
		
		///<summary>Adds the moodCode.</summary>
		internal void AddmoodCode(x_DocumentActMood newValue)
		{
           // A null mood is skipped, so the attribute may remain missing.
           if(!newValue.IsNull())
               AppendDomChild(NodeType.Attribute,""	,"moodCode"	, newValue.ToString());
		}
		///<summary>Inserts a new moodCode at a given position.</summary>
		///<param name="newValue">NodemoodCode to insert.</param>
		///<param name="index">Position in sequence to insert new moodCode.</param>
		internal void InsertmoodCodeAt(x_DocumentActMood newValue, int index)
		{
            if(!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute,""	,"moodCode"	,index, newValue.ToString());
		}
		///<summary>Replaces a new moodCode at a given position.</summary>
		///<param name="newValue">NodemoodCode to replace.</param>
		///<param name="index">Position in sequence of moodCode to replace.</param>
		internal void ReplacemoodCodeAt(x_DocumentActMood newValue, int index)
		{
		    ReplaceDomChildAt(NodeType.Attribute,""	,"moodCode"	, index, newValue.ToString());
		}
	
	        
		#region Collection wrapper for moodCode
		internal moodCodeCollection MymoodCodes = new moodCodeCollection();
		internal class moodCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Act parent;
			internal POCD_MT000040_Act Parent
			{
				set
				{
					parent = value;
				}
			}
			internal moodCodeEnumerator GetEnumerator()
			{
				return new moodCodeEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		
		///<summary>Enumerates over moodCode, providing access to all methods.</summary>
		internal class moodCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Act parent;
			internal moodCodeEnumerator(POCD_MT000040_Act par)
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
				return(nIndex < parent.moodCodeCount);
			}
			internal x_DocumentActMood Current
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
		}
		
		#endregion
		
	    
		///<summary>Returns the minimum number of negationInd.</summary>
		internal static int GetnegationIndMinCount()
		{
			// negationInd is optional, at most one. It is stored as the text form of
			// SchemaBoolean.
			return 0;
		}
		///<summary>Returns the minimum number of negationInd.</summary>
		internal static int negationIndMinCount
		{
			get
			{
				return 0 ;
			}
		}
			
		///<summary>Returns the maximum number of negationInd.</summary>
		internal static int GetnegationIndMaxCount()
		{
			return 1;
		}
		///<summary>Returns the maximum number of negationInd.</summary>
		internal static int negationIndMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		///<summary>Returns the number of negationInd in the instance.</summary>
		internal int GetnegationIndCount()
		{
			return DomChildCount(NodeType.Attribute,""	,"negationInd" );
		}
		///<summary>Returns the number of negationInd in the instance.</summary>
		internal int negationIndCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute,""	,"negationInd" );
			}
		}
			
		///<summary>Tests if there is negationInd.</summary>
		///<returns>Returns true if any negationInd exists in this instance.</returns>
		internal bool HasnegationInd()
		{
			return HasDomChild(NodeType.Attribute,""	,"negationInd" );
		}
		
		///<summary>Creates a new  object.</summary>
		///<returns>Returns the new value.</returns> 
		internal Utils.SchemaBoolean NewnegationInd()
		{
			return new  Utils.SchemaBoolean ();
		}
			
		///<summary>Gets the negationInd at a particular position.</summary> 
		///<param name="index">Position of the negationInd to get</param> 
		///<returns>The negationInd at the specified position.</returns> 
		internal Utils.SchemaBoolean GetnegationIndAt(int index)
		{
			 
			// The attribute text is parsed by SchemaBoolean. The wrapper decides how non-boolean
			// text is treated.
			return new  Utils.SchemaBoolean (GetDomNodeValue(GetDomChildAt(NodeType.Attribute,""	,"negationInd" 	,index)));
		}
		///<summary>Provides a position pointer for iterating over negationInd.</summary>
		///<returns>Cursor to be used with GetAdvanced*() and Get*ValueAtCursor().</returns>
		internal XmlNode GetStartingnegationIndCursor()
		{
			return GetDomFirstChild(NodeType.Attribute,""	,"negationInd"	);
		}
		
		///<summary>Retrieves the next value and advances the position pointer. </summary>
		///<param  name="curNode">Cursor returned from GetStarting() and advanced using this method.</param>  
		///<returns>The next negationInd node or null.</returns>
		internal XmlNode GetAdvancednegationIndCursor(XmlNode curNode)
		{
	         return GetDomNextChild(NodeType.Attribute,""	,"negationInd"	,curNode);
		}
		///<summary>Retrieves the value at the cursor position. </summary>
		///<param  name="curNode">Cursor returned from GetStarting() and advanced using GetAdvanced*().</param>  
		///<returns>The negationInd at the cursor position.</returns>
		internal Utils.SchemaBoolean GetnegationIndValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
			{
				throw new XmlException("Out of range");
			}
            return new Utils.SchemaBoolean (curNode.Value);
		}
		///<summary>Gets the negationInd.</summary> 
		internal Utils.SchemaBoolean GetnegationInd()
		{
			return GetnegationIndAt(0);
		}
		///<summary>Gets the negationInd.</summary> 
		internal Utils.SchemaBoolean negationInd
		{
			get
			{
				return GetnegationIndAt(0);
			}
		}
		///<summary>Removes the negationInd at a particular position.</summary>
		///<param  name="index">Position of the negationInd to remove.</param>
		internal void RemovenegationIndAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute,""	,"negationInd"	,index);
		}
		
		///<summary>Removes the negationInd.</summary>
		internal void RemovenegationInd()
		{
			RemovenegationIndAt(0);
		}
		
		///<summary>Adds the negationInd.</summary>
		internal void AddnegationInd(Utils.SchemaBoolean newValue)
		{
           // Written as SchemaBoolean.ToString(), and skipped when IsNull.
           if(!newValue.IsNull())
               AppendDomChild(NodeType.Attribute,""	,"negationInd"	, newValue.ToString());
		}
		///<summary>Inserts a new negationInd at a given position.</summary>
		///<param name="newValue">NodenegationInd to insert.</param>
		///<param name="index">Position in sequence to insert new negationInd.</param>
		internal void InsertnegationIndAt(Utils.SchemaBoolean newValue, int index)
		{
            if(!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute,""	,"negationInd"	,index, newValue.ToString());
		}
		///<summary>Replaces a new negationInd at a given position.</summary>
		///<param name="newValue">NodenegationInd to replace.</param>
		///<param name="index">Position in sequence of negationInd to replace.</param>
		internal void ReplacenegationIndAt(Utils.SchemaBoolean newValue, int index)
		{
		    ReplaceDomChildAt(NodeType.Attribute,""	,"negationInd"	, index, newValue.ToString());
		}
	
	        
		#region Collection wrapper for negationInd
		internal negationIndCollection MynegationInds = new negationIndCollection();
		internal class negationIndCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Act parent;
			internal POCD_MT000040_Act Parent
			{
				set
				{
					parent = value;
				}
			}
			internal negationIndEnumerator GetEnumerator()
			{
				return new negationIndEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		
		///<summary>Enumerates over negationInd, providing access to all methods.</summary>
		internal class negationIndEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Act parent;
			internal negationIndEnumerator(POCD_MT000040_Act par)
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
				return(nIndex < parent.negationIndCount);
			}
			internal Utils.SchemaBoolean Current
			{
				get
				{
					return(parent.GetnegationIndAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		
		#endregion
		
	    
		///<summary>Returns the minimum number of realmCode.</summary>
		internal static int GetrealmCodeMinCount()
		{
			return 0;
		}
		///<summary>Returns the minimum number of realmCode.</summary>
		internal static int realmCodeMinCount
		{
			get
			{
				return 0 ;
			}
		}
			
		///<summary>Returns the maximum number of realmCode.</summary>
		internal static int GetrealmCodeMaxCount()
		{
			// int.MaxValue stands for an unbounded maximum, so realmCode may repeat.
			return int.MaxValue;
		}
		///<summary>Returns the maximum number of realmCode.</summary>
		internal static int realmCodeMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}
		
		///<summary>Returns the number of realmCode in the instance.</summary>
		internal int GetrealmCodeCount()
		{
			return DomChildCount(NodeType.Element,"urn:hl7-org:v3"	,"realmCode" );
		}
		///<summary>Returns the number of realmCode in the instance.</summary>
		internal int realmCodeCount
		{
			get
			{
				return DomChildCount(NodeType.Element,"urn:hl7-org:v3"	,"realmCode" );
			}
		}
			
		///<summary>Tests if there is realmCode.</summary>
		///<returns>Returns true if any realmCode exists in this instance.</returns>
		internal bool HasrealmCode()
		{
			return HasDomChild(NodeType.Element,"urn:hl7-org:v3"	,"realmCode" );
		}
		
		///<summary>Creates a new  object.</summary>
		///<returns>Returns the new node object.</returns> 
		internal CS2 NewrealmCode()
		{
			// Creates a detached realmCode element in this node's document with the HL7 namespace.
			// It is not part of the tree until passed to AddrealmCode or InsertrealmCodeAt.
			return new  CS2 ((XmlNode)domNode.OwnerDocument.CreateElement("realmCode","urn:hl7-org:v3"));
		}
			
		///<summary>Gets the realmCode at a particular position.</summary> 
		///<param name="index">Position of the realmCode to get</param> 
		///<returns>The realmCode at the specified position.</returns> 
		internal CS2 GetrealmCodeAt(int index)
		{
			// Wraps the existing DOM node rather than a copy, so edits through the wrapper change
			// this document.
			return new CS2 (GetDomChildAt(NodeType.Element,"urn:hl7-org:v3"	,"realmCode" 	,index));
		}
		///<summary>Provides a position pointer for iterating over realmCode.</summary>
		///<returns>Cursor to be used with GetAdvanced*() and Get*ValueAtCursor().</returns>
		internal XmlNode GetStartingrealmCodeCursor()
		{
			return GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3"	,"realmCode"	);
		}
		
		///<summary>Retrieves the next value and advances the position pointer. </summary>
		///<param  name="curNode">Cursor returned from GetStarting() and advanced using this method.</param>  
		///<returns>The next realmCode node or null.</returns>
		internal XmlNode GetAdvancedrealmCodeCursor(XmlNode curNode)
		{
	         return GetDomNextChild(NodeType.Element,"urn:hl7-org:v3"	,"realmCode"	,curNode);
		}
		///<summary>Retrieves the value at the cursor position. </summary>
		///<param  name="curNode">Cursor returned from GetStarting() and advanced using GetAdvanced*().</param>  
		///<returns>The realmCode at the cursor position.</returns>
		internal CS2 GetrealmCodeValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
			{
				throw new XmlException("Out of range");
			}
            // For element cursors the node itself is wrapped, not its text.
            return new CS2 (curNode);
		}
		///<summary>Gets the realmCode.</summary> 
		internal CS2 GetrealmCode()
		{
			// Returns only the first realmCode even though several may exist.
			return GetrealmCodeAt(0);
		}
		///<summary>Gets the realmCode.</summary> 
		internal CS2 realmCode
		{
			get
			{
				return GetrealmCodeAt(0);
			}
		}
		///<summary>Removes the realmCode at a particular position.</summary>
		///<param  name="index">Position of the realmCode to remove.</param>
		internal void RemoverealmCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element,"urn:hl7-org:v3"	,"realmCode"	,index);
		}
		
		///<summary>Removes the realmCode.</summary>
		internal void RemoverealmCode()
		{
			// Because realmCode repeats, all occurrences are cleared by removing index 0 until
			// none remain. Each removal shifts the rest down.
			while (HasrealmCode())
			{
			   RemoverealmCodeAt(0);
			}
		}
		
		///<summary>Adds the realmCode.</summary>
		internal void AddrealmCode(CS2 newValue)
		{
		    // The new element is appended after existing realmCode children. Where it lands
		    // relative to other child names is decided by AppendDomElement.
		    AppendDomElement("urn:hl7-org:v3"	,"realmCode", newValue);
		}
		///<summary>Inserts a new realmCode at a given position.</summary>
		///<param name="newValue">NoderealmCode to insert.</param>
		///<param name="index">Position in sequence to insert new realmCode.</param>
		internal void InsertrealmCodeAt(CS2 newValue, int index)
		{
		    // The index is counted among realmCode children only.
		    InsertDomElementAt("urn:hl7-org:v3"	, "realmCode",index, newValue);
		}
		///<summary>Replaces a new realmCode at a given position.</summary>
		///<param name="newValue">NoderealmCode to replace.</param>
		///<param name="index">Position in sequence of realmCode to replace.</param>
		internal void ReplacerealmCodeAt(CS2 newValue, int index)
		{
		    ReplaceDomElementAt("urn:hl7-org:v3"	, "realmCode" ,index, newValue);
		}
	
	        
		#region Collection wrapper for realmCode
		internal realmCodeCollection MyrealmCodes = new realmCodeCollection();
		internal class realmCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Act parent;
			internal POCD_MT000040_Act Parent
			{
				set
				{
					parent = value;
				}
			}
			internal realmCodeEnumerator GetEnumerator()
			{
				return new realmCodeEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		
		///<summary>Enumerates over realmCode, providing access to all methods.</summary>
		internal class realmCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Act parent;
			internal realmCodeEnumerator(POCD_MT000040_Act par)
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
				return(nIndex < parent.realmCodeCount);
			}
			internal CS2 Current
			{
				get
				{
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
		}
		
		#endregion
		
	    
		///<summary>Returns the minimum number of typeId.</summary>
		internal static int GettypeIdMinCount()
		{
			return 0;
		}
		///<summary>Returns the minimum number of typeId.</summary>
		internal static int typeIdMinCount
		{
			get
			{
				return 0 ;
			}
		}
			
		///<summary>Returns the maximum number of typeId.</summary>
		internal static int GettypeIdMaxCount()
		{
			// typeId allows at most one, so RemovetypeId removes only the first occurrence.
			return 1;
		}
		///<summary>Returns the maximum number of typeId.</summary>
		internal static int typeIdMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		///<summary>Returns the number of typeId in the instance.</summary>
		internal int GettypeIdCount()
		{
			return DomChildCount(NodeType.Element,"urn:hl7-org:v3"	,"typeId" );
		}
		///<summary>Returns the number of typeId in the instance.</summary>
		internal int typeIdCount
		{
			get
			{
				return DomChildCount(NodeType.Element,"urn:hl7-org:v3"	,"typeId" );
			}
		}
			
		///<summary>Tests if there is typeId.</summary>
		///<returns>Returns true if any typeId exists in this instance.</returns>
		internal bool HastypeId()
		{
			return HasDomChild(NodeType.Element,"urn:hl7-org:v3"	,"typeId" );
		}
		
		///<summary>Creates a new  object.</summary>
		///<returns>Returns the new node object.</returns> 
		internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId()
		{
			// Detached until added. Its name and namespace must match for the Get and Count
			// lookups to find it later.
			return new  POCD_MT000040_InfrastructureRoot_typeId ((XmlNode)domNode.OwnerDocument.CreateElement("typeId","urn:hl7-org:v3"));
		}
			
		///<summary>Gets the typeId at a particular position.</summary> 
		///<param name="index">Position of the typeId to get</param> 
		///<returns>The typeId at the specified position.</returns> 
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index)
		{
			return new POCD_MT000040_InfrastructureRoot_typeId (GetDomChildAt(NodeType.Element,"urn:hl7-org:v3"	,"typeId" 	,index));
		}
		///<summary>Provides a position pointer for iterating over typeId.</summary>
		///<returns>Cursor to be used with GetAdvanced*() and Get*ValueAtCursor().</returns>
		internal XmlNode GetStartingtypeIdCursor()
		{
			return GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3"	,"typeId"	);
		}
		
		///<summary>Retrieves the next value and advances the position pointer. </summary>
		///<param  name="curNode">Cursor returned from GetStarting() and advanced using this method.</param>  
		///<returns>The next typeId node or null.</returns>
		internal XmlNode GetAdvancedtypeIdCursor(XmlNode curNode)
		{
	        return GetDomNextChild(NodeType.Element,"urn:hl7-org:v3"	,"typeId"	,curNode);
		}
		///<summary>Retrieves the value at the cursor position. </summary>
		///<param  name="curNode">Cursor returned from GetStarting() and advanced using GetAdvanced*().</param>  
		///<returns>The typeId at the cursor position.</returns>
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new POCD_MT000040_InfrastructureRoot_typeId (curNode);
		}
		///<summary>Gets the typeId.</summary> 
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeId()
		{
			return GettypeIdAt(0);
		}
		///<summary>Gets the typeId.</summary> 
		internal POCD_MT000040_InfrastructureRoot_typeId typeId
		{
			get
			{
				return GettypeIdAt(0);
			}
		}
		///<summary>Removes the typeId at a particular position.</summary>
		///<param  name="index">Position of the typeId to remove.</param>
		internal void RemovetypeIdAt(int index)
		{
			RemoveDomChildAt(NodeType.Element,"urn:hl7-org:v3"	,"typeId"	,index);
		}
		
		///<summary>Removes the typeId.</summary>
		internal void RemovetypeId()
		{
			RemovetypeIdAt(0);
		}
		
		///<summary>Adds the typeId.</summary>
		internal void AddtypeId(POCD_MT000040_InfrastructureRoot_typeId newValue)
		{
		    AppendDomElement("urn:hl7-org:v3"	,"typeId", newValue);
		}
		///<summary>Inserts a new typeId at a given position.</summary>
		///<param name="newValue">NodetypeId to insert.</param>
		///<param name="index">Position in sequence to insert new typeId.</param>
		internal void InserttypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
		{
		    InsertDomElementAt("urn:hl7-org:v3"	, "typeId",index, newValue);
		}
		///<summary>Replaces a new typeId at a given position.</summary>
		///<param name="newValue">NodetypeId to replace.</param>
		///<param name="index">Position in sequence of typeId to replace.</param>
		internal void ReplacetypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
		{
		    ReplaceDomElementAt("urn:hl7-org:v3"	, "typeId" ,index, newValue);
		}
	
	        
		#region Collection wrapper for typeId
		internal typeIdCollection MytypeIds = new typeIdCollection();
		internal class typeIdCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Act parent;
			internal POCD_MT000040_Act Parent
			{
				set
				{
					parent = value;
				}
			}
			internal typeIdEnumerator GetEnumerator()
			{
				return new typeIdEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		
		///<summary>Enumerates over typeId, providing access to all methods.</summary>
		internal class typeIdEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Act parent;
			internal typeIdEnumerator(POCD_MT000040_Act par)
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
		}
		
		#endregion
		
	    
		///<summary>Returns the minimum number of templateId.</summary>
		internal static int GettemplateIdMinCount()
		{
			return 0;
		}
		///<summary>Returns the minimum number of templateId.</summary>
		internal static int templateIdMinCount
		{
			get
			{
				return 0 ;
			}
		}
			
		///<summary>Returns the maximum number of templateId.</summary>
		internal static int GettemplateIdMaxCount()
		{
			// templateId is unbounded, so RemovetemplateId loops to clear every occurrence.
			return int.MaxValue;
		}
		///<summary>Returns the maximum number of templateId.</summary>
		internal static int templateIdMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}
		
		///<summary>Returns the number of templateId in the instance.</summary>
		internal int GettemplateIdCount()
		{
			return DomChildCount(NodeType.Element,"urn:hl7-org:v3"	,"templateId" );
		}
		///<summary>Returns the number of templateId in the instance.</summary>
		internal int templateIdCount
		{
			get
			{
				return DomChildCount(NodeType.Element,"urn:hl7-org:v3"	,"templateId" );
			}
		}
			
		///<summary>Tests if there is templateId.</summary>
		///<returns>Returns true if any templateId exists in this instance.</returns>
		internal bool HastemplateId()
		{
			return HasDomChild(NodeType.Element,"urn:hl7-org:v3"	,"templateId" );
		}
		
		///<summary>Creates a new  object.</summary>
		///<returns>Returns the new node object.</returns> 
		internal II NewtemplateId()
		{
			return new  II ((XmlNode)domNode.OwnerDocument.CreateElement("templateId","urn:hl7-org:v3"));
		}
			
		///<summary>Gets the templateId at a particular position.</summary> 
		///<param name="index">Position of the templateId to get</param> 
		///<returns>The templateId at the specified position.</returns> 
		internal II GettemplateIdAt(int index)
		{
			return new II (GetDomChildAt(NodeType.Element,"urn:hl7-org:v3"	,"templateId" 	,index));
		}
		///<summary>Provides a position pointer for iterating over templateId.</summary>
		///<returns>Cursor to be used with GetAdvanced*() and Get*ValueAtCursor().</returns>
		internal XmlNode GetStartingtemplateIdCursor()
		{
			return GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3"	,"templateId"	);
		}
		
		///<summary>Retrieves the next value and advances the position pointer. </summary>
		///<param  name="curNode">Cursor returned from GetStarting() and advanced using this method.</param>  
		///<returns>The next templateId node or null.</returns>
		internal XmlNode GetAdvancedtemplateIdCursor(XmlNode curNode)
		{
	        return GetDomNextChild(NodeType.Element,"urn:hl7-org:v3"	,"templateId"	,curNode);
		}
		///<summary>Retrieves the value at the cursor position. </summary>
		///<param  name="curNode">Cursor returned from GetStarting() and advanced using GetAdvanced*().</param>  
		///<returns>The templateId at the cursor position.</returns>
		internal II GettemplateIdValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new II (curNode);
		}
		///<summary>Gets the templateId.</summary> 
		internal II GettemplateId()
		{
			return GettemplateIdAt(0);
		}
		///<summary>Gets the templateId.</summary> 
		internal II templateId
		{
			get
			{
				return GettemplateIdAt(0);
			}
		}
		///<summary>Removes the templateId at a particular position.</summary>
		///<param  name="index">Position of the templateId to remove.</param>
		internal void RemovetemplateIdAt(int index)
		{
			RemoveDomChildAt(NodeType.Element,"urn:hl7-org:v3"	,"templateId"	,index);
		}
		
		///<summary>Removes the templateId.</summary>
		internal void RemovetemplateId()
		{
			// This loop ends only when HastemplateId is false, which depends on each removal
			// actually dropping a child.
			while (HastemplateId())
			{
			   RemovetemplateIdAt(0);
			}
		}
		
		///<summary>Adds the templateId.</summary>
		internal void AddtemplateId(II newValue)
		{
		    AppendDomElement("urn:hl7-org:v3"	,"templateId", newValue);
		}
		///<summary>Inserts a new templateId at a given position.</summary>
		///<param name="newValue">NodetemplateId to insert.</param>
		///<param name="index">Position in sequence to insert new templateId.</param>
		internal void InserttemplateIdAt(II newValue, int index)
		{
		    InsertDomElementAt("urn:hl7-org:v3"	, "templateId",index, newValue);
		}
		///<summary>Replaces a new templateId at a given position.</summary>
		///<param name="newValue">NodetemplateId to replace.</param>
		///<param name="index">Position in sequence of templateId to replace.</param>
		internal void ReplacetemplateIdAt(II newValue, int index)
		{
		    ReplaceDomElementAt("urn:hl7-org:v3"	, "templateId" ,index, newValue);
		}
	
	        
		#region Collection wrapper for templateId
		internal templateIdCollection MytemplateIds = new templateIdCollection();
		internal class templateIdCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Act parent;
			internal POCD_MT000040_Act Parent
			{
				set
				{
					parent = value;
				}
			}
			internal templateIdEnumerator GetEnumerator()
			{
				return new templateIdEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		
		///<summary>Enumerates over templateId, providing access to all methods.</summary>
		internal class templateIdEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Act parent;
			internal templateIdEnumerator(POCD_MT000040_Act par)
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
		}
		
		#endregion
		
	    
		///<summary>Returns the minimum number of id.</summary>
		internal static int GetidMinCount()
		{
			return 0;
		}
		///<summary>Returns the minimum number of id.</summary>
		internal static int idMinCount
		{
			get
			{
				return 0 ;
			}
		}
			
		///<summary>Returns the maximum number of id.</summary>
		internal static int GetidMaxCount()
		{
			// id is unbounded, so removal loops like templateId.
			return int.MaxValue;
		}
		///<summary>Returns the maximum number of id.</summary>
		internal static int idMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}
		
		///<summary>Returns the number of id in the instance.</summary>
		internal int GetidCount()
		{
			return DomChildCount(NodeType.Element,"urn:hl7-org:v3"	,"id" );
		}
		///<summary>Returns the number of id in the instance.</summary>
		internal int idCount
		{
			get
			{
				return DomChildCount(NodeType.Element,"urn:hl7-org:v3"	,"id" );
			}
		}
			
		///<summary>Tests if there is id.</summary>
		///<returns>Returns true if any id exists in this instance.</returns>
		internal bool Hasid()
		{
			return HasDomChild(NodeType.Element,"urn:hl7-org:v3"	,"id" );
		}
		
		///<summary>Creates a new  object.</summary>
		///<returns>Returns the new node object.</returns> 
		internal II Newid()
		{
			return new  II ((XmlNode)domNode.OwnerDocument.CreateElement("id","urn:hl7-org:v3"));
		}
			
		///<summary>Gets the id at a particular position.</summary> 
		///<param name="index">Position of the id to get</param> 
		///<returns>The id at the specified position.</returns> 
		internal II GetidAt(int index)
		{
			return new II (GetDomChildAt(NodeType.Element,"urn:hl7-org:v3"	,"id" 	,index));
		}
		///<summary>Provides a position pointer for iterating over id.</summary>
		///<returns>Cursor to be used with GetAdvanced*() and Get*ValueAtCursor().</returns>
		internal XmlNode GetStartingidCursor()
		{
			return GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3"	,"id"	);
		}
		
		///<summary>Retrieves the next value and advances the position pointer. </summary>
		///<param  name="curNode">Cursor returned from GetStarting() and advanced using this method.</param>  
		///<returns>The next id node or null.</returns>
		internal XmlNode GetAdvancedidCursor(XmlNode curNode)
		{
	        return GetDomNextChild(NodeType.Element,"urn:hl7-org:v3"	,"id"	,curNode);
		}
		///<summary>Retrieves the value at the cursor position. </summary>
		///<param  name="curNode">Cursor returned from GetStarting() and advanced using GetAdvanced*().</param>  
		///<returns>The id at the cursor position.</returns>
		internal II GetidValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new II (curNode);
		}
		///<summary>Gets the id.</summary> 
		internal II Getid()
		{
			return GetidAt(0);
		}
		///<summary>Gets the id.</summary> 
		internal II id
		{
			get
			{
				return GetidAt(0);
			}
		}
		///<summary>Removes the id at a particular position.</summary>
		///<param  name="index">Position of the id to remove.</param>
		internal void RemoveidAt(int index)
		{
			RemoveDomChildAt(NodeType.Element,"urn:hl7-org:v3"	,"id"	,index);
		}
		
		///<summary>Removes the id.</summary>
		internal void Removeid()
		{
			// Removes every id, not just the first one.
			while (Hasid())
			{
			   RemoveidAt(0);
			}
		}
		
		///<summary>Adds the id.</summary>
		internal void Addid(II newValue)
		{
		    AppendDomElement("urn:hl7-org:v3"	,"id", newValue);
		}
		///<summary>Inserts a new id at a given position.</summary>
		///<param name="newValue">Nodeid to insert.</param>
		///<param name="index">Position in sequence to insert new id.</param>
		internal void InsertidAt(II newValue, int index)
		{
		    InsertDomElementAt("urn:hl7-org:v3"	, "id",index, newValue);
		}
		///<summary>Replaces a new id at a given position.</summary>
		///<param name="newValue">Nodeid to replace.</param>
		///<param name="index">Position in sequence of id to replace.</param>
		internal void ReplaceidAt(II newValue, int index)
		{
		    ReplaceDomElementAt("urn:hl7-org:v3"	, "id" ,index, newValue);
		}
	
	        
		#region Collection wrapper for id
		internal idCollection Myids = new idCollection();
		internal class idCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Act parent;
			internal POCD_MT000040_Act Parent
			{
				set
				{
					parent = value;
				}
			}
			internal idEnumerator GetEnumerator()
			{
				return new idEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		
		///<summary>Enumerates over id, providing access to all methods.</summary>
		internal class idEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Act parent;
			internal idEnumerator(POCD_MT000040_Act par)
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
				return(nIndex < parent.idCount);
			}
			internal II Current
			{
				get
				{
					return(parent.GetidAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		
		#endregion
		
	    
		///<summary>Returns the minimum number of code.</summary>
		internal static int GetcodeMinCount()
		{
			// code is required, exactly one. Add does not stop a second one from being appended.
			return 1;
		}
		///<summary>Returns the minimum number of code.</summary>
		internal static int codeMinCount
		{
			get
			{
				return 1 ;
			}
		}
			
		///<summary>Returns the maximum number of code.</summary>
		internal static int GetcodeMaxCount()
		{
			return 1;
		}
		///<summary>Returns the maximum number of code.</summary>
		internal static int codeMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		///<summary>Returns the number of code in the instance.</summary>
		internal int GetcodeCount()
		{
			return DomChildCount(NodeType.Element,"urn:hl7-org:v3"	,"code" );
		}
		///<summary>Returns the number of code in the instance.</summary>
		internal int codeCount
		{
			get
			{
				return DomChildCount(NodeType.Element,"urn:hl7-org:v3"	,"code" );
			}
		}
			
		///<summary>Tests if there is code.</summary>
		///<returns>Returns true if any code exists in this instance.</returns>
		internal bool Hascode()
		{
			return HasDomChild(NodeType.Element,"urn:hl7-org:v3"	,"code" );
		}
		
		///<summary>Creates a new  object.</summary>
		///<returns>Returns the new node object.</returns> 
		internal CD Newcode()
		{
			return new  CD ((XmlNode)domNode.OwnerDocument.CreateElement("code","urn:hl7-org:v3"));
		}
			
		///<summary>Gets the code at a particular position.</summary> 
		///<param name="index">Position of the code to get</param> 
		///<returns>The code at the specified position.</returns> 
		internal CD GetcodeAt(int index)
		{
			return new CD (GetDomChildAt(NodeType.Element,"urn:hl7-org:v3"	,"code" 	,index));
		}
		///<summary>Provides a position pointer for iterating over code.</summary>
		///<returns>Cursor to be used with GetAdvanced*() and Get*ValueAtCursor().</returns>
		internal XmlNode GetStartingcodeCursor()
		{
			return GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3"	,"code"	);
		}
		
		///<summary>Retrieves the next value and advances the position pointer. </summary>
		///<param  name="curNode">Cursor returned from GetStarting() and advanced using this method.</param>  
		///<returns>The next code node or null.</returns>
		internal XmlNode GetAdvancedcodeCursor(XmlNode curNode)
		{
	        return GetDomNextChild(NodeType.Element,"urn:hl7-org:v3"	,"code"	,curNode);
		}
		///<summary>Retrieves the value at the cursor position. </summary>
		///<param  name="curNode">Cursor returned from GetStarting() and advanced using GetAdvanced*().</param>  
		///<returns>The code at the cursor position.</returns>
		internal CD GetcodeValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new CD (curNode);
		}
		///<summary>Gets the code.</summary> 
		internal CD Getcode()
		{
			return GetcodeAt(0);
		}
		///<summary>Gets the code.</summary> 
		internal CD code
		{
			get
			{
				return GetcodeAt(0);
			}
		}
		///<summary>Removes the code at a particular position.</summary>
		///<param  name="index">Position of the code to remove.</param>
		internal void RemovecodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element,"urn:hl7-org:v3"	,"code"	,index);
		}
		
		///<summary>Removes the code.</summary>
		internal void Removecode()
		{
			// Removes the single code. This can leave the entry below its minimum.
			RemovecodeAt(0);
		}
		
		///<summary>Adds the code.</summary>
		internal void Addcode(CD newValue)
		{
		    AppendDomElement("urn:hl7-org:v3"	,"code", newValue);
		}
		///<summary>Inserts a new code at a given position.</summary>
		///<param name="newValue">Nodecode to insert.</param>
		///<param name="index">Position in sequence to insert new code.</param>
		internal void InsertcodeAt(CD newValue, int index)
		{
		    InsertDomElementAt("urn:hl7-org:v3"	, "code",index, newValue);
		}
		///<summary>Replaces a new code at a given position.</summary>
		///<param name="newValue">Nodecode to replace.</param>
		///<param name="index">Position in sequence of code to replace.</param>
		internal void ReplacecodeAt(CD newValue, int index)
		{
		    ReplaceDomElementAt("urn:hl7-org:v3"	, "code" ,index, newValue);
		}
	
	        
		#region Collection wrapper for code
		internal codeCollection Mycodes = new codeCollection();
		internal class codeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Act parent;
			internal POCD_MT000040_Act Parent
			{
				set
				{
					parent = value;
				}
			}
			internal codeEnumerator GetEnumerator()
			{
				return new codeEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		
		///<summary>Enumerates over code, providing access to all methods.</summary>
		internal class codeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Act parent;
			internal codeEnumerator(POCD_MT000040_Act par)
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
				return(nIndex < parent.codeCount);
			}
			internal CD Current
			{
				get
				{
					return(parent.GetcodeAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		
		#endregion
		
	    
		///<summary>Returns the minimum number of text.</summary>
		internal static int GettextMinCount()
		{
			// text is optional, at most one, and handled as ED.
			return 0;
		}
		///<summary>Returns the minimum number of text.</summary>
		internal static int textMinCount
		{
			get
			{
				return 0 ;
			}
		}
			
		///<summary>Returns the maximum number of text.</summary>
		internal static int GettextMaxCount()
		{
			return 1;
		}
		///<summary>Returns the maximum number of text.</summary>
		internal static int textMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		///<summary>Returns the number of text in the instance.</summary>
		internal int GettextCount()
		{
			return DomChildCount(NodeType.Element,"urn:hl7-org:v3"	,"text" );
		}
		///<summary>Returns the number of text in the instance.</summary>
		internal int textCount
		{
			get
			{
				return DomChildCount(NodeType.Element,"urn:hl7-org:v3"	,"text" );
			}
		}
			
		///<summary>Tests if there is text.</summary>
		///<returns>Returns true if any text exists in this instance.</returns>
		internal bool Hastext()
		{
			return HasDomChild(NodeType.Element,"urn:hl7-org:v3"	,"text" );
		}
		
		///<summary>Creates a new  object.</summary>
		///<returns>Returns the new node object.</returns> 
		internal ED Newtext()
		{
			return new  ED ((XmlNode)domNode.OwnerDocument.CreateElement("text","urn:hl7-org:v3"));
		}
			
		///<summary>Gets the text at a particular position.</summary> 
		///<param name="index">Position of the text to get</param> 
		///<returns>The text at the specified position.</returns> 
		internal ED GettextAt(int index)
		{
			return new ED (GetDomChildAt(NodeType.Element,"urn:hl7-org:v3"	,"text" 	,index));
		}
		///<summary>Provides a position pointer for iterating over text.</summary>
		///<returns>Cursor to be used with GetAdvanced*() and Get*ValueAtCursor().</returns>
		internal XmlNode GetStartingtextCursor()
		{
			return GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3"	,"text"	);
		}
		
		///<summary>Retrieves the next value and advances the position pointer. </summary>
		///<param  name="curNode">Cursor returned from GetStarting() and advanced using this method.</param>  
		///<returns>The next text node or null.</returns>
		internal XmlNode GetAdvancedtextCursor(XmlNode curNode)
		{
	        return GetDomNextChild(NodeType.Element,"urn:hl7-org:v3"	,"text"	,curNode);
		}
		///<summary>Retrieves the value at the cursor position. </summary>
		///<param  name="curNode">Cursor returned from GetStarting() and advanced using GetAdvanced*().</param>  
		///<returns>The text at the cursor position.</returns>
		internal ED GettextValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new ED (curNode);
		}
		///<summary>Gets the text.</summary> 
		internal ED Gettext()
		{
			return GettextAt(0);
		}
		///<summary>Gets the text.</summary> 
		internal ED text
		{
			get
			{
				return GettextAt(0);
			}
		}
		///<summary>Removes the text at a particular position.</summary>
		///<param  name="index">Position of the text to remove.</param>
		internal void RemovetextAt(int index)
		{
			RemoveDomChildAt(NodeType.Element,"urn:hl7-org:v3"	,"text"	,index);
		}
		
		///<summary>Removes the text.</summary>
		internal void Removetext()
		{
			RemovetextAt(0);
		}
		
		///<summary>Adds the text.</summary>
		internal void Addtext(ED newValue)
		{
		    AppendDomElement("urn:hl7-org:v3"	,"text", newValue);
		}
		///<summary>Inserts a new text at a given position.</summary>
		///<param name="newValue">Nodetext to insert.</param>
		///<param name="index">Position in sequence to insert new text.</param>
		internal void InserttextAt(ED newValue, int index)
		{
		    InsertDomElementAt("urn:hl7-org:v3"	, "text",index, newValue);
		}
		///<summary>Replaces a new text at a given position.</summary>
		///<param name="newValue">Nodetext to replace.</param>
		///<param name="index">Position in sequence of text to replace.</param>
		internal void ReplacetextAt(ED newValue, int index)
		{
		    ReplaceDomElementAt("urn:hl7-org:v3"	, "text" ,index, newValue);
		}
	
	        
		#region Collection wrapper for text
		internal textCollection Mytexts = new textCollection();
		internal class textCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Act parent;
			internal POCD_MT000040_Act Parent
			{
				set
				{
					parent = value;
				}
			}
			internal textEnumerator GetEnumerator()
			{
				return new textEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		
		///<summary>Enumerates over text, providing access to all methods.</summary>
		internal class textEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Act parent;
			internal textEnumerator(POCD_MT000040_Act par)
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
				return(nIndex < parent.textCount);
			}
			internal ED Current
			{
				get
				{
					return(parent.GettextAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		
		#endregion
		
	    
		///<summary>Returns the minimum number of statusCode.</summary>
		internal static int GetstatusCodeMinCount()
		{
			// statusCode is optional, at most one.
			return 0;
		}
		///<summary>Returns the minimum number of statusCode.</summary>
		internal static int statusCodeMinCount
		{
			get
			{
				return 0 ;
			}
		}
			
		///<summary>Returns the maximum number of statusCode.</summary>
		internal static int GetstatusCodeMaxCount()
		{
			return 1;
		}
		///<summary>Returns the maximum number of statusCode.</summary>
		internal static int statusCodeMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		///<summary>Returns the number of statusCode in the instance.</summary>
		internal int GetstatusCodeCount()
		{
			return DomChildCount(NodeType.Element,"urn:hl7-org:v3"	,"statusCode" );
		}
		///<summary>Returns the number of statusCode in the instance.</summary>
		internal int statusCodeCount
		{
			get
			{
				return DomChildCount(NodeType.Element,"urn:hl7-org:v3"	,"statusCode" );
			}
		}
			
		///<summary>Tests if there is statusCode.</summary>
		///<returns>Returns true if any statusCode exists in this instance.</returns>
		internal bool HasstatusCode()
		{
			return HasDomChild(NodeType.Element,"urn:hl7-org:v3"	,"statusCode" );
		}
		
		///<summary>Creates a new  object.</summary>
		///<returns>Returns the new node object.</returns> 
		internal CS2 NewstatusCode()
		{
			return new  CS2 ((XmlNode)domNode.OwnerDocument.CreateElement("statusCode","urn:hl7-org:v3"));
		}
			
		///<summary>Gets the statusCode at a particular position.</summary> 
		///<param name="index">Position of the statusCode to get</param> 
		///<returns>The statusCode at the specified position.</returns> 
		internal CS2 GetstatusCodeAt(int index)
		{
			return new CS2 (GetDomChildAt(NodeType.Element,"urn:hl7-org:v3"	,"statusCode" 	,index));
		}
		///<summary>Provides a position pointer for iterating over statusCode.</summary>
		///<returns>Cursor to be used with GetAdvanced*() and Get*ValueAtCursor().</returns>
		internal XmlNode GetStartingstatusCodeCursor()
		{
			return GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3"	,"statusCode"	);
		}
		
		///<summary>Retrieves the next value and advances the position pointer. </summary>
		///<param  name="curNode">Cursor returned from GetStarting() and advanced using this method.</param>  
		///<returns>The next statusCode node or null.</returns>
		internal XmlNode GetAdvancedstatusCodeCursor(XmlNode curNode)
		{
	        return GetDomNextChild(NodeType.Element,"urn:hl7-org:v3"	,"statusCode"	,curNode);
		}
		///<summary>Retrieves the value at the cursor position. </summary>
		///<param  name="curNode">Cursor returned from GetStarting() and advanced using GetAdvanced*().</param>  
		///<returns>The statusCode at the cursor position.</returns>
		internal CS2 GetstatusCodeValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new CS2 (curNode);
		}
		///<summary>Gets the statusCode.</summary> 
		internal CS2 GetstatusCode()
		{
			return GetstatusCodeAt(0);
		}
		///<summary>Gets the statusCode.</summary> 
		internal CS2 statusCode
		{
			get
			{
				return GetstatusCodeAt(0);
			}
		}
		///<summary>Removes the statusCode at a particular position.</summary>
		///<param  name="index">Position of the statusCode to remove.</param>
		internal void RemovestatusCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element,"urn:hl7-org:v3"	,"statusCode"	,index);
		}
		
		///<summary>Removes the statusCode.</summary>
		internal void RemovestatusCode()
		{
			RemovestatusCodeAt(0);
		}
		
		///<summary>Adds the statusCode.</summary>
		internal void AddstatusCode(CS2 newValue)
		{
		    AppendDomElement("urn:hl7-org:v3"	,"statusCode", newValue);
		}
		///<summary>Inserts a new statusCode at a given position.</summary>
		///<param name="newValue">NodestatusCode to insert.</param>
		///<param name="index">Position in sequence to insert new statusCode.</param>
		internal void InsertstatusCodeAt(CS2 newValue, int index)
		{
		    InsertDomElementAt("urn:hl7-org:v3"	, "statusCode",index, newValue);
		}
		///<summary>Replaces a new statusCode at a given position.</summary>
		///<param name="newValue">NodestatusCode to replace.</param>
		///<param name="index">Position in sequence of statusCode to replace.</param>
		internal void ReplacestatusCodeAt(CS2 newValue, int index)
		{
		    ReplaceDomElementAt("urn:hl7-org:v3"	, "statusCode" ,index, newValue);
		}
	
	        
		#region Collection wrapper for statusCode
		internal statusCodeCollection MystatusCodes = new statusCodeCollection();
		internal class statusCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Act parent;
			internal POCD_MT000040_Act Parent
			{
				set
				{
					parent = value;
				}
			}
			internal statusCodeEnumerator GetEnumerator()
			{
				return new statusCodeEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		
		///<summary>Enumerates over statusCode, providing access to all methods.</summary>
		internal class statusCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Act parent;
			internal statusCodeEnumerator(POCD_MT000040_Act par)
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
				return(nIndex < parent.statusCodeCount);
			}
			internal CS2 Current
			{
				get
				{
					return(parent.GetstatusCodeAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		
		#endregion
		
	    
		///<summary>Returns the minimum number of effectiveTime.</summary>
		internal static int GeteffectiveTimeMinCount()
		{
			// effectiveTime is optional, at most one, and handled as an interval (IVL_TS).
			return 0;
		}
		///<summary>Returns the minimum number of effectiveTime.</summary>
		internal static int effectiveTimeMinCount
		{
			get
			{
				return 0 ;
			}
		}
			
		///<summary>Returns the maximum number of effectiveTime.</summary>
		internal static int GeteffectiveTimeMaxCount()
		{
			return 1;
		}
		///<summary>Returns the maximum number of effectiveTime.</summary>
		internal static int effectiveTimeMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		///<summary>Returns the number of effectiveTime in the instance.</summary>
		internal int GeteffectiveTimeCount()
		{
			return DomChildCount(NodeType.Element,"urn:hl7-org:v3"	,"effectiveTime" );
		}
		///<summary>Returns the number of effectiveTime in the instance.</summary>
		internal int effectiveTimeCount
		{
			get
			{
				return DomChildCount(NodeType.Element,"urn:hl7-org:v3"	,"effectiveTime" );
			}
		}
			
		///<summary>Tests if there is effectiveTime.</summary>
		///<returns>Returns true if any effectiveTime exists in this instance.</returns>
		internal bool HaseffectiveTime()
		{
			return HasDomChild(NodeType.Element,"urn:hl7-org:v3"	,"effectiveTime" );
		}
		
		///<summary>Creates a new  object.</summary>
		///<returns>Returns the new node object.</returns> 
		internal IVL_TS NeweffectiveTime()
		{
			return new  IVL_TS ((XmlNode)domNode.OwnerDocument.CreateElement("effectiveTime","urn:hl7-org:v3"));
		}
			
		///<summary>Gets the effectiveTime at a particular position.</summary> 
		///<param name="index">Position of the effectiveTime to get</param> 
		///<returns>The effectiveTime at the specified position.</returns> 
		internal IVL_TS GeteffectiveTimeAt(int index)
		{
			return new IVL_TS (GetDomChildAt(NodeType.Element,"urn:hl7-org:v3"	,"effectiveTime" 	,index));
		}
		///<summary>Provides a position pointer for iterating over effectiveTime.</summary>
		///<returns>Cursor to be used with GetAdvanced*() and Get*ValueAtCursor().</returns>
		internal XmlNode GetStartingeffectiveTimeCursor()
		{
			return GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3"	,"effectiveTime"	);
		}
		
		///<summary>Retrieves the next value and advances the position pointer. </summary>
		///<param  name="curNode">Cursor returned from GetStarting() and advanced using this method.</param>  
		///<returns>The next effectiveTime node or null.</returns>
		internal XmlNode GetAdvancedeffectiveTimeCursor(XmlNode curNode)
		{
	        return GetDomNextChild(NodeType.Element,"urn:hl7-org:v3"	,"effectiveTime"	,curNode);
		}
		///<summary>Retrieves the value at the cursor position. </summary>
		///<param  name="curNode">Cursor returned from GetStarting() and advanced using GetAdvanced*().</param>  
		///<returns>The effectiveTime at the cursor position.</returns>
		internal IVL_TS GeteffectiveTimeValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new IVL_TS (curNode);
		}
		///<summary>Gets the effectiveTime.</summary> 
		internal IVL_TS GeteffectiveTime()
		{
			return GeteffectiveTimeAt(0);
		}
		///<summary>Gets the effectiveTime.</summary> 
		internal IVL_TS effectiveTime
		{
			get
			{
				return GeteffectiveTimeAt(0);
			}
		}
		///<summary>Removes the effectiveTime at a particular position.</summary>
		///<param  name="index">Position of the effectiveTime to remove.</param>
		internal void RemoveeffectiveTimeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element,"urn:hl7-org:v3"	,"effectiveTime"	,index);
		}
		
		///<summary>Removes the effectiveTime.</summary>
		internal void RemoveeffectiveTime()
		{
			RemoveeffectiveTimeAt(0);
		}
		
		///<summary>Adds the effectiveTime.</summary>
		internal void AddeffectiveTime(IVL_TS newValue)
		{
		    AppendDomElement("urn:hl7-org:v3"	,"effectiveTime", newValue);
		}
		///<summary>Inserts a new effectiveTime at a given position.</summary>
		///<param name="newValue">NodeeffectiveTime to insert.</param>
		///<param name="index">Position in sequence to insert new effectiveTime.</param>
		internal void InserteffectiveTimeAt(IVL_TS newValue, int index)
		{
		    InsertDomElementAt("urn:hl7-org:v3"	, "effectiveTime",index, newValue);
		}
		///<summary>Replaces a new effectiveTime at a given position.</summary>
		///<param name="newValue">NodeeffectiveTime to replace.</param>
		///<param name="index">Position in sequence of effectiveTime to replace.</param>
		internal void ReplaceeffectiveTimeAt(IVL_TS newValue, int index)
		{
		    ReplaceDomElementAt("urn:hl7-org:v3"	, "effectiveTime" ,index, newValue);
		}
	
	        
		#region Collection wrapper for effectiveTime
		internal effectiveTimeCollection MyeffectiveTimes = new effectiveTimeCollection();
		internal class effectiveTimeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Act parent;
			internal POCD_MT000040_Act Parent
			{
				set
				{
					parent = value;
				}
			}
			internal effectiveTimeEnumerator GetEnumerator()
			{
				return new effectiveTimeEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		
		///<summary>Enumerates over effectiveTime, providing access to all methods.</summary>
		internal class effectiveTimeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Act parent;
			internal effectiveTimeEnumerator(POCD_MT000040_Act par)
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
				return(nIndex < parent.effectiveTimeCount);
			}
			internal IVL_TS Current
			{
				get
				{
					return(parent.GeteffectiveTimeAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		
		#endregion
		
	    
		///<summary>Returns the minimum number of priorityCode.</summary>
		internal static int GetpriorityCodeMinCount()
		{
			// priorityCode is optional, at most one, and handled as CE.
			return 0;
		}
		///<summary>Returns the minimum number of priorityCode.</summary>
		internal static int priorityCodeMinCount
		{
			get
			{
				return 0 ;
			}
		}
			
		///<summary>Returns the maximum number of priorityCode.</summary>
		internal static int GetpriorityCodeMaxCount()
		{
			return 1;
		}
		///<summary>Returns the maximum number of priorityCode.</summary>
		internal static int priorityCodeMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		///<summary>Returns the number of priorityCode in the instance.</summary>
		internal int GetpriorityCodeCount()
		{
			return DomChildCount(NodeType.Element,"urn:hl7-org:v3"	,"priorityCode" );
		}
		///<summary>Returns the number of priorityCode in the instance.</summary>
		internal int priorityCodeCount
		{
			get
			{
				return DomChildCount(NodeType.Element,"urn:hl7-org:v3"	,"priorityCode" );
			}
		}
			
		///<summary>Tests if there is priorityCode.</summary>
		///<returns>Returns true if any priorityCode exists in this instance.</returns>
		internal bool HaspriorityCode()
		{
			return HasDomChild(NodeType.Element,"urn:hl7-org:v3"	,"priorityCode" );
		}
		
		///<summary>Creates a new  object.</summary>
		///<returns>Returns the new node object.</returns> 
		internal CE NewpriorityCode()
		{
			return new  CE ((XmlNode)domNode.OwnerDocument.CreateElement("priorityCode","urn:hl7-org:v3"));
		}
			
		///<summary>Gets the priorityCode at a particular position.</summary> 
		///<param name="index">Position of the priorityCode to get</param> 
		///<returns>The priorityCode at the specified position.</returns> 
		internal CE GetpriorityCodeAt(int index)
		{
			return new CE (GetDomChildAt(NodeType.Element,"urn:hl7-org:v3"	,"priorityCode" 	,index));
		}
		///<summary>Provides a position pointer for iterating over priorityCode.</summary>
		///<returns>Cursor to be used with GetAdvanced*() and Get*ValueAtCursor().</returns>
		internal XmlNode GetStartingpriorityCodeCursor()
		{
			return GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3"	,"priorityCode"	);
		}
		
		///<summary>Retrieves the next value and advances the position pointer. </summary>
		///<param  name="curNode">Cursor returned from GetStarting() and advanced using this method.</param>  
		///<returns>The next priorityCode node or null.</returns>
		internal XmlNode GetAdvancedpriorityCodeCursor(XmlNode curNode)
		{
	        return GetDomNextChild(NodeType.Element,"urn:hl7-org:v3"	,"priorityCode"	,curNode);
		}
		///<summary>Retrieves the value at the cursor position. </summary>
		///<param  name="curNode">Cursor returned from GetStarting() and advanced using GetAdvanced*().</param>  
		///<returns>The priorityCode at the cursor position.</returns>
		internal CE GetpriorityCodeValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new CE (curNode);
		}
		///<summary>Gets the priorityCode.</summary> 
		internal CE GetpriorityCode()
		{
			return GetpriorityCodeAt(0);
		}
		///<summary>Gets the priorityCode.</summary> 
		internal CE priorityCode
		{
			get
			{
				return GetpriorityCodeAt(0);
			}
		}
		///<summary>Removes the priorityCode at a particular position.</summary>
		///<param  name="index">Position of the priorityCode to remove.</param>
		internal void RemovepriorityCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element,"urn:hl7-org:v3"	,"priorityCode"	,index);
		}
		
		///<summary>Removes the priorityCode.</summary>
		internal void RemovepriorityCode()
		{
			RemovepriorityCodeAt(0);
		}
		
		///<summary>Adds the priorityCode.</summary>
		internal void AddpriorityCode(CE newValue)
		{
		    AppendDomElement("urn:hl7-org:v3"	,"priorityCode", newValue);
		}
		///<summary>Inserts a new priorityCode at a given position.</summary>
		///<param name="newValue">NodepriorityCode to insert.</param>
		///<param name="index">Position in sequence to insert new priorityCode.</param>
		internal void InsertpriorityCodeAt(CE newValue, int index)
		{
		    InsertDomElementAt("urn:hl7-org:v3"	, "priorityCode",index, newValue);
		}
		///<summary>Replaces a new priorityCode at a given position.</summary>
		///<param name="newValue">NodepriorityCode to replace.</param>
		///<param name="index">Position in sequence of priorityCode to replace.</param>
		internal void ReplacepriorityCodeAt(CE newValue, int index)
		{
		    ReplaceDomElementAt("urn:hl7-org:v3"	, "priorityCode" ,index, newValue);
		}
	
	        
		#region Collection wrapper for priorityCode
		internal priorityCodeCollection MypriorityCodes = new priorityCodeCollection();
		internal class priorityCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Act parent;
			internal POCD_MT000040_Act Parent
			{
				set
				{
					parent = value;
				}
			}
			internal priorityCodeEnumerator GetEnumerator()
			{
				return new priorityCodeEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		
		///<summary>Enumerates over priorityCode, providing access to all methods.</summary>
		internal class priorityCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Act parent;
			internal priorityCodeEnumerator(POCD_MT000040_Act par)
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
				return(nIndex < parent.priorityCodeCount);
			}
			internal CE Current
			{
				get
				{
					return(parent.GetpriorityCodeAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		
		#endregion
		
	    
		///<summary>Returns the minimum number of languageCode.</summary>
		internal static int GetlanguageCodeMinCount()
		{
			// languageCode is optional, at most one.
			return 0;
		}
		///<summary>Returns the minimum number of languageCode.</summary>
		internal static int languageCodeMinCount
		{
			get
			{
				return 0 ;
			}
		}
			
		///<summary>Returns the maximum number of languageCode.</summary>
		internal static int GetlanguageCodeMaxCount()
		{
			return 1;
		}
		///<summary>Returns the maximum number of languageCode.</summary>
		internal static int languageCodeMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		///<summary>Returns the number of languageCode in the instance.</summary>
		internal int GetlanguageCodeCount()
		{
			return DomChildCount(NodeType.Element,"urn:hl7-org:v3"	,"languageCode" );
		}
		///<summary>Returns the number of languageCode in the instance.</summary>
		internal int languageCodeCount
		{
			get
			{
				return DomChildCount(NodeType.Element,"urn:hl7-org:v3"	,"languageCode" );
			}
		}
			
		///<summary>Tests if there is languageCode.</summary>
		///<returns>Returns true if any languageCode exists in this instance.</returns>
		internal bool HaslanguageCode()
		{
			return HasDomChild(NodeType.Element,"urn:hl7-org:v3"	,"languageCode" );
		}
		
		///<summary>Creates a new  object.</summary>
		///<returns>Returns the new node object.</returns> 
		internal CS2 NewlanguageCode()
		{
			return new  CS2 ((XmlNode)domNode.OwnerDocument.CreateElement("languageCode","urn:hl7-org:v3"));
		}
			
		///<summary>Gets the languageCode at a particular position.</summary> 
		///<param name="index">Position of the languageCode to get</param> 
		///<returns>The languageCode at the specified position.</returns> 
		internal CS2 GetlanguageCodeAt(int index)
		{
			return new CS2 (GetDomChildAt(NodeType.Element,"urn:hl7-org:v3"	,"languageCode" 	,index));
		}
		///<summary>Provides a position pointer for iterating over languageCode.</summary>
		///<returns>Cursor to be used with GetAdvanced*() and Get*ValueAtCursor().</returns>
		internal XmlNode GetStartinglanguageCodeCursor()
		{
			return GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3"	,"languageCode"	);
		}
		
		///<summary>Retrieves the next value and advances the position pointer. </summary>
		///<param  name="curNode">Cursor returned from GetStarting() and advanced using this method.</param>  
		///<returns>The next languageCode node or null.</returns>
		internal XmlNode GetAdvancedlanguageCodeCursor(XmlNode curNode)
		{
	        return GetDomNextChild(NodeType.Element,"urn:hl7-org:v3"	,"languageCode"	,curNode);
		}
		///<summary>Retrieves the value at the cursor position. </summary>
		///<param  name="curNode">Cursor returned from GetStarting() and advanced using GetAdvanced*().</param>  
		///<returns>The languageCode at the cursor position.</returns>
		internal CS2 GetlanguageCodeValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new CS2 (curNode);
		}
		///<summary>Gets the languageCode.</summary> 
		internal CS2 GetlanguageCode()
		{
			return GetlanguageCodeAt(0);
		}
		///<summary>Gets the languageCode.</summary> 
		internal CS2 languageCode
		{
			get
			{
				return GetlanguageCodeAt(0);
			}
		}
		///<summary>Removes the languageCode at a particular position.</summary>
		///<param  name="index">Position of the languageCode to remove.</param>
		internal void RemovelanguageCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element,"urn:hl7-org:v3"	,"languageCode"	,index);
		}
		
		///<summary>Removes the languageCode.</summary>
		internal void RemovelanguageCode()
		{
			RemovelanguageCodeAt(0);
		}
		
		///<summary>Adds the languageCode.</summary>
		internal void AddlanguageCode(CS2 newValue)
		{
		    AppendDomElement("urn:hl7-org:v3"	,"languageCode", newValue);
		}
		///<summary>Inserts a new languageCode at a given position.</summary>
		///<param name="newValue">NodelanguageCode to insert.</param>
		///<param name="index">Position in sequence to insert new languageCode.</param>
		internal void InsertlanguageCodeAt(CS2 newValue, int index)
		{
		    InsertDomElementAt("urn:hl7-org:v3"	, "languageCode",index, newValue);
		}
		///<summary>Replaces a new languageCode at a given position.</summary>
		///<param name="newValue">NodelanguageCode to replace.</param>
		///<param name="index">Position in sequence of languageCode to replace.</param>
		internal void ReplacelanguageCodeAt(CS2 newValue, int index)
		{
		    ReplaceDomElementAt("urn:hl7-org:v3"	, "languageCode" ,index, newValue);
		}
	
	        
		#region Collection wrapper for languageCode
		internal languageCodeCollection MylanguageCodes = new languageCodeCollection();
		internal class languageCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Act parent;
			internal POCD_MT000040_Act Parent
			{
				set
				{
					parent = value;
				}
			}
			internal languageCodeEnumerator GetEnumerator()
			{
				return new languageCodeEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		
		///<summary>Enumerates over languageCode, providing access to all methods.</summary>
		internal class languageCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Act parent;
			internal languageCodeEnumerator(POCD_MT000040_Act par)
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
		}
		
		#endregion
		
	    
		///<summary>Returns the minimum number of performer.</summary>
		internal static int GetperformerMinCount()
		{
			return 0;
		}
		///<summary>Returns the minimum number of performer.</summary>
		internal static int performerMinCount
		{
			get
			{
				return 0 ;
			}
		}
			
		///<summary>Returns the maximum number of performer.</summary>
		internal static int GetperformerMaxCount()
		{
			// performer is unbounded, so Removeperformer loops to clear all.
			return int.MaxValue;
		}
		///<summary>Returns the maximum number of performer.</summary>
		internal static int performerMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}
		
		///<summary>Returns the number of performer in the instance.</summary>
		internal int GetperformerCount()
		{
			return DomChildCount(NodeType.Element,"urn:hl7-org:v3"	,"performer" );
		}
		///<summary>Returns the number of performer in the instance.</summary>
		internal int performerCount
		{
			get
			{
				return DomChildCount(NodeType.Element,"urn:hl7-org:v3"	,"performer" );
			}
		}
			
		///<summary>Tests if there is performer.</summary>
		///<returns>Returns true if any performer exists in this instance.</returns>
		internal bool Hasperformer()
		{
			return HasDomChild(NodeType.Element,"urn:hl7-org:v3"	,"performer" );
		}
		
		///<summary>Creates a new  object.</summary>
		///<returns>Returns the new node object.</returns> 
		internal POCD_MT000040_Performer2 Newperformer()
		{
			return new  POCD_MT000040_Performer2 ((XmlNode)domNode.OwnerDocument.CreateElement("performer","urn:hl7-org:v3"));
		}
			
		///<summary>Gets the performer at a particular position.</summary> 
		///<param name="index">Position of the performer to get</param> 
		///<returns>The performer at the specified position.</returns> 
		internal POCD_MT000040_Performer2 GetperformerAt(int index)
		{
			return new POCD_MT000040_Performer2 (GetDomChildAt(NodeType.Element,"urn:hl7-org:v3"	,"performer" 	,index));
		}
		///<summary>Provides a position pointer for iterating over performer.</summary>
		///<returns>Cursor to be used with GetAdvanced*() and Get*ValueAtCursor().</returns>
		internal XmlNode GetStartingperformerCursor()
		{
			return GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3"	,"performer"	);
		}
		
		///<summary>Retrieves the next value and advances the position pointer. </summary>
		///<param  name="curNode">Cursor returned from GetStarting() and advanced using this method.</param>  
		///<returns>The next performer node or null.</returns>
		internal XmlNode GetAdvancedperformerCursor(XmlNode curNode)
		{
	        return GetDomNextChild(NodeType.Element,"urn:hl7-org:v3"	,"performer"	,curNode);
		}
		///<summary>Retrieves the value at the cursor position. </summary>
		///<param  name="curNode">Cursor returned from GetStarting() and advanced using GetAdvanced*().</param>  
		///<returns>The performer at the cursor position.</returns>
		internal POCD_MT000040_Performer2 GetperformerValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new POCD_MT000040_Performer2 (curNode);
		}
		///<summary>Gets the performer.</summary> 
		internal POCD_MT000040_Performer2 Getperformer()
		{
			return GetperformerAt(0);
		}
		///<summary>Gets the performer.</summary> 
		internal POCD_MT000040_Performer2 performer
		{
			get
			{
				return GetperformerAt(0);
			}
		}
		///<summary>Removes the performer at a particular position.</summary>
		///<param  name="index">Position of the performer to remove.</param>
		internal void RemoveperformerAt(int index)
		{
			RemoveDomChildAt(NodeType.Element,"urn:hl7-org:v3"	,"performer"	,index);
		}
		
		///<summary>Removes the performer.</summary>
		internal void Removeperformer()
		{
			// Removes every performer by repeatedly taking index 0.
			while (Hasperformer())
			{
			   RemoveperformerAt(0);
			}
		}
		
		///<summary>Adds the performer.</summary>
		internal void Addperformer(POCD_MT000040_Performer2 newValue)
		{
		    AppendDomElement("urn:hl7-org:v3"	,"performer", newValue);
		}
		///<summary>Inserts a new performer at a given position.</summary>
		///<param name="newValue">Nodeperformer to insert.</param>
		///<param name="index">Position in sequence to insert new performer.</param>
		internal void InsertperformerAt(POCD_MT000040_Performer2 newValue, int index)
		{
		    InsertDomElementAt("urn:hl7-org:v3"	, "performer",index, newValue);
		}
		///<summary>Replaces a new performer at a given position.</summary>
		///<param name="newValue">Nodeperformer to replace.</param>
		///<param name="index">Position in sequence of performer to replace.</param>
		internal void ReplaceperformerAt(POCD_MT000040_Performer2 newValue, int index)
		{
		    ReplaceDomElementAt("urn:hl7-org:v3"	, "performer" ,index, newValue);
		}
	
	        
		#region Collection wrapper for performer
		internal performerCollection Myperformers = new performerCollection();
		internal class performerCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Act parent;
			internal POCD_MT000040_Act Parent
			{
				set
				{
					parent = value;
				}
			}
			internal performerEnumerator GetEnumerator()
			{
				return new performerEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		
		///<summary>Enumerates over performer, providing access to all methods.</summary>
		internal class performerEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Act parent;
			internal performerEnumerator(POCD_MT000040_Act par)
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
				return(nIndex < parent.performerCount);
			}
			internal POCD_MT000040_Performer2 Current
			{
				get
				{
					return(parent.GetperformerAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		
		#endregion
		
	    
		///<summary>Returns the minimum number of author.</summary>
		internal static int GetauthorMinCount()
		{
			return 0;
		}
		///<summary>Returns the minimum number of author.</summary>
		internal static int authorMinCount
		{
			get
			{
				return 0 ;
			}
		}
			
		///<summary>Returns the maximum number of author.</summary>
		internal static int GetauthorMaxCount()
		{
			// author is unbounded, so Removeauthor clears all occurrences.
			return int.MaxValue;
		}
		///<summary>Returns the maximum number of author.</summary>
		internal static int authorMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}
		
		///<summary>Returns the number of author in the instance.</summary>
		internal int GetauthorCount()
		{
			return DomChildCount(NodeType.Element,"urn:hl7-org:v3"	,"author" );
		}
		///<summary>Returns the number of author in the instance.</summary>
		internal int authorCount
		{
			get
			{
				return DomChildCount(NodeType.Element,"urn:hl7-org:v3"	,"author" );
			}
		}
			
		///<summary>Tests if there is author.</summary>
		///<returns>Returns true if any author exists in this instance.</returns>
		internal bool Hasauthor()
		{
			return HasDomChild(NodeType.Element,"urn:hl7-org:v3"	,"author" );
		}
		
		///<summary>Creates a new  object.</summary>
		///<returns>Returns the new node object.</returns> 
		internal POCD_MT000040_Author Newauthor()
		{
			return new  POCD_MT000040_Author ((XmlNode)domNode.OwnerDocument.CreateElement("author","urn:hl7-org:v3"));
		}
			
		///<summary>Gets the author at a particular position.</summary> 
		///<param name="index">Position of the author to get</param> 
		///<returns>The author at the specified position.</returns> 
		internal POCD_MT000040_Author GetauthorAt(int index)
		{
			return new POCD_MT000040_Author (GetDomChildAt(NodeType.Element,"urn:hl7-org:v3"	,"author" 	,index));
		}
		///<summary>Provides a position pointer for iterating over author.</summary>
		///<returns>Cursor to be used with GetAdvanced*() and Get*ValueAtCursor().</returns>
		internal XmlNode GetStartingauthorCursor()
		{
			return GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3"	,"author"	);
		}
		
		///<summary>Retrieves the next value and advances the position pointer. </summary>
		///<param  name="curNode">Cursor returned from GetStarting() and advanced using this method.</param>  
		///<returns>The next author node or null.</returns>
		internal XmlNode GetAdvancedauthorCursor(XmlNode curNode)
		{
	        return GetDomNextChild(NodeType.Element,"urn:hl7-org:v3"	,"author"	,curNode);
		}
		///<summary>Retrieves the value at the cursor position. </summary>
		///<param  name="curNode">Cursor returned from GetStarting() and advanced using GetAdvanced*().</param>  
		///<returns>The author at the cursor position.</returns>
		internal POCD_MT000040_Author GetauthorValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new POCD_MT000040_Author (curNode);
		}
		///<summary>Gets the author.</summary> 
		internal POCD_MT000040_Author Getauthor()
		{
			return GetauthorAt(0);
		}
		///<summary>Gets the author.</summary> 
		internal POCD_MT000040_Author author
		{
			get
			{
				return GetauthorAt(0);
			}
		}
		///<summary>Removes the author at a particular position.</summary>
		///<param  name="index">Position of the author to remove.</param>
		internal void RemoveauthorAt(int index)
		{
			RemoveDomChildAt(NodeType.Element,"urn:hl7-org:v3"	,"author"	,index);
		}
		
		///<summary>Removes the author.</summary>
		internal void Removeauthor()
		{
			// Loops until no author remains.
			while (Hasauthor())
			{
			   RemoveauthorAt(0);
			}
		}
		
		///<summary>Adds the author.</summary>
		internal void Addauthor(POCD_MT000040_Author newValue)
		{
		    AppendDomElement("urn:hl7-org:v3"	,"author", newValue);
		}
		///<summary>Inserts a new author at a given position.</summary>
		///<param name="newValue">Nodeauthor to insert.</param>
		///<param name="index">Position in sequence to insert new author.</param>
		internal void InsertauthorAt(POCD_MT000040_Author newValue, int index)
		{
		    InsertDomElementAt("urn:hl7-org:v3"	, "author",index, newValue);
		}
		///<summary>Replaces a new author at a given position.</summary>
		///<param name="newValue">Nodeauthor to replace.</param>
		///<param name="index">Position in sequence of author to replace.</param>
		internal void ReplaceauthorAt(POCD_MT000040_Author newValue, int index)
		{
		    ReplaceDomElementAt("urn:hl7-org:v3"	, "author" ,index, newValue);
		}
	
	        
		#region Collection wrapper for author
		internal authorCollection Myauthors = new authorCollection();
		internal class authorCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Act parent;
			internal POCD_MT000040_Act Parent
			{
				set
				{
					parent = value;
				}
			}
			internal authorEnumerator GetEnumerator()
			{
				return new authorEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		
		///<summary>Enumerates over author, providing access to all methods.</summary>
		internal class authorEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Act parent;
			internal authorEnumerator(POCD_MT000040_Act par)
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
				return(nIndex < parent.authorCount);
			}
			internal POCD_MT000040_Author Current
			{
				get
				{
					return(parent.GetauthorAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		
		#endregion
		
	    
		///<summary>Returns the minimum number of participant.</summary>
		internal static int GetparticipantMinCount()
		{
			return 0;
		}
		///<summary>Returns the minimum number of participant.</summary>
		internal static int participantMinCount
		{
			get
			{
				return 0 ;
			}
		}
			
		///<summary>Returns the maximum number of participant.</summary>
		internal static int GetparticipantMaxCount()
		{
			// participant is unbounded and is cleared the same way.
			return int.MaxValue;
		}
		///<summary>Returns the maximum number of participant.</summary>
		internal static int participantMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}
		
		///<summary>Returns the number of participant in the instance.</summary>
		internal int GetparticipantCount()
		{
			return DomChildCount(NodeType.Element,"urn:hl7-org:v3"	,"participant" );
		}
		///<summary>Returns the number of participant in the instance.</summary>
		internal int participantCount
		{
			get
			{
				return DomChildCount(NodeType.Element,"urn:hl7-org:v3"	,"participant" );
			}
		}
			
		///<summary>Tests if there is participant.</summary>
		///<returns>Returns true if any participant exists in this instance.</returns>
		internal bool Hasparticipant()
		{
			return HasDomChild(NodeType.Element,"urn:hl7-org:v3"	,"participant" );
		}
		
		///<summary>Creates a new  object.</summary>
		///<returns>Returns the new node object.</returns> 
		internal POCD_MT000040_Participant2 Newparticipant()
		{
			return new  POCD_MT000040_Participant2 ((XmlNode)domNode.OwnerDocument.CreateElement("participant","urn:hl7-org:v3"));
		}
			
		///<summary>Gets the participant at a particular position.</summary> 
		///<param name="index">Position of the participant to get</param> 
		///<returns>The participant at the specified position.</returns> 
		internal POCD_MT000040_Participant2 GetparticipantAt(int index)
		{
			return new POCD_MT000040_Participant2 (GetDomChildAt(NodeType.Element,"urn:hl7-org:v3"	,"participant" 	,index));
		}
		///<summary>Provides a position pointer for iterating over participant.</summary>
		///<returns>Cursor to be used with GetAdvanced*() and Get*ValueAtCursor().</returns>
		internal XmlNode GetStartingparticipantCursor()
		{
			return GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3"	,"participant"	);
		}
		
		///<summary>Retrieves the next value and advances the position pointer. </summary>
		///<param  name="curNode">Cursor returned from GetStarting() and advanced using this method.</param>  
		///<returns>The next participant node or null.</returns>
		internal XmlNode GetAdvancedparticipantCursor(XmlNode curNode)
		{
	        return GetDomNextChild(NodeType.Element,"urn:hl7-org:v3"	,"participant"	,curNode);
		}
		///<summary>Retrieves the value at the cursor position. </summary>
		///<param  name="curNode">Cursor returned from GetStarting() and advanced using GetAdvanced*().</param>  
		///<returns>The participant at the cursor position.</returns>
		internal POCD_MT000040_Participant2 GetparticipantValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new POCD_MT000040_Participant2 (curNode);
		}
		///<summary>Gets the participant.</summary> 
		internal POCD_MT000040_Participant2 Getparticipant()
		{
			return GetparticipantAt(0);
		}
		///<summary>Gets the participant.</summary> 
		internal POCD_MT000040_Participant2 participant
		{
			get
			{
				return GetparticipantAt(0);
			}
		}
		///<summary>Removes the participant at a particular position.</summary>
		///<param  name="index">Position of the participant to remove.</param>
		internal void RemoveparticipantAt(int index)
		{
			RemoveDomChildAt(NodeType.Element,"urn:hl7-org:v3"	,"participant"	,index);
		}
		
		///<summary>Removes the participant.</summary>
		internal void Removeparticipant()
		{
			// Removes every participant.
			while (Hasparticipant())
			{
			   RemoveparticipantAt(0);
			}
		}
		
		///<summary>Adds the participant.</summary>
		internal void Addparticipant(POCD_MT000040_Participant2 newValue)
		{
		    AppendDomElement("urn:hl7-org:v3"	,"participant", newValue);
		}
		///<summary>Inserts a new participant at a given position.</summary>
		///<param name="newValue">Nodeparticipant to insert.</param>
		///<param name="index">Position in sequence to insert new participant.</param>
		internal void InsertparticipantAt(POCD_MT000040_Participant2 newValue, int index)
		{
		    InsertDomElementAt("urn:hl7-org:v3"	, "participant",index, newValue);
		}
		///<summary>Replaces a new participant at a given position.</summary>
		///<param name="newValue">Nodeparticipant to replace.</param>
		///<param name="index">Position in sequence of participant to replace.</param>
		internal void ReplaceparticipantAt(POCD_MT000040_Participant2 newValue, int index)
		{
		    ReplaceDomElementAt("urn:hl7-org:v3"	, "participant" ,index, newValue);
		}
	
	        
		#region Collection wrapper for participant
		internal participantCollection Myparticipants = new participantCollection();
		internal class participantCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Act parent;
			internal POCD_MT000040_Act Parent
			{
				set
				{
					parent = value;
				}
			}
			internal participantEnumerator GetEnumerator()
			{
				return new participantEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		
		///<summary>Enumerates over participant, providing access to all methods.</summary>
		internal class participantEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Act parent;
			internal participantEnumerator(POCD_MT000040_Act par)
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
				return(nIndex < parent.participantCount);
			}
			internal POCD_MT000040_Participant2 Current
			{
				get
				{
					return(parent.GetparticipantAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		
		#endregion
		
	    
		///<summary>Returns the minimum number of entryRelationship.</summary>
		internal static int GetentryRelationshipMinCount()
		{
			return 0;
		}
		///<summary>Returns the minimum number of entryRelationship.</summary>
		internal static int entryRelationshipMinCount
		{
			get
			{
				return 0 ;
			}
		}
			
		///<summary>Returns the maximum number of entryRelationship.</summary>
		internal static int GetentryRelationshipMaxCount()
		{
			// entryRelationship is unbounded and holds nested entries whose subtrees recurse in
			// AdjustPrefix.
			return int.MaxValue;
		}
		///<summary>Returns the maximum number of entryRelationship.</summary>
		internal static int entryRelationshipMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}
		
		///<summary>Returns the number of entryRelationship in the instance.</summary>
		internal int GetentryRelationshipCount()
		{
			return DomChildCount(NodeType.Element,"urn:hl7-org:v3"	,"entryRelationship" );
		}
		///<summary>Returns the number of entryRelationship in the instance.</summary>
		internal int entryRelationshipCount
		{
			get
			{
				return DomChildCount(NodeType.Element,"urn:hl7-org:v3"	,"entryRelationship" );
			}
		}
			
		///<summary>Tests if there is entryRelationship.</summary>
		///<returns>Returns true if any entryRelationship exists in this instance.</returns>
		internal bool HasentryRelationship()
		{
			return HasDomChild(NodeType.Element,"urn:hl7-org:v3"	,"entryRelationship" );
		}
		
		///<summary>Creates a new  object.</summary>
		///<returns>Returns the new node object.</returns> 
		internal POCD_MT000040_EntryRelationship NewentryRelationship()
		{
			return new  POCD_MT000040_EntryRelationship ((XmlNode)domNode.OwnerDocument.CreateElement("entryRelationship","urn:hl7-org:v3"));
		}
			
		///<summary>Gets the entryRelationship at a particular position.</summary> 
		///<param name="index">Position of the entryRelationship to get</param> 
		///<returns>The entryRelationship at the specified position.</returns> 
		internal POCD_MT000040_EntryRelationship GetentryRelationshipAt(int index)
		{
			return new POCD_MT000040_EntryRelationship (GetDomChildAt(NodeType.Element,"urn:hl7-org:v3"	,"entryRelationship" 	,index));
		}
		///<summary>Provides a position pointer for iterating over entryRelationship.</summary>
		///<returns>Cursor to be used with GetAdvanced*() and Get*ValueAtCursor().</returns>
		internal XmlNode GetStartingentryRelationshipCursor()
		{
			return GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3"	,"entryRelationship"	);
		}
		
		///<summary>Retrieves the next value and advances the position pointer. </summary>
		///<param  name="curNode">Cursor returned from GetStarting() and advanced using this method.</param>  
		///<returns>The next entryRelationship node or null.</returns>
		internal XmlNode GetAdvancedentryRelationshipCursor(XmlNode curNode)
		{
	        return GetDomNextChild(NodeType.Element,"urn:hl7-org:v3"	,"entryRelationship"	,curNode);
		}
		///<summary>Retrieves the value at the cursor position. </summary>
		///<param  name="curNode">Cursor returned from GetStarting() and advanced using GetAdvanced*().</param>  
		///<returns>The entryRelationship at the cursor position.</returns>
		internal POCD_MT000040_EntryRelationship GetentryRelationshipValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new POCD_MT000040_EntryRelationship (curNode);
		}
		///<summary>Gets the entryRelationship.</summary> 
		internal POCD_MT000040_EntryRelationship GetentryRelationship()
		{
			return GetentryRelationshipAt(0);
		}
		///<summary>Gets the entryRelationship.</summary> 
		internal POCD_MT000040_EntryRelationship entryRelationship
		{
			get
			{
				return GetentryRelationshipAt(0);
			}
		}
		///<summary>Removes the entryRelationship at a particular position.</summary>
		///<param  name="index">Position of the entryRelationship to remove.</param>
		internal void RemoveentryRelationshipAt(int index)
		{
			RemoveDomChildAt(NodeType.Element,"urn:hl7-org:v3"	,"entryRelationship"	,index);
		}
		
		///<summary>Removes the entryRelationship.</summary>
		internal void RemoveentryRelationship()
		{
			// Removes every entryRelationship, each with its whole subtree.
			while (HasentryRelationship())
			{
			   RemoveentryRelationshipAt(0);
			}
		}
		
		///<summary>Adds the entryRelationship.</summary>
		internal void AddentryRelationship(POCD_MT000040_EntryRelationship newValue)
		{
		    AppendDomElement("urn:hl7-org:v3"	,"entryRelationship", newValue);
		}
		///<summary>Inserts a new entryRelationship at a given position.</summary>
		///<param name="newValue">NodeentryRelationship to insert.</param>
		///<param name="index">Position in sequence to insert new entryRelationship.</param>
		internal void InsertentryRelationshipAt(POCD_MT000040_EntryRelationship newValue, int index)
		{
		    InsertDomElementAt("urn:hl7-org:v3"	, "entryRelationship",index, newValue);
		}
		///<summary>Replaces a new entryRelationship at a given position.</summary>
		///<param name="newValue">NodeentryRelationship to replace.</param>
		///<param name="index">Position in sequence of entryRelationship to replace.</param>
		internal void ReplaceentryRelationshipAt(POCD_MT000040_EntryRelationship newValue, int index)
		{
		    ReplaceDomElementAt("urn:hl7-org:v3"	, "entryRelationship" ,index, newValue);
		}
	
	        
		#region Collection wrapper for entryRelationship
		internal entryRelationshipCollection MyentryRelationships = new entryRelationshipCollection();
		public class entryRelationshipCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Act parent;
			public POCD_MT000040_Act Parent
			{
				set
				{
					parent = value;
				}
			}
			public entryRelationshipEnumerator GetEnumerator()
			{
				return new entryRelationshipEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		
		///<summary>Enumerates over entryRelationship, providing access to all methods.</summary>
		public class entryRelationshipEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Act parent;
			public entryRelationshipEnumerator(POCD_MT000040_Act par)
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
				// The count is read live, as in the other enumerators, so removing items mid-loop
				// skips entries.
				return(nIndex < parent.entryRelationshipCount);
			}
			public POCD_MT000040_EntryRelationship Current
			{
				get
				{
					return(parent.GetentryRelationshipAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		
		#endregion
		 
		#region Element setup 
		///<summary>Sets up the parents using in the Collection nested classes.</summary>
		private void SetCollectionParents() 
		{
			// The field initializers create every collection without a parent. Each constructor
			// calls this so that foreach over any collection enumerates this node. If a collection
			// is left out here, its enumerator gets a null parent and MoveNext throws
			// NullReferenceException. New collections must be added to this list.
			MynullFlavors.Parent = this;
			MyclassCodes.Parent = this;
			MymoodCodes.Parent = this;
			MynegationInds.Parent = this;
			MyrealmCodes.Parent = this;
			MytypeIds.Parent = this;
			MytemplateIds.Parent = this;
			Myids.Parent = this;
			Mycodes.Parent = this;
			Mytexts.Parent = this;
			MystatusCodes.Parent = this;
			MyeffectiveTimes.Parent = this;
			MypriorityCodes.Parent = this;
			MylanguageCodes.Parent = this;
			Myperformers.Parent = this;
			Myauthors.Parent = this;
			Myparticipants.Parent = this;
			MyentryRelationships.Parent = this;
		}
		#endregion
	}
}
