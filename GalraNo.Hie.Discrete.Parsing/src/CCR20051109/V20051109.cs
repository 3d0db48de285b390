using System;
using System.Collections.Generic;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.Interfaces;

#pragma warning disable 1591

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	///<summary>
	/// Complex type "DateTime", a date and time given exactly, approximately or as an age.
	///</summary>
	internal class DateTimeType : Node, ITypeAddable, ITypeContainable
	{
		internal Type2Collection MyType2s = new Type2Collection();
		internal ExactDateTimeCollection MyExactDateTimes = new ExactDateTimeCollection();
		internal AgeCollection MyAges = new AgeCollection();
		internal ApproximateDateTimeCollection MyApproximateDateTimes = new ApproximateDateTimeCollection();
		/// <summary>
		/// Every constructor must link the four collections to this instance. Otherwise their
		/// enumerators get a null parent and fail on first use.
		/// </summary>
		internal DateTimeType(XmlDocument doc) : base(doc) { SetCollectionParents(); }
		internal DateTimeType(XmlNode node) : base(node) { SetCollectionParents(); }
		internal DateTimeType(Node node) : base(node) { SetCollectionParents(); }
		internal DateTimeType(Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) { SetCollectionParents(); }

		internal override void AdjustPrefix()
		{
			// Each child is matched by local name in the CCR namespace. Its own prefix is adjusted
			// first, then its wrapper adjusts its descendants, so nested elements follow the
			// parent's prefix.
			for (var curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Type"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Type", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				var tmpNode = new CodedDescriptionType(curNode);
				tmpNode.AdjustPrefix();
			}
			// ExactDateTime holds only text, so it has no wrapper to recurse into; only its own
			// prefix is adjusted.
			for (var curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "ExactDateTime"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "ExactDateTime", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}
			// Age children are wrapped as MeasureType so their nested elements are adjusted too.
			for (var curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Age"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Age", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				var tmpNode = new MeasureType(curNode);
				tmpNode.AdjustPrefix();
			}
			// ApproximateDateTime children are wrapped as CodedDescriptionType so their nested
			// elements are adjusted too.
			for (var curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "ApproximateDateTime"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "ApproximateDateTime", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				var tmpNode = new CodedDescriptionType(curNode);
				tmpNode.AdjustPrefix();
			}

		}

		/// <exclude />
		private void SetCollectionParents()
		{
			MyType2s.Parent = this;
			MyExactDateTimes.Parent = this;
			MyAges.Parent = this;
			MyApproximateDateTimes.Parent = this;
		}

		internal class Type2Collection : System.Collections.IEnumerable
		{
			/// <summary>
			/// Only the owning DateTimeType sets this, through SetCollectionParents; the getter is
			/// private so the link is only used to build enumerators.
			/// </summary>
			internal DateTimeType Parent { private get; set; }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal Type2Enumerator GetEnumerator()
			{
				// A new enumerator is returned each call, so separate loops over the same
				// collection do not share a position.
				return new Type2Enumerator(Parent);
			}

		}

		internal class Type2Enumerator : System.Collections.IEnumerator
		{
			private readonly DateTimeType _parent;
			private int _nIndex;

			internal Type2Enumerator(DateTimeType par)
			{
				_parent = par;
				// Starts before the first element, so the first MoveNext lands on index 0.
				_nIndex = -1;
			}

			internal CodedDescriptionType Current
			{
				get
				{
					// Each read builds a new wrapper over the child at the current index. Before
					// the first MoveNext, or after Reset, the index is -1.
					return _parent.GetType2At(_nIndex);
				}
			}

			public void Reset()
			{
				_nIndex = -1;
			}

			public bool MoveNext()
			{
				_nIndex++;
				// The count is re-read from the DOM on every step, so adding or removing "Type"
				// children while enumerating changes where it stops. With one child, the first
				// MoveNext moves the index from -1 to 0 and returns true, and the second moves it
				// to 1 and returns false.
				return(_nIndex < _parent.Type2Count);
			}

		    object System.Collections.IEnumerator.Current
		    {
		        get { return Current; }
		    }
		}

		internal class ExactDateTimeCollection : System.Collections.IEnumerable
		{
			internal DateTimeType Parent { private get; set; }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal ExactDateTimeEnumerator GetEnumerator()
			{
				return new ExactDateTimeEnumerator(Parent);
			}

		}

		internal class ExactDateTimeEnumerator : System.Collections.IEnumerator
		{
			private readonly DateTimeType _parent;
			private int _nIndex;

			internal ExactDateTimeEnumerator(DateTimeType par)
			{
				_parent = par;
				_nIndex = -1;
			}

			internal SchemaString Current
			{
				get
				{
					return _parent.GetExactDateTimeAt(_nIndex);
				}
			}

			public void Reset()
			{
				_nIndex = -1;
			}

			public bool MoveNext()
			{
				_nIndex++;
				// The bound is the live ExactDateTime count, read again on each step.
				return(_nIndex < _parent.ExactDateTimeCount);
			}

		    object System.Collections.IEnumerator.Current
		    {
		        get { return Current; }
		    }
		}

		internal class AgeCollection : System.Collections.IEnumerable
		{
			internal DateTimeType Parent { private get; set; }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal AgeEnumerator GetEnumerator()
			{
				return new AgeEnumerator(Parent);
			}

		}

		internal class AgeEnumerator : System.Collections.IEnumerator
		{
			private readonly DateTimeType _parent;
			private int _nIndex;

			internal AgeEnumerator(DateTimeType par)
			{
				_parent = par;
				_nIndex = -1;
			}

			internal MeasureType Current
			{
				get
				{
					return _parent.GetAgeAt(_nIndex);
				}
			}

			public void Reset()
			{
				_nIndex = -1;
			}

			public bool MoveNext()
			{
				_nIndex++;
				// The bound is the live Age count, read again on each step.
				return(_nIndex < _parent.AgeCount);
			}

		    object System.Collections.IEnumerator.Current
		    {
		        get { return Current; }
		    }
		}

		internal class ApproximateDateTimeCollection : System.Collections.IEnumerable
		{
			internal DateTimeType Parent { private get; set; }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal ApproximateDateTimeEnumerator GetEnumerator()
			{
				return new ApproximateDateTimeEnumerator(Parent);
			}

		}

		internal class ApproximateDateTimeEnumerator : System.Collections.IEnumerator
		{
			private readonly DateTimeType _parent;
			private int _nIndex;

			internal ApproximateDateTimeEnumerator(DateTimeType par)
			{
				_parent = par;
				_nIndex = -1;
			}

			internal CodedDescriptionType Current
			{
				get
				{
					return _parent.GetApproximateDateTimeAt(_nIndex);
				}
			}

			public void Reset()
			{
				_nIndex = -1;
			}

			public bool MoveNext()
			{
				_nIndex++;
				// The bound is the live ApproximateDateTime count, read again on each step.
				return(_nIndex < _parent.ApproximateDateTimeCount);
			}

		    object System.Collections.IEnumerator.Current
		    {
		        get { return Current; }
		    }
		}

		
		/// <summary>
		/// The schema allows zero or one "Type" element. These bounds are only reported; Add does
		/// not check them, so a second element can still be appended.
		/// </summary>
		internal static int Type2MinCount { get { return 0; } }

		/// <summary> Maximum occurance: 1 </summary>
		internal static int Type2MaxCount { get { return 1; } }

		/// <exclude />
		public CodedDescriptionType NewType2()
		{
			// The element is created in the owning document but not attached. It only appears in
			// the record after AddType2, InsertType2At or ReplaceType2At.
			return new CodedDescriptionType(domNode.OwnerDocument.CreateElement("Type", "urn:astm-org:CCR"));
		}

		/// <exclude />
		public void AddType2(CodedDescriptionType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Type", newValue);
		}

	    public int Type2Count { get { return DomChildCount (NodeType.Element, "urn:astm-org:CCR", "Type"); } }
		/// <summary>
		/// Always reads the first "Type" element.
		/// </summary>
		public CodedDescriptionType Type2 { get { return GetType2At(0); } }

		/// <summary> Minimum occurance of "Type" element.</summary>
		internal static int GetType2MinCount() { return 0; }

		/// <summary> Maximum occurance (if not unbounded) of "Type" element.</summary>
		internal static int GetType2MaxCount() { return 1; }

		/// <summary> Count of "Type" elements. </summary>
		internal int GetType2Count() { return DomChildCount (NodeType.Element, "urn:astm-org:CCR", "Type"); }

		/// <summary> Indicates presence of "Type" element.</summary>
		internal bool HasType2() { return HasDomChild (NodeType.Element, "urn:astm-org:CCR", "Type"); }

		/// <summary> Return the type class that represents the "Type" element value at index.</summary>
		internal CodedDescriptionType GetType2At(int index) { return new CodedDescriptionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Type", index)); }

		/// <summary> Get a node position cursor for the beginning of the "Type" node list. </summary>
		internal XmlNode GetStartingType2Cursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Type");
		}

		/// <summary> Get a node position cursor that advances the current "Type" node list position by one element. </summary>
		internal XmlNode GetAdvancedType2Cursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Type", curNode);
		}

		/// <summary> Return the type class that represents the "Type" element at the cursor node.</summary>
		internal CodedDescriptionType GetType2ValueAtCursor(XmlNode curNode)
		{
			// A null cursor means the walk has gone past the last "Type" element, so it is
			// reported as out of range rather than wrapped.
			if (curNode == null) throw new XmlException("Out of range");
			return new CodedDescriptionType(curNode);
		}

		/// <exclude />
		internal CodedDescriptionType GetType2() { return GetType2At(0); }

		/// <exclude />
		internal void RemoveType2At (int index) { RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Type", index); }

		/// <exclude />
		internal void RemoveType2 ()	{ RemoveType2At(0); }

		/// <exclude />
		internal void InsertType2At(CodedDescriptionType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Type", index, newValue);
		}

		/// <exclude />
		internal void ReplaceType2At(CodedDescriptionType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Type", index, newValue);
		}
		
		/// <summary>
		/// Zero or one ExactDateTime is allowed by the schema. Add does not enforce the maximum.
		/// </summary>
		internal static int ExactDateTimeMinCount { get { return 0; } }

		/// <summary> Maximum occurance: 1 </summary>
		internal static int ExactDateTimeMaxCount { get { return 1; } }

		internal int ExactDateTimeCount { get { return DomChildCount (NodeType.Element, "urn:astm-org:CCR", "ExactDateTime"); } }
		/// <summary>
		/// Wraps the text of the first ExactDateTime element as a SchemaString.
		/// </summary>
		internal SchemaString ExactDateTime { get { return GetExactDateTimeAt(0); } }

		/// <summary> Minimum occurance of "ExactDateTime" element.</summary>
		internal static int GetExactDateTimeMinCount() { return 0; }

		/// <summary> Maximum occurance (if not unbounded) of "ExactDateTime" element.</summary>
		internal static int GetExactDateTimeMaxCount() { return 1; }

		/// <summary> Count of "ExactDateTime" elements. </summary>
		internal int GetExactDateTimeCount() { return DomChildCount (NodeType.Element, "urn:astm-org:CCR", "ExactDateTime"); }

		/// <summary> Indicates presence of "ExactDateTime" element.</summary>
		internal bool HasExactDateTime() { return HasDomChild (NodeType.Element, "urn:astm-org:CCR", "ExactDateTime"); }

		/// <summary> Create a new empty value for an "ExactDateTime" element.</summary>
		internal SchemaString NewExactDateTime() { return new SchemaString(); }

		/// <summary> Return the type class that represents the "ExactDateTime" element value at index.</summary>
		internal SchemaString GetExactDateTimeAt(int index) { return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ExactDateTime", index))); }

		/// <summary> Get a node position cursor for the beginning of the "ExactDateTime" node list. </summary>
		internal XmlNode GetStartingExactDateTimeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "ExactDateTime");
		}

		/// <summary> Get a node position cursor that advances the current "ExactDateTime" node list position by one element. </summary>
		internal XmlNode GetAdvancedExactDateTimeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "ExactDateTime", curNode);
		}

		/// <summary> Return the type class that represents the "ExactDateTime" element at the cursor node.</summary>
		internal SchemaString GetExactDateTimeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new XmlException("Out of range");
			// Reads the element's text from the cursor node itself. The indexed getter goes
			// through GetDomNodeValue instead.
			return new SchemaString(curNode.InnerText);
		}

		/// <exclude />
		internal SchemaString GetExactDateTime() { return GetExactDateTimeAt(0); }

		/// <exclude />
		internal void RemoveExactDateTimeAt (int index) { RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ExactDateTime", index); }

		/// <exclude />
		internal void RemoveExactDateTime ()	{ RemoveExactDateTimeAt(0); }

		/// <exclude />
		internal void AddExactDateTime(SchemaString newValue)
		{
			// Add and Insert skip a null value, so nothing is appended and the count stays the
			// same. Callers cannot tell a skipped add from a real one.
			if (!newValue.IsNull()) AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "ExactDateTime", newValue.ToString());
		}

		/// <exclude />
		internal void InsertExactDateTimeAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull()) InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ExactDateTime", index, newValue.ToString());
		}

		/// <exclude />
		internal void ReplaceExactDateTimeAt(SchemaString newValue, int index)
		{
			// Unlike Add and Insert, this passes the value's text on without a null test.
			ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ExactDateTime", index, newValue.ToString());
		}
		
		/// <summary>
		/// Zero or one Age is allowed by the schema. Add does not enforce the maximum.
		/// </summary>
		internal static int AgeMinCount { get { return 0; } }

		/// <summary> Maximum occurance: 1 </summary>
		internal static int AgeMaxCount { get { return 1; } }

		internal int AgeCount { get { return DomChildCount (NodeType.Element, "urn:astm-org:CCR", "Age"); } }
		internal MeasureType Age { get { return GetAgeAt(0); } }

		/// <summary> Minimum occurance of "Age" element.</summary>
		internal static int GetAgeMinCount() { return 0; }

		/// <summary> Maximum occurance (if not unbounded) of "Age" element.</summary>
		internal static int GetAgeMaxCount() { return 1; }

		/// <summary> Count of "Age" elements. </summary>
		internal int GetAgeCount() { return DomChildCount (NodeType.Element, "urn:astm-org:CCR", "Age"); }

		/// <summary> Indicates presence of "Age" element.</summary>
		internal bool HasAge() { return HasDomChild (NodeType.Element, "urn:astm-org:CCR", "Age"); }

		/// <summary> Create a new "Age" element.</summary>
		internal MeasureType NewAge() { return new MeasureType(domNode.OwnerDocument.CreateElement("Age", "urn:astm-org:CCR")); }

		/// <summary> Return the type class that represents the "Age" element value at index.</summary>
		internal MeasureType GetAgeAt(int index) { return new MeasureType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Age", index)); }

		/// <summary> Get a node position cursor for the beginning of the "Age" node list. </summary>
		internal XmlNode GetStartingAgeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Age");
		}

		/// <summary> Get a node position cursor that advances the current "Age" node list position by one element. </summary>
		internal XmlNode GetAdvancedAgeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Age", curNode);
		}

		/// <summary> Return the type class that represents the "Age" element at the cursor node.</summary>
		internal MeasureType GetAgeValueAtCursor(XmlNode curNode)
		{
			// A null cursor means the Age list is exhausted.
			if (curNode == null) throw new XmlException("Out of range");
			return new MeasureType(curNode);
		}

		/// <exclude />
		internal MeasureType GetAge() { return GetAgeAt(0); }

		/// <exclude />
		internal void RemoveAgeAt (int index) { RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Age", index); }

		/// <exclude />
		internal void RemoveAge ()	{ RemoveAgeAt(0); }

		/// <exclude />
		internal void AddAge(MeasureType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Age", newValue);
		}

		/// <exclude />
		internal void InsertAgeAt(MeasureType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Age", index, newValue);
		}

		/// <exclude />
		internal void ReplaceAgeAt(MeasureType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Age", index, newValue);
		}
		
		/// <summary>
		/// Zero or one ApproximateDateTime is allowed by the schema. Add does not enforce the
		/// maximum.
		/// </summary>
		internal static int ApproximateDateTimeMinCount { get { return 0; } }

		/// <summary> Maximum occurance: 1 </summary>
		internal static int ApproximateDateTimeMaxCount { get { return 1; } }

		internal int ApproximateDateTimeCount { get { return DomChildCount (NodeType.Element, "urn:astm-org:CCR", "ApproximateDateTime"); } }
		internal CodedDescriptionType ApproximateDateTime { get { return GetApproximateDateTimeAt(0); } }

		/// <summary> Minimum occurance of "ApproximateDateTime" element.</summary>
		internal static int GetApproximateDateTimeMinCount() { return 0; }

		/// <summary> Maximum occurance (if not unbounded) of "ApproximateDateTime" element.</summary>
		internal static int GetApproximateDateTimeMaxCount() { return 1; }

		/// <summary> Count of "ApproximateDateTime" elements. </summary>
		internal int GetApproximateDateTimeCount() { return DomChildCount (NodeType.Element, "urn:astm-org:CCR", "ApproximateDateTime"); }

		/// <summary> Indicates presence of "ApproximateDateTime" element.</summary>
		internal bool HasApproximateDateTime() { return HasDomChild (NodeType.Element, "urn:astm-org:CCR", "ApproximateDateTime"); }

		/// <summary> Create a new "ApproximateDateTime" element.</summary>
		internal CodedDescriptionType NewApproximateDateTime() { return new CodedDescriptionType(domNode.OwnerDocument.CreateElement("ApproximateDateTime", "urn:astm-org:CCR")); }

		/// <summary> Return the type class that represents the "ApproximateDateTime" element value at index.</summary>
		internal CodedDescriptionType GetApproximateDateTimeAt(int index) { return new CodedDescriptionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ApproximateDateTime", index)); }

		/// <summary> Get a node position cursor for the beginning of the "ApproximateDateTime" node list. </summary>
		internal XmlNode GetStartingApproximateDateTimeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "ApproximateDateTime");
		}

		/// <summary> Get a node position cursor that advances the current "ApproximateDateTime" node list position by one element. </summary>
		internal XmlNode GetAdvancedApproximateDateTimeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "ApproximateDateTime", curNode);
		}

		/// <summary> Return the type class that represents the "ApproximateDateTime" element at the cursor node.</summary>
		internal CodedDescriptionType GetApproximateDateTimeValueAtCursor(XmlNode curNode)
		{
			// A null cursor means the ApproximateDateTime list is exhausted.
			if (curNode == null) throw new XmlException("Out of range");
			return new CodedDescriptionType(curNode);
		}

		/// <exclude />
		internal CodedDescriptionType GetApproximateDateTime() { return GetApproximateDateTimeAt(0); }

		/// <exclude />
		internal void RemoveApproximateDateTimeAt (int index) { RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ApproximateDateTime", index); }

		/// <exclude />
		internal void RemoveApproximateDateTime ()	{ RemoveApproximateDateTimeAt(0); }

		/// <exclude />
		internal void AddApproximateDateTime(CodedDescriptionType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "ApproximateDateTime", newValue);
		}

		/// <exclude />
		internal void InsertApproximateDateTimeAt(CodedDescriptionType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "ApproximateDateTime", index, newValue);
		}

		/// <exclude />
		internal void ReplaceApproximateDateTimeAt(CodedDescriptionType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "ApproximateDateTime", index, newValue);
		}
		
	}

	///<summary>
	/// Complex type "Dimensions", Denotes one or more dimensions of an object.
	///</summary>
	internal class DimensionsType : Node
	{
		/// <summary>
		/// Enumerates the "Dimension" children. The parent link is set by every constructor below.
		/// </summary>
		internal DimensionCollection MyDimensions = new DimensionCollection();
		internal DimensionsType(XmlDocument doc) : base(doc) { SetCollectionParents(); }
		internal DimensionsType(XmlNode node) : base(node) { SetCollectionParents(); }
		internal DimensionsType(Node node) : base(node) { SetCollectionParents(); }
		internal DimensionsType(Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) { SetCollectionParents(); }

		internal override void AdjustPrefix()
		{
			// Each Dimension is wrapped as DimensionType so its nested elements take the adjusted
			// prefix as well.
			for (var curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Dimension"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Dimension", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				var tmpNode = new DimensionType(curNode);
				tmpNode.AdjustPrefix();
			}

		}

		/// <exclude />
		private void SetCollectionParents()
		{
			MyDimensions.Parent = this;
		}

		internal class DimensionCollection : System.Collections.IEnumerable
		{
			internal DimensionsType Parent { private get; set; }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal DimensionEnumerator GetEnumerator()
			{
				return new DimensionEnumerator(Parent);
			}

		}

		internal class DimensionEnumerator : System.Collections.IEnumerator
		{
			private readonly DimensionsType _parent;
			private int _nIndex;

			internal DimensionEnumerator(DimensionsType par)
			{
				_parent = par;
				_nIndex = -1;
			}

			internal DimensionType Current
			{
				get
				{
					return _parent.GetDimensionAt(_nIndex);
				}
			}

			public void Reset()
			{
				_nIndex = -1;
			}

			public bool MoveNext()
			{
				_nIndex++;
				// The count is read from the DOM on each step, so the walk reflects changes made
				// during it.
				return(_nIndex < _parent.DimensionCount);
			}

		    object System.Collections.IEnumerator.Current
		    {
		        get { return Current; }
		    }
		}

		
		/// <summary>
		/// At least one Dimension is required by the schema. This is reported only, and the removal
		/// methods below do not keep to it.
		/// </summary>
		internal static int DimensionMinCount { get { return 1; } }

		/// <summary> Maximum occurance: unbounded </summary>
		internal static int DimensionMaxCount { get { return int.MaxValue; } }

		internal int DimensionCount { get { return DomChildCount (NodeType.Element, "urn:astm-org:CCR", "Dimension"); } }
		/// <summary>
		/// Always reads the first Dimension.
		/// </summary>
		internal DimensionType Dimension { get { return GetDimensionAt(0); } }

		/// <summary> Minimum occurance of "Dimension" element.</summary>
		internal static int GetDimensionMinCount() { return 1; }

		/// <summary> Maximum occurance (if not unbounded) of "Dimension" element.</summary>
		internal static int GetDimensionMaxCount() { return int.MaxValue; }

		/// <summary> Count of "Dimension" elements. </summary>
		internal int GetDimensionCount() { return DomChildCount (NodeType.Element, "urn:astm-org:CCR", "Dimension"); }

		/// <summary> Indicates presence of "Dimension" element.</summary>
		internal bool HasDimension() { return HasDomChild (NodeType.Element, "urn:astm-org:CCR", "Dimension"); }

		/// <summary> Create a new "Dimension" element.</summary>
		internal DimensionType NewDimension() { return new DimensionType(domNode.OwnerDocument.CreateElement("Dimension", "urn:astm-org:CCR")); }

		/// <summary> Return the type class that represents the "Dimension" element value at index.</summary>
		internal DimensionType GetDimensionAt(int index) { return new DimensionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Dimension", index)); }

		/// <summary> Get a node position cursor for the beginning of the "Dimension" node list. </summary>
		internal XmlNode GetStartingDimensionCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Dimension");
		}

		/// <summary> Get a node position cursor that advances the current "Dimension" node list position by one element. </summary>
		internal XmlNode GetAdvancedDimensionCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Dimension", curNode);
		}

		/// <summary> Return the type class that represents the "Dimension" element at the cursor node.</summary>
		internal DimensionType GetDimensionValueAtCursor(XmlNode curNode)
		{
			// A null cursor means the Dimension list is exhausted.
			if (curNode == null) throw new XmlException("Out of range");
			return new DimensionType(curNode);
		}

		/// <exclude />
		internal DimensionType GetDimension() { return GetDimensionAt(0); }

		/// <exclude />
		internal void RemoveDimensionAt (int index) { RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Dimension", index); }

		/// <exclude />
		internal void RemoveDimension() { while (HasDimension()) RemoveDimensionAt(0); }

		/// <exclude />
		internal void AddDimension(DimensionType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Dimension", newValue);
		}

		/// <exclude />
		internal void InsertDimensionAt(DimensionType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Dimension", index, newValue);
		}

		/// <exclude />
		internal void ReplaceDimensionAt(DimensionType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Dimension", index, newValue);
		}
		
	}

}

#pragma warning restore 1591
