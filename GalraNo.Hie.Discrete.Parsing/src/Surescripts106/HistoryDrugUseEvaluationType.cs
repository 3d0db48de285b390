/*
 * Wraps one XML element in the messaging namespace and gives typed read, add, insert, replace and
 * remove access to its six kinds of child element: ServiceReasonCode, ProfessionalServiceCode,
 * ServiceResultCode, CoAgent, ClinicalSignificanceCode and AcknowledgementReason. Nothing is
 * cached: every count, getter and cursor queries the wrapped DOM through the Node base helpers, so
 * edits made elsewhere in the tree show up at once. Each child kind has a small collection and
 * enumerator pair that reads back through the owning instance by index. Each constructor links
 * those collections to the instance before use. CoAgent children are complex and are wrapped as
 * node objects; the other five hold text and are rebuilt as value objects from that text.
 */
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>
	/// Five of the six child kinds are read and written as text values; CoAgent is handled as a
	/// nested element with its own children.
	/// </summary>
	internal class HistoryDrugUseEvaluationType : Node
	{
		/// <summary>
		/// Gives foreach access to the ServiceReasonCode children; it stores no items, only the
		/// owner whose DOM the enumerator reads.
		/// </summary>
		internal class ServiceReasonCodeCollection : IEnumerable
		{
			/// <summary>
			/// Holds no value until a constructor of the owner runs SetCollectionParents;
			/// GetEnumerator hands this reference to a new enumerator, so it must be set first.
			/// </summary>
			private HistoryDrugUseEvaluationType parent;

			internal HistoryDrugUseEvaluationType Parent
			{
				set
				{
					parent = value;
				}
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			/// <summary>
			/// Returns the typed enumerator, so a foreach over this collection yields
			/// ServiceReasonCodeType2 without a cast; the non-generic IEnumerable.GetEnumerator
			/// above forwards here.
			/// </summary>
			internal ServiceReasonCodeEnumerator GetEnumerator()
			{
				return new ServiceReasonCodeEnumerator(parent);
			}
		}

		/// <summary>
		/// Walks the owner's ServiceReasonCode children by position, reading each one live through
		/// GetServiceReasonCodeAt instead of taking a snapshot.
		/// </summary>
		internal class ServiceReasonCodeEnumerator : IEnumerator
		{
			private readonly HistoryDrugUseEvaluationType parent;

			/// <summary>
			/// Position of the current child; -1 means before the first, matching the IEnumerator
			/// rule that MoveNext must be called before Current.
			/// </summary>
			private int nIndex;

			/// <summary>
			/// Builds a fresh value from the DOM on each read, so two reads of Current at the same
			/// position give two separate objects holding the same text.
			/// </summary>
			internal ServiceReasonCodeType2 Current => parent.GetServiceReasonCodeAt(nIndex);

			object IEnumerator.Current => Current;

			internal ServiceReasonCodeEnumerator(HistoryDrugUseEvaluationType par)
			{
				parent = par;
				// Starting at -1 lets the first MoveNext land on index 0.
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Increments first and then compares against the live child count. With one child, the
			/// first call gives 0 &lt; 1 and returns true; the second gives 1 &lt; 1 and returns
			/// false. A child removed during the loop lowers the count, so the loop can end early.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.ServiceReasonCodeCount;
			}
		}

		/// <summary>
		/// Same pattern as ServiceReasonCodeCollection, but for ProfessionalServiceCode children;
		/// it needs Parent set before GetEnumerator is called.
		/// </summary>
		internal class ProfessionalServiceCodeCollection : IEnumerable
		{
			private HistoryDrugUseEvaluationType parent;

			internal HistoryDrugUseEvaluationType Parent
			{
				set
				{
					parent = value;
				}
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal ProfessionalServiceCodeEnumerator GetEnumerator()
			{
				return new ProfessionalServiceCodeEnumerator(parent);
			}
		}

		/// <summary>
		/// Index-based walk over ProfessionalServiceCode children; Current re-reads the DOM through
		/// GetProfessionalServiceCodeAt on each access.
		/// </summary>
		internal class ProfessionalServiceCodeEnumerator : IEnumerator
		{
			private readonly HistoryDrugUseEvaluationType parent;

			private int nIndex;

			internal ProfessionalServiceCodeType2 Current => parent.GetProfessionalServiceCodeAt(nIndex);

			object IEnumerator.Current => Current;

			internal ProfessionalServiceCodeEnumerator(HistoryDrugUseEvaluationType par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Increments and then compares against the current ProfessionalServiceCodeCount, which
			/// is 0 when the element is absent, so the first call returns false on an empty parent.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.ProfessionalServiceCodeCount;
			}
		}

		/// <summary>
		/// foreach access to ServiceResultCode children, resolved through the owner set by
		/// SetCollectionParents.
		/// </summary>
		internal class ServiceResultCodeCollection : IEnumerable
		{
			private HistoryDrugUseEvaluationType parent;

			internal HistoryDrugUseEvaluationType Parent
			{
				set
				{
					parent = value;
				}
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal ServiceResultCodeEnumerator GetEnumerator()
			{
				return new ServiceResultCodeEnumerator(parent);
			}
		}

		/// <summary>
		/// Index-based walk over ServiceResultCode children; nothing is copied, so each Current
		/// reflects the tree at that moment.
		/// </summary>
		internal class ServiceResultCodeEnumerator : IEnumerator
		{
			private readonly HistoryDrugUseEvaluationType parent;

			private int nIndex;

			internal ServiceResultCodeType2 Current => parent.GetServiceResultCodeAt(nIndex);

			object IEnumerator.Current => Current;

			internal ServiceResultCodeEnumerator(HistoryDrugUseEvaluationType par)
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
				return nIndex < parent.ServiceResultCodeCount;
			}
		}

		/// <summary>
		/// foreach access to CoAgent children; unlike the text-valued kinds, the items are node
		/// wrappers.
		/// </summary>
		internal class CoAgentCollection : IEnumerable
		{
			private HistoryDrugUseEvaluationType parent;

			internal HistoryDrugUseEvaluationType Parent
			{
				set
				{
					parent = value;
				}
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal CoAgentEnumerator GetEnumerator()
			{
				return new CoAgentEnumerator(parent);
			}
		}

		/// <summary>
		/// Walks CoAgent children; Current wraps the child element itself through GetCoAgentAt
		/// rather than its text.
		/// </summary>
		internal class CoAgentEnumerator : IEnumerator
		{
			private readonly HistoryDrugUseEvaluationType parent;

			private int nIndex;

			/// <summary>
			/// Each read creates a new HistoryCoAgentType over the child at nIndex.
			/// </summary>
			internal HistoryCoAgentType Current => parent.GetCoAgentAt(nIndex);

			object IEnumerator.Current => Current;

			internal CoAgentEnumerator(HistoryDrugUseEvaluationType par)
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
				return nIndex < parent.CoAgentCount;
			}
		}

		/// <summary>
		/// foreach access to ClinicalSignificanceCode children through the owner instance.
		/// </summary>
		internal class ClinicalSignificanceCodeCollection : IEnumerable
		{
			private HistoryDrugUseEvaluationType parent;

			internal HistoryDrugUseEvaluationType Parent
			{
				set
				{
					parent = value;
				}
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal ClinicalSignificanceCodeEnumerator GetEnumerator()
			{
				return new ClinicalSignificanceCodeEnumerator(parent);
			}
		}

		/// <summary>
		/// Index-based walk over ClinicalSignificanceCode children, bounded by the live
		/// ClinicalSignificanceCodeCount.
		/// </summary>
		internal class ClinicalSignificanceCodeEnumerator : IEnumerator
		{
			private readonly HistoryDrugUseEvaluationType parent;

			private int nIndex;

			internal ClinicalSignificanceCodeType2 Current => parent.GetClinicalSignificanceCodeAt(nIndex);

			object IEnumerator.Current => Current;

			internal ClinicalSignificanceCodeEnumerator(HistoryDrugUseEvaluationType par)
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
				return nIndex < parent.ClinicalSignificanceCodeCount;
			}
		}

		/// <summary>
		/// foreach access to AcknowledgementReason children through the owner instance.
		/// </summary>
		internal class AcknowledgementReasonCollection : IEnumerable
		{
			private HistoryDrugUseEvaluationType parent;

			internal HistoryDrugUseEvaluationType Parent
			{
				set
				{
					parent = value;
				}
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal AcknowledgementReasonEnumerator GetEnumerator()
			{
				return new AcknowledgementReasonEnumerator(parent);
			}
		}

		/// <summary>
		/// Index-based walk over AcknowledgementReason children; items are an__100 values built
		/// from each child's text.
		/// </summary>
		internal class AcknowledgementReasonEnumerator : IEnumerator
		{
			private readonly HistoryDrugUseEvaluationType parent;

			private int nIndex;

			internal an__100 Current => parent.GetAcknowledgementReasonAt(nIndex);

			object IEnumerator.Current => Current;

			internal AcknowledgementReasonEnumerator(HistoryDrugUseEvaluationType par)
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
				return nIndex < parent.AcknowledgementReasonCount;
			}
		}

		/// <summary>
		/// The six collection fields are created empty when the object is built and only become
		/// usable after SetCollectionParents has linked them to this instance.
		/// </summary>
		internal ServiceReasonCodeCollection MyServiceReasonCodes = new ServiceReasonCodeCollection();

		internal ProfessionalServiceCodeCollection MyProfessionalServiceCodes = new ProfessionalServiceCodeCollection();

		internal ServiceResultCodeCollection MyServiceResultCodes = new ServiceResultCodeCollection();

		internal CoAgentCollection MyCoAgents = new CoAgentCollection();

		internal ClinicalSignificanceCodeCollection MyClinicalSignificanceCodes = new ClinicalSignificanceCodeCollection();

		internal AcknowledgementReasonCollection MyAcknowledgementReasons = new AcknowledgementReasonCollection();

		/// <summary>
		/// Every constructor overload ends with SetCollectionParents, so no instance comes out with
		/// a collection whose parent is unset.
		/// </summary>
		internal HistoryDrugUseEvaluationType(XmlDocument doc) : base(doc)
		{
			SetCollectionParents();
		}

		internal HistoryDrugUseEvaluationType(XmlNode node) : base(node)
		{
			SetCollectionParents();
		}

		internal HistoryDrugUseEvaluationType(Node node) : base(node)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Creates a new element with the given namespace, prefix and name in the given document
		/// through the base constructor, then links the collections.
		/// </summary>
		internal HistoryDrugUseEvaluationType(Document doc, string namespaceURI, string prefix, string name)
			: base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Normalises namespace prefixes on each child kind in turn by calling InternalAdjustPrefix
		/// with chgDefault set for every matching child; the loops step with GetDomNextChild so
		/// only elements of that name and namespace are visited.
		/// </summary>
		internal override void AdjustPrefix()
		{
			for (XmlNode xmlNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ServiceReasonCode"); xmlNode != null; xmlNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ServiceReasonCode", xmlNode))
			{
				InternalAdjustPrefix(xmlNode, chgDefault: true);
			}
			for (XmlNode xmlNode2 = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ProfessionalServiceCode"); xmlNode2 != null; xmlNode2 = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ProfessionalServiceCode", xmlNode2))
			{
				InternalAdjustPrefix(xmlNode2, chgDefault: true);
			}
			for (XmlNode xmlNode3 = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ServiceResultCode"); xmlNode3 != null; xmlNode3 = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ServiceResultCode", xmlNode3))
			{
				InternalAdjustPrefix(xmlNode3, chgDefault: true);
			}
			for (XmlNode xmlNode4 = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgent"); xmlNode4 != null; xmlNode4 = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgent", xmlNode4))
			{
				InternalAdjustPrefix(xmlNode4, chgDefault: true);
				// CoAgent is the only complex child, so after its own prefix is adjusted a
				// temporary wrapper is built over it to adjust the prefixes of its descendants as
				// well.
				new HistoryCoAgentType(xmlNode4).AdjustPrefix();
			}
			for (XmlNode xmlNode5 = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicalSignificanceCode"); xmlNode5 != null; xmlNode5 = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicalSignificanceCode", xmlNode5))
			{
				InternalAdjustPrefix(xmlNode5, chgDefault: true);
			}
			for (XmlNode xmlNode6 = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "AcknowledgementReason"); xmlNode6 != null; xmlNode6 = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "AcknowledgementReason", xmlNode6))
			{
				InternalAdjustPrefix(xmlNode6, chgDefault: true);
			}
		}

		/// <summary>
		/// Marks the wrapped element with an xsi:type attribute naming
		/// HistoryDrugUseEvaluationType, in the XML Schema instance namespace.
		/// </summary>
		internal void SetXsiType()
		{
			// The cast throws InvalidCastException if the wrapped node is not an element.
			XmlElement xmlElement = (XmlElement)domNode;
			xmlElement.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "HistoryDrugUseEvaluationType");
		}

		/// <summary>
		/// Points each of the six collections back at this instance; the enumerators they create
		/// read counts and items through it.
		/// </summary>
		private void SetCollectionParents()
		{
			MyServiceReasonCodes.Parent = this;
			MyProfessionalServiceCodes.Parent = this;
			MyServiceResultCodes.Parent = this;
			MyCoAgents.Parent = this;
			MyClinicalSignificanceCodes.Parent = this;
			MyAcknowledgementReasons.Parent = this;
		}

		/// <summary>
		/// ServiceReasonCode is the only child kind declared with a minimum of 1, so a complete
		/// element carries exactly one; the other five allow 0 or 1.
		/// </summary>
		internal static int ServiceReasonCodeMinCount => 1;

		internal static int ServiceReasonCodeMaxCount => 1;

		/// <summary>
		/// Counted from the DOM on each access; the Get…Count method below returns the same value.
		/// </summary>
		internal int ServiceReasonCodeCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ServiceReasonCode");

		/// <summary>
		/// Shorthand for the first ServiceReasonCode, the same as GetServiceReasonCode().
		/// </summary>
		internal ServiceReasonCodeType2 ServiceReasonCode => GetServiceReasonCodeAt(0);

		internal static int GetServiceReasonCodeMinCount()
		{
			return 1;
		}

		internal static int GetServiceReasonCodeMaxCount()
		{
			return 1;
		}

		internal int GetServiceReasonCodeCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ServiceReasonCode");
		}

		internal bool HasServiceReasonCode()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ServiceReasonCode");
		}

		/// <summary>
		/// Returns a detached, empty value; it is written into the tree only when passed to
		/// AddServiceReasonCode, InsertServiceReasonCodeAt or ReplaceServiceReasonCodeAt.
		/// </summary>
		internal ServiceReasonCodeType2 NewServiceReasonCode()
		{
			return new ServiceReasonCodeType2();
		}

		/// <summary>
		/// Finds the index-th matching child, takes its value through GetDomNodeValue and wraps
		/// that text in a new ServiceReasonCodeType2, so changing the result does not change the
		/// tree.
		/// </summary>
		internal ServiceReasonCodeType2 GetServiceReasonCodeAt(int index)
		{
			return new ServiceReasonCodeType2(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ServiceReasonCode", index)));
		}

		/// <summary>
		/// Cursor walk: start here, move with GetAdvancedServiceReasonCodeCursor and stop once the
		/// cursor is null, reading each position with GetServiceReasonCodeValueAtCursor.
		/// </summary>
		internal XmlNode GetStartingServiceReasonCodeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ServiceReasonCode");
		}

		internal XmlNode GetAdvancedServiceReasonCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ServiceReasonCode", curNode);
		}

		/// <summary>
		/// Reads the cursor node's InnerText directly, not through GetDomNodeValue as the index
		/// getter does.
		/// </summary>
		internal ServiceReasonCodeType2 GetServiceReasonCodeValueAtCursor(XmlNode curNode)
		{
			// A null cursor means the walk has passed the last child; reading it throws
			// XmlException "Out of range", so callers test for null before reading.
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new ServiceReasonCodeType2(curNode.InnerText);
		}

		internal ServiceReasonCodeType2 GetServiceReasonCode()
		{
			return GetServiceReasonCodeAt(0);
		}

		/// <summary>
		/// Removes by position among ServiceReasonCode children only; other child kinds do not
		/// count toward the index.
		/// </summary>
		internal void RemoveServiceReasonCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ServiceReasonCode", index);
		}

		internal void RemoveServiceReasonCode()
		{
			RemoveServiceReasonCodeAt(0);
		}

		/// <summary>
		/// Appends a new child holding newValue.ToString(); a value for which IsNull() is true
		/// writes nothing and returns null, so a null result means no node was added. The count is
		/// not checked against ServiceReasonCodeMaxCount here.
		/// </summary>
		internal XmlNode AddServiceReasonCode(ServiceReasonCodeType2 newValue)
		{
			if (!newValue.IsNull())
			{
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ServiceReasonCode", newValue.ToString());
			}
			return null;
		}

		/// <summary>
		/// Inserts at the given position among ServiceReasonCode children; a value for which
		/// IsNull() is true is skipped without any sign to the caller.
		/// </summary>
		internal void InsertServiceReasonCodeAt(ServiceReasonCodeType2 newValue, int index)
		{
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ServiceReasonCode", index, newValue.ToString());
			}
		}

		/// <summary>
		/// Unlike Add and Insert, this writes newValue.ToString() without an IsNull test.
		/// </summary>
		internal void ReplaceServiceReasonCodeAt(ServiceReasonCodeType2 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ServiceReasonCode", index, newValue.ToString());
		}

		/// <summary>
		/// ProfessionalServiceCode is optional (0 to 1); code that reads it should check
		/// HasProfessionalServiceCode or the count before asking for index 0.
		/// </summary>
		internal static int ProfessionalServiceCodeMinCount => 0;

		internal static int ProfessionalServiceCodeMaxCount => 1;

		internal int ProfessionalServiceCodeCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ProfessionalServiceCode");

		/// <summary>
		/// Reads index 0 of the ProfessionalServiceCode children.
		/// </summary>
		internal ProfessionalServiceCodeType2 ProfessionalServiceCode => GetProfessionalServiceCodeAt(0);

		internal static int GetProfessionalServiceCodeMinCount()
		{
			return 0;
		}

		internal static int GetProfessionalServiceCodeMaxCount()
		{
			return 1;
		}

		internal int GetProfessionalServiceCodeCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ProfessionalServiceCode");
		}

		internal bool HasProfessionalServiceCode()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ProfessionalServiceCode");
		}

		internal ProfessionalServiceCodeType2 NewProfessionalServiceCode()
		{
			return new ProfessionalServiceCodeType2();
		}

		/// <summary>
		/// Builds a ProfessionalServiceCodeType2 from the child's text value; the result is a copy,
		/// not a live view.
		/// </summary>
		internal ProfessionalServiceCodeType2 GetProfessionalServiceCodeAt(int index)
		{
			return new ProfessionalServiceCodeType2(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ProfessionalServiceCode", index)));
		}

		/// <summary>
		/// Start of a cursor walk over ProfessionalServiceCode children; with none present the walk
		/// ends at once.
		/// </summary>
		internal XmlNode GetStartingProfessionalServiceCodeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ProfessionalServiceCode");
		}

		internal XmlNode GetAdvancedProfessionalServiceCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ProfessionalServiceCode", curNode);
		}

		/// <summary>
		/// Throws XmlException "Out of range" for a null cursor; otherwise wraps the node's
		/// InnerText.
		/// </summary>
		internal ProfessionalServiceCodeType2 GetProfessionalServiceCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new ProfessionalServiceCodeType2(curNode.InnerText);
		}

		internal ProfessionalServiceCodeType2 GetProfessionalServiceCode()
		{
			return GetProfessionalServiceCodeAt(0);
		}

		internal void RemoveProfessionalServiceCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ProfessionalServiceCode", index);
		}

		internal void RemoveProfessionalServiceCode()
		{
			RemoveProfessionalServiceCodeAt(0);
		}

		/// <summary>
		/// Appends a child holding newValue.ToString(); returns null and writes nothing when
		/// IsNull() is true.
		/// </summary>
		internal XmlNode AddProfessionalServiceCode(ProfessionalServiceCodeType2 newValue)
		{
			if (!newValue.IsNull())
			{
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ProfessionalServiceCode", newValue.ToString());
			}
			return null;
		}

		/// <summary>
		/// Insert skips a value for which IsNull() is true; Replace below has no such test.
		/// </summary>
		internal void InsertProfessionalServiceCodeAt(ProfessionalServiceCodeType2 newValue, int index)
		{
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ProfessionalServiceCode", index, newValue.ToString());
			}
		}

		internal void ReplaceProfessionalServiceCodeAt(ProfessionalServiceCodeType2 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ProfessionalServiceCode", index, newValue.ToString());
		}

		/// <summary>
		/// ServiceResultCode is optional, allowing 0 or 1.
		/// </summary>
		internal static int ServiceResultCodeMinCount => 0;

		internal static int ServiceResultCodeMaxCount => 1;

		internal int ServiceResultCodeCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ServiceResultCode");

		internal ServiceResultCodeType2 ServiceResultCode => GetServiceResultCodeAt(0);

		internal static int GetServiceResultCodeMinCount()
		{
			return 0;
		}

		internal static int GetServiceResultCodeMaxCount()
		{
			return 1;
		}

		internal int GetServiceResultCodeCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ServiceResultCode");
		}

		internal bool HasServiceResultCode()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ServiceResultCode");
		}

		internal ServiceResultCodeType2 NewServiceResultCode()
		{
			return new ServiceResultCodeType2();
		}

		/// <summary>
		/// Wraps the text value of the index-th ServiceResultCode child in a new
		/// ServiceResultCodeType2.
		/// </summary>
		internal ServiceResultCodeType2 GetServiceResultCodeAt(int index)
		{
			return new ServiceResultCodeType2(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ServiceResultCode", index)));
		}

		internal XmlNode GetStartingServiceResultCodeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ServiceResultCode");
		}

		internal XmlNode GetAdvancedServiceResultCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ServiceResultCode", curNode);
		}

		/// <summary>
		/// Throws XmlException "Out of range" for a null cursor, so cursor loops stop on null
		/// before reading.
		/// </summary>
		internal ServiceResultCodeType2 GetServiceResultCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new ServiceResultCodeType2(curNode.InnerText);
		}

		internal ServiceResultCodeType2 GetServiceResultCode()
		{
			return GetServiceResultCodeAt(0);
		}

		internal void RemoveServiceResultCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ServiceResultCode", index);
		}

		internal void RemoveServiceResultCode()
		{
			RemoveServiceResultCodeAt(0);
		}

		/// <summary>
		/// Appends only when IsNull() is false; otherwise returns null and the tree is unchanged.
		/// </summary>
		internal XmlNode AddServiceResultCode(ServiceResultCodeType2 newValue)
		{
			if (!newValue.IsNull())
			{
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ServiceResultCode", newValue.ToString());
			}
			return null;
		}

		internal void InsertServiceResultCodeAt(ServiceResultCodeType2 newValue, int index)
		{
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ServiceResultCode", index, newValue.ToString());
			}
		}

		/// <summary>
		/// Writes newValue.ToString() at the given position with no IsNull test.
		/// </summary>
		internal void ReplaceServiceResultCodeAt(ServiceResultCodeType2 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ServiceResultCode", index, newValue.ToString());
		}

		/// <summary>
		/// CoAgent is optional, allowing 0 or 1.
		/// </summary>
		internal static int CoAgentMinCount => 0;

		internal static int CoAgentMaxCount => 1;

		internal int CoAgentCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgent");

		internal HistoryCoAgentType CoAgent => GetCoAgentAt(0);

		internal static int GetCoAgentMinCount()
		{
			return 0;
		}

		internal static int GetCoAgentMaxCount()
		{
			return 1;
		}

		internal int GetCoAgentCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgent");
		}

		internal bool HasCoAgent()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgent");
		}

		/// <summary>
		/// Creates a CoAgent element in the document that owns this node, in the messaging
		/// namespace, and wraps it; it is not attached to the tree until it is passed to
		/// AddCoAgent, InsertCoAgentAt or ReplaceCoAgentAt.
		/// </summary>
		internal HistoryCoAgentType NewCoAgent()
		{
			return new HistoryCoAgentType(domNode.OwnerDocument.CreateElement("CoAgent", "http://www.surescripts.com/messaging"));
		}

		/// <summary>
		/// Wraps the child node itself rather than its text, unlike the five text-valued getters.
		/// </summary>
		internal HistoryCoAgentType GetCoAgentAt(int index)
		{
			return new HistoryCoAgentType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgent", index));
		}

		internal XmlNode GetStartingCoAgentCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgent");
		}

		internal XmlNode GetAdvancedCoAgentCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgent", curNode);
		}

		/// <summary>
		/// Throws XmlException "Out of range" for a null cursor; otherwise wraps the cursor node
		/// itself.
		/// </summary>
		internal HistoryCoAgentType GetCoAgentValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new HistoryCoAgentType(curNode);
		}

		internal HistoryCoAgentType GetCoAgent()
		{
			return GetCoAgentAt(0);
		}

		internal void RemoveCoAgentAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgent", index);
		}

		internal void RemoveCoAgent()
		{
			RemoveCoAgentAt(0);
		}

		/// <summary>
		/// Complex children go through AppendDomElement with the wrapper object instead of a
		/// ToString() text value, and there is no IsNull test.
		/// </summary>
		internal XmlNode AddCoAgent(HistoryCoAgentType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "CoAgent", newValue);
		}

		/// <summary>
		/// Places the CoAgent wrapper at the given position among CoAgent children through
		/// InsertDomElementAt.
		/// </summary>
		internal void InsertCoAgentAt(HistoryCoAgentType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "CoAgent", index, newValue);
		}

		/// <summary>
		/// Puts the CoAgent wrapper in place of the child at the given position through
		/// ReplaceDomElementAt.
		/// </summary>
		internal void ReplaceCoAgentAt(HistoryCoAgentType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "CoAgent", index, newValue);
		}

		/// <summary>
		/// ClinicalSignificanceCode is optional, allowing 0 or 1.
		/// </summary>
		internal static int ClinicalSignificanceCodeMinCount => 0;

		internal static int ClinicalSignificanceCodeMaxCount => 1;

		internal int ClinicalSignificanceCodeCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicalSignificanceCode");

		internal ClinicalSignificanceCodeType2 ClinicalSignificanceCode => GetClinicalSignificanceCodeAt(0);

		internal static int GetClinicalSignificanceCodeMinCount()
		{
			return 0;
		}

		internal static int GetClinicalSignificanceCodeMaxCount()
		{
			return 1;
		}

		internal int GetClinicalSignificanceCodeCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicalSignificanceCode");
		}

		internal bool HasClinicalSignificanceCode()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicalSignificanceCode");
		}

		internal ClinicalSignificanceCodeType2 NewClinicalSignificanceCode()
		{
			return new ClinicalSignificanceCodeType2();
		}

		/// <summary>
		/// Wraps the text value of the index-th ClinicalSignificanceCode child in a new
		/// ClinicalSignificanceCodeType2.
		/// </summary>
		internal ClinicalSignificanceCodeType2 GetClinicalSignificanceCodeAt(int index)
		{
			return new ClinicalSignificanceCodeType2(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicalSignificanceCode", index)));
		}

		internal XmlNode GetStartingClinicalSignificanceCodeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicalSignificanceCode");
		}

		internal XmlNode GetAdvancedClinicalSignificanceCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicalSignificanceCode", curNode);
		}

		/// <summary>
		/// Throws XmlException "Out of range" for a null cursor; otherwise uses the node's
		/// InnerText.
		/// </summary>
		internal ClinicalSignificanceCodeType2 GetClinicalSignificanceCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new ClinicalSignificanceCodeType2(curNode.InnerText);
		}

		internal ClinicalSignificanceCodeType2 GetClinicalSignificanceCode()
		{
			return GetClinicalSignificanceCodeAt(0);
		}

		internal void RemoveClinicalSignificanceCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicalSignificanceCode", index);
		}

		internal void RemoveClinicalSignificanceCode()
		{
			RemoveClinicalSignificanceCodeAt(0);
		}

		/// <summary>
		/// Appends only when IsNull() is false; otherwise returns null and the tree is unchanged.
		/// </summary>
		internal XmlNode AddClinicalSignificanceCode(ClinicalSignificanceCodeType2 newValue)
		{
			if (!newValue.IsNull())
			{
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicalSignificanceCode", newValue.ToString());
			}
			return null;
		}

		internal void InsertClinicalSignificanceCodeAt(ClinicalSignificanceCodeType2 newValue, int index)
		{
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicalSignificanceCode", index, newValue.ToString());
			}
		}

		/// <summary>
		/// Writes newValue.ToString() at the given position with no IsNull test.
		/// </summary>
		internal void ReplaceClinicalSignificanceCodeAt(ClinicalSignificanceCodeType2 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicalSignificanceCode", index, newValue.ToString());
		}

		/// <summary>
		/// AcknowledgementReason is optional, allowing 0 or 1.
		/// </summary>
		internal static int AcknowledgementReasonMinCount => 0;

		internal static int AcknowledgementReasonMaxCount => 1;

		internal int AcknowledgementReasonCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "AcknowledgementReason");

		internal an__100 AcknowledgementReason => GetAcknowledgementReasonAt(0);

		internal static int GetAcknowledgementReasonMinCount()
		{
			return 0;
		}

		internal static int GetAcknowledgementReasonMaxCount()
		{
			return 1;
		}

		internal int GetAcknowledgementReasonCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "AcknowledgementReason");
		}

		internal bool HasAcknowledgementReason()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "AcknowledgementReason");
		}

		/// <summary>
		/// Returns a detached, empty an__100 value for the caller to fill before adding it.
		/// </summary>
		internal an__100 NewAcknowledgementReason()
		{
			return new an__100();
		}

		/// <summary>
		/// Wraps the text value of the index-th AcknowledgementReason child in a new an__100.
		/// </summary>
		internal an__100 GetAcknowledgementReasonAt(int index)
		{
			return new an__100(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "AcknowledgementReason", index)));
		}

		internal XmlNode GetStartingAcknowledgementReasonCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "AcknowledgementReason");
		}

		internal XmlNode GetAdvancedAcknowledgementReasonCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "AcknowledgementReason", curNode);
		}

		/// <summary>
		/// Throws XmlException "Out of range" for a null cursor; otherwise uses the node's
		/// InnerText.
		/// </summary>
		internal an__100 GetAcknowledgementReasonValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new an__100(curNode.InnerText);
		}

		internal an__100 GetAcknowledgementReason()
		{
			return GetAcknowledgementReasonAt(0);
		}

		internal void RemoveAcknowledgementReasonAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "AcknowledgementReason", index);
		}

		internal void RemoveAcknowledgementReason()
		{
			RemoveAcknowledgementReasonAt(0);
		}

		/// <summary>
		/// Appends a child holding newValue.ToString() when IsNull() is false; otherwise returns
		/// null and writes nothing.
		/// </summary>
		internal XmlNode AddAcknowledgementReason(an__100 newValue)
		{
			if (!newValue.IsNull())
			{
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "AcknowledgementReason", newValue.ToString());
			}
			return null;
		}

		/// <summary>
		/// A value for which IsNull() is true is skipped, and the caller gets no sign of it.
		/// </summary>
		internal void InsertAcknowledgementReasonAt(an__100 newValue, int index)
		{
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "AcknowledgementReason", index, newValue.ToString());
			}
		}

		/// <summary>
		/// Writes newValue.ToString() at the given position with no IsNull test, the same as the
		/// other Replace…At methods for text-valued children.
		/// </summary>
		internal void ReplaceAcknowledgementReasonAt(an__100 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "AcknowledgementReason", index, newValue.ToString());
		}
	}
}
