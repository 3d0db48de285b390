/*
 * Wraps one XML element and gives typed access to three optional child elements in the messaging
 * namespace: ChangeRequestType, ReturnReceipt and RequestReferenceNumber. Each child kind has the
 * same group of members for counting, testing, reading by index or cursor, and removing, adding,
 * inserting or replacing. Nothing is cached: every read finds the child in the DOM through
 * base-class helpers and wraps its text in a new value object, and every write goes straight back
 * to the DOM. The three collection fields support foreach through enumerators that ask the parent
 * for the live count and value on each step, so the constructors must set each collection's parent
 * before any enumeration.
 */
using System;
using System.Xml;
using System.Collections;
using Ns = System.String;
using S = GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node;
using OassisDocument = GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document;
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	internal class NewRxRequestType: S
	{
		/// <summary>
		/// Every child lookup below passes this namespace, so an element with the same local name
		/// in another namespace is neither counted nor returned.
		/// </summary>
		private const string MessagingNs = "http://www.surescripts.com/messaging";
		/// <summary>
		/// Used only by SetXsiType, to place the type attribute in the schema-instance namespace.
		/// </summary>
		private const string SchemaInstanceNs = "http://www.w3.org/2001/XMLSchema-instance";
		#region Elements
		/// <summary>
		/// Field initializers run before the constructor body, so these collections already exist
		/// when SetCollectionParents assigns their parent. They hold no items of their own, only
		/// that parent reference.
		/// </summary>
		internal  ChangeRequestTypeCollection     MyChangeRequestTypes = new ChangeRequestTypeCollection();
		internal  ReturnReceiptCollection     MyReturnReceipts = new ReturnReceiptCollection();
		internal  RequestReferenceNumberCollection     MyRequestReferenceNumbers = new RequestReferenceNumberCollection();
		#endregion
		#region DefaultAndBlankConstructors
		/// <summary>
		/// Every constructor calls SetCollectionParents after the base call. Without it an
		/// enumerator would get a null parent, and its first MoveNext would throw
		/// NullReferenceException when it reads the count.
		/// </summary>
		internal NewRxRequestType(XmlDocument doc): base(doc) {SetCollectionParents();}
		internal NewRxRequestType(XmlNode node): base(node) {SetCollectionParents();}
		internal NewRxRequestType(S node): base(node) {SetCollectionParents();}
		internal NewRxRequestType(OassisDocument doc, string namespaceURI, string prefix, string name): base(doc, namespaceURI, prefix, name) {SetCollectionParents();}
		#endregion
		#region AdjustPrefix()
		/// <summary>
		/// Walks each child kind in turn and hands every matching element to InternalAdjustPrefix
		/// with true. The next element is always looked up from the current node.
		/// </summary>
		internal override void AdjustPrefix()
		{
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, MessagingNs, "ChangeRequestType"); curNode != null; curNode = GetDomNextChild(NodeType.Element, MessagingNs, "ChangeRequestType", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, MessagingNs, "ReturnReceipt"); curNode != null; curNode = GetDomNextChild(NodeType.Element, MessagingNs, "ReturnReceipt", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, MessagingNs, "RequestReferenceNumber"); curNode != null; curNode = GetDomNextChild(NodeType.Element, MessagingNs, "RequestReferenceNumber", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}
		}
		#endregion
		#region SetXsiType()
		internal void SetXsiType()
		{
			// The cast throws InvalidCastException if the wrapped node is not an element.
			XmlElement myNode = (XmlElement) this.domNode;
			// Uses the three-argument XmlElement.SetAttribute, so the attribute is keyed by local
			// name and namespace URI, and its value is the bare type name with no prefix.
			myNode.SetAttribute("type", SchemaInstanceNs, "NewRxRequestType");
		}
		#endregion
		private void SetCollectionParents()
		{
			MyChangeRequestTypes.Parent = this;
			MyReturnReceipts.Parent = this;
			MyRequestReferenceNumbers.Parent = this;
		}
	#region ChangeRequestTypeElementWrapperMethods

		/// <summary>
		/// The 0 and 1 limits mark the child as optional and single. Nothing in this class reads
		/// them, and the add and insert methods do not check the count against them.
		/// </summary>
		internal static Int32 ChangeRequestTypeMinCount
		{
			 get {return 0;}
		}
		internal static Int32 ChangeRequestTypeMaxCount
		{
			 get {return 1;}
		}
		internal int ChangeRequestTypeCount
		{
			 get {return DomChildCount(NodeType.Element, MessagingNs,"ChangeRequestType");}
		}
		/// <summary>
		/// Builds a fresh value from the first matching child on every access.
		/// </summary>
		internal ChangeRequestTypeType3 ChangeRequestType
		{
			 get {return GetChangeRequestTypeAt(0);}
		}
		internal static Int32 GetChangeRequestTypeMinCount() {return 0;}
		internal static Int32 GetChangeRequestTypeMaxCount() {return 1;}
		internal Int32 GetChangeRequestTypeCount() {return DomChildCount(NodeType.Element, MessagingNs,"ChangeRequestType");}
		internal Boolean HasChangeRequestType() {return HasDomChild(NodeType.Element, MessagingNs,"ChangeRequestType");}
		internal ChangeRequestTypeType3 NewChangeRequestType() {return new ChangeRequestTypeType3();}
		/// <summary>
		/// GetDomChildAt picks the index-th matching child, and GetDomNodeValue reads its text into
		/// a new value. Changing that value does not update the element; use
		/// ReplaceChangeRequestTypeAt for that.
		/// </summary>
		internal ChangeRequestTypeType3 GetChangeRequestTypeAt(int index)  {return new ChangeRequestTypeType3(GetDomNodeValue(GetDomChildAt(NodeType.Element, MessagingNs , "ChangeRequestType",index)));}
		/// <summary>
		/// Cursor walking: start here, loop while the node is not null, and move on with
		/// GetAdvancedChangeRequestTypeCursor. This avoids a fresh indexed lookup for each element.
		/// </summary>
		internal XmlNode GetStartingChangeRequestTypeCursor()
		{
			 return GetDomFirstChild(NodeType.Element, MessagingNs , "ChangeRequestType" );
		}
		internal XmlNode GetAdvancedChangeRequestTypeCursor(XmlNode curNode)
		{
			 return GetDomNextChild(NodeType.Element, MessagingNs , "ChangeRequestType", curNode);
		}
		internal ChangeRequestTypeType3 GetChangeRequestTypeValueAtCursor(XmlNode curNode)
		{
			// A null cursor means the walk has passed the last match. It is rejected here instead
			// of being turned into an empty value.
			if (curNode == null)
				throw new XmlException("Out of range");
			// Reads InnerText directly instead of going through GetDomNodeValue, so the text of
			// all descendants is joined together.
			return new ChangeRequestTypeType3((curNode.InnerText));
		}
		internal ChangeRequestTypeType3 GetChangeRequestType() { return GetChangeRequestTypeAt(0);}
		internal void RemoveChangeRequestTypeAt(int index) { RemoveDomChildAt(NodeType.Element, MessagingNs , "ChangeRequestType",index); }
		internal void RemoveChangeRequestType() { RemoveChangeRequestTypeAt(0);}
		/// <summary>
		/// A null-valued argument appends nothing and returns null, which lets callers tell the two
		/// outcomes apart. Otherwise the result is the node returned by AppendDomChild.
		/// </summary>
		internal XmlNode AddChangeRequestType(ChangeRequestTypeType3 newValue) { if (!newValue.IsNull()) return AppendDomChild(NodeType.Element, MessagingNs , "ChangeRequestType", newValue.ToString()); return null;}
		/// <summary>
		/// Like Add, skips null-valued input, but without any signal, since it returns nothing.
		/// </summary>
		internal void InsertChangeRequestTypeAt(ChangeRequestTypeType3 newValue, int index) { if (!newValue.IsNull()) InsertDomChildAt(NodeType.Element, MessagingNs , "ChangeRequestType", index, newValue.ToString());}
		/// <summary>
		/// Unlike Add and Insert there is no IsNull check, so whatever the value's ToString yields
		/// is written.
		/// </summary>
		internal void ReplaceChangeRequestTypeAt(ChangeRequestTypeType3 newValue, int index) { ReplaceDomChildAt(NodeType.Element, MessagingNs , "ChangeRequestType", index, newValue.ToString());}
	#endregion
	#region ReturnReceiptElementWrapperMethods

		internal static Int32 ReturnReceiptMinCount
		{
			 get {return 0;}
		}
		internal static Int32 ReturnReceiptMaxCount
		{
			 get {return 1;}
		}
		internal int ReturnReceiptCount
		{
			 get {return DomChildCount(NodeType.Element, MessagingNs,"ReturnReceipt");}
		}
		/// <summary>
		/// Returns an an__3 built from the first ReturnReceipt child on every access.
		/// </summary>
		internal an__3 ReturnReceipt
		{
			 get {return GetReturnReceiptAt(0);}
		}
		internal static Int32 GetReturnReceiptMinCount() {return 0;}
		internal static Int32 GetReturnReceiptMaxCount() {return 1;}
		internal Int32 GetReturnReceiptCount() {return DomChildCount(NodeType.Element, MessagingNs,"ReturnReceipt");}
		internal Boolean HasReturnReceipt() {return HasDomChild(NodeType.Element, MessagingNs,"ReturnReceipt");}
		internal an__3 NewReturnReceipt() {return new an__3();}
		/// <summary>
		/// Same lookup as GetChangeRequestTypeAt, but the text is wrapped in an an__3.
		/// </summary>
		internal an__3 GetReturnReceiptAt(int index)  {return new an__3(GetDomNodeValue(GetDomChildAt(NodeType.Element, MessagingNs , "ReturnReceipt",index)));}
		internal XmlNode GetStartingReturnReceiptCursor()
		{
			 return GetDomFirstChild(NodeType.Element, MessagingNs , "ReturnReceipt" );
		}
		internal XmlNode GetAdvancedReturnReceiptCursor(XmlNode curNode)
		{
			 return GetDomNextChild(NodeType.Element, MessagingNs , "ReturnReceipt", curNode);
		}
		internal an__3 GetReturnReceiptValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			// Reads InnerText of the cursor node, so any nested text is included.
			return new an__3((curNode.InnerText));
		}
		internal an__3 GetReturnReceipt() { return GetReturnReceiptAt(0);}
		internal void RemoveReturnReceiptAt(int index) { RemoveDomChildAt(NodeType.Element, MessagingNs , "ReturnReceipt",index); }
		internal void RemoveReturnReceipt() { RemoveReturnReceiptAt(0);}
		/// <summary>
		/// A null-valued an__3 is not appended, and null is returned.
		/// </summary>
		internal XmlNode AddReturnReceipt(an__3 newValue) { if (!newValue.IsNull()) return AppendDomChild(NodeType.Element, MessagingNs , "ReturnReceipt", newValue.ToString()); return null;}
		internal void InsertReturnReceiptAt(an__3 newValue, int index) { if (!newValue.IsNull()) InsertDomChildAt(NodeType.Element, MessagingNs , "ReturnReceipt", index, newValue.ToString());}
		/// <summary>
		/// Writes newValue.ToString() without a null check, unlike Add and Insert.
		/// </summary>
		internal void ReplaceReturnReceiptAt(an__3 newValue, int index) { ReplaceDomChildAt(NodeType.Element, MessagingNs , "ReturnReceipt", index, newValue.ToString());}
	#endregion
	#region RequestReferenceNumberElementWrapperMethods

		internal static Int32 RequestReferenceNumberMinCount
		{
			 get {return 0;}
		}
		internal static Int32 RequestReferenceNumberMaxCount
		{
			 get {return 1;}
		}
		internal int RequestReferenceNumberCount
		{
			 get {return DomChildCount(NodeType.Element, MessagingNs,"RequestReferenceNumber");}
		}
		/// <summary>
		/// Returns an an__35 built from the first RequestReferenceNumber child on each access.
		/// </summary>
		internal an__35 RequestReferenceNumber
		{
			 get {return GetRequestReferenceNumberAt(0);}
		}
		internal static Int32 GetRequestReferenceNumberMinCount() {return 0;}
		internal static Int32 GetRequestReferenceNumberMaxCount() {return 1;}
		internal Int32 GetRequestReferenceNumberCount() {return DomChildCount(NodeType.Element, MessagingNs,"RequestReferenceNumber");}
		internal Boolean HasRequestReferenceNumber() {return HasDomChild(NodeType.Element, MessagingNs,"RequestReferenceNumber");}
		internal an__35 NewRequestReferenceNumber() {return new an__35();}
		/// <summary>
		/// Looks up the index-th RequestReferenceNumber in the messaging namespace and wraps its
		/// text in a new an__35.
		/// </summary>
		internal an__35 GetRequestReferenceNumberAt(int index)  {return new an__35(GetDomNodeValue(GetDomChildAt(NodeType.Element, MessagingNs , "RequestReferenceNumber",index)));}
		internal XmlNode GetStartingRequestReferenceNumberCursor()
		{
			 return GetDomFirstChild(NodeType.Element, MessagingNs , "RequestReferenceNumber" );
		}
		internal XmlNode GetAdvancedRequestReferenceNumberCursor(XmlNode curNode)
		{
			 return GetDomNextChild(NodeType.Element, MessagingNs , "RequestReferenceNumber", curNode);
		}
		internal an__35 GetRequestReferenceNumberValueAtCursor(XmlNode curNode)
		{
			// Past-the-end cursors are rejected with XmlException.
			if (curNode == null)
				throw new XmlException("Out of range");
			return new an__35((curNode.InnerText));
		}
		internal an__35 GetRequestReferenceNumber() { return GetRequestReferenceNumberAt(0);}
		internal void RemoveRequestReferenceNumberAt(int index) { RemoveDomChildAt(NodeType.Element, MessagingNs , "RequestReferenceNumber",index); }
		internal void RemoveRequestReferenceNumber() { RemoveRequestReferenceNumberAt(0);}
		/// <summary>
		/// Skips null-valued input and returns null in that case.
		/// </summary>
		internal XmlNode AddRequestReferenceNumber(an__35 newValue) { if (!newValue.IsNull()) return AppendDomChild(NodeType.Element, MessagingNs , "RequestReferenceNumber", newValue.ToString()); return null;}
		internal void InsertRequestReferenceNumberAt(an__35 newValue, int index) { if (!newValue.IsNull()) InsertDomChildAt(NodeType.Element, MessagingNs , "RequestReferenceNumber", index, newValue.ToString());}
		internal void ReplaceRequestReferenceNumberAt(an__35 newValue, int index) { ReplaceDomChildAt(NodeType.Element, MessagingNs , "RequestReferenceNumber", index, newValue.ToString());}
	#endregion
	#region Strongly-typed collection and enumerator classes
	/// <summary>
	/// A view over the parent's DOM rather than a store. Each GetEnumerator call builds a new
	/// enumerator over the current parent, so two loops do not share position.
	/// </summary>
	internal class ChangeRequestTypeCollection : System.Collections.IEnumerable
	{
		private NewRxRequestType parent;
		internal NewRxRequestType Parent {set{parent = value;}}
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {return GetEnumerator();}
		internal ChangeRequestTypeEnumerator GetEnumerator() {return new ChangeRequestTypeEnumerator(parent);}
	}
	internal class ChangeRequestTypeEnumerator : System.Collections.IEnumerator
	{
		readonly NewRxRequestType parent;
		int nIndex;
		/// <summary>
		/// Starting at -1 makes the first MoveNext land on index 0, as IEnumerator requires.
		/// </summary>
		internal ChangeRequestTypeEnumerator(NewRxRequestType par) {parent = par; nIndex = -1;}
		/// <summary>
		/// Current reads from the DOM on every call. Before the first MoveNext it passes index -1
		/// to GetChangeRequestTypeAt.
		/// </summary>
		internal ChangeRequestTypeType3 Current {get{return parent.GetChangeRequestTypeAt(nIndex);}}
		public void Reset() {nIndex = -1;}
		/// <summary>
		/// The count is read again on every step. With one child the first call gives 0 &lt; 1 and
		/// returns true, and the second gives 1 &lt; 1 and returns false. Removing children during
		/// a loop shifts the index against the remaining elements.
		/// </summary>
		public Boolean MoveNext() {nIndex++; return(nIndex < parent.ChangeRequestTypeCount);}
		object System.Collections.IEnumerator.Current { get{return Current;} }
	}
	internal class ReturnReceiptCollection : System.Collections.IEnumerable
	{
		private NewRxRequestType parent;
		internal NewRxRequestType Parent {set{parent = value;}}
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {return GetEnumerator();}
		internal ReturnReceiptEnumerator GetEnumerator() {return new ReturnReceiptEnumerator(parent);}
	}
	internal class ReturnReceiptEnumerator : System.Collections.IEnumerator
	{
		readonly NewRxRequestType parent;
		int nIndex;
		internal ReturnReceiptEnumerator(NewRxRequestType par) {parent = par; nIndex = -1;}
		/// <summary>
		/// Each Current call rebuilds the an__3 from the element at nIndex.
		/// </summary>
		internal an__3 Current {get{return parent.GetReturnReceiptAt(nIndex);}}
		public void Reset() {nIndex = -1;}
		/// <summary>
		/// Compares against the live ReturnReceipt count, so the sequence follows DOM changes made
		/// mid-loop.
		/// </summary>
		public Boolean MoveNext() {nIndex++; return(nIndex < parent.ReturnReceiptCount);}
		object System.Collections.IEnumerator.Current { get{return Current;} }
	}
	internal class RequestReferenceNumberCollection : System.Collections.IEnumerable
	{
		private NewRxRequestType parent;
		internal NewRxRequestType Parent {set{parent = value;}}
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {return GetEnumerator();}
		internal RequestReferenceNumberEnumerator GetEnumerator() {return new RequestReferenceNumberEnumerator(parent);}
	}
	internal class RequestReferenceNumberEnumerator : System.Collections.IEnumerator
	{
		readonly NewRxRequestType parent;
		int nIndex;
		/// <summary>
		/// Same -1 start as the other enumerators.
		/// </summary>
		internal RequestReferenceNumberEnumerator(NewRxRequestType par) {parent = par; nIndex = -1;}
		internal an__35 Current {get{return parent.GetRequestReferenceNumberAt(nIndex);}}
		public void Reset() {nIndex = -1;}
		/// <summary>
		/// With no RequestReferenceNumber child, the first call compares 0 &lt; 0 and returns
		/// false, so foreach runs zero times.
		/// </summary>
		public Boolean MoveNext() {nIndex++; return(nIndex < parent.RequestReferenceNumberCount);}
		object System.Collections.IEnumerator.Current { get{return Current;} }
	}
	#endregion
	}
}
