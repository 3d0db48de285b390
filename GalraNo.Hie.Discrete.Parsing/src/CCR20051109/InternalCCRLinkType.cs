/*
 * Wraps one XML element from the "urn:astm-org:CCR" namespace and reads and writes its LinkID and
 * LinkRelationship child elements as SchemaString values, working straight on the underlying DOM
 * through the base Node helpers instead of keeping its own copy. Every constructor links the two
 * nested collection objects back to this instance, so a foreach over MyLinkIDs or
 * MyLinkRelationships gets an enumerator that indexes into the live child list. The cursor methods
 * offer a second way to walk the children by XmlNode. The Min and Max count members only return
 * fixed limits: exactly one LinkID, and zero to int.MaxValue LinkRelationship elements.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	using GalraNo.Hie.Discrete.Parsing.Utils;
	using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
	using System.Collections;
	using System.Xml;

	internal class InternalCCRLinkType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		internal InternalCCRLinkType(XmlDocument doc) : base(doc)
		{
			// The field initializers create the collections with no parent, so each constructor
			// must call this; otherwise GetEnumerator would pass a null parent and MoveNext would
			// fail when it reads the count.
			SetCollectionParents ();
		}

		internal InternalCCRLinkType(XmlNode node) : base(node)
		{
			SetCollectionParents ();
		}

		internal InternalCCRLinkType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node)
		{
			SetCollectionParents ();
		}

		internal InternalCCRLinkType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents ();
		}

		/// <summary>
		/// Visits every LinkID child and then every LinkRelationship child, in document order, and
		/// hands each one to InternalAdjustPrefix. Stepping with GetDomNextChild from the current
		/// node skips any element with a different name or namespace.
		/// </summary>
		internal override void AdjustPrefix()
		{
			for (XmlNode DomNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "LinkID"); DomNode != null; DomNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "LinkID", DomNode))
			{
				InternalAdjustPrefix(DomNode, true);
			}

			for (XmlNode DomNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "LinkRelationship"); DomNode != null; DomNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "LinkRelationship", DomNode))
			{
				InternalAdjustPrefix(DomNode, true);
			}
		}

		/// <summary>
		/// Holds nothing but a parent reference. Each GetEnumerator call returns a new enumerator
		/// positioned before the first element, so separate foreach loops never share a position.
		/// </summary>
		internal class LinkIDCollection : System.Collections.IEnumerable
		{
			private InternalCCRLinkType parent;
			internal InternalCCRLinkType Parent
			{
				set { parent = value; }
			}

			/// <summary>
			/// The explicit non-generic implementation forwards to the typed GetEnumerator, so
			/// foreach over IEnumerable reaches the same enumerator.
			/// </summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal LinkIDEnumerator GetEnumerator()
			{
				return new LinkIDEnumerator(parent);
			}
		}

		internal class LinkIDEnumerator : IEnumerator
		{
			private readonly InternalCCRLinkType parent;
			/// <summary>
			/// Starts at -1 so the first MoveNext lands on index 0.
			/// </summary>
			private int nIndex;
			internal LinkIDEnumerator(InternalCCRLinkType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Builds a new SchemaString from the DOM each time it is read, rather than caching the
			/// value from MoveNext.
			/// </summary>
			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
			{
				get
				{
					return parent.GetLinkIDAt(nIndex);
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Reads LinkIDCount again on every call, so removals made during iteration end the
			/// loop sooner. With one LinkID, the first call moves -1 to 0 and returns true because
			/// 0 &lt; 1; the second moves to 1 and returns false.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.LinkIDCount;
			}

			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}

		internal class LinkRelationshipCollection : System.Collections.IEnumerable
		{
			private InternalCCRLinkType parent;
			internal InternalCCRLinkType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal LinkRelationshipEnumerator GetEnumerator()
			{
				return new LinkRelationshipEnumerator(parent);
			}
		}

		/// <summary>
		/// Works the same way as LinkIDEnumerator, but over LinkRelationship children and
		/// LinkRelationshipCount.
		/// </summary>
		internal class LinkRelationshipEnumerator : IEnumerator
		{
			private readonly InternalCCRLinkType parent;
			private int nIndex;
			internal LinkRelationshipEnumerator(InternalCCRLinkType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
			{
				get
				{
					return parent.GetLinkRelationshipAt(nIndex);
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.LinkRelationshipCount;
			}

			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}

		private void SetCollectionParents()
		{
			MyLinkIDs.Parent = this;
			MyLinkRelationships.Parent = this;
		}

		/// <summary>
		/// Created before any constructor body runs; SetCollectionParents later fills in its
		/// parent.
		/// </summary>
		internal LinkIDCollection MyLinkIDs = new LinkIDCollection ();

		internal LinkRelationshipCollection MyLinkRelationships = new LinkRelationshipCollection ();

#pragma warning disable 1591

		/// <summary>
		/// Minimum and maximum are both 1, so exactly one LinkID is expected.
		/// </summary>
		internal static int LinkIDMinCount
		{
			get
			{
				return 1;
			}
		}


		internal static int LinkIDMaxCount
		{
			get
			{
				return 1;
			}
		}


		internal int LinkIDCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "LinkID");
			}
		}


		/// <summary>
		/// Shorthand for the child at index 0, the same as GetLinkID.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString LinkID
		{
			get
			{
				return GetLinkIDAt(0);
			}
		}


		internal static int GetLinkIDMinCount()
		{
			return 1;
		}


		internal static int GetLinkIDMaxCount()
		{
			return 1;
		}


		internal int GetLinkIDCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "LinkID");
		}


		internal bool HasLinkID()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "LinkID");
		}


		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewLinkID()
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
		}


		/// <summary>
		/// Finds the index-th LinkID element through GetDomChildAt and wraps its value from
		/// GetDomNodeValue in a new SchemaString.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetLinkIDAt(int index)
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "LinkID", index)));
		}


		/// <summary>
		/// Returns the first LinkID element, or null if there is none; pair it with
		/// GetAdvancedLinkIDCursor and loop until null.
		/// </summary>
		internal XmlNode GetStartingLinkIDCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "LinkID");
		}


		internal XmlNode GetAdvancedLinkIDCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "LinkID", curNode);
		}


		/// <summary>
		/// A null cursor means the walk has passed the last element, so this throws instead of
		/// returning a value. This method reads InnerText directly, while GetLinkIDAt goes through
		/// GetDomNodeValue.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetLinkIDValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}

			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.InnerText);
		}


		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetLinkID()
		{
			return GetLinkIDAt(0);
		}


		internal void RemoveLinkIDAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "LinkID", index);
		}


		/// <summary>
		/// Removes only index 0; this is enough when the single-occurrence limit holds.
		/// </summary>
		internal void RemoveLinkID()
		{
			RemoveLinkIDAt(0);
		}


		/// <summary>
		/// A null SchemaString is skipped, and no element is appended. Otherwise its string form
		/// becomes the text of a new LinkID element added after any existing ones.
		/// </summary>
		internal void AddLinkID(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
		{
			if (!newValue.IsNull())
			{
				AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "LinkID", newValue.ToString());
			}
		}


		/// <summary>
		/// Follows the same null rule as AddLinkID, but places the new element at index among the
		/// existing LinkID children.
		/// </summary>
		internal void InsertLinkIDAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "LinkID", index, newValue.ToString());
			}
		}


		/// <summary>
		/// Replaces the index-th LinkID element with one whose text is newValue.ToString(); there
		/// is no IsNull check here.
		/// </summary>
		internal void ReplaceLinkIDAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "LinkID", index, newValue.ToString());
		}


		/// <summary>
		/// Minimum 0 and maximum int.MaxValue: LinkRelationship may be left out or repeated.
		/// </summary>
		internal static int LinkRelationshipMinCount
		{
			get
			{
				return 0;
			}

		}


		internal static int LinkRelationshipMaxCount
		{
			get
			{
				return int.MaxValue;
			}

		}


		internal int LinkRelationshipCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "LinkRelationship");
			}

		}


		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString LinkRelationship
		{
			get
			{
				return GetLinkRelationshipAt(0);
			}
		}


		internal static int GetLinkRelationshipMinCount()
		{
			return 0;
		}


		internal static int GetLinkRelationshipMaxCount()
		{
			return int.MaxValue;
		}


		internal int GetLinkRelationshipCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "LinkRelationship");
		}


		internal bool HasLinkRelationship()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "LinkRelationship");
		}


		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewLinkRelationship()
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
		}

		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetLinkRelationshipAt(int index)
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "LinkRelationship", index)));
		}


		internal XmlNode GetStartingLinkRelationshipCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "LinkRelationship");
		}


		internal XmlNode GetAdvancedLinkRelationshipCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "LinkRelationship", curNode);
		}


		/// <summary>
		/// Same contract as GetLinkIDValueAtCursor: a null cursor throws XmlException and anything
		/// else yields its InnerText.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetLinkRelationshipValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.InnerText);
		}

		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetLinkRelationship()
		{
			return GetLinkRelationshipAt(0);
		}


		internal void RemoveLinkRelationshipAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "LinkRelationship", index);
		}


		/// <summary>
		/// Clears every LinkRelationship. It always deletes index 0 because each removal moves the
		/// rest down; with three children the loop runs three times, and then HasLinkRelationship
		/// returns false.
		/// </summary>
		internal void RemoveLinkRelationship()
		{
			while (HasLinkRelationship())
			{
				RemoveLinkRelationshipAt(0);
			}
		}


		/// <summary>
		/// A null value adds nothing. Otherwise a new LinkRelationship element is appended after
		/// the existing ones, holding the value's string form.
		/// </summary>
		internal void AddLinkRelationship(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
		{
			if (!newValue.IsNull())
			{
				AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "LinkRelationship", newValue.ToString());
			}
		}


		internal void InsertLinkRelationshipAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "LinkRelationship", index, newValue.ToString());
			}
		}


		internal void ReplaceLinkRelationshipAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "LinkRelationship", index, newValue.ToString());
		}

#pragma warning restore 1591
	}
}
