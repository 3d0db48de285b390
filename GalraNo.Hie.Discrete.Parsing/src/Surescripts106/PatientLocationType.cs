using System;
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>
	/// Wraps one PatientLocation element; its FacilityUnit, Bed and Room children live in the
	/// surescripts messaging namespace and are read from the DOM on every call, so nothing here
	/// caches them.
	/// </summary>
	internal class PatientLocationType: Node
	{
		/// <summary>
		/// These collections hold no items of their own; each enumerator re-reads the DOM, so they
		/// stay current after adds and removes but must get their parent from SetCollectionParents
		/// before use.
		/// </summary>
		internal PatientLocationType.FacilityUnitCollection MyFacilityUnits = new PatientLocationType.FacilityUnitCollection();
		internal PatientLocationType.BedCollection MyBeds = new PatientLocationType.BedCollection();
		internal PatientLocationType.RoomCollection MyRooms = new PatientLocationType.RoomCollection();

		/// <summary>
		/// Every constructor must call SetCollectionParents, or enumerating MyFacilityUnits, MyBeds
		/// or MyRooms would use a null parent and fail on the first MoveNext.
		/// </summary>
		internal PatientLocationType(XmlDocument doc): base(doc) {SetCollectionParents();}
		internal PatientLocationType(XmlNode node): base(node) {SetCollectionParents();}
		internal PatientLocationType(Node node): base(node) {SetCollectionParents();}
		internal PatientLocationType(Document doc, String namespaceURI, String prefix, String name): base(doc, namespaceURI, prefix, name) {SetCollectionParents();}
		internal override void AdjustPrefix()
		{
			// Only FacilityUnit, Bed and Room children are visited; any other child keeps its
			// prefix untouched.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "FacilityUnit"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "FacilityUnit", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Bed"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Bed", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Room"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Room", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}
		}

		internal void SetXsiType()
		{
			// The cast assumes the wrapped node is an element; a wrapper built over a document or
			// another node kind would throw here.
			XmlElement elem = (XmlElement) domNode;
			// Writes an xsi:type attribute naming PatientLocation, in the XML Schema instance
			// namespace, so the element can stand where a base type is declared.
			elem.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "PatientLocation");
		}

		#region Sequence Element FacilityUnit
		private void SetCollectionParents()
		{
			MyFacilityUnits.Parent = this;
			MyBeds.Parent = this;
			MyRooms.Parent = this;
		}

		internal class FacilityUnitCollection: IEnumerable
		{
			PatientLocationType parent;
			internal PatientLocationType Parent {set {parent = value;}}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator) GetEnumerator();
			}
			internal PatientLocationType.FacilityUnitEnumerator GetEnumerator()
			{
				return new PatientLocationType.FacilityUnitEnumerator(parent);
			}
		}

		internal class FacilityUnitEnumerator: IEnumerator
		{
			/// <summary>
			/// Starts at -1 so the first MoveNext lands on index 0, following the IEnumerator
			/// contract; reading Current before that asks for index -1.
			/// </summary>
			int nIndex;
			readonly PatientLocationType parent;
			internal FacilityUnitEnumerator(PatientLocationType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal CodeWithOriginalText Current
			{
				get
				{
					// Each read builds a new value from the DOM, so changing the returned object
					// does not change the XML; use ReplaceFacilityUnitAt for that.
					return (parent.GetFacilityUnitAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				// The count is read again on every step, so removing children while enumerating
				// shortens the walk instead of raising an error.
				return(nIndex < parent.FacilityUnitCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}

		
		/// <summary>
		/// return the minimum number of FacilityUnit
		/// </summary>
		internal static int FacilityUnitMinCount
		{
			get
			{
				return 0;
			}
		}


		/// <summary>
		/// return the maximum number of FacilityUnit
		/// </summary>
		internal static int FacilityUnitMaxCount
		{
			get
			{
				// Schema allows at most one FacilityUnit, yet AddFacilityUnit and
				// InsertFacilityUnitAt do not check this count, so callers must keep it
				// themselves.
				return 1;
			}
		}


		/// <summary>
		/// return the count of FacilityUnit
		/// </summary>
		internal int FacilityUnitCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "FacilityUnit");
			}
		}


		/// <summary>
		/// return The value of FacilityUnit at 0
		/// </summary>
		internal CodeWithOriginalText FacilityUnit
		{
			get
			{
				// Same as GetFacilityUnit; with no FacilityUnit present the result depends on how
				// GetDomChildAt and GetDomNodeValue handle a missing child, so check
				// HasFacilityUnit first when it is optional.
				return GetFacilityUnitAt(0);
			}
		}


		/// <summary>
		/// Return the minimum number of FacilityUnit
		/// </summary>
		internal static int GetFacilityUnitMinCount()
		{
			return 0;
		}


		/// <summary>
		/// Return the maximum number of FacilityUnit
		/// </summary>
		internal static int GetFacilityUnitMaxCount()
		{
			return 1;
		}


		/// <summary>
		/// Return the count of FacilityUnit
		/// </summary>
		internal int GetFacilityUnitCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "FacilityUnit");
		}


		/// <summary>
		/// Whether FacilityUnit exists
		/// </summary>
		internal bool HasFacilityUnit()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "FacilityUnit");
		}


		/// <summary>
		/// Create a new FacilityUnit
		/// </summary>
		internal CodeWithOriginalText NewFacilityUnit()
		{
			return new CodeWithOriginalText();
		}


		/// <summary>
		/// Return The value of FacilityUnit at index
		/// </summary>
		internal CodeWithOriginalText GetFacilityUnitAt(int index)
		{
			// Index counts only FacilityUnit elements in the messaging namespace, not all
			// children; index 0 is the first FacilityUnit even if other elements come before it.
			return new CodeWithOriginalText(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FacilityUnit", index)));
		}


		/// <summary>
		/// Return The starting FacilityUnit cursor
		/// </summary>
		internal XmlNode GetStartingFacilityUnitCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "FacilityUnit");
		}


		/// <summary>
		/// Return the advanced FacilityUnit cursor
		/// </summary>
		internal XmlNode GetAdvancedFacilityUnitCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "FacilityUnit", curNode);
		}


		/// <summary>
		/// return FacilityUnit value at cursor
		/// </summary>
		internal CodeWithOriginalText GetFacilityUnitValueAtCursor(XmlNode curNode)
		{
			// A null cursor is what GetAdvancedFacilityUnitCursor returns past the last match, so
			// reading at the end raises XmlException rather than a null reference.
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			// Uses InnerText straight from the node, so text of any nested elements is joined into
			// the value.
			return new CodeWithOriginalText(curNode.InnerText);
		}


		/// <summary>
		/// Return The value of FacilityUnit at 0
		/// </summary>
		internal CodeWithOriginalText GetFacilityUnit()
		{
			return GetFacilityUnitAt(0);
		}


		/// <summary>
		/// Remove FacilityUnit at index
		/// </summary>
		internal void RemoveFacilityUnitAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FacilityUnit", index);
		}


		/// <summary>
		/// Remove FacilityUnit at 0
		/// </summary>
		internal void RemoveFacilityUnit()
		{
			RemoveFacilityUnitAt(0);
		}


		/// <summary>
		/// Append FacilityUnit
		/// </summary>
		internal XmlNode AddFacilityUnit(CodeWithOriginalText newValue)
		{
			// A null value is skipped and null returned, so callers cannot tell a skipped add from
			// a failed one except by that null.
			if (!newValue.IsNull())
			{
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "FacilityUnit", newValue.ToString());
			}
			return null;
		}


		/// <summary>
		/// Insert FacilityUnit before index
		/// </summary>
		internal void InsertFacilityUnitAt(CodeWithOriginalText newValue, int index)
		{
			// Unlike AddFacilityUnit, nothing is returned, so a null value is dropped with no sign
			// to the caller.
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FacilityUnit", index, newValue.ToString());
			}
		}


		/// <summary>
		/// Replace FacilityUnit value at index with new value
		/// </summary>
		internal void ReplaceFacilityUnitAt(CodeWithOriginalText newValue, int index)
		{
			// No null check here, unlike add and insert; a null value is passed on through
			// ToString.
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FacilityUnit", index, newValue.ToString());
		}
		#endregion
		#region Sequence Element Bed
		internal class BedCollection: IEnumerable
		{
			PatientLocationType parent;
			internal PatientLocationType Parent {set {parent = value;}}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator) GetEnumerator();
			}
			internal PatientLocationType.BedEnumerator GetEnumerator()
			{
				return new PatientLocationType.BedEnumerator(parent);
			}
		}

		internal class BedEnumerator: IEnumerator
		{
			int nIndex;
			readonly PatientLocationType parent;
			internal BedEnumerator(PatientLocationType par)
			{
				parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Beds use CodeWithOriginalText2, unlike FacilityUnit which uses CodeWithOriginalText;
			/// the two are not interchangeable in these signatures.
			/// </summary>
			internal CodeWithOriginalText2 Current
			{
				get
				{
					return (parent.GetBedAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.BedCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}

		
		/// <summary>
		/// return the minimum number of Bed
		/// </summary>
		internal static int BedMinCount
		{
			get
			{
				return 0;
			}
		}


		/// <summary>
		/// return the maximum number of Bed
		/// </summary>
		internal static int BedMaxCount
		{
			get
			{
				// At most one Bed per the schema bounds here; adds are not checked against this
				// limit.
				return 1;
			}
		}


		/// <summary>
		/// return the count of Bed
		/// </summary>
		internal int BedCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Bed");
			}
		}


		/// <summary>
		/// return The value of Bed at 0
		/// </summary>
		internal CodeWithOriginalText2 Bed
		{
			get
			{
				return GetBedAt(0);
			}
		}


		/// <summary>
		/// Return the minimum number of Bed
		/// </summary>
		internal static int GetBedMinCount()
		{
			return 0;
		}


		/// <summary>
		/// Return the maximum number of Bed
		/// </summary>
		internal static int GetBedMaxCount()
		{
			return 1;
		}


		/// <summary>
		/// Return the count of Bed
		/// </summary>
		internal int GetBedCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Bed");
		}


		/// <summary>
		/// Whether Bed exists
		/// </summary>
		internal bool HasBed()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Bed");
		}


		/// <summary>
		/// Create a new Bed
		/// </summary>
		internal CodeWithOriginalText2 NewBed()
		{
			return new CodeWithOriginalText2();
		}


		/// <summary>
		/// Return The value of Bed at index
		/// </summary>
		internal CodeWithOriginalText2 GetBedAt(int index)
		{
			return new CodeWithOriginalText2(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Bed", index)));
		}


		/// <summary>
		/// Return The starting Bed cursor
		/// </summary>
		internal XmlNode GetStartingBedCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Bed");
		}


		/// <summary>
		/// Return the advanced Bed cursor
		/// </summary>
		internal XmlNode GetAdvancedBedCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Bed", curNode);
		}


		/// <summary>
		/// return Bed value at cursor
		/// </summary>
		internal CodeWithOriginalText2 GetBedValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new CodeWithOriginalText2(curNode.InnerText);
		}


		/// <summary>
		/// Return The value of Bed at 0
		/// </summary>
		internal CodeWithOriginalText2 GetBed()
		{
			return GetBedAt(0);
		}


		/// <summary>
		/// Remove Bed at index
		/// </summary>
		internal void RemoveBedAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Bed", index);
		}


		/// <summary>
		/// Remove Bed at 0
		/// </summary>
		internal void RemoveBed()
		{
			RemoveBedAt(0);
		}


		/// <summary>
		/// Append Bed
		/// </summary>
		internal XmlNode AddBed(CodeWithOriginalText2 newValue)
		{
			// A null Bed is not appended and null is returned instead of a node.
			if (!newValue.IsNull())
			{
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Bed", newValue.ToString());
			}
			return null;
		}


		/// <summary>
		/// Insert Bed before index
		/// </summary>
		internal void InsertBedAt(CodeWithOriginalText2 newValue, int index)
		{
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Bed", index, newValue.ToString());
			}
		}


		/// <summary>
		/// Replace Bed value at index with new value
		/// </summary>
		internal void ReplaceBedAt(CodeWithOriginalText2 newValue, int index)
		{
			// Replace has no null check, so a null value reaches ToString unlike add and insert.
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Bed", index, newValue.ToString());
		}
		#endregion
		#region Sequence Element Room
		internal class RoomCollection: IEnumerable
		{
			PatientLocationType parent;
			internal PatientLocationType Parent {set {parent = value;}}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator) GetEnumerator();
			}
			internal PatientLocationType.RoomEnumerator GetEnumerator()
			{
				return new PatientLocationType.RoomEnumerator(parent);
			}
		}

		internal class RoomEnumerator: IEnumerator
		{
			int nIndex;
			readonly PatientLocationType parent;
			internal RoomEnumerator(PatientLocationType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal CodeWithOriginalText2 Current
			{
				get
				{
					return (parent.GetRoomAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				// Count is read again each step, so Room children removed mid-walk end the loop
				// early.
				return(nIndex < parent.RoomCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}

		
		/// <summary>
		/// return the minimum number of Room
		/// </summary>
		internal static int RoomMinCount
		{
			get
			{
				return 0;
			}
		}


		/// <summary>
		/// return the maximum number of Room
		/// </summary>
		internal static int RoomMaxCount
		{
			get
			{
				// At most one Room per the schema bounds here; adds are not checked against this
				// limit.
				return 1;
			}
		}


		/// <summary>
		/// return the count of Room
		/// </summary>
		internal int RoomCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Room");
			}
		}


		/// <summary>
		/// return The value of Room at 0
		/// </summary>
		internal CodeWithOriginalText2 Room
		{
			get
			{
				return GetRoomAt(0);
			}
		}


		/// <summary>
		/// Return the minimum number of Room
		/// </summary>
		internal static int GetRoomMinCount()
		{
			return 0;
		}


		/// <summary>
		/// Return the maximum number of Room
		/// </summary>
		internal static int GetRoomMaxCount()
		{
			return 1;
		}


		/// <summary>
		/// Return the count of Room
		/// </summary>
		internal int GetRoomCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Room");
		}


		/// <summary>
		/// Whether Room exists
		/// </summary>
		internal bool HasRoom()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Room");
		}


		/// <summary>
		/// Create a new Room
		/// </summary>
		internal CodeWithOriginalText2 NewRoom()
		{
			return new CodeWithOriginalText2();
		}


		/// <summary>
		/// Return The value of Room at index
		/// </summary>
		internal CodeWithOriginalText2 GetRoomAt(int index)
		{
			return new CodeWithOriginalText2(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Room", index)));
		}


		/// <summary>
		/// Return The starting Room cursor
		/// </summary>
		internal XmlNode GetStartingRoomCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Room");
		}


		/// <summary>
		/// Return the advanced Room cursor
		/// </summary>
		internal XmlNode GetAdvancedRoomCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Room", curNode);
		}


		/// <summary>
		/// return Room value at cursor
		/// </summary>
		internal CodeWithOriginalText2 GetRoomValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new CodeWithOriginalText2(curNode.InnerText);
		}


		/// <summary>
		/// Return The value of Room at 0
		/// </summary>
		internal CodeWithOriginalText2 GetRoom()
		{
			return GetRoomAt(0);
		}


		/// <summary>
		/// Remove Room at index
		/// </summary>
		internal void RemoveRoomAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Room", index);
		}


		/// <summary>
		/// Remove Room at 0
		/// </summary>
		internal void RemoveRoom()
		{
			RemoveRoomAt(0);
		}


		/// <summary>
		/// Append Room
		/// </summary>
		internal XmlNode AddRoom(CodeWithOriginalText2 newValue)
		{
			// A null Room is not appended and null is returned instead of a node.
			if (!newValue.IsNull())
			{
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Room", newValue.ToString());
			}
			return null;
		}


		/// <summary>
		/// Insert Room before index
		/// </summary>
		internal void InsertRoomAt(CodeWithOriginalText2 newValue, int index)
		{
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Room", index, newValue.ToString());
			}
		}


		/// <summary>
		/// Replace Room value at index with new value
		/// </summary>
		internal void ReplaceRoomAt(CodeWithOriginalText2 newValue, int index)
		{
			// Replace has no null check, so a null value reaches ToString unlike add and insert.
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Room", index, newValue.ToString());
		}
		#endregion
	}
}
