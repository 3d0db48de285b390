/*
 * Wraps a container element in the urn:astm-org:CCR namespace whose Refill children are each
 * exposed as a RefillType, reading and writing the DOM on every call. It offers the same member
 * pattern as RefillType's child kinds: static counts, a live count, indexed access, cursor
 * walking, remove, add, insert and replace, each handed to the base Node helpers. Every
 * constructor points MyRefills back at this instance so foreach can enumerate the live Refill
 * children, and AdjustPrefix descends into each RefillType, so one call covers the whole refill
 * subtree.
 */
using System;
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
internal class RefillsType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
{
	internal RefillCollection MyRefills = new RefillCollection();
	internal RefillsType(XmlDocument doc) : base(doc)
	{
		 SetCollectionParents(); 
	}
	internal RefillsType(XmlNode node) : base(node)
	{
		SetCollectionParents();
	}
	internal RefillsType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node)
	{
		SetCollectionParents();
	}
	internal RefillsType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc,namespaceURI,prefix,name)
	{
		SetCollectionParents();
	}
	/// <summary>
	/// Fixes the prefix on each Refill element first, then calls AdjustPrefix on a RefillType
	/// wrapped around it, which in turn handles that refill's Number, Quantity, Status, DateTime
	/// and Comment children.
	/// </summary>
	internal override void AdjustPrefix()
	{
		XmlNode child;
		for (child = GetDomFirstChild(NodeType.Element,"urn:astm-org:CCR", "Refill");
		     child != null;
		     child = GetDomNextChild(NodeType.Element,"urn:astm-org:CCR", "Refill", child))
		{
			InternalAdjustPrefix(child, true);
			RefillType tmpRefill = new RefillType(child);
			tmpRefill.AdjustPrefix();
		}
	}
		private void SetCollectionParents()
		{
			this.MyRefills.Parent = this;
		}
		/// <summary>
		/// One Refill is the declared minimum, but neither AddRefill nor RemoveRefill checks it,
		/// and RemoveRefill loops until none remain.
		/// </summary>
		internal static int RefillMinCount { get { return 1;}}
		internal static int RefillMaxCount { get { return System.Int32.MaxValue;}}
		internal int RefillCount { get { return DomChildCount(NodeType.Element,"urn:astm-org:CCR", "Refill");}}
		internal RefillType Refill { get { return GetRefillAt(0);}}
		internal static int GetRefillMinCount()
		{
			return 1;
		}

		internal static int GetRefillMaxCount()
		{
			return System.Int32.MaxValue;
		}
		internal int GetRefillCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR","Refill");
		}

		internal bool HasRefill()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR","Refill");
		}

		/// <summary>
		/// The new Refill element is created in the owner document but not attached; its RefillType
		/// constructor links that wrapper's own collections to it.
		/// </summary>
		internal RefillType NewRefill()
		{
			return new RefillType(domNode.OwnerDocument.CreateElement("Refill", "urn:astm-org:CCR"));
		}

		internal RefillType GetRefillAt(int index)
		{
			return new RefillType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR","Refill",index));
		}

		internal XmlNode GetStartingRefillCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR","Refill");
		}

		internal XmlNode GetAdvancedRefillCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR","Refill", curNode);
		}

		internal RefillType GetRefillValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new RefillType(curNode);
		}

		internal RefillType GetRefill()
		{
			return GetRefillAt(0);
		}

		internal void RemoveRefillAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR","Refill",index);
		}

		internal void RemoveRefill()
		{
			while(HasRefill())
				RemoveRefillAt(0);
		}

		internal void AddRefill(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.RefillType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Refill", newValue);
		}
		internal void InsertRefillAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.RefillType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Refill", index, newValue);
		}
		internal void ReplaceRefillAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.RefillType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Refill", index, newValue);
		}

		internal class RefillCollection : IEnumerable
		{
			private RefillsType parent;
			internal RefillsType Parent { set { parent = value; }}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal RefillEnumerator GetEnumerator()
			{
				return new RefillEnumerator(parent);
			}
		}
		/// <summary>
		/// nIndex starts at -1 and RefillCount is read again on each MoveNext, so with two Refill
		/// children the loop yields indexes 0 and 1 and stops at 2.
		/// </summary>
		internal class RefillEnumerator : IEnumerator
		{
			private readonly RefillsType parent;
			private int nIndex;
			internal RefillEnumerator(RefillsType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal RefillType Current { get { return parent.GetRefillAt(nIndex);}}
			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.RefillCount;
			}

			Object IEnumerator.Current { get   { return(Current);}}
		}
}
}
