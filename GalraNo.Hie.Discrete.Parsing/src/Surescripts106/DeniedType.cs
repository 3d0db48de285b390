using System;
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	internal class DeniedType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
        /// <summary>
        /// Instance field initializers run before the base constructor, so these objects already
        /// exist when each constructor calls SetCollectionParents; until then their parent is null.
        /// </summary>
        internal DeniedType.DenialReasonCodeCollection MyDenialReasonCodes = new DeniedType.DenialReasonCodeCollection();
        internal DeniedType.ReferenceNumberCollection MyReferenceNumbers = new DeniedType.ReferenceNumberCollection();
        internal DeniedType.DenialReasonCollection MyDenialReasons = new DeniedType.DenialReasonCollection();
        
		#region INTERNAL CONSTRUCTORS

		/// <summary>
		/// Create a new XmlDoc rooted at a DeniedType.
		/// </summary>
		internal DeniedType(XmlDocument doc) : base(doc)
		{
			// Each constructor ends with this call, so the collection fields can enumerate as soon
			// as the object is built, whichever base constructor was used.
			SetCollectionParents();
		}

        /// <summary>
        /// Create a brand new DeniedType node from an existing XmlNode.
        /// </summary>
        internal DeniedType(XmlNode node) : base(node)
		{
			SetCollectionParents();
		}

        /// <summary>
        /// Create a new DeniedType that is a copy of an
        /// existing DeniedType node.
        /// </summary>
        internal DeniedType(Node node) : base(node)
		{
			SetCollectionParents();
		}

		/// <summary>
        /// Create a new DeniedType with the specified namespace, prefix and
		/// node name that is initially disconnected from any parents.
		/// </summary>
		internal DeniedType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
		#endregion INTERNAL CONSTRUCTORS

        #region Node depth adjusting overrides

        /// <summary>
        /// Visits every DenialReasonCode child, then every ReferenceNumber child, then every
        /// DenialReason child, each in document order, and passes each one to InternalAdjustPrefix
        /// with true. Children with other names or namespaces are not visited.
        /// </summary>
        internal override void AdjustPrefix()
		{
            // The loop ends when GetDomNextChild yields null, and it does not run at all when
            // GetDomFirstChild finds no match.
            for (XmlNode aSubnode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DenialReasonCode"); aSubnode != null; aSubnode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DenialReasonCode", aSubnode))
            {
                InternalAdjustPrefix(aSubnode, true);
            }

            for (XmlNode aSubnode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber"); aSubnode != null; aSubnode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber", aSubnode))
            {
                InternalAdjustPrefix(aSubnode, true);
            }

            for (XmlNode aSubnode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DenialReason"); aSubnode != null; aSubnode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DenialReason", aSubnode))
            {
                InternalAdjustPrefix(aSubnode, true);
            }

		}
		#endregion Node depth adjusting overrides

		#region PUBLIC METHODS

		/// <summary>
		/// Marks the element with xsi:type="DeniedType". The cast throws InvalidCastException if
		/// the wrapped DOM node is not an XmlElement.
		/// </summary>
		internal void SetXsiType()
		{
			XmlElement el = (XmlElement) this.domNode;
			// The three-argument SetAttribute places the "type" attribute in the XML Schema
			// instance namespace, so it is recognised as xsi:type whatever prefix the DOM gives
			// it.
			el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "DeniedType");
		}

		#endregion PUBLIC METHODS

		#region INTERNAL MEMBERS
		/// <summary>
		/// Gives each collection a reference to this instance. Enumerators created later read their
		/// counts and values through it.
		/// </summary>
		private void SetCollectionParents()
		{
            MyDenialReasonCodes.Parent = this;
            MyReferenceNumbers.Parent = this;
            MyDenialReasons.Parent = this;
		}

        #region DenialReasonCode MINCOUNT/MAXCOUNT REFLECTION PROPERTIES
        /// <summary>
        /// The min and max values here and in the matching Get...MinCount and Get...MaxCount
        /// methods are fixed constants. Add and Insert do not check them, so a document can hold
        /// more children than the max.
        /// </summary>
        internal static int DenialReasonCodeMinCount
        {
            get { return 0;}
        }

        internal static int DenialReasonCodeMaxCount
        {
            get { return 10;}
        }
        #endregion DenialReasonCode MINCOUNT/MAXCOUNT REFLECTION PROPERTIES

        #region DenialReasonCode COUNT REFLECTION PROPERTY
        /// <summary>
        /// Counted from the DOM on every call. DenialReasonCodeEnumerator.MoveNext relies on this,
        /// so removing or adding children during enumeration changes where it stops.
        /// </summary>
        internal int DenialReasonCodeCount
        {
            get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DenialReasonCode"); }
        }
        #endregion DenialReasonCode COUNT REFLECTION PROPERTY

        #region DenialReasonCode PROPERTY
        /// <summary>
        /// Same as GetDenialReasonCode(): always the first matching child, at index 0.
        /// </summary>
        internal Surescripts106.DenialReasonCodeType2 DenialReasonCode
        {
            get
            {
                return GetDenialReasonCodeAt(0);
            }
        }
        #endregion DenialReasonCode PROPERTY

        #region DenialReasonCode METHODS
        internal static int GetDenialReasonCodeMinCount()
        {
            return 0;
        }

        internal static int GetDenialReasonCodeMaxCount()
        {
            return 10;
        }

        internal int GetDenialReasonCodeCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DenialReasonCode");
        }

        internal bool HasDenialReasonCode()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DenialReasonCode");
        }

        internal Surescripts106.DenialReasonCodeType2 NewDenialReasonCode()
        {
            return new Surescripts106.DenialReasonCodeType2();
        }

        /// <summary>
        /// Finds the index-th DenialReasonCode child, counting only matching elements, takes its
        /// value with GetDomNodeValue and wraps it in a new DenialReasonCodeType2, so changes to
        /// the result do not write back to the DOM.
        /// </summary>
        internal Surescripts106.DenialReasonCodeType2 GetDenialReasonCodeAt(int index)
        {
            return new Surescripts106.DenialReasonCodeType2(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DenialReasonCode", index)));
        }

        /// <summary>
        /// Cursor walking: start with this, read with GetDenialReasonCodeValueAtCursor, then move
        /// on with GetAdvancedDenialReasonCodeCursor until null. This avoids repeated indexed
        /// lookups.
        /// </summary>
        internal XmlNode GetStartingDenialReasonCodeCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DenialReasonCode");
        }

        internal XmlNode GetAdvancedDenialReasonCodeCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DenialReasonCode", curNode);
        }

        /// <summary>
        /// A null cursor, which marks the end of the walk, raises XmlException("Out of range")
        /// instead of returning an empty value.
        /// </summary>
        internal Surescripts106.DenialReasonCodeType2 GetDenialReasonCodeValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            // Reads InnerText directly, unlike GetDenialReasonCodeAt, which goes through
            // GetDomNodeValue.
            return new Surescripts106.DenialReasonCodeType2(curNode.InnerText);
        }

        internal Surescripts106.DenialReasonCodeType2 GetDenialReasonCode()
        {
            return GetDenialReasonCodeAt(0);
        }

        internal void RemoveDenialReasonCodeAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DenialReasonCode", index);
        }

        /// <summary>
        /// Removes at index 0 until none remain, so with 3 children the loop runs three times and
        /// the count goes 3, 2, 1, 0. With no children it does nothing.
        /// </summary>
        internal void RemoveDenialReasonCode()
        {
            while (HasDenialReasonCode())
            {
                RemoveDenialReasonCodeAt(0);
            }
        }

        /// <summary>
        /// Returns null and changes nothing when the value reports IsNull. Otherwise it appends a
        /// new child whose text is the value's ToString and returns the created node.
        /// </summary>
        internal XmlNode AddDenialReasonCode(Surescripts106.DenialReasonCodeType2 newValue)
        {
            if (newValue.IsNull())
            {
                return null;
            }
            // Appending puts the new code after any existing DenialReasonCode children, so it gets
            // index DenialReasonCodeCount - 1.
            return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DenialReasonCode", newValue.ToString());
        }

        internal void InsertDenialReasonCodeAt(Surescripts106.DenialReasonCodeType2 newValue, int index)
        {
            if (newValue.IsNull())
            {
                return;
            }
            InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DenialReasonCode", index, newValue.ToString());
        }

        /// <summary>
        /// Unlike Add and Insert, this has no IsNull check, so the value's ToString text is written
        /// whatever it is.
        /// </summary>
        internal void ReplaceDenialReasonCodeAt(Surescripts106.DenialReasonCodeType2 newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DenialReasonCode", index, newValue.ToString());
        }
        #endregion DenialReasonCode METHODS
        #region ReferenceNumber MINCOUNT/MAXCOUNT REFLECTION PROPERTIES
        internal static int ReferenceNumberMinCount
        {
            get { return 0;}
        }

        /// <summary>
        /// A max of 1 is why RemoveReferenceNumber removes only index 0 and does not loop.
        /// </summary>
        internal static int ReferenceNumberMaxCount
        {
            get { return 1;}
        }
        #endregion ReferenceNumber MINCOUNT/MAXCOUNT REFLECTION PROPERTIES

        #region ReferenceNumber COUNT REFLECTION PROPERTY
        internal int ReferenceNumberCount
        {
            get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber"); }
        }
        #endregion ReferenceNumber COUNT REFLECTION PROPERTY

        #region ReferenceNumber PROPERTY
        /// <summary>
        /// Reads index 0, like GetReferenceNumber(), returning the value as a new an__35 wrapper.
        /// </summary>
        internal Surescripts106.an__35 ReferenceNumber
        {
            get
            {
                return GetReferenceNumberAt(0);
            }
        }
        #endregion ReferenceNumber PROPERTY

        #region ReferenceNumber METHODS
        internal static int GetReferenceNumberMinCount()
        {
            return 0;
        }

        internal static int GetReferenceNumberMaxCount()
        {
            return 1;
        }

        internal int GetReferenceNumberCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber");
        }

        internal bool HasReferenceNumber()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber");
        }

        internal Surescripts106.an__35 NewReferenceNumber()
        {
            return new Surescripts106.an__35();
        }

        internal Surescripts106.an__35 GetReferenceNumberAt(int index)
        {
            return new Surescripts106.an__35(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber", index)));
        }

        internal XmlNode GetStartingReferenceNumberCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber");
        }

        internal XmlNode GetAdvancedReferenceNumberCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber", curNode);
        }

        internal Surescripts106.an__35 GetReferenceNumberValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            return new Surescripts106.an__35(curNode.InnerText);
        }

        internal Surescripts106.an__35 GetReferenceNumber()
        {
            return GetReferenceNumberAt(0);
        }

        internal void RemoveReferenceNumberAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber", index);
        }

        /// <summary>
        /// Removes just the element at index 0. If several ReferenceNumber children exist, the
        /// others stay, unlike RemoveDenialReasonCode, which loops until none remain.
        /// </summary>
        internal void RemoveReferenceNumber()
        {
            RemoveReferenceNumberAt(0);
        }

        /// <summary>
        /// A value that reports IsNull adds nothing and returns null, so callers can tell that no
        /// node was created.
        /// </summary>
        internal XmlNode AddReferenceNumber(Surescripts106.an__35 newValue)
        {
            if (newValue.IsNull())
            {
                return null;
            }
            return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber", newValue.ToString());
        }

        internal void InsertReferenceNumberAt(Surescripts106.an__35 newValue, int index)
        {
            if (newValue.IsNull())
            {
                return;
            }
            InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber", index, newValue.ToString());
        }

        /// <summary>
        /// Writes newValue.ToString() into the existing child at index without the IsNull check
        /// that Add and Insert make.
        /// </summary>
        internal void ReplaceReferenceNumberAt(Surescripts106.an__35 newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber", index, newValue.ToString());
        }
        #endregion ReferenceNumber METHODS
        #region DenialReason MINCOUNT/MAXCOUNT REFLECTION PROPERTIES
        internal static int DenialReasonMinCount
        {
            get { return 0;}
        }

        internal static int DenialReasonMaxCount
        {
            get { return 1;}
        }
        #endregion DenialReason MINCOUNT/MAXCOUNT REFLECTION PROPERTIES

        #region DenialReason COUNT REFLECTION PROPERTY
        internal int DenialReasonCount
        {
            get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DenialReason"); }
        }
        #endregion DenialReason COUNT REFLECTION PROPERTY

        #region DenialReason PROPERTY
        /// <summary>
        /// Always the first DenialReason child, wrapped as an__70; same as GetDenialReason().
        /// </summary>
        internal Surescripts106.an__70 DenialReason
        {
            get
            {
                return GetDenialReasonAt(0);
            }
        }
        #endregion DenialReason PROPERTY

        #region DenialReason METHODS
        internal static int GetDenialReasonMinCount()
        {
            return 0;
        }

        internal static int GetDenialReasonMaxCount()
        {
            return 1;
        }

        internal int GetDenialReasonCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DenialReason");
        }

        internal bool HasDenialReason()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DenialReason");
        }

        internal Surescripts106.an__70 NewDenialReason()
        {
            return new Surescripts106.an__70();
        }

        internal Surescripts106.an__70 GetDenialReasonAt(int index)
        {
            return new Surescripts106.an__70(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DenialReason", index)));
        }

        internal XmlNode GetStartingDenialReasonCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DenialReason");
        }

        internal XmlNode GetAdvancedDenialReasonCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DenialReason", curNode);
        }

        /// <summary>
        /// A null cursor raises XmlException("Out of range"). Otherwise the node's InnerText
        /// becomes the an__70 value.
        /// </summary>
        internal Surescripts106.an__70 GetDenialReasonValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            return new Surescripts106.an__70(curNode.InnerText);
        }

        internal Surescripts106.an__70 GetDenialReason()
        {
            return GetDenialReasonAt(0);
        }

        internal void RemoveDenialReasonAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DenialReason", index);
        }

        /// <summary>
        /// Removes only index 0, which clears DenialReason when at most one is present, as
        /// DenialReasonMaxCount allows.
        /// </summary>
        internal void RemoveDenialReason()
        {
            RemoveDenialReasonAt(0);
        }

        /// <summary>
        /// Same rule as the other Add methods: IsNull values are skipped and null is returned.
        /// Other values are appended as the last DenialReason child.
        /// </summary>
        internal XmlNode AddDenialReason(Surescripts106.an__70 newValue)
        {
            if (newValue.IsNull())
            {
                return null;
            }
            return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DenialReason", newValue.ToString());
        }

        internal void InsertDenialReasonAt(Surescripts106.an__70 newValue, int index)
        {
            if (newValue.IsNull())
            {
                return;
            }
            InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DenialReason", index, newValue.ToString());
        }

        internal void ReplaceDenialReasonAt(Surescripts106.an__70 newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DenialReason", index, newValue.ToString());
        }
        #endregion DenialReason METHODS
		#endregion INTERNAL MEMBERS

        #region Subnode Collections
        /// <summary>
        /// Lets foreach run over the DenialReasonCode children. It holds no values itself and only
        /// creates enumerators bound to the parent DeniedType.
        /// </summary>
        internal class DenialReasonCodeCollection:IEnumerable 
        {
            private DeniedType parent;
            /// <summary>
            /// Write-only. It is set once per DeniedType by SetCollectionParents.
            /// </summary>
            internal DeniedType Parent{set{parent = value;}}
            System.Collections.IEnumerator IEnumerable.GetEnumerator() 
            {
                return GetEnumerator();
            }	

            /// <summary>
            /// A new enumerator for each call, each starting before the first element, so separate
            /// loops do not share a position.
            /// </summary>
            internal DenialReasonCodeEnumerator GetEnumerator() 
            {
                return new DenialReasonCodeEnumerator(parent);
            }	
        }

        /// <summary>
        /// Walks DenialReasonCode children by index. Each read and each end check asks the parent
        /// DOM again, so no snapshot is taken.
        /// </summary>
        internal class DenialReasonCodeEnumerator : IEnumerator 
        {
            private readonly DeniedType parent;
            private int nIndex;

            internal  DenialReasonCodeEnumerator(DeniedType par) 
            {
                parent = par;
                // Starting at -1 means the first MoveNext moves to index 0. Reading Current before
                // that would ask for index -1.
                nIndex = -1;
            }
            /// <summary>
            /// Each read builds a fresh DenialReasonCodeType2 from the element at nIndex through
            /// the parent.
            /// </summary>
            internal DenialReasonCodeType2 Current 
            {
                get { return parent.GetDenialReasonCodeAt(nIndex);}
            }
            public void Reset() 
            {
                nIndex = -1;
            }

            /// <summary>
            /// With 2 DenialReasonCode children, successive calls give index 0 (true), 1 (true) and
            /// 2 (false), so two values are produced.
            /// </summary>
            public bool MoveNext() 
            {
                nIndex++;
                // Compared against the live count, so removing children mid-loop can end the loop
                // early or skip elements.
                return(nIndex < parent.DenialReasonCodeCount);
            }

            Object IEnumerator.Current 
            {
                get { return Current; }
            }
        }
        /// <summary>
        /// Foreach support for ReferenceNumber children, working the same way as
        /// DenialReasonCodeCollection. The parent must be set before enumerating.
        /// </summary>
        internal class ReferenceNumberCollection:IEnumerable 
        {
            private DeniedType parent;
            internal DeniedType Parent{set{parent = value;}}
            System.Collections.IEnumerator IEnumerable.GetEnumerator() 
            {
                return GetEnumerator();
            }	

            internal ReferenceNumberEnumerator GetEnumerator() 
            {
                return new ReferenceNumberEnumerator(parent);
            }	
        }

        /// <summary>
        /// Index-based enumerator over ReferenceNumber children. It starts at -1, and Reset returns
        /// it there.
        /// </summary>
        internal class ReferenceNumberEnumerator : IEnumerator 
        {
            private readonly DeniedType parent;
            private int nIndex;

            internal  ReferenceNumberEnumerator(DeniedType par) 
            {
                parent = par;
                nIndex = -1;
            }
            internal an__35 Current 
            {
                get { return parent.GetReferenceNumberAt(nIndex);}
            }
            public void Reset() 
            {
                nIndex = -1;
            }

            public bool MoveNext() 
            {
                nIndex++;
                // With no ReferenceNumber child, the first call gives index 0 < 0, false, so
                // foreach runs zero times.
                return(nIndex < parent.ReferenceNumberCount);
            }

            Object IEnumerator.Current 
            {
                get { return Current; }
            }
        }
        /// <summary>
        /// Foreach support for DenialReason children. Each enumerator it returns reads from the
        /// parent set by SetCollectionParents.
        /// </summary>
        internal class DenialReasonCollection:IEnumerable 
        {
            private DeniedType parent;
            internal DeniedType Parent{set{parent = value;}}
            System.Collections.IEnumerator IEnumerable.GetEnumerator() 
            {
                return GetEnumerator();
            }	

            internal DenialReasonEnumerator GetEnumerator() 
            {
                return new DenialReasonEnumerator(parent);
            }	
        }

        /// <summary>
        /// Index-based enumerator over DenialReason children, reading through the parent on every
        /// step.
        /// </summary>
        internal class DenialReasonEnumerator : IEnumerator 
        {
            private readonly DeniedType parent;
            private int nIndex;

            internal  DenialReasonEnumerator(DeniedType par) 
            {
                parent = par;
                nIndex = -1;
            }
            internal an__70 Current 
            {
                // Builds a new an__70 from the DenialReason child at the current index each time
                // it is read.
                get { return parent.GetDenialReasonAt(nIndex);}
            }
            public void Reset() 
            {
                nIndex = -1;
            }

            public bool MoveNext() 
            {
                nIndex++;
                // Because DenialReason allows at most one element, a normal document yields at
                // most one value before this returns false.
                return(nIndex < parent.DenialReasonCount);
            }

            Object IEnumerator.Current 
            {
                get { return Current; }
            }
        }
        #endregion Subnode Collections
	}
}
