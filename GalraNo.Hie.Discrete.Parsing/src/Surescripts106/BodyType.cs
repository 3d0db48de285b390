using System;
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	// Class: BodyType
	// XML namespace: http://www.surescripts.com/messaging
	internal class BodyType : Node
	{
		// The list for NewRx
		// [minOccurs = 1, maxOccurs = 1]
		internal BodyType.NewRxCollection MyNewRxs = new BodyType.NewRxCollection();
		// The list for RefillRequest
		// [minOccurs = 1, maxOccurs = 1]
		internal BodyType.RefillRequestCollection MyRefillRequests = new BodyType.RefillRequestCollection();
		// The list for RefillResponse
		// [minOccurs = 1, maxOccurs = 1]
		internal BodyType.RefillResponseCollection MyRefillResponses = new BodyType.RefillResponseCollection();
		// The list for RxChangeRequest
		// [minOccurs = 1, maxOccurs = 1]
		internal BodyType.RxChangeRequestCollection MyRxChangeRequests = new BodyType.RxChangeRequestCollection();
		// The list for RxChangeResponse
		// [minOccurs = 1, maxOccurs = 1]
		internal BodyType.RxChangeResponseCollection MyRxChangeResponses = new BodyType.RxChangeResponseCollection();
		// The list for RxFill
		// [minOccurs = 1, maxOccurs = 1]
		internal BodyType.RxFillCollection MyRxFills = new BodyType.RxFillCollection();
		// The list for Status
		// [minOccurs = 1, maxOccurs = 1]
		internal BodyType.StatusCollection MyStatuss = new BodyType.StatusCollection();
		// The list for Error
		// [minOccurs = 1, maxOccurs = 1]
		internal BodyType.ErrorCollection MyErrors = new BodyType.ErrorCollection();
		// The list for Verify
		// [minOccurs = 1, maxOccurs = 1]
		internal BodyType.VerifyCollection MyVerifys = new BodyType.VerifyCollection();
		// The list for GetMessage
		// [minOccurs = 1, maxOccurs = 1]
		internal BodyType.GetMessageCollection MyGetMessages = new BodyType.GetMessageCollection();
		// The list for PasswordChange
		// [minOccurs = 1, maxOccurs = 1]
		internal BodyType.PasswordChangeCollection MyPasswordChanges = new BodyType.PasswordChangeCollection();
		// The list for CancelRx
		// [minOccurs = 1, maxOccurs = 1]
		internal BodyType.CancelRxCollection MyCancelRxs = new BodyType.CancelRxCollection();
		// The list for CancelRxResponse
		// [minOccurs = 1, maxOccurs = 1]
		internal BodyType.CancelRxResponseCollection MyCancelRxResponses = new BodyType.CancelRxResponseCollection();
		// The list for RxHistoryRequest
		// [minOccurs = 1, maxOccurs = 1]
		internal BodyType.RxHistoryRequestCollection MyRxHistoryRequests = new BodyType.RxHistoryRequestCollection();
		// The list for RxHistoryResponse
		// [minOccurs = 1, maxOccurs = 1]
		internal BodyType.RxHistoryResponseCollection MyRxHistoryResponses = new BodyType.RxHistoryResponseCollection();
		// The list for Census
		// [minOccurs = 1, maxOccurs = 1]
		internal BodyType.CensusCollection MyCensuss = new BodyType.CensusCollection();
		// The list for Resupply
		// [minOccurs = 1, maxOccurs = 1]
		internal BodyType.ResupplyCollection MyResupplys = new BodyType.ResupplyCollection();

		// Constructor.  Initialize with XmlDocument containing a DOM tree.
		internal BodyType (XmlDocument doc) : base (doc)
		{
			// Every constructor must set the collection parents. Each collection's parent starts
			// out null, and an enumerator built from a null parent fails on its first MoveNext.
			SetCollectionParents ();
		}
		// Constructor.  Initialize with XmlNode representing a DOM tree.
		internal BodyType (XmlNode node) : base (node)
		{
			// Same parent wiring as the document constructor, so that enumerating works however
			// the wrapper was built.
			SetCollectionParents ();
		}
		// Constructor.  Initialize with another Xml.Node
		internal BodyType(Node node) : base (node)
		{
			// Wrapping another Node still needs the collections pointed at this instance. The
			// collections are per-instance fields and are not shared with the wrapped Node.
			SetCollectionParents ();
		}
		// Constructor.  Create a new element in the given document.
		internal BodyType (Document doc, string namespaceURI, string prefix, string name)
			: base (doc, namespaceURI, prefix, name)
		{
			// The element is created here, but the collections still need their parent set before
			// anyone enumerates them.
			SetCollectionParents ();
		}

		// For every node in the tree, adjust the prefix.
		internal override void AdjustPrefix ()
		{
			// Each child kind is handled in its own pass, in a fixed order: first NewRx, then the
			// rest down to Resupply. Within a pass, elements are visited in document order. A
			// child element whose name is not listed here gets no prefix adjustment from this
			// method.
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "NewRx"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "NewRx", curNode))
			{
				// The child element's own prefix is adjusted before its wrapper is built, so the
				// recursive call below starts from an already adjusted element.
				InternalAdjustPrefix (curNode, true);
				// A fresh wrapper over the same DOM node. Changes made through it land in this
				// document's tree.
				NewRxType tmpNewRx = new NewRxType (curNode);
				// Recurses into the child so that its descendants get their prefixes adjusted too.
				tmpNewRx.AdjustPrefix ();
			}
			// Same two-step adjust-then-recurse pattern as NewRx, applied to RefillRequest
			// elements.
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "RefillRequest"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "RefillRequest", curNode))
			{
				InternalAdjustPrefix (curNode, true);
				RefillRequestType tmpRefillRequest = new RefillRequestType (curNode);
				tmpRefillRequest.AdjustPrefix ();
			}
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "RefillResponse"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "RefillResponse", curNode))
			{
				InternalAdjustPrefix (curNode, true);
				RefillResponseType tmpRefillResponse = new RefillResponseType (curNode);
				tmpRefillResponse.AdjustPrefix ();
			}
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "RxChangeRequest"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "RxChangeRequest", curNode))
			{
				InternalAdjustPrefix (curNode, true);
				RxChangeRequestType tmpRxChangeRequest = new RxChangeRequestType (curNode);
				tmpRxChangeRequest.AdjustPrefix ();
			}
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "RxChangeResponse"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "RxChangeResponse", curNode))
			{
				InternalAdjustPrefix (curNode, true);
				RxChangeResponseType tmpRxChangeResponse = new RxChangeResponseType (curNode);
				tmpRxChangeResponse.AdjustPrefix ();
			}
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "RxFill"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "RxFill", curNode))
			{
				InternalAdjustPrefix (curNode, true);
				RxFillType tmpRxFill = new RxFillType (curNode);
				tmpRxFill.AdjustPrefix ();
			}
			// Status children get the same adjust-then-recurse treatment as the other message
			// kinds.
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "Status"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Status", curNode))
			{
				InternalAdjustPrefix (curNode, true);
				StatusType tmpStatus = new StatusType (curNode);
				tmpStatus.AdjustPrefix ();
			}
			// Error children are adjusted in the same way.
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "Error"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Error", curNode))
			{
				InternalAdjustPrefix (curNode, true);
				ErrorType tmpError = new ErrorType (curNode);
				tmpError.AdjustPrefix ();
			}
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "Verify"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Verify", curNode))
			{
				InternalAdjustPrefix (curNode, true);
				VerifyType tmpVerify = new VerifyType (curNode);
				tmpVerify.AdjustPrefix ();
			}
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "GetMessage"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "GetMessage", curNode))
			{
				InternalAdjustPrefix (curNode, true);
				GetMessageType tmpGetMessage = new GetMessageType (curNode);
				tmpGetMessage.AdjustPrefix ();
			}
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "PasswordChange"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PasswordChange", curNode))
			{
				InternalAdjustPrefix (curNode, true);
				PasswordChangeType tmpPasswordChange = new PasswordChangeType (curNode);
				tmpPasswordChange.AdjustPrefix ();
			}
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "CancelRx"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CancelRx", curNode))
			{
				InternalAdjustPrefix (curNode, true);
				CancelRxType tmpCancelRx = new CancelRxType (curNode);
				tmpCancelRx.AdjustPrefix ();
			}
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "CancelRxResponse"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CancelRxResponse", curNode))
			{
				InternalAdjustPrefix (curNode, true);
				CancelRxResponseType tmpCancelRxResponse = new CancelRxResponseType (curNode);
				tmpCancelRxResponse.AdjustPrefix ();
			}
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "RxHistoryRequest"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "RxHistoryRequest", curNode))
			{
				InternalAdjustPrefix (curNode, true);
				RxHistoryRequestType tmpRxHistoryRequest = new RxHistoryRequestType (curNode);
				tmpRxHistoryRequest.AdjustPrefix ();
			}
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "RxHistoryResponse"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "RxHistoryResponse", curNode))
			{
				InternalAdjustPrefix (curNode, true);
				RxHistoryResponseType tmpRxHistoryResponse = new RxHistoryResponseType (curNode);
				tmpRxHistoryResponse.AdjustPrefix ();
			}
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "Census"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Census", curNode))
			{
				InternalAdjustPrefix (curNode, true);
				CensusType tmpCensus = new CensusType (curNode);
				tmpCensus.AdjustPrefix ();
			}
			// Resupply is the last kind visited. A kind added to the body later needs its own loop
			// here, or its prefixes stay unadjusted.
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "Resupply"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Resupply", curNode))
			{
				InternalAdjustPrefix (curNode, true);
				ResupplyType tmpResupply = new ResupplyType (curNode);
				tmpResupply.AdjustPrefix ();
			}
		}

		// Sets the "xsi:type" attribute in the current node.
		internal void SetXsiType ()
		{
			// The cast throws InvalidCastException if this wrapper sits on a non-element node,
			// such as a document.
			XmlElement elem = (XmlElement) domNode;
			// The attribute is placed in the XML Schema instance namespace, so a namespace-aware
			// reader sees it as xsi:type. Its value is the fixed string "BodyType".
			elem.SetAttribute ("type", "http://www.w3.org/2001/XMLSchema-instance", "BodyType");
		}
		// Set the parent of each collection.
		private void SetCollectionParents ()
		{
			// Assigns this body to each collection. Without it the collections cannot reach the
			// DOM children they enumerate.
			MyNewRxs.Parent = this;
			MyRefillRequests.Parent = this;
			MyRefillResponses.Parent = this;
			MyRxChangeRequests.Parent = this;
			MyRxChangeResponses.Parent = this;
			MyRxFills.Parent = this;
			MyStatuss.Parent = this;
			MyErrors.Parent = this;
			MyVerifys.Parent = this;
			MyGetMessages.Parent = this;
			MyPasswordChanges.Parent = this;
			MyCancelRxs.Parent = this;
			MyCancelRxResponses.Parent = this;
			MyRxHistoryRequests.Parent = this;
			MyRxHistoryResponses.Parent = this;
			MyCensuss.Parent = this;
			MyResupplys.Parent = this;
		}

		//*************************************************************
		// Methods for NewRx
		//*************************************************************
		// Get NewRx minOccurs
		internal static int NewRxMinCount { get { return 1;} }
		// Get NewRx maxOccurs
		internal static int NewRxMaxCount { get { return 1; } }
		// Get count of NewRx collection
		internal int NewRxCount { get	{ return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "NewRx"); } }
		// Property to get the first NewRxType in the collection
		internal NewRxType NewRx { get { return GetNewRxAt(0); } }
		// Return minOccurs.
		internal static int GetNewRxMinCount () { return 1; }
		// Return maxOccurs.
		internal static int GetNewRxMaxCount () { return 1; }
		// Return the count of NewRx.  Don't use this.  Use the Count property.
		internal int GetNewRxCount () { return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "NewRx"); }
		// Check existence of NewRx.
		internal bool HasNewRx()
		{
			// Tells whether at least one NewRx child exists. Checking this first avoids indexing
			// into an empty collection.
			return HasDomChild (NodeType.Element, "http://www.surescripts.com/messaging", "NewRx");
		}
		// Create a new NewRxType.
		internal NewRxType NewNewRx()
		{
			// The element is created in this node's owner document but is not attached anywhere.
			// It becomes part of the body only after AddNewRx, InsertNewRxAt or ReplaceNewRxAt.
			return new NewRxType((XmlElement) domNode.OwnerDocument.CreateElement("NewRx", "http://www.surescripts.com/messaging"));
		}
		// Returns the specified NewRxType from the collection.
		internal NewRxType GetNewRxAt (int index)
		{
			// The index counts only NewRx element children in the messaging namespace, so index 0
			// is the first NewRx even when other children come before it.
			return new NewRxType (GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NewRx", index));
		}
		// Returns the cursor of the NewRx collection.
		internal XmlNode GetStartingNewRxCursor ()
		{
			// Starts a manual walk of the NewRx children. Pair it with GetAdvancedNewRxCursor, and
			// stop when the cursor comes back null.
			return GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "NewRx");
		}
		// Advances the cursor to the next NewRx in the collection.
		internal XmlNode GetAdvancedNewRxCursor (XmlNode curNode)
		{
			// Steps from curNode to the next NewRx sibling, skipping children of other kinds. If
			// curNode is removed from the tree mid-walk, this next step may no longer follow the
			// intended order.
			return GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "NewRx", curNode);
		}
		// Return the value of the specified node.
		internal NewRxType GetNewRxValueAtCursor (XmlNode curNode)
		{
			// A null cursor means the walk has run past the last NewRx. Reading it throws an
			// XmlException instead of wrapping null.
			if (curNode == null)
				throw new XmlException ("Out of range");
			return new NewRxType(curNode);
		}
		// Returns the first NewRxType from the collection.
		internal NewRxType GetNewRx()
		{
			// Same element as the NewRx property.
			return GetNewRxAt(0);
		}
		// Delete the specified NewRx.
		internal void RemoveNewRxAt(int index)
		{
			// Indices of the later NewRx elements shift down by one after this removal.
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NewRx", index);
		}
		// Deletes the first NewRxType from the collection.
		internal void RemoveNewRx()
		{
			// Removes only the first NewRx. Any others stay in place and move up one index.
			RemoveNewRxAt(0);
		}		
		// Add a new NewRx.
		internal XmlNode AddNewRx(NewRxType newValue)
		{
			// Appends after the existing children and returns the DOM node that was added.
			return AppendDomElement ("http://www.surescripts.com/messaging", "NewRx", newValue);
		}
		// Insert a NewRx at a specified location.
		internal void InsertNewRxAt(NewRxType newValue, int index)
		{
			// The position counts among NewRx children only, as in GetNewRxAt.
			InsertDomElementAt ("http://www.surescripts.com/messaging", "NewRx", index, newValue);
		}
		// Replace the NewRx at a specified location.
		internal void ReplaceNewRxAt (NewRxType newValue, int index)
		{
			// Replaces in place, so the indices of the other NewRx elements do not change.
			ReplaceDomElementAt ("http://www.surescripts.com/messaging", "NewRx", index, newValue);
		}
		//*************************************************************
		// Methods for RefillRequest
		//*************************************************************
		// Get RefillRequest minOccurs
		internal static int RefillRequestMinCount { get { return 1;} }
		// Get RefillRequest maxOccurs
		internal static int RefillRequestMaxCount { get { return 1; } }
		// Get count of RefillRequest collection
		internal int RefillRequestCount { get	{ return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "RefillRequest"); } }
		// Property to get the first RefillRequestType in the collection
		internal RefillRequestType RefillRequest { get { return GetRefillRequestAt(0); } }
		// Return minOccurs.
		internal static int GetRefillRequestMinCount () { return 1; }
		// Return maxOccurs.
		internal static int GetRefillRequestMaxCount () { return 1; }
		// Return the count of RefillRequest.  Don't use this.  Use the Count property.
		internal int GetRefillRequestCount () { return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "RefillRequest"); }
		// Check existence of RefillRequest.
		internal bool HasRefillRequest()
		{
			return HasDomChild (NodeType.Element, "http://www.surescripts.com/messaging", "RefillRequest");
		}
		// Create a new RefillRequestType.
		internal RefillRequestType NewRefillRequest()
		{
			// Detached like NewNewRx. The element must be added to the body before it appears in
			// the output.
			return new RefillRequestType((XmlElement) domNode.OwnerDocument.CreateElement("RefillRequest", "http://www.surescripts.com/messaging"));
		}
		// Returns the specified RefillRequestType from the collection.
		internal RefillRequestType GetRefillRequestAt (int index)
		{
			return new RefillRequestType (GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RefillRequest", index));
		}
		// Returns the cursor of the RefillRequest collection.
		internal XmlNode GetStartingRefillRequestCursor ()
		{
			return GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "RefillRequest");
		}
		// Advances the cursor to the next RefillRequest in the collection.
		internal XmlNode GetAdvancedRefillRequestCursor (XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "RefillRequest", curNode);
		}
		// Return the value of the specified node.
		internal RefillRequestType GetRefillRequestValueAtCursor (XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException ("Out of range");
			return new RefillRequestType(curNode);
		}
		// Returns the first RefillRequestType from the collection.
		internal RefillRequestType GetRefillRequest()
		{
			return GetRefillRequestAt(0);
		}
		// Delete the specified RefillRequest.
		internal void RemoveRefillRequestAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RefillRequest", index);
		}
		// Deletes the first RefillRequestType from the collection.
		internal void RemoveRefillRequest()
		{
			RemoveRefillRequestAt(0);
		}		
		// Add a new RefillRequest.
		internal XmlNode AddRefillRequest(RefillRequestType newValue)
		{
			return AppendDomElement ("http://www.surescripts.com/messaging", "RefillRequest", newValue);
		}
		// Insert a RefillRequest at a specified location.
		internal void InsertRefillRequestAt(RefillRequestType newValue, int index)
		{
			InsertDomElementAt ("http://www.surescripts.com/messaging", "RefillRequest", index, newValue);
		}
		// Replace the RefillRequest at a specified location.
		internal void ReplaceRefillRequestAt (RefillRequestType newValue, int index)
		{
			ReplaceDomElementAt ("http://www.surescripts.com/messaging", "RefillRequest", index, newValue);
		}
		//*************************************************************
		// Methods for RefillResponse
		//*************************************************************
		// Get RefillResponse minOccurs
		internal static int RefillResponseMinCount { get { return 1;} }
		// Get RefillResponse maxOccurs
		internal static int RefillResponseMaxCount { get { return 1; } }
		// Get count of RefillResponse collection
		internal int RefillResponseCount { get	{ return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "RefillResponse"); } }
		// Property to get the first RefillResponseType in the collection
		internal RefillResponseType RefillResponse { get { return GetRefillResponseAt(0); } }
		// Return minOccurs.
		internal static int GetRefillResponseMinCount () { return 1; }
		// Return maxOccurs.
		internal static int GetRefillResponseMaxCount () { return 1; }
		// Return the count of RefillResponse.  Don't use this.  Use the Count property.
		internal int GetRefillResponseCount () { return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "RefillResponse"); }
		// Check existence of RefillResponse.
		internal bool HasRefillResponse()
		{
			return HasDomChild (NodeType.Element, "http://www.surescripts.com/messaging", "RefillResponse");
		}
		// Create a new RefillResponseType.
		internal RefillResponseType NewRefillResponse()
		{
			// Creates a detached element. Call AddRefillResponse or InsertRefillResponseAt to
			// place it in the body.
			return new RefillResponseType((XmlElement) domNode.OwnerDocument.CreateElement("RefillResponse", "http://www.surescripts.com/messaging"));
		}
		// Returns the specified RefillResponseType from the collection.
		internal RefillResponseType GetRefillResponseAt (int index)
		{
			return new RefillResponseType (GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RefillResponse", index));
		}
		// Returns the cursor of the RefillResponse collection.
		internal XmlNode GetStartingRefillResponseCursor ()
		{
			return GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "RefillResponse");
		}
		// Advances the cursor to the next RefillResponse in the collection.
		internal XmlNode GetAdvancedRefillResponseCursor (XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "RefillResponse", curNode);
		}
		// Return the value of the specified node.
		internal RefillResponseType GetRefillResponseValueAtCursor (XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException ("Out of range");
			return new RefillResponseType(curNode);
		}
		// Returns the first RefillResponseType from the collection.
		internal RefillResponseType GetRefillResponse()
		{
			return GetRefillResponseAt(0);
		}
		// Delete the specified RefillResponse.
		internal void RemoveRefillResponseAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RefillResponse", index);
		}
		// Deletes the first RefillResponseType from the collection.
		internal void RemoveRefillResponse()
		{
			RemoveRefillResponseAt(0);
		}		
		// Add a new RefillResponse.
		internal XmlNode AddRefillResponse(RefillResponseType newValue)
		{
			return AppendDomElement ("http://www.surescripts.com/messaging", "RefillResponse", newValue);
		}
		// Insert a RefillResponse at a specified location.
		internal void InsertRefillResponseAt(RefillResponseType newValue, int index)
		{
			InsertDomElementAt ("http://www.surescripts.com/messaging", "RefillResponse", index, newValue);
		}
		// Replace the RefillResponse at a specified location.
		internal void ReplaceRefillResponseAt (RefillResponseType newValue, int index)
		{
			ReplaceDomElementAt ("http://www.surescripts.com/messaging", "RefillResponse", index, newValue);
		}
		//*************************************************************
		// Methods for RxChangeRequest
		//*************************************************************
		// Get RxChangeRequest minOccurs
		internal static int RxChangeRequestMinCount { get { return 1;} }
		// Get RxChangeRequest maxOccurs
		internal static int RxChangeRequestMaxCount { get { return 1; } }
		// Get count of RxChangeRequest collection
		internal int RxChangeRequestCount { get	{ return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "RxChangeRequest"); } }
		// Property to get the first RxChangeRequestType in the collection
		internal RxChangeRequestType RxChangeRequest { get { return GetRxChangeRequestAt(0); } }
		// Return minOccurs.
		internal static int GetRxChangeRequestMinCount () { return 1; }
		// Return maxOccurs.
		internal static int GetRxChangeRequestMaxCount () { return 1; }
		// Return the count of RxChangeRequest.  Don't use this.  Use the Count property.
		internal int GetRxChangeRequestCount () { return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "RxChangeRequest"); }
		// Check existence of RxChangeRequest.
		internal bool HasRxChangeRequest()
		{
			return HasDomChild (NodeType.Element, "http://www.surescripts.com/messaging", "RxChangeRequest");
		}
		// Create a new RxChangeRequestType.
		internal RxChangeRequestType NewRxChangeRequest()
		{
			return new RxChangeRequestType((XmlElement) domNode.OwnerDocument.CreateElement("RxChangeRequest", "http://www.surescripts.com/messaging"));
		}
		// Returns the specified RxChangeRequestType from the collection.
		internal RxChangeRequestType GetRxChangeRequestAt (int index)
		{
			return new RxChangeRequestType (GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RxChangeRequest", index));
		}
		// Returns the cursor of the RxChangeRequest collection.
		internal XmlNode GetStartingRxChangeRequestCursor ()
		{
			return GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "RxChangeRequest");
		}
		// Advances the cursor to the next RxChangeRequest in the collection.
		internal XmlNode GetAdvancedRxChangeRequestCursor (XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "RxChangeRequest", curNode);
		}
		// Return the value of the specified node.
		internal RxChangeRequestType GetRxChangeRequestValueAtCursor (XmlNode curNode)
		{
			// A null cursor here means the RxChangeRequest walk has ended.
			if (curNode == null)
				throw new XmlException ("Out of range");
			return new RxChangeRequestType(curNode);
		}
		// Returns the first RxChangeRequestType from the collection.
		internal RxChangeRequestType GetRxChangeRequest()
		{
			return GetRxChangeRequestAt(0);
		}
		// Delete the specified RxChangeRequest.
		internal void RemoveRxChangeRequestAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RxChangeRequest", index);
		}
		// Deletes the first RxChangeRequestType from the collection.
		internal void RemoveRxChangeRequest()
		{
			RemoveRxChangeRequestAt(0);
		}		
		// Add a new RxChangeRequest.
		internal XmlNode AddRxChangeRequest(RxChangeRequestType newValue)
		{
			return AppendDomElement ("http://www.surescripts.com/messaging", "RxChangeRequest", newValue);
		}
		// Insert a RxChangeRequest at a specified location.
		internal void InsertRxChangeRequestAt(RxChangeRequestType newValue, int index)
		{
			InsertDomElementAt ("http://www.surescripts.com/messaging", "RxChangeRequest", index, newValue);
		}
		// Replace the RxChangeRequest at a specified location.
		internal void ReplaceRxChangeRequestAt (RxChangeRequestType newValue, int index)
		{
			ReplaceDomElementAt ("http://www.surescripts.com/messaging", "RxChangeRequest", index, newValue);
		}
		//*************************************************************
		// Methods for RxChangeResponse
		//*************************************************************
		// Get RxChangeResponse minOccurs
		internal static int RxChangeResponseMinCount { get { return 1;} }
		// Get RxChangeResponse maxOccurs
		internal static int RxChangeResponseMaxCount { get { return 1; } }
		// Get count of RxChangeResponse collection
		internal int RxChangeResponseCount { get	{ return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "RxChangeResponse"); } }
		// Property to get the first RxChangeResponseType in the collection
		internal RxChangeResponseType RxChangeResponse { get { return GetRxChangeResponseAt(0); } }
		// Return minOccurs.
		internal static int GetRxChangeResponseMinCount () { return 1; }
		// Return maxOccurs.
		internal static int GetRxChangeResponseMaxCount () { return 1; }
		// Return the count of RxChangeResponse.  Don't use this.  Use the Count property.
		internal int GetRxChangeResponseCount () { return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "RxChangeResponse"); }
		// Check existence of RxChangeResponse.
		internal bool HasRxChangeResponse()
		{
			return HasDomChild (NodeType.Element, "http://www.surescripts.com/messaging", "RxChangeResponse");
		}
		// Create a new RxChangeResponseType.
		internal RxChangeResponseType NewRxChangeResponse()
		{
			return new RxChangeResponseType((XmlElement) domNode.OwnerDocument.CreateElement("RxChangeResponse", "http://www.surescripts.com/messaging"));
		}
		// Returns the specified RxChangeResponseType from the collection.
		internal RxChangeResponseType GetRxChangeResponseAt (int index)
		{
			return new RxChangeResponseType (GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RxChangeResponse", index));
		}
		// Returns the cursor of the RxChangeResponse collection.
		internal XmlNode GetStartingRxChangeResponseCursor ()
		{
			return GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "RxChangeResponse");
		}
		// Advances the cursor to the next RxChangeResponse in the collection.
		internal XmlNode GetAdvancedRxChangeResponseCursor (XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "RxChangeResponse", curNode);
		}
		// Return the value of the specified node.
		internal RxChangeResponseType GetRxChangeResponseValueAtCursor (XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException ("Out of range");
			return new RxChangeResponseType(curNode);
		}
		// Returns the first RxChangeResponseType from the collection.
		internal RxChangeResponseType GetRxChangeResponse()
		{
			return GetRxChangeResponseAt(0);
		}
		// Delete the specified RxChangeResponse.
		internal void RemoveRxChangeResponseAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RxChangeResponse", index);
		}
		// Deletes the first RxChangeResponseType from the collection.
		internal void RemoveRxChangeResponse()
		{
			RemoveRxChangeResponseAt(0);
		}		
		// Add a new RxChangeResponse.
		internal XmlNode AddRxChangeResponse(RxChangeResponseType newValue)
		{
			return AppendDomElement ("http://www.surescripts.com/messaging", "RxChangeResponse", newValue);
		}
		// Insert a RxChangeResponse at a specified location.
		internal void InsertRxChangeResponseAt(RxChangeResponseType newValue, int index)
		{
			InsertDomElementAt ("http://www.surescripts.com/messaging", "RxChangeResponse", index, newValue);
		}
		// Replace the RxChangeResponse at a specified location.
		internal void ReplaceRxChangeResponseAt (RxChangeResponseType newValue, int index)
		{
			ReplaceDomElementAt ("http://www.surescripts.com/messaging", "RxChangeResponse", index, newValue);
		}
		//*************************************************************
		// Methods for RxFill
		//*************************************************************
		// Get RxFill minOccurs
		internal static int RxFillMinCount { get { return 1;} }
		// Get RxFill maxOccurs
		internal static int RxFillMaxCount { get { return 1; } }
		// Get count of RxFill collection
		internal int RxFillCount { get	{ return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "RxFill"); } }
		// Property to get the first RxFillType in the collection
		internal RxFillType RxFill { get { return GetRxFillAt(0); } }
		// Return minOccurs.
		internal static int GetRxFillMinCount () { return 1; }
		// Return maxOccurs.
		internal static int GetRxFillMaxCount () { return 1; }
		// Return the count of RxFill.  Don't use this.  Use the Count property.
		internal int GetRxFillCount () { return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "RxFill"); }
		// Check existence of RxFill.
		internal bool HasRxFill()
		{
			return HasDomChild (NodeType.Element, "http://www.surescripts.com/messaging", "RxFill");
		}
		// Create a new RxFillType.
		internal RxFillType NewRxFill()
		{
			return new RxFillType((XmlElement) domNode.OwnerDocument.CreateElement("RxFill", "http://www.surescripts.com/messaging"));
		}
		// Returns the specified RxFillType from the collection.
		internal RxFillType GetRxFillAt (int index)
		{
			return new RxFillType (GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RxFill", index));
		}
		// Returns the cursor of the RxFill collection.
		internal XmlNode GetStartingRxFillCursor ()
		{
			return GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "RxFill");
		}
		// Advances the cursor to the next RxFill in the collection.
		internal XmlNode GetAdvancedRxFillCursor (XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "RxFill", curNode);
		}
		// Return the value of the specified node.
		internal RxFillType GetRxFillValueAtCursor (XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException ("Out of range");
			return new RxFillType(curNode);
		}
		// Returns the first RxFillType from the collection.
		internal RxFillType GetRxFill()
		{
			return GetRxFillAt(0);
		}
		// Delete the specified RxFill.
		internal void RemoveRxFillAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RxFill", index);
		}
		// Deletes the first RxFillType from the collection.
		internal void RemoveRxFill()
		{
			RemoveRxFillAt(0);
		}		
		// Add a new RxFill.
		internal XmlNode AddRxFill(RxFillType newValue)
		{
			return AppendDomElement ("http://www.surescripts.com/messaging", "RxFill", newValue);
		}
		// Insert a RxFill at a specified location.
		internal void InsertRxFillAt(RxFillType newValue, int index)
		{
			InsertDomElementAt ("http://www.surescripts.com/messaging", "RxFill", index, newValue);
		}
		// Replace the RxFill at a specified location.
		internal void ReplaceRxFillAt (RxFillType newValue, int index)
		{
			ReplaceDomElementAt ("http://www.surescripts.com/messaging", "RxFill", index, newValue);
		}
		//*************************************************************
		// Methods for Status
		//*************************************************************
		// Get Status minOccurs
		internal static int StatusMinCount { get { return 1;} }
		// Get Status maxOccurs
		internal static int StatusMaxCount { get { return 1; } }
		// Get count of Status collection
		internal int StatusCount { get	{ return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "Status"); } }
		// Property to get the first StatusType in the collection
		internal StatusType Status { get { return GetStatusAt(0); } }
		// Return minOccurs.
		internal static int GetStatusMinCount () { return 1; }
		// Return maxOccurs.
		internal static int GetStatusMaxCount () { return 1; }
		// Return the count of Status.  Don't use this.  Use the Count property.
		internal int GetStatusCount () { return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "Status"); }
		// Check existence of Status.
		internal bool HasStatus()
		{
			return HasDomChild (NodeType.Element, "http://www.surescripts.com/messaging", "Status");
		}
		// Create a new StatusType.
		internal StatusType NewStatus()
		{
			// Creates a detached Status element, which has to be added before it takes effect.
			return new StatusType((XmlElement) domNode.OwnerDocument.CreateElement("Status", "http://www.surescripts.com/messaging"));
		}
		// Returns the specified StatusType from the collection.
		internal StatusType GetStatusAt (int index)
		{
			return new StatusType (GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Status", index));
		}
		// Returns the cursor of the Status collection.
		internal XmlNode GetStartingStatusCursor ()
		{
			return GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "Status");
		}
		// Advances the cursor to the next Status in the collection.
		internal XmlNode GetAdvancedStatusCursor (XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "Status", curNode);
		}
		// Return the value of the specified node.
		internal StatusType GetStatusValueAtCursor (XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException ("Out of range");
			return new StatusType(curNode);
		}
		// Returns the first StatusType from the collection.
		internal StatusType GetStatus()
		{
			return GetStatusAt(0);
		}
		// Delete the specified Status.
		internal void RemoveStatusAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Status", index);
		}
		// Deletes the first StatusType from the collection.
		internal void RemoveStatus()
		{
			RemoveStatusAt(0);
		}		
		// Add a new Status.
		internal XmlNode AddStatus(StatusType newValue)
		{
			return AppendDomElement ("http://www.surescripts.com/messaging", "Status", newValue);
		}
		// Insert a Status at a specified location.
		internal void InsertStatusAt(StatusType newValue, int index)
		{
			InsertDomElementAt ("http://www.surescripts.com/messaging", "Status", index, newValue);
		}
		// Replace the Status at a specified location.
		internal void ReplaceStatusAt (StatusType newValue, int index)
		{
			ReplaceDomElementAt ("http://www.surescripts.com/messaging", "Status", index, newValue);
		}
		//*************************************************************
		// Methods for Error
		//*************************************************************
		// Get Error minOccurs
		internal static int ErrorMinCount { get { return 1;} }
		// Get Error maxOccurs
		internal static int ErrorMaxCount { get { return 1; } }
		// Get count of Error collection
		internal int ErrorCount { get	{ return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "Error"); } }
		// Property to get the first ErrorType in the collection
		internal ErrorType Error { get { return GetErrorAt(0); } }
		// Return minOccurs.
		internal static int GetErrorMinCount () { return 1; }
		// Return maxOccurs.
		internal static int GetErrorMaxCount () { return 1; }
		// Return the count of Error.  Don't use this.  Use the Count property.
		internal int GetErrorCount () { return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "Error"); }
		// Check existence of Error.
		internal bool HasError()
		{
			return HasDomChild (NodeType.Element, "http://www.surescripts.com/messaging", "Error");
		}
		// Create a new ErrorType.
		internal ErrorType NewError()
		{
			// Creates a detached Error element, which has to be added before it takes effect.
			return new ErrorType((XmlElement) domNode.OwnerDocument.CreateElement("Error", "http://www.surescripts.com/messaging"));
		}
		// Returns the specified ErrorType from the collection.
		internal ErrorType GetErrorAt (int index)
		{
			return new ErrorType (GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Error", index));
		}
		// Returns the cursor of the Error collection.
		internal XmlNode GetStartingErrorCursor ()
		{
			return GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "Error");
		}
		// Advances the cursor to the next Error in the collection.
		internal XmlNode GetAdvancedErrorCursor (XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "Error", curNode);
		}
		// Return the value of the specified node.
		internal ErrorType GetErrorValueAtCursor (XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException ("Out of range");
			return new ErrorType(curNode);
		}
		// Returns the first ErrorType from the collection.
		internal ErrorType GetError()
		{
			return GetErrorAt(0);
		}
		// Delete the specified Error.
		internal void RemoveErrorAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Error", index);
		}
		// Deletes the first ErrorType from the collection.
		internal void RemoveError()
		{
			RemoveErrorAt(0);
		}		
		// Add a new Error.
		internal XmlNode AddError(ErrorType newValue)
		{
			return AppendDomElement ("http://www.surescripts.com/messaging", "Error", newValue);
		}
		// Insert a Error at a specified location.
		internal void InsertErrorAt(ErrorType newValue, int index)
		{
			InsertDomElementAt ("http://www.surescripts.com/messaging", "Error", index, newValue);
		}
		// Replace the Error at a specified location.
		internal void ReplaceErrorAt (ErrorType newValue, int index)
		{
			ReplaceDomElementAt ("http://www.surescripts.com/messaging", "Error", index, newValue);
		}
		//*************************************************************
		// Methods for Verify
		//*************************************************************
		// Get Verify minOccurs
		internal static int VerifyMinCount { get { return 1;} }
		// Get Verify maxOccurs
		internal static int VerifyMaxCount { get { return 1; } }
		// Get count of Verify collection
		internal int VerifyCount { get	{ return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "Verify"); } }
		// Property to get the first VerifyType in the collection
		internal VerifyType Verify { get { return GetVerifyAt(0); } }
		// Return minOccurs.
		internal static int GetVerifyMinCount () { return 1; }
		// Return maxOccurs.
		internal static int GetVerifyMaxCount () { return 1; }
		// Return the count of Verify.  Don't use this.  Use the Count property.
		internal int GetVerifyCount () { return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "Verify"); }
		// Check existence of Verify.
		internal bool HasVerify()
		{
			return HasDomChild (NodeType.Element, "http://www.surescripts.com/messaging", "Verify");
		}
		// Create a new VerifyType.
		internal VerifyType NewVerify()
		{
			return new VerifyType((XmlElement) domNode.OwnerDocument.CreateElement("Verify", "http://www.surescripts.com/messaging"));
		}
		// Returns the specified VerifyType from the collection.
		internal VerifyType GetVerifyAt (int index)
		{
			return new VerifyType (GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Verify", index));
		}
		// Returns the cursor of the Verify collection.
		internal XmlNode GetStartingVerifyCursor ()
		{
			return GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "Verify");
		}
		// Advances the cursor to the next Verify in the collection.
		internal XmlNode GetAdvancedVerifyCursor (XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "Verify", curNode);
		}
		// Return the value of the specified node.
		internal VerifyType GetVerifyValueAtCursor (XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException ("Out of range");
			return new VerifyType(curNode);
		}
		// Returns the first VerifyType from the collection.
		internal VerifyType GetVerify()
		{
			return GetVerifyAt(0);
		}
		// Delete the specified Verify.
		internal void RemoveVerifyAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Verify", index);
		}
		// Deletes the first VerifyType from the collection.
		internal void RemoveVerify()
		{
			RemoveVerifyAt(0);
		}		
		// Add a new Verify.
		internal XmlNode AddVerify(VerifyType newValue)
		{
			return AppendDomElement ("http://www.surescripts.com/messaging", "Verify", newValue);
		}
		// Insert a Verify at a specified location.
		internal void InsertVerifyAt(VerifyType newValue, int index)
		{
			InsertDomElementAt ("http://www.surescripts.com/messaging", "Verify", index, newValue);
		}
		// Replace the Verify at a specified location.
		internal void ReplaceVerifyAt (VerifyType newValue, int index)
		{
			ReplaceDomElementAt ("http://www.surescripts.com/messaging", "Verify", index, newValue);
		}
		//*************************************************************
		// Methods for GetMessage
		//*************************************************************
		// Get GetMessage minOccurs
		internal static int GetMessageMinCount { get { return 1;} }
		// Get GetMessage maxOccurs
		internal static int GetMessageMaxCount { get { return 1; } }
		// Get count of GetMessage collection
		internal int GetMessageCount { get	{ return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "GetMessage"); } }
		// Property to get the first GetMessageType in the collection
		internal GetMessageType GetMessage { get { return GetGetMessageAt(0); } }
		// Return minOccurs.
		internal static int GetGetMessageMinCount () { return 1; }
		// Return maxOccurs.
		internal static int GetGetMessageMaxCount () { return 1; }
		// Return the count of GetMessage.  Don't use this.  Use the Count property.
		internal int GetGetMessageCount () { return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "GetMessage"); }
		// Check existence of GetMessage.
		internal bool HasGetMessage()
		{
			return HasDomChild (NodeType.Element, "http://www.surescripts.com/messaging", "GetMessage");
		}
		// Create a new GetMessageType.
		internal GetMessageType NewGetMessage()
		{
			return new GetMessageType((XmlElement) domNode.OwnerDocument.CreateElement("GetMessage", "http://www.surescripts.com/messaging"));
		}
		// Returns the specified GetMessageType from the collection.
		internal GetMessageType GetGetMessageAt (int index)
		{
			return new GetMessageType (GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "GetMessage", index));
		}
		// Returns the cursor of the GetMessage collection.
		internal XmlNode GetStartingGetMessageCursor ()
		{
			return GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "GetMessage");
		}
		// Advances the cursor to the next GetMessage in the collection.
		internal XmlNode GetAdvancedGetMessageCursor (XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "GetMessage", curNode);
		}
		// Return the value of the specified node.
		internal GetMessageType GetGetMessageValueAtCursor (XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException ("Out of range");
			return new GetMessageType(curNode);
		}
		// Returns the first GetMessageType from the collection.
		internal GetMessageType GetGetMessage()
		{
			return GetGetMessageAt(0);
		}
		// Delete the specified GetMessage.
		internal void RemoveGetMessageAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "GetMessage", index);
		}
		// Deletes the first GetMessageType from the collection.
		internal void RemoveGetMessage()
		{
			RemoveGetMessageAt(0);
		}		
		// Add a new GetMessage.
		internal XmlNode AddGetMessage(GetMessageType newValue)
		{
			return AppendDomElement ("http://www.surescripts.com/messaging", "GetMessage", newValue);
		}
		// Insert a GetMessage at a specified location.
		internal void InsertGetMessageAt(GetMessageType newValue, int index)
		{
			InsertDomElementAt ("http://www.surescripts.com/messaging", "GetMessage", index, newValue);
		}
		// Replace the GetMessage at a specified location.
		internal void ReplaceGetMessageAt (GetMessageType newValue, int index)
		{
			ReplaceDomElementAt ("http://www.surescripts.com/messaging", "GetMessage", index, newValue);
		}
		//*************************************************************
		// Methods for PasswordChange
		//*************************************************************
		// Get PasswordChange minOccurs
		internal static int PasswordChangeMinCount { get { return 1;} }
		// Get PasswordChange maxOccurs
		internal static int PasswordChangeMaxCount { get { return 1; } }
		// Get count of PasswordChange collection
		internal int PasswordChangeCount { get	{ return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "PasswordChange"); } }
		// Property to get the first PasswordChangeType in the collection
		internal PasswordChangeType PasswordChange { get { return GetPasswordChangeAt(0); } }
		// Return minOccurs.
		internal static int GetPasswordChangeMinCount () { return 1; }
		// Return maxOccurs.
		internal static int GetPasswordChangeMaxCount () { return 1; }
		// Return the count of PasswordChange.  Don't use this.  Use the Count property.
		internal int GetPasswordChangeCount () { return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "PasswordChange"); }
		// Check existence of PasswordChange.
		internal bool HasPasswordChange()
		{
			return HasDomChild (NodeType.Element, "http://www.surescripts.com/messaging", "PasswordChange");
		}
		// Create a new PasswordChangeType.
		internal PasswordChangeType NewPasswordChange()
		{
			// Creates a detached element, the same as the other New methods.
			return new PasswordChangeType((XmlElement) domNode.OwnerDocument.CreateElement("PasswordChange", "http://www.surescripts.com/messaging"));
		}
		// Returns the specified PasswordChangeType from the collection.
		internal PasswordChangeType GetPasswordChangeAt (int index)
		{
			return new PasswordChangeType (GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PasswordChange", index));
		}
		// Returns the cursor of the PasswordChange collection.
		internal XmlNode GetStartingPasswordChangeCursor ()
		{
			return GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "PasswordChange");
		}
		// Advances the cursor to the next PasswordChange in the collection.
		internal XmlNode GetAdvancedPasswordChangeCursor (XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "PasswordChange", curNode);
		}
		// Return the value of the specified node.
		internal PasswordChangeType GetPasswordChangeValueAtCursor (XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException ("Out of range");
			return new PasswordChangeType(curNode);
		}
		// Returns the first PasswordChangeType from the collection.
		internal PasswordChangeType GetPasswordChange()
		{
			return GetPasswordChangeAt(0);
		}
		// Delete the specified PasswordChange.
		internal void RemovePasswordChangeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PasswordChange", index);
		}
		// Deletes the first PasswordChangeType from the collection.
		internal void RemovePasswordChange()
		{
			RemovePasswordChangeAt(0);
		}		
		// Add a new PasswordChange.
		internal XmlNode AddPasswordChange(PasswordChangeType newValue)
		{
			return AppendDomElement ("http://www.surescripts.com/messaging", "PasswordChange", newValue);
		}
		// Insert a PasswordChange at a specified location.
		internal void InsertPasswordChangeAt(PasswordChangeType newValue, int index)
		{
			InsertDomElementAt ("http://www.surescripts.com/messaging", "PasswordChange", index, newValue);
		}
		// Replace the PasswordChange at a specified location.
		internal void ReplacePasswordChangeAt (PasswordChangeType newValue, int index)
		{
			ReplaceDomElementAt ("http://www.surescripts.com/messaging", "PasswordChange", index, newValue);
		}
		//*************************************************************
		// Methods for CancelRx
		//*************************************************************
		// Get CancelRx minOccurs
		internal static int CancelRxMinCount { get { return 1;} }
		// Get CancelRx maxOccurs
		internal static int CancelRxMaxCount { get { return 1; } }
		// Get count of CancelRx collection
		internal int CancelRxCount { get	{ return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "CancelRx"); } }
		// Property to get the first CancelRxType in the collection
		internal CancelRxType CancelRx { get { return GetCancelRxAt(0); } }
		// Return minOccurs.
		internal static int GetCancelRxMinCount () { return 1; }
		// Return maxOccurs.
		internal static int GetCancelRxMaxCount () { return 1; }
		// Return the count of CancelRx.  Don't use this.  Use the Count property.
		internal int GetCancelRxCount () { return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "CancelRx"); }
		// Check existence of CancelRx.
		internal bool HasCancelRx()
		{
			return HasDomChild (NodeType.Element, "http://www.surescripts.com/messaging", "CancelRx");
		}
		// Create a new CancelRxType.
		internal CancelRxType NewCancelRx()
		{
			// Creates a detached element, the same as the other New methods.
			return new CancelRxType((XmlElement) domNode.OwnerDocument.CreateElement("CancelRx", "http://www.surescripts.com/messaging"));
		}
		// Returns the specified CancelRxType from the collection.
		internal CancelRxType GetCancelRxAt (int index)
		{
			return new CancelRxType (GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CancelRx", index));
		}
		// Returns the cursor of the CancelRx collection.
		internal XmlNode GetStartingCancelRxCursor ()
		{
			return GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "CancelRx");
		}
		// Advances the cursor to the next CancelRx in the collection.
		internal XmlNode GetAdvancedCancelRxCursor (XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "CancelRx", curNode);
		}
		// Return the value of the specified node.
		internal CancelRxType GetCancelRxValueAtCursor (XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException ("Out of range");
			return new CancelRxType(curNode);
		}
		// Returns the first CancelRxType from the collection.
		internal CancelRxType GetCancelRx()
		{
			return GetCancelRxAt(0);
		}
		// Delete the specified CancelRx.
		internal void RemoveCancelRxAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CancelRx", index);
		}
		// Deletes the first CancelRxType from the collection.
		internal void RemoveCancelRx()
		{
			RemoveCancelRxAt(0);
		}		
		// Add a new CancelRx.
		internal XmlNode AddCancelRx(CancelRxType newValue)
		{
			return AppendDomElement ("http://www.surescripts.com/messaging", "CancelRx", newValue);
		}
		// Insert a CancelRx at a specified location.
		internal void InsertCancelRxAt(CancelRxType newValue, int index)
		{
			InsertDomElementAt ("http://www.surescripts.com/messaging", "CancelRx", index, newValue);
		}
		// Replace the CancelRx at a specified location.
		internal void ReplaceCancelRxAt (CancelRxType newValue, int index)
		{
			ReplaceDomElementAt ("http://www.surescripts.com/messaging", "CancelRx", index, newValue);
		}
		//*************************************************************
		// Methods for CancelRxResponse
		//*************************************************************
		// Get CancelRxResponse minOccurs
		internal static int CancelRxResponseMinCount { get { return 1;} }
		// Get CancelRxResponse maxOccurs
		internal static int CancelRxResponseMaxCount { get { return 1; } }
		// Get count of CancelRxResponse collection
		internal int CancelRxResponseCount { get	{ return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "CancelRxResponse"); } }
		// Property to get the first CancelRxResponseType in the collection
		internal CancelRxResponseType CancelRxResponse { get { return GetCancelRxResponseAt(0); } }
		// Return minOccurs.
		internal static int GetCancelRxResponseMinCount () { return 1; }
		// Return maxOccurs.
		internal static int GetCancelRxResponseMaxCount () { return 1; }
		// Return the count of CancelRxResponse.  Don't use this.  Use the Count property.
		internal int GetCancelRxResponseCount () { return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "CancelRxResponse"); }
		// Check existence of CancelRxResponse.
		internal bool HasCancelRxResponse()
		{
			return HasDomChild (NodeType.Element, "http://www.surescripts.com/messaging", "CancelRxResponse");
		}
		// Create a new CancelRxResponseType.
		internal CancelRxResponseType NewCancelRxResponse()
		{
			return new CancelRxResponseType((XmlElement) domNode.OwnerDocument.CreateElement("CancelRxResponse", "http://www.surescripts.com/messaging"));
		}
		// Returns the specified CancelRxResponseType from the collection.
		internal CancelRxResponseType GetCancelRxResponseAt (int index)
		{
			return new CancelRxResponseType (GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CancelRxResponse", index));
		}
		// Returns the cursor of the CancelRxResponse collection.
		internal XmlNode GetStartingCancelRxResponseCursor ()
		{
			return GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "CancelRxResponse");
		}
		// Advances the cursor to the next CancelRxResponse in the collection.
		internal XmlNode GetAdvancedCancelRxResponseCursor (XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "CancelRxResponse", curNode);
		}
		// Return the value of the specified node.
		internal CancelRxResponseType GetCancelRxResponseValueAtCursor (XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException ("Out of range");
			return new CancelRxResponseType(curNode);
		}
		// Returns the first CancelRxResponseType from the collection.
		internal CancelRxResponseType GetCancelRxResponse()
		{
			return GetCancelRxResponseAt(0);
		}
		// Delete the specified CancelRxResponse.
		internal void RemoveCancelRxResponseAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CancelRxResponse", index);
		}
		// Deletes the first CancelRxResponseType from the collection.
		internal void RemoveCancelRxResponse()
		{
			RemoveCancelRxResponseAt(0);
		}		
		// Add a new CancelRxResponse.
		internal XmlNode AddCancelRxResponse(CancelRxResponseType newValue)
		{
			return AppendDomElement ("http://www.surescripts.com/messaging", "CancelRxResponse", newValue);
		}
		// Insert a CancelRxResponse at a specified location.
		internal void InsertCancelRxResponseAt(CancelRxResponseType newValue, int index)
		{
			InsertDomElementAt ("http://www.surescripts.com/messaging", "CancelRxResponse", index, newValue);
		}
		// Replace the CancelRxResponse at a specified location.
		internal void ReplaceCancelRxResponseAt (CancelRxResponseType newValue, int index)
		{
			ReplaceDomElementAt ("http://www.surescripts.com/messaging", "CancelRxResponse", index, newValue);
		}
		//*************************************************************
		// Methods for RxHistoryRequest
		//*************************************************************
		// Get RxHistoryRequest minOccurs
		internal static int RxHistoryRequestMinCount { get { return 1;} }
		// Get RxHistoryRequest maxOccurs
		internal static int RxHistoryRequestMaxCount { get { return 1; } }
		// Get count of RxHistoryRequest collection
		internal int RxHistoryRequestCount { get	{ return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "RxHistoryRequest"); } }
		// Property to get the first RxHistoryRequestType in the collection
		internal RxHistoryRequestType RxHistoryRequest { get { return GetRxHistoryRequestAt(0); } }
		// Return minOccurs.
		internal static int GetRxHistoryRequestMinCount () { return 1; }
		// Return maxOccurs.
		internal static int GetRxHistoryRequestMaxCount () { return 1; }
		// Return the count of RxHistoryRequest.  Don't use this.  Use the Count property.
		internal int GetRxHistoryRequestCount () { return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "RxHistoryRequest"); }
		// Check existence of RxHistoryRequest.
		internal bool HasRxHistoryRequest()
		{
			return HasDomChild (NodeType.Element, "http://www.surescripts.com/messaging", "RxHistoryRequest");
		}
		// Create a new RxHistoryRequestType.
		internal RxHistoryRequestType NewRxHistoryRequest()
		{
			return new RxHistoryRequestType((XmlElement) domNode.OwnerDocument.CreateElement("RxHistoryRequest", "http://www.surescripts.com/messaging"));
		}
		// Returns the specified RxHistoryRequestType from the collection.
		internal RxHistoryRequestType GetRxHistoryRequestAt (int index)
		{
			return new RxHistoryRequestType (GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RxHistoryRequest", index));
		}
		// Returns the cursor of the RxHistoryRequest collection.
		internal XmlNode GetStartingRxHistoryRequestCursor ()
		{
			return GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "RxHistoryRequest");
		}
		// Advances the cursor to the next RxHistoryRequest in the collection.
		internal XmlNode GetAdvancedRxHistoryRequestCursor (XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "RxHistoryRequest", curNode);
		}
		// Return the value of the specified node.
		internal RxHistoryRequestType GetRxHistoryRequestValueAtCursor (XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException ("Out of range");
			return new RxHistoryRequestType(curNode);
		}
		// Returns the first RxHistoryRequestType from the collection.
		internal RxHistoryRequestType GetRxHistoryRequest()
		{
			return GetRxHistoryRequestAt(0);
		}
		// Delete the specified RxHistoryRequest.
		internal void RemoveRxHistoryRequestAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RxHistoryRequest", index);
		}
		// Deletes the first RxHistoryRequestType from the collection.
		internal void RemoveRxHistoryRequest()
		{
			RemoveRxHistoryRequestAt(0);
		}		
		// Add a new RxHistoryRequest.
		internal XmlNode AddRxHistoryRequest(RxHistoryRequestType newValue)
		{
			return AppendDomElement ("http://www.surescripts.com/messaging", "RxHistoryRequest", newValue);
		}
		// Insert a RxHistoryRequest at a specified location.
		internal void InsertRxHistoryRequestAt(RxHistoryRequestType newValue, int index)
		{
			InsertDomElementAt ("http://www.surescripts.com/messaging", "RxHistoryRequest", index, newValue);
		}
		// Replace the RxHistoryRequest at a specified location.
		internal void ReplaceRxHistoryRequestAt (RxHistoryRequestType newValue, int index)
		{
			ReplaceDomElementAt ("http://www.surescripts.com/messaging", "RxHistoryRequest", index, newValue);
		}
		//*************************************************************
		// Methods for RxHistoryResponse
		//*************************************************************
		// Get RxHistoryResponse minOccurs
		internal static int RxHistoryResponseMinCount { get { return 1;} }
		// Get RxHistoryResponse maxOccurs
		internal static int RxHistoryResponseMaxCount { get { return 1; } }
		// Get count of RxHistoryResponse collection
		internal int RxHistoryResponseCount { get	{ return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "RxHistoryResponse"); } }
		// Property to get the first RxHistoryResponseType in the collection
		internal RxHistoryResponseType RxHistoryResponse { get { return GetRxHistoryResponseAt(0); } }
		// Return minOccurs.
		internal static int GetRxHistoryResponseMinCount () { return 1; }
		// Return maxOccurs.
		internal static int GetRxHistoryResponseMaxCount () { return 1; }
		// Return the count of RxHistoryResponse.  Don't use this.  Use the Count property.
		internal int GetRxHistoryResponseCount () { return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "RxHistoryResponse"); }
		// Check existence of RxHistoryResponse.
		internal bool HasRxHistoryResponse()
		{
			return HasDomChild (NodeType.Element, "http://www.surescripts.com/messaging", "RxHistoryResponse");
		}
		// Create a new RxHistoryResponseType.
		internal RxHistoryResponseType NewRxHistoryResponse()
		{
			return new RxHistoryResponseType((XmlElement) domNode.OwnerDocument.CreateElement("RxHistoryResponse", "http://www.surescripts.com/messaging"));
		}
		// Returns the specified RxHistoryResponseType from the collection.
		internal RxHistoryResponseType GetRxHistoryResponseAt (int index)
		{
			return new RxHistoryResponseType (GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RxHistoryResponse", index));
		}
		// Returns the cursor of the RxHistoryResponse collection.
		internal XmlNode GetStartingRxHistoryResponseCursor ()
		{
			return GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "RxHistoryResponse");
		}
		// Advances the cursor to the next RxHistoryResponse in the collection.
		internal XmlNode GetAdvancedRxHistoryResponseCursor (XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "RxHistoryResponse", curNode);
		}
		// Return the value of the specified node.
		internal RxHistoryResponseType GetRxHistoryResponseValueAtCursor (XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException ("Out of range");
			return new RxHistoryResponseType(curNode);
		}
		// Returns the first RxHistoryResponseType from the collection.
		internal RxHistoryResponseType GetRxHistoryResponse()
		{
			return GetRxHistoryResponseAt(0);
		}
		// Delete the specified RxHistoryResponse.
		internal void RemoveRxHistoryResponseAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RxHistoryResponse", index);
		}
		// Deletes the first RxHistoryResponseType from the collection.
		internal void RemoveRxHistoryResponse()
		{
			RemoveRxHistoryResponseAt(0);
		}		
		// Add a new RxHistoryResponse.
		internal XmlNode AddRxHistoryResponse(RxHistoryResponseType newValue)
		{
			return AppendDomElement ("http://www.surescripts.com/messaging", "RxHistoryResponse", newValue);
		}
		// Insert a RxHistoryResponse at a specified location.
		internal void InsertRxHistoryResponseAt(RxHistoryResponseType newValue, int index)
		{
			InsertDomElementAt ("http://www.surescripts.com/messaging", "RxHistoryResponse", index, newValue);
		}
		// Replace the RxHistoryResponse at a specified location.
		internal void ReplaceRxHistoryResponseAt (RxHistoryResponseType newValue, int index)
		{
			ReplaceDomElementAt ("http://www.surescripts.com/messaging", "RxHistoryResponse", index, newValue);
		}
		//*************************************************************
		// Methods for Census
		//*************************************************************
		// Get Census minOccurs
		internal static int CensusMinCount { get { return 1;} }
		// Get Census maxOccurs
		internal static int CensusMaxCount { get { return 1; } }
		// Get count of Census collection
		internal int CensusCount { get	{ return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "Census"); } }
		// Property to get the first CensusType in the collection
		internal CensusType Census { get { return GetCensusAt(0); } }
		// Return minOccurs.
		internal static int GetCensusMinCount () { return 1; }
		// Return maxOccurs.
		internal static int GetCensusMaxCount () { return 1; }
		// Return the count of Census.  Don't use this.  Use the Count property.
		internal int GetCensusCount () { return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "Census"); }
		// Check existence of Census.
		internal bool HasCensus()
		{
			return HasDomChild (NodeType.Element, "http://www.surescripts.com/messaging", "Census");
		}
		// Create a new CensusType.
		internal CensusType NewCensus()
		{
			return new CensusType((XmlElement) domNode.OwnerDocument.CreateElement("Census", "http://www.surescripts.com/messaging"));
		}
		// Returns the specified CensusType from the collection.
		internal CensusType GetCensusAt (int index)
		{
			return new CensusType (GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Census", index));
		}
		// Returns the cursor of the Census collection.
		internal XmlNode GetStartingCensusCursor ()
		{
			return GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "Census");
		}
		// Advances the cursor to the next Census in the collection.
		internal XmlNode GetAdvancedCensusCursor (XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "Census", curNode);
		}
		// Return the value of the specified node.
		internal CensusType GetCensusValueAtCursor (XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException ("Out of range");
			return new CensusType(curNode);
		}
		// Returns the first CensusType from the collection.
		internal CensusType GetCensus()
		{
			return GetCensusAt(0);
		}
		// Delete the specified Census.
		internal void RemoveCensusAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Census", index);
		}
		// Deletes the first CensusType from the collection.
		internal void RemoveCensus()
		{
			RemoveCensusAt(0);
		}		
		// Add a new Census.
		internal XmlNode AddCensus(CensusType newValue)
		{
			return AppendDomElement ("http://www.surescripts.com/messaging", "Census", newValue);
		}
		// Insert a Census at a specified location.
		internal void InsertCensusAt(CensusType newValue, int index)
		{
			InsertDomElementAt ("http://www.surescripts.com/messaging", "Census", index, newValue);
		}
		// Replace the Census at a specified location.
		internal void ReplaceCensusAt (CensusType newValue, int index)
		{
			ReplaceDomElementAt ("http://www.surescripts.com/messaging", "Census", index, newValue);
		}
		//*************************************************************
		// Methods for Resupply
		//*************************************************************
		// Get Resupply minOccurs
		internal static int ResupplyMinCount { get { return 1;} }
		// Get Resupply maxOccurs
		internal static int ResupplyMaxCount { get { return 1; } }
		// Get count of Resupply collection
		internal int ResupplyCount { get	{ return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "Resupply"); } }
		// Property to get the first ResupplyType in the collection
		internal ResupplyType Resupply { get { return GetResupplyAt(0); } }
		// Return minOccurs.
		internal static int GetResupplyMinCount () { return 1; }
		// Return maxOccurs.
		internal static int GetResupplyMaxCount () { return 1; }
		// Return the count of Resupply.  Don't use this.  Use the Count property.
		internal int GetResupplyCount () { return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "Resupply"); }
		// Check existence of Resupply.
		internal bool HasResupply()
		{
			return HasDomChild (NodeType.Element, "http://www.surescripts.com/messaging", "Resupply");
		}
		// Create a new ResupplyType.
		internal ResupplyType NewResupply()
		{
			// Creates a detached Resupply element, which has to be attached through AddResupply or
			// InsertResupplyAt.
			return new ResupplyType((XmlElement) domNode.OwnerDocument.CreateElement("Resupply", "http://www.surescripts.com/messaging"));
		}
		// Returns the specified ResupplyType from the collection.
		internal ResupplyType GetResupplyAt (int index)
		{
			return new ResupplyType (GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Resupply", index));
		}
		// Returns the cursor of the Resupply collection.
		internal XmlNode GetStartingResupplyCursor ()
		{
			return GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "Resupply");
		}
		// Advances the cursor to the next Resupply in the collection.
		internal XmlNode GetAdvancedResupplyCursor (XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "Resupply", curNode);
		}
		// Return the value of the specified node.
		internal ResupplyType GetResupplyValueAtCursor (XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException ("Out of range");
			return new ResupplyType(curNode);
		}
		// Returns the first ResupplyType from the collection.
		internal ResupplyType GetResupply()
		{
			return GetResupplyAt(0);
		}
		// Delete the specified Resupply.
		internal void RemoveResupplyAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Resupply", index);
		}
		// Deletes the first ResupplyType from the collection.
		internal void RemoveResupply()
		{
			RemoveResupplyAt(0);
		}		
		// Add a new Resupply.
		internal XmlNode AddResupply(ResupplyType newValue)
		{
			return AppendDomElement ("http://www.surescripts.com/messaging", "Resupply", newValue);
		}
		// Insert a Resupply at a specified location.
		internal void InsertResupplyAt(ResupplyType newValue, int index)
		{
			InsertDomElementAt ("http://www.surescripts.com/messaging", "Resupply", index, newValue);
		}
		// Replace the Resupply at a specified location.
		internal void ReplaceResupplyAt (ResupplyType newValue, int index)
		{
			ReplaceDomElementAt ("http://www.surescripts.com/messaging", "Resupply", index, newValue);
		}

		// Class for NewRx collection
		internal class NewRxCollection : IEnumerable
		{
			/// <summary>
			/// Stays null until the owning BodyType's constructor sets it, and it is never read
			/// back out.
			/// </summary>
			private BodyType parent;
			internal BodyType Parent {set {parent = value;}}
			/// <summary>
			/// Lets a foreach statement bind to the typed enumerator through the non-generic
			/// interface.
			/// </summary>
			IEnumerator IEnumerable.GetEnumerator() {return (IEnumerator) GetEnumerator();}
			/// <summary>
			/// Each call returns a new enumerator that starts before the first element, so nested
			/// or repeated foreach loops do not interfere with each other.
			/// </summary>
			internal NewRxEnumerator GetEnumerator() {return new NewRxEnumerator (parent);}
		}

		// Class for NewRx enumerator
		internal class NewRxEnumerator : IEnumerator
		{
			private readonly BodyType parent;
			/// <summary>
			/// Holds -1 before the first MoveNext. Reading Current in that state asks the parent
			/// for index -1.
			/// </summary>
			private int nIndex;
			internal NewRxEnumerator (BodyType par) {parent = par; nIndex = -1;}
			/// <summary>
			/// Builds a new wrapper on every read, so two reads of Current give different wrapper
			/// objects over the same DOM node.
			/// </summary>
			internal NewRxType Current {get {return parent.GetNewRxAt(nIndex);}}
			public void Reset () {nIndex = -1;}
			/// <summary>
			/// The count is re-read on every step. If an element is removed during enumeration, the
			/// index shifts and the following element is skipped. For example, with 3 NewRx
			/// elements, removing index 0 while at index 0 makes the next step land on the element
			/// that was originally third.
			/// </summary>
			public bool MoveNext () {nIndex++; return (nIndex < parent.NewRxCount);}
			Object IEnumerator.Current {get {return Current;}}
		}

		// Class for RefillRequest collection
		internal class RefillRequestCollection : IEnumerable
		{
			private BodyType parent;
			internal BodyType Parent {set {parent = value;}}
			IEnumerator IEnumerable.GetEnumerator() {return (IEnumerator) GetEnumerator();}
			internal RefillRequestEnumerator GetEnumerator() {return new RefillRequestEnumerator (parent);}
		}

		// Class for RefillRequest enumerator
		internal class RefillRequestEnumerator : IEnumerator
		{
			private readonly BodyType parent;
			/// <summary>
			/// Starts at -1, so the first MoveNext moves to index 0.
			/// </summary>
			private int nIndex;
			internal RefillRequestEnumerator (BodyType par) {parent = par; nIndex = -1;}
			internal RefillRequestType Current {get {return parent.GetRefillRequestAt(nIndex);}}
			public void Reset () {nIndex = -1;}
			/// <summary>
			/// Re-reads the count from the DOM on every step, so changing the collection during
			/// enumeration shifts which element comes next.
			/// </summary>
			public bool MoveNext () {nIndex++; return (nIndex < parent.RefillRequestCount);}
			Object IEnumerator.Current {get {return Current;}}
		}

		// Class for RefillResponse collection
		internal class RefillResponseCollection : IEnumerable
		{
			private BodyType parent;
			internal BodyType Parent {set {parent = value;}}
			IEnumerator IEnumerable.GetEnumerator() {return (IEnumerator) GetEnumerator();}
			internal RefillResponseEnumerator GetEnumerator() {return new RefillResponseEnumerator (parent);}
		}

		// Class for RefillResponse enumerator
		internal class RefillResponseEnumerator : IEnumerator
		{
			private readonly BodyType parent;
			private int nIndex;
			internal RefillResponseEnumerator (BodyType par) {parent = par; nIndex = -1;}
			internal RefillResponseType Current {get {return parent.GetRefillResponseAt(nIndex);}}
			public void Reset () {nIndex = -1;}
			public bool MoveNext () {nIndex++; return (nIndex < parent.RefillResponseCount);}
			Object IEnumerator.Current {get {return Current;}}
		}

		// Class for RxChangeRequest collection
		internal class RxChangeRequestCollection : IEnumerable
		{
			private BodyType parent;
			internal BodyType Parent {set {parent = value;}}
			IEnumerator IEnumerable.GetEnumerator() {return (IEnumerator) GetEnumerator();}
			internal RxChangeRequestEnumerator GetEnumerator() {return new RxChangeRequestEnumerator (parent);}
		}

		// Class for RxChangeRequest enumerator
		internal class RxChangeRequestEnumerator : IEnumerator
		{
			private readonly BodyType parent;
			private int nIndex;
			internal RxChangeRequestEnumerator (BodyType par) {parent = par; nIndex = -1;}
			internal RxChangeRequestType Current {get {return parent.GetRxChangeRequestAt(nIndex);}}
			public void Reset () {nIndex = -1;}
			public bool MoveNext () {nIndex++; return (nIndex < parent.RxChangeRequestCount);}
			Object IEnumerator.Current {get {return Current;}}
		}

		// Class for RxChangeResponse collection
		internal class RxChangeResponseCollection : IEnumerable
		{
			private BodyType parent;
			internal BodyType Parent {set {parent = value;}}
			IEnumerator IEnumerable.GetEnumerator() {return (IEnumerator) GetEnumerator();}
			internal RxChangeResponseEnumerator GetEnumerator() {return new RxChangeResponseEnumerator (parent);}
		}

		// Class for RxChangeResponse enumerator
		internal class RxChangeResponseEnumerator : IEnumerator
		{
			private readonly BodyType parent;
			private int nIndex;
			internal RxChangeResponseEnumerator (BodyType par) {parent = par; nIndex = -1;}
			internal RxChangeResponseType Current {get {return parent.GetRxChangeResponseAt(nIndex);}}
			public void Reset () {nIndex = -1;}
			public bool MoveNext () {nIndex++; return (nIndex < parent.RxChangeResponseCount);}
			Object IEnumerator.Current {get {return Current;}}
		}

		// Class for RxFill collection
		internal class RxFillCollection : IEnumerable
		{
			private BodyType parent;
			internal BodyType Parent {set {parent = value;}}
			IEnumerator IEnumerable.GetEnumerator() {return (IEnumerator) GetEnumerator();}
			internal RxFillEnumerator GetEnumerator() {return new RxFillEnumerator (parent);}
		}

		// Class for RxFill enumerator
		internal class RxFillEnumerator : IEnumerator
		{
			private readonly BodyType parent;
			private int nIndex;
			internal RxFillEnumerator (BodyType par) {parent = par; nIndex = -1;}
			internal RxFillType Current {get {return parent.GetRxFillAt(nIndex);}}
			public void Reset () {nIndex = -1;}
			public bool MoveNext () {nIndex++; return (nIndex < parent.RxFillCount);}
			Object IEnumerator.Current {get {return Current;}}
		}

		// Class for Status collection
		internal class StatusCollection : IEnumerable
		{
			private BodyType parent;
			internal BodyType Parent {set {parent = value;}}
			IEnumerator IEnumerable.GetEnumerator() {return (IEnumerator) GetEnumerator();}
			internal StatusEnumerator GetEnumerator() {return new StatusEnumerator (parent);}
		}

		// Class for Status enumerator
		internal class StatusEnumerator : IEnumerator
		{
			private readonly BodyType parent;
			/// <summary>
			/// Starts at -1, so the first MoveNext moves to index 0.
			/// </summary>
			private int nIndex;
			internal StatusEnumerator (BodyType par) {parent = par; nIndex = -1;}
			internal StatusType Current {get {return parent.GetStatusAt(nIndex);}}
			public void Reset () {nIndex = -1;}
			/// <summary>
			/// Re-reads the count from the DOM on every step, so changing the collection during
			/// enumeration shifts which element comes next.
			/// </summary>
			public bool MoveNext () {nIndex++; return (nIndex < parent.StatusCount);}
			Object IEnumerator.Current {get {return Current;}}
		}

		// Class for Error collection
		internal class ErrorCollection : IEnumerable
		{
			private BodyType parent;
			internal BodyType Parent {set {parent = value;}}
			IEnumerator IEnumerable.GetEnumerator() {return (IEnumerator) GetEnumerator();}
			internal ErrorEnumerator GetEnumerator() {return new ErrorEnumerator (parent);}
		}

		// Class for Error enumerator
		internal class ErrorEnumerator : IEnumerator
		{
			private readonly BodyType parent;
			/// <summary>
			/// Starts at -1, so the first MoveNext moves to index 0.
			/// </summary>
			private int nIndex;
			internal ErrorEnumerator (BodyType par) {parent = par; nIndex = -1;}
			internal ErrorType Current {get {return parent.GetErrorAt(nIndex);}}
			public void Reset () {nIndex = -1;}
			/// <summary>
			/// Re-reads the count from the DOM on every step, so changing the collection during
			/// enumeration shifts which element comes next.
			/// </summary>
			public bool MoveNext () {nIndex++; return (nIndex < parent.ErrorCount);}
			Object IEnumerator.Current {get {return Current;}}
		}

		// Class for Verify collection
		internal class VerifyCollection : IEnumerable
		{
			private BodyType parent;
			internal BodyType Parent {set {parent = value;}}
			IEnumerator IEnumerable.GetEnumerator() {return (IEnumerator) GetEnumerator();}
			internal VerifyEnumerator GetEnumerator() {return new VerifyEnumerator (parent);}
		}

		// Class for Verify enumerator
		internal class VerifyEnumerator : IEnumerator
		{
			private readonly BodyType parent;
			private int nIndex;
			internal VerifyEnumerator (BodyType par) {parent = par; nIndex = -1;}
			internal VerifyType Current {get {return parent.GetVerifyAt(nIndex);}}
			public void Reset () {nIndex = -1;}
			public bool MoveNext () {nIndex++; return (nIndex < parent.VerifyCount);}
			Object IEnumerator.Current {get {return Current;}}
		}

		// Class for GetMessage collection
		internal class GetMessageCollection : IEnumerable
		{
			private BodyType parent;
			internal BodyType Parent {set {parent = value;}}
			IEnumerator IEnumerable.GetEnumerator() {return (IEnumerator) GetEnumerator();}
			internal GetMessageEnumerator GetEnumerator() {return new GetMessageEnumerator (parent);}
		}

		// Class for GetMessage enumerator
		internal class GetMessageEnumerator : IEnumerator
		{
			private readonly BodyType parent;
			private int nIndex;
			internal GetMessageEnumerator (BodyType par) {parent = par; nIndex = -1;}
			internal GetMessageType Current {get {return parent.GetGetMessageAt(nIndex);}}
			public void Reset () {nIndex = -1;}
			/// <summary>
			/// Uses the GetMessageCount property, not a method, to decide whether another
			/// GetMessage element remains.
			/// </summary>
			public bool MoveNext () {nIndex++; return (nIndex < parent.GetMessageCount);}
			Object IEnumerator.Current {get {return Current;}}
		}

		// Class for PasswordChange collection
		internal class PasswordChangeCollection : IEnumerable
		{
			private BodyType parent;
			internal BodyType Parent {set {parent = value;}}
			IEnumerator IEnumerable.GetEnumerator() {return (IEnumerator) GetEnumerator();}
			internal PasswordChangeEnumerator GetEnumerator() {return new PasswordChangeEnumerator (parent);}
		}

		// Class for PasswordChange enumerator
		internal class PasswordChangeEnumerator : IEnumerator
		{
			private readonly BodyType parent;
			private int nIndex;
			internal PasswordChangeEnumerator (BodyType par) {parent = par; nIndex = -1;}
			internal PasswordChangeType Current {get {return parent.GetPasswordChangeAt(nIndex);}}
			public void Reset () {nIndex = -1;}
			public bool MoveNext () {nIndex++; return (nIndex < parent.PasswordChangeCount);}
			Object IEnumerator.Current {get {return Current;}}
		}

		// Class for CancelRx collection
		internal class CancelRxCollection : IEnumerable
		{
			private BodyType parent;
			internal BodyType Parent {set {parent = value;}}
			IEnumerator IEnumerable.GetEnumerator() {return (IEnumerator) GetEnumerator();}
			internal CancelRxEnumerator GetEnumerator() {return new CancelRxEnumerator (parent);}
		}

		// Class for CancelRx enumerator
		internal class CancelRxEnumerator : IEnumerator
		{
			private readonly BodyType parent;
			private int nIndex;
			internal CancelRxEnumerator (BodyType par) {parent = par; nIndex = -1;}
			internal CancelRxType Current {get {return parent.GetCancelRxAt(nIndex);}}
			public void Reset () {nIndex = -1;}
			public bool MoveNext () {nIndex++; return (nIndex < parent.CancelRxCount);}
			Object IEnumerator.Current {get {return Current;}}
		}

		// Class for CancelRxResponse collection
		internal class CancelRxResponseCollection : IEnumerable
		{
			private BodyType parent;
			internal BodyType Parent {set {parent = value;}}
			IEnumerator IEnumerable.GetEnumerator() {return (IEnumerator) GetEnumerator();}
			internal CancelRxResponseEnumerator GetEnumerator() {return new CancelRxResponseEnumerator (parent);}
		}

		// Class for CancelRxResponse enumerator
		internal class CancelRxResponseEnumerator : IEnumerator
		{
			private readonly BodyType parent;
			private int nIndex;
			internal CancelRxResponseEnumerator (BodyType par) {parent = par; nIndex = -1;}
			internal CancelRxResponseType Current {get {return parent.GetCancelRxResponseAt(nIndex);}}
			public void Reset () {nIndex = -1;}
			public bool MoveNext () {nIndex++; return (nIndex < parent.CancelRxResponseCount);}
			Object IEnumerator.Current {get {return Current;}}
		}

		// Class for RxHistoryRequest collection
		internal class RxHistoryRequestCollection : IEnumerable
		{
			private BodyType parent;
			internal BodyType Parent {set {parent = value;}}
			IEnumerator IEnumerable.GetEnumerator() {return (IEnumerator) GetEnumerator();}
			internal RxHistoryRequestEnumerator GetEnumerator() {return new RxHistoryRequestEnumerator (parent);}
		}

		// Class for RxHistoryRequest enumerator
		internal class RxHistoryRequestEnumerator : IEnumerator
		{
			private readonly BodyType parent;
			private int nIndex;
			internal RxHistoryRequestEnumerator (BodyType par) {parent = par; nIndex = -1;}
			internal RxHistoryRequestType Current {get {return parent.GetRxHistoryRequestAt(nIndex);}}
			public void Reset () {nIndex = -1;}
			public bool MoveNext () {nIndex++; return (nIndex < parent.RxHistoryRequestCount);}
			Object IEnumerator.Current {get {return Current;}}
		}

		// Class for RxHistoryResponse collection
		internal class RxHistoryResponseCollection : IEnumerable
		{
			private BodyType parent;
			internal BodyType Parent {set {parent = value;}}
			IEnumerator IEnumerable.GetEnumerator() {return (IEnumerator) GetEnumerator();}
			internal RxHistoryResponseEnumerator GetEnumerator() {return new RxHistoryResponseEnumerator (parent);}
		}

		// Class for RxHistoryResponse enumerator
		internal class RxHistoryResponseEnumerator : IEnumerator
		{
			private readonly BodyType parent;
			private int nIndex;
			internal RxHistoryResponseEnumerator (BodyType par) {parent = par; nIndex = -1;}
			internal RxHistoryResponseType Current {get {return parent.GetRxHistoryResponseAt(nIndex);}}
			public void Reset () {nIndex = -1;}
			public bool MoveNext () {nIndex++; return (nIndex < parent.RxHistoryResponseCount);}
			Object IEnumerator.Current {get {return Current;}}
		}

		// Class for Census collection
		internal class CensusCollection : IEnumerable
		{
			private BodyType parent;
			internal BodyType Parent {set {parent = value;}}
			IEnumerator IEnumerable.GetEnumerator() {return (IEnumerator) GetEnumerator();}
			internal CensusEnumerator GetEnumerator() {return new CensusEnumerator (parent);}
		}

		// Class for Census enumerator
		internal class CensusEnumerator : IEnumerator
		{
			private readonly BodyType parent;
			private int nIndex;
			internal CensusEnumerator (BodyType par) {parent = par; nIndex = -1;}
			internal CensusType Current {get {return parent.GetCensusAt(nIndex);}}
			public void Reset () {nIndex = -1;}
			public bool MoveNext () {nIndex++; return (nIndex < parent.CensusCount);}
			Object IEnumerator.Current {get {return Current;}}
		}

		// Class for Resupply collection
		internal class ResupplyCollection : IEnumerable
		{
			private BodyType parent;
			internal BodyType Parent {set {parent = value;}}
			IEnumerator IEnumerable.GetEnumerator() {return (IEnumerator) GetEnumerator();}
			internal ResupplyEnumerator GetEnumerator() {return new ResupplyEnumerator (parent);}
		}

		// Class for Resupply enumerator
		internal class ResupplyEnumerator : IEnumerator
		{
			private readonly BodyType parent;
			private int nIndex;
			internal ResupplyEnumerator (BodyType par) {parent = par; nIndex = -1;}
			internal ResupplyType Current {get {return parent.GetResupplyAt(nIndex);}}
			public void Reset () {nIndex = -1;}
			/// <summary>
			/// Re-reads the count from the DOM on every step, so changing the collection during
			/// enumeration shifts which element comes next.
			/// </summary>
			public bool MoveNext () {nIndex++; return (nIndex < parent.ResupplyCount);}
			Object IEnumerator.Current {get {return Current;}}
		}

	}
}
