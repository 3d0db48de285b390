/*
 * Wraps an XML element in the urn:astm-org:CCR namespace and gives typed access to its Number,
 * Quantity, Status, DateTime and Comment child elements, reading and writing the DOM on each call
 * instead of keeping copies. Each child kind gets the same set of members: static min and max
 * counts, a live count, indexed get, cursor walking, remove, add, insert and replace, each passing
 * the namespace and element name to a base Node helper. Number children are handled as text
 * values, while the other four are wrapped as their own Node types around the child element. Every
 * constructor links the five collection fields back to this instance, so foreach over them
 * enumerates the live children, and AdjustPrefix walks the same children recursively.
 */
using System;
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
internal class RefillType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
{
	/// <summary>
	/// These five collection objects hold no data of their own; each keeps only a back reference to
	/// this node, set by SetCollectionParents, and hands out enumerators that read the live child
	/// elements.
	/// </summary>
	internal NumberCollection MyNumbers = new NumberCollection();
	internal QuantityCollection MyQuantitys = new QuantityCollection();
	internal StatusCollection MyStatuss = new StatusCollection();
	internal DateTimeCollection MyDateTimes = new DateTimeCollection();
	internal CommentCollection MyComments = new CommentCollection();
	/// <summary>
	/// All four constructors pass their argument to the base Node and then call
	/// SetCollectionParents; a constructor that skipped that call would leave the collections'
	/// parent null, and their enumerators would throw on the first MoveNext.
	/// </summary>
	internal RefillType(XmlDocument doc) : base(doc)
	{
		 SetCollectionParents(); 
	}
	internal RefillType(XmlNode node) : base(node)
	{
		SetCollectionParents();
	}
	internal RefillType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node)
	{
		SetCollectionParents();
	}
	internal RefillType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc,namespaceURI,prefix,name)
	{
		SetCollectionParents();
	}
	/// <summary>
	/// Handles the children kind by kind, in this order: Number, Quantity, Status, DateTime, then
	/// Comment, and calls InternalAdjustPrefix on each element. For the four structured kinds it
	/// also wraps the child and calls that type's own AdjustPrefix, so one call reaches down
	/// through the whole subtree.
	/// </summary>
	internal override void AdjustPrefix()
	{
		XmlNode child;
		for (child = GetDomFirstChild(NodeType.Element,"urn:astm-org:CCR", "Number");
		     child != null;
		     child = GetDomNextChild(NodeType.Element,"urn:astm-org:CCR", "Number", child))
		{
			// Number children are treated as text values throughout this class, so no wrapper is
			// built and nothing is recursed into here.
			InternalAdjustPrefix(child, true);
		}
		for (child = GetDomFirstChild(NodeType.Element,"urn:astm-org:CCR", "Quantity");
		     child != null;
		     child = GetDomNextChild(NodeType.Element,"urn:astm-org:CCR", "Quantity", child))
		{
			InternalAdjustPrefix(child, true);
			// A short-lived wrapper around the same child is built only to reach the nested type's
			// AdjustPrefix.
			QuantityType tmpQuantity = new QuantityType(child);
			tmpQuantity.AdjustPrefix();
		}
		for (child = GetDomFirstChild(NodeType.Element,"urn:astm-org:CCR", "Status");
		     child != null;
		     child = GetDomNextChild(NodeType.Element,"urn:astm-org:CCR", "Status", child))
		{
			InternalAdjustPrefix(child, true);
			CodedDescriptionType tmpStatus = new CodedDescriptionType(child);
			tmpStatus.AdjustPrefix();
		}
		for (child = GetDomFirstChild(NodeType.Element,"urn:astm-org:CCR", "DateTime");
		     child != null;
		     child = GetDomNextChild(NodeType.Element,"urn:astm-org:CCR", "DateTime", child))
		{
			InternalAdjustPrefix(child, true);
			DateTimeType tmpDateTime = new DateTimeType(child);
			tmpDateTime.AdjustPrefix();
		}
		for (child = GetDomFirstChild(NodeType.Element,"urn:astm-org:CCR", "Comment");
		     child != null;
		     child = GetDomNextChild(NodeType.Element,"urn:astm-org:CCR", "Comment", child))
		{
			InternalAdjustPrefix(child, true);
			CommentType tmpComment = new CommentType(child);
			tmpComment.AdjustPrefix();
		}
	}
		private void SetCollectionParents()
		{
			this.MyNumbers.Parent = this;
			this.MyQuantitys.Parent = this;
			this.MyStatuss.Parent = this;
			this.MyDateTimes.Parent = this;
			this.MyComments.Parent = this;
		}
		/// <summary>
		/// These min and max counts are constants that no member of this class checks before adding
		/// or removing; Number has a minimum of 1, the other kinds start at 0, and Int32.MaxValue
		/// serves as the unbounded maximum.
		/// </summary>
		internal static int NumberMinCount { get { return 1;}}
		internal static int NumberMaxCount { get { return System.Int32.MaxValue;}}
		/// <summary>
		/// Counts the matching child elements anew on every read; NumberCount and GetNumberCount
		/// make the same call and give the same result.
		/// </summary>
		internal int NumberCount { get { return DomChildCount(NodeType.Element,"urn:astm-org:CCR", "Number");}}
		internal NumberType Number { get { return GetNumberAt(0);}}
		internal static int GetNumberMinCount()
		{
			return 1;
		}

		internal static int GetNumberMaxCount()
		{
			return System.Int32.MaxValue;
		}
		internal int GetNumberCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR","Number");
		}

		internal bool HasNumber()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR","Number");
		}

		/// <summary>
		/// Unlike NewQuantity and the other New methods, this builds a NumberType with no DOM node
		/// behind it; AddNumber or InsertNumberAt later turn it into element text.
		/// </summary>
		internal NumberType NewNumber()
		{
			return new NumberType();
		}

		/// <summary>
		/// Reads the text value of the index-th Number child and builds a NumberType from that
		/// string, so the result holds only a value and is not tied to the element; a change
		/// reaches the document only when ReplaceNumberAt writes it back.
		/// </summary>
		internal NumberType GetNumberAt(int index)
		{
			return new NumberType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR","Number",index)));
		}

		/// <summary>
		/// Cursor walk: start here, read each node with GetNumberValueAtCursor, and move on with
		/// GetAdvancedNumberCursor until the cursor is null; the enumerators below use the index
		/// form instead.
		/// </summary>
		internal XmlNode GetStartingNumberCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR","Number"	);
		}

		internal XmlNode GetAdvancedNumberCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR","Number", curNode);
		}

		/// <summary>
		/// A null cursor, which is how the walk ends, throws XmlException instead of returning a
		/// value; the text is read from InnerText directly, not through GetDomNodeValue as
		/// GetNumberAt does.
		/// </summary>
		internal NumberType GetNumberValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new NumberType(curNode.InnerText);
		}

		internal NumberType GetNumber()
		{
			return GetNumberAt(0);
		}

		internal void RemoveNumberAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR","Number",index);
		}

		/// <summary>
		/// Keeps removing index 0 while any Number child remains, because each removal moves the
		/// rest down one place; with three children this runs three times and leaves none.
		/// </summary>
		internal void RemoveNumber()
		{
			while(HasNumber())
				RemoveNumberAt(0);
		}

		/// <summary>
		/// Only a non-null value is appended, written as its ToString text; a null NumberType is
		/// skipped without error, so NumberCount stays the same.
		/// </summary>
		internal void AddNumber(NumberType newValue)
		{
			if (! newValue.IsNull())
			AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "Number", newValue.ToString());
        }
		/// <summary>
		/// Follows the same null rule as AddNumber, with the position given by index.
		/// </summary>
		internal void InsertNumberAt(NumberType newValue, int index)
		{
			if (! newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Number", index, newValue.ToString());
		}
		internal void ReplaceNumberAt(NumberType newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Number", index, newValue.ToString());
		}
		internal static int QuantityMinCount { get { return 0;}}
		internal static int QuantityMaxCount { get { return System.Int32.MaxValue;}}
		internal int QuantityCount { get { return DomChildCount(NodeType.Element,"urn:astm-org:CCR", "Quantity");}}
		internal QuantityType Quantity { get { return GetQuantityAt(0);}}
		internal static int GetQuantityMinCount()
		{
			return 0;
		}

		internal static int GetQuantityMaxCount()
		{
			return System.Int32.MaxValue;
		}
		internal int GetQuantityCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR","Quantity");
		}

		internal bool HasQuantity()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR","Quantity");
		}

		/// <summary>
		/// Creates a Quantity element in this node's owner document under the CCR namespace and
		/// wraps it; CreateElement leaves it detached, so it becomes a child only through
		/// AddQuantity, InsertQuantityAt or ReplaceQuantityAt.
		/// </summary>
		internal QuantityType NewQuantity()
		{
			return new QuantityType(domNode.OwnerDocument.CreateElement("Quantity", "urn:astm-org:CCR"));
		}

		/// <summary>
		/// Unlike GetNumberAt, this wraps the child element itself instead of its text, and each
		/// call builds a new wrapper.
		/// </summary>
		internal QuantityType GetQuantityAt(int index)
		{
			return new QuantityType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR","Quantity",index));
		}

		internal XmlNode GetStartingQuantityCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR","Quantity");
		}

		internal XmlNode GetAdvancedQuantityCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR","Quantity", curNode);
		}

		internal QuantityType GetQuantityValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new QuantityType(curNode);
		}

		internal QuantityType GetQuantity()
		{
			return GetQuantityAt(0);
		}

		internal void RemoveQuantityAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR","Quantity",index);
		}

		internal void RemoveQuantity()
		{
			while(HasQuantity())
				RemoveQuantityAt(0);
		}

		/// <summary>
		/// Hands the whole QuantityType to AppendDomElement together with the namespace and element
		/// name, with no null check of its own.
		/// </summary>
		internal void AddQuantity(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.QuantityType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Quantity", newValue);
		}
		internal void InsertQuantityAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.QuantityType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Quantity", index, newValue);
		}
		internal void ReplaceQuantityAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.QuantityType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Quantity", index, newValue);
		}
		/// <summary>
		/// Status is the only kind here with a maximum of 1; its children are typed as
		/// CodedDescriptionType.
		/// </summary>
		internal static int StatusMinCount { get { return 0;}}
		internal static int StatusMaxCount { get { return 1;}}
		internal int StatusCount { get { return DomChildCount(NodeType.Element,"urn:astm-org:CCR", "Status");}}
		internal CodedDescriptionType Status { get { return GetStatusAt(0);}}
		internal static int GetStatusMinCount()
		{
			return 0;
		}

		internal static int GetStatusMaxCount()
		{
			return 1;
		}
		internal int GetStatusCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR","Status");
		}

		internal bool HasStatus()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR","Status");
		}

		/// <summary>
		/// The element is named Status even though the wrapper type is CodedDescriptionType, so
		/// that it carries the right name when attached.
		/// </summary>
		internal CodedDescriptionType NewStatus()
		{
			return new CodedDescriptionType(domNode.OwnerDocument.CreateElement("Status", "urn:astm-org:CCR"));
		}

		internal CodedDescriptionType GetStatusAt(int index)
		{
			return new CodedDescriptionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR","Status",index));
		}

		internal XmlNode GetStartingStatusCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR","Status");
		}

		internal XmlNode GetAdvancedStatusCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR","Status", curNode);
		}

		internal CodedDescriptionType GetStatusValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new CodedDescriptionType(curNode);
		}

		internal CodedDescriptionType GetStatus()
		{
			return GetStatusAt(0);
		}

		internal void RemoveStatusAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR","Status",index);
		}

		/// <summary>
		/// Removes only the child at index 0 instead of looping as the other Remove methods do, in
		/// line with StatusMaxCount of 1.
		/// </summary>
		internal void RemoveStatus()
		{
			RemoveStatusAt(0);
		}

		internal void AddStatus(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Status", newValue);
		}
		internal void InsertStatusAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Status", index, newValue);
		}
		internal void ReplaceStatusAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Status", index, newValue);
		}
		/// <summary>
		/// DateTime follows the same pattern as Quantity: zero or more children, each wrapped as a
		/// DateTimeType around the element.
		/// </summary>
		internal static int DateTimeMinCount { get { return 0;}}
		internal static int DateTimeMaxCount { get { return System.Int32.MaxValue;}}
		internal int DateTimeCount { get { return DomChildCount(NodeType.Element,"urn:astm-org:CCR", "DateTime");}}
		internal DateTimeType DateTime { get { return GetDateTimeAt(0);}}
		internal static int GetDateTimeMinCount()
		{
			return 0;
		}

		internal static int GetDateTimeMaxCount()
		{
			return System.Int32.MaxValue;
		}
		internal int GetDateTimeCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR","DateTime");
		}

		internal bool HasDateTime()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR","DateTime");
		}

		internal DateTimeType NewDateTime()
		{
			return new DateTimeType(domNode.OwnerDocument.CreateElement("DateTime", "urn:astm-org:CCR"));
		}

		internal DateTimeType GetDateTimeAt(int index)
		{
			return new DateTimeType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR","DateTime",index));
		}

		internal XmlNode GetStartingDateTimeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR","DateTime");
		}

		internal XmlNode GetAdvancedDateTimeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR","DateTime", curNode);
		}

		internal DateTimeType GetDateTimeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new DateTimeType(curNode);
		}

		internal DateTimeType GetDateTime()
		{
			return GetDateTimeAt(0);
		}

		internal void RemoveDateTimeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR","DateTime",index);
		}

		internal void RemoveDateTime()
		{
			while(HasDateTime())
				RemoveDateTimeAt(0);
		}

		internal void AddDateTime(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.DateTimeType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "DateTime", newValue);
		}
		internal void InsertDateTimeAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.DateTimeType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "DateTime", index, newValue);
		}
		internal void ReplaceDateTimeAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.DateTimeType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "DateTime", index, newValue);
		}
		/// <summary>
		/// Comment follows the same pattern: zero or more children, each wrapped as a CommentType
		/// around the element.
		/// </summary>
		internal static int CommentMinCount { get { return 0;}}
		internal static int CommentMaxCount { get { return System.Int32.MaxValue;}}
		internal int CommentCount { get { return DomChildCount(NodeType.Element,"urn:astm-org:CCR", "Comment");}}
		internal CommentType Comment { get { return GetCommentAt(0);}}
		internal static int GetCommentMinCount()
		{
			return 0;
		}

		internal static int GetCommentMaxCount()
		{
			return System.Int32.MaxValue;
		}
		internal int GetCommentCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR","Comment");
		}

		internal bool HasComment()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR","Comment");
		}

		internal CommentType NewComment()
		{
			return new CommentType(domNode.OwnerDocument.CreateElement("Comment", "urn:astm-org:CCR"));
		}

		internal CommentType GetCommentAt(int index)
		{
			return new CommentType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR","Comment",index));
		}

		internal XmlNode GetStartingCommentCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR","Comment");
		}

		internal XmlNode GetAdvancedCommentCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR","Comment", curNode);
		}

		internal CommentType GetCommentValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new CommentType(curNode);
		}

		internal CommentType GetComment()
		{
			return GetCommentAt(0);
		}

		internal void RemoveCommentAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR","Comment",index);
		}

		/// <summary>
		/// Loops on index 0 until HasComment is false, in the same way as RemoveNumber.
		/// </summary>
		internal void RemoveComment()
		{
			while(HasComment())
				RemoveCommentAt(0);
		}

		internal void AddComment(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CommentType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Comment", newValue);
		}
		internal void InsertCommentAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CommentType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Comment", index, newValue);
		}
		internal void ReplaceCommentAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CommentType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Comment", index, newValue);
        }
		/// <summary>
		/// Lets foreach run over the Number children; it stores only the parent RefillType and
		/// makes a new NumberEnumerator on each call, so every foreach starts again from the first
		/// child.
		/// </summary>
		internal class NumberCollection : IEnumerable
		{
			private RefillType parent;
			internal RefillType Parent { set { parent = value; }}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal NumberEnumerator GetEnumerator()
			{
				return new NumberEnumerator(parent);
			}
		}
		/// <summary>
		/// Walks by index rather than by cursor: nIndex starts at -1, MoveNext steps to 0 first,
		/// and NumberCount is read again on every step, so children added or removed during the
		/// loop change where it ends. With two Number children, MoveNext returns true for 0 and 1
		/// and false at 2.
		/// </summary>
		internal class NumberEnumerator : IEnumerator
		{
			private readonly RefillType parent;
			private int nIndex;
			internal NumberEnumerator(RefillType par)
			{
				parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Builds a new NumberType from the text at nIndex on every read.
			/// </summary>
			internal NumberType Current { get { return parent.GetNumberAt(nIndex);}}
			/// <summary>
			/// Returns to the position before the first item, so the next MoveNext begins again at
			/// index 0.
			/// </summary>
			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.NumberCount;
			}

			/// <summary>
			/// The object-typed Current that IEnumerator requires forwards to the typed Current
			/// above.
			/// </summary>
			Object IEnumerator.Current { get   { return(Current);}}
		}
		/// <summary>
		/// Same shape as NumberCollection and NumberEnumerator, except that Current wraps the
		/// Quantity element itself.
		/// </summary>
		internal class QuantityCollection : IEnumerable
		{
			private RefillType parent;
			internal RefillType Parent { set { parent = value; }}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal QuantityEnumerator GetEnumerator()
			{
				return new QuantityEnumerator(parent);
			}
		}
		internal class QuantityEnumerator : IEnumerator
		{
			private readonly RefillType parent;
			private int nIndex;
			internal QuantityEnumerator(RefillType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal QuantityType Current { get { return parent.GetQuantityAt(nIndex);}}
			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.QuantityCount;
			}

			Object IEnumerator.Current { get   { return(Current);}}
		}
		internal class StatusCollection : IEnumerable
		{
			private RefillType parent;
			internal RefillType Parent { set { parent = value; }}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal StatusEnumerator GetEnumerator()
			{
				return new StatusEnumerator(parent);
			}
		}
		/// <summary>
		/// MoveNext follows the live StatusCount, not StatusMaxCount.
		/// </summary>
		internal class StatusEnumerator : IEnumerator
		{
			private readonly RefillType parent;
			private int nIndex;
			internal StatusEnumerator(RefillType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal CodedDescriptionType Current { get { return parent.GetStatusAt(nIndex);}}
			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.StatusCount;
			}

			Object IEnumerator.Current { get   { return(Current);}}
		}
		/// <summary>
		/// Same shape as the other collections, enumerating DateTime children as DateTimeType
		/// wrappers.
		/// </summary>
		internal class DateTimeCollection : IEnumerable
		{
			private RefillType parent;
			internal RefillType Parent { set { parent = value; }}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal DateTimeEnumerator GetEnumerator()
			{
				return new DateTimeEnumerator(parent);
			}
		}
		internal class DateTimeEnumerator : IEnumerator
		{
			private readonly RefillType parent;
			private int nIndex;
			internal DateTimeEnumerator(RefillType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal DateTimeType Current { get { return parent.GetDateTimeAt(nIndex);}}
			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.DateTimeCount;
			}

			Object IEnumerator.Current { get   { return(Current);}}
		}
		/// <summary>
		/// Same shape again, for Comment children as CommentType wrappers.
		/// </summary>
		internal class CommentCollection : IEnumerable
		{
			private RefillType parent;
			internal RefillType Parent { set { parent = value; }}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal CommentEnumerator GetEnumerator()
			{
				return new CommentEnumerator(parent);
			}
		}
		internal class CommentEnumerator : IEnumerator
		{
			private readonly RefillType parent;
			private int nIndex;
			internal CommentEnumerator(RefillType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal CommentType Current { get { return parent.GetCommentAt(nIndex);}}
			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.CommentCount;
			}

			Object IEnumerator.Current { get   { return(Current);}}
		}
}
}
