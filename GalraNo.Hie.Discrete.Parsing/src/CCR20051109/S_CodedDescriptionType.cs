/*
 * Wraps one XML element and reads or edits its Text and Code child elements in the
 * urn:astm-org:CCR namespace. Nothing is cached: every count, lookup and edit goes straight to the
 * DOM through the Node helpers. The Text and Code enumerators hold only the parent wrapper and an
 * index, and they re-read the live child count and element on each step. AdjustPrefix runs over
 * both kinds of child. For Code children it then recurses through a CodeType wrapper so that
 * nested elements are handled too.
 */
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	internal class CodedDescriptionType : Node
	{
		/// <summary>
		/// Every constructor calls SetCollectionParents, so MyTexts and MyCodes enumerate this node
		/// whichever way it was built. The field initializers have already run, so both collections
		/// exist at that point.
		/// </summary>
		internal CodedDescriptionType(XmlDocument doc) : base(doc) { SetCollectionParents(); }
		internal CodedDescriptionType(XmlNode node) : base(node) { SetCollectionParents(); }
		internal CodedDescriptionType(Node node) : base(node) { SetCollectionParents(); }
		internal CodedDescriptionType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) { SetCollectionParents(); }

#region AdjustPrefix

		internal override void AdjustPrefix()
		{
			// Text children are handled first, then Code children, each walked in document order
			// until the next-sibling lookup returns null.
			for (XmlNode domNode = this.GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Text"); domNode != null; domNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Text", domNode))
			{
				InternalAdjustPrefix(domNode, true);
			}

			for (XmlNode domNode = this.GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Code"); domNode != null; domNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Code", domNode))
			{
				InternalAdjustPrefix(domNode, true);
				// Code has its own structure, so it is wrapped and adjusted recursively after its
				// own prefix.
				CodeType myCode = new CodeType(domNode);
				myCode.AdjustPrefix();
			}
		}
