/*
 * Wraps an XML element that holds an integer interval and gives typed access to its four child
 * elements (low, width, high and center) in the urn:hl7-org:v3 namespace. Each child is found by
 * tag through DOM helpers inherited from SXCM_INT and its bases. No values are cached: every
 * getter, count and enumerator step queries the live DOM, and each read wraps the found node in a
 * new IVXB_INT or INT3 object. Nested collection classes let callers foreach over each child kind,
 * and the constructors wire those collections to this instance. AdjustPrefix walks the children
 * first and then hands over to the base class for inherited content such as the operator
 * attribute.
 */
using System;
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing.Datatypes;
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
internal class IVL_INT : SXCM_INT
{
	/// <summary>
	/// Enumerable views over the low, width, high and center children; they hold no items
	/// themselves and become usable only once SetCollectionParents has set their parent, which each
	/// constructor shown does.
	/// </summary>
	internal lowCollection Mylows = new lowCollection();
	internal widthCollection Mywidths = new widthCollection();
	internal highCollection Myhighs = new highCollection();
	internal centerCollection Mycenters = new centerCollection();
	/// <summary>
	/// Each constructor leaves node setup to the base and then calls SetCollectionParents; a
	/// constructor that skipped that call would leave the four collections with a null parent, and
	/// their enumerators would throw NullReferenceException on the first MoveNext.
	/// </summary>
	internal IVL_INT(XmlDocument doc) : base(doc){SetCollectionParents();}
	internal IVL_INT(XmlNode node) : base(node){SetCollectionParents();}
	internal IVL_INT(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node){SetCollectionParents();}
	internal IVL_INT(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name){SetCollectionParents();}
	#region low Element
	/// <summary>
	/// Visits every low, width, high and center child in that order, runs InternalAdjustPrefix on
	/// the element with true as the flag (SXCM_INT passes false for its attribute), then recurses
	/// through the typed wrapper; base.AdjustPrefix runs last so inherited content is handled after
	/// the children.
	/// </summary>
	internal override void AdjustPrefix()
	{
		for(XmlNode curNode1 = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:hl7-org:v3", "low");
			curNode1 != null;
			curNode1 = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:hl7-org:v3", "low", curNode1))
		{
			GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode1, true);
			// Recursing through IVXB_INT lets the low child's own AdjustPrefix reach whatever that
			// wrapper type handles below it; the same pattern uses INT3 for width and center.
			new IVXB_INT(curNode1).AdjustPrefix();
		}
		for(XmlNode curNode1 = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:hl7-org:v3", "width");
			curNode1 != null;
			curNode1 = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:hl7-org:v3", "width", curNode1))
		{
			GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode1, true);
			new INT3(curNode1).AdjustPrefix();
		}
		for(XmlNode curNode1 = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:hl7-org:v3", "high");
			curNode1 != null;
			curNode1 = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:hl7-org:v3", "high", curNode1))
		{
			GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode1, true);
			new IVXB_INT(curNode1).AdjustPrefix();
		}
		for(XmlNode curNode1 = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:hl7-org:v3", "center");
			curNode1 != null;
			curNode1 = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:hl7-org:v3", "center", curNode1))
		{
			GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode1, true);
			new INT3(curNode1).AdjustPrefix();
		}
	base.AdjustPrefix();
	}
	/// <summary>
	/// The low bounds are exactly one; width and high allow zero or one, and center exactly one.
	/// These values are only reported: the add and insert methods in this class do not consult
	/// them.
	/// </summary>
	internal static int GetlowMinCount() {return 1;}
	internal static int lowMinCount{get { return 1; } }

	internal static int GetlowMaxCount() {return 1;}
	internal static int lowMaxCount{get { return 1; } }

