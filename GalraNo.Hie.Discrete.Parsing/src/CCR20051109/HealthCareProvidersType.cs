using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using System;
using System.Xml;
namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	// CCR HealthCareProvidersType
	//
	// Represented by an XML element: <HealthCareProviders>
	//
	//	<xs:element name="HealthCareProviders" type="ccr:HealthCareProvidersType"/>
	//
	internal class HealthCareProvidersType : Node
	{
		///////////////////////////////////////////////////////////////////////////////
		// Fields
		///////////////////////////////////////////////////////////////////////////////
		internal ProviderCollection MyProviders = new ProviderCollection();
		// constructor
		internal HealthCareProvidersType(XmlDocument doc) : base(doc) { SetCollectionParents(); }
    
		// constructor
		internal HealthCareProvidersType(XmlNode node) : base(node) { SetCollectionParents(); }
    
		// constructor
		internal HealthCareProvidersType(Node node) : base(node) { SetCollectionParents(); }
    
		// constructor
		internal HealthCareProvidersType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) { SetCollectionParents();}

		///////////////////////////////////////////////////////////////////////////////
		// Methods: Use prefixes
		///////////////////////////////////////////////////////////////////////////////

		// recursively goes through all the nodes from the caller and adjust prefix
		internal override void AdjustPrefix()
		{
			XmlNode curNode;
			// Only Provider children in the CCR namespace are visited.
			for (curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Provider");
					curNode != null;
					curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Provider", curNode))
			{
				// The Provider element's prefix is set first; its content is then handled through
				// ActorReferenceType, the same type FromType uses for ActorLink.
				InternalAdjustPrefix(curNode, true);
				ActorReferenceType tmpProvider = new ActorReferenceType(curNode);
				tmpProvider.AdjustPrefix();
			}
		}

		// Initializes the child collections.   
		private void SetCollectionParents()
		{
			// Sets the back reference that ProviderCollection hands to each enumerator.
			MyProviders.Parent = this;
		}

		///////////////////////////////////////////////////////////////////////////////
		///////////////////////////////////////////////////////////////////////////////


		///////////////////////////////////////////////////////////////////////////////
		// Children of HealthCareProvider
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
		internal static int ProviderMinCount
		{
			// The list needs at least one Provider, but RemoveProvider and RemoveProviderAt can
			// still take it to zero.
			get { return 1; }
		}
		internal static int ProviderMaxCount
		{
			get { return Int32.MaxValue; }
		}
		internal int ProviderCount
		{
			// Counted from the XML on each call.
			get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Provider"); }
		}
		internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ActorReferenceType Provider
		{
			// First Provider only; use GetProviderAt or MyProviders to reach the rest.
			get { return GetProviderAt(0); }
		}
        
		// Writer Methods
		internal static int GetProviderMinCount()
		{
			return 1;
		}
		internal static int GetProviderMaxCount()
		{
			return Int32.MaxValue;
		}
		internal int GetProviderCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Provider");
		}
		internal bool HasProvider()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Provider");
		}
		internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ActorReferenceType NewProvider()
		{
			// Returns a detached Provider element; it is attached by AddProvider, InsertProviderAt
			// or ReplaceProviderAt.
			return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ActorReferenceType(domNode.OwnerDocument.CreateElement("Provider", "urn:astm-org:CCR"));
		}
		internal void RemoveProviderAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Provider", index);
		}
		internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ActorReferenceType GetProviderAt(int index)
		{
			// Each call builds a new wrapper over the existing Provider node rather than returning
			// a stored object.
			return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ActorReferenceType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Provider", index));
		}
	  
		///////////////////////////////////////////////////////////////////////////////
		// Navigation of Provider
		///////////////////////////////////////////////////////////////////////////////
	
		// returns the starting node of a specified child item in the current object    
		internal XmlNode GetStartingProviderCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Provider");            
		}
	
		// get next Provider cursor using the current cursor
		internal XmlNode GetAdvancedProviderCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Provider", curNode);
		}
	
		// get Provider value using the current cursor
		internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ActorReferenceType GetProviderValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				// A null cursor marks the end of the Provider walk.
				throw new XmlException("Out of range");        
			}
			return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ActorReferenceType(curNode);
		}



		// Reader Methods
		// Writer Methods
		internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ActorReferenceType GetProvider()
		{
			return GetProviderAt(0);
		}
		internal void RemoveProvider()
		{
			// Repeatedly removing index 0 clears all Providers, since the later ones shift down
			// each time.
			while (HasProvider())
			{
				RemoveProviderAt(0);
			}
		}
		internal void AddProvider(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ActorReferenceType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Provider", newValue);
		}
		internal void InsertProviderAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ActorReferenceType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Provider", index, newValue);
		}
		internal void ReplaceProviderAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ActorReferenceType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Provider", index, newValue);
		}
		///////////////////////////////////////////////////////////////////////////////
		// Collection class for repeatable children
		///////////////////////////////////////////////////////////////////////////////
		internal class ProviderCollection : System.Collections.IEnumerable
		{
			private HealthCareProvidersType parent;
			internal HealthCareProvidersType Parent
			{
				set {
					parent = value;
				}
			}
			#region IEnumerable Members
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
			
			public new HealthCareProvidersType.ProviderEnumerator GetEnumerator() {
				// The enumerator indexes into the live XML, so the list must not change while it
				// is in use.
				return new HealthCareProvidersType.ProviderEnumerator(parent);
            }
			#endregion
		}
		#region IEnumerator Members
		internal class ProviderEnumerator : System.Collections.IEnumerator
		{
			private readonly HealthCareProvidersType parent;
			private int nIndex;
			internal ProviderEnumerator(HealthCareProvidersType par) {
				parent = par;
				nIndex = -1;
			}
			
			#region IEnumerator Members
			public GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ActorReferenceType Current  {
				get {
					return parent.GetProviderAt(nIndex);
				}
			}

			public void Reset() {
				nIndex = -1;
			}
			
			public bool MoveNext() {
				nIndex ++;
				// The count is read again on each step; for an empty list MoveNext returns false
				// at once.
				return (nIndex < parent.ProviderCount);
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
		// Children of Provider
		///////////////////////////////////////////////////////////////////////////////
      
	
			
			
	}
}
