/*
 * Wraps an XML element whose Indication children, in namespace urn:astm-org:CCR, are read and
 * edited by index, by cursor or through a foreach-capable collection. Every access wraps the
 * matching child in a new IndicationType. Counts and positions come from the DOM at the moment of
 * the call. The collection and its enumerator hold no items and reach the children only through
 * IndicationCount and GetIndicationAt, so the collection must be linked to this instance, which
 * each constructor does, before anything enumerates it.
 */
using System;
using System.Xml;
using System.Xml.Schema;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
/// <summary>
/// Type for Indications
/// </summary>
internal class IndicationsType : Node
{
	/// <summary>
	/// Holds only a reference to its parent; it keeps no copy of the Indication children.
	/// </summary>
	internal class IndicationCollection : System.Collections.IEnumerable
	{
		private IndicationsType parent;
		internal IndicationsType Parent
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
		/// Returns a new enumerator each time, starting before the first Indication.
		/// </summary>
		internal IndicationEnumerator GetEnumerator()
		{
			return (new IndicationEnumerator(this.parent));
		}
		#endregion
	}

	internal class IndicationEnumerator : System.Collections.IEnumerator
	{
		private readonly IndicationsType parent;
		/// <summary>
		/// Begins at -1; the first MoveNext makes it 0.
		/// </summary>
		private int nIndex;
		internal IndicationEnumerator(IndicationsType par)
		{
			this.parent = par;
			this.nIndex = -1;
		}
	
		internal IndicationType Current
		{
			get	
			{	
				// Builds a new IndicationType on each read, so two reads of Current give separate
				// wrappers over the same element.
				return(this.parent.GetIndicationAt(this.nIndex));
			}
		}
		public void Reset()
		{
			this.nIndex = -1;
		}
		public bool MoveNext()
		{
			nIndex++;
			// IndicationCount is recomputed on every step; with 2 children, calls return true,
			// true, then false, and any edit mid-loop shifts that sequence.
			return(nIndex < this.parent.IndicationCount);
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
	/// Created by the field initializer ahead of the base constructor, so SetCollectionParents can
	/// assign its parent.
	/// </summary>
	internal IndicationCollection MyIndications = new IndicationCollection();
	[Obsolete]
	internal IndicationsType(XmlDocument doc):base(doc)
	{
		this.SetCollectionParents();
	}
	[Obsolete]
	internal IndicationsType(XmlNode node):base(node)
	{
		this.SetCollectionParents();
	}
	internal IndicationsType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node):base(node)
	{
		this.SetCollectionParents();
	}
	internal IndicationsType (Document doc, string namespaceURI, string prefix, string name)
		: base(doc, namespaceURI, prefix, name)
	{
		this.SetCollectionParents();
	}

	/// <summary>
	/// Recursively changes all prefixes in the subtree to the passed to one back to the default one.
	/// </summary>
	internal override void AdjustPrefix()
	{
		// For each Indication child, its own prefix is adjusted first, then the IndicationType
		// wrapper continues into that child's subtree.
		for(XmlNode curChild = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:astm-org:CCR", @"Indication"); curChild != null; curChild = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:astm-org:CCR", @"Indication", curChild))
		{
			Node.InternalAdjustPrefix(curChild, true);
			IndicationType tmpNode = new IndicationType(curChild);
			tmpNode.AdjustPrefix();
		}
	}		

	private void SetCollectionParents()
	{
		// An unlinked collection gives the enumerator a null parent, and MoveNext would then throw
		// NullReferenceException.
		this.MyIndications.Parent = this;
	}

	// Indication
	internal static int IndicationMinCount
	{
		// The reported bounds, 1 and int.MaxValue, are not checked by the add, insert or remove
		// methods in this class.
		get
		{
			return 1;
		}
	}
	internal static int IndicationMaxCount
	{
		get
		{
			return int.MaxValue;
		}
	}
	internal int IndicationCount
	{
		get
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:astm-org:CCR", @"Indication");
		}
	}
	internal IndicationType Indication
	{
		// Always returns the child at index 0, the same as GetIndication.
		get
		{
			return (this.GetIndicationAt(0));
		}
	}
 
	internal static int GetIndicationMinCount()
	{
		return 1;
	}
	internal static int GetIndicationMaxCount()
	{
		return int.MaxValue;
	}
	internal int GetIndicationCount()
	{
		return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:astm-org:CCR", @"Indication");
	}
	internal bool HasIndication()
	{
		return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:astm-org:CCR", @"Indication");
	}
	internal IndicationType NewIndication()
	{
		// Creates a detached element in the owning document; it joins the tree only through
		// AddIndication, InsertIndicationAt or ReplaceIndicationAt.
		return new IndicationType(this.domNode.OwnerDocument.CreateElement(@"Indication", @"urn:astm-org:CCR"));
	}
	internal IndicationType GetIndicationAt(int index)
	{
		return new IndicationType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:astm-org:CCR", @"Indication", index));
	}
	internal XmlNode GetStartingIndicationCursor()
	{
		// Returns the first Indication child or null; feed the result to
		// GetAdvancedIndicationCursor to step forward.
		return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:astm-org:CCR", @"Indication");
	}
	internal XmlNode GetAdvancedIndicationCursor(XmlNode curNode)
	{
		return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:astm-org:CCR", @"Indication", curNode);
	}
	internal IndicationType GetIndicationValueAtCursor(XmlNode curNode)
	{
		// Null is what the cursor methods yield once past the last Indication, so reading it
		// throws XmlException.
		if (curNode == null)
		{
			throw new System.Xml.XmlException("Out of range");
		}
		else
		{
			return new IndicationType(curNode);
		}
	}
	internal IndicationType GetIndication()
	{
			return this.GetIndicationAt(0);
	}

	internal void RemoveIndicationAt(int index)
	{
		this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, @"urn:astm-org:CCR", @"Indication", index);
	}
	internal void RemoveIndication()
	{
		// Removing index 0 repeatedly until HasIndication is false clears every Indication child.
		while (this.HasIndication())
			this.RemoveIndicationAt(0);
	}
	internal void AddIndication(IndicationType newValue)
	{
		this.AppendDomElement(@"urn:astm-org:CCR", @"Indication", newValue);
	}
	internal void InsertIndicationAt(IndicationType newValue, int index)
	{
		this.InsertDomElementAt(@"urn:astm-org:CCR", @"Indication", index, newValue);
	}
	internal void ReplaceIndicationAt(IndicationType newValue, int index)
	{
		this.ReplaceDomElementAt(@"urn:astm-org:CCR", @"Indication", index, newValue);
	}
}
}
