/*
 * Gives typed access to an XML element whose children in the Surescripts messaging namespace are
 * DenialReasonCode (0 to 10), ReferenceNumber (0 to 1) and DenialReason (0 to 1). Nothing is
 * cached: every count, read, cursor step, add, insert, replace and remove goes straight to the
 * wrapped DOM node through base Node helpers keyed by namespace and local name. Reads wrap the
 * child's text in a fresh value object. The three nested collections hold only a back-reference to
 * the owner, set by every constructor, and their enumerators fetch live children by index on each
 * step.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	using System;
	using System.Xml;
	using System.Collections;
	using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

	/// <summary>
	/// A class implementing the complex type DeniedNewRxToFollowType.
	/// </summary>
	internal class DeniedNewRxToFollowType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		#region Constructors
		/// <summary>
		/// Each constructor ends by pointing the three collection fields at this instance; without
		/// it their enumerators would hold a null parent and fail with NullReferenceException on
		/// the first MoveNext.
		/// </summary>
		internal DeniedNewRxToFollowType(XmlDocument doc):base(doc)
		{
			SetCollectionParents();
		}

		internal DeniedNewRxToFollowType(XmlNode node):base(node)
		{
			SetCollectionParents();
		}

		internal DeniedNewRxToFollowType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node):base(node)
		{
			SetCollectionParents();
		}

		internal DeniedNewRxToFollowType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name):base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
		#endregion

		#region Methods
		/// <summary>
		/// Visits every DenialReasonCode, then every ReferenceNumber, then every DenialReason child
		/// in the messaging namespace and passes each to InternalAdjustPrefix with true; each loop
		/// ends when the next-child lookup yields null.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// Override the base class to adjust the prefix for our children
			{
				for (XmlNode node = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
				 "http://www.surescripts.com/messaging", "DenialReasonCode");
				    node != null;
				    node = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
				    "http://www.surescripts.com/messaging", "DenialReasonCode", node))
				{
				    InternalAdjustPrefix(node, true);
				}
			}
			{
				for (XmlNode node = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
				 "http://www.surescripts.com/messaging", "ReferenceNumber");
				    node != null;
				    node = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
				    "http://www.surescripts.com/messaging", "ReferenceNumber", node))
				{
				    InternalAdjustPrefix(node, true);
				}
			}
			{
				for (XmlNode node = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
				 "http://www.surescripts.com/messaging", "DenialReason");
				    node != null;
				    node = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
				    "http://www.surescripts.com/messaging", "DenialReason", node))
				{
				    InternalAdjustPrefix(node, true);
				}
			}
		}

		/// <summary>
		/// Set the xsi:type attribute for this element
		/// </summary>
        internal void SetXsiType()
		{
		    // The cast throws InvalidCastException when the wrapped node is not an element.
		    XmlElement el = (XmlElement) domNode;
			// Sets type in the XML Schema instance namespace to the literal name of this complex
			// type, replacing any xsi:type value already on the element.
			el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "DeniedNewRxToFollowType");
		}
		#endregion

		#region Members
		/// <summary>
		/// These collection objects store no items; they only give foreach access to the matching
		/// children of the owning node, once SetCollectionParents has set their Parent.
		/// </summary>
		internal DenialReasonCodeCollection MyDenialReasonCodes = new DenialReasonCodeCollection();
		internal ReferenceNumberCollection MyReferenceNumbers = new ReferenceNumberCollection();
		internal DenialReasonCollection MyDenialReasons = new DenialReasonCollection();
		#endregion

		#region Complex Type Collections
        /// <summary>
        /// Must run from every constructor, since the write-only Parent setters are the only way
        /// the collections learn their owner.
        /// </summary>
        void SetCollectionParents()
        {
            this.MyDenialReasonCodes.Parent = this;
            this.MyReferenceNumbers.Parent = this;
            this.MyDenialReasons.Parent = this;
        }

        /// <summary>
        /// GetEnumerator hands out a new enumerator on each call, so separate loops over the same
        /// collection keep independent positions.
        /// </summary>
        internal class DenialReasonCodeCollection : System.Collections.IEnumerable
        {
        	#region Constructor
        	public DenialReasonCodeCollection():base()
        	{
        	}
        	#endregion
            #region Members
            DeniedNewRxToFollowType parent;
            internal DeniedNewRxToFollowType Parent
            {
                set { this.parent = value; }
            }
            #endregion

            #region IEnumerable Members

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal DenialReasonCodeEnumerator GetEnumerator()
            {
                return new DenialReasonCodeEnumerator(parent);
            }

            #endregion
        }
        /// <summary>
        /// The position starts at -1 and MoveNext increments before comparing with the live
        /// DenialReasonCodeCount, so with two children it returns true for indexes 0 and 1 and
        /// false at 2.
        /// </summary>
        internal class DenialReasonCodeEnumerator : System.Collections.IEnumerator
        {
            #region Members
            private readonly DeniedNewRxToFollowType parent;
            private int nIndex;
            #endregion

            #region Constructor
            internal DenialReasonCodeEnumerator(DeniedNewRxToFollowType par)
            {
                this.parent = par;
                this.nIndex = -1;
            }

            #endregion

            #region IEnumerator Members
            /// <summary>
            /// Each read builds a new DenialReasonCodeType3 from the child at the current index, so
            /// reading Current twice yields two separate objects with the same text.
            /// </summary>
            internal  DenialReasonCodeType3 Current
            {
                get
                {
                    return parent.GetDenialReasonCodeAt(this.nIndex);
                }
            }

            /// <summary>
            /// Returns to the before-first position so the next MoveNext lands on index 0.
            /// </summary>
            public void Reset()
            {
                this.nIndex = -1;
            }

            public bool MoveNext()
            {
                this.nIndex++;
                // The count is re-read on every step, so children added or removed during a loop
                // change where iteration stops.
                return this.nIndex < this.parent.DenialReasonCodeCount;
            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
            #endregion
        }

        internal class ReferenceNumberCollection : System.Collections.IEnumerable
        {
        	#region Constructor
        	public ReferenceNumberCollection():base()
        	{
        	}
        	#endregion
            #region Members
            DeniedNewRxToFollowType parent;
            internal DeniedNewRxToFollowType Parent
            {
                set { this.parent = value; }
            }
            #endregion

            #region IEnumerable Members

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal ReferenceNumberEnumerator GetEnumerator()
            {
                return new ReferenceNumberEnumerator(parent);
            }

            #endregion
        }
        /// <summary>
        /// Uses the same before-first scheme as the DenialReasonCode enumerator; a document within
        /// the 0 to 1 facet gives at most one true from MoveNext.
        /// </summary>
        internal class ReferenceNumberEnumerator : System.Collections.IEnumerator
        {
            #region Members
            private readonly DeniedNewRxToFollowType parent;
            private int nIndex;
            #endregion

            #region Constructor
            internal ReferenceNumberEnumerator(DeniedNewRxToFollowType par)
            {
                this.parent = par;
                this.nIndex = -1;
            }

            #endregion

            #region IEnumerator Members
            /// <summary>
            /// Builds a new an__35 from the text of the child at nIndex on every access.
            /// </summary>
            internal  an__35 Current
            {
                get
                {
                    return parent.GetReferenceNumberAt(this.nIndex);
                }
            }

            public void Reset()
            {
                this.nIndex = -1;
            }

            public bool MoveNext()
            {
                this.nIndex++;
                // Compared against ReferenceNumberCount, which is counted from the DOM again on
                // each step.
                return this.nIndex < this.parent.ReferenceNumberCount;
            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
            #endregion
        }

        internal class DenialReasonCollection : System.Collections.IEnumerable
        {
        	#region Constructor
        	public DenialReasonCollection():base()
        	{
        	}
        	#endregion
            #region Members
            DeniedNewRxToFollowType parent;
            internal DeniedNewRxToFollowType Parent
            {
                set { this.parent = value; }
            }
            #endregion

            #region IEnumerable Members

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal DenialReasonEnumerator GetEnumerator()
            {
                return new DenialReasonEnumerator(parent);
            }

            #endregion
        }
        /// <summary>
        /// Same before-first scheme, walking DenialReason children of the parent.
        /// </summary>
        internal class DenialReasonEnumerator : System.Collections.IEnumerator
        {
            #region Members
            private readonly DeniedNewRxToFollowType parent;
            private int nIndex;
            #endregion

            #region Constructor
            internal DenialReasonEnumerator(DeniedNewRxToFollowType par)
            {
                this.parent = par;
                this.nIndex = -1;
            }

            #endregion

            #region IEnumerator Members
            /// <summary>
            /// Builds a new an__70 from the child's value each time it is read.
            /// </summary>
            internal  an__70 Current
            {
                get
                {
                    return parent.GetDenialReasonAt(this.nIndex);
                }
            }

            public void Reset()
            {
                this.nIndex = -1;
            }

            public bool MoveNext()
            {
                this.nIndex++;
                // Stops once nIndex reaches the current DenialReasonCount; further calls keep
                // incrementing and keep returning false unless children are added meanwhile.
                return this.nIndex < this.parent.DenialReasonCount;
            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
            #endregion
        }

		#endregion

		#region miscellaneous schema facets
        /// <summary>
        /// The bounds of 0 to 10 DenialReasonCode children are reported here and by
        /// GetDenialReasonCodeMinCount and GetDenialReasonCodeMaxCount; AddDenialReasonCode and
        /// InsertDenialReasonCodeAt do not consult them.
        /// </summary>
        internal static int DenialReasonCodeMinCount
        {
        	get { return 0; }
        }

        internal static int DenialReasonCodeMaxCount
        {
        	get { return 10; }
        }


        /// <summary>
        /// Counts DenialReasonCode elements in the messaging namespace from the DOM on each call;
        /// GetDenialReasonCodeCount returns the same figure.
        /// </summary>
        internal int DenialReasonCodeCount
        {
        	get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DenialReasonCode"); }
        }

        /// <summary>
        /// Return the value of the first DenialReasonCode element.
        /// </summary>
        /// <returns>DenialReasonCodeType3</returns>
        internal DenialReasonCodeType3 DenialReasonCode
        {
        	// Reads index 0 like GetDenialReasonCode; check HasDenialReasonCode first when the
        	// element may be absent.
        	get { return GetDenialReasonCodeAt(0); }
        }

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
        	return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DenialReasonCode");
        }

        internal bool HasDenialReasonCode()
        {
        	return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DenialReasonCode");
        }

        /// <summary>
        /// Returns a value built by the parameterless constructor, which skips Validate; this call
        /// attaches nothing to the document.
        /// </summary>
        internal DenialReasonCodeType3 NewDenialReasonCode()
        {
        	return new DenialReasonCodeType3();
        }

        /// <summary>
        /// Locates the index-th DenialReasonCode child, takes its value with GetDomNodeValue and
        /// wraps that string in a new DenialReasonCodeType3, so the string constructor's Validate
        /// call runs on every read.
        /// </summary>
        internal DenialReasonCodeType3 GetDenialReasonCodeAt(int index)
        {
        	return new DenialReasonCodeType3(GetDomNodeValue(GetDomChildAt(
        	 GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DenialReasonCode", index)));
        }

        /// <summary>
        /// Starts a cursor walk at the first DenialReasonCode child; step with
        /// GetAdvancedDenialReasonCodeCursor, read with GetDenialReasonCodeValueAtCursor, and stop
        /// on null as AdjustPrefix does.
        /// </summary>
        internal XmlNode GetStartingDenialReasonCodeCursor()
        {
        	return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DenialReasonCode");
        }

        internal XmlNode GetAdvancedDenialReasonCodeCursor(XmlNode curNode)
        {
        	return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DenialReasonCode", curNode);
        }

        /// <summary>
        /// Unlike GetDenialReasonCodeAt this reads the node's InnerText directly, and a null
        /// cursor, the end of the walk, raises XmlException with Out of range.
        /// </summary>
        internal DenialReasonCodeType3 GetDenialReasonCodeValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            return new DenialReasonCodeType3(curNode.InnerText);
        }

        internal DenialReasonCodeType3 GetDenialReasonCode()
        {
        	return GetDenialReasonCodeAt(0);
        }

        internal void RemoveDenialReasonCodeAt(int index)
        {
        	RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DenialReasonCode", index);
        }

        /// <summary>
        /// Removes index 0 repeatedly until no DenialReasonCode child is left, so every occurrence
        /// goes, not only the first.
        /// </summary>
        internal void RemoveDenialReasonCode()
        {
        	while(HasDenialReasonCode()) RemoveDenialReasonCodeAt(0);
        }

        /// <summary>
        /// A null reference for newValue throws NullReferenceException at the IsNull call; a value
        /// whose IsNull is true is not written and null is returned; otherwise the element holding
        /// newValue.ToString() is appended and its node returned.
        /// </summary>
        internal XmlNode AddDenialReasonCode(DenialReasonCodeType3 newValue)
        {
            if (!newValue.IsNull())
            return AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DenialReasonCode", newValue.ToString());
            return null;
        }

        /// <summary>
        /// Does nothing for a value whose IsNull is true; index goes straight to InsertDomChildAt.
        /// </summary>
        internal void InsertDenialReasonCodeAt(DenialReasonCodeType3 newValue, int index)
        {
            if (!newValue.IsNull())
        	InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DenialReasonCode", index, newValue.ToString());
        }

        /// <summary>
        /// Has no IsNull check, so whatever ToString yields is written into the child at index even
        /// for a null-valued argument.
        /// </summary>
        internal void ReplaceDenialReasonCodeAt(DenialReasonCodeType3 newValue, int index)
        {
        	ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DenialReasonCode", index, newValue.ToString());
        }

        /// <summary>
        /// ReferenceNumber is bounded to 0 or 1 occurrence; consistent with that,
        /// RemoveReferenceNumber below removes only index 0.
        /// </summary>
        internal static int ReferenceNumberMinCount
        {
        	get { return 0; }
        }

        internal static int ReferenceNumberMaxCount
        {
        	get { return 1; }
        }


        /// <summary>
        /// Live DOM count of ReferenceNumber children; GetReferenceNumberCount returns the same
        /// figure.
        /// </summary>
        internal int ReferenceNumberCount
        {
        	get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber"); }
        }

        /// <summary>
        /// Return the value of the first ReferenceNumber element.
        /// </summary>
        /// <returns>an__35</returns>
        internal  an__35 ReferenceNumber
        {
        	get { return GetReferenceNumberAt(0); }
        }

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
        	return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber");
        }

        internal bool HasReferenceNumber()
        {
        	return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber");
        }

        internal  an__35 NewReferenceNumber()
        {
        	return new  an__35();
        }

        /// <summary>
        /// Wraps the value of the index-th ReferenceNumber child in a new an__35; each call reads
        /// the DOM again.
        /// </summary>
        internal  an__35 GetReferenceNumberAt(int index)
        {
        	return new  an__35(GetDomNodeValue(GetDomChildAt(
        	 GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber", index)));
        }

        internal XmlNode GetStartingReferenceNumberCursor()
        {
        	return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber");
        }

        internal XmlNode GetAdvancedReferenceNumberCursor(XmlNode curNode)
        {
        	return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber", curNode);
        }

        /// <summary>
        /// A null cursor means the walk has ended and raises XmlException; otherwise the node's
        /// InnerText becomes a new an__35.
        /// </summary>
        internal  an__35 GetReferenceNumberValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            return new  an__35(curNode.InnerText);
        }

        internal  an__35 GetReferenceNumber()
        {
        	return GetReferenceNumberAt(0);
        }

        internal void RemoveReferenceNumberAt(int index)
        {
        	RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber", index);
        }

        /// <summary>
        /// Removes only the child at index 0, unlike RemoveDenialReasonCode which loops; a second
        /// ReferenceNumber, if present, stays.
        /// </summary>
        internal void RemoveReferenceNumber()
        {
        	RemoveReferenceNumberAt(0);
        }

        /// <summary>
        /// Values reporting IsNull are skipped and null is returned in place of the appended node.
        /// </summary>
        internal XmlNode AddReferenceNumber( an__35 newValue)
        {
            if (!newValue.IsNull())
            return AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber", newValue.ToString());
            return null;
        }

        internal void InsertReferenceNumberAt( an__35 newValue, int index)
        {
            if (!newValue.IsNull())
        	InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber", index, newValue.ToString());
        }

        /// <summary>
        /// No IsNull guard here, unlike AddReferenceNumber and InsertReferenceNumberAt.
        /// </summary>
        internal void ReplaceReferenceNumberAt( an__35 newValue, int index)
        {
        	ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber", index, newValue.ToString());
        }

        /// <summary>
        /// DenialReason is also bounded to 0 or 1 occurrence, and neither bound is checked when
        /// adding.
        /// </summary>
        internal static int DenialReasonMinCount
        {
        	get { return 0; }
        }

        internal static int DenialReasonMaxCount
        {
        	get { return 1; }
        }


        internal int DenialReasonCount
        {
        	get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DenialReason"); }
        }

        /// <summary>
        /// Return the value of the first DenialReason element.
        /// </summary>
        /// <returns>an__70</returns>
        internal  an__70 DenialReason
        {
        	get { return GetDenialReasonAt(0); }
        }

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
        	return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DenialReason");
        }

        internal bool HasDenialReason()
        {
        	return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DenialReason");
        }

        internal  an__70 NewDenialReason()
        {
        	return new  an__70();
        }

        /// <summary>
        /// Each call re-reads the index-th DenialReason child and wraps its value in a new an__70.
        /// </summary>
        internal  an__70 GetDenialReasonAt(int index)
        {
        	return new  an__70(GetDomNodeValue(GetDomChildAt(
        	 GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DenialReason", index)));
        }

        internal XmlNode GetStartingDenialReasonCursor()
        {
        	return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DenialReason");
        }

        internal XmlNode GetAdvancedDenialReasonCursor(XmlNode curNode)
        {
        	return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DenialReason", curNode);
        }

        /// <summary>
        /// Reads the cursor node's InnerText; null means the walk is past the last DenialReason and
        /// throws XmlException.
        /// </summary>
        internal  an__70 GetDenialReasonValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            return new  an__70(curNode.InnerText);
        }

        internal  an__70 GetDenialReason()
        {
        	return GetDenialReasonAt(0);
        }

        internal void RemoveDenialReasonAt(int index)
        {
        	RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DenialReason", index);
        }

        /// <summary>
        /// Deletes only index 0, in line with the 0 to 1 bound; any further DenialReason children
        /// remain.
        /// </summary>
        internal void RemoveDenialReason()
        {
        	RemoveDenialReasonAt(0);
        }

        /// <summary>
        /// Skips values whose IsNull is true and returns null; otherwise appends a DenialReason
        /// element holding the value's text and returns that node.
        /// </summary>
        internal XmlNode AddDenialReason( an__70 newValue)
        {
            if (!newValue.IsNull())
            return AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DenialReason", newValue.ToString());
            return null;
        }

        internal void InsertDenialReasonAt( an__70 newValue, int index)
        {
            if (!newValue.IsNull())
        	InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DenialReason", index, newValue.ToString());
        }

        /// <summary>
        /// Writes newValue.ToString() over the child at index without checking IsNull.
        /// </summary>
        internal void ReplaceDenialReasonAt( an__70 newValue, int index)
        {
        	ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DenialReason", index, newValue.ToString());
        }

		#endregion
	}
}
