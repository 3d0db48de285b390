using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using System;
using System.Xml;
namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	// CCR FulfillmentInstructionsType
	//
	// A base class for specific types of orders such as medication orders and prescriptions. Contains the elements common to all order types.
	//
	// Represented by an XML element: <Instructions>
	//
	//	<xs:element name="Instructions" type="ccr:FulfillmentInstructionsType"/>
	//
	internal class FulfillmentInstructionsType : Node
	{
		///////////////////////////////////////////////////////////////////////////////
		// Fields
		///////////////////////////////////////////////////////////////////////////////
		internal InstructionCollection MyInstructions = new InstructionCollection();
		// constructor
		internal FulfillmentInstructionsType(XmlDocument doc) : base(doc) { SetCollectionParents(); }
    
		// constructor
		internal FulfillmentInstructionsType(XmlNode node) : base(node) { SetCollectionParents(); }
    
		// constructor
		internal FulfillmentInstructionsType(Node node) : base(node) { SetCollectionParents(); }
    
		// constructor
		internal FulfillmentInstructionsType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) { SetCollectionParents();}

		///////////////////////////////////////////////////////////////////////////////
		// Methods: Use prefixes
		///////////////////////////////////////////////////////////////////////////////

		// recursively goes through all the nodes from the caller and adjust prefix
		internal override void AdjustPrefix()
		{
			XmlNode curNode;
			// Goes through every Instruction child in the CCR namespace, in document order.
			for (curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Instruction");
					curNode != null;
					curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Instruction", curNode))
			{
				// The element itself is fixed first, then InstructionType carries the same pass
				// down into the Instruction's own children.
				InternalAdjustPrefix(curNode, true);
				InstructionType tmpInstruction = new InstructionType(curNode);
				tmpInstruction.AdjustPrefix();
			}
		}

		// Initializes the child collections.   
		private void SetCollectionParents()
		{
			// Must run in every constructor; an unset parent makes the InstructionCollection
			// enumerator fail on first use.
			MyInstructions.Parent = this;
		}

		///////////////////////////////////////////////////////////////////////////////
		///////////////////////////////////////////////////////////////////////////////


		///////////////////////////////////////////////////////////////////////////////
		// Children of FulfillmentInstruction
		///////////////////////////////////////////////////////////////////////////////

		// For each child item, there are proxy methods which will be called by the real interface classes,
		// there are four types of methods:
		//
		//	MinCount() - return the minimum occurrence of the child item
		//  MaxCount() - return the maximum occurrence of the child item
		//	##Count() - return the number of occurrence of the child item inside the current instance
		//	##() - return the Item object of the child item
		//  Get...Min/MaxCount: the same as above
		//  Has...() - if child item exists
		//  New...() - create a new instance of the child item        
		//  Get...At() - get child item at a specified index
		//  Remove...At() - remove child item at a specified index
		//  Remove...() - remove child item (when minOccurrence=maxOccurrence=1)
		//      Add...() - add child item (when max > 1)        
		//  Insert...At() - insert child item 
		//  Replace...At() - replace child item 

      
		// Reader Properties
		internal static int InstructionMinCount
		{
			// At least one Instruction is required, and Instruction and GetInstruction assume
			// index 0 is present.
			get { return 1; }
		}
		internal static int InstructionMaxCount
		{
			get { return Int32.MaxValue; }
		}
		internal int InstructionCount
		{
			// Counted from the live XML and not stored, so it always agrees with the current
			// children.
			get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Instruction"); }
		}
		internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.InstructionType Instruction
		{
			// Same as GetInstruction; both read the first Instruction only.
			get { return GetInstructionAt(0); }
		}
        
		// Writer Methods
		internal static int GetInstructionMinCount()
		{
			return 1;
		}
		internal static int GetInstructionMaxCount()
		{
			return Int32.MaxValue;
		}
		internal int GetInstructionCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Instruction");
		}
		internal bool HasInstruction()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Instruction");
		}
		internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.InstructionType NewInstruction()
		{
			// The new element belongs to this document but stays unattached until one of the add,
			// insert or replace methods puts it in place.
			return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.InstructionType(domNode.OwnerDocument.CreateElement("Instruction", "urn:astm-org:CCR"));
		}
		internal void RemoveInstructionAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Instruction", index);
		}
		internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.InstructionType GetInstructionAt(int index)
		{
			// Returns a new InstructionType each call; changes through it go to the shared XML
			// node, not to a copy.
			return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.InstructionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Instruction", index));
		}
	  
		///////////////////////////////////////////////////////////////////////////////
		// Navigation of Instruction
		///////////////////////////////////////////////////////////////////////////////
	
		// returns the starting node of a specified child item in the current object    
		internal XmlNode GetStartingInstructionCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Instruction");            
		}
	
		// get next Instruction cursor using the current cursor
		internal XmlNode GetAdvancedInstructionCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Instruction", curNode);
		}
	
		// get Instruction value using the current cursor
		internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.InstructionType GetInstructionValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				// Reached when the cursor walk has gone past the last Instruction.
				throw new XmlException("Out of range");        
			}
			return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.InstructionType(curNode);
		}



		// Reader Methods
		// Writer Methods
		internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.InstructionType GetInstruction()
		{
			return GetInstructionAt(0);
		}
		internal void RemoveInstruction()
		{
			// Clears every Instruction by repeatedly removing the first; afterwards the count is
			// zero, below the required minimum of one.
			while (HasInstruction())
			{
				RemoveInstructionAt(0);
			}
		}
		internal void AddInstruction(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.InstructionType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Instruction", newValue);
		}
		internal void InsertInstructionAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.InstructionType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Instruction", index, newValue);
		}
		internal void ReplaceInstructionAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.InstructionType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Instruction", index, newValue);
		}
		///////////////////////////////////////////////////////////////////////////////
		// Collection class for repeatable children
		///////////////////////////////////////////////////////////////////////////////
		internal class InstructionCollection : System.Collections.IEnumerable
		{
			private FulfillmentInstructionsType parent;
			internal FulfillmentInstructionsType Parent
			{
				set {
					parent = value;
				}
			}
			#region IEnumerable Members
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
			
			/// <summary>
			/// Each enumerator holds the parent and an index and reads items through
			/// GetInstructionAt on demand.
			/// </summary>
			internal new FulfillmentInstructionsType.InstructionEnumerator GetEnumerator() {
				return new FulfillmentInstructionsType.InstructionEnumerator(parent);
            }
			#endregion
		}
		#region IEnumerator Members
		internal class InstructionEnumerator : System.Collections.IEnumerator
		{
			private readonly FulfillmentInstructionsType parent;
			private int nIndex;
			internal InstructionEnumerator(FulfillmentInstructionsType par) {
				parent = par;
				nIndex = -1;
			}
			
			#region IEnumerator Members
			internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.InstructionType Current  {
				get {
					return parent.GetInstructionAt(nIndex);
				}
			}

			public void Reset() {
				nIndex = -1;
			}
			
			public bool MoveNext() {
				nIndex ++;
				// For an element with no Instruction children the first MoveNext returns false and
				// Current is never read.
				return (nIndex < parent.InstructionCount);
			}
			
			object System.Collections.IEnumerator.Current  {
				get {
					return Current;
				}
			}
			#endregion
		}

		#endregion
		///////////////////////////////////////////////////////////////////////////////
		// Children of Instruction
		///////////////////////////////////////////////////////////////////////////////
      
	
			
			
	}
}
