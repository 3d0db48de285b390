/*
 * Wraps an XML element whose Immunization children, in namespace urn:astm-org:CCR, can be read and
 * edited by index, by cursor or by enumerator. Each item is handed out as a new
 * StructuredProductType wrapper around the child element. Counts and positions are recomputed from
 * the DOM on every call rather than cached. The nested collection and enumerator reach the
 * children only through this instance's ImmunizationCount and GetImmunizationAt, so each
 * constructor links the collection to this instance before anything can enumerate it.
 */
using System;
using System.Xml;
using System.Xml.Schema;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
/// <summary>
/// Type for Immunizations
/// </summary>
internal class ImmunizationsType3 : Node
{
	/// <summary>
	/// Enumerable view with no storage of its own; it only forwards to the parent it was given.
	/// </summary>
	internal class ImmunizationCollection : System.Collections.IEnumerable
	{
		private ImmunizationsType3 parent;
		internal ImmunizationsType3 Parent
		{
			set
			{
				this.parent = value;
			}
		}

		#region IEnumerable Members
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return this.GetEnumerator();
		}
	
		/// <summary>
		/// Each call builds a new enumerator positioned before the first item, so separate foreach
		/// loops keep separate positions.
		/// </summary>
		public ImmunizationEnumerator GetEnumerator()
		{
			return (new ImmunizationEnumerator(this.parent));
		}
		#endregion
	}
	internal class ImmunizationEnumerator : System.Collections.IEnumerator
	{
		private readonly ImmunizationsType3 parent;
		/// <summary>
		/// Starts at -1 so that the first MoveNext moves to index 0.
		/// </summary>
		private int nIndex;
		internal ImmunizationEnumerator(ImmunizationsType3 par)
		{
			this.parent = par;
			this.nIndex = -1;
		}
	
		/// <summary>
		/// Each read builds a new wrapper through GetImmunizationAt; reading before MoveNext, or
		/// after it returns false, passes an index outside 0..count-1.
		/// </summary>
		public StructuredProductType Current
		{
			get	
			{	
				return(this.parent.GetImmunizationAt(this.nIndex));
			}
		}
		public void Reset()
		{
			this.nIndex = -1;
		}
		public bool MoveNext()
		{
			nIndex++;
			// The count is read again from the DOM on every step, so adding or removing
			// Immunization children mid-loop changes which items are visited; with no children the
			// first call returns false.
			return(nIndex < this.parent.ImmunizationCount);
		}
		#region IEnumerator Members
		object System.Collections.IEnumerator.Current
		{
			get
			{
				return this.Current;
			}
		}
		#endregion
	}
	
	/// <summary>
	/// Field initializers run before the base constructor, so this collection already exists when
	/// each constructor calls SetCollectionParents.
	/// </summary>
	internal ImmunizationCollection MyImmunizations = new ImmunizationCollection();
	[Obsolete]
	internal ImmunizationsType3(XmlDocument doc):base(doc)
	{
		this.SetCollectionParents();
	}
	[Obsolete]
	internal ImmunizationsType3(XmlNode node):base(node)
	{
		this.SetCollectionParents();
	}
	internal ImmunizationsType3(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node):base(node)
	{
		this.SetCollectionParents();
	}
	internal ImmunizationsType3 (Document doc, string namespaceURI, string prefix, string name)
		: base(doc, namespaceURI, prefix, name)
	{
		this.SetCollectionParents();
	}

	/// <summary>
	/// Recursively changes all prefixes in the subtree to the passed to one back to the default one.
	/// </summary>
	internal override void AdjustPrefix()
	{
		// Walks the Immunization children by cursor, fixes each child's own prefix, then wraps the
		// child so that its subtree is adjusted the same way.
		for(XmlNode curChild = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:astm-org:CCR", @"Immunization"); curChild != null; curChild = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:astm-org:CCR", @"Immunization", curChild))
		{
			Node.InternalAdjustPrefix(curChild, true);
			StructuredProductType tmpNode = new StructuredProductType(curChild);
			tmpNode.AdjustPrefix();
		}
	}		

	private void SetCollectionParents()
	{
		// Without this link the enumerator holds a null parent, and MoveNext throws
		// NullReferenceException.
		this.MyImmunizations.Parent = this;
	}

	// Immunization
	internal static int ImmunizationMinCount
	{
		// The bounds 1 and int.MaxValue are only reported here; the add and remove methods below
		// do not check them, so RemoveImmunization can leave zero children.
		get
		{
			return 1;
		}
	}
	internal static int ImmunizationMaxCount
	{
		get
		{
			return int.MaxValue;
		}
	}
	internal int ImmunizationCount
	{
		get
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:astm-org:CCR", @"Immunization");
		}
	}
	internal StructuredProductType Immunization
	{
		get
		{
			// Same result as GetImmunization: always the child at index 0.
			return (this.GetImmunizationAt(0));
		}
	}
 
	internal static int GetImmunizationMinCount()
	{
		return 1;
	}
	internal static int GetImmunizationMaxCount()
	{
		return int.MaxValue;
	}
	internal int GetImmunizationCount()
	{
		return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:astm-org:CCR", @"Immunization");
	}
	internal bool HasImmunization()
	{
		return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:astm-org:CCR", @"Immunization");
	}
	internal StructuredProductType NewImmunization()
	{
		// The element is created in the owning document but not attached; pass it to
		// AddImmunization, InsertImmunizationAt or ReplaceImmunizationAt to place it.
		return new StructuredProductType(this.domNode.OwnerDocument.CreateElement(@"Immunization", @"urn:astm-org:CCR"));
	}
	internal StructuredProductType GetImmunizationAt(int index)
	{
		return new StructuredProductType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:astm-org:CCR", @"Immunization", index));
	}
	internal XmlNode GetStartingImmunizationCursor()
	{
		// Cursor walk: start here, advance with GetAdvancedImmunizationCursor until it returns
		// null, and read each step with GetImmunizationValueAtCursor.
		return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:astm-org:CCR", @"Immunization");
	}
	internal XmlNode GetAdvancedImmunizationCursor(XmlNode curNode)
	{
		return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:astm-org:CCR", @"Immunization", curNode);
	}
	internal StructuredProductType GetImmunizationValueAtCursor(XmlNode curNode)
	{
		// A null cursor means the walk has run past the last Immunization child.
		if (curNode == null)
		{
			throw new System.Xml.XmlException("Out of range");
		}
		else
		{
			return new StructuredProductType(curNode);
		}
	}
	internal StructuredProductType GetImmunization()
	{
			return this.GetImmunizationAt(0);
	}

	internal void RemoveImmunizationAt(int index)
	{
		this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:astm-org:CCR", @"Immunization", index);
	}
	internal void RemoveImmunization()
	{
		// Always removing index 0 while any child remains empties the list whatever its length;
		// with 3 children it removes three times.
		while (this.HasImmunization())
			this.RemoveImmunizationAt(0);
	}
	internal void AddImmunization(StructuredProductType newValue)
	{
		this.AppendDomElement(@"urn:astm-org:CCR", @"Immunization", newValue);
	}
	internal void InsertImmunizationAt(StructuredProductType newValue, int index)
	{
		this.InsertDomElementAt(@"urn:astm-org:CCR", @"Immunization", index, newValue);
	}
	internal void ReplaceImmunizationAt(StructuredProductType newValue, int index)
	{
		this.ReplaceDomElementAt(@"urn:astm-org:CCR", @"Immunization", index, newValue);
	}
}
}
