/*
 * Wraps a DOM element whose managed children are Comment elements in the urn:astm-org:CCR
 * namespace, with at least one expected and no upper bound. Each child is exposed as a CommentType
 * built over the child node and can be read by index, by cursor or through the MyComments
 * enumerable. Children are added, inserted and replaced as whole elements rather than as text.
 * AdjustPrefix and RemoveComment each act on every child.
 */
using System;
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	internal class CommentsType : Node
	{
		internal CommentsType(XmlDocument doc) : base(doc)
		{
			SetCollectionParents();
		}
		internal CommentsType(XmlNode node) : base(node)
		{
			SetCollectionParents();
		}
		internal CommentsType(Node node) : base(node)
		{
			SetCollectionParents();
		}
		internal CommentsType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Besides adjusting each Comment element itself, this builds a CommentType over the
		/// element and calls that type's AdjustPrefix, so the adjustment continues into whatever
		/// the CommentType covers.
		/// </summary>
		internal override void AdjustPrefix()
		{
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Comment"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Comment", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new CommentType(curNode).AdjustPrefix();
			}
		}
		private void SetCollectionParents()
		{
			MyComments.Parent = this;
		}
		internal static int CommentMinCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// The reported maximum is Int32.MaxValue, so there is no practical upper limit on Comment
		/// children.
		/// </summary>
		internal static int CommentMaxCount
		{
			get
			{
				return System.Int32.MaxValue;
			}
		}
		internal int CommentCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Comment");
			}
		}
		internal CommentType Comment
		{
			get
			{
				return GetCommentAt(0);
			}
		}
		internal static int GetCommentMinCount()
		{
			return 1;
		}
		internal static int GetCommentMaxCount()
		{
			return System.Int32.MaxValue;
		}
		internal int GetCommentCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Comment");
		}
		internal bool HasComment()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Comment");
		}
		/// <summary>
		/// Creates an unprefixed Comment element in the CCR namespace from this node's owner
		/// document, so it belongs to the same document, but does not attach it. Pass it to
		/// AddComment, InsertCommentAt or ReplaceCommentAt to place it.
		/// </summary>
		internal CommentType NewComment()
		{
			return new CommentType(domNode.OwnerDocument.CreateElement("Comment", "urn:astm-org:CCR"));
		}
		internal CommentType GetCommentAt(int index)
		{
			return new CommentType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Comment", index));
		}
		internal XmlNode GetStartingCommentCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Comment");
		}
		internal XmlNode GetAdvancedCommentCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Comment", curNode);
		}
		internal CommentType GetCommentValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new CommentType(curNode);
		}
		internal CommentType GetComment()
		{
			return GetCommentAt(0);
		}
		internal void RemoveCommentAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Comment", index);
		}
		/// <summary>
		/// Clears every Comment child, not just the first. It keeps removing index 0 because the
		/// remaining children shift down; with three comments the loop runs three times and stops
		/// when HasComment is false.
		/// </summary>
		internal void RemoveComment()
		{
			while (HasComment())
			{
				RemoveCommentAt(0);
			}
		}
		/// <summary>
		/// Passes the whole CommentType to AppendDomElement instead of a string, and has no IsNull
		/// check like the text-valued adders do.
		/// </summary>
		internal void AddComment(CommentType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Comment", newValue);
		}
		internal void InsertCommentAt(CommentType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Comment", index, newValue);
		}
		internal void ReplaceCommentAt(CommentType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Comment", index, newValue);
		}
		internal class CommentCollection : IEnumerable
		{
			private CommentsType parent;
			internal CommentsType Parent
			{
				set
				{
					parent = value;
				}
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			public CommentEnumerator GetEnumerator()
			{
				return new CommentEnumerator(parent);
			}
		}
		/// <summary>
		/// Follows the same scheme as the other enumerators: nIndex starts at -1, MoveNext compares
		/// it with the live CommentCount, and each read of Current builds a new CommentType over
		/// the child at nIndex.
		/// </summary>
		internal class CommentEnumerator : IEnumerator
		{
			private readonly CommentsType parent;
			private int nIndex;
			internal CommentEnumerator(CommentsType par)
			{
				parent = par;
				nIndex = -1;
			}
			public CommentType Current
			{
				get
				{
					return parent.GetCommentAt(nIndex);
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.CommentCount;
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
		internal CommentCollection MyComments = new CommentCollection();
	}
}
