using System.Collections;
using System.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
  {
	/*
	  Element : Medications
	  Namespace : urn:astm-org:CCR
	  Type :
	*/
  internal class MedicationsType2:GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
		{
		/// <summary>
		/// Live view over the Medication children. Enumeration reads the DOM through the parent
		/// that SetCollectionParents assigns.
		/// </summary>
		internal MedicationCollection MyMedications = new MedicationCollection();

		internal MedicationsType2(System.Xml.XmlDocument doc):base(doc)
			{
			// Every constructor must set the collection parent. Otherwise MyMedications fails when
			// enumerated.
			SetCollectionParents();
			}

		internal MedicationsType2(System.Xml.XmlNode node):base(node)
			{
			SetCollectionParents();
			}

		internal MedicationsType2(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node):base(node)
			{
			SetCollectionParents();
			}

		internal MedicationsType2(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI,
			string prefix, string name):base(doc, namespaceURI, prefix, name)
			{
			SetCollectionParents();
			}

		internal override void AdjustPrefix()
			{
			// Walks only Medication elements in the CCR namespace. Each is treated as
			// StructuredProductType, the same wrapper as Equipment.
			System.Xml.XmlNode el1 = GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Medication");

			while (el1 != null)
				{
				// The element's own prefix is set before its StructuredProductType wrapper adjusts
				// the elements beneath it.
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(el1, true);
				StructuredProductType el1Node = new StructuredProductType(el1);
				el1Node.AdjustPrefix();
				// The next Medication is found relative to el1, so el1 must stay attached while it
				// is adjusted.
				el1 = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Medication", el1);
				}

			}

		private void SetCollectionParents()
			{
			MyMedications.Parent = this;
			}

		//	Medication
		/// <summary>
		/// Returns the required minimum occurence of the StructuredProductType element
		/// </summary>
		/// <returns>- 1</returns>
        internal static int MedicationMinCount
            {
            // Schema lower bound of one. RemoveMedication can still leave zero, and no code here
            // prevents it.
            get { return 1;}
            }

		/// <summary>
		/// Returns the required maximum occurence of the StructuredProductType element
		/// </summary>
		/// <returns> unbounded (int.MaxValue)</returns>
        internal static int MedicationMaxCount
            {
            get { return int.MaxValue;}
            }

		/// <summary>
		/// Gets the current actual occurence of the StructuredProductType element
		/// </summary>
		/// <returns>occurence count</returns>
        internal int MedicationCount
            {
            // Counts with a fresh scan on each call, so reading it inside a loop repeats the scan.
            get { return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Medication");}
            }

		/// <summary>
		/// Gets the 1st occurence of the StructuredProductType element
		/// </summary>
        internal StructuredProductType Medication
            {
            // Always index 0, so it needs at least one Medication. Test HasMedication first.
            get { return GetMedicationAt(0);}
            }

		/// <summary>
		/// Wrapper to allow explicit calls to the property.
		/// </summary>
		/// <returns>- 1.</returns>
		internal static int GetMedicationMinCount()
		{ return 1;}

		/// <summary>
		/// Wrapper to allow explicit calls to the property.
		/// </summary>
		/// <returns> unbounded (int.MaxValue).</returns>
		internal static int GetMedicationMaxCount()
		{ return int.MaxValue;}

		/// <summary>
		/// Wrapper to allow explicit calls to the property.
		/// </summary>
		/// <returns>occurence count.</returns>
		internal int GetMedicationCount()
		{ return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Medication");}

		/// <summary>
		/// Does the DOM contain at least of of these?
		/// </summary>
		/// <returns>true if at least one exist</returns>
		internal bool HasMedication()
		{ return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Medication");}

		/// <summary>
		/// Create a new instance of the Medication element.
		/// </summary>
		/// <returns>a new instance</returns>
		internal StructuredProductType NewMedication()
		{ return new StructuredProductType(this.domNode.OwnerDocument.CreateElement("Medication", "urn:astm-org:CCR"));}

		/// <summary>
		/// Gets the indexed occurence of the StructuredProductType element
		/// </summary>
		/// <return>returns the element found, else throws System.Xml.XmlException</return>
		internal StructuredProductType GetMedicationAt(int index)
		{ return new StructuredProductType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Medication", index));}

		/// <summary>
		/// Get the 1st element of a set occurences
		/// Use in conjunction with GetAdvancedxxxCursor() calls to enumerate multiple occurrences
		/// of an element.
		/// NOTE: If there are no elements, this routine returns a null, so code should always
		///       test returned cursor for null.
		/// </summary>
		/// <return>an XmlNode pointing to the requested element or null if it does not exist</return>
		internal System.Xml.XmlNode GetStartingMedicationCursor()
		{
		// Returns null when there are no Medication children, so callers must check before
		// wrapping.
		return GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Medication");
		}

		/// <summary>
		/// Advance the specified Node (in curNode) to the next element in its set.
		/// </summary>
		/// <return>an advanced XmlNode pointing to the requested element or null if it does not exist</return>
		internal System.Xml.XmlNode GetAdvancedMedicationCursor(System.Xml.XmlNode curNode)
		{
		return GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Medication", curNode);
		}

		/// <summary>
		/// Return a particular element indicated by the XmlNode
		/// </summary>
		/// <param name="curNode">a valid, non-null xmlnode, otherwise will throw an Exception</param>
		/// <return>returns an element located at the XmlNode, else throws System.Xml.XmlException</return>
		internal StructuredProductType GetMedicationValueAtCursor(System.Xml.XmlNode curNode)
		{
		// A null cursor signals that the walk has ended. This throws instead of wrapping null.
		if (curNode == null)
			throw new System.Xml.XmlException("Out of range");
		return new StructuredProductType(curNode);
		}

		/// <summary>
		/// Gets the 1st occurrence of the StructuredProductType element
		/// </summary>
		/// <return>returns the element found, else throws System.Xml.XmlException</return>
		internal StructuredProductType GetMedication()
		{ return GetMedicationAt( 0);}

		/// <summary>
		/// Removes the indexed occurence of the StructuredProductType element
		/// </summary>
		internal void RemoveMedicationAt(int index)
		{ this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Medication", index);}

		/// <summary>
		/// Removes the set of StructuredProductType elements within this collection.
		/// </summary>
		internal void RemoveMedication()
		{
		// Removes at index 0 until none remain, because removal shifts the later Medication
		// elements down. With two children, index 0 is removed twice. Removing at rising indexes
		// would leave every second one behind.
		while (HasMedication())
			RemoveMedicationAt(0);
		}

		/// <summary>
		/// Append a Medication. No checks for max occurrence are done.
		/// </summary>
		/// <param name="newValue">The item to insert</param>
		internal void AddMedication(StructuredProductType newValue)
		{ AppendDomElement("urn:astm-org:CCR", "Medication", newValue);}

		/// <summary>
		/// Insert a Medication at an indexed location
		/// </summary>
		/// <param name="newValue">The item to insert</param>
		internal void InsertMedicationAt(StructuredProductType newValue, int index)
		{ InsertDomElementAt("urn:astm-org:CCR", "Medication", index, newValue);}

		/// <summary>
		/// Replace a Medication at an indexed location
		/// </summary>
		/// <param name="newValue">The item to insert</param>
		internal void ReplaceMedicationAt(StructuredProductType newValue, int index)
		{ ReplaceDomElementAt("urn:astm-org:CCR", "Medication", index, newValue);}

//Enumerator support follows
		internal class MedicationCollection:IEnumerable
			{
			/// <summary>
			/// Write-only link that the owning MedicationsType2 assigns.
			/// </summary>
			private MedicationsType2 parent;
			internal MedicationsType2 Parent { set{ parent = value;} }

			#region IEnumerable Members

			IEnumerator IEnumerable.GetEnumerator()
				{
				return (IEnumerator) GetEnumerator();
				}

			public MedicationEnumerator GetEnumerator()
				{
				return new MedicationEnumerator(parent);
				}

			#endregion
			}


		internal class MedicationEnumerator:IEnumerator
			{
			private int nIndex;
			private readonly MedicationsType2 parent;

			internal MedicationEnumerator(MedicationsType2 par)
				{
				parent = par;
				// Positioned before the first Medication. Current is meaningful only after
				// MoveNext has returned true.
				nIndex = -1;
				}

			public StructuredProductType Current
				{
				get
					{
					// Positional lookup in the live DOM. Inserts or removals during enumeration
					// shift the result.
					return parent.GetMedicationAt(nIndex);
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
				// The count is re-read on each step, so the end of enumeration tracks the current
				// number of Medication children.
				return(nIndex < parent.MedicationCount);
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
