using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.Interfaces;


namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
  {
  /// Element:  Location
  /// Namespace : urn:astm-org:CCR
  /// Type: LocationType
  internal class LocationType:GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node, IDescrAddable
		{
		/// <summary>
		/// Both collections are live views over this element's Description and Actor children. They
		/// work only after SetCollectionParents has assigned the parent.
		/// </summary>
		internal DescriptionCollection MyDescriptions = new DescriptionCollection();

		internal ActorCollection MyActors = new ActorCollection();

		internal LocationType(System.Xml.XmlDocument doc):base(doc)
			{
			// Every constructor must set the collection parents. Otherwise enumerating
			// MyDescriptions or MyActors reaches a null parent.
			SetCollectionParents();
			}

		internal LocationType(System.Xml.XmlNode node):base(node)
			{
			SetCollectionParents();
			}

		internal LocationType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node):base(node)
			{
			SetCollectionParents();
			}

		internal LocationType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI,
			string prefix, string name):base(doc, namespaceURI, prefix, name)
			{
			SetCollectionParents();
			}

		internal override void AdjustPrefix()
			{
			// Description children are adjusted before Actor children. Each kind is walked
			// separately, by name, in the CCR namespace.
			System.Xml.XmlNode el1 = GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Description");

			while (el1 != null)
				{
				// The Description element's own prefix is set before its CodedDescriptionType
				// wrapper adjusts the elements beneath it.
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(el1, true);
				CodedDescriptionType el1Node = new CodedDescriptionType(el1);
				el1Node.AdjustPrefix();
				// The next Description is found relative to el1, so el1 must remain a child of
				// this node while it is adjusted.
				el1 = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Description", el1);
				}

			// Same pattern for Actor children. Other child elements are left as they are.
			System.Xml.XmlNode el2 = GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Actor");

			while (el2 != null)
				{
				// The Actor element's own prefix is set first, then ActorReferenceType handles its
				// children.
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(el2, true);
				ActorReferenceType el2Node = new ActorReferenceType(el2);
				el2Node.AdjustPrefix();
				// The next Actor is looked up from el2, so el2 must stay attached during its
				// adjustment.
				el2 = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Actor", el2);
				}

			}

		private void SetCollectionParents()
			{
			MyDescriptions.Parent = this;
			MyActors.Parent = this;
			}

		//	Description
		/// <summary>
		/// Returns the required minimum occurence of the CodedDescriptionType element
		/// </summary>
		/// <returns>- 0</returns>
        internal static int DescriptionMinCount
            {
            // Description is optional, with zero to one allowed by these bounds. A Location with
            // no Description is valid here.
            get { return 0;}
            }

		/// <summary>
		/// Returns the required maximum occurence of the CodedDescriptionType element
		/// </summary>
		/// <returns> 1</returns>
        internal static int DescriptionMaxCount
            {
            // Upper bound of one. AddDescription does not check it, so the DOM can still hold more
            // than one.
            get { return 1;}
            }

		/// <summary>
		/// Gets the current actual occurence of the CodedDescriptionType element
		/// </summary>
		/// <returns>occurence count</returns>
        internal int DescriptionCount
            {
            // Counts by scanning the children on every call. A loop that reads it each pass
            // rescans each time.
            get { return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Description");}
            }

		/// <summary>
		/// Gets the 1st occurence of the CodedDescriptionType element
		/// </summary>
        internal CodedDescriptionType Description
            {
            // Always index 0. With no Description present, the failure comes from GetDomChildAt
            // rather than a null result.
            get { return GetDescriptionAt(0);}
            }

		/// <summary>
		/// Create a new instance of the Description element.
		/// </summary>
		/// <returns>a new instance</returns>
		public CodedDescriptionType NewDescription()
		{ return new CodedDescriptionType(this.domNode.OwnerDocument.CreateElement("Description", "urn:astm-org:CCR"));}

		/// <summary>
		/// Append a Description. No checks for max occurrence are done.
		/// </summary>
		/// <param name="newValue">The item to append</param>
		public void AddDescription(CodedDescriptionType newValue)
		{ AppendDomElement("urn:astm-org:CCR", "Description", newValue);}

		/// <summary>
		/// Wrapper to allow explicit calls to the property.
		/// </summary>
		/// <returns>- 0.</returns>
		internal static int GetDescriptionMinCount()
		{ return 0;}

		/// <summary>
		/// Wrapper to allow explicit calls to the property.
		/// </summary>
		/// <returns> 1.</returns>
		internal static int GetDescriptionMaxCount()
		{ return 1;}

		/// <summary>
		/// Wrapper to allow explicit calls to the property.
		/// </summary>
		/// <returns>occurence count.</returns>
		internal int GetDescriptionCount()
		{ return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Description");}

		/// <summary>
		/// Does the DOM contain at least of of these?
		/// </summary>
		/// <returns>true if at least one exist</returns>
		internal bool HasDescription()
		{ return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Description");}

		/// <summary>
		/// Gets the indexed occurence of the CodedDescriptionType element
		/// </summary>
		/// <return>returns the element found, else throws System.Xml.XmlException</return>
		internal CodedDescriptionType GetDescriptionAt(int index)
		{ return new CodedDescriptionType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Description", index));}

		/// <summary>
		/// Get the 1st element of a set occurences
		/// Use in conjunction with GetAdvancedxxxCursor() calls to enumerate multiple occurrences
		/// of an element.
		/// NOTE: If there are no elements, this routine returns a null, so code should always
		///       test returned cursor for null.
		/// </summary>
		/// <return>an XmlNode pointing to the requested element or null if it does not exist</return>
		internal System.Xml.XmlNode GetStartingDescriptionCursor()
		{
		// Returns null when there is no Description, which is the normal case since the minimum is
		// zero.
		return GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Description");
		}

		/// <summary>
		/// Advance the specified Node (in curNode) to the next element in its set.
		/// </summary>
		/// <return>an advanced XmlNode pointing to the requested element or null if it does not exist</return>
		internal System.Xml.XmlNode GetAdvancedDescriptionCursor(System.Xml.XmlNode curNode)
		{
		return GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Description", curNode);
		}

		/// <summary>
		/// Return a particular element indicated by the XmlNode
		/// </summary>
		/// <param name="curNode">a valid, non-null xmlnode, otherwise will throw an Exception</param>
		/// <return>returns an element located at the XmlNode, else throws System.Xml.XmlException</return>
		internal CodedDescriptionType GetDescriptionValueAtCursor(System.Xml.XmlNode curNode)
		{
		// A null cursor marks the end of a walk. It throws here instead of producing an empty
		// wrapper.
		if (curNode == null)
			throw new System.Xml.XmlException("Out of range");
		return new CodedDescriptionType(curNode);
		}

		/// <summary>
		/// Gets the 1st occurrence of the CodedDescriptionType element
		/// </summary>
		/// <return>returns the element found, else throws System.Xml.XmlException</return>
		internal CodedDescriptionType GetDescription()
		{ return GetDescriptionAt( 0);}

		/// <summary>
		/// Removes the indexed occurence of the CodedDescriptionType element
		/// </summary>
		internal void RemoveDescriptionAt(int index)
		{ this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Description", index);}

		/// <summary>
		/// Removes the set CodedDescriptionType elements within this collection.
		/// </summary>
		internal void RemoveDescription()
		{
		// Removes only the first Description. With the bound of one that clears it, but any
		// further Description elements stay.
		RemoveDescriptionAt(0);
		}

		/// <summary>
		/// Insert a Description at an indexed location
		/// </summary>
		/// <param name="newValue">The item to insert</param>
		internal void InsertDescriptionAt(CodedDescriptionType newValue, int index)
		{ InsertDomElementAt("urn:astm-org:CCR", "Description", index, newValue);}

		/// <summary>
		/// Replace a Description at an indexed location
		/// </summary>
		/// <param name="newValue">The item to insert</param>
		internal void ReplaceDescriptionAt(CodedDescriptionType newValue, int index)
		{ ReplaceDomElementAt("urn:astm-org:CCR", "Description", index, newValue);}

		//	Actor
		/// <summary>
		/// Returns the required minimum occurence of the ActorReferenceType element
		/// </summary>
		/// <returns>- 0</returns>
        internal static int ActorMinCount
            {
            // Actor is optional as well. Zero Actor children passes these bounds.
            get { return 0;}
            }

		/// <summary>
		/// Returns the required maximum occurence of the ActorReferenceType element
		/// </summary>
		/// <returns> 1</returns>
        internal static int ActorMaxCount
            {
            // Upper bound of one. AddActor and InsertActorAt do not check it.
            get { return 1;}
            }

		/// <summary>
		/// Gets the current actual occurence of the ActorReferenceType element
		/// </summary>
		/// <returns>occurence count</returns>
        internal int ActorCount
            {
            // Fresh scan of the DOM on each read.
            get { return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Actor");}
            }

		/// <summary>
		/// Gets the 1st occurence of the ActorReferenceType element
		/// </summary>
        internal ActorReferenceType Actor
            {
            // Index 0 only. It needs at least one Actor, so callers should test HasActor first.
            get { return GetActorAt(0);}
            }

		/// <summary>
		/// Wrapper to allow explicit calls to the property.
		/// </summary>
		/// <returns>- 0.</returns>
		internal static int GetActorMinCount()
		{ return 0;}

		/// <summary>
		/// Wrapper to allow explicit calls to the property.
		/// </summary>
		/// <returns> 1.</returns>
		internal static int GetActorMaxCount()
		{ return 1;}

		/// <summary>
		/// Wrapper to allow explicit calls to the property.
		/// </summary>
		/// <returns>occurence count.</returns>
		internal int GetActorCount()
		{ return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Actor");}

		/// <summary>
		/// Does the DOM contain at least of of these?
		/// </summary>
		/// <returns>true if at least one exist</returns>
		internal bool HasActor()
		{ return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Actor");}

		/// <summary>
		/// Create a new instance of the Actor element.
		/// </summary>
		/// <returns>a new instance</returns>
		internal ActorReferenceType NewActor()
		{ return new ActorReferenceType(this.domNode.OwnerDocument.CreateElement("Actor", "urn:astm-org:CCR"));}

		/// <summary>
		/// Gets the indexed occurence of the ActorReferenceType element
		/// </summary>
		/// <return>returns the element found, else throws System.Xml.XmlException</return>
		internal ActorReferenceType GetActorAt(int index)
		{ return new ActorReferenceType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Actor", index));}

		/// <summary>
		/// Get the 1st element of a set occurences
		/// Use in conjunction with GetAdvancedxxxCursor() calls to enumerate multiple occurrences
		/// of an element.
		/// NOTE: If there are no elements, this routine returns a null, so code should always
		///       test returned cursor for null.
		/// </summary>
		/// <return>an XmlNode pointing to the requested element or null if it does not exist</return>
		internal System.Xml.XmlNode GetStartingActorCursor()
		{
		// Null when there is no Actor child, so callers must test before wrapping.
		return GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Actor");
		}

		/// <summary>
		/// Advance the specified Node (in curNode) to the next element in its set.
		/// </summary>
		/// <return>an advanced XmlNode pointing to the requested element or null if it does not exist</return>
		internal System.Xml.XmlNode GetAdvancedActorCursor(System.Xml.XmlNode curNode)
		{
		return GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Actor", curNode);
		}

		/// <summary>
		/// Return a particular element indicated by the XmlNode
		/// </summary>
		/// <param name="curNode">a valid, non-null xmlnode, otherwise will throw an Exception</param>
		/// <return>returns an element located at the XmlNode, else throws System.Xml.XmlException</return>
		internal ActorReferenceType GetActorValueAtCursor(System.Xml.XmlNode curNode)
		{
		// A null cursor means the walk has ended. This throws rather than wrapping null.
		if (curNode == null)
			throw new System.Xml.XmlException("Out of range");
		return new ActorReferenceType(curNode);
		}

		/// <summary>
		/// Gets the 1st occurrence of the ActorReferenceType element
		/// </summary>
		/// <return>returns the element found, else throws System.Xml.XmlException</return>
		internal ActorReferenceType GetActor()
		{ return GetActorAt( 0);}

		/// <summary>
		/// Removes the indexed occurence of the ActorReferenceType element
		/// </summary>
		internal void RemoveActorAt(int index)
		{ this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Actor", index);}

		/// <summary>
		/// Removes the set ActorReferenceType elements within this collection.
		/// </summary>
		internal void RemoveActor()
		{
		// Clears only index 0. One call empties a Location holding the single allowed Actor, but
		// leaves any extras.
		RemoveActorAt(0);
		}

		/// <summary>
		/// Append a Actor. No checks for max occurrence are done.
		/// </summary>
		/// <param name="newValue">The item to insert</param>
		internal void AddActor(ActorReferenceType newValue)
		{ AppendDomElement("urn:astm-org:CCR", "Actor", newValue);}

		/// <summary>
		/// Insert a Actor at an indexed location
		/// </summary>
		/// <param name="newValue">The item to insert</param>
		internal void InsertActorAt(ActorReferenceType newValue, int index)
		{ InsertDomElementAt("urn:astm-org:CCR", "Actor", index, newValue);}

		/// <summary>
		/// Replace a Actor at an indexed location
		/// </summary>
		/// <param name="newValue">The item to insert</param>
		internal void ReplaceActorAt(ActorReferenceType newValue, int index)
		{ ReplaceDomElementAt("urn:astm-org:CCR", "Actor", index, newValue);}

//Enumerator support follows
		internal class DescriptionCollection:IEnumerable
			{
			/// <summary>
			/// Write-only link that the owning LocationType assigns in SetCollectionParents.
			/// </summary>
			private LocationType parent;
			internal LocationType Parent { set{ parent = value;} }

			#region IEnumerable Members

			IEnumerator IEnumerable.GetEnumerator()
				{
				return (IEnumerator) GetEnumerator();
				}

			internal DescriptionEnumerator GetEnumerator()
				{
				return new DescriptionEnumerator(parent);
				}

			#endregion
			}


		internal class DescriptionEnumerator:IEnumerator
			{
			private int nIndex;
			private readonly LocationType parent;

			internal DescriptionEnumerator(LocationType par)
				{
				parent = par;
				// Positioned before the first Description. Current is valid only after MoveNext
				// has returned true.
				nIndex = -1;
				}

			internal CodedDescriptionType Current
				{
				get
					{
					// Index-based lookup on the live DOM. Changes during enumeration shift which
					// Description is returned.
					return parent.GetDescriptionAt(nIndex);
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
				// Re-reads the count each step, so enumeration ends on the current number of
				// Description children.
				return(nIndex < parent.DescriptionCount);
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

		internal class ActorCollection:IEnumerable
			{
			/// <summary>
			/// Write-only link that the owning LocationType assigns in SetCollectionParents.
			/// </summary>
			private LocationType parent;
			internal LocationType Parent { set{ parent = value;} }

			#region IEnumerable Members

			IEnumerator IEnumerable.GetEnumerator()
				{
				return (IEnumerator) GetEnumerator();
				}

			internal ActorEnumerator GetEnumerator()
				{
				return new ActorEnumerator(parent);
				}

			#endregion
			}


		internal class ActorEnumerator:IEnumerator
			{
			private int nIndex;
			private readonly LocationType parent;

			internal ActorEnumerator(LocationType par)
				{
				parent = par;
				// Positioned before the first Actor. Current is meaningful only after a successful
				// MoveNext.
				nIndex = -1;
				}

			internal ActorReferenceType Current
				{
				get
					{
					// Looks up by position in the live DOM. Inserting or removing an Actor during
					// enumeration shifts the result.
					return parent.GetActorAt(nIndex);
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
				// The count is taken anew on each step, so additions or removals during the loop
				// change where it stops.
				return(nIndex < parent.ActorCount);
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
