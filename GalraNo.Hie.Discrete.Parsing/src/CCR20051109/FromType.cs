using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using System;
using System.Xml;
namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	// CCR FromType
	//
	// In CCR 2.0, identifies entities through whom access has been permitted or is requested.
	//
	// Represented by an XML element: <From>
	//
	//	<xs:element name="From" type="ccr:FromType"/>
	//
	internal class FromType : Node
	{
		///////////////////////////////////////////////////////////////////////////////
		// Fields
		///////////////////////////////////////////////////////////////////////////////
		internal ActorLinkCollection MyActorLinks = new ActorLinkCollection();
		// constructor
		internal FromType(XmlDocument doc) : base(doc) { SetCollectionParents(); }
    
		// constructor
		internal FromType(XmlNode node) : base(node) { SetCollectionParents(); }
    
		// constructor
		internal FromType(Node node) : base(node) { SetCollectionParents(); }
    
		// constructor
		internal FromType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) { SetCollectionParents();}

		///////////////////////////////////////////////////////////////////////////////
		// Methods: Use prefixes
		///////////////////////////////////////////////////////////////////////////////

		// recursively goes through all the nodes from the caller and adjust prefix
		internal override void AdjustPrefix()
		{
			// Walks only the ActorLink children in the CCR namespace; other children of this
			// element keep their prefixes.
			XmlNode curNode;
			for (curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "ActorLink");
					curNode != null;
					curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "ActorLink", curNode))
			{
				// The ActorLink element's own prefix is adjusted first, then its content through
				// ActorReferenceType, so nested elements are covered as well.
				InternalAdjustPrefix(curNode, true);
				ActorReferenceType tmpActorLink = new ActorReferenceType(curNode);
				tmpActorLink.AdjustPrefix();
			}
		}

		// Initializes the child collections.   
		private void SetCollectionParents()
		{
			// Without this link the collection has no element to read, so enumerating MyActorLinks
			// would fail on the first MoveNext.
			MyActorLinks.Parent = this;
		}

		///////////////////////////////////////////////////////////////////////////////
		///////////////////////////////////////////////////////////////////////////////


		///////////////////////////////////////////////////////////////////////////////
		// Children of ActorLink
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
		internal static int ActorLinkMinCount
		{
			// A From element needs at least one ActorLink, yet nothing in this class checks that
			// count when links are removed.
			get { return 1; }
		}
		internal static int ActorLinkMaxCount
		{
			// Int32.MaxValue here means the number of ActorLink elements has no upper limit.
			get { return Int32.MaxValue; }
		}
		internal int ActorLinkCount
		{
			// The count is taken from the XML each time, so it shows edits made through any
			// wrapper on the same node.
			get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "ActorLink"); }
		}
		internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ActorReferenceType ActorLink
		{
			// Reads the first ActorLink; with none present this fails however GetDomChildAt treats
			// a missing index.
			get { return GetActorLinkAt(0); }
		}
        
		// Writer Methods
		internal static int GetActorLinkMinCount()
		{
			return 1;
		}
		internal static int GetActorLinkMaxCount()
		{
			return Int32.MaxValue;
		}
		internal int GetActorLinkCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "ActorLink");
		}
		internal bool HasActorLink()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "ActorLink");
		}
		internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ActorReferenceType NewActorLink()
		{
			// The new element is made by the owning document but not attached; it appears in the
			// XML only after AddActorLink, InsertActorLinkAt or ReplaceActorLinkAt.
			return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ActorReferenceType(domNode.OwnerDocument.CreateElement("ActorLink", "urn:astm-org:CCR"));
		}
		internal void RemoveActorLinkAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ActorLink", index);
		}
		internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ActorReferenceType GetActorLinkAt(int index)
		{
			// Each call wraps the XML node in a new ActorReferenceType, so two calls with one
			// index give two objects over the same element.
			return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ActorReferenceType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ActorLink", index));
		}
	  
		///////////////////////////////////////////////////////////////////////////////
		// Navigation of ActorLink
		///////////////////////////////////////////////////////////////////////////////
	
		// returns the starting node of a specified child item in the current object    
		internal XmlNode GetStartingActorLinkCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "ActorLink");            
		}
	
		// get next ActorLink cursor using the current cursor
		internal XmlNode GetAdvancedActorLinkCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "ActorLink", curNode);
		}
	
		// get ActorLink value using the current cursor
		internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ActorReferenceType GetActorLinkValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				// A null cursor means the walk from GetStartingActorLinkCursor went past the last
				// ActorLink, or there were none.
				throw new XmlException("Out of range");        
			}
			return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ActorReferenceType(curNode);
		}



		// Reader Methods
		// Writer Methods
		internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ActorReferenceType GetActorLink()
		{
			return GetActorLinkAt(0);
		}
		internal void RemoveActorLink()
		{
			// Index 0 is removed each time because the remaining links shift down after each
			// removal; this deletes every ActorLink, leaving the element below its minimum of one.
			while (HasActorLink())
			{
				RemoveActorLinkAt(0);
			}
		}
		internal void AddActorLink(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ActorReferenceType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "ActorLink", newValue);
		}
		internal void InsertActorLinkAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ActorReferenceType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "ActorLink", index, newValue);
		}
		internal void ReplaceActorLinkAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ActorReferenceType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "ActorLink", index, newValue);
		}
		///////////////////////////////////////////////////////////////////////////////
		// Collection class for repeatable children
		///////////////////////////////////////////////////////////////////////////////
		internal class ActorLinkCollection : System.Collections.IEnumerable
		{
			private FromType parent;
			internal FromType Parent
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
			/// The position is held as an index, not a node, and each step reads the current count,
			/// so links added or removed during enumeration move or skip items.
			/// </summary>
			internal new FromType.ActorLinkEnumerator GetEnumerator() {
				return new FromType.ActorLinkEnumerator(parent);
            }
			#endregion
		}
		#region IEnumerator Members
		internal class ActorLinkEnumerator : System.Collections.IEnumerator
		{
			private readonly FromType parent;
			private int nIndex;
			internal ActorLinkEnumerator(FromType par) {
				parent = par;
				// Starts before the first item, so MoveNext has to be called before Current.
				nIndex = -1;
			}
			
			#region IEnumerator Members
			internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ActorReferenceType Current  {
				get {
					return parent.GetActorLinkAt(nIndex);
				}
			}

			public void Reset() {
				nIndex = -1;
			}
			
			public bool MoveNext() {
				nIndex ++;
				// An empty ActorLink list makes the first MoveNext return false.
				return (nIndex < parent.ActorLinkCount);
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
		// Children of ActorLink
		///////////////////////////////////////////////////////////////////////////////
      
	
			
			
	}
}
