/*
 * Wraps an XML element whose one required child is a CCR-namespace ActorID holding text, read and
 * written as SchemaString through the base Node's DOM helpers. Each constructor ends with
 * SetCollectionParents so MyActorIDs can give this instance to its enumerators. ActorID is read by
 * index, through the ActorID property and GetActorID (both index 0), or by cursor walk. It is
 * changed through the add, insert, replace and remove methods, which all pass the same namespace
 * and local name.
 */
using System.Collections.Generic;
using System.Xml;
namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	/// <summary>
	/// Provides a data access object for elements of type 'PatientType'
	/// </summary>
	internal class PatientType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		/// <summary>
		/// Constructs a new instance of PatientType
		/// </summary>
		internal PatientType(System.Xml.XmlDocument doc)
			: base(doc)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Constructs a new instance of PatientType
		/// </summary>
		internal PatientType(System.Xml.XmlNode node)
			: base(node)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Constructs a new instance of PatientType
		/// </summary>
		internal PatientType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node)
			: base(node)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Constructs a new instance of PatientType
		/// </summary>
		internal PatientType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name)
			: base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
		internal override void AdjustPrefix()
		{
			// Only ActorID children are visited, each passed to InternalAdjustPrefix; as a text
			// element it has no wrapper type to recurse into.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "ActorID"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "ActorID", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}
		}
		#region Properties

		/// <summary>
		/// GetEnumerator below is internal, so a foreach over MyActorIDs falls back to this
		/// IEnumerable implementation and sees items as object.
		/// </summary>
		internal class ActorIDCollection : System.Collections.IEnumerable
		{
			private PatientType parent;
			internal PatientType Parent
			{
				set { parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}
			internal ActorIDEnumerator GetEnumerator()
			{
				return new ActorIDEnumerator(parent);
			}
		}

		internal class ActorIDEnumerator : System.Collections.IEnumerator
		{
			private readonly PatientType parent;
			private int nIndex;
			internal ActorIDEnumerator(PatientType par)
			{
				parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Each read calls GetActorIDAt and so builds a fresh SchemaString from the current DOM
			/// text; it is meaningful only after MoveNext has returned true.
			/// </summary>
			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
			{
				get
				{
					return (parent.GetActorIDAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.ActorIDCount);
			}
			object System.Collections.IEnumerator.Current
			{
				get { return (Current); }
			}
		}
		internal ActorIDCollection MyActorIDs = new ActorIDCollection();
		private void SetCollectionParents()
		{
			MyActorIDs.Parent = this;
		}

		internal static int ActorIDMinCount
		{
			get
			{
				return 1;
			}
		}
		internal static int ActorIDMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// Counts the ActorID children present right now, which can differ from the declared bound
		/// of one; ActorIDEnumerator.MoveNext compares against this on every step.
		/// </summary>
		internal int ActorIDCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "ActorID");
			}
		}
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString ActorID
		{
			get
			{
				return GetActorIDAt(0);
			}
		}
		internal static int GetActorIDMinCount()
		{
			return 1;
		}
		internal static int GetActorIDMaxCount()
		{
			return 1;
		}
		internal int GetActorIDCount()
		{
			// Get count of all child elements
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "ActorID");
		}
		internal bool HasActorID()
		{
			// Test for zero occurences
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "ActorID");
		}
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewActorID()
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
		}
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetActorIDAt(int index)
		{
			// Combines GetDomChildAt with GetDomNodeValue, whereas the cursor method further down
			// reads InnerText, so the two routes to a value do not run the same code.
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ActorID", index)));
		}
		internal XmlNode GetStartingActorIDCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "ActorID");
		}
		internal XmlNode GetAdvancedActorIDCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "ActorID", curNode);
		}
		/// <summary>
		/// Expects a node from GetStartingActorIDCursor or GetAdvancedActorIDCursor; a null cursor
		/// means the walk has passed the last ActorID and raises XmlException with the message Out
		/// of range.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetActorIDValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.InnerText);
		}
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetActorID()
		{
			return GetActorIDAt(0);
		}
		internal void RemoveActorIDAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ActorID", index);
		}
		/// <summary>
		/// Deletes only the first ActorID; any further ActorID children beyond the single allowed
		/// one stay in place.
		/// </summary>
		internal void RemoveActorID()
		{
			RemoveActorIDAt(0);
		}
		internal void AddActorID(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "ActorID", newValue.ToString());
		}
		internal void InsertActorIDAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ActorID", index, newValue.ToString());
		}
		/// <summary>
		/// Has no IsNull check, unlike AddActorID and InsertActorIDAt, which skip null values; the
		/// value is written as ToString returns it.
		/// </summary>
		internal void ReplaceActorIDAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ActorID", index, newValue.ToString());
		}
		#endregion
	}
}