#endregion

	#region Common Helper Methods

		private void SetCollectionParents()
		{
			MyTexts.Parent = this;
			MyCodes.Parent = this;
		}
	#endregion

	#region Fields


	// There is a max number of textTypes that can be defined.
	// Therefore we cannot place this field in the scope of each occurrence.
	internal TextCollection MyTexts = new TextCollection();

	// There is a max number of codeTypes that can be defined.
	// Therefore we cannot place this field in the scope of each occurrence.
	internal CodeCollection MyCodes = new CodeCollection();

	#endregion

	#region General Utilities
	#endregion

	#region TextType
	/// <summary>
	/// Holds no items itself; each GetEnumerator call returns a fresh enumerator over the parent's
	/// current Text children.
	/// </summary>
	internal class TextCollection : IEnumerable
	{
		private CodedDescriptionType parent;

		/// <summary>
		/// Parent setor.
		/// </summary>
		internal CodedDescriptionType Parent { set { parent = value; } }
		// This method is explicitly defined as required by the interface.

		IEnumerator IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}

		// But this method isn't required, but it does make the class easier to use.

		internal TextEnumerator GetEnumerator()
		{
			return new TextEnumerator(parent);
		}
	}

	internal class TextEnumerator : IEnumerator
	{
		private readonly	CodedDescriptionType parent;
		private				int			nIndex;

		internal TextEnumerator(CodedDescriptionType par)
		{
			parent = par;
			// Starts before the first element because MoveNext increments before comparing.
			nIndex = -1;
		}

		// Since this Current is not part of IEnumerator we must implement the Current property of IEnumerator ourselves
		internal SchemaString Current
		{
			get { return parent.GetTextAt(nIndex); }
		}
	
		public void Reset()
		{
			nIndex = -1;
		}
	
		public bool MoveNext()
		{
			nIndex++;
			// With one Text child, the first call gives 0 < 1, which is true, and the second gives
			// 1 < 1, which is false, so enumeration ends.
			return(nIndex < parent.TextCount);
		}

		// This is the ctual implementation of Current for IEnumerator
		object IEnumerator.Current
		{
			get { return Current; }
		}

	}
	internal static int TextMinCount { get { return 0; } }
	/// <summary>
	/// Cardinality is reported here only; nothing in this class checks it when adding.
	/// </summary>
	internal static int TextMaxCount { get { return 1; } }

	internal int TextCount
	{
		get { return this.DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Text"); }
	}

	internal SchemaString Text
	{
		get { return this.GetTextAt(0); }
	}

	internal static int GetTextMinCount()
	{
		return 0;
	}

	internal static int GetTextMaxCount()
	{
		return 1;
	}

	internal int GetTextCount()
	{
		return this.DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Text");
	}

	internal bool HasText()
	{
		return this.HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Text");
	}

	internal SchemaString NewText()
	{
		return new SchemaString();
	}

	internal SchemaString GetTextAt(int index)
	{
		// Builds a new SchemaString from the element's value, so editing the result does not
		// change the document; use ReplaceTextAt for that.
		return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Text", index)));
	}

	internal XmlNode GetStartingTextCursor()
	{
		// Cursor walking starts here and continues through GetAdvancedTextCursor, which returns
		// null past the last Text child.
		return this.GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Text");
	}

	internal XmlNode GetAdvancedTextCursor(XmlNode curNode)
	{
		return this.GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Text", curNode);
	}

	internal SchemaString GetTextValueAtCursor(XmlNode curNode)
	{
		// A null cursor means the walk has passed the end.
		if (curNode == null) { throw new XmlException("Out of range"); }
		return new SchemaString(curNode.InnerText);
	}

	internal SchemaString GetText()
	{
		return GetTextAt(0);
	}

	internal void RemoveTextAt(int index)
	{
		this.RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Text", index);
	}
	
	internal void RemoveText()
	{
		// Removes only the first Text child.
		RemoveTextAt(0);
	}
	
	internal void AddText(SchemaString newValue)
	{
		// A null SchemaString adds nothing, and no empty element is created.
		if (!newValue.IsNull()) { AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "Text", newValue.ToString()); }
	}

	internal void InsertTextAt(SchemaString newValue, int index)
	{
		// Like AddText, a null value leaves the document unchanged.
		if (!newValue.IsNull()) { InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Text", index, newValue.ToString()); }
	}

	internal void ReplaceTextAt(SchemaString newValue, int index)
	{
		ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Text", index, newValue.ToString());
	}

	#endregion

	#region CodeType
	internal class CodeCollection : IEnumerable
	{
		private CodedDescriptionType parent;

		/// <summary>
		/// Parent setor.
		/// </summary>
		internal CodedDescriptionType Parent { set { parent = value; } }
		// This method is explicitly defined as required by the interface.

		IEnumerator IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}

		// But this method isn't required, but it does make the class easier to use.

		public CodeEnumerator GetEnumerator()
		{
			return new CodeEnumerator(parent);
		}
	}

	internal class CodeEnumerator : IEnumerator
	{
		private readonly	CodedDescriptionType parent;
		private				int			nIndex;

		internal CodeEnumerator(CodedDescriptionType par)
		{
			parent = par;
			nIndex = -1;
		}
	
		public CodeType Current
		{
			get { return parent.GetCodeAt(nIndex); }
		}
	
		public void Reset()
		{
			nIndex = -1;
		}
	
		public bool MoveNext()
		{
			nIndex++;
			// The count is re-read on each step, so two Code children give true, true, then false.
			return(nIndex < parent.CodeCount);
		}

		// This is the ctual implementation of Current for IEnumerator
		object IEnumerator.Current
		{
			get { return Current; }
		}

	}
	internal static int CodeMinCount { get { return 0; } }
	/// <summary>
	/// Code is unbounded, reported as int.MaxValue.
	/// </summary>
	internal static int CodeMaxCount { get { return int.MaxValue; } }

	internal int CodeCount
	{
		get { return this.DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Code"); }
	}

	internal CodeType Code
	{
		get { return this.GetCodeAt(0); }
	}

	internal static int GetCodeMinCount()
	{
		return 0;
	}

	internal static int GetCodeMaxCount()
	{
		return int.MaxValue;
	}

	internal int GetCodeCount()
	{
		return this.DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Code");
	}

	internal bool HasCode()
	{
		return this.HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Code");
	}

	internal CodeType NewCode()
	{
		// Creates an unprefixed Code element owned by this document but not yet attached; pass it
		// to AddCode or InsertCodeAt to place it.
		return new CodeType(domNode.OwnerDocument.CreateElement("Code", "urn:astm-org:CCR"));
	}

	internal CodeType GetCodeAt(int index)
	{
		return new CodeType(this.GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Code", index));
	}

	internal XmlNode GetStartingCodeCursor()
	{
		return this.GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Code");
	}

	internal XmlNode GetAdvancedCodeCursor(XmlNode curNode)
	{
		return this.GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Code", curNode);
	}

	internal CodeType GetCodeValueAtCursor(XmlNode curNode)
	{
		if (curNode == null) { throw new XmlException("Out of range"); }
		return new CodeType(curNode);
	}

	internal CodeType GetCode()
	{
		return GetCodeAt(0);
	}

	internal void RemoveCodeAt(int index)
	{
		this.RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Code", index);
	}
	
	internal void RemoveCode()
	{
		// Unlike RemoveText, this repeatedly removes index 0 until no Code child is left, which
		// clears them all.
		while(HasCode()) { RemoveCodeAt(0); }
	}
	
	internal void AddCode(CodeType newValue)
	{
		// Appends after any existing Code children.
		AppendDomElement("urn:astm-org:CCR", "Code", newValue);
	}

	internal void InsertCodeAt(CodeType newValue, int index)
	{
		InsertDomElementAt("urn:astm-org:CCR", "Code", index, newValue);
	}

	internal void ReplaceCodeAt(CodeType newValue, int index)
	{
		ReplaceDomElementAt("urn:astm-org:CCR", "Code", index, newValue);
	}

	#endregion

	}
}