	/// <summary>
	/// Counts low elements in the urn:hl7-org:v3 namespace under this node; lowCount below runs the
	/// same query, and lowEnumerator relies on it as its stop test.
	/// </summary>
	internal int GetlowCount()
	{
		return  DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:hl7-org:v3", "low");
	}
	internal int lowCount
	{
		get
		{
		return  DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:hl7-org:v3", "low");
		}
	}
	internal bool Haslow()
	{
		return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:hl7-org:v3", "low");
	}
	/// <summary>
	/// Creates a low element owned by this node's document but not yet in the tree; it stays
	/// detached until passed to Addlow, InsertlowAt or ReplacelowAt.
	/// </summary>
	internal IVXB_INT Newlow(){
		return new IVXB_INT(
		(XmlNode)domNode.OwnerDocument.CreateElement("low", @"urn:hl7-org:v3"));
	}
	/// <summary>
	/// Each call builds a fresh IVXB_INT wrapper around the found node, so two calls give distinct
	/// wrapper objects over the same element.
	/// </summary>
	internal IVXB_INT GetlowAt(int index)
	{
		return new IVXB_INT(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:hl7-org:v3", "low", index));
	}

	/// <summary>
	/// Cursor pair for manual iteration: start here, advance with GetAdvancedlowCursor, and stop
	/// when the cursor comes back null, the same loop shape AdjustPrefix uses.
	/// </summary>
	internal XmlNode GetStartinglowCursor()
	{
		return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:hl7-org:v3", "low");
	}

	internal XmlNode GetAdvancedlowCursor(XmlNode curNode)
	{
		return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:hl7-org:v3", "low", curNode);
	}

	/// <summary>
	/// A null cursor, which is what the advance step yields after the last low child, raises
	/// XmlException instead of wrapping null.
	/// </summary>
	internal  IVXB_INT GetlowValueAtCursor(XmlNode curNode)
	{
		if (curNode == null) throw new XmlException("Out of range");
		return new IVXB_INT( curNode);
	}
	/// <summary>
	/// Getlow and the low property both read index 0, the single low child that the reported bounds
	/// allow.
	/// </summary>
	internal IVXB_INT Getlow()
	{
		return GetlowAt(0);
	}
	internal IVXB_INT low
	{
		get
		{
			return GetlowAt(0);
		}
	}
	internal void RemovelowAt(int index)
	{
		RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:hl7-org:v3", "low", index);
	}
	/// <summary>
	/// Drops only the first low child; with bounds of exactly one, that is the whole low value.
	/// </summary>
	internal void Removelow()
	{
		RemovelowAt(0);
	}
	/// <summary>
	/// AppendDomElement places newValue under a low tag in the urn:hl7-org:v3 namespace; a suitable
	/// wrapper can come from Newlow.
	/// </summary>
	internal void Addlow(IVXB_INT newValue)
	{
		AppendDomElement(@"urn:hl7-org:v3","low", newValue);
	}
	internal void InsertlowAt(IVXB_INT newValue, int index)
	{
		InsertDomElementAt(@"urn:hl7-org:v3", "low", index, newValue);
	}
	internal void ReplacelowAt(IVXB_INT newValue, int index)
	{
		ReplaceDomElementAt(@"urn:hl7-org:v3", "low", index, newValue);
	}
	#endregion /*low element*/
	#region width Element
	/// <summary>
	/// The width bounds are zero or one. Its accessors mirror the low ones but wrap nodes in INT3
	/// instead of IVXB_INT.
	/// </summary>
	internal static int GetwidthMinCount() {return 0;}
	internal static int widthMinCount{get { return 0; } }

	internal static int GetwidthMaxCount() {return 1;}
	internal static int widthMaxCount{get { return 1; } }

	internal int GetwidthCount()
	{
		return  DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:hl7-org:v3", "width");
	}
	internal int widthCount
	{
		get
		{
		return  DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:hl7-org:v3", "width");
		}
	}
	internal bool Haswidth()
	{
		return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:hl7-org:v3", "width");
	}
	/// <summary>
	/// Detached width element in this node's document; attach it with Addwidth, InsertwidthAt or
	/// ReplacewidthAt.
	/// </summary>
	internal INT3 Newwidth(){
		return new INT3(
		(XmlNode)domNode.OwnerDocument.CreateElement("width", @"urn:hl7-org:v3"));
	}
	internal INT3 GetwidthAt(int index)
	{
		return new INT3(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:hl7-org:v3", "width", index));
	}

	internal XmlNode GetStartingwidthCursor()
	{
		return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:hl7-org:v3", "width");
	}

	internal XmlNode GetAdvancedwidthCursor(XmlNode curNode)
	{
		return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:hl7-org:v3", "width", curNode);
	}

	internal  INT3 GetwidthValueAtCursor(XmlNode curNode)
	{
		if (curNode == null) throw new XmlException("Out of range");
		return new INT3( curNode);
	}
	/// <summary>
	/// Reads index 0, so with the minimum of zero, callers should check Haswidth or widthCount
	/// first.
	/// </summary>
	internal INT3 Getwidth()
	{
		return GetwidthAt(0);
	}
	internal INT3 width
	{
		get
		{
			return GetwidthAt(0);
		}
	}
	internal void RemovewidthAt(int index)
	{
		RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:hl7-org:v3", "width", index);
	}
	internal void Removewidth()
	{
		RemovewidthAt(0);
	}
	internal void Addwidth(INT3 newValue)
	{
		AppendDomElement(@"urn:hl7-org:v3","width", newValue);
	}
	internal void InsertwidthAt(INT3 newValue, int index)
	{
		InsertDomElementAt(@"urn:hl7-org:v3", "width", index, newValue);
	}
	internal void ReplacewidthAt(INT3 newValue, int index)
	{
		ReplaceDomElementAt(@"urn:hl7-org:v3", "width", index, newValue);
	}
	#endregion /*width element*/
	#region high Element
	/// <summary>
	/// The high bounds are zero or one, and high is typed as IVXB_INT like low. Because it may be
	/// absent, check Hashigh or highCount before Gethigh, which reads index 0.
	/// </summary>
	internal static int GethighMinCount() {return 0;}
	internal static int highMinCount{get { return 0; } }

	internal static int GethighMaxCount() {return 1;}
	internal static int highMaxCount{get { return 1; } }

	internal int GethighCount()
	{
		return  DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:hl7-org:v3", "high");
	}
	internal int highCount
	{
		get
		{
		return  DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:hl7-org:v3", "high");
		}
	}
	internal bool Hashigh()
	{
		return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:hl7-org:v3", "high");
	}
	internal IVXB_INT Newhigh(){
		return new IVXB_INT(
		(XmlNode)domNode.OwnerDocument.CreateElement("high", @"urn:hl7-org:v3"));
	}
	internal IVXB_INT GethighAt(int index)
	{
		return new IVXB_INT(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:hl7-org:v3", "high", index));
	}

	internal XmlNode GetStartinghighCursor()
	{
		return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:hl7-org:v3", "high");
	}

	internal XmlNode GetAdvancedhighCursor(XmlNode curNode)
	{
		return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:hl7-org:v3", "high", curNode);
	}

	internal  IVXB_INT GethighValueAtCursor(XmlNode curNode)
	{
		if (curNode == null) throw new XmlException("Out of range");
		return new IVXB_INT( curNode);
	}
	internal IVXB_INT Gethigh()
	{
		return GethighAt(0);
	}
	internal IVXB_INT high
	{
		get
		{
			return GethighAt(0);
		}
	}
	internal void RemovehighAt(int index)
	{
		RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:hl7-org:v3", "high", index);
	}
	internal void Removehigh()
	{
		RemovehighAt(0);
	}
	internal void Addhigh(IVXB_INT newValue)
	{
		AppendDomElement(@"urn:hl7-org:v3","high", newValue);
	}
	internal void InserthighAt(IVXB_INT newValue, int index)
	{
		InsertDomElementAt(@"urn:hl7-org:v3", "high", index, newValue);
	}
	internal void ReplacehighAt(IVXB_INT newValue, int index)
	{
		ReplaceDomElementAt(@"urn:hl7-org:v3", "high", index, newValue);
	}
	#endregion /*high element*/
	#region center Element
	/// <summary>
	/// The center bounds are exactly one, and center is typed as INT3 like width.
	/// </summary>
	internal static int GetcenterMinCount() {return 1;}
	internal static int centerMinCount{get { return 1; } }

	internal static int GetcenterMaxCount() {return 1;}
	internal static int centerMaxCount{get { return 1; } }

	internal int GetcenterCount()
	{
		return  DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:hl7-org:v3", "center");
	}
	internal int centerCount
	{
		get
		{
		return  DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:hl7-org:v3", "center");
		}
	}
	internal bool Hascenter()
	{
		return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:hl7-org:v3", "center");
	}
	internal INT3 Newcenter(){
		return new INT3(
		(XmlNode)domNode.OwnerDocument.CreateElement("center", @"urn:hl7-org:v3"));
	}
	internal INT3 GetcenterAt(int index)
	{
		return new INT3(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:hl7-org:v3", "center", index));
	}

	internal XmlNode GetStartingcenterCursor()
	{
		return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:hl7-org:v3", "center");
	}

	internal XmlNode GetAdvancedcenterCursor(XmlNode curNode)
	{
		return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:hl7-org:v3", "center", curNode);
	}

	internal  INT3 GetcenterValueAtCursor(XmlNode curNode)
	{
		if (curNode == null) throw new XmlException("Out of range");
		return new INT3( curNode);
	}
	internal INT3 Getcenter()
	{
		return GetcenterAt(0);
	}
	internal INT3 center
	{
		get
		{
			return GetcenterAt(0);
		}
	}
	internal void RemovecenterAt(int index)
	{
		RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:hl7-org:v3", "center", index);
	}
	/// <summary>
	/// Removes index 0, the only center child the reported bounds allow.
	/// </summary>
	internal void Removecenter()
	{
		RemovecenterAt(0);
	}
	internal void Addcenter(INT3 newValue)
	{
		AppendDomElement(@"urn:hl7-org:v3","center", newValue);
	}
	internal void InsertcenterAt(INT3 newValue, int index)
	{
		InsertDomElementAt(@"urn:hl7-org:v3", "center", index, newValue);
	}
	internal void ReplacecenterAt(INT3 newValue, int index)
	{
		ReplaceDomElementAt(@"urn:hl7-org:v3", "center", index, newValue);
	}
	#endregion /*center element*/
	#region Collections Methods
    /// <summary>
    /// Points each collection at this instance so the enumerators can read counts and items through
    /// it; it runs after the base constructor has bound the DOM node.
    /// </summary>
    private void SetCollectionParents()
    {
		Mylows.Parent = this;
		Mywidths.Parent = this;
		Myhighs.Parent = this;
		Mycenters.Parent = this;
    }
	#endregion Collections Methods
	#region Public member Collections accessors
    /// <summary>
    /// Holds only the parent reference; each GetEnumerator call returns a fresh lowEnumerator, so
    /// separate foreach loops over Mylows never share a position.
    /// </summary>
    internal class lowCollection : IEnumerable
    {
        IVL_INT parent;
        internal IVL_INT Parent {set { parent = value; }}
        internal lowEnumerator GetEnumerator()
        {
            return new lowEnumerator(parent);
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }
    }

    /// <summary>
    /// Index-based cursor over the parent's low children; it starts at -1 so the first MoveNext
    /// lands on index 0.
    /// </summary>
    internal class lowEnumerator : IEnumerator
    {
        int nIndex;
        IVL_INT parent;
        internal lowEnumerator(IVL_INT par)
        {
            parent = par;
            nIndex = -1;
        }
        public void Reset()
        {
            nIndex = -1;
        }
        /// <summary>
        /// Re-reads lowCount on every step, so DOM changes between steps are seen. With one low
        /// child, the first call moves to 0 and returns true (0 &lt; 1), and the second moves to 1
        /// and returns false. Removing a low child mid-loop shifts later indexes down, so one is
        /// passed over.
        /// </summary>
        public bool MoveNext()
        {
            nIndex++;
            return(nIndex < parent.lowCount);
        }
        /// <summary>
        /// Builds a new IVXB_INT for the current index on every read; nothing is cached between
        /// reads.
        /// </summary>
        internal IVXB_INT Current
        {
            get
            {
                return(parent.GetlowAt(nIndex));
            }
        }
        Object IEnumerator.Current
        {
            get
            {
                return Current;
            }
        }

    }
    /// <summary>
    /// The width, high and center collection and enumerator pairs below follow the lowCollection
    /// pattern, each reading its own count and At method.
    /// </summary>
    internal class widthCollection : IEnumerable
    {
        IVL_INT parent;
        internal IVL_INT Parent {set { parent = value; }}
        internal widthEnumerator GetEnumerator()
        {
            return new widthEnumerator(parent);
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }
    }

    internal class widthEnumerator : IEnumerator
    {
        int nIndex;
        IVL_INT parent;
        internal widthEnumerator(IVL_INT par)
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
            return(nIndex < parent.widthCount);
        }
        internal INT3 Current
        {
            get
            {
                return(parent.GetwidthAt(nIndex));
            }
        }
        Object IEnumerator.Current
        {
            get
            {
                return Current;
            }
        }

    }
    internal class highCollection : IEnumerable
    {
        IVL_INT parent;
        internal IVL_INT Parent {set { parent = value; }}
        internal highEnumerator GetEnumerator()
        {
            return new highEnumerator(parent);
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }
    }

    internal class highEnumerator : IEnumerator
    {
        int nIndex;
        IVL_INT parent;
        internal highEnumerator(IVL_INT par)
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
            // highCount is often zero because high is optional; the first MoveNext then returns
            // false (0 < 0), and a foreach body never runs.
            return(nIndex < parent.highCount);
        }
        internal IVXB_INT Current
        {
            get
            {
                return(parent.GethighAt(nIndex));
            }
        }
        Object IEnumerator.Current
        {
            get
            {
                return Current;
            }
        }

    }
    internal class centerCollection : IEnumerable
    {
        IVL_INT parent;
        internal IVL_INT Parent {set { parent = value; }}
        internal centerEnumerator GetEnumerator()
        {
            return new centerEnumerator(parent);
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }
    }

    internal class centerEnumerator : IEnumerator
    {
        int nIndex;
        IVL_INT parent;
        internal centerEnumerator(IVL_INT par)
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
            // A node with its single center gives one pass, and a node without center gives none.
            return(nIndex < parent.centerCount);
        }
        internal INT3 Current
        {
            get
            {
                return(parent.GetcenterAt(nIndex));
            }
        }
        Object IEnumerator.Current
        {
            get
            {
                return Current;
            }
        }

    }
	#endregion Public member Collections accessors
}
} //end of root namespace
