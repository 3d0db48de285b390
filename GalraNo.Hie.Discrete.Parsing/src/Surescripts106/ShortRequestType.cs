using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing.Xsd;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Error;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>
	/// Wraps a request element with an optional ReturnReceipt and an optional
	/// RequestReferenceNumber child. Both are matched by name within the messaging namespace.
	/// </summary>
	internal class ShortRequestType : Node
	{
		/// <summary>
		/// Initializes a new instance of the node.
		/// </summary>
		/// <param name="doc">The XML document.</param>
		internal ShortRequestType(XmlDocument doc):base(doc)
		{
			// The collections need their parent set before any enumeration. All four constructors
			// repeat this call for that reason.
			SetCollectionParents();
		}

		/// <summary>
		/// Initializes a new instance of the node.
		/// </summary>
		/// <param name="node">The XML node.</param>
		internal ShortRequestType(XmlNode node):base(node)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Initializes a new instance of the node.
		/// </summary>
		/// <param name="node">The Node.</param>
		internal ShortRequestType(Node node):base(node)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Initializes a new instance of the node.
		/// </summary>
		/// <param name="doc">The XML document.</param>
		/// <param name="namespaceURI">The namespace of the new node.</param>
		/// <param name="prefix">The namespace prefix of the new node.</param>
		/// <param name="name">The name of the new node.</param>
		internal ShortRequestType(Document doc, string namespaceURI, string prefix, string name):base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// This method adjusts the prefix of children.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// The prefixes of ReturnReceipt children are adjusted first, then those of
			// RequestReferenceNumber, each by its own name scan.
			for (XmlNode node = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt"); node != null;
					node = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt", node))
			{
				InternalAdjustPrefix(node, true);
			}
			for (XmlNode node = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber"); node != null;
					node = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber", node))
			{
				InternalAdjustPrefix(node, true);
			}
		}

		/// <summary>
		/// Sets the xml schema type attribute to ShortRequestType
		/// </summary>
		internal void SetXsiType()
		{
			// The cast throws when the wrapped node is not an XmlElement.
			XmlElement elem = ((XmlElement)(domNode));
			elem.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "ShortRequestType");
		}

		/// <summary>
		/// The field initializers have already created both collections, so only their
		/// back-references are assigned here.
		/// </summary>
		private void SetCollectionParents()
		{
			MyReturnReceipts.Parent = this;
			MyRequestReferenceNumbers.Parent = this;
		}

		internal ReturnReceiptCollection MyReturnReceipts = new ReturnReceiptCollection();
		internal RequestReferenceNumberCollection MyRequestReferenceNumbers = new RequestReferenceNumberCollection();

		internal class ReturnReceiptCollection : IEnumerable
		{
			private ShortRequestType parent;
			internal ShortRequestType Parent
			{
				set { parent = value; }
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal ReturnReceiptEnumerator GetEnumerator()
			{
				return new ReturnReceiptEnumerator(parent);
			}
		}

		/// <summary>
		/// This is a live enumerator: each MoveNext compares against the current DOM count.
		/// Removals inside a foreach shift later indexes.
		/// </summary>
		internal class ReturnReceiptEnumerator:IEnumerator
		{
			private readonly ShortRequestType parent;
			private int nIndex;
			internal ReturnReceiptEnumerator(ShortRequestType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal an__3 Current 
			{
				get
				{
					return(parent.GetReturnReceiptAt(nIndex));
				}
			}
			public void Reset() 
			{
				nIndex = -1;
			}
			public bool MoveNext() 
			{
				nIndex++;
				return(nIndex < parent.ReturnReceiptCount);
			}
			object IEnumerator.Current 
			{
				get 
				{
					return(Current);
				}
			}
		}
		/// <summary>
		/// Gets the minimum number of an__3 instances that must appear.
		/// </summary>
		internal static int ReturnReceiptMinCount
		{
			get
			{
				// ReturnReceipt may appear zero or one time. The limit is reported here, not
				// enforced when adding.
				return 0;
			}
		}

		/// <summary>
		/// Gets the maximum number of an__3 instances that may appear.
		/// </summary>
		internal static int ReturnReceiptMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Gets the number of an__3 instances that appear.
		/// </summary>
		internal int ReturnReceiptCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt");
			}
		}
		/// <summary>
		/// Property returning an__3 instance 0.
		/// </summary>
		internal an__3 ReturnReceipt
		{
			get
			{
				return GetReturnReceiptAt(0);
			}
		}

		/// <summary>
		/// Gets the minimum number of an__3 instances that must appear.
		/// </summary>
		internal static int GetReturnReceiptMinCount()
		{
			return 0;
		}
		/// <summary>
		/// Gets the maximum number of an__3 instances that may appear.
		/// </summary>
		internal static int GetReturnReceiptMaxCount()
		{
			return 1;
		}
		/// <summary>
		/// Gets the number of an__3 instances that appear.
		/// </summary>
		internal int GetReturnReceiptCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt");
		}
		/// <summary>
		/// Tests for the existence of an instance of an__3.
		/// </summary>
		internal bool HasReturnReceipt()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt");
		}
		/// <summary>
		/// Creates a new an__3 instance
		/// </summary>
		internal an__3 NewReturnReceipt()
		{
			return new an__3();
		}
		/// <summary>
		/// Returns an__3 instance at the specified index.
		/// </summary>
		internal an__3 GetReturnReceiptAt(int index)
		{
			return new an__3(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt", index)));
		}
		/// <summary>
		/// A cursor walk returns null when no further ReturnReceipt child exists.
		/// </summary>
		internal XmlNode GetStartingReturnReceiptCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt");
		}
		internal XmlNode GetAdvancedReturnReceiptCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt", curNode);
		}
		internal an__3 GetReturnReceiptValueAtCursor(XmlNode curNode)
		{
			// Passing the null cursor from the end of a walk throws XmlException instead of
			// returning an empty value.
			if (curNode == null)
				throw new XmlException("Out of range");
			return new an__3(curNode.InnerText);
		}
		/// <summary>
		/// Returns an__3 instance 0.
		/// </summary>
		internal an__3 GetReturnReceipt()
		{
			return GetReturnReceiptAt(0);
		}

		/// <summary>
		/// Remove an__3 instance at the specified index.
		/// </summary>
		internal void RemoveReturnReceiptAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt", index);
		}

		/// <summary>
		/// Remove an__3 instance 0.
		/// </summary>
		internal void RemoveReturnReceipt()
		{
			RemoveReturnReceiptAt(0);
		}

		/// <summary>
		/// Add a an__3 instance to the collection.
		/// </summary>
		internal XmlNode AddReturnReceipt(an__3 newValue)
		{
			// A null value is skipped with a null return, so no empty element is created.
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt", newValue.ToString());
			return null;
		}
		/// <summary>
		/// Insert a an__3 instance into the collection.
		/// </summary>
		internal void InsertReturnReceiptAt(an__3 newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt", index, newValue.ToString());
		}
		/// <summary>
		/// Safely replace type in DOM
		/// </summary>
		internal void ReplaceReturnReceiptAt(an__3 newValue, int index)
		{
			// There is no IsNull check, so a null value is still written.
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt", index, newValue.ToString());
		}

		internal class RequestReferenceNumberCollection : IEnumerable
		{
			private ShortRequestType parent;
			internal ShortRequestType Parent
			{
				set { parent = value; }
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal RequestReferenceNumberEnumerator GetEnumerator()
			{
				return new RequestReferenceNumberEnumerator(parent);
			}
		}

		/// <summary>
		/// Same live behaviour as the ReturnReceipt enumerator, applied to RequestReferenceNumber
		/// children.
		/// </summary>
		internal class RequestReferenceNumberEnumerator:IEnumerator
		{
			private readonly ShortRequestType parent;
			private int nIndex;
			internal RequestReferenceNumberEnumerator(ShortRequestType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal an__35 Current 
			{
				get
				{
					return(parent.GetRequestReferenceNumberAt(nIndex));
				}
			}
			public void Reset() 
			{
				nIndex = -1;
			}
			public bool MoveNext() 
			{
				nIndex++;
				return(nIndex < parent.RequestReferenceNumberCount);
			}
			object IEnumerator.Current 
			{
				get 
				{
					return(Current);
				}
			}
		}
		/// <summary>
		/// Gets the minimum number of an__35 instances that must appear.
		/// </summary>
		internal static int RequestReferenceNumberMinCount
		{
			get
			{
				// RequestReferenceNumber is optional, with at most one occurrence. Appending does
				// not check this limit.
				return 0;
			}
		}

		/// <summary>
		/// Gets the maximum number of an__35 instances that may appear.
		/// </summary>
		internal static int RequestReferenceNumberMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Gets the number of an__35 instances that appear.
		/// </summary>
		internal int RequestReferenceNumberCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber");
			}
		}
		/// <summary>
		/// Property returning an__35 instance 0.
		/// </summary>
		internal an__35 RequestReferenceNumber
		{
			get
			{
				return GetRequestReferenceNumberAt(0);
			}
		}

		/// <summary>
		/// Gets the minimum number of an__35 instances that must appear.
		/// </summary>
		internal static int GetRequestReferenceNumberMinCount()
		{
			return 0;
		}
		/// <summary>
		/// Gets the maximum number of an__35 instances that may appear.
		/// </summary>
		internal static int GetRequestReferenceNumberMaxCount()
		{
			return 1;
		}
		/// <summary>
		/// Gets the number of an__35 instances that appear.
		/// </summary>
		internal int GetRequestReferenceNumberCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber");
		}
		/// <summary>
		/// Tests for the existence of an instance of an__35.
		/// </summary>
		internal bool HasRequestReferenceNumber()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber");
		}
		/// <summary>
		/// Creates a new an__35 instance
		/// </summary>
		internal an__35 NewRequestReferenceNumber()
		{
			return new an__35();
		}
		/// <summary>
		/// Returns an__35 instance at the specified index.
		/// </summary>
		internal an__35 GetRequestReferenceNumberAt(int index)
		{
			return new an__35(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber", index)));
		}
		internal XmlNode GetStartingRequestReferenceNumberCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber");
		}
		internal XmlNode GetAdvancedRequestReferenceNumberCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber", curNode);
		}
		internal an__35 GetRequestReferenceNumberValueAtCursor(XmlNode curNode)
		{
			// A null cursor throws XmlException. The value is read from InnerText.
			if (curNode == null)
				throw new XmlException("Out of range");
			return new an__35(curNode.InnerText);
		}
		/// <summary>
		/// Returns an__35 instance 0.
		/// </summary>
		internal an__35 GetRequestReferenceNumber()
		{
			return GetRequestReferenceNumberAt(0);
		}

		/// <summary>
		/// Remove an__35 instance at the specified index.
		/// </summary>
		internal void RemoveRequestReferenceNumberAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber", index);
		}

		/// <summary>
		/// Remove an__35 instance 0.
		/// </summary>
		internal void RemoveRequestReferenceNumber()
		{
			RemoveRequestReferenceNumberAt(0);
		}

		/// <summary>
		/// Add a an__35 instance to the collection.
		/// </summary>
		internal XmlNode AddRequestReferenceNumber(an__35 newValue)
		{
			// A null value adds nothing and returns null.
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber", newValue.ToString());
			return null;
		}
		/// <summary>
		/// Insert a an__35 instance into the collection.
		/// </summary>
		internal void InsertRequestReferenceNumberAt(an__35 newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber", index, newValue.ToString());
		}
		/// <summary>
		/// Safely replace type in DOM
		/// </summary>
		internal void ReplaceRequestReferenceNumberAt(an__35 newValue, int index)
		{
			// The replace is performed without the null check used by add and insert.
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber", index, newValue.ToString());
		}
	}
}
