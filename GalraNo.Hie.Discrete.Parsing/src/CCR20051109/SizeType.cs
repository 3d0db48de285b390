/*
 * Wraps an XML element in the "urn:astm-org:CCR" namespace and exposes three optional child
 * elements, Dimensions, SizeSequencePosition and VariableSizeModifier, on top of what
 * CodedDescriptionType already provides. Every accessor reads or writes the DOM on each call
 * through inherited helpers, selecting children by node type, namespace and local name, so no
 * child values are held in fields. Complex children come back as new DimensionsType or
 * CodedDescriptionType wrappers around the matching node, while SizeSequencePosition text is
 * parsed into a SchemaLong. Three nested collection and enumerator pairs support foreach over each
 * child kind, and every constructor links those collections back to this instance.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	/// <summary>
	/// This type is used to communicate the dimensions of objects or measurements that may change over time.
	/// </summary>
	internal class SizeType : CodedDescriptionType
	{
		/// <summary>
		/// Class constructor. Takes an XmlDocument as a param and builds on top of it.
		/// </summary>
		internal SizeType(System.Xml.XmlDocument doc) : base(doc)
		{
			// In C# the collection field initializers run before the base constructor, so the
			// three collections already exist here. Linking them gives their enumerators a
			// SizeType to read counts and items from; without this call GetEnumerator would pass a
			// null parent.
			SetCollectionParents();
		}

		internal SizeType(System.Xml.XmlNode node) : base(node)
		{
			SetCollectionParents();
		}

		internal SizeType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Hands the document, namespace, prefix and name to the base constructor, then links the
		/// collections the same way as every other overload.
		/// </summary>
		internal SizeType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Visits each kind of own child in turn and adjusts each element's prefix. Complex
		/// children are also passed through a wrapper so their own children are handled, and the
		/// inherited children are handled last by the base call.
		/// </summary>
		internal override void AdjustPrefix()
		{
			//loop through Dimensions
			for(System.Xml.XmlNode node = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Dimensions");
				node != null;
				node = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Dimensions", node))
			{
				// Adjusts this Dimensions element itself before the wrapper on the next lines
				// handles its own children.
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(node, true);
				DimensionsType Dimensions = new DimensionsType(node);
				Dimensions.AdjustPrefix();
			}
			//loop through SizeSequencePosition
			for(System.Xml.XmlNode node = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "SizeSequencePosition");
				node != null;
				node = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "SizeSequencePosition", node))
			{
				// SizeSequencePosition is read only as text, so only the element itself is
				// adjusted and no wrapper is built.
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(node, true);
			}
			//loop through VariableSizeModifier
			for(System.Xml.XmlNode node = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "VariableSizeModifier");
				node != null;
				node = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "VariableSizeModifier", node))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(node, true);
				// VariableSizeModifier uses CodedDescriptionType, the class SizeType extends, so
				// its children are handled by that class's AdjustPrefix.
				CodedDescriptionType VariableSizeModifier = new CodedDescriptionType(node);
				VariableSizeModifier.AdjustPrefix();
			}
			// Runs after the three loops, so children declared by CodedDescriptionType are
			// adjusted last; dropping this call would leave them unadjusted.
			base.AdjustPrefix();
		}

		//Default Collection Enumerators added for collections
		internal class DimensionsCollection : System.Collections.IEnumerable
		{
			/// <summary>
			/// Untyped entry point that forwards to the typed GetEnumerator, so both paths start a
			/// new enumerator.
			/// </summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return(GetEnumerator());
			}

			/// <summary>
			/// Each call creates a separate enumerator positioned before the first item, so two
			/// loops over the same collection never share a position.
			/// </summary>
			internal SizeType.DimensionsEnumerator GetEnumerator()
			{
				return new SizeType.DimensionsEnumerator(parent);
			}

			private SizeType parent;
			/// <summary>
			/// Write-only. It is set by SetCollectionParents from each SizeType constructor.
			/// </summary>
			internal SizeType Parent
			{
				set
				{
					parent = value;
				}
			}
		}

		/// <summary>
		/// Stores only an index and asks the parent for the count and the item at each step. Adding
		/// or removing Dimensions children during a loop therefore changes what is visited.
		/// </summary>
		internal class DimensionsEnumerator : System.Collections.IEnumerator
		{
			private readonly SizeType parent;
			private int nIndex;

			internal DimensionsEnumerator(SizeType par)
			{
				parent = par;
				// Starting at -1 places the enumerator before the first item, and the first
				// MoveNext moves it to 0.
				nIndex = -1;
			}

			internal DimensionsType Current
			{
				get
				{
					// Builds a new DimensionsType on every read, so two reads of Current return
					// different wrapper objects for the same child.
					return(parent.GetDimensionsAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}
		
			public bool MoveNext()
			{
				nIndex++;
				// The count is read from the DOM again on each call. With no Dimensions children
				// the first call tests 0 < 0 and returns false. With one child it tests 0 < 1 and
				// returns true, then 1 < 1 and returns false.
				return(nIndex < parent.DimensionsCount);
			}
		
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}

		//Default Collection Enumerators added for collections
		internal class SizeSequencePositionCollection : System.Collections.IEnumerable
		{
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return(GetEnumerator());
			}

			internal SizeType.SizeSequencePositionEnumerator GetEnumerator()
			{
				return new SizeType.SizeSequencePositionEnumerator(parent);
			}

			private SizeType parent;
			internal SizeType Parent
			{
				set
				{
					parent = value;
				}
			}
		}

		/// <summary>
		/// Uses the same index scheme as DimensionsEnumerator, but yields parsed numbers instead of
		/// element wrappers.
		/// </summary>
		internal class SizeSequencePositionEnumerator : System.Collections.IEnumerator
		{
			private readonly SizeType parent;
			private int nIndex;

			internal SizeSequencePositionEnumerator(SizeType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong Current
			{
				get
				{
					// Each read parses the element text again into a new SchemaLong.
					return(parent.GetSizeSequencePositionAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}
		
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.SizeSequencePositionCount);
			}
		
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}

		//Default Collection Enumerators added for collections
		internal class VariableSizeModifierCollection : System.Collections.IEnumerable
		{
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return(GetEnumerator());
			}

			internal SizeType.VariableSizeModifierEnumerator GetEnumerator()
			{
				return new SizeType.VariableSizeModifierEnumerator(parent);
			}

			private SizeType parent;
			internal SizeType Parent
			{
				set
				{
					parent = value;
				}
			}
		}

		/// <summary>
		/// Uses the same index scheme, yielding a CodedDescriptionType over each
		/// VariableSizeModifier child.
		/// </summary>
		internal class VariableSizeModifierEnumerator : System.Collections.IEnumerator
		{
			private readonly SizeType parent;
			private int nIndex;

			internal VariableSizeModifierEnumerator(SizeType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal CodedDescriptionType Current
			{
				get
				{
					return(parent.GetVariableSizeModifierAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}
		
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.VariableSizeModifierCount);
			}
		
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}

		/// <summary>
		/// Created when the object is constructed; each gets its parent only through
		/// SetCollectionParents.
		/// </summary>
		internal SizeType.DimensionsCollection MyDimensionss = new SizeType.DimensionsCollection();
		internal SizeType.SizeSequencePositionCollection MySizeSequencePositions = new SizeType.SizeSequencePositionCollection();
		internal SizeType.VariableSizeModifierCollection MyVariableSizeModifiers = new SizeType.VariableSizeModifierCollection();

		/// <summary>
		/// Must be called from every constructor, because the collections have no other way to
		/// reach the SizeType they enumerate.
		/// </summary>
		private void SetCollectionParents()
		{
			this.MyDimensionss.Parent = this;
			this.MySizeSequencePositions.Parent = this;
			this.MyVariableSizeModifiers.Parent = this;
		}
		/// <summary>
		/// The static bounds for Dimensions are zero and one. The add and insert methods below only
		/// report these values and never read them.
		/// </summary>
		internal static int DimensionsMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int DimensionsMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>This property is equivalent to DimensionsCount</summary>
		internal int DimensionsCount
		{
			get
			{
				// Gives the same result as GetDimensionsCount; both count element children matched
				// by the CCR namespace and the name Dimensions.
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Dimensions");
			}
		}

		/// <summary>This property is equivalent to GetDimensionsAt(0)</summary>
		internal DimensionsType Dimensions
		{
			get
			{
				return GetDimensionsAt(0);
			}
		}

		internal static int GetDimensionsMinCount()
		{
			return 0;
		}

		internal static int GetDimensionsMaxCount()
		{
			return 1;
		}

		internal int GetDimensionsCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Dimensions");
		}

		internal bool HasDimensions()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Dimensions");
		}

		/// <summary>
		/// Creates an unprefixed element in the document that owns this node but does not attach
		/// it. The caller fills in the wrapper and then passes it to AddDimensions,
		/// InsertDimensionsAt or ReplaceDimensionsAt.
		/// </summary>
		internal DimensionsType NewDimensions()
		{
			return new DimensionsType((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("Dimensions", "urn:astm-org:CCR"));
		}

		/// <summary>
		/// The index is zero-based and counts only Dimensions children. The Dimensions property,
		/// GetDimensions and the enumerator all read through this method.
		/// </summary>
		internal DimensionsType GetDimensionsAt(int index)
		{
			return new DimensionsType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Dimensions", index));
		}

		/// <summary>
		/// Cursor walk: start here, stop on null, read with GetDimensionsValueAtCursor and step
		/// with GetAdvancedDimensionsCursor. AdjustPrefix walks the children the same way.
		/// </summary>
		internal System.Xml.XmlNode GetStartingDimensionsCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Dimensions");
		}

		internal System.Xml.XmlNode GetAdvancedDimensionsCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Dimensions", curNode);
		}

		internal DimensionsType GetDimensionsValueAtCursor(System.Xml.XmlNode curNode)
		{
			if(null == curNode)
			{
				// A null cursor means the walk has passed the last matching child, so reading it
				// raises an XmlException instead of wrapping null.
				throw new System.Xml.XmlException("Out of range");
			}
			return new DimensionsType(curNode);
		}

		internal DimensionsType GetDimensions()
		{
			return GetDimensionsAt(0);
		}

		/// <summary>
		/// The index counts only Dimensions children; RemoveDimensions uses index 0.
		/// </summary>
		internal void RemoveDimensionsAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Dimensions", index);
		}

		internal void RemoveDimensions()
		{
			RemoveDimensionsAt(0);
		}

		internal void AddDimensions(DimensionsType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Dimensions", newValue);
		}

		internal void InsertDimensionsAt(DimensionsType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Dimensions", index, newValue);
		}

		internal void ReplaceDimensionsAt(DimensionsType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Dimensions", index, newValue);
		}

		/// <summary>
		/// Bounds for SizeSequencePosition are zero and one; the add and insert methods do not
		/// consult them.
		/// </summary>
		internal static int SizeSequencePositionMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int SizeSequencePositionMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>This property is equivalent to SizeSequencePositionCount</summary>
		internal int SizeSequencePositionCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "SizeSequencePosition");
			}
		}

		/// <summary>This property is equivalent to GetSizeSequencePositionAt(0)</summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong SizeSequencePosition
		{
			get
			{
				return GetSizeSequencePositionAt(0);
			}
		}

		internal static int GetSizeSequencePositionMinCount()
		{
			return 0;
		}

		internal static int GetSizeSequencePositionMaxCount()
		{
			return 1;
		}

		internal int GetSizeSequencePositionCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "SizeSequencePosition");
		}

		internal bool HasSizeSequencePosition()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "SizeSequencePosition");
		}

		/// <summary>
		/// Returns an empty SchemaLong with no link to the DOM. Nothing is written until it is
		/// passed to AddSizeSequencePosition or InsertSizeSequencePositionAt.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong NewSizeSequencePosition()
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong();
		}

		/// <summary>
		/// Reads the child's value through GetDomNodeValue and parses it, so an element containing
		/// 12 yields a SchemaLong built from the string "12".
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong GetSizeSequencePositionAt(int index)
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "SizeSequencePosition", index)));
		}

		internal System.Xml.XmlNode GetStartingSizeSequencePositionCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "SizeSequencePosition");
		}

		internal System.Xml.XmlNode GetAdvancedSizeSequencePositionCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "SizeSequencePosition", curNode);
		}

		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong GetSizeSequencePositionValueAtCursor(System.Xml.XmlNode curNode)
		{
			if(null == curNode)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			// Reads InnerText directly, whereas GetSizeSequencePositionAt goes through
			// GetDomNodeValue.
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong(curNode.InnerText);
		}

		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong GetSizeSequencePosition()
		{
			return GetSizeSequencePositionAt(0);
		}

		internal void RemoveSizeSequencePositionAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "SizeSequencePosition", index);
		}

		internal void RemoveSizeSequencePosition()
		{
			RemoveSizeSequencePositionAt(0);
		}

		internal void AddSizeSequencePosition(GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong newValue)
		{
			// A null SchemaLong adds nothing and leaves the count unchanged; any other value is
			// written as its ToString text.
			if(! newValue.IsNull())
			{
				AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "SizeSequencePosition", newValue.ToString());
			}
		}

		internal void InsertSizeSequencePositionAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong newValue, int index)
		{
			// As in AddSizeSequencePosition, a null value inserts nothing.
			if(! newValue.IsNull())
			{
				InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "SizeSequencePosition", index, newValue.ToString());
			}
		}

		internal void ReplaceSizeSequencePositionAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong newValue, int index)
		{
			// Unlike Add and Insert, this method has no IsNull check and always writes
			// newValue.ToString().
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "SizeSequencePosition", index, newValue.ToString());
		}

		/// <summary>
		/// Bounds for VariableSizeModifier are zero and one; the add and insert methods do not
		/// consult them.
		/// </summary>
		internal static int VariableSizeModifierMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int VariableSizeModifierMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>This property is equivalent to VariableSizeModifierCount</summary>
		internal int VariableSizeModifierCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "VariableSizeModifier");
			}
		}

		/// <summary>This property is equivalent to GetVariableSizeModifierAt(0)</summary>
		internal CodedDescriptionType VariableSizeModifier
		{
			get
			{
				return GetVariableSizeModifierAt(0);
			}
		}

		internal static int GetVariableSizeModifierMinCount()
		{
			return 0;
		}

		internal static int GetVariableSizeModifierMaxCount()
		{
			return 1;
		}

		internal int GetVariableSizeModifierCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "VariableSizeModifier");
		}

		internal bool HasVariableSizeModifier()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "VariableSizeModifier");
		}

		/// <summary>
		/// Like NewDimensions, this creates an unattached, unprefixed element in the owner
		/// document, here wrapped as CodedDescriptionType.
		/// </summary>
		internal CodedDescriptionType NewVariableSizeModifier()
		{
			return new CodedDescriptionType((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("VariableSizeModifier", "urn:astm-org:CCR"));
		}

		/// <summary>
		/// The index is zero-based among VariableSizeModifier children only, and the result is the
		/// base CodedDescriptionType.
		/// </summary>
		internal CodedDescriptionType GetVariableSizeModifierAt(int index)
		{
			return new CodedDescriptionType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "VariableSizeModifier", index));
		}

		internal System.Xml.XmlNode GetStartingVariableSizeModifierCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "VariableSizeModifier");
		}

		internal System.Xml.XmlNode GetAdvancedVariableSizeModifierCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "VariableSizeModifier", curNode);
		}

		/// <summary>
		/// Follows the same null-cursor rule as the other two ValueAtCursor methods.
		/// </summary>
		internal CodedDescriptionType GetVariableSizeModifierValueAtCursor(System.Xml.XmlNode curNode)
		{
			if(null == curNode)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			return new CodedDescriptionType(curNode);
		}

		internal CodedDescriptionType GetVariableSizeModifier()
		{
			return GetVariableSizeModifierAt(0);
		}

		internal void RemoveVariableSizeModifierAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "VariableSizeModifier", index);
		}

		/// <summary>
		/// Removes the child at index 0.
		/// </summary>
		internal void RemoveVariableSizeModifier()
		{
			RemoveVariableSizeModifierAt(0);
		}

		internal void AddVariableSizeModifier(CodedDescriptionType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "VariableSizeModifier", newValue);
		}

		internal void InsertVariableSizeModifierAt(CodedDescriptionType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "VariableSizeModifier", index, newValue);
		}

		/// <summary>
		/// The index counts only VariableSizeModifier children; the new element goes through the
		/// base helper with the CCR namespace and this element name.
		/// </summary>
		internal void ReplaceVariableSizeModifierAt(CodedDescriptionType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "VariableSizeModifier", index, newValue);
		}
	}
}
