/*
 * Wraps a password-change message element and exposes its single Request child as a
 * PasswordRequestType. Every accessor reads or edits the live XML DOM through helpers inherited
 * from Node, matching children by element type, the messaging namespace URI and the local name
 * Request, so nothing is cached between calls. MyRequests and RequestEnumerator give foreach
 * access over the same children, which works only because each constructor points the collection
 * back at this wrapper. AdjustPrefix walks each Request and hands it to PasswordRequestType so
 * prefixes are adjusted further down the tree.
 */
using System;
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	internal class PasswordChangeType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		// Collections and Occurring Fields
		internal RequestCollection MyRequests = new RequestCollection();

		// Constructors and Initializers
		internal PasswordChangeType(XmlDocument doc) : base(doc)
		{
			// Must run in every constructor: without it MyRequests has no parent, and the first
			// MoveNext of its enumerator would throw NullReferenceException when reading
			// parent.RequestCount.
			this.SetCollectionParents();
		}
		internal PasswordChangeType(XmlNode node) : base(node)
		{
			this.SetCollectionParents();
		}
		internal PasswordChangeType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node)
		{
			this.SetCollectionParents();
		}
		internal PasswordChangeType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI, prefix, name)
		{
			this.SetCollectionParents();
		}

		internal override void AdjustPrefix()
		{
			// Fixes each Request element's own prefix first, then wraps it and calls its
			// AdjustPrefix so its OldPassword and NewPassword children are adjusted too; the loop
			// ends when GetDomNextChild returns null.
			for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging",  "Request"); curNode != null; curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging",  "Request", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				PasswordRequestType tmpDOMWrapper = new PasswordRequestType(curNode);
				tmpDOMWrapper.AdjustPrefix();
			}
		}

		internal void SetXsiType()
		{
			XmlElement domElement = ((XmlElement)(this.domNode));
			// Writes the xsi:type attribute in the XML Schema instance namespace with the value
			// PasswordChange; the cast requires domNode to be an element.
			domElement.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "PasswordChange");
		}

		private void SetCollectionParents()
		{
			this.MyRequests.Parent = this;
		}

		#region Accessor methods for Request

		/// <summary>
		/// Schema bounds for Request are one and one; GetRequestMinCount and GetRequestMaxCount
		/// return the same constants.
		/// </summary>
		internal static int RequestMinCount
		{
			get
			{
				return 1;
			}
		} // end of property

		internal static int RequestMaxCount
		{
			get
			{
				return 1;
			}
		} // end of property

		/// <summary>
		/// Counted from the DOM on each read, so edits made through AddRequest or RemoveRequestAt
		/// show up at once.
		/// </summary>
		internal int RequestCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Request");
			}
		} // end of property

		internal PasswordRequestType Request
		{
			get
			{
				return this.GetRequestAt(0);
			}
		} // end of property

		internal static int GetRequestMinCount()
		{
			return 1;
		}

		internal static int GetRequestMaxCount()
		{
			return 1;
		}

		internal int GetRequestCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Request");
		}

		internal Boolean HasRequest()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request");
		}

		internal PasswordRequestType NewRequest()
		{
			// Creates a Request element in the messaging namespace, owned by the same XmlDocument
			// but not yet placed in the tree; pass it to AddRequest, InsertRequestAt or
			// ReplaceRequestAt to insert it.
			return new PasswordRequestType(this.domNode.OwnerDocument.CreateElement("Request", "http://www.surescripts.com/messaging"));
		}

		internal PasswordRequestType GetRequestAt(int index)
		{
			return new PasswordRequestType(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging",  "Request", index));
		}

		/// <summary>
		/// Cursor pattern: start here, read with GetRequestValueAtCursor, advance with
		/// GetAdvancedRequestCursor, and stop when the cursor is null, as AdjustPrefix does.
		/// </summary>
		internal XmlNode GetStartingRequestCursor()
		{
			return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging",  "Request");
		}

		internal XmlNode GetAdvancedRequestCursor(XmlNode curNode)
		{
			return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging",  "Request", curNode);
		}

		internal PasswordRequestType GetRequestValueAtCursor(XmlNode curNode)
		{
			// A null cursor means the walk has run past the last Request, and it is reported as an
			// XmlException.
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new PasswordRequestType(curNode);
		}

		internal PasswordRequestType GetRequest()
		{
			return this.GetRequestAt(0);
		}

		internal void RemoveRequestAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Request", index);
		}

		internal void RemoveRequest()
		{
			this.RemoveRequestAt(0);
		}

		internal XmlNode AddRequest(PasswordRequestType newValue)
		{
			return this.AppendDomElement("http://www.surescripts.com/messaging", "Request", newValue);
		}

		internal void InsertRequestAt(PasswordRequestType newValue, int index)
		{
			this.InsertDomElementAt("http://www.surescripts.com/messaging", "Request", index, newValue);
		}

		internal void ReplaceRequestAt(PasswordRequestType newValue, int index)
		{
			this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "Request", index, newValue);
		}

		/// <summary>
		/// Holds no items; it only keeps the owning wrapper so that foreach can create a
		/// RequestEnumerator over its live Request children.
		/// </summary>
		internal class RequestCollection : System.Collections.IEnumerable
		{
			private PasswordChangeType parent;
			internal PasswordChangeType Parent
			{
				set
				{
					parent = value;
				}
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
			internal RequestEnumerator GetEnumerator()
			{
				return new RequestEnumerator(parent);
			}
		}
		internal class RequestEnumerator : System.Collections.IEnumerator
		{
			private readonly PasswordChangeType parent;
			private Int32 nIndex;
			internal RequestEnumerator(PasswordChangeType par)
			{
				this.parent = par;
				// Starts before the first child; Current must be read only after MoveNext has
				// returned true.
				nIndex = -1;
			}

			internal PasswordRequestType Current
			{
				get
				{
					return(parent.GetRequestAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public Boolean MoveNext()
			{
				// Increments first, then compares with the live count: with one Request, the first
				// call moves to 0 and returns true (0 < 1), and the second moves to 1 and returns
				// false.
				nIndex++;
				return(nIndex < parent.RequestCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}

		#endregion
	} // end of PasswordChange
} // end of namespace Surescripts106
