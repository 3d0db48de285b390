/*
 * Wraps a patient element of a history response in the Surescripts messaging namespace and exposes
 * its eight kinds of child element (PatientRelationship, Identification, Name, Gender,
 * DateOfBirth, Address, CommunicationNumbers, PatientLocation) through typed accessors. Every
 * accessor reads or edits the XML tree directly through base-class helpers, keyed by the namespace
 * URI and the child's local name, and nothing is cached, so counts and reads always reflect the
 * current tree. Each child kind has a collection object whose enumerator walks the children by
 * index through this instance, so every constructor must hand the collections this instance as
 * their parent. PatientRelationship and Gender are read as simple values built from element text.
 * The other six wrap the child element itself. AdjustPrefix walks every child and recurses into
 * the complex ones.
 */
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using Document = GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document;
using Node = GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>
	/// Every child kind repeats one pattern: static minimum and maximum counts, a live count, a
	/// collection with its enumerator, and methods to create, read by index, walk by cursor,
	/// remove, append, insert and replace. All of these methods pass the same namespace URI and the
	/// child's local name to the base helpers.
	/// </summary>
	internal class HistoryResponsePatientType : Node
	{
		/// <summary>
		/// The constructors differ only in what they pass to the base class. Each ends with
		/// SetCollectionParents. The collection fields exist before any constructor body runs, but
		/// their parent stays null until this call, and an enumerator over a null parent would
		/// throw NullReferenceException on its first MoveNext.
		/// </summary>
		internal HistoryResponsePatientType(XmlDocument doc) 
			: base(doc)
		{
			SetCollectionParents();
		}

		internal HistoryResponsePatientType(XmlNode node)
			: base(node)
		{
			SetCollectionParents();
		}

		internal HistoryResponsePatientType(Node node)
			: base(node)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Passes the document, namespace URI, prefix and element name straight to the base
		/// constructor, then wires the collections like the other overloads.
		/// </summary>
		internal HistoryResponsePatientType(Document doc, string namespaceURI, string prefix, string name)
			: base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Visits the children kind by kind in a fixed sequence and calls InternalAdjustPrefix on
		/// each matching element. For the six complex kinds it then wraps the element in its own
		/// type and calls that type's AdjustPrefix, which carries the adjustment down the whole
		/// subtree.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// Cursor walk: start at the first child with this namespace and local name, and on
			// each pass ask for the next one after the current node. The walk ends when the helper
			// returns null, so zero matching children means zero passes.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"PatientRelationship");
				curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"PatientRelationship", curNode))
			{
				// PatientRelationship carries a simple value, so only the element itself is
				// adjusted and there is nothing nested to recurse into.
				InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"Identification");
				curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"Identification", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// The wrapper is created only to reach PatientIDType's own AdjustPrefix on the
				// same node and is thrown away afterwards. No state is kept between passes.
				new PatientIDType(curNode).AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"Name");
				curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"Name", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new OptionalNameType(curNode).AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"Gender");
				curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"Gender", curNode))
			{
				// Gender, like PatientRelationship, is handled as a simple value, so this loop
				// does not recurse.
				InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"DateOfBirth");
				curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"DateOfBirth", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new DateType(curNode).AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"Address");
				curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"Address", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new AddressType(curNode).AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"CommunicationNumbers");
				curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"CommunicationNumbers", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new CommunicationNumbersType(curNode).AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"PatientLocation");
				curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"PatientLocation", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// PatientLocation is the last kind visited. A child kind added to this class needs
				// its own loop here, or its subtree is skipped.
				new PatientLocationType(curNode).AdjustPrefix();
			}
		}

		/// <summary>
		/// Writes an attribute with local name type in the XML Schema instance namespace, whose
		/// value names this type. It marks the element's schema type explicitly.
		/// </summary>
		internal void SetXsiType()
		{
			// The cast requires the wrapped node to be an XmlElement. Any other node kind makes it
			// throw InvalidCastException.
			XmlElement domElement = (XmlElement)domNode;
			domElement.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "HistoryResponsePatientType");
		}

		/// <summary>
		/// One collection per child kind. Each holds only a back-reference to this instance and no
		/// items, so it stays in step with the tree automatically.
		/// </summary>
		internal PatientRelationshipCollection MyPatientRelationships = new PatientRelationshipCollection();
		internal IdentificationCollection MyIdentifications = new IdentificationCollection();
		internal NameCollection MyNames = new NameCollection();
		internal GenderCollection MyGenders = new GenderCollection();
		internal DateOfBirthCollection MyDateOfBirths = new DateOfBirthCollection();
		internal AddressCollection MyAddresss = new AddressCollection();
		internal CommunicationNumbersCollection MyCommunicationNumberss = new CommunicationNumbersCollection();
		internal PatientLocationCollection MyPatientLocations = new PatientLocationCollection();

		/// <summary>
		/// Gives every collection this instance as its parent. The eight assignments must match the
		/// eight fields above, or the missing one enumerates over null.
		/// </summary>
		private void SetCollectionParents()
		{
			MyPatientRelationships.Parent = this;
			MyIdentifications.Parent = this;
			MyNames.Parent = this;
			MyGenders.Parent = this;
			MyDateOfBirths.Parent = this;
			MyAddresss.Parent = this;
			MyCommunicationNumberss.Parent = this;
			MyPatientLocations.Parent = this;
		}


		/// <summary>
		/// These schema bounds (zero or one) are returned as constants. None of the Add or Insert
		/// methods in this class reads them, so they do not by themselves stop a second element
		/// from being added.
		/// </summary>
		internal static int PatientRelationshipMinCount
		{
			get { return 0; }
		}
		internal static int PatientRelationshipMaxCount
		{
			get { return 1; }
		}
		/// <summary>
		/// Counted afresh from the tree on every access. The enumerators call it on every MoveNext,
		/// so elements removed mid-loop shorten the walk immediately.
		/// </summary>
		internal int PatientRelationshipCount
		{
			get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PatientRelationship"); }
		}
		/// <summary>
		/// Returns the same collection instance every time. Each foreach over it gets a fresh
		/// enumerator that starts before the first element.
		/// </summary>
		internal PatientRelationshipCollection PatientRelationships
		{
			get { return MyPatientRelationships; }
		}
		/// <summary>
		/// Shorthand for index 0, the same as GetPatientRelationship(). What it yields when no such
		/// child exists depends entirely on GetDomChildAt.
		/// </summary>
		internal PatientRelationshipType2 PatientRelationship
		{
			get { return GetPatientRelationshipAt(0); }
		}


		/// <summary>
		/// Serves enumeration only. It has no Count, no indexer and no storage, and everything
		/// comes through the parent's indexed accessors.
		/// </summary>
		internal class PatientRelationshipCollection : IEnumerable
		{
			private HistoryResponsePatientType parent;
			internal HistoryResponsePatientType Parent
			{
				set { parent = value; }
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal PatientRelationshipEnumerator GetEnumerator()
			{
				return new PatientRelationshipEnumerator(parent);
			}
		}

		/// <summary>
		/// Holds only the parent and a position, and re-reads the count and the element on every
		/// step, so it sees the tree as it is at each call.
		/// </summary>
		internal class PatientRelationshipEnumerator : IEnumerator
		{
			private readonly HistoryResponsePatientType parent;
			private int nIndex;
			internal PatientRelationshipEnumerator(HistoryResponsePatientType par)
			{
				parent = par;
				// Starting at -1 follows the IEnumerator contract: MoveNext must be called before
				// the first Current.
				nIndex = -1;
			}
			internal PatientRelationshipType2 Current
			{
				// Builds a new value from the child at the current index on every access. Reading
				// Current before the first MoveNext asks for index -1.
				get { return parent.GetPatientRelationshipAt(nIndex); }
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Example with one PatientRelationship child: the first call moves to index 0 and
			/// returns true because 0 &lt; 1. The second moves to 1 and returns false because 1
			/// &lt; 1 fails.
			/// </summary>
			public bool MoveNext()
			{
				++nIndex;
				return (nIndex < parent.PatientRelationshipCount);
			}
			object IEnumerator.Current { get { return Current; } }
		}

		/// <summary>
		/// The method forms return the same constants and counts as the properties above.
		/// </summary>
		internal static int GetPatientRelationshipMinCount()
		{
			return 0;
		}
		internal static int GetPatientRelationshipMaxCount()
		{
			return 1;
		}
		internal int GetPatientRelationshipCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging",
				"PatientRelationship");
		}
		/// <summary>
		/// Answers presence directly through HasDomChild, without counting or building a value.
		/// </summary>
		internal bool HasPatientRelationship()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"PatientRelationship");
		}
		/// <summary>
		/// Returns a default value that is not linked to any element. It only reaches the tree when
		/// passed to AddPatientRelationship or one of the other writers.
		/// </summary>
		internal PatientRelationshipType2 NewPatientRelationship()
		{
			return new PatientRelationshipType2();
		}
		/// <summary>
		/// Unlike the complex kinds, the result is built from the value of the index-th
		/// PatientRelationship child, not from the child node. To write a change back, use
		/// ReplacePatientRelationshipAt.
		/// </summary>
		internal PatientRelationshipType2 GetPatientRelationshipAt(int index)
		{
			return new PatientRelationshipType2(GetDomNodeValue(
				GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging",
					"PatientRelationship", index)));
		}
		/// <summary>
		/// The returned node serves as an opaque cursor for GetAdvancedPatientRelationshipCursor
		/// and GetPatientRelationshipValueAtCursor. A null result means there is no such child.
		/// </summary>
		internal XmlNode GetStartingPatientRelationshipCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"PatientRelationship");
		}
		/// <summary>
		/// Steps to the next sibling that has the same namespace and local name, skipping elements
		/// of other kinds in between.
		/// </summary>
		internal XmlNode GetAdvancedPatientRelationshipCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"PatientRelationship", curNode);
		}
		/// <summary>
		/// A null cursor, which is what the walk yields once it passes the last child, throws
		/// XmlException instead of returning a value. The value comes from InnerText, so text in
		/// any nested elements is concatenated into it.
		/// </summary>
		internal PatientRelationshipType2 GetPatientRelationshipValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new PatientRelationshipType2(curNode.InnerText);
		}
		internal PatientRelationshipType2 GetPatientRelationship()
		{
			return GetPatientRelationshipAt(0);
		}
		/// <summary>
		/// The index counts only PatientRelationship children. For example, index 0 is the first
		/// PatientRelationship even if other elements come before it.
		/// </summary>
		internal void RemovePatientRelationshipAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging",
				"PatientRelationship", index);
		}
		/// <summary>
		/// Removes the first PatientRelationship child and leaves any later ones in place.
		/// </summary>
		internal void RemovePatientRelationship()
		{
			RemovePatientRelationshipAt(0);
		}
		/// <summary>
		/// A value whose IsNull() is true is not written, and the method returns null. Otherwise
		/// the child is appended with the value's ToString() text as content, and the helper's
		/// result is returned.
		/// </summary>
		internal XmlNode AddPatientRelationship(PatientRelationshipType2 newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging",
					"PatientRelationship", newValue.ToString());
			else
				return null;
		}
		/// <summary>
		/// As with Add, a value whose IsNull() is true is dropped silently, with no signal to the
		/// caller.
		/// </summary>
		internal void InsertPatientRelationshipAt(PatientRelationshipType2 newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging",
					"PatientRelationship", index, newValue.ToString());
		}
		/// <summary>
		/// No IsNull() check happens here, so the value's ToString() text is always passed to
		/// ReplaceDomChildAt.
		/// </summary>
		internal void ReplacePatientRelationshipAt(PatientRelationshipType2 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging",
				"PatientRelationship", index, newValue.ToString());
		}

		/// <summary>
		/// Identification is the first of the complex kinds, where each child is wrapped as a node
		/// rather than read as text.
		/// </summary>
		internal static int IdentificationMinCount
		{
			get { return 0; }
		}
		internal static int IdentificationMaxCount
		{
			get { return 1; }
		}
		internal int IdentificationCount
		{
			get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Identification"); }
		}
		internal IdentificationCollection Identifications
		{
			get { return MyIdentifications; }
		}
		/// <summary>
		/// Returns a wrapper over the first Identification element, not a copy of its text.
		/// </summary>
		internal PatientIDType Identification
		{
			get { return GetIdentificationAt(0); }
		}


		internal class IdentificationCollection : IEnumerable
		{
			private HistoryResponsePatientType parent;
			internal HistoryResponsePatientType Parent
			{
				set { parent = value; }
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal IdentificationEnumerator GetEnumerator()
			{
				return new IdentificationEnumerator(parent);
			}
		}

		/// <summary>
		/// Each Current call builds a new PatientIDType over the element at the current index. Two
		/// reads at the same position therefore give different wrapper objects over the same node.
		/// </summary>
		internal class IdentificationEnumerator : IEnumerator
		{
			private readonly HistoryResponsePatientType parent;
			private int nIndex;
			internal IdentificationEnumerator(HistoryResponsePatientType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal PatientIDType Current
			{
				get { return parent.GetIdentificationAt(nIndex); }
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				++nIndex;
				return (nIndex < parent.IdentificationCount);
			}
			object IEnumerator.Current { get { return Current; } }
		}

		internal static int GetIdentificationMinCount()
		{
			return 0;
		}
		internal static int GetIdentificationMaxCount()
		{
			return 1;
		}
		internal int GetIdentificationCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging",
				"Identification");
		}
		internal bool HasIdentification()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"Identification");
		}
		/// <summary>
		/// Creates an Identification element in this node's owner document with the messaging
		/// namespace and no prefix, but does not attach it. Fill it and then pass it to
		/// AddIdentification, InsertIdentificationAt or ReplaceIdentificationAt.
		/// </summary>
		internal PatientIDType NewIdentification()
		{
			return new PatientIDType(domNode.OwnerDocument.CreateElement("Identification",
				"http://www.surescripts.com/messaging"));
		}
		/// <summary>
		/// Wraps the index-th Identification element itself, so reads through the result come from
		/// the tree.
		/// </summary>
		internal PatientIDType GetIdentificationAt(int index)
		{
			return new PatientIDType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging",
				"Identification", index));
		}
		internal XmlNode GetStartingIdentificationCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"Identification");
		}
		internal XmlNode GetAdvancedIdentificationCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"Identification", curNode);
		}
		/// <summary>
		/// Same null check as the other cursor readers. A non-null cursor is wrapped directly, with
		/// no lookup by index.
		/// </summary>
		internal PatientIDType GetIdentificationValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new PatientIDType(curNode);
		}
		internal PatientIDType GetIdentification()
		{
			return GetIdentificationAt(0);
		}
		internal void RemoveIdentificationAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging",
				"Identification", index);
		}
		internal void RemoveIdentification()
		{
			RemoveIdentificationAt(0);
		}
		/// <summary>
		/// Unlike the simple kinds, there is no IsNull() filter. The wrapper object is handed to
		/// AppendDomElement with the namespace and local name.
		/// </summary>
		internal XmlNode AddIdentification(PatientIDType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging",
				"Identification", newValue);
		}
		/// <summary>
		/// The index is a position among Identification children only, as in the removal methods.
		/// </summary>
		internal void InsertIdentificationAt(PatientIDType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging",
				"Identification", index, newValue);
		}
		/// <summary>
		/// Delegates to ReplaceDomElementAt, which receives the whole wrapper rather than a text
		/// value.
		/// </summary>
		internal void ReplaceIdentificationAt(PatientIDType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging",
				"Identification", index, newValue);
		}

		/// <summary>
		/// Name follows the Identification pattern exactly, with OptionalNameType as the wrapper
		/// type.
		/// </summary>
		internal static int NameMinCount
		{
			get { return 0; }
		}
		internal static int NameMaxCount
		{
			get { return 1; }
		}
		internal int NameCount
		{
			get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Name"); }
		}
		internal NameCollection Names
		{
			get { return MyNames; }
		}
		internal OptionalNameType Name
		{
			get { return GetNameAt(0); }
		}


		internal class NameCollection : IEnumerable
		{
			private HistoryResponsePatientType parent;
			internal HistoryResponsePatientType Parent
			{
				set { parent = value; }
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal NameEnumerator GetEnumerator()
			{
				return new NameEnumerator(parent);
			}
		}

		internal class NameEnumerator : IEnumerator
		{
			private readonly HistoryResponsePatientType parent;
			private int nIndex;
			internal NameEnumerator(HistoryResponsePatientType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal OptionalNameType Current
			{
				get { return parent.GetNameAt(nIndex); }
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				++nIndex;
				return (nIndex < parent.NameCount);
			}
			object IEnumerator.Current { get { return Current; } }
		}

		internal static int GetNameMinCount()
		{
			return 0;
		}
		internal static int GetNameMaxCount()
		{
			return 1;
		}
		internal int GetNameCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging",
				"Name");
		}
		internal bool HasName()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"Name");
		}
		/// <summary>
		/// Creates an unattached Name element in the owner document. Until it is added, it has no
		/// place in this patient element.
		/// </summary>
		internal OptionalNameType NewName()
		{
			return new OptionalNameType(domNode.OwnerDocument.CreateElement("Name",
				"http://www.surescripts.com/messaging"));
		}
		/// <summary>
		/// Builds an OptionalNameType over the index-th Name child, so enumerators and the Name
		/// property share this single lookup.
		/// </summary>
		internal OptionalNameType GetNameAt(int index)
		{
			return new OptionalNameType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging",
				"Name", index));
		}
		internal XmlNode GetStartingNameCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"Name");
		}
		internal XmlNode GetAdvancedNameCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"Name", curNode);
		}
		internal OptionalNameType GetNameValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new OptionalNameType(curNode);
		}
		internal OptionalNameType GetName()
		{
			return GetNameAt(0);
		}
		internal void RemoveNameAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging",
				"Name", index);
		}
		internal void RemoveName()
		{
			RemoveNameAt(0);
		}
		/// <summary>
		/// Appends the given wrapper as a Name child, returning whatever AppendDomElement returns.
		/// </summary>
		internal XmlNode AddName(OptionalNameType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging",
				"Name", newValue);
		}
		internal void InsertNameAt(OptionalNameType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging",
				"Name", index, newValue);
		}
		internal void ReplaceNameAt(OptionalNameType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging",
				"Name", index, newValue);
		}

		/// <summary>
		/// Gender returns to the simple-value pattern used by PatientRelationship: values are read
		/// from element text and written as ToString() text.
		/// </summary>
		internal static int GenderMinCount
		{
			get { return 0; }
		}
		internal static int GenderMaxCount
		{
			get { return 1; }
		}
		internal int GenderCount
		{
			get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Gender"); }
		}
		internal GenderCollection Genders
		{
			get { return MyGenders; }
		}
		internal GenderType Gender
		{
			get { return GetGenderAt(0); }
		}


		internal class GenderCollection : IEnumerable
		{
			private HistoryResponsePatientType parent;
			internal HistoryResponsePatientType Parent
			{
				set { parent = value; }
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal GenderEnumerator GetEnumerator()
			{
				return new GenderEnumerator(parent);
			}
		}

		internal class GenderEnumerator : IEnumerator
		{
			private readonly HistoryResponsePatientType parent;
			private int nIndex;
			internal GenderEnumerator(HistoryResponsePatientType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal GenderType Current
			{
				get { return parent.GetGenderAt(nIndex); }
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				++nIndex;
				return (nIndex < parent.GenderCount);
			}
			object IEnumerator.Current { get { return Current; } }
		}

		internal static int GetGenderMinCount()
		{
			return 0;
		}
		internal static int GetGenderMaxCount()
		{
			return 1;
		}
		internal int GetGenderCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging",
				"Gender");
		}
		internal bool HasGender()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"Gender");
		}
		/// <summary>
		/// Returns a default GenderType that is not tied to any element, unlike NewName or
		/// NewAddress, which create elements.
		/// </summary>
		internal GenderType NewGender()
		{
			return new GenderType();
		}
		/// <summary>
		/// Builds the value from the Gender child's value, so changing the result does not alter
		/// the tree.
		/// </summary>
		internal GenderType GetGenderAt(int index)
		{
			return new GenderType(GetDomNodeValue(
				GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging",
					"Gender", index)));
		}
		internal XmlNode GetStartingGenderCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"Gender");
		}
		internal XmlNode GetAdvancedGenderCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"Gender", curNode);
		}
		/// <summary>
		/// Uses InnerText of the cursor node and throws XmlException on a null cursor, like the
		/// PatientRelationship reader.
		/// </summary>
		internal GenderType GetGenderValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new GenderType(curNode.InnerText);
		}
		internal GenderType GetGender()
		{
			return GetGenderAt(0);
		}
		internal void RemoveGenderAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging",
				"Gender", index);
		}
		internal void RemoveGender()
		{
			RemoveGenderAt(0);
		}
		/// <summary>
		/// Skips writing and returns null when IsNull() is true. A caller cannot tell that case
		/// apart from a null return of AppendDomChild.
		/// </summary>
		internal XmlNode AddGender(GenderType newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging",
					"Gender", newValue.ToString());
			else
				return null;
		}
		internal void InsertGenderAt(GenderType newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging",
					"Gender", index, newValue.ToString());
		}
		/// <summary>
		/// Writes ToString() text with no IsNull() check, unlike AddGender and InsertGenderAt.
		/// </summary>
		internal void ReplaceGenderAt(GenderType newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging",
				"Gender", index, newValue.ToString());
		}

		/// <summary>
		/// DateOfBirth is a complex kind again, wrapped as DateType over the element itself.
		/// </summary>
		internal static int DateOfBirthMinCount
		{
			get { return 0; }
		}
		internal static int DateOfBirthMaxCount
		{
			get { return 1; }
		}
		internal int DateOfBirthCount
		{
			get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DateOfBirth"); }
		}
		internal DateOfBirthCollection DateOfBirths
		{
			get { return MyDateOfBirths; }
		}
		internal DateType DateOfBirth
		{
			get { return GetDateOfBirthAt(0); }
		}


		internal class DateOfBirthCollection : IEnumerable
		{
			private HistoryResponsePatientType parent;
			internal HistoryResponsePatientType Parent
			{
				set { parent = value; }
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal DateOfBirthEnumerator GetEnumerator()
			{
				return new DateOfBirthEnumerator(parent);
			}
		}

		internal class DateOfBirthEnumerator : IEnumerator
		{
			private readonly HistoryResponsePatientType parent;
			private int nIndex;
			internal DateOfBirthEnumerator(HistoryResponsePatientType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal DateType Current
			{
				get { return parent.GetDateOfBirthAt(nIndex); }
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				++nIndex;
				return (nIndex < parent.DateOfBirthCount);
			}
			object IEnumerator.Current { get { return Current; } }
		}

		internal static int GetDateOfBirthMinCount()
		{
			return 0;
		}
		internal static int GetDateOfBirthMaxCount()
		{
			return 1;
		}
		internal int GetDateOfBirthCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging",
				"DateOfBirth");
		}
		internal bool HasDateOfBirth()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"DateOfBirth");
		}
		/// <summary>
		/// Creates an unattached DateOfBirth element in the owner document. It must be added,
		/// inserted or used in a replace to appear in the output.
		/// </summary>
		internal DateType NewDateOfBirth()
		{
			return new DateType(domNode.OwnerDocument.CreateElement("DateOfBirth",
				"http://www.surescripts.com/messaging"));
		}
		internal DateType GetDateOfBirthAt(int index)
		{
			return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging",
				"DateOfBirth", index));
		}
		internal XmlNode GetStartingDateOfBirthCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"DateOfBirth");
		}
		internal XmlNode GetAdvancedDateOfBirthCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"DateOfBirth", curNode);
		}
		/// <summary>
		/// Wraps the cursor node as a DateType. A null cursor throws XmlException rather than
		/// producing an empty date.
		/// </summary>
		internal DateType GetDateOfBirthValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new DateType(curNode);
		}
		internal DateType GetDateOfBirth()
		{
			return GetDateOfBirthAt(0);
		}
		internal void RemoveDateOfBirthAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging",
				"DateOfBirth", index);
		}
		internal void RemoveDateOfBirth()
		{
			RemoveDateOfBirthAt(0);
		}
		/// <summary>
		/// Appends via AppendDomElement. DateType values get no IsNull() filtering here.
		/// </summary>
		internal XmlNode AddDateOfBirth(DateType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging",
				"DateOfBirth", newValue);
		}
		internal void InsertDateOfBirthAt(DateType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging",
				"DateOfBirth", index, newValue);
		}
		internal void ReplaceDateOfBirthAt(DateType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging",
				"DateOfBirth", index, newValue);
		}

		/// <summary>
		/// Address follows the complex pattern with AddressType.
		/// </summary>
		internal static int AddressMinCount
		{
			get { return 0; }
		}
		internal static int AddressMaxCount
		{
			get { return 1; }
		}
		internal int AddressCount
		{
			get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Address"); }
		}
		/// <summary>
		/// The property and field names keep the generated plural with a tripled s, and callers
		/// must use them exactly as written.
		/// </summary>
		internal AddressCollection Addresss
		{
			get { return MyAddresss; }
		}
		internal AddressType Address
		{
			get { return GetAddressAt(0); }
		}


		internal class AddressCollection : IEnumerable
		{
			private HistoryResponsePatientType parent;
			internal HistoryResponsePatientType Parent
			{
				set { parent = value; }
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal AddressEnumerator GetEnumerator()
			{
				return new AddressEnumerator(parent);
			}
		}

		internal class AddressEnumerator : IEnumerator
		{
			private readonly HistoryResponsePatientType parent;
			private int nIndex;
			internal AddressEnumerator(HistoryResponsePatientType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal AddressType Current
			{
				get { return parent.GetAddressAt(nIndex); }
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				++nIndex;
				return (nIndex < parent.AddressCount);
			}
			object IEnumerator.Current { get { return Current; } }
		}

		internal static int GetAddressMinCount()
		{
			return 0;
		}
		internal static int GetAddressMaxCount()
		{
			return 1;
		}
		internal int GetAddressCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging",
				"Address");
		}
		internal bool HasAddress()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"Address");
		}
		/// <summary>
		/// Creates a detached Address element in the messaging namespace for the caller to fill and
		/// then attach.
		/// </summary>
		internal AddressType NewAddress()
		{
			return new AddressType(domNode.OwnerDocument.CreateElement("Address",
				"http://www.surescripts.com/messaging"));
		}
		internal AddressType GetAddressAt(int index)
		{
			return new AddressType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging",
				"Address", index));
		}
		internal XmlNode GetStartingAddressCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"Address");
		}
		internal XmlNode GetAdvancedAddressCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"Address", curNode);
		}
		internal AddressType GetAddressValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new AddressType(curNode);
		}
		internal AddressType GetAddress()
		{
			return GetAddressAt(0);
		}
		internal void RemoveAddressAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging",
				"Address", index);
		}
		internal void RemoveAddress()
		{
			RemoveAddressAt(0);
		}
		/// <summary>
		/// Appends without checking AddressMaxCount, so limiting the count to one is left to the
		/// caller.
		/// </summary>
		internal XmlNode AddAddress(AddressType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging",
				"Address", newValue);
		}
		internal void InsertAddressAt(AddressType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging",
				"Address", index, newValue);
		}
		internal void ReplaceAddressAt(AddressType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging",
				"Address", index, newValue);
		}

		/// <summary>
		/// CommunicationNumbers is already plural, so its collection members gain a trailing s
		/// (CommunicationNumberss).
		/// </summary>
		internal static int CommunicationNumbersMinCount
		{
			get { return 0; }
		}
		internal static int CommunicationNumbersMaxCount
		{
			get { return 1; }
		}
		internal int CommunicationNumbersCount
		{
			get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers"); }
		}
		internal CommunicationNumbersCollection CommunicationNumberss
		{
			get { return MyCommunicationNumberss; }
		}
		internal CommunicationNumbersType CommunicationNumbers
		{
			get { return GetCommunicationNumbersAt(0); }
		}


		internal class CommunicationNumbersCollection : IEnumerable
		{
			private HistoryResponsePatientType parent;
			internal HistoryResponsePatientType Parent
			{
				set { parent = value; }
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal CommunicationNumbersEnumerator GetEnumerator()
			{
				return new CommunicationNumbersEnumerator(parent);
			}
		}

		internal class CommunicationNumbersEnumerator : IEnumerator
		{
			private readonly HistoryResponsePatientType parent;
			private int nIndex;
			internal CommunicationNumbersEnumerator(HistoryResponsePatientType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal CommunicationNumbersType Current
			{
				get { return parent.GetCommunicationNumbersAt(nIndex); }
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				++nIndex;
				return (nIndex < parent.CommunicationNumbersCount);
			}
			object IEnumerator.Current { get { return Current; } }
		}

		internal static int GetCommunicationNumbersMinCount()
		{
			return 0;
		}
		internal static int GetCommunicationNumbersMaxCount()
		{
			return 1;
		}
		internal int GetCommunicationNumbersCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging",
				"CommunicationNumbers");
		}
		internal bool HasCommunicationNumbers()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"CommunicationNumbers");
		}
		/// <summary>
		/// Creates an unattached CommunicationNumbers element in the owner document, ready to pass
		/// to the add, insert or replace methods.
		/// </summary>
		internal CommunicationNumbersType NewCommunicationNumbers()
		{
			return new CommunicationNumbersType(domNode.OwnerDocument.CreateElement("CommunicationNumbers",
				"http://www.surescripts.com/messaging"));
		}
		internal CommunicationNumbersType GetCommunicationNumbersAt(int index)
		{
			return new CommunicationNumbersType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging",
				"CommunicationNumbers", index));
		}
		internal XmlNode GetStartingCommunicationNumbersCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"CommunicationNumbers");
		}
		internal XmlNode GetAdvancedCommunicationNumbersCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"CommunicationNumbers", curNode);
		}
		internal CommunicationNumbersType GetCommunicationNumbersValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new CommunicationNumbersType(curNode);
		}
		internal CommunicationNumbersType GetCommunicationNumbers()
		{
			return GetCommunicationNumbersAt(0);
		}
		internal void RemoveCommunicationNumbersAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging",
				"CommunicationNumbers", index);
		}
		internal void RemoveCommunicationNumbers()
		{
			RemoveCommunicationNumbersAt(0);
		}
		/// <summary>
		/// Appends the wrapper through AppendDomElement, the same path the other complex kinds use.
		/// </summary>
		internal XmlNode AddCommunicationNumbers(CommunicationNumbersType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging",
				"CommunicationNumbers", newValue);
		}
		internal void InsertCommunicationNumbersAt(CommunicationNumbersType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging",
				"CommunicationNumbers", index, newValue);
		}
		internal void ReplaceCommunicationNumbersAt(CommunicationNumbersType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging",
				"CommunicationNumbers", index, newValue);
		}

		/// <summary>
		/// PatientLocation is the last complex kind, wrapped as PatientLocationType.
		/// </summary>
		internal static int PatientLocationMinCount
		{
			get { return 0; }
		}
		internal static int PatientLocationMaxCount
		{
			get { return 1; }
		}
		internal int PatientLocationCount
		{
			get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PatientLocation"); }
		}
		internal PatientLocationCollection PatientLocations
		{
			get { return MyPatientLocations; }
		}
		internal PatientLocationType PatientLocation
		{
			get { return GetPatientLocationAt(0); }
		}


		internal class PatientLocationCollection : IEnumerable
		{
			private HistoryResponsePatientType parent;
			internal HistoryResponsePatientType Parent
			{
				set { parent = value; }
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal PatientLocationEnumerator GetEnumerator()
			{
				return new PatientLocationEnumerator(parent);
			}
		}

		internal class PatientLocationEnumerator : IEnumerator
		{
			private readonly HistoryResponsePatientType parent;
			private int nIndex;
			internal PatientLocationEnumerator(HistoryResponsePatientType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal PatientLocationType Current
			{
				get { return parent.GetPatientLocationAt(nIndex); }
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				++nIndex;
				return (nIndex < parent.PatientLocationCount);
			}
			object IEnumerator.Current { get { return Current; } }
		}

		internal static int GetPatientLocationMinCount()
		{
			return 0;
		}
		internal static int GetPatientLocationMaxCount()
		{
			return 1;
		}
		internal int GetPatientLocationCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging",
				"PatientLocation");
		}
		internal bool HasPatientLocation()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"PatientLocation");
		}
		/// <summary>
		/// Creates an unattached PatientLocation element in the owner document. It has no effect
		/// until added.
		/// </summary>
		internal PatientLocationType NewPatientLocation()
		{
			return new PatientLocationType(domNode.OwnerDocument.CreateElement("PatientLocation",
				"http://www.surescripts.com/messaging"));
		}
		internal PatientLocationType GetPatientLocationAt(int index)
		{
			return new PatientLocationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging",
				"PatientLocation", index));
		}
		internal XmlNode GetStartingPatientLocationCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"PatientLocation");
		}
		internal XmlNode GetAdvancedPatientLocationCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging",
				"PatientLocation", curNode);
		}
		internal PatientLocationType GetPatientLocationValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new PatientLocationType(curNode);
		}
		internal PatientLocationType GetPatientLocation()
		{
			return GetPatientLocationAt(0);
		}
		internal void RemovePatientLocationAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging",
				"PatientLocation", index);
		}
		internal void RemovePatientLocation()
		{
			RemovePatientLocationAt(0);
		}
		/// <summary>
		/// Appends the given PatientLocationType through AppendDomElement and returns the helper's
		/// result.
		/// </summary>
		internal XmlNode AddPatientLocation(PatientLocationType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging",
				"PatientLocation", newValue);
		}
		internal void InsertPatientLocationAt(PatientLocationType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging",
				"PatientLocation", index, newValue);
		}
		/// <summary>
		/// Replaces the index-th PatientLocation child via ReplaceDomElementAt. Other child kinds
		/// at nearby positions are not counted.
		/// </summary>
		internal void ReplacePatientLocationAt(PatientLocationType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging",
				"PatientLocation", index, newValue);
		}
	} // end of class HistoryResponsePatientType
} // end of namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
