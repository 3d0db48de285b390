/*
 * Wraps an element whose text content is a string value and which carries a Type attribute with no
 * namespace, exposed here as Type2. Value, GetValue and SetValue read and write the element's text
 * through Node's static DOM helpers. The Type2 accessors treat the attribute like a repeating
 * child with bounds of one, using the same count, index, cursor and enumerator pattern as element
 * children but with NodeType.Attribute. AdjustPrefix touches only the Type attribute, passing
 * false where element wrappers pass true.
 */
using System;
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	internal class PasswordType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		// Collections and Occurring Fields
		internal Type2Collection MyType2s = new Type2Collection();

		// Constructors and Initializers
		internal PasswordType(XmlDocument doc) : base(doc)
		{
			this.SetCollectionParents();
		}
		internal PasswordType(XmlNode node) : base(node)
		{
			this.SetCollectionParents();
		}
		internal PasswordType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node)
		{
			this.SetCollectionParents();
		}
		internal PasswordType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI, prefix, name)
		{
			this.SetCollectionParents();
		}

		#region Content Accessors
		internal SchemaString Value
		{
			get
			{
				// Each read wraps the current text in a new SchemaString; the setter stores
				// value.ToString().
				return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(domNode));
			}
			set
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.SetDomNodeValue(domNode, value.ToString());
			}
		}

		internal SchemaString GetValue()
		{
			return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(domNode));
		}

		internal void SetValue(ISchemaType newValue)
		{
			GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.SetDomNodeValue(this.domNode, newValue.ToString());
		}

		/// <summary>
		/// Alias for SetValue; it accepts any ISchemaType and stores its string form.
		/// </summary>
		internal void Assign(ISchemaType newValue)
		{
			this.SetValue(newValue);
		}

		#endregion

		internal override void AdjustPrefix()
		{
			// Adjusts only the Type attribute; the empty namespace string selects an attribute
			// with no namespace, and false is the flag used for attributes.
			for (XmlNode curNode = this.GetDomFirstChild(NodeType.Attribute, "",  "Type"); curNode != null; curNode = this.GetDomNextChild(NodeType.Attribute, "",  "Type", curNode))
			{
				InternalAdjustPrefix(curNode, false);
			}
		}

		internal void SetXsiType()
		{
			XmlElement domElement = ((XmlElement)(this.domNode));
			// Writes xsi:type as PasswordType; the cast requires domNode to be an element.
			domElement.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "PasswordType");
		}

		private void SetCollectionParents()
		{
			this.MyType2s.Parent = this;
		}

		#region Accessor methods for Type2

		/// <summary>
		/// Bounds of one for the Type attribute; XML allows an element at most one attribute with a
		/// given name.
		/// </summary>
		internal static int Type2MinCount
		{
			get
			{
				return 1;
			}
		} // end of property

		internal static int Type2MaxCount
		{
			get
			{
				return 1;
			}
		} // end of property

		internal int Type2Count
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "Type");
			}
		} // end of property

		internal SchemaString Type2
		{
			get
			{
				return this.GetType2At(0);
			}
		} // end of property

		internal static int GetType2MinCount()
		{
			return 1;
		}

		internal static int GetType2MaxCount()
		{
			return 1;
		}

		internal int GetType2Count()
		{
			return DomChildCount(NodeType.Attribute, "", "Type");
		}

		internal Boolean HasType2()
		{
			return HasDomChild(NodeType.Attribute, "", "Type");
		}

		/// <summary>
		/// Returns an empty SchemaString that is not tied to the DOM; it reaches the attribute only
		/// through AddType2, InsertType2At or ReplaceType2At.
		/// </summary>
		internal SchemaString NewType2()
		{
			return new SchemaString();
		}

		internal SchemaString GetType2At(int index)
		{
			// Reads the attribute's value through GetDomNodeValue and wraps it; index 0 is the
			// only position the bounds allow.
			return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "",  "Type", index)));
		}

		internal XmlNode GetStartingType2Cursor()
		{
			return this.GetDomFirstChild(NodeType.Attribute, "",  "Type");
		}

		internal XmlNode GetAdvancedType2Cursor(XmlNode curNode)
		{
			return this.GetDomNextChild(NodeType.Attribute, "",  "Type", curNode);
		}

		internal SchemaString GetType2ValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			// Reads curNode.Value directly, whereas GetType2At goes through GetDomNodeValue.
			return new SchemaString(curNode.Value);
		}

		internal SchemaString GetType2()
		{
			return this.GetType2At(0);
		}

		internal void RemoveType2At(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "Type", index);
		}

		internal void RemoveType2()
		{
			this.RemoveType2At(0);
		}

		internal XmlNode AddType2(SchemaString newValue)
		{
			// A null SchemaString adds nothing and returns null, so callers must check the result
			// before using it as a cursor.
			if (!newValue.IsNull())
			{
				return this.AppendDomChild(NodeType.Attribute, "", "Type", newValue.ToString());
			}
			return null;
		}

		internal void InsertType2At(SchemaString newValue, int index)
		{
			// Null values are skipped here too, and since the method returns nothing, the caller
			// gets no sign that nothing was inserted.
			if (!newValue.IsNull())
			{
				this.InsertDomChildAt(NodeType.Attribute, "", "Type", index, newValue.ToString());
			}
		}

		internal void ReplaceType2At(SchemaString newValue, int index)
		{
			// Unlike AddType2 and InsertType2At, there is no IsNull check; newValue.ToString() is
			// written whatever it holds.
			this.ReplaceDomChildAt(NodeType.Attribute, "", "Type", index, newValue.ToString());
		}

		/// <summary>
		/// Keeps only the parent link; each foreach gets a new Type2Enumerator.
		/// </summary>
		internal class Type2Collection : System.Collections.IEnumerable
		{
			private PasswordType parent;
			internal PasswordType Parent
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
			internal Type2Enumerator GetEnumerator()
			{
				return new Type2Enumerator(parent);
			}
		}
		internal class Type2Enumerator : System.Collections.IEnumerator
		{
			private readonly PasswordType parent;
			private Int32 nIndex;
			internal Type2Enumerator(PasswordType par)
			{
				this.parent = par;
				nIndex = -1;
			}

			internal SchemaString Current
			{
				get
				{
					return(parent.GetType2At(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public Boolean MoveNext()
			{
				nIndex++;
				// Compares with the live attribute count: with a Type attribute present, the first
				// call gives 0 < 1 (true) and the second gives 1 < 1 (false).
				return(nIndex < parent.Type2Count);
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
	} // end of Password
} // end of namespace Surescripts106
