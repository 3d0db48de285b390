#pragma warning disable 1591

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{

	using System;
	using System.Collections;
	using System.Xml;
	using GalraNo.Hie.Discrete.Parsing.Utils;
	using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

	/// <summary> Definition of source element type. </summary>
	internal class SourceType : Node, Interfaces.IDescrAddable
	{
		/// <summary>
		/// These collections hold no items of their own. They only enumerate this node's DOM
		/// children through the parent set in SetCollectionParents.
		/// </summary>
		internal DescriptionCollection MyDescriptions = new DescriptionCollection();
		internal ActorCollection MyActors = new ActorCollection();
		internal DateTimeCollection MyDateTimes = new DateTimeCollection();
		internal ReferenceIDCollection MyReferenceIDs = new ReferenceIDCollection();
		internal CommentIDCollection MyCommentIDs = new CommentIDCollection();

		internal SourceType(XmlDocument doc) : base(doc)
		{
			SetCollectionParents();
		}

		internal SourceType(XmlNode node) : base(node)
		{
			SetCollectionParents();
		}

		internal SourceType(Node node) : base(node)
		{
			SetCollectionParents();
		}

		internal SourceType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Walks every child kind in the CCR namespace and sets each child's prefix. The
		/// Description, Actor and DateTime children are complex types, so their own AdjustPrefix
		/// also runs to reach nested elements. ReferenceID and CommentID hold only text and need
		/// only their own prefix set.
		/// </summary>
		internal override void AdjustPrefix()
		{
			{
				// The next sibling is looked up from the current node after its prefix has
				// changed. This relies on the node staying in place while its prefix is adjusted.
				var tmp = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Description");
				while (tmp != null)
				{
					InternalAdjustPrefix(tmp, true);
					new CodedDescriptionType(tmp).AdjustPrefix();
					tmp = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Description", tmp);
				}
			}

			{
				var tmp = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Actor");
				while (tmp != null)
				{
					InternalAdjustPrefix(tmp, true);
					new ActorReferenceType(tmp).AdjustPrefix();
					tmp = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Actor", tmp);
				}
			}

			{
				var tmp = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "DateTime");
				while (tmp != null)
				{
					InternalAdjustPrefix(tmp, true);
					new DateTimeType(tmp).AdjustPrefix();
					tmp = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "DateTime", tmp);
				}
			}
			{
				var tmp = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "ReferenceID");
				while (tmp != null)
				{
					InternalAdjustPrefix(tmp, true);
					tmp = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", tmp);
				}
			}

			{
				var tmp = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "CommentID");
				while (tmp != null)
				{
					InternalAdjustPrefix(tmp, true);
					tmp = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "CommentID", tmp);
				}
			}
		}

		/// <summary>
		/// Every constructor must call this so that foreach over the collections walks this
		/// instance. A collection left without a parent would fail on first use.
		/// </summary>
		private void SetCollectionParents()
		{
			MyDescriptions.Parent = this;
			MyActors.Parent = this;
			MyDateTimes.Parent = this;
			MyReferenceIDs.Parent = this;
			MyCommentIDs.Parent = this;
		}

		/// <summary> Gets the min number of Description. </summary>
		internal static int DescriptionMinCount => 0;

		/// <summary> Gets the max number of Description. </summary>
		internal static int DescriptionMaxCount => 1;

		/// <summary> Gets the Description count. </summary>
		internal int DescriptionCount => DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Description");

		/// <summary> Description accessor. </summary>
		internal CodedDescriptionType Description => GetDescriptionAt(0);

		/// <summary> Gets a new Description object. </summary>
		public CodedDescriptionType NewDescription()
		{
			// The element is created in the owner document but not attached. It only becomes a
			// child of this node when passed to AddDescription, InsertDescriptionAt or
			// ReplaceDescriptionAt.
			return new CodedDescriptionType(domNode.OwnerDocument.CreateElement("Description", "urn:astm-org:CCR"));
		}

		/// <summary> Adds the Description element. </summary>
		public void AddDescription(CodedDescriptionType newValue)
		{
			// Appends after any existing Description. Nothing here enforces DescriptionMaxCount,
			// so a second call yields two Description children.
			AppendDomElement("urn:astm-org:CCR", "Description", newValue);
		}

		/// <summary> Gets the min number of Description. </summary>
		internal static int GetDescriptionMinCount()
		{
			return 0;
		}

		/// <summary> Gets the max number of Description. </summary>
		internal static int GetDescriptionMaxCount()
		{
			return 1;
		}

		/// <summary> Gets the Description count. </summary>
		internal int GetDescriptionCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Description");
		}

		/// <summary> Gets whether there is Description. </summary>
		internal bool HasDescription()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Description");
		}

		/// <summary> Description at index accessor. </summary>
		internal CodedDescriptionType GetDescriptionAt(int index)
		{
			return new CodedDescriptionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Description", index));
		}

		/// <summary> Description cursor. </summary>
		internal XmlNode GetStartingDescriptionCursor()
		{
			// Returns null when no Description child exists. Pair it with
			// GetAdvancedDescriptionCursor and stop on null.
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Description");
		}

		/// <summary> Description cursor. </summary>
		internal XmlNode GetAdvancedDescriptionCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Description", curNode);
		}

		/// <summary> Description current value. </summary>
		internal CodedDescriptionType GetDescriptionValueAtCursor(XmlNode curNode)
		{
			// A null cursor means the walk has run past the last matching child. Callers must stop
			// when the advance method returns null instead of reading the value.
			if (curNode == null)
				throw new XmlException("Out of range");
			return new CodedDescriptionType(curNode);
		}

		/// <summary> Description accessor. </summary>
		internal CodedDescriptionType GetDescription()
		{
			return GetDescriptionAt(0);
		}

		/// <summary> Removes the Description at index. </summary>
		internal void RemoveDescriptionAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Description", index);
		}

		/// <summary> Removes the Description. </summary>
		internal void RemoveDescription()
		{
			// Description allows at most one child, so removing index 0 clears it in a document
			// that keeps that limit. A second Description read from input would survive this call.
			RemoveDescriptionAt(0);
		}

		/// <summary> Inserts the Description element at index. </summary>
		internal void InsertDescriptionAt(CodedDescriptionType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Description", index, newValue);
		}

		/// <summary> Replaces the Description element at index. </summary>
		internal void ReplaceDescriptionAt(CodedDescriptionType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Description", index, newValue);
		}

		/// <summary> Gets the min number of Actor. </summary>
		internal static int ActorMinCount => 0;

		/// <summary> Gets the max number of Actor. </summary>
		internal static int ActorMaxCount => int.MaxValue;

		/// <summary> Gets the Actor count. </summary>
		internal int ActorCount => DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Actor");

		/// <summary> Actor accessor. </summary>
		internal ActorReferenceType Actor => GetActorAt(0);

		/// <summary> Gets the min number of Actor. </summary>
		internal static int GetActorMinCount()
		{
			return 0;
		}

		/// <summary> Gets the max number of Actor. </summary>
		internal static int GetActorMaxCount()
		{
			return int.MaxValue;
		}

		/// <summary> Gets the Actor count. </summary>
		internal int GetActorCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Actor");
		}

		/// <summary> Gets whether there is Actor. </summary>
		internal bool HasActor()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Actor");
		}

		/// <summary> Gets a new Actor object. </summary>
		internal ActorReferenceType NewActor()
		{
			// This creates a detached Actor element in the same document. It must be added or
			// inserted to become part of this source.
			return new ActorReferenceType(domNode.OwnerDocument.CreateElement("Actor", "urn:astm-org:CCR"));
		}

		/// <summary> Actor at index accessor. </summary>
		internal ActorReferenceType GetActorAt(int index)
		{
			return new ActorReferenceType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Actor", index));
		}

		/// <summary> Actor cursor. </summary>
		internal XmlNode GetStartingActorCursor()
		{
			// Returns null when no Actor child exists. Advance with GetAdvancedActorCursor until
			// it returns null.
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Actor");
		}

		/// <summary> Actor cursor. </summary>
		internal XmlNode GetAdvancedActorCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Actor", curNode);
		}

		/// <summary> Actor current value. </summary>
		internal ActorReferenceType GetActorValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new ActorReferenceType(curNode);
		}

		/// <summary> Actor accessor. </summary>
		internal ActorReferenceType GetActor()
		{
			return GetActorAt(0);
		}

		/// <summary> Removes the Actor at index. </summary>
		internal void RemoveActorAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Actor", index);
		}

		/// <summary> Removes the Actor. </summary>
		internal void RemoveActor()
		{
			// Removing index 0 until none are left clears every Actor. Each removal shifts the
			// remaining ones down, so a forward loop over indexes would skip every second child.
			while (HasActor())
				RemoveActorAt(0);
		}

		/// <summary> Adds the Actor element. </summary>
		internal void AddActor(ActorReferenceType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Actor", newValue);
		}

		/// <summary> Inserts the Actor element at index. </summary>
		internal void InsertActorAt(ActorReferenceType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Actor", index, newValue);
		}

		/// <summary> Replaces the Actor element at index. </summary>
		internal void ReplaceActorAt(ActorReferenceType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Actor", index, newValue);
		}

		/// <summary> Gets the min number of DateTime. </summary>
		internal static int DateTimeMinCount => 0;

		/// <summary> Gets the max number of DateTime. </summary>
		internal static int DateTimeMaxCount => 1;

		/// <summary> Gets the DateTime count. </summary>
		internal int DateTimeCount => DomChildCount(NodeType.Element, "urn:astm-org:CCR", "DateTime");

		/// <summary> DateTime accessor. </summary>
		internal DateTimeType DateTime => GetDateTimeAt(0);

		/// <summary> Gets the min number of DateTime. </summary>
		internal static int GetDateTimeMinCount()
		{
			return 0;
		}

		/// <summary> Gets the max number of DateTime. </summary>
		internal static int GetDateTimeMaxCount()
		{
			return 1;
		}

		/// <summary> Gets the DateTime count. </summary>
		internal int GetDateTimeCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "DateTime");
		}

		/// <summary> Gets whether there is DateTime. </summary>
		internal bool HasDateTime()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "DateTime");
		}

		/// <summary> Gets a new DateTime object. </summary>
		internal DateTimeType NewDateTime()
		{
			// This creates a detached DateTime element. It must be added, inserted or used as a
			// replacement to appear in the tree.
			return new DateTimeType(domNode.OwnerDocument.CreateElement("DateTime", "urn:astm-org:CCR"));
		}

		/// <summary> DateTime at index accessor. </summary>
		internal DateTimeType GetDateTimeAt(int index)
		{
			return new DateTimeType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "DateTime", index));
		}

		/// <summary> DateTime cursor. </summary>
		internal XmlNode GetStartingDateTimeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "DateTime");
		}

		/// <summary> DateTime cursor. </summary>
		internal XmlNode GetAdvancedDateTimeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "DateTime", curNode);
		}

		/// <summary> DateTime current value. </summary>
		internal DateTimeType GetDateTimeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new DateTimeType(curNode);
		}

		/// <summary> DateTime accessor. </summary>
		internal DateTimeType GetDateTime()
		{
			return GetDateTimeAt(0);
		}

		/// <summary> Removes the DateTime at index. </summary>
		internal void RemoveDateTimeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "DateTime", index);
		}

		/// <summary> Removes the DateTime. </summary>
		internal void RemoveDateTime()
		{
			// DateTime allows at most one child, so only index 0 is removed. Any extra DateTime
			// read from input stays in place.
			RemoveDateTimeAt(0);
		}

		/// <summary> Adds the DateTime element. </summary>
		internal void AddDateTime(DateTimeType newValue)
		{
			// Nothing here enforces DateTimeMaxCount of 1, so a second call yields two DateTime
			// children.
			AppendDomElement("urn:astm-org:CCR", "DateTime", newValue);
		}

		/// <summary> Inserts the DateTime element at index. </summary>
		internal void InsertDateTimeAt(DateTimeType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "DateTime", index, newValue);
		}

		/// <summary> Replaces the DateTime element at index. </summary>
		internal void ReplaceDateTimeAt(DateTimeType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "DateTime", index, newValue);
		}

		/// <summary> Gets the min number of ReferenceID. </summary>
		internal static int ReferenceIDMinCount => 0;

		/// <summary> Gets the max number of ReferenceID. </summary>
		internal static int ReferenceIDMaxCount => int.MaxValue;

		/// <summary> Gets the ReferenceID count. </summary>
		internal int ReferenceIDCount => DomChildCount(NodeType.Element, "urn:astm-org:CCR", "ReferenceID");

		/// <summary> ReferenceID accessor. </summary>
		internal SchemaString ReferenceID => GetReferenceIDAt(0);

		/// <summary> Gets the min number of ReferenceID. </summary>
		internal static int GetReferenceIDMinCount()
		{
			return 0;
		}

		/// <summary> Gets the max number of ReferenceID. </summary>
		internal static int GetReferenceIDMaxCount()
		{
			return int.MaxValue;
		}

		/// <summary> Gets the ReferenceID count. </summary>
		internal int GetReferenceIDCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "ReferenceID");
		}

		/// <summary> Gets whether there is ReferenceID. </summary>
		internal bool HasReferenceID()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "ReferenceID");
		}

		/// <summary> Gets a new ReferenceID object. </summary>
		internal SchemaString NewReferenceID()
		{
			// Returns an empty SchemaString that is not tied to any node. Add and Insert skip it
			// while it is null, so a value must be set before it is stored.
			return new SchemaString();
		}

		/// <summary> ReferenceID at index accessor. </summary>
		internal SchemaString GetReferenceIDAt(int index)
		{
			// The text comes from the child at the given index and is wrapped as a SchemaString.
			// Reading past the end fails inside GetDomChildAt rather than here.
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index)));
		}

		/// <summary> ReferenceID cursor. </summary>
		internal XmlNode GetStartingReferenceIDCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "ReferenceID");
		}

		/// <summary> ReferenceID cursor. </summary>
		internal XmlNode GetAdvancedReferenceIDCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", curNode);
		}

		/// <summary> ReferenceID current value. </summary>
		internal SchemaString GetReferenceIDValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			// InnerText joins all descendant text of the node. A plain ReferenceID with a single
			// text child gives the same string as GetReferenceIDAt.
			return new SchemaString(curNode.InnerText);
		}

		/// <summary> ReferenceID accessor. </summary>
		internal SchemaString GetReferenceID()
		{
			return GetReferenceIDAt(0);
		}

		/// <summary> Removes the ReferenceID at index. </summary>
		internal void RemoveReferenceIDAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index);
		}

		/// <summary> Removes the ReferenceID. </summary>
		internal void RemoveReferenceID()
		{
			// Clears every ReferenceID by removing index 0 repeatedly, for the same reason as
			// RemoveActor.
			while (HasReferenceID())
				RemoveReferenceIDAt(0);
		}

		/// <summary> Adds the ReferenceID element. </summary>
		internal void AddReferenceID(SchemaString newValue)
		{
			// A null SchemaString adds nothing, so no empty ReferenceID element is written. The
			// call then returns quietly without raising an error.
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", newValue.ToString());
		}

		/// <summary> Inserts the ReferenceID element at index. </summary>
		internal void InsertReferenceIDAt(SchemaString newValue, int index)
		{
			// A null value inserts nothing, and the index is then never checked.
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index, newValue.ToString());
		}

		/// <summary> Replaces the ReferenceID element at index. </summary>
		internal void ReplaceReferenceIDAt(SchemaString newValue, int index)
		{
			// Unlike Add and Insert, there is no null check here, and the value's ToString result
			// is written as the element text.
			ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index, newValue.ToString());
		}

		/// <summary> Gets the min number of CommentID. </summary>
		internal static int CommentIDMinCount => 0;

		/// <summary> Gets the max number of CommentID. </summary>
		internal static int CommentIDMaxCount => int.MaxValue;

		/// <summary> Gets the CommentID count. </summary>
		internal int CommentIDCount => DomChildCount(NodeType.Element, "urn:astm-org:CCR", "CommentID");

		/// <summary> CommentID accessor. </summary>
		internal SchemaString CommentID => GetCommentIDAt(0);

		/// <summary> Gets the min number of CommentID. </summary>
		internal static int GetCommentIDMinCount()
		{
			return 0;
		}

		/// <summary> Gets the max number of CommentID. </summary>
		internal static int GetCommentIDMaxCount()
		{
			return int.MaxValue;
		}

		/// <summary> Gets the CommentID count. </summary>
		internal int GetCommentIDCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "CommentID");
		}

		/// <summary> Gets whether there is CommentID. </summary>
		internal bool HasCommentID()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "CommentID");
		}

		/// <summary> Gets a new CommentID object. </summary>
		internal SchemaString NewCommentID()
		{
			return new SchemaString();
		}

		/// <summary> CommentID at index accessor. </summary>
		internal SchemaString GetCommentIDAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "CommentID", index)));
		}

		/// <summary> CommentID cursor. </summary>
		internal XmlNode GetStartingCommentIDCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "CommentID");
		}

		/// <summary> CommentID cursor. </summary>
		internal XmlNode GetAdvancedCommentIDCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "CommentID", curNode);
		}

		/// <summary> CommentID current value. </summary>
		internal SchemaString GetCommentIDValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			// InnerText joins all descendant text of the node, matching GetCommentIDAt for a plain
			// text child.
			return new SchemaString(curNode.InnerText);
		}

		/// <summary> CommentID accessor. </summary>
		internal SchemaString GetCommentID()
		{
			return GetCommentIDAt(0);
		}

		/// <summary> Removes the CommentID at index. </summary>
		internal void RemoveCommentIDAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "CommentID", index);
		}

		/// <summary> Removes the CommentID. </summary>
		internal void RemoveCommentID()
		{
			// Clears every CommentID by removing index 0 repeatedly, for the same reason as
			// RemoveActor.
			while (HasCommentID())
				RemoveCommentIDAt(0);
		}

		/// <summary> Adds the CommentID element. </summary>
		internal void AddCommentID(SchemaString newValue)
		{
			// A null value adds nothing, so no empty CommentID element is written.
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "CommentID", newValue.ToString());
		}

		/// <summary> Inserts the CommentID element at index. </summary>
		internal void InsertCommentIDAt(SchemaString newValue, int index)
		{
			// A null value inserts nothing, and the index is then never checked.
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "CommentID", index, newValue.ToString());
		}

		/// <summary> Replaces the CommentID element at index. </summary>
		internal void ReplaceCommentIDAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "CommentID", index, newValue.ToString());
		}

		/// <summary>Collection of Description </summary>
		internal class DescriptionCollection : IEnumerable
		{
			// Disable missing doc comment warning
#pragma warning disable 1591
			private SourceType parent;

			internal SourceType Parent { set => parent = value; }
#pragma warning restore 1591

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			/// <summary>
			/// Each call returns a new enumerator starting before the first Description, so nested
			/// or repeated foreach loops do not share a position.
			/// </summary>
			internal DescriptionEnumerator GetEnumerator()
			{
				return new DescriptionEnumerator(parent);
			}
		}

		/// <summary>Enumerator for Description</summary>
		internal class DescriptionEnumerator : IEnumerator
		{
			private readonly SourceType parent;
			private int nIndex;

			internal DescriptionEnumerator(SourceType par)
			{
				parent = par;
				// Starts one before the first child, so the first MoveNext lands on index 0.
				nIndex = -1;
			}

			/// <summary>
			/// Each read builds a fresh wrapper over the child at the current index. Before the
			/// first MoveNext the index is -1, and after MoveNext returns false it is one past the
			/// end, so Current must not be read at either point.
			/// </summary>
			internal CodedDescriptionType Current => parent.GetDescriptionAt(nIndex);

			public void Reset()
			{
				// Reset only rewinds the index. Children changed since then are seen on the next
				// pass.
				nIndex = -1;
			}

			public bool MoveNext()
			{
				// The count is read again on every step, so children added or removed while
				// enumerating change how far the walk goes; removing the current child shifts the
				// rest down and one is skipped.
				nIndex++;
				return nIndex < parent.DescriptionCount;
			}

			object IEnumerator.Current => Current;
		}
		/// <summary>Collection of Actor </summary>
		internal class ActorCollection : IEnumerable
		{
			// Disable missing doc comment warning
#pragma warning disable 1591
			private SourceType parent;

			internal SourceType Parent { set => parent = value; }
#pragma warning restore 1591

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal ActorEnumerator GetEnumerator()
			{
				return new ActorEnumerator(parent);
			}
		}

		/// <summary>Enumerator for Actor</summary>
		internal class ActorEnumerator : IEnumerator
		{
			private readonly SourceType parent;
			private int nIndex;

			internal ActorEnumerator(SourceType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal ActorReferenceType Current => parent.GetActorAt(nIndex);

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// The Actor count is read live on each step, so changes made during the walk
				// affect how many items come back.
				return nIndex < parent.ActorCount;
			}

			object IEnumerator.Current => Current;
		}
		/// <summary>Collection of DateTime </summary>
		internal class DateTimeCollection : IEnumerable
		{
			// Disable missing doc comment warning
#pragma warning disable 1591
			private SourceType parent;

			internal SourceType Parent { set => parent = value; }
#pragma warning restore 1591

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal DateTimeEnumerator GetEnumerator()
			{
				return new DateTimeEnumerator(parent);
			}
		}

		/// <summary>Enumerator for DateTime</summary>
		internal class DateTimeEnumerator : IEnumerator
		{
			private readonly SourceType parent;
			private int nIndex;

			internal DateTimeEnumerator(SourceType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal DateTimeType Current => parent.GetDateTimeAt(nIndex);

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// The DateTime count is read live on each step, so a walk usually yields zero or
				// one item.
				return nIndex < parent.DateTimeCount;
			}

			object IEnumerator.Current => Current;
		}
		/// <summary>Collection of ReferenceID </summary>
		internal class ReferenceIDCollection : IEnumerable
		{
			// Disable missing doc comment warning
#pragma warning disable 1591
			private SourceType parent;

			internal SourceType Parent { set => parent = value; }
#pragma warning restore 1591

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal ReferenceIDEnumerator GetEnumerator()
			{
				return new ReferenceIDEnumerator(parent);
			}
		}

		/// <summary>Enumerator for ReferenceID</summary>
		internal class ReferenceIDEnumerator : IEnumerator
		{
			private readonly SourceType parent;
			private int nIndex;

			internal ReferenceIDEnumerator(SourceType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal SchemaString Current => parent.GetReferenceIDAt(nIndex);

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// The ReferenceID count is read live on each step, so additions or removals during
				// enumeration change the result.
				return nIndex < parent.ReferenceIDCount;
			}

			object IEnumerator.Current => Current;
		}
		/// <summary>Collection of CommentID </summary>
		internal class CommentIDCollection : IEnumerable
		{
			// Disable missing doc comment warning
#pragma warning disable 1591
			private SourceType parent;

			internal SourceType Parent { set => parent = value; }
#pragma warning restore 1591

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal CommentIDEnumerator GetEnumerator()
			{
				return new CommentIDEnumerator(parent);
			}
		}

		/// <summary>Enumerator for CommentID</summary>
		internal class CommentIDEnumerator : IEnumerator
		{
			private readonly SourceType parent;
			private int nIndex;

			internal CommentIDEnumerator(SourceType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal SchemaString Current => parent.GetCommentIDAt(nIndex);

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// The CommentID count is read live on each step, so additions or removals during
				// enumeration change the result.
				return nIndex < parent.CommentIDCount;
			}

			object IEnumerator.Current => Current;
		}

	}
}
#pragma warning restore 1591
