using System.Collections;
using System.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
  {
	/*
	  Element : MedicalEquipment
	  Namespace : urn:astm-org:CCR
	  Type :
	*/
  internal class MedicalEquipmentType:GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
		{
		/// <summary>
		/// Live view over the Equipment children. It stores nothing itself and reads the DOM
		/// through the parent that SetCollectionParents assigns.
		/// </summary>
		internal EquipmentCollection MyEquipments = new EquipmentCollection();

		internal MedicalEquipmentType(System.Xml.XmlDocument doc):base(doc)
			{
			// Required in every constructor. Without it, enumerating MyEquipments fails on a null
			// parent.
			SetCollectionParents();
			}

		internal MedicalEquipmentType(System.Xml.XmlNode node):base(node)
			{
			SetCollectionParents();
			}

		internal MedicalEquipmentType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node):base(node)
			{
			SetCollectionParents();
			}

		internal MedicalEquipmentType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI,
			string prefix, string name):base(doc, namespaceURI, prefix, name)
			{
			SetCollectionParents();
			}

		internal override void AdjustPrefix()
			{
			// Visits only Equipment elements in the CCR namespace. Each one is wrapped as
			// StructuredProductType, the same wrapper Medications uses.
			System.Xml.XmlNode el1 = GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Equipment");

			while (el1 != null)
				{
				// The element's own prefix is set before StructuredProductType adjusts the
				// elements beneath it.
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(el1, true);
				StructuredProductType el1Node = new StructuredProductType(el1);
				el1Node.AdjustPrefix();
				// The next Equipment is looked up from el1, so el1 must remain under this node
				// during its adjustment.
				el1 = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Equipment", el1);
				}

			}

		private void SetCollectionParents()
			{
			MyEquipments.Parent = this;
			}

		//	Equipment
		/// <summary>
		/// Returns the required minimum occurence of the StructuredProductType element
		/// </summary>
		/// <returns>- 1</returns>
        internal static int EquipmentMinCount
            {
            // Schema lower bound of one. RemoveEquipment can still leave zero, and nothing here
            // checks for that.
            get { return 1;}
            }

		/// <summary>
		/// Returns the required maximum occurence of the StructuredProductType element
		/// </summary>
		/// <returns> unbounded (int.MaxValue)</returns>
        internal static int EquipmentMaxCount
            {
            get { return int.MaxValue;}
            }

		/// <summary>
		/// Gets the current actual occurence of the StructuredProductType element
		/// </summary>
		/// <returns>occurence count</returns>
        internal int EquipmentCount
            {
            // Scans the children on every read. In a loop, each read is another pass.
            get { return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Equipment");}
            }

		/// <summary>
		/// Gets the 1st occurence of the StructuredProductType element
		/// </summary>
        internal StructuredProductType Equipment
            {
            // Index 0 only. With no Equipment present, the failure comes from GetDomChildAt.
            get { return GetEquipmentAt(0);}
            }

		/// <summary>
		/// Wrapper to allow explicit calls to the property.
		/// </summary>
		/// <returns>- 1.</returns>
		internal static int GetEquipmentMinCount()
		{ return 1;}

		/// <summary>
		/// Wrapper to allow explicit calls to the property.
		/// </summary>
		/// <returns> unbounded (int.MaxValue).</returns>
		internal static int GetEquipmentMaxCount()
		{ return int.MaxValue;}

		/// <summary>
		/// Wrapper to allow explicit calls to the property.
		/// </summary>
		/// <returns>occurence count.</returns>
		internal int GetEquipmentCount()
		{ return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Equipment");}

		/// <summary>
		/// Does the DOM contain at least of of these?
		/// </summary>
		/// <returns>true if at least one exist</returns>
		internal bool HasEquipment()
		{ return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Equipment");}

		/// <summary>
		/// Create a new instance of the Equipment element.
		/// </summary>
		/// <returns>a new instance</returns>
		internal StructuredProductType NewEquipment()
		{ return new StructuredProductType(this.domNode.OwnerDocument.CreateElement("Equipment", "urn:astm-org:CCR"));}

		/// <summary>
		/// Gets the indexed occurence of the StructuredProductType element
		/// </summary>
		/// <return>returns the element found, else throws System.Xml.XmlException</return>
		internal StructuredProductType GetEquipmentAt(int index)
		{ return new StructuredProductType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Equipment", index));}

		/// <summary>
		/// Get the 1st element of a set occurences
		/// Use in conjunction with GetAdvancedxxxCursor() calls to enumerate multiple occurrences
		/// of an element.
		/// NOTE: If there are no elements, this routine returns a null, so code should always
		///       test returned cursor for null.
		/// </summary>
		/// <return>an XmlNode pointing to the requested element or null if it does not exist</return>
		internal System.Xml.XmlNode GetStartingEquipmentCursor()
		{
		// Null when there is no Equipment child, so a walk must check before the first use.
		return GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Equipment");
		}

		/// <summary>
		/// Advance the specified Node (in curNode) to the next element in its set.
		/// </summary>
		/// <return>an advanced XmlNode pointing to the requested element or null if it does not exist</return>
		internal System.Xml.XmlNode GetAdvancedEquipmentCursor(System.Xml.XmlNode curNode)
		{
		return GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Equipment", curNode);
		}

		/// <summary>
		/// Return a particular element indicated by the XmlNode
		/// </summary>
		/// <param name="curNode">a valid, non-null xmlnode, otherwise will throw an Exception</param>
		/// <return>returns an element located at the XmlNode, else throws System.Xml.XmlException</return>
		internal StructuredProductType GetEquipmentValueAtCursor(System.Xml.XmlNode curNode)
		{
		// A null cursor marks the end of a walk. It throws here rather than wrapping nothing.
		if (curNode == null)
			throw new System.Xml.XmlException("Out of range");
		return new StructuredProductType(curNode);
		}

		/// <summary>
		/// Gets the 1st occurrence of the StructuredProductType element
		/// </summary>
		/// <return>returns the element found, else throws System.Xml.XmlException</return>
		internal StructuredProductType GetEquipment()
		{ return GetEquipmentAt( 0);}

		/// <summary>
		/// Removes the indexed occurence of the StructuredProductType element
		/// </summary>
		internal void RemoveEquipmentAt(int index)
		{ this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Equipment", index);}

		/// <summary>
		/// Removes the set of StructuredProductType elements within this collection.
		/// </summary>
		internal void RemoveEquipment()
		{
		// Removes index 0 until none remain, because every removal shifts the rest down. With four
		// children, index 0 is removed four times. Removing at rising indexes would skip every
		// second element.
		while (HasEquipment())
			RemoveEquipmentAt(0);
		}

		/// <summary>
		/// Append a Equipment. No checks for max occurrence are done.
		/// </summary>
		/// <param name="newValue">The item to insert</param>
		internal void AddEquipment(StructuredProductType newValue)
		{ AppendDomElement("urn:astm-org:CCR", "Equipment", newValue);}

		/// <summary>
		/// Insert a Equipment at an indexed location
		/// </summary>
		/// <param name="newValue">The item to insert</param>
		internal void InsertEquipmentAt(StructuredProductType newValue, int index)
		{ InsertDomElementAt("urn:astm-org:CCR", "Equipment", index, newValue);}

		/// <summary>
		/// Replace a Equipment at an indexed location
		/// </summary>
		/// <param name="newValue">The item to insert</param>
		internal void ReplaceEquipmentAt(StructuredProductType newValue, int index)
		{ ReplaceDomElementAt("urn:astm-org:CCR", "Equipment", index, newValue);}

//Enumerator support follows
		internal class EquipmentCollection:IEnumerable
			{
			/// <summary>
			/// Write-only link that the owning MedicalEquipmentType assigns.
			/// </summary>
			private MedicalEquipmentType parent;
			internal MedicalEquipmentType Parent { set{ parent = value;} }

			#region IEnumerable Members

			IEnumerator IEnumerable.GetEnumerator()
				{
				return (IEnumerator) GetEnumerator();
				}

			public EquipmentEnumerator GetEnumerator()
				{
				return new EquipmentEnumerator(parent);
				}

			#endregion
			}


		internal class EquipmentEnumerator:IEnumerator
			{
			private int nIndex;
			private readonly MedicalEquipmentType parent;

			public EquipmentEnumerator(MedicalEquipmentType par)
				{
				parent = par;
				// Starts before the first item. Current is valid only after MoveNext has returned
				// true.
				nIndex = -1;
				}

			public StructuredProductType Current
				{
				get
					{
					// Fetches by position from the live DOM. Changes during enumeration shift the
					// element returned.
					return parent.GetEquipmentAt(nIndex);
					}
				}

			#region IEnumerator Members

			public void Reset()
				{
				nIndex = -1;
				}

			public bool MoveNext()
				{
				nIndex ++;
				// The count is read again on every step, so the loop follows additions and
				// removals made while it runs.
				return(nIndex < parent.EquipmentCount);
				}

			object IEnumerator.Current
				{
				get
					{
					return(Current);
					}
				}

			#endregion
			}
		}
  }
