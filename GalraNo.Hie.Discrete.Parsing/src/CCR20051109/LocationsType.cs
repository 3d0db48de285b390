using System.Collections;
using System.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
  {
	/*
	  Element : Locations
	  Namespace : urn:astm-org:CCR
	  Type :
	*/
  internal class LocationsType:GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
		{
		/// <summary>
		/// Enumerable view over the Location children. It holds no copy of its own, and each step
		/// reads the live DOM through the parent that SetCollectionParents assigns.
		/// </summary>
		internal LocationCollection MyLocations = new LocationCollection();

		internal LocationsType(System.Xml.XmlDocument doc):base(doc)
			{
			// Every constructor must call this. Otherwise MyLocations has no parent, and
			// enumerating it fails on the first MoveNext.
			SetCollectionParents();
			}

		internal LocationsType(System.Xml.XmlNode node):base(node)
			{
			SetCollectionParents();
			}

		internal LocationsType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node):base(node)
			{
			SetCollectionParents();
			}

		internal LocationsType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI,
			string prefix, string name):base(doc, namespaceURI, prefix, name)
			{
			SetCollectionParents();
			}

		internal override void AdjustPrefix()
			{
			// Only child elements named Location in the CCR namespace are visited. Any other
			// children keep whatever prefix they already have.
			System.Xml.XmlNode el1 = GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Location");

			while (el1 != null)
				{
				// The child's own prefix is set first, then its wrapper handles the child's
				// children, so each level adjusts only its direct children.
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(el1, true);
				LocationType el1Node = new LocationType(el1);
				el1Node.AdjustPrefix();
				// The next Location is looked up relative to el1, so el1 has to stay under this
				// node while it is being adjusted.
				el1 = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Location", el1);
				}

			}

		private void SetCollectionParents()
			{
			MyLocations.Parent = this;
			}

		//	Location
		/// <summary>
		/// Returns the required minimum occurence of the LocationType element
		/// </summary>
		/// <returns>- 1</returns>
        internal static int LocationMinCount
            {
            // Schema lower bound of one. Nothing in this class enforces it, and RemoveLocation can
            // leave zero Location children.
            get { return 1;}
            }

		/// <summary>
		/// Returns the required maximum occurence of the LocationType element
		/// </summary>
		/// <returns> unbounded (int.MaxValue)</returns>
        internal static int LocationMaxCount
            {
            get { return int.MaxValue;}
            }

		/// <summary>
		/// Gets the current actual occurence of the LocationType element
		/// </summary>
		/// <returns>occurence count</returns>
        internal int LocationCount
            {
            // Scans the DOM on every call. Each use inside a loop costs a full pass over the
            // children.
            get { return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Location");}
            }

		/// <summary>
		/// Gets the 1st occurence of the LocationType element
		/// </summary>
        internal LocationType Location
            {
            get { return GetLocationAt(0);}
            }

		/// <summary>
		/// Wrapper to allow explicit calls to the property.
		/// </summary>
		/// <returns>- 1.</returns>
		internal static int GetLocationMinCount()
		{ return 1;}

		/// <summary>
		/// Wrapper to allow explicit calls to the property.
		/// </summary>
		/// <returns> unbounded (int.MaxValue).</returns>
		internal static int GetLocationMaxCount()
		{ return int.MaxValue;}

		/// <summary>
		/// Wrapper to allow explicit calls to the property.
		/// </summary>
		/// <returns>occurence count.</returns>
		internal int GetLocationCount()
		{ return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Location");}

		/// <summary>
		/// Does the DOM contain at least of of these?
		/// </summary>
		/// <returns>true if at least one exist</returns>
		internal bool HasLocation()
		{ return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Location");}

		/// <summary>
		/// Create a new instance of the Location element.
		/// </summary>
		/// <returns>a new instance</returns>
		internal LocationType NewLocation()
		{ return new LocationType(this.domNode.OwnerDocument.CreateElement("Location", "urn:astm-org:CCR"));}

		/// <summary>
		/// Gets the indexed occurence of the LocationType element
		/// </summary>
		/// <return>returns the element found, else throws System.Xml.XmlException</return>
		internal LocationType GetLocationAt(int index)
		{ return new LocationType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Location", index));}

		/// <summary>
		/// Get the 1st element of a set occurences
		/// Use in conjunction with GetAdvancedxxxCursor() calls to enumerate multiple occurrences
		/// of an element.
		/// NOTE: If there are no elements, this routine returns a null, so code should always
		///       test returned cursor for null.
		/// </summary>
		/// <return>an XmlNode pointing to the requested element or null if it does not exist</return>
		internal System.Xml.XmlNode GetStartingLocationCursor()
		{
		// Returns null when there is no Location child, so a walk must test for null before the
		// first use.
		return GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Location");
		}

		/// <summary>
		/// Advance the specified Node (in curNode) to the next element in its set.
		/// </summary>
		/// <return>an advanced XmlNode pointing to the requested element or null if it does not exist</return>
		internal System.Xml.XmlNode GetAdvancedLocationCursor(System.Xml.XmlNode curNode)
		{
		return GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Location", curNode);
		}

		/// <summary>
		/// Return a particular element indicated by the XmlNode
		/// </summary>
		/// <param name="curNode">a valid, non-null xmlnode, otherwise will throw an Exception</param>
		/// <return>returns an element located at the XmlNode, else throws System.Xml.XmlException</return>
		internal LocationType GetLocationValueAtCursor(System.Xml.XmlNode curNode)
		{
		// A null cursor is how the Starting and Advanced calls signal the end. Passing one here
		// throws instead of wrapping nothing.
		if (curNode == null)
			throw new System.Xml.XmlException("Out of range");
		return new LocationType(curNode);
		}

		/// <summary>
		/// Gets the 1st occurrence of the LocationType element
		/// </summary>
		/// <return>returns the element found, else throws System.Xml.XmlException</return>
		internal LocationType GetLocation()
		{ return GetLocationAt( 0);}

		/// <summary>
		/// Removes the indexed occurence of the LocationType element
		/// </summary>
		internal void RemoveLocationAt(int index)
		{ this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Location", index);}

		/// <summary>
		/// Removes the set of LocationType elements within this collection.
		/// </summary>
		internal void RemoveLocation()
		{
		// Index 0 is removed and the check repeated, because each removal shifts the remaining
		// Location elements down. With three children, index 0 is removed three times. Removing by
		// rising index would skip every second element.
		while (HasLocation())
			RemoveLocationAt(0);
		}

		/// <summary>
		/// Append a Location. No checks for max occurrence are done.
		/// </summary>
		/// <param name="newValue">The item to insert</param>
		internal void AddLocation(LocationType newValue)
		{ AppendDomElement("urn:astm-org:CCR", "Location", newValue);}

		/// <summary>
		/// Insert a Location at an indexed location
		/// </summary>
		/// <param name="newValue">The item to insert</param>
		internal void InsertLocationAt(LocationType newValue, int index)
		{ InsertDomElementAt("urn:astm-org:CCR", "Location", index, newValue);}

		/// <summary>
		/// Replace a Location at an indexed location
		/// </summary>
		/// <param name="newValue">The item to insert</param>
		internal void ReplaceLocationAt(LocationType newValue, int index)
		{ ReplaceDomElementAt("urn:astm-org:CCR", "Location", index, newValue);}

//Enumerator support follows
		internal class LocationCollection:IEnumerable
			{
			/// <summary>
			/// Assigned once by the owning LocationsType and write-only from outside. Every
			/// enumerator this collection creates shares this parent.
			/// </summary>
			private LocationsType parent;
			internal LocationsType Parent { set{ parent = value;} }

			#region IEnumerable Members

			IEnumerator IEnumerable.GetEnumerator()
				{
				return (IEnumerator) GetEnumerator();
				}

			internal LocationEnumerator GetEnumerator()
				{
				return new LocationEnumerator(parent);
				}

			#endregion
			}


		internal class LocationEnumerator:IEnumerator
			{
			private int nIndex;
			private readonly LocationsType parent;

			internal LocationEnumerator(LocationsType par)
				{
				parent = par;
				// Starts before the first item. Current is meaningful only after MoveNext has
				// returned true.
				nIndex = -1;
				}

			internal LocationType Current
				{
				get
					{
					// Fetched by position from the live DOM. An insert or removal during
					// enumeration changes which element this index finds.
					return parent.GetLocationAt(nIndex);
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
				// The count is read again on every step, so changes made during enumeration move
				// the stopping point. For example, if one of three Locations is removed after the
				// second step, the third step stops.
				return(nIndex < parent.LocationCount);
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
