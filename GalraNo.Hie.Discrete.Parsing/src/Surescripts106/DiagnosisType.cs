/*
 * Wraps one XML element in the Surescripts messaging namespace that holds a Qualifier child and a
 * Value child. It gives typed read, add, insert, replace and remove access to each child by going
 * to the underlying DOM on every call. Nothing is cached: counts and values are worked out again
 * from the child elements each time, so edits made through any wrapper of the same node show at
 * once. The nested collection and enumerator pairs walk the children by index through the parent's
 * Count and GetXAt members, which is why every constructor must set the collections' parent.
 * AdjustPrefix walks both child kinds, so a containing type such as DiagnosisType2 can hand prefix
 * fixing for its Secondary children to this class.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	using System;
	using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
    using System.Collections.Generic;
	
	/// <summary>
	/// Qualifier and Value are treated as leaf elements: their value is read and turned into
	/// QualifierType2 and an__17 instances, not wrapped as nodes.
	/// </summary>
	internal class DiagnosisType: Node
	{
		
		// Constructors
		// No Attribute Constructors
		
		internal DiagnosisType(System.Xml.XmlDocument doc): 
				base(doc)
		{
			// The field initializers for MyQualifiers and MyValue2s run before this body, so both
			// collections already exist here. This call links them back to this instance; without
			// it their enumerators would get a null parent and fail on the first MoveNext.
			SetCollectionParents();
		}
		
		internal DiagnosisType(System.Xml.XmlNode node): 
				base(node)
		{
			SetCollectionParents();
		}
		
		
		internal DiagnosisType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node): 
				base(node)
		{
			SetCollectionParents();
		}
		
		/// <summary>
		/// Initializes a new instance of the DiagnosisType class.
		/// </summary>
		/// <param name='doc'>Base document that contains this node type.</param>
		/// <param name='namespaceURI'>Namespace URI.</param>
		/// <param name='prefix'>Preferred namespace prefix.</param>
		/// <param name='name'>Name of the node.</param>
		internal DiagnosisType(Document doc, string namespaceURI, string prefix, string name): 
				base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
		
		
		/// <summary>
		/// Visits every Qualifier child and then every Value child, passing true to
		/// InternalAdjustPrefix for each. It goes no deeper, because both kinds are read as text
		/// values.
		/// </summary>
		internal override void AdjustPrefix()
		{
			for (var curNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier"); curNode!=null; curNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}

			for (var curNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value"); curNode!=null; curNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}

		}
		
		/// <summary>
		/// Marks the element with an xsi:type of DiagnosisType in the XML Schema instance
		/// namespace. The cast throws InvalidCastException if domNode is not an XmlElement.
		/// </summary>
		internal void SetXsiType()
		{
			System.Xml.XmlElement elem = (System.Xml.XmlElement)this.domNode;
			elem.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "DiagnosisType");
		}
		
		/// <summary>
		/// Keeps only a back reference to the parent and hands out a new enumerator for each
		/// foreach, so several loops over the same collection run independently.
		/// </summary>
		internal class QualifierCollection: System.Collections.IEnumerable
		{
			private DiagnosisType parent;
			internal DiagnosisType Parent
			{
				set
				{
					this.parent = value;
				}
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
			
			internal DiagnosisType.QualifierEnumerator GetEnumerator()
			{
				return new DiagnosisType.QualifierEnumerator(this.parent);
			}
		}

		/// <summary>
		/// Index-based cursor over the parent's Qualifier children. It reads the count again on
		/// each MoveNext, so removing a child during a loop makes the walk end sooner.
		/// </summary>
		internal class QualifierEnumerator: System.Collections.IEnumerator
		{
			private readonly DiagnosisType parent;

			private int nIndex;

			internal QualifierEnumerator(DiagnosisType par)
			{
				this.parent = par;
				// Starts before the first child, as IEnumerator requires; Current is only
				// meaningful after MoveNext has returned true.
				this.nIndex = -1;
			}

			internal QualifierType2 Current
			{
				get
				{
					return (this.parent.GetQualifierAt(this.nIndex));
				}
			}

			public void Reset()
			{
				this.nIndex = -1;
			}

			/// <summary>
			/// Increments first, then compares with the live count. With one Qualifier, the first
			/// call moves to index 0 and returns true (0 &lt; 1), and the second moves to 1 and
			/// returns false (1 &lt; 1). With none, the first call already returns false.
			/// </summary>
			public bool MoveNext()
			{
				this.nIndex++;
				return(this.nIndex < this.parent.QualifierCount);
			}

			Object System.Collections.IEnumerator.Current
			{
				get
				{
					return(this.Current);
				}
			}

		}


		internal class Value2Collection: System.Collections.IEnumerable
		{
			private DiagnosisType parent;
			internal DiagnosisType Parent
			{
				set
				{
					this.parent = value;
				}
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
			
			internal DiagnosisType.Value2Enumerator GetEnumerator()
			{
				return new DiagnosisType.Value2Enumerator(this.parent);
			}
		}

		/// <summary>
		/// Same pattern as QualifierEnumerator, but over the Value children, yielding an__17 items
		/// through GetValue2At.
		/// </summary>
		internal class Value2Enumerator: System.Collections.IEnumerator
		{
			private readonly DiagnosisType parent;

			private int nIndex;

			internal Value2Enumerator(DiagnosisType par)
			{
				this.parent = par;
				this.nIndex = -1;
			}

			internal an__17 Current
			{
				get
				{
					return (this.parent.GetValue2At(this.nIndex));
				}
			}

			public void Reset()
			{
				this.nIndex = -1;
			}

			public bool MoveNext()
			{
				this.nIndex++;
				return(this.nIndex < this.parent.Value2Count);
			}

			Object System.Collections.IEnumerator.Current
			{
				get
				{
					return(this.Current);
				}
			}

		}


		/// <summary>
		/// Shared by every foreach over this instance's Qualifier children; SetCollectionParents
		/// sets its parent during construction.
		/// </summary>
		internal QualifierCollection MyQualifiers = new QualifierCollection();

		/// <summary>
		/// These schema bounds are only reported: exactly one Qualifier is expected, but none of
		/// the add or insert methods here compare the current count with them.
		/// </summary>
		internal static int QualifierMinCount
		{
			get {return 1;}
		}
		
		internal static int QualifierMaxCount
		{
			get {return 1;}
		}
		
		/// <summary>
		/// Counts the matching child elements on every access instead of caching, so it follows
		/// direct DOM edits.
		/// </summary>
		internal int QualifierCount
		{
			get { 
					return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier");
				}
			
		}
		

		
		
		/// <summary>
		/// Shortcut for index 0, the only position the bounds allow.
		/// </summary>
		internal QualifierType2 Qualifier
		{
			get { 
				return this.GetQualifierAt(0);
				}
		}
		
		
		internal static int GetQualifierMinCount()
		{
			return 1;
		}
		
		internal static int GetQualifierMaxCount()
		{
			return 1;
		}
		
		internal int GetQualifierCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier");
		}
		
		internal bool HasQualifier()
		{
			return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier");
		}
		
		
		internal QualifierType2 NewQualifier()
		{
			return new QualifierType2();
		}
		
		/// <summary>
		/// Finds the Qualifier child at the given index and builds a QualifierType2 from that
		/// node's value through GetDomNodeValue, not from the node itself.
		/// </summary>
		internal QualifierType2 GetQualifierAt(int index)
		{
			return new QualifierType2(GetDomNodeValue(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index)));
		}
		
		/// <summary>
		/// Cursor walk: start with this, read with GetQualifierValueAtCursor and step with
		/// GetAdvancedQualifierCursor until it returns null, as AdjustPrefix's loop does.
		/// </summary>
		internal System.Xml.XmlNode GetStartingQualifierCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier");
		}
		
		internal System.Xml.XmlNode GetAdvancedQualifierCursor(System.Xml.XmlNode curNode)
		{
			return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", curNode);
		}
		
		/// <summary>
		/// A null cursor, meaning the walk has passed the last Qualifier, becomes an XmlException.
		/// Otherwise the element's InnerText is used directly, rather than going through
		/// GetDomNodeValue as GetQualifierAt does.
		/// </summary>
		internal QualifierType2 GetQualifierValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw (new System.Xml.XmlException("Out of range"));
			}
			else
			{
				return new QualifierType2(curNode.InnerText);
			}
		}
		
		
		internal QualifierType2 GetQualifier()
		{
			return this.GetQualifierAt(0);
		}
		
		
		internal void RemoveQualifierAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index);
		}
		
		internal void RemoveQualifier()
		{
			this.RemoveQualifierAt(0);
		}
		
		/// <summary>
		/// A value whose IsNull reports true adds nothing and makes this return null, so callers
		/// must check the result. Otherwise the value's ToString form becomes the text of a new
		/// Qualifier child.
		/// </summary>
		internal System.Xml.XmlNode AddQualifier(QualifierType2 newValue)
		{
			if (!newValue.IsNull())
			{
				return this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", newValue.ToString());
			}
			else
			{
				return null;
			}
		}
		
		/// <summary>
		/// Skips values that report IsNull, like AddQualifier, but has no return value to show that
		/// nothing was inserted.
		/// </summary>
		internal void InsertQualifierAt(QualifierType2 newValue, int index)
		{
			if (!newValue.IsNull())
			{
				this.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index, newValue.ToString());
			}
		}
		
		/// <summary>
		/// Has no IsNull check; whatever ToString yields is written into the Qualifier at that
		/// index.
		/// </summary>
		internal void ReplaceQualifierAt(QualifierType2 newValue, int index)
		{
			this.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index, newValue.ToString());
		}
		
		

		internal Value2Collection MyValue2s = new Value2Collection();

		internal static int Value2MinCount
		{
			get {return 1;}
		}
		
		internal static int Value2MaxCount
		{
			get {return 1;}
		}
		
		internal int Value2Count
		{
			get { 
					return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value");
				}
			
		}
		

		
		
		/// <summary>
		/// Named Value2 in code, but reads the child element whose local name is Value.
		/// </summary>
		internal an__17 Value2
		{
			get { 
				return this.GetValue2At(0);
				}
		}
		
		
		internal static int GetValue2MinCount()
		{
			return 1;
		}
		
		internal static int GetValue2MaxCount()
		{
			return 1;
		}
		
		internal int GetValue2Count()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value");
		}
		
		internal bool HasValue2()
		{
			return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value");
		}
		
		
		internal an__17 NewValue2()
		{
			return new an__17();
		}
		
		/// <summary>
		/// Same lookup as GetQualifierAt, but over the Value children, producing an an__17 from the
		/// node's value.
		/// </summary>
		internal an__17 GetValue2At(int index)
		{
			return new an__17(GetDomNodeValue(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value", index)));
		}
		
		internal System.Xml.XmlNode GetStartingValue2Cursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value");
		}
		
		internal System.Xml.XmlNode GetAdvancedValue2Cursor(System.Xml.XmlNode curNode)
		{
			return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value", curNode);
		}
		
		internal an__17 GetValue2ValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw (new System.Xml.XmlException("Out of range"));
			}
			else
			{
				return new an__17(curNode.InnerText);
			}
		}
		
		
		internal an__17 GetValue2()
		{
			return this.GetValue2At(0);
		}
		
		
		internal void RemoveValue2At(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value", index);
		}
		
		internal void RemoveValue2()
		{
			this.RemoveValue2At(0);
		}
		
		/// <summary>
		/// The same null-skipping rule as AddQualifier applies to the Value children.
		/// </summary>
		internal System.Xml.XmlNode AddValue2(an__17 newValue)
		{
			if (!newValue.IsNull())
			{
				return this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value", newValue.ToString());
			}
			else
			{
				return null;
			}
		}
		
		internal void InsertValue2At(an__17 newValue, int index)
		{
			if (!newValue.IsNull())
			{
				this.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value", index, newValue.ToString());
			}
		}
		
		internal void ReplaceValue2At(an__17 newValue, int index)
		{
			this.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value", index, newValue.ToString());
		}
		
		

		/// <summary>
		/// Called at the end of every constructor. It points both collection fields at this
		/// instance so their enumerators read this node's children.
		/// </summary>
		private void SetCollectionParents()
		{
			this.MyQualifiers.Parent = this;
			this.MyValue2s.Parent = this;
		}


	}
	
}
