/*
 * Wraps one XML element that has three kinds of child elements, Code, DescriptionCode and
 * Description, all in the same namespace, and reads and edits those children directly in the
 * underlying DOM through the Node base class helpers. Each kind has the same set of members:
 * schema count limits, a live count, index access, cursor-style walking, and add, insert, replace
 * and remove. Nothing is cached, so every read goes back to the DOM and sees edits made through
 * any member. The three nested collection classes get their parent from the constructors and give
 * foreach access over each kind.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	using System.Xml;
	using System.Collections;
	using Parsing.Utils.Xml;

	internal class ErrorType : Node
	{
		/// <summary>
		/// Enumerable views over the children, one per element kind; they only work after
		/// SetCollectionParents has handed them this instance.
		/// </summary>
		internal CodeCollection MyCodes = new CodeCollection();
		internal DescriptionCodeCollection MyDescriptionCodes = new DescriptionCodeCollection();
		internal DescriptionCollection MyDescriptions = new DescriptionCollection();

		/// <summary>
		/// Every constructor ends with SetCollectionParents, so any new constructor must also call
		/// it or foreach over the collections has no parent to read from.
		/// </summary>
		internal ErrorType(XmlDocument doc) : base(doc)
		{
			SetCollectionParents();
		}
		
		internal ErrorType(XmlNode node) : base(node)
		{
			SetCollectionParents();
		}
		
		internal ErrorType(Node node) : base(node)
		{
			SetCollectionParents();
		}
		
		internal ErrorType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
		
		/// <summary>
		/// Runs InternalAdjustPrefix on every child of each kind, in the order Code,
		/// DescriptionCode, Description, and passes true each time; children of other names are not
		/// visited.
		/// </summary>
		internal override void AdjustPrefix()
		{
			for(XmlNode child = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Code"); child != null; child = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Code", child)) 
			{
				InternalAdjustPrefix(child, true);
			}
			for(XmlNode child = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DescriptionCode"); child != null; child = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DescriptionCode", child)) 
			{
				InternalAdjustPrefix(child, true);
			}
			for(XmlNode child = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Description"); child != null; child = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Description", child)) 
			{
				InternalAdjustPrefix(child, true);
			}
		}
		
		/// <summary>
		/// Writes an XML Schema instance type attribute with the value "Error" on the wrapped node;
		/// the cast throws InvalidCastException if the wrapped node is not an element.
		/// </summary>
		internal void SetXsiType()
		{
			XmlElement el = (XmlElement) domNode;
			el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "Error");
		}

		private void SetCollectionParents()
		{
			MyCodes.Parent = this;
			MyDescriptionCodes.Parent = this;
			MyDescriptions.Parent = this;
		}
		
		/// <summary>
		/// The schema limits for Code are exactly one; the add, insert and replace methods in this
		/// class do not check them, so callers that need the limit compare it with CodeCount
		/// themselves.
		/// </summary>
		internal static int CodeMinCount
		{
			get
			{
				return 1;
			}
		}
		
		internal static int CodeMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		/// <summary>
		/// Counted fresh from the DOM on each call, not stored.
		/// </summary>
		internal int CodeCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Code");
			}
		}
		
		/// <summary>
		/// Same as GetCode: the first Code child, at index 0.
		/// </summary>
		internal CodeType Code
		{
			get
			{
				return GetCodeAt(0);
			}
		}
		
		internal static int GetCodeMinCount()
		{
			return 1;
		}
		
		internal static int GetCodeMaxCount()
		{
			return 1;
		}
		
		internal int GetCodeCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Code");
		}
		
		internal bool HasCode()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Code");
		}
		
		internal CodeType NewCode()
		{
			return new CodeType();
		}
		
		internal CodeType GetCodeAt(int index)
		{
			// Finds the index-th Code child, reads its value with GetDomNodeValue and wraps it in
			// a new CodeType; the result is a copy, so changing it does not change the document
			// until ReplaceCodeAt is called.
			return new CodeType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Code", index)));
		}
		
		/// <summary>
		/// Cursor walking: start here, move on with GetAdvancedCodeCursor, and stop when it returns
		/// null; this avoids looking up the children again by index on every step.
		/// </summary>
		internal XmlNode GetStartingCodeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Code");
		}
		
		internal XmlNode GetAdvancedCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Code", curNode);
		}

		internal CodeType GetCodeValueAtCursor(XmlNode curNode)
		{
			// A null cursor means the walk has passed the last Code child, so reading it is
			// reported as out of range.
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			// Reads InnerText straight from the node, whereas the index path goes through
			// GetDomNodeValue.
			return(new CodeType(curNode.InnerText));
		}

		internal CodeType GetCode()
		{
			return GetCodeAt(0);
		}
		
		internal void RemoveCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Code", index);
		}
		
		internal void RemoveCode()
		{
			// Removes only the first Code child, which is all of them while the one-element limit
			// holds.
			RemoveCodeAt(0);
		}
		
		internal XmlNode AddCode(CodeType newValue)
		{
			// A null-valued CodeType adds nothing and returns null instead of the new node, so
			// callers must check the result before using it.
			if (!newValue.IsNull())
			{
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Code", newValue.ToString());
			}
			return null;
		}

		internal void InsertCodeAt(CodeType newValue, int index)
		{
			// A null value is skipped without any sign, unlike AddCode, which at least returns
			// null.
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Code", index, newValue.ToString());
			}
		}
		
		/// <summary>
		/// No IsNull check here, unlike add and insert: the value's ToString result is written
		/// whatever it is.
		/// </summary>
		internal void ReplaceCodeAt(CodeType newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Code", index, newValue.ToString());
		}
		
		/// <summary>
		/// DescriptionCode may be absent or appear up to ten times.
		/// </summary>
		internal static int DescriptionCodeMinCount
		{
			get
			{
				return 0;
			}
		}
		
		internal static int DescriptionCodeMaxCount
		{
			get
			{
				return 10;
			}
		}
		
		internal int DescriptionCodeCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DescriptionCode");
			}
		}
		
		internal DescriptionCodeType DescriptionCode
		{
			get
			{
				return GetDescriptionCodeAt(0);
			}
		}
		
		internal static int GetDescriptionCodeMinCount()
		{
			return 0;
		}
		
		internal static int GetDescriptionCodeMaxCount()
		{
			return 10;
		}
		
		internal int GetDescriptionCodeCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DescriptionCode");
		}
		
		internal bool HasDescriptionCode()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DescriptionCode");
		}
		
		internal DescriptionCodeType NewDescriptionCode()
		{
			return new DescriptionCodeType();
		}
		
		internal DescriptionCodeType GetDescriptionCodeAt(int index)
		{
			return new DescriptionCodeType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DescriptionCode", index)));
		}
		
		internal XmlNode GetStartingDescriptionCodeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DescriptionCode");
		}
		
		internal XmlNode GetAdvancedDescriptionCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DescriptionCode", curNode);
		}

		internal DescriptionCodeType GetDescriptionCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return(new DescriptionCodeType(curNode.InnerText));
		}

		internal DescriptionCodeType GetDescriptionCode()
		{
			return GetDescriptionCodeAt(0);
		}
		
		internal void RemoveDescriptionCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DescriptionCode", index);
		}
		
		internal void RemoveDescriptionCode()
		{
			// Unlike RemoveCode and RemoveDescription, this removes every DescriptionCode, since
			// there can be up to ten. It takes index 0 again each time because each removal moves
			// the remaining children down; for three children the loop runs three times and stops
			// when HasDescriptionCode is false.
			while (HasDescriptionCode())
			{
				RemoveDescriptionCodeAt(0);
			}
		}
		
		internal XmlNode AddDescriptionCode(DescriptionCodeType newValue)
		{
			if (!newValue.IsNull())
			{
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DescriptionCode", newValue.ToString());
			}
			return null;
		}

		internal void InsertDescriptionCodeAt(DescriptionCodeType newValue, int index)
		{
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DescriptionCode", index, newValue.ToString());
			}
		}
		
		internal void ReplaceDescriptionCodeAt(DescriptionCodeType newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DescriptionCode", index, newValue.ToString());
		}
		
		/// <summary>
		/// Description is optional and appears at most once.
		/// </summary>
		internal static int DescriptionMinCount
		{
			get
			{
				return 0;
			}
		}
		
		internal static int DescriptionMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		internal int DescriptionCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Description");
			}
		}
		
		/// <summary>
		/// Same as GetDescription: the first Description child, at index 0.
		/// </summary>
		internal an__70 Description
		{
			get
			{
				return GetDescriptionAt(0);
			}
		}
		
		internal static int GetDescriptionMinCount()
		{
			return 0;
		}
		
		internal static int GetDescriptionMaxCount()
		{
			return 1;
		}
		
		internal int GetDescriptionCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Description");
		}
		
		internal bool HasDescription()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Description");
		}
		
		internal an__70 NewDescription()
		{
			return new an__70();
		}
		
		internal an__70 GetDescriptionAt(int index)
		{
			// Same lookup as GetCodeAt, but wrapped in an__70 instead of CodeType.
			return new an__70(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Description", index)));
		}
		
		internal XmlNode GetStartingDescriptionCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Description");
		}
		
		internal XmlNode GetAdvancedDescriptionCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Description", curNode);
		}

		internal an__70 GetDescriptionValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			// Reads InnerText straight from the node, as the Code cursor reader does.
			return(new an__70(curNode.InnerText));
		}

		internal an__70 GetDescription()
		{
			return GetDescriptionAt(0);
		}
		
		internal void RemoveDescriptionAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Description", index);
		}
		
		internal void RemoveDescription()
		{
			// Removes only the first Description child, which matches its limit of one.
			RemoveDescriptionAt(0);
		}
		
		internal XmlNode AddDescription(an__70 newValue)
		{
			// A null-valued argument adds nothing and returns null.
			if (!newValue.IsNull())
			{
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Description", newValue.ToString());
			}
			return null;
		}

		internal void InsertDescriptionAt(an__70 newValue, int index)
		{
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Description", index, newValue.ToString());
			}
		}
		
		internal void ReplaceDescriptionAt(an__70 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Description", index, newValue.ToString());
		}

		/// <summary>
		/// Holds just a back reference; the parent is set through the write-only Parent property
		/// and handed to each new enumerator.
		/// </summary>
		internal class CodeCollection : IEnumerable
		{
			private ErrorType parent;
			internal ErrorType Parent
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
			internal CodeEnumerator GetEnumerator()
			{
				return new CodeEnumerator(parent);
			}
		}

		internal class CodeEnumerator : IEnumerator
		{
			private readonly ErrorType parent;
			/// <summary>
			/// Starts at -1 so that the first MoveNext moves to index 0.
			/// </summary>
			private int nIndex;
		
			internal CodeEnumerator(ErrorType par)
			{
				parent = par;
				nIndex = -1;
			}
		
			internal CodeType Current 
			{
				get 
				{
					// Builds a new CodeType from the DOM on each read, so reading Current twice
					// gives two separate objects with equal values.
					return(parent.GetCodeAt(nIndex));
				}
			}
		
			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Compares with the live count each time, so removing children during a walk
				// shortens it. For example, with one Code child the first call moves to index 0
				// and returns true, and the second moves to 1 and returns false.
				return(nIndex < parent.CodeCount);
			}
		
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}

		/// <summary>
		/// Same shape as CodeCollection, but for DescriptionCode children.
		/// </summary>
		internal class DescriptionCodeCollection : IEnumerable
		{
			private ErrorType parent;
			internal ErrorType Parent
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
			internal DescriptionCodeEnumerator GetEnumerator()
			{
				return new DescriptionCodeEnumerator(parent);
			}
		}

		internal class DescriptionCodeEnumerator : IEnumerator
		{
			private readonly ErrorType parent;
			private int nIndex;
		
			internal DescriptionCodeEnumerator(ErrorType par)
			{
				parent = par;
				nIndex = -1;
			}
		
			internal DescriptionCodeType Current 
			{
				get 
				{
					return(parent.GetDescriptionCodeAt(nIndex));
				}
			}
		
			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// The live count lets this walk cover all of up to ten DescriptionCode children.
				return(nIndex < parent.DescriptionCodeCount);
			}
		
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}

		/// <summary>
		/// Same shape as CodeCollection, but for Description children.
		/// </summary>
		internal class DescriptionCollection : IEnumerable
		{
			private ErrorType parent;
			internal ErrorType Parent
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
			internal DescriptionEnumerator GetEnumerator()
			{
				return new DescriptionEnumerator(parent);
			}
		}

		internal class DescriptionEnumerator : IEnumerator
		{
			private readonly ErrorType parent;
			private int nIndex;
		
			internal DescriptionEnumerator(ErrorType par)
			{
				parent = par;
				nIndex = -1;
			}
		
			internal an__70 Current 
			{
				get 
				{
					return(parent.GetDescriptionAt(nIndex));
				}
			}
		
			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// With no Description child, the first call moves to index 0 and returns false, so
				// a foreach body never runs.
				return(nIndex < parent.DescriptionCount);
			}
		
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
	}
}
