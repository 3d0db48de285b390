using System;
using System.Xml;
using System.Xml.Schema;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/******************************************************************************
	 * Class:   GetMessageType
	 * Purpose: This class isolates the construction and state of the GetMessageType
	 *  
	 * <xsd:complexType name="GetMessageType">
	 *		<xsd:sequence>
	 *			<xsd:element ref="messaging:GetMessage">
	 *
	 ******************************************************************************/
	internal class GetMessageType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		/// <summary>
		/// The field initializer runs before any constructor body, so the collection already exists
		/// when SetCollectionParents assigns its parent.
		/// </summary>
		internal GetMessageType.GetMessageCollection MyGetMessages = new GetMessageType.GetMessageCollection();

		//constructor
		internal GetMessageType(XmlDocument doc) : base(doc) { SetCollectionParents(); }
		internal GetMessageType(XmlNode node) : base(node)   { SetCollectionParents(); }
		internal GetMessageType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node)	 : base(node)   { SetCollectionParents(); }
		internal GetMessageType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name)
			: base(doc, namespaceURI, prefix, name) {  SetCollectionParents(); }

		/**
		 * OverRide of AdjustPrefix from Node Class
		 */
		internal override void AdjustPrefix()
		{
			// Visits every GetMessage child in the messaging namespace in document order and
			// adjusts each one's prefix.
			XmlNode curNode = GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, 
											    "http://www.surescripts.com/messaging", 
						  		          	    "GetMessage");
			while (curNode != null)
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix( curNode, true);
				curNode = GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, 
										   "http://www.surescripts.com/messaging", 
	                                       "GetMessage",
										   curNode);
			}
		}

		/**
		 * Add 'type' attribute that identifies the instance as being of the appropriate type
		 */
		internal void  SetXsiType()
		{
			// The cast requires this node to wrap an element; any other node type throws
			// InvalidCastException.
			XmlElement elem = (XmlElement) domNode;
			// Puts the attribute in the XML Schema instance namespace, so it serializes as
			// xsi:type with the value GetMessageType.
			elem.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "GetMessageType");
		}

		/**
		 * Set the parent of each collection member
		 */
		private void SetCollectionParents()
		{
			// Without this, enumerators made from MyGetMessages would get a null parent and fail
			// on the first MoveNext.
			MyGetMessages.Parent = this;
		}

		//Methods to manage the sequence 'GetMessage(s)'
		internal static int GetMessageMinCount { get { return 1; } }  //min number of occurances that may exist
		/// <summary>
		/// Max equals min, so the schema allows exactly one GetMessage child.
		/// </summary>
		internal static int GetMessageMaxCount { get { return 1+0; } }  //max(+1) number of occurances that may exist
 
		/// <summary>
		/// Counts only element children named GetMessage in the messaging namespace; other children
		/// are ignored.
		/// </summary>
		internal int GetMessageCount  //the number of occurances in this instance
		{get {return (DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, 
								      "http://www.surescripts.com/messaging", 
								      "GetMessage"));}}
		
		/**
		 * Properties to traverse all GetMessages (index 0..N)
		 */
		internal AnyTypeNode GetMessage                  		 	// get the i+1( = 0+1) repeat
								   {get {return GetGetMessageAt(0);}}
		/**
		 * Methods to manipulate the specific GetMessage element(s) indices 0..N
		 */
		internal static int GetGetMessageMinCount() { return 1; }  //min number of occurances that may exist
		/// <summary>
		/// Same bounds as GetMessageMaxCount: exactly one occurrence.
		/// </summary>
		internal static int GetGetMessageMaxCount() { return 1+0; } //max(+1) number of occurances that may exist
 
		internal int       GetGetMessageCount()  //the number of occurances in this instance
									{return (DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, 
								   				  "http://www.surescripts.com/messaging", 
						  		          	      "GetMessage"));}
		internal bool      HasGetMessage()
									{return HasDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, 
														  "http://www.surescripts.com/messaging", 
						  		          				  "GetMessage");}
		internal AnyTypeNode NewGetMessage()  //create a new(not yet added) AnyTypeNode 'GetMessage'                               
									{return new AnyTypeNode(domNode.OwnerDocument.CreateElement("GetMessage", "http://www.surescripts.com/messaging"));}

		internal AnyTypeNode GetGetMessageAt(int index) 		//get the i'th (i = 0..N-1) repeat
									{ return new AnyTypeNode(GetDomChildAt( 
									         GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, 
											 			      "http://www.surescripts.com/messaging", 
						  		                              "GetMessage", index));}
		/**
		 * Cursor mechanism to enumerate the complex content.
		 * This mechanism is more efficient for document order traversal
		 * @return null if there are no more items
		 */
		internal XmlNode   GetStartingGetMessageCursor() 
										{return GetDomFirstChild( 
											    GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, 
											    "http://www.surescripts.com/messaging", 
									  		    "GetMessage");}

		/// <summary>
		/// Pass the node returned by the previous call; the result is null after the last match.
		/// </summary>
		internal XmlNode   GetAdvancedGetMessageCursor(XmlNode curNode) 
										{return GetDomNextChild(  
											   GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, 
											   "http://www.surescripts.com/messaging", 
									  		   "GetMessage",
											   curNode);}

		/// <summary>
		/// A null cursor marks the end of traversal, so reading it is treated as out of range.
		/// </summary>
		internal AnyTypeNode GetGetMessageValueAtCursor(XmlNode curNode) 
										{if (curNode == null) 
											 {throw new XmlException("Out of range");}
										 return new AnyTypeNode(curNode);}


		/// <summary>
		/// Since at most one occurrence is allowed, index 0 is the only valid repeat.
		/// </summary>
		internal AnyTypeNode GetGetMessage()       							//get the i+1(= 0+1) repeat
									{return GetGetMessageAt(0);}

		internal void      RemoveGetMessageAt(int index) 		//remove the i'th repeat
								    {RemoveDomChildAt( 
											    GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, 
											    "http://www.surescripts.com/messaging", 
									  		    "GetMessage",
											    index);}
		/// <summary>
		/// Removing the only occurrence leaves fewer children than GetMessageMinCount requires.
		/// </summary>
		internal void      RemoveGetMessage()              		  						//remove the i+1(= 0+1) repeat
									{ RemoveGetMessageAt(0);}

		internal XmlNode   AddGetMessage(AnyTypeNode newValue)  				//insert at index = count, aka append, 
									{return AppendDomElement("http://www.surescripts.com/messaging", "GetMessage", newValue );}
		internal void      InsertGetMessageAt(AnyTypeNode newValue, int index)  //insert before index
									{InsertDomElementAt("http://www.surescripts.com/messaging", "GetMessage", index, newValue);}
		internal void		ReplaceGetMessageAt(AnyTypeNode newValue, int index)  //replace at index
									{ReplaceDomElementAt("http://www.surescripts.com/messaging", "GetMessage", index, newValue);}

		/**
		 * This class implements the collection like behavior for GetMessage
		 */
		internal class GetMessageCollection	: IEnumerable
		{
			private GetMessageType parent; 
			internal GetMessageType Parent                { set { parent = value; } }

			System.Collections.IEnumerator IEnumerable.GetEnumerator()  {return GetEnumerator();}
			/// <summary>
			/// Every enumerator holds the parent set by SetCollectionParents, which is why every
			/// constructor must call it.
			/// </summary>
			internal GetMessageType.GetMessageEnumerator GetEnumerator()       { return new GetMessageType.GetMessageEnumerator(parent) ;} 
		}

		/**
		 * This class implements the enumerator behavior for GetMessage
		 */
		internal class GetMessageEnumerator : IEnumerator
		{
			private readonly GetMessageType parent;
			private int nIndex;
			
			/// <summary>
			/// Starts at -1 so the first MoveNext lands on index 0, as IEnumerator expects.
			/// </summary>
			internal GetMessageEnumerator( GetMessageType par)  {  parent = par; nIndex = -1; }

			/// <summary>
			/// Each read fetches the child by index again rather than caching it; reading before
			/// the first MoveNext passes index -1.
			/// </summary>
			internal AnyTypeNode Current               		    { get {return parent.GetGetMessageAt(nIndex);}}
			public void  Reset()                                { nIndex = -1; }
			/// <summary>
			/// The count is read again on every call, so adding or removing GetMessage children
			/// during enumeration changes how far it runs.
			/// </summary>
			public bool  MoveNext()     					    { nIndex++; return(nIndex < parent.GetMessageCount); }
	        Object IEnumerator.Current          				{ get {return (Object)Current;}}
		}
	}
}
