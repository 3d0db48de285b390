using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>Dom access class for type '{http://www.surescripts.com/messaging}CancelRequestType'.</summary>
	internal class CancelRequestType:Node
	{
		/// <summary>
		/// This is a thin enumerable view over the ChangeRequestType children of its parent. It
		/// holds no items of its own, and each GetEnumerator call starts a new enumerator at the
		/// beginning.
		/// </summary>
		internal class ChangeRequestTypeCollection : System.Collections.IEnumerable
		{
			private CancelRequestType parent;
			internal CancelRequestType Parent
			{
				set {  parent = value;  }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			
			internal ChangeRequestTypeEnumerator GetEnumerator()
			{
				return new ChangeRequestTypeEnumerator(parent);
			}
		}
		/// <summary>Minimum number of ChangeRequestType.</summary>
		internal static int ChangeRequestTypeMinCount
		{
			// The min and max appear both as properties and as Get methods returning the same
			// numbers. Both forms must be changed together. A minimum of 0 with a maximum of 1
			// means the element is optional and single.
			get { return 0; }
		}

		/// <summary>Maximum number of ChangeRequestType.</summary>
		internal static int ChangeRequestTypeMaxCount
		{
			get { return 1; }
		}

		/// <summary>Number of existing ChangeRequestType.</summary>
		internal int ChangeRequestTypeCount
		{
			get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ChangeRequestType"); }
		}

		/// <summary>Member which allows access to ChangeRequestType by index.</summary>
		internal ChangeRequestTypeType ChangeRequestType
		{
			// This always reads index 0, the first ChangeRequestType, and is the same as
			// GetChangeRequestType. Use HasChangeRequestType first when the element may be absent.
			get { return GetChangeRequestTypeAt(0); }
		}

		/// <summary>Minimum number of ChangeRequestType.</summary>
		internal static int GetChangeRequestTypeMinCount()
		{
			return 0;
		}

		/// <summary>Maximum number of ChangeRequestType.</summary>
		internal static int GetChangeRequestTypeMaxCount()
		{
			return 1;
		}

		/// <summary>Number of existing ChangeRequestType.</summary>
		internal int GetChangeRequestTypeCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ChangeRequestType");
		}

		/// <summary>Test existence of ChangeRequestType.</summary>
		internal bool HasChangeRequestType()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ChangeRequestType");
		}

		/// <summary>Return a new ChangeRequestType value.</summary>
		internal ChangeRequestTypeType NewChangeRequestType()
		{
			return new ChangeRequestTypeType();
		}

		/// <summary>Get ChangeRequestType value by index.</summary>
		/// <remarks>Use GetChangeRequestTypeCount to determine how many values can be returned by this method.</remarks>
		/// <param name="index">Zero based index of ChangeRequestType.</param>
		internal ChangeRequestTypeType GetChangeRequestTypeAt(int index)
		{
			return new ChangeRequestTypeType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ChangeRequestType", index)));
		}

		/// <summary>Get starting cursor for ChangeRequestType.</summary>
		/// <remarks>
		/// <para>Used in conjuction with GetAdvancedChangeRequestTypeCursor and GetChangeRequestTypeValueAtCursor.<code>
		/// for(XmlNode cur = GetStartingChangeRequestTypeCursor(); cur != null; cur = GetAdvancedChangeRequestTypeCursor(cur))
		/// {
		///    XxxType value = GetXxxValueAtCursor(cur);
		/// }</code>
		/// </para>
		/// </remarks>
		/// <returns>An 'anonymous' node for the current element/attribute.</returns>
		internal XmlNode GetStartingChangeRequestTypeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ChangeRequestType");
		}

		/// <summary>Get advanced cursor for later use within loop.</summary>
		/// <param name="curNode">Current 'anonymous' node of iteration.</param>
		/// <returns>An 'anonymous' node for the current element/attribute.</returns>
		internal XmlNode GetAdvancedChangeRequestTypeCursor(XmlNode curNode)
		{
			// This steps from curNode to the next ChangeRequestType sibling. A null result ends
			// the cursor loop.
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ChangeRequestType", curNode);
		}

		/// <summary>Return value from cursor created by GetStartingChangeRequestTypeCursor and modified by GetAdvancedChangeRequestTypeCursor</summary>
		/// <param name="curNode">Current 'anonymous' node of iteration.</param>
		/// <returns>An 'anonymous' node for the current element/attribute.</returns>
		internal ChangeRequestTypeType GetChangeRequestTypeValueAtCursor(XmlNode curNode)
		{
			// A null cursor means iteration ran past the last ChangeRequestType, so it is reported
			// as out of range. The value is built from InnerText of the cursor node, while the
			// indexed getter goes through GetDomNodeValue.
			if (curNode == null) throw new XmlException("Out of range");
			return new ChangeRequestTypeType(curNode.InnerText);
		}

		/// <summary>Get single instance of ChangeRequestType.</summary>
		internal ChangeRequestTypeType GetChangeRequestType()
		{
			return GetChangeRequestTypeAt(0);
		}

		/// <summary>Remove ChangeRequestType at index.</summary>
		/// <param name="index">Zero based index of ChangeRequestType.</param>
		internal void RemoveChangeRequestTypeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ChangeRequestType", index);
		}

		/// <summary>Remove existing ChangeRequestType.</summary>
		internal void RemoveChangeRequestType()
		{
			// This removes only the first ChangeRequestType. Any further ones, if added, are left
			// in place.
			RemoveChangeRequestTypeAt(0);
		}

		/// <summary>Add specified ChangeRequestType.</summary>
		/// <param name="newValue">New ChangeRequestType value.</param>
		internal XmlNode AddChangeRequestType(ChangeRequestTypeType newValue)
		{
			// A null value adds nothing, and the method returns null instead of a node, so callers
			// must allow for a null result. Add does not compare the current count with
			// ChangeRequestTypeMaxCount. Keeping to at most one element is up to the caller.
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ChangeRequestType", newValue.ToString());
			return null;
		}

		/// <summary>Insert specified ChangeRequestType at index.</summary>
		/// <param name="newValue">New ChangeRequestType value.</param>
		/// <param name="index">Zero based index of insertion point.</param>
		internal void InsertChangeRequestTypeAt(ChangeRequestTypeType newValue, int index)
		{
			// A null value makes this a silent no-op. No element is inserted and nothing tells the
			// caller.
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ChangeRequestType", index, newValue.ToString());
		}

		/// <summary>Replace ChangeRequestType at specified index.</summary>
		/// <param name="newValue">New ChangeRequestType value.</param>
		/// <param name="index">Zero based index of ChangeRequestType.</param>
		internal void ReplaceChangeRequestTypeAt(ChangeRequestTypeType newValue, int index)
		{
			// Unlike Add and Insert, this has no IsNull check. The value's ToString result is
			// passed through as it is.
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ChangeRequestType", index, newValue.ToString());
		}
		/// <summary>
		/// This enumerator reads the live DOM rather than a snapshot. MoveNext checks the current
		/// ChangeRequestType count each time, and Current runs a fresh indexed lookup. Adding or
		/// removing children while enumerating therefore changes what later steps return.
		/// </summary>
		internal class ChangeRequestTypeEnumerator : System.Collections.IEnumerator
		{
			private readonly CancelRequestType parent;
			private int nIndex;

			internal ChangeRequestTypeEnumerator(CancelRequestType par)
			{
				parent = par;
				// The index starts at -1 so that the first MoveNext moves it to 0. Reading Current
				// before MoveNext passes -1 to the indexed getter.
				nIndex = -1;
			}

			object System.Collections.IEnumerator.Current
			{
				get { return(Current); }
			}

			internal ChangeRequestTypeType Current
			{
				get { return parent.GetChangeRequestTypeAt(nIndex); }
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// The count is re-read on every step, not cached. With no ChangeRequestType child
				// the first call returns false and Current is never valid.
				return (nIndex < parent.ChangeRequestTypeCount);
			}
		}
		/// <summary>
		/// This is an enumerable view over the ReturnReceipt children of its parent. Nothing is
		/// copied, and each enumeration starts fresh.
		/// </summary>
		internal class ReturnReceiptCollection : System.Collections.IEnumerable
		{
			private CancelRequestType parent;
			internal CancelRequestType Parent
			{
				set {  parent = value;  }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			
			internal ReturnReceiptEnumerator GetEnumerator()
			{
				return new ReturnReceiptEnumerator(parent);
			}
		}
		/// <summary>Minimum number of ReturnReceipt.</summary>
		internal static int ReturnReceiptMinCount
		{
			get { return 0; }
		}

		/// <summary>Maximum number of ReturnReceipt.</summary>
		internal static int ReturnReceiptMaxCount
		{
			get { return 1; }
		}

		/// <summary>Number of existing ReturnReceipt.</summary>
		internal int ReturnReceiptCount
		{
			get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt"); }
		}

		/// <summary>Member which allows access to ReturnReceipt by index.</summary>
		internal an__3 ReturnReceipt
		{
			// This always reads index 0. Check HasReturnReceipt first when the element may be
			// absent.
			get { return GetReturnReceiptAt(0); }
		}

		/// <summary>Minimum number of ReturnReceipt.</summary>
		internal static int GetReturnReceiptMinCount()
		{
			return 0;
		}

		/// <summary>Maximum number of ReturnReceipt.</summary>
		internal static int GetReturnReceiptMaxCount()
		{
			return 1;
		}

		/// <summary>Number of existing ReturnReceipt.</summary>
		internal int GetReturnReceiptCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt");
		}

		/// <summary>Test existence of ReturnReceipt.</summary>
		internal bool HasReturnReceipt()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt");
		}

		/// <summary>Return a new ReturnReceipt value.</summary>
		internal an__3 NewReturnReceipt()
		{
			return new an__3();
		}

		/// <summary>Get ReturnReceipt value by index.</summary>
		/// <remarks>Use GetReturnReceiptCount to determine how many values can be returned by this method.</remarks>
		/// <param name="index">Zero based index of ReturnReceipt.</param>
		internal an__3 GetReturnReceiptAt(int index)
		{
			return new an__3(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt", index)));
		}

		/// <summary>Get starting cursor for ReturnReceipt.</summary>
		/// <remarks>
		/// <para>Used in conjuction with GetAdvancedReturnReceiptCursor and GetReturnReceiptValueAtCursor.<code>
		/// for(XmlNode cur = GetStartingReturnReceiptCursor(); cur != null; cur = GetAdvancedReturnReceiptCursor(cur))
		/// {
		///    XxxType value = GetXxxValueAtCursor(cur);
		/// }</code>
		/// </para>
		/// </remarks>
		/// <returns>An 'anonymous' node for the current element/attribute.</returns>
		internal XmlNode GetStartingReturnReceiptCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt");
		}

		/// <summary>Get advanced cursor for later use within loop.</summary>
		/// <param name="curNode">Current 'anonymous' node of iteration.</param>
		/// <returns>An 'anonymous' node for the current element/attribute.</returns>
		internal XmlNode GetAdvancedReturnReceiptCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt", curNode);
		}

		/// <summary>Return value from cursor created by GetStartingReturnReceiptCursor and modified by GetAdvancedReturnReceiptCursor</summary>
		/// <param name="curNode">Current 'anonymous' node of iteration.</param>
		/// <returns>An 'anonymous' node for the current element/attribute.</returns>
		internal an__3 GetReturnReceiptValueAtCursor(XmlNode curNode)
		{
			// A null cursor is past the end of the ReturnReceipt children. The value comes from
			// InnerText of the node.
			if (curNode == null) throw new XmlException("Out of range");
			return new an__3(curNode.InnerText);
		}

		/// <summary>Get single instance of ReturnReceipt.</summary>
		internal an__3 GetReturnReceipt()
		{
			return GetReturnReceiptAt(0);
		}

		/// <summary>Remove ReturnReceipt at index.</summary>
		/// <param name="index">Zero based index of ReturnReceipt.</param>
		internal void RemoveReturnReceiptAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt", index);
		}

		/// <summary>Remove existing ReturnReceipt.</summary>
		internal void RemoveReturnReceipt()
		{
			// This removes only the first ReturnReceipt.
			RemoveReturnReceiptAt(0);
		}

		/// <summary>Add specified ReturnReceipt.</summary>
		/// <param name="newValue">New ReturnReceipt value.</param>
		internal XmlNode AddReturnReceipt(an__3 newValue)
		{
			// A null value appends nothing and returns null. The maximum of one ReturnReceipt is
			// not checked here.
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt", newValue.ToString());
			return null;
		}

		/// <summary>Insert specified ReturnReceipt at index.</summary>
		/// <param name="newValue">New ReturnReceipt value.</param>
		/// <param name="index">Zero based index of insertion point.</param>
		internal void InsertReturnReceiptAt(an__3 newValue, int index)
		{
			// A null value inserts nothing and reports nothing.
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt", index, newValue.ToString());
		}

		/// <summary>Replace ReturnReceipt at specified index.</summary>
		/// <param name="newValue">New ReturnReceipt value.</param>
		/// <param name="index">Zero based index of ReturnReceipt.</param>
		internal void ReplaceReturnReceiptAt(an__3 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt", index, newValue.ToString());
		}
		/// <summary>
		/// This works like the ChangeRequestType enumerator but for ReturnReceipt. It reads the
		/// live DOM on every MoveNext and Current, so changes made while enumerating show up in
		/// later steps.
		/// </summary>
		internal class ReturnReceiptEnumerator : System.Collections.IEnumerator
		{
			private readonly CancelRequestType parent;
			private int nIndex;

			internal ReturnReceiptEnumerator(CancelRequestType par)
			{
				parent = par;
				nIndex = -1;
			}

			object System.Collections.IEnumerator.Current
			{
				get { return(Current); }
			}

			internal an__3 Current
			{
				get { return parent.GetReturnReceiptAt(nIndex); }
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.ReturnReceiptCount);
			}
		}
		/// <summary>
		/// This is an enumerable view over the RequestReferenceNumber children of its parent.
		/// Nothing is copied, and each enumeration starts fresh.
		/// </summary>
		internal class RequestReferenceNumberCollection : System.Collections.IEnumerable
		{
			private CancelRequestType parent;
			internal CancelRequestType Parent
			{
				set {  parent = value;  }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			
			internal RequestReferenceNumberEnumerator GetEnumerator()
			{
				return new RequestReferenceNumberEnumerator(parent);
			}
		}
		/// <summary>Minimum number of RequestReferenceNumber.</summary>
		internal static int RequestReferenceNumberMinCount
		{
			get { return 0; }
		}

		/// <summary>Maximum number of RequestReferenceNumber.</summary>
		internal static int RequestReferenceNumberMaxCount
		{
			get { return 1; }
		}

		/// <summary>Number of existing RequestReferenceNumber.</summary>
		internal int RequestReferenceNumberCount
		{
			get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber"); }
		}

		/// <summary>Member which allows access to RequestReferenceNumber by index.</summary>
		internal an__35 RequestReferenceNumber
		{
			// This always reads index 0. Check HasRequestReferenceNumber first when the element
			// may be absent.
			get { return GetRequestReferenceNumberAt(0); }
		}

		/// <summary>Minimum number of RequestReferenceNumber.</summary>
		internal static int GetRequestReferenceNumberMinCount()
		{
			return 0;
		}

		/// <summary>Maximum number of RequestReferenceNumber.</summary>
		internal static int GetRequestReferenceNumberMaxCount()
		{
			return 1;
		}

		/// <summary>Number of existing RequestReferenceNumber.</summary>
		internal int GetRequestReferenceNumberCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber");
		}

		/// <summary>Test existence of RequestReferenceNumber.</summary>
		internal bool HasRequestReferenceNumber()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber");
		}

		/// <summary>Return a new RequestReferenceNumber value.</summary>
		internal an__35 NewRequestReferenceNumber()
		{
			return new an__35();
		}

		/// <summary>Get RequestReferenceNumber value by index.</summary>
		/// <remarks>Use GetRequestReferenceNumberCount to determine how many values can be returned by this method.</remarks>
		/// <param name="index">Zero based index of RequestReferenceNumber.</param>
		internal an__35 GetRequestReferenceNumberAt(int index)
		{
			return new an__35(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber", index)));
		}

		/// <summary>Get starting cursor for RequestReferenceNumber.</summary>
		/// <remarks>
		/// <para>Used in conjuction with GetAdvancedRequestReferenceNumberCursor and GetRequestReferenceNumberValueAtCursor.<code>
		/// for(XmlNode cur = GetStartingRequestReferenceNumberCursor(); cur != null; cur = GetAdvancedRequestReferenceNumberCursor(cur))
		/// {
		///    XxxType value = GetXxxValueAtCursor(cur);
		/// }</code>
		/// </para>
		/// </remarks>
		/// <returns>An 'anonymous' node for the current element/attribute.</returns>
		internal XmlNode GetStartingRequestReferenceNumberCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber");
		}

		/// <summary>Get advanced cursor for later use within loop.</summary>
		/// <param name="curNode">Current 'anonymous' node of iteration.</param>
		/// <returns>An 'anonymous' node for the current element/attribute.</returns>
		internal XmlNode GetAdvancedRequestReferenceNumberCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber", curNode);
		}

		/// <summary>Return value from cursor created by GetStartingRequestReferenceNumberCursor and modified by GetAdvancedRequestReferenceNumberCursor</summary>
		/// <param name="curNode">Current 'anonymous' node of iteration.</param>
		/// <returns>An 'anonymous' node for the current element/attribute.</returns>
		internal an__35 GetRequestReferenceNumberValueAtCursor(XmlNode curNode)
		{
			// A null cursor is past the end of the RequestReferenceNumber children. The value
			// comes from InnerText of the node.
			if (curNode == null) throw new XmlException("Out of range");
			return new an__35(curNode.InnerText);
		}

		/// <summary>Get single instance of RequestReferenceNumber.</summary>
		internal an__35 GetRequestReferenceNumber()
		{
			return GetRequestReferenceNumberAt(0);
		}

		/// <summary>Remove RequestReferenceNumber at index.</summary>
		/// <param name="index">Zero based index of RequestReferenceNumber.</param>
		internal void RemoveRequestReferenceNumberAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber", index);
		}

		/// <summary>Remove existing RequestReferenceNumber.</summary>
		internal void RemoveRequestReferenceNumber()
		{
			// This removes only the first RequestReferenceNumber.
			RemoveRequestReferenceNumberAt(0);
		}

		/// <summary>Add specified RequestReferenceNumber.</summary>
		/// <param name="newValue">New RequestReferenceNumber value.</param>
		internal XmlNode AddRequestReferenceNumber(an__35 newValue)
		{
			// A null value appends nothing and returns null. The maximum of one
			// RequestReferenceNumber is not checked here.
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber", newValue.ToString());
			return null;
		}

		/// <summary>Insert specified RequestReferenceNumber at index.</summary>
		/// <param name="newValue">New RequestReferenceNumber value.</param>
		/// <param name="index">Zero based index of insertion point.</param>
		internal void InsertRequestReferenceNumberAt(an__35 newValue, int index)
		{
			// A null value inserts nothing and reports nothing.
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber", index, newValue.ToString());
		}

		/// <summary>Replace RequestReferenceNumber at specified index.</summary>
		/// <param name="newValue">New RequestReferenceNumber value.</param>
		/// <param name="index">Zero based index of RequestReferenceNumber.</param>
		internal void ReplaceRequestReferenceNumberAt(an__35 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber", index, newValue.ToString());
		}
		/// <summary>
		/// This works like the ChangeRequestType enumerator but for RequestReferenceNumber. The
		/// count is re-read and values are fetched by index each time.
		/// </summary>
		internal class RequestReferenceNumberEnumerator : System.Collections.IEnumerator
		{
			private readonly CancelRequestType parent;
			private int nIndex;

			internal RequestReferenceNumberEnumerator(CancelRequestType par)
			{
				parent = par;
				nIndex = -1;
			}

			object System.Collections.IEnumerator.Current
			{
				get { return(Current); }
			}

			internal an__35 Current
			{
				get { return parent.GetRequestReferenceNumberAt(nIndex); }
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.RequestReferenceNumberCount);
			}
		}
		/// <summary>
		/// This is an enumerable view over the ChangeofPrescriptionStatusFlag children of its
		/// parent. Nothing is copied, and each enumeration starts fresh.
		/// </summary>
		internal class ChangeofPrescriptionStatusFlagCollection : System.Collections.IEnumerable
		{
			private CancelRequestType parent;
			internal CancelRequestType Parent
			{
				set {  parent = value;  }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			
			internal ChangeofPrescriptionStatusFlagEnumerator GetEnumerator()
			{
				return new ChangeofPrescriptionStatusFlagEnumerator(parent);
			}
		}
		/// <summary>Minimum number of ChangeofPrescriptionStatusFlag.</summary>
		internal static int ChangeofPrescriptionStatusFlagMinCount
		{
			get { return 0; }
		}

		/// <summary>Maximum number of ChangeofPrescriptionStatusFlag.</summary>
		internal static int ChangeofPrescriptionStatusFlagMaxCount
		{
			get { return 1; }
		}

		/// <summary>Number of existing ChangeofPrescriptionStatusFlag.</summary>
		internal int ChangeofPrescriptionStatusFlagCount
		{
			get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ChangeofPrescriptionStatusFlag"); }
		}

		/// <summary>Member which allows access to ChangeofPrescriptionStatusFlag by index.</summary>
		internal ChangeofPrescriptionStatusFlagType ChangeofPrescriptionStatusFlag
		{
			// This always reads index 0. Check HasChangeofPrescriptionStatusFlag first when the
			// element may be absent.
			get { return GetChangeofPrescriptionStatusFlagAt(0); }
		}

		/// <summary>Minimum number of ChangeofPrescriptionStatusFlag.</summary>
		internal static int GetChangeofPrescriptionStatusFlagMinCount()
		{
			return 0;
		}

		/// <summary>Maximum number of ChangeofPrescriptionStatusFlag.</summary>
		internal static int GetChangeofPrescriptionStatusFlagMaxCount()
		{
			return 1;
		}

		/// <summary>Number of existing ChangeofPrescriptionStatusFlag.</summary>
		internal int GetChangeofPrescriptionStatusFlagCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ChangeofPrescriptionStatusFlag");
		}

		/// <summary>Test existence of ChangeofPrescriptionStatusFlag.</summary>
		internal bool HasChangeofPrescriptionStatusFlag()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ChangeofPrescriptionStatusFlag");
		}

		/// <summary>Return a new ChangeofPrescriptionStatusFlag value.</summary>
		internal ChangeofPrescriptionStatusFlagType NewChangeofPrescriptionStatusFlag()
		{
			return new ChangeofPrescriptionStatusFlagType();
		}

		/// <summary>Get ChangeofPrescriptionStatusFlag value by index.</summary>
		/// <remarks>Use GetChangeofPrescriptionStatusFlagCount to determine how many values can be returned by this method.</remarks>
		/// <param name="index">Zero based index of ChangeofPrescriptionStatusFlag.</param>
		internal ChangeofPrescriptionStatusFlagType GetChangeofPrescriptionStatusFlagAt(int index)
		{
			return new ChangeofPrescriptionStatusFlagType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ChangeofPrescriptionStatusFlag", index)));
		}

		/// <summary>Get starting cursor for ChangeofPrescriptionStatusFlag.</summary>
		/// <remarks>
		/// <para>Used in conjuction with GetAdvancedChangeofPrescriptionStatusFlagCursor and GetChangeofPrescriptionStatusFlagValueAtCursor.<code>
		/// for(XmlNode cur = GetStartingChangeofPrescriptionStatusFlagCursor(); cur != null; cur = GetAdvancedChangeofPrescriptionStatusFlagCursor(cur))
		/// {
		///    XxxType value = GetXxxValueAtCursor(cur);
		/// }</code>
		/// </para>
		/// </remarks>
		/// <returns>An 'anonymous' node for the current element/attribute.</returns>
		internal XmlNode GetStartingChangeofPrescriptionStatusFlagCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ChangeofPrescriptionStatusFlag");
		}

		/// <summary>Get advanced cursor for later use within loop.</summary>
		/// <param name="curNode">Current 'anonymous' node of iteration.</param>
		/// <returns>An 'anonymous' node for the current element/attribute.</returns>
		internal XmlNode GetAdvancedChangeofPrescriptionStatusFlagCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ChangeofPrescriptionStatusFlag", curNode);
		}

		/// <summary>Return value from cursor created by GetStartingChangeofPrescriptionStatusFlagCursor and modified by GetAdvancedChangeofPrescriptionStatusFlagCursor</summary>
		/// <param name="curNode">Current 'anonymous' node of iteration.</param>
		/// <returns>An 'anonymous' node for the current element/attribute.</returns>
		internal ChangeofPrescriptionStatusFlagType GetChangeofPrescriptionStatusFlagValueAtCursor(XmlNode curNode)
		{
			// A null cursor is past the end of the ChangeofPrescriptionStatusFlag children. The
			// value comes from InnerText of the node.
			if (curNode == null) throw new XmlException("Out of range");
			return new ChangeofPrescriptionStatusFlagType(curNode.InnerText);
		}

		/// <summary>Get single instance of ChangeofPrescriptionStatusFlag.</summary>
		internal ChangeofPrescriptionStatusFlagType GetChangeofPrescriptionStatusFlag()
		{
			return GetChangeofPrescriptionStatusFlagAt(0);
		}

		/// <summary>Remove ChangeofPrescriptionStatusFlag at index.</summary>
		/// <param name="index">Zero based index of ChangeofPrescriptionStatusFlag.</param>
		internal void RemoveChangeofPrescriptionStatusFlagAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ChangeofPrescriptionStatusFlag", index);
		}

		/// <summary>Remove existing ChangeofPrescriptionStatusFlag.</summary>
		internal void RemoveChangeofPrescriptionStatusFlag()
		{
			// This removes only the first ChangeofPrescriptionStatusFlag.
			RemoveChangeofPrescriptionStatusFlagAt(0);
		}

		/// <summary>Add specified ChangeofPrescriptionStatusFlag.</summary>
		/// <param name="newValue">New ChangeofPrescriptionStatusFlag value.</param>
		internal XmlNode AddChangeofPrescriptionStatusFlag(ChangeofPrescriptionStatusFlagType newValue)
		{
			// A null value appends nothing and returns null. The maximum of one
			// ChangeofPrescriptionStatusFlag is not checked here.
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ChangeofPrescriptionStatusFlag", newValue.ToString());
			return null;
		}

		/// <summary>Insert specified ChangeofPrescriptionStatusFlag at index.</summary>
		/// <param name="newValue">New ChangeofPrescriptionStatusFlag value.</param>
		/// <param name="index">Zero based index of insertion point.</param>
		internal void InsertChangeofPrescriptionStatusFlagAt(ChangeofPrescriptionStatusFlagType newValue, int index)
		{
			// A null value inserts nothing and reports nothing.
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ChangeofPrescriptionStatusFlag", index, newValue.ToString());
		}

		/// <summary>Replace ChangeofPrescriptionStatusFlag at specified index.</summary>
		/// <param name="newValue">New ChangeofPrescriptionStatusFlag value.</param>
		/// <param name="index">Zero based index of ChangeofPrescriptionStatusFlag.</param>
		internal void ReplaceChangeofPrescriptionStatusFlagAt(ChangeofPrescriptionStatusFlagType newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ChangeofPrescriptionStatusFlag", index, newValue.ToString());
		}
		/// <summary>
		/// This works like the ChangeRequestType enumerator but for ChangeofPrescriptionStatusFlag.
		/// The enumeration follows the current state of the DOM.
		/// </summary>
		internal class ChangeofPrescriptionStatusFlagEnumerator : System.Collections.IEnumerator
		{
			private readonly CancelRequestType parent;
			private int nIndex;

			internal ChangeofPrescriptionStatusFlagEnumerator(CancelRequestType par)
			{
				parent = par;
				nIndex = -1;
			}

			object System.Collections.IEnumerator.Current
			{
				get { return(Current); }
			}

			internal ChangeofPrescriptionStatusFlagType Current
			{
				get { return parent.GetChangeofPrescriptionStatusFlagAt(nIndex); }
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.ChangeofPrescriptionStatusFlagCount);
			}
		}
		/// <summary>
		/// Each collection field is paired with its parent in SetCollectionParents. A new
		/// collection field needs a matching line there.
		/// </summary>
		internal ChangeRequestTypeCollection MyChangeRequestTypes = new ChangeRequestTypeCollection();
		internal ReturnReceiptCollection MyReturnReceipts = new ReturnReceiptCollection();
		internal RequestReferenceNumberCollection MyRequestReferenceNumbers = new RequestReferenceNumberCollection();
		internal ChangeofPrescriptionStatusFlagCollection MyChangeofPrescriptionStatusFlags = new ChangeofPrescriptionStatusFlagCollection();

		/// <summary>
		/// Every constructor ends with SetCollectionParents. The four collection fields are created
		/// by their initializers with no parent, so a collection enumerated before this call would
		/// hand a null parent to its enumerator. Any new constructor must make the same call.
		/// </summary>
		internal CancelRequestType(XmlDocument doc):base(doc)
		{
			SetCollectionParents();
		}

		internal CancelRequestType(XmlNode node):base(node)
		{
			SetCollectionParents();
		}

		internal CancelRequestType(Node node):base(node)
		{
			SetCollectionParents();
		}

		internal CancelRequestType(Document doc, string namespaceURI, string prefix, string name):base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		// AdjustPrefix.
		internal override void AdjustPrefix()
		{
			{
				// The four child kinds are visited in a fixed order, and each loop walks every
				// matching element, not only the first. Passing true applies the same prefix
				// handling to all of them.
				for (XmlNode pNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ChangeRequestType"); pNode != null;
					   pNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ChangeRequestType", pNode))
				{
					InternalAdjustPrefix(pNode, true);
				}
			}
			{
				for (XmlNode pNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt"); pNode != null;
					   pNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt", pNode))
				{
					InternalAdjustPrefix(pNode, true);
				}
			}
			{
				for (XmlNode pNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber"); pNode != null;
					   pNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber", pNode))
				{
					InternalAdjustPrefix(pNode, true);
				}
			}
			{
				for (XmlNode pNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ChangeofPrescriptionStatusFlag"); pNode != null;
					   pNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ChangeofPrescriptionStatusFlag", pNode))
				{
					InternalAdjustPrefix(pNode, true);
				}
			}
		}

		// Set xsi:type.
		internal void SetXsiType()
		{
			// The cast assumes this node wraps an element. The attribute is written in the
			// XMLSchema-instance namespace with local name "type", and its value carries no
			// namespace prefix.
			XmlElement el = (XmlElement)domNode;
			el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "CancelRequestType");
		}

		/// <summary>
		/// Links each of the four collections back to this node, so enumerating a collection reads
		/// the children of this node. The order of the four assignments does not matter. It runs
		/// once per instance, from each constructor.
		/// </summary>
		private void SetCollectionParents()
		{
			MyChangeRequestTypes.Parent = this;
			MyReturnReceipts.Parent = this;
			MyRequestReferenceNumbers.Parent = this;
			MyChangeofPrescriptionStatusFlags.Parent = this;
		}
	}
}
