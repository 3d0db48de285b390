using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using System;
using System.Xml;
namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	// CCR FulfillmentHistoryType
	//
	// Used to store a thread of attempts to fulfill an order or referral by pharmacy.
	//
	// Represented by an XML element: <Fulfillment>
	//
	//	<xs:element name="Fulfillment" type="ccr:FulfillmentHistoryType"/>
	//
	internal class FulfillmentHistoryType : Node
	{
		///////////////////////////////////////////////////////////////////////////////
		// Fields
		///////////////////////////////////////////////////////////////////////////////
		public FulfillmentCollection MyFulfillments = new FulfillmentCollection();
		// constructor
		internal FulfillmentHistoryType(XmlDocument doc) : base(doc) { SetCollectionParents(); }
    
		// constructor
		internal FulfillmentHistoryType(XmlNode node) : base(node) { SetCollectionParents(); }
    
		// constructor
		internal FulfillmentHistoryType(Node node) : base(node) { SetCollectionParents(); }
    
		// constructor
		internal FulfillmentHistoryType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) { SetCollectionParents();}

		///////////////////////////////////////////////////////////////////////////////
		// Methods: Use prefixes
		///////////////////////////////////////////////////////////////////////////////

		// recursively goes through all the nodes from the caller and adjust prefix
		internal override void AdjustPrefix()
		{
			XmlNode curNode;
			// Only Fulfillment children in the CCR namespace are visited.
			for (curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Fulfillment");
					curNode != null;
					curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Fulfillment", curNode))
			{
				// Only each Fulfillment element's own prefix is adjusted; unlike the other types
				// in this set, its content is not passed to a nested AdjustPrefix.
				InternalAdjustPrefix(curNode, true);
			}
		}

		// Initializes the child collections.   
		private void SetCollectionParents()
		{
			// Links the collection to this element; enumerating MyFulfillments depends on this
			// parent being set in every constructor.
			MyFulfillments.Parent = this;
		}

		///////////////////////////////////////////////////////////////////////////////
		///////////////////////////////////////////////////////////////////////////////


		///////////////////////////////////////////////////////////////////////////////
		// Children of Fulfillment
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
		internal static int FulfillmentMinCount
		{
			// Fulfillment may be left out entirely, so an empty history is valid, but Fulfillment
			// and GetFulfillment still reach for index 0.
			get { return 0; }
		}
		internal static int FulfillmentMaxCount
		{
			get { return Int32.MaxValue; }
		}
		internal int FulfillmentCount
		{
			// Counted from the XML on every call rather than cached.
			get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Fulfillment"); }
		}
		internal OrderRxHistoryType Fulfillment
		{
			get { return GetFulfillmentAt(0); }
		}
        
		// Writer Methods
		internal static int GetFulfillmentMinCount()
		{
			return 0;
		}
		internal static int GetFulfillmentMaxCount()
		{
			return Int32.MaxValue;
		}
		internal int GetFulfillmentCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Fulfillment");
		}
		internal bool HasFulfillment()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Fulfillment");
		}
		internal OrderRxHistoryType NewFulfillment()
		{
			// Creates a detached Fulfillment element in the owner document; it has no place in the
			// XML until it is added, inserted or used as a replacement.
			return new OrderRxHistoryType(domNode.OwnerDocument.CreateElement("Fulfillment", "urn:astm-org:CCR"));
		}
		internal void RemoveFulfillmentAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Fulfillment", index);
		}
		internal OrderRxHistoryType GetFulfillmentAt(int index)
		{
			// Each Fulfillment element is wrapped as OrderRxHistoryType; every call returns a new
			// wrapper over the same node.
			return new OrderRxHistoryType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Fulfillment", index));
		}
	  
		///////////////////////////////////////////////////////////////////////////////
		// Navigation of Fulfillment
		///////////////////////////////////////////////////////////////////////////////
	
		// returns the starting node of a specified child item in the current object    
		internal XmlNode GetStartingFulfillmentCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Fulfillment");            
		}
	
		// get next Fulfillment cursor using the current cursor
		internal XmlNode GetAdvancedFulfillmentCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Fulfillment", curNode);
		}
	
		// get Fulfillment value using the current cursor
		internal OrderRxHistoryType GetFulfillmentValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				// Null means the cursor ran past the final Fulfillment or the history had none.
				throw new XmlException("Out of range");        
			}
			return new OrderRxHistoryType(curNode);
		}



		// Reader Methods
		// Writer Methods
		internal OrderRxHistoryType GetFulfillment()
		{
			return GetFulfillmentAt(0);
		}
		internal void RemoveFulfillment()
		{
			// Always removes index 0, since the later items shift down; the loop ends once no
			// Fulfillment remains, which is allowed because the minimum is zero.
			while (HasFulfillment())
			{
				RemoveFulfillmentAt(0);
			}
		}
		internal void AddFulfillment(OrderRxHistoryType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Fulfillment", newValue);
		}
		internal void InsertFulfillmentAt(OrderRxHistoryType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Fulfillment", index, newValue);
		}
		internal void ReplaceFulfillmentAt(OrderRxHistoryType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Fulfillment", index, newValue);
		}
		///////////////////////////////////////////////////////////////////////////////
		// Collection class for repeatable children
		///////////////////////////////////////////////////////////////////////////////
		public class FulfillmentCollection : System.Collections.IEnumerable
		{
			private FulfillmentHistoryType parent;
			public FulfillmentHistoryType Parent
			{
				set {
					parent = value;
				}
			}
			#region IEnumerable Members
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
			
			public new FulfillmentEnumerator GetEnumerator() {
				// Every call makes a fresh enumerator at position -1, so separate loops don't
				// share a position.
				return new FulfillmentEnumerator(parent);
            }
			#endregion
		}
		#region IEnumerator Members
		public class FulfillmentEnumerator : System.Collections.IEnumerator
		{
			private readonly FulfillmentHistoryType parent;
			private int nIndex;
			public FulfillmentEnumerator(FulfillmentHistoryType par) {
				parent = par;
				nIndex = -1;
			}
			
			#region IEnumerator Members
			public OrderRxHistoryType Current  {
				get {
					return parent.GetFulfillmentAt(nIndex);
				}
			}

			public void Reset() {
				nIndex = -1;
			}
			
			public bool MoveNext() {
				nIndex ++;
				// The bound is read again on each step; removing items during a loop can make
				// later items skipped.
				return (nIndex < parent.FulfillmentCount);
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
		// Children of Fulfillment
		///////////////////////////////////////////////////////////////////////////////
      
	
			
			
	}
}
