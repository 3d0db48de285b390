/*
 * Wraps an XML element whose single required child is a CCR-namespace Name holding text, and reads
 * and writes that child through the DOM helpers of the base Node. Each constructor ends in
 * SetCollectionParents, so MyNames can hand this instance to its enumerators. Values come back as
 * SchemaString objects built fresh from the element text on each call. Name can be reached by
 * index or by a cursor walk that starts at GetStartingNameCursor and advances with
 * GetAdvancedNameCursor until it returns null.
 */
using System.Collections.Generic;
using System.Xml;
namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	/// <summary>
	/// Provides a data access object for elements of type 'OrganizationType'
	/// </summary>
	internal class OrganizationType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		/// <summary>
		/// Constructs a new instance of OrganizationType
		/// </summary>
		internal OrganizationType(System.Xml.XmlDocument doc)
			: base(doc)
		{
			// MyNames already exists here because field initializers run before the base
			// constructor, so only its parent link is missing; the same call ends all four
			// constructors.
			SetCollectionParents();
		}
		/// <summary>
		/// Constructs a new instance of OrganizationType
		/// </summary>
		internal OrganizationType(System.Xml.XmlNode node)
			: base(node)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Constructs a new instance of OrganizationType
		/// </summary>
		internal OrganizationType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node)
			: base(node)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Constructs a new instance of OrganizationType
		/// </summary>
		internal OrganizationType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name)
			: base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
		internal override void AdjustPrefix()
		{
			// Visits every Name child in document order and passes each to InternalAdjustPrefix;
			// Name holds only text, so there is no wrapper type whose AdjustPrefix must also run.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Name"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Name", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}
		}
		#region Properties

		internal class NameCollection : System.Collections.IEnumerable
		{
			private OrganizationType parent;
			internal OrganizationType Parent
			{
				set { parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}
			internal NameEnumerator GetEnumerator()
			{
				return new NameEnumerator(parent);
			}
		}

		internal class NameEnumerator : System.Collections.IEnumerator
		{
			private readonly OrganizationType parent;
			private int nIndex;
			internal NameEnumerator(OrganizationType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
			{
				get
				{
					return (parent.GetNameAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// The count is read from the DOM on each call rather than captured once, so children
			/// added or removed mid-walk change where it stops; with two Name children it returns
			/// true for indexes 0 and 1 and false at 2.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.NameCount);
			}
			object System.Collections.IEnumerator.Current
			{
				get { return (Current); }
			}
		}
		internal NameCollection MyNames = new NameCollection();
		private void SetCollectionParents()
		{
			MyNames.Parent = this;
		}

		/// <summary>
		/// Schema bounds for Name are exactly one occurrence; the static properties and the
		/// Get...Count methods report the same numbers, and no method in this class enforces them.
		/// </summary>
		internal static int NameMinCount
		{
			get
			{
				return 1;
			}
		}
		internal static int NameMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int NameCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Name");
			}
		}
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Name
		{
			get
			{
				return GetNameAt(0);
			}
		}
		internal static int GetNameMinCount()
		{
			return 1;
		}
		internal static int GetNameMaxCount()
		{
			return 1;
		}
		internal int GetNameCount()
		{
			// Get count of all child elements
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Name");
		}
		internal bool HasName()
		{
			// Test for zero occurences
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Name");
		}
		/// <summary>
		/// Returns a SchemaString not tied to the document; nothing is written until it is passed
		/// to AddName, InsertNameAt or ReplaceNameAt.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewName()
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
		}
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetNameAt(int index)
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Name", index)));
		}
		internal XmlNode GetStartingNameCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Name");
		}
		internal XmlNode GetAdvancedNameCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Name", curNode);
		}
		/// <summary>
		/// Reads the cursor element's InnerText, the joined text of all its descendants, instead of
		/// going through GetDomNodeValue as GetNameAt does; a null cursor, which ends a cursor
		/// walk, raises XmlException.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetNameValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.InnerText);
		}
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetName()
		{
			return GetNameAt(0);
		}
		internal void RemoveNameAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Name", index);
		}
		internal void RemoveName()
		{
			RemoveNameAt(0);
		}
		/// <summary>
		/// A value whose IsNull is true is dropped without error and no element is added;
		/// InsertNameAt does the same, while ReplaceNameAt has no such check and writes whatever
		/// ToString returns.
		/// </summary>
		internal void AddName(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "Name", newValue.ToString());
		}
		internal void InsertNameAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Name", index, newValue.ToString());
		}
		internal void ReplaceNameAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Name", index, newValue.ToString());
		}
		#endregion
	}
}
