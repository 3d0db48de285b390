/*
 * Wraps one XML element of the QualifiedMailAddressType complexType. Its text content is a
 * MailAddressType value, and it may carry one unqualified Qualifier attribute. The text is read
 * and written through Value, GetValue and SetValue directly on the wrapped node. The attribute is
 * reached through the same count, index, cursor and enumerator helpers the element wrappers use,
 * here keyed by NodeType.Attribute and an empty namespace. Every constructor links the Qualifier
 * collection back to this wrapper so its enumerators can query the DOM as it currently is.
 */
using System;
using System.Xml;

using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;



namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>A representation of the XSD complexType "QualifiedMailAddressType".</summary>
	///
	internal class QualifiedMailAddressType : Node
	{
		/// <summary>Instantiate a new instance of this Node in the specified Document.</summary>
		///
		internal QualifiedMailAddressType(XmlDocument doc)
			: base(doc)
		{
			SetCollectionParents();
		}

		/// <summary>Instantiate an instance wrapping the specified DOM node.</summary>
		///
		internal QualifiedMailAddressType(XmlNode node)
			: base(node)
		{
			SetCollectionParents();
		}

		/// <summary>Instantiate an instance wrapping the same DOM node as the specified node.</summary>
		///
		internal QualifiedMailAddressType(Node node)
			: base(node)
		{
			SetCollectionParents();
		}

		/// <summary>Instantiate an instance wrapping a DOM node with the specified namespaceURI, prefix, and name.</summary>
		///
		internal QualifiedMailAddressType(Document doc, string namespaceURI, string prefix, string name)
			: base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}



        /// <summary>
        /// Each read builds a new MailAddressType from the node's current value. The setter writes
        /// value.ToString() back to the same node.
        /// </summary>
        internal MailAddressType Value
		{
			get { return new MailAddressType(GetDomNodeValue(this.domNode)); }
			set { SetDomNodeValue(this.domNode, value.ToString()); }
		}

        internal MailAddressType GetValue()
		{
			return new MailAddressType(GetDomNodeValue(this.domNode));
		}

        /// <summary>
        /// Accepts any ISchemaType, not only MailAddressType, and stores whatever its ToString()
        /// returns.
        /// </summary>
        internal void SetValue(ISchemaType newValue)
		{
			SetDomNodeValue(this.domNode, newValue.ToString());
		}

        /// <summary>
        /// Forwards to SetValue and does nothing else.
        /// </summary>
        internal void Assign(ISchemaType newValue)
		{
			SetValue(newValue);
		}


		// AdjustPrefix.

		internal override void AdjustPrefix()
		{
			// Visits the Qualifier attribute and passes false to InternalAdjustPrefix, where the
			// element wrappers pass true. The empty namespace string selects an unqualified
			// attribute.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "Qualifier");
				 curNode != null;
				 curNode = GetDomNextChild(NodeType.Attribute, "", "Qualifier", curNode))
				InternalAdjustPrefix(curNode, false);
		}

		internal void SetXsiType()
		{
			// The cast throws InvalidCastException if the wrapped node is not an element.
			XmlElement domElement = (XmlElement) domNode;
			// Writes the class name QualifiedMailAddressType as the value of the XML Schema
			// instance type attribute.
			domElement.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "QualifiedMailAddressType");
		}



		private void SetCollectionParents()
		{
			this.MyQualifiers.Parent = this;
		}

		/// <summary>
		/// Allows at most one Qualifier, in line with the XML rule that an attribute name can
		/// appear only once on an element.
		/// </summary>
		internal static int QualifierMinCount
		{
			get { return 0; }
		}

		internal static int QualifierMaxCount
		{
			get { return 1; }
		}

		// Qualifier getter and setter.

		internal int QualifierCount
		{
			get { return DomChildCount(NodeType.Attribute, "", "Qualifier"); }
		}

		internal QualifierType4 Qualifier
		{
			get { return GetQualifierAt(0); }
		}


		internal static int GetQualifierMinCount() { return 0; }

		internal static int GetQualifierMaxCount() { return 1; }

		// Getter and setter implementation.

		internal int GetQualifierCount() { return DomChildCount(NodeType.Attribute, "", "Qualifier"); }

		internal bool HasQualifier() { return HasDomChild(NodeType.Attribute, "", "Qualifier"); }

		internal QualifierType4 NewQualifier()
		{
			return new QualifierType4();
		}

		internal QualifierType4 GetQualifierAt(int index)
		{
			// Reads the attribute through GetDomNodeValue. Since at most one Qualifier exists, 0
			// is the only index that can refer to an actual attribute.
			return new QualifierType4(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "Qualifier", index)));
		}

		// GetStartingQualifierCursor, GetAdvancedQualifierCursor, GetQualifierValueAtCursor functions.

		internal XmlNode GetStartingQualifierCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "Qualifier");
		}

		internal XmlNode GetAdvancedQualifierCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "Qualifier", curNode);
		}

		internal QualifierType4 GetQualifierValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");

			// Attributes are read with Value, whereas the element wrappers use InnerText. A null
			// cursor has already raised XmlException above.
			return new QualifierType4(curNode.Value);
		}

		// Convenience Getter.

		internal QualifierType4 GetQualifier()
		{
			return GetQualifierAt(0);
		}

		// Setter and remover.

		internal void RemoveQualifierAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "Qualifier", index);
		}

		internal void RemoveQualifier()
		{
			RemoveQualifierAt(0);
		}

		internal XmlNode AddQualifier(QualifierType4 newValue)
		{
			// When newValue reports IsNull, no attribute is added and null is returned.
			if (!newValue.IsNull())
				return (AppendDomChild(NodeType.Attribute, "", "Qualifier", newValue.ToString()));
			else
				return null;
		}

		internal void InsertQualifierAt(QualifierType4 newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "Qualifier", index, newValue.ToString());
		}

		internal void ReplaceQualifierAt(QualifierType4 newValue, int index)
		{
			// Has no IsNull test, unlike AddQualifier and InsertQualifierAt.
			ReplaceDomChildAt(NodeType.Attribute, "", "Qualifier", index, newValue.ToString());
		}

		// Member variables.

		internal QualifierCollection MyQualifiers = new QualifierCollection();

		internal class QualifierCollection : System.Collections.IEnumerable
		{
			QualifiedMailAddressType parent;
			internal QualifiedMailAddressType Parent { set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
			internal QualifierEnumerator GetEnumerator()
			{
				return new QualifierEnumerator(parent);
			}
		}

		internal class QualifierEnumerator : System.Collections.IEnumerator
		{
			private readonly QualifiedMailAddressType parent;
			private int nIndex;

			internal QualifierEnumerator(QualifiedMailAddressType par)
			{
				this.parent = par;
				nIndex = -1;
			}

			internal QualifierType4 Current { get { return parent.GetQualifierAt(nIndex); } }

			public void Reset() { nIndex = -1; }
			/// <summary>
			/// Checks the current attribute count on each step. With no Qualifier, the first call
			/// returns false because 0 &lt; 0 is false.
			/// </summary>
			public bool MoveNext() { nIndex++; return (nIndex < parent.QualifierCount); }
			object System.Collections.IEnumerator.Current { get { return Current; } }
		}


	};  // End of QualifiedMailAddressType class definition.


}  // End of namespace.
