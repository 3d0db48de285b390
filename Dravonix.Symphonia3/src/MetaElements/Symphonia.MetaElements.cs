using System;
using System.Collections;

using Dravonix.Utils;
using Dravonix.Symphonia3.Definition;
using Dravonix.Symphonia3.Definition.SyntaxRules;

namespace Dravonix.Symphonia3.MetaElements
{
	//===========================================================================
	// <PUBLISH name="MVSyntaxRuleCollection">
	//
	// This class gives a container access to all of the syntax rules that
	// apply to it. The rule wrappers are created when they are first
	// requested.
	//
	// </PUBLISH>
	//===========================================================================
	public sealed class MVSyntaxRuleCollection : ICollection
	{
//=============================================================
// <FIELD name="m_syntaxRules">
//
// This field contains the syntax rules definition handle.
//
// </FIELD>
//=============================================================
		#region m_syntaxRules
		internal SyntaxRules	m_syntaxRules;
		#endregion

//=============================================================
// <FIELD name="m_ArrSyntaxRules">
//
// This field is an array of SyntaxRuleBase-derived handles that
// will be populated upon need rather than all at once.
//
// </FIELD>
//=============================================================
		#region m_ArrSyntaxRules
		IMVSyntaxRuleBase[]			m_ArrSyntaxRules;
		#endregion

		#region m_parent
		/// <summary>
		/// The parent is either a composite or a segment; GetField casts on that assumption.
		/// </summary>
		IMVMessageElement			m_parent;
		#endregion

		#region CONSTRUCTORS
		//===================================================================
		// <CONSTRUCTOR name="MVSyntaxRuleCollection">
		//
		// This constructor is used in the construction of a container which has
		// the ability to collection syntax rules
		//
		// </CONSTRUCTOR>
		//===================================================================
		internal MVSyntaxRuleCollection (IMVMessageElement parent, Dravonix.Symphonia3.Definition.SyntaxRules.SyntaxRules syntaxRules)
		{
			m_parent = parent;
			m_syntaxRules = syntaxRules;
			m_ArrSyntaxRules = null;
			// One slot per rule, left empty until the indexer fills it. The earlier null
			// assignment is overwritten at once.
			m_ArrSyntaxRules = new IMVSyntaxRuleBase [syntaxRules.Rules.Count];
		}
		#endregion

//============================================================================
// <PROPERTY name="Item">
//
// This indexer returns the syntax rule at the specified index, creating
// the wrapper of the matching rule type on first access.
//
// </PROPERTY>
//============================================================================

		public IMVSyntaxRuleBase this[int index]
		{
//============================================================================
// <PROPERTYGET name="Item">
//
// Get Accessor for Item indexer. The type of the rule definition at
// the specified index determines what type of wrapper class to
// instantiate.
//
// </PROPERTYGET>
//============================================================================
			get 
			{
				if (m_ArrSyntaxRules == null)
				{
					throw new InvalidOperationException ("Internal error");
				}

				if (index < 0)
				{
					throw new ArgumentOutOfRangeException ("index", index,
						"Specified index " + index + " is less than zero");
				}

				if (index >= m_ArrSyntaxRules.Length)
				{
					throw new ArgumentOutOfRangeException ("index", index,
						"Specified index " + index + " is too high");
				}

				// Each wrapper is created once and cached, so repeated reads return the same
				// instance.
				if (null != m_ArrSyntaxRules[index]) 
				{
					return m_ArrSyntaxRules[index];
				}

				SyntaxRuleBase rule = (SyntaxRuleBase) m_syntaxRules.Rules[index];
				SyntaxRuleType ruleType = rule.Type;

				// A rule type outside these cases leaves the slot null, so null is returned and
				// creation is tried again on the next access.
				switch (ruleType)
				{
				 case SyntaxRuleType.Paired:
					 m_ArrSyntaxRules[index] = 
						 new MVPairedSyntaxRuleImpl (this, (PairedSyntaxRule) rule);
					 break;

				 case SyntaxRuleType.Conditional:
					 m_ArrSyntaxRules[index] = 
						 new MVConditionalSyntaxRuleImpl (this, (ConditionalSyntaxRule) rule);
					 break;

				 case SyntaxRuleType.ConditionalList:
					 m_ArrSyntaxRules[index] = 
						 new MVConditionalListSyntaxRuleImpl (this, (ConditionalListSyntaxRule) rule);
					 break;

				 case SyntaxRuleType.Required:
					 m_ArrSyntaxRules[index] =
						 new MVRequiredSyntaxRuleImpl (this, (RequiredSyntaxRule) rule);
					 break;

				 case SyntaxRuleType.Exclusive:
					 m_ArrSyntaxRules[index] =
						 new MVExclusiveSyntaxRuleImpl (this, (ExclusiveSyntaxRule) rule);
					 break;
				}

				return m_ArrSyntaxRules[index];
			}
		}

		//============================================================
		// <METHOD name="GetField">
		//
		// Finds and returns the field at the specified index within the
		// composite or segment that owns this collection.
		//
		// </METHOD>
		//============================================================
		internal IMVField GetField (int index)
		{
			// Any parent that is not a composite is treated as a segment.
			if (m_parent.MetaType == MetaType.Composite)
				return ((IMVComposite) m_parent).Fields[index];
			else
				return ((IMVSegment) m_parent).Fields[index];
		}

		//============================================================
		// <PROPERTY name="Count">
		//
		// Return number of metadatas in array to meet container
		// requirements.
		//
		// </PROPERTY>
		//============================================================
		public int Count
		{
			get 
			{
				return m_ArrSyntaxRules.Length;
			}
		}

		//============================================================
		// <PROPERTY name="IsSynchronized">
		//
		// Dummy container implementation.
		//
		// </PROPERTY>
		//============================================================
		public bool IsSynchronized
		{
			get
			{
				return true;
			}
		}

		//============================================================
		// <METHOD name="CopyTo">
		//
		// Copies the syntax rule handles created so far to the
		// supplied array, starting at the specified index.
		//
		// </METHOD>
		//============================================================
		public void CopyTo(Array array, int index)
		{
			if (array == null)
			{
				throw new ArgumentNullException ("array", "array is null");
			}

			if (index < 0)
			{
				throw new ArgumentOutOfRangeException ("index", index, "index is less than zero: " + index);
			}

			if (array.Rank != 1)
			{
				throw new ArgumentException ("array is multidimensional", "array");
			}

			if (index >= array.Length)
			{
				throw new ArgumentException ("index is equal to or greater than the length of the array: " + 
					index + " vs " + array.Length, "index");
			}

			if (Count > (array.Length - index))
			{
				throw new ArgumentException (
					"There is insufficient space in the array to copy this collection: " +
					(array.Length - index) + " vs " + Count, "array");
			}

			// Copies the cache as it stands: rules never requested are copied as null and are not
			// created here.
			for (int i = 0; i < m_ArrSyntaxRules.Length; i++)
			{
				array.SetValue (m_ArrSyntaxRules[i], index + i);
			}
		}

		public void CopyTo(IMVSyntaxRuleBase[] array, int index)
		{
			if (array == null)
			{
				throw new ArgumentNullException ("array", "array is null");
			}

			if (index < 0)
			{
				throw new ArgumentOutOfRangeException ("index", index, "index is less than zero: " + index);
			}

			if (index >= array.Length)
			{
				throw new ArgumentException ("index is equal to or greater than the length of the array: " +
					index + " vs " + array.Length, "index");
			}

			if (Count > (array.Length - index))
			{
				throw new ArgumentException (
					"There is insufficient space in the array to copy this collection: " +
					(array.Length - index) + " vs " + Count, "array");
			}

			for (int i = 0; i < m_ArrSyntaxRules.Length; i++)
			{
				array[index + i] = m_ArrSyntaxRules[i];
			}
		}

		//============================================================
		// <PROPERTY name="SyncRoot">
		//
		// Another Dummy container method ack!
		//
		// </PROPERTY>
		//============================================================
		public object SyncRoot
		{
			get 
			{
				return this;
			}
		}

		//============================================================
		// <METHOD name="GetEnumerator">
		//
		// Required to implement the IEnumerable interface.
		// Returns an enumerator over the syntax rules.
		//
		// </METHOD>
		//============================================================
		public IEnumerator GetEnumerator()
		{
			return new MVSyntaxRuleCollectionEnumerator(this);
		}

		//=================================================================
		// <CLASSDECL name="MVSyntaxRuleCollectionEnumerator">
		//
		// This class provides the implementation of the enumeration
		// facility. It simply returns the syntax rule at an index
		// in the collection.
		//
		// </CLASSDECL>
		//=================================================================
		private sealed class MVSyntaxRuleCollectionEnumerator : IEnumerator
		{
			MVSyntaxRuleCollection rules;
			int index;

			internal MVSyntaxRuleCollectionEnumerator(MVSyntaxRuleCollection rules)
			{
				this.rules = rules;
				index = -1;
			}

			//=================================================================
			// <METHOD name="Reset">
			//
			// Required to implement the IEnumerator interface. This resets
			// the iterator to its start position.
			//
			// </METHOD>
			//=================================================================
			public void Reset()
			{
				index = -1;
			}

			//=================================================================
			// <PROPERTY name="Current">
			//
			// Required to implement the IEnumerator interface. Returns the
			// current item within the collection.
			//
			// </PROPERTY>
			//=================================================================
			public object Current
			{
				get
				{
					if (index < 0)
						throw new InvalidOperationException(
							"Enumerator is before first element - call MoveNext()");
					if (index >= rules.Count)
						throw new InvalidOperationException(
							"Enumerator is after last element - call Reset()");
					return rules[index];
				}
			}

			//=================================================================
			// <METHOD name="MoveNext">
			//
			// Required to implement the IEnumerator interface. Returns true
			// if it has moved to the next object or false if it is the last
			// element in the collection.
			//
			// </METHOD>
			//=================================================================
			public bool MoveNext()
			{
				return (++index < rules.Count);
			}
		}
	}

	//=======================================================
	// <DEFINITION name="MVSegmentImpl" kind="class">
	//
	// Represents a particular segment definition.
	//
	// </DEFINITION>
	//=======================================================
	internal sealed class MVSegmentImpl : IMVSegment, IMVFieldCollection, IMVMatchListCollection
	{
		//=================================================================
		// <MEMBER name="m_msgSet">
		//
		// This member is a handle to the message set which owns
		// this segment.
		//
		// </MEMBER>
		//=================================================================
		private MVMessageSetImpl		m_msgSet;

		//=================================================================
		// <MEMBER name="m_segment">
		//
		// This member is a handle to the SegmentDefn WRT to
		// the metadata compiled version.
		//
		// </MEMBER>
		//=================================================================
		private SegmentDefn				m_segment;
		/// <summary>
		/// Null when the segment was built without a message item. CreateField then uses the plain
		/// segment definition.
		/// </summary>
		private MessageItemDefn			m_msgItem;

		//=================================================================
		// <MEMBER name="m_fields">
		//
		// This member is an array which holds wrappers for the fields
		// of this segment. The wrappers are created on first access.
		//
		// </MEMBER>
		//=================================================================
		private MVFieldImpl []			m_fields;

		//=================================================================
		// <MEMBER name="m_fieldCollection">
		//
		// This member is the C# collection class associated with this
		// container.
		//
		// </MEMBER>
		//=================================================================
		private MVFieldCollection		m_fieldCollection;

		//=================================================================
		// <MEMBER name="m_matches">
		//
		// This member is an array which holds wrappers for the match
		// list entries of this segment. The wrappers are created on
		// first access.
		//
		// </MEMBER>
		//=================================================================
		private MVMatchListEntryImpl[]	m_matches;

		//=================================================================
		// <MEMBER name="m_matchCollection">
		//
		// This member is the C# collection class associated with this
		// container.
		//
		// </MEMBER>
		//=================================================================
		private MVMatchListCollection	m_matchCollection;

		//=================================================================
		// <MEMBER name="m_syntaxRules">
		//
		// This member is the collection of syntax rules for this segment.
		//
		// </MEMBER>
		//=================================================================
		private MVSyntaxRuleCollection	m_syntaxRules;
		
		//=================================================================
		// <PROPERTY name="Name">
		//
		// Returns the name of this segment.
		//
		// </PROPERTY>
		//=================================================================
		public string Name
		{
			get
			{
				return m_segment.Name;
			}
		}

		//=================================================================
		// <PROPERTY name="MessageSetName">
		//
		// Returns name of the message set that contains this segment.
		//
		// </PROPERTY>
		//=================================================================
		public string MessageSetName
		{
			get
			{
				return m_msgSet.Name;
			}
		}

		//=================================================================
		// <PROPERTY name="Tag">
		//
		// Returns the tag of this segment.
		//
		// </PROPERTY>
		//=================================================================

		public string Tag
		{
			get
			{
				return m_segment.Tag;
			}
		}

		//=================================================================
		// <PROPERTY name="SeparatorType">
		//
		// Returns the type of separator of this segment.
		//
		// </PROPERTY>
		//=================================================================
		public SeparatorType SeparatorType
		{
			get
			{
				return (SeparatorType) m_segment.Separator;
			}
		}

		//=================================================================
		// <PROPERTY name="FixedWidth">
		//
		// Returns a value indicating whether this
		// segment is FIXED WIDTH or not.
		//
		// </PROPERTY>
		//=================================================================
		public bool FixedWidth
		{
			get
			{
				return m_segment.FixedWidth;
			}
		}

		//=================================================================
		// <PROPERTY name="MetaType">
		//
		// Returns the type of element this is as an enum.
		//
		// </PROPERTY>
		//=================================================================
		public MetaType MetaType
		{
			get
			{
				return MetaType.Segment;
			}
		}

		//=================================================================
		// <PROPERTY name="MatchListEntryCount">
		//
		// Returns the number of match list entries in this segment.
		//
		// </PROPERTY>
		//=================================================================
		public int MatchListEntryCount
		{
			get
			{
				return m_segment.NumMatches;
			}
		}

		//=================================================================
		// <PROPERTY name="FieldCount">
		//
		// Returns the number of fields in this segment.
		//
		// </PROPERTY>
		//=================================================================
		public int FieldCount
		{
			get
			{
				return m_segment.NumFields;
			}
		}

		//=================================================================
		// <PROPERTY name="SyntaxRules">
		//
		// Retrieves the syntax rules that apply to this segment.
		//
		// </PROPERTY>
		//=================================================================
		public MVSyntaxRuleCollection SyntaxRules
		{
			get
			{
				if (m_syntaxRules == null)
				{
					throw new InvalidOperationException ("Segment does not have syntax rules");
				}

				return m_syntaxRules;
			}
		}

		//============================================================
		// <PROPERTY name="SegmentType">
		//
		// Returns the type of segment it is.
		//
		// </PROPERTY>
		//============================================================
		public SegmentType SegmentType
		{
			get
			{
				// Field presence indicators take precedence when both flags are set.
				if (m_segment.HasFieldPresenceIndicators)
				{
					return SegmentType.FieldPresenceIndicator;
				}
				else if (m_segment.NameValuePairSegment )
				{
					return SegmentType.NameValuePair;
				}
				else 
				{
					return SegmentType.Normal;
				}
			}
		}
			
		//============================================================
		// <PROPERTY name="SpecialSeparatorType">
		//
		// Returns the type of the special separator (one from SeparatorType)
		//
		// </PROPERTY>
		//============================================================
		public SeparatorType SpecialSeparatorType
		{
			get
			{
				SegmentType type = SegmentType;

				if (SegmentType.Normal == type)
				{	
					throw new InvalidOperationException ("Segment does not have a special separator");
				}

				if (SegmentType.FieldPresenceIndicator == type)
				{
					return (SeparatorType) m_segment.FieldPresenceSeparator;
				}

				return (SeparatorType) m_segment.NameValuePairSeparator;
			}
		}
		
		//============================================================
		// <PROPERTY name="SpecialSeparatorString">
		//
		// Returns the string representation of the special separator
		// (for use when the special separator type is SeparatorType.String).
		//
		// </PROPERTY>
		//============================================================
		public string SpecialSeparatorString
		{
			get
			{
				SegmentType type = SegmentType;

				// Reading SpecialSeparatorType cannot throw here, because the Normal case
				// short-circuits first.
				if (SegmentType.Normal == type || SeparatorType.String != SpecialSeparatorType)
				{
					throw new InvalidOperationException ("Segment does not have a special separator string");
				}

				if (SegmentType.FieldPresenceIndicator == type)
				{
					return m_segment.FieldPresenceSeparatorString;
				}

				return m_segment.NameValuePairSeparatorString;
			}
		}

		//============================================================
		// <FACTORY name="MVSegmentImpl">
		//
		// These constructors wrap a segment definition, optionally
		// together with the message item that uses it.
		//
		// </FACTORY>
		//============================================================
		#region MVSegmentImpl
		internal MVSegmentImpl(MVMessageSetImpl msgSet, SegmentDefn segment)
		{
			m_msgSet = msgSet;
			m_segment = segment;
			// The cache arrays are sized from the definition counts, and the index checks in
			// GetField and GetMatchListEntry use the same counts.
			m_fields = new MVFieldImpl [m_segment.NumFields];
			m_matches = new MVMatchListEntryImpl [m_segment.NumMatches];
			m_syntaxRules = null;
			if (segment.SyntaxRules != null)
			{
				m_syntaxRules = new MVSyntaxRuleCollection (this, segment.SyntaxRules);
			}
			m_matchCollection = new MVMatchListCollection(this);
			m_fieldCollection = new MVFieldCollection(this);
		}

		internal MVSegmentImpl(MVMessageSetImpl msgSet, SegmentDefn segment, 
			MessageItemDefn msgItem)
		{
			m_msgSet = msgSet;
			m_segment = segment;
			m_msgItem = msgItem;
			m_syntaxRules = null;
			// Rules of the message item take precedence over those of the segment definition.
			if (msgItem != null && msgItem.SyntaxRules != null)
			{
				m_syntaxRules = new MVSyntaxRuleCollection (this, msgItem.SyntaxRules);
			}
			else if (segment.SyntaxRules != null)
			{
				m_syntaxRules = new MVSyntaxRuleCollection (this, segment.SyntaxRules);
			}
			m_fields = new MVFieldImpl [m_segment.NumFields];
			m_matches = new MVMatchListEntryImpl [m_segment.NumMatches];
			m_matchCollection = new MVMatchListCollection(this);
			m_fieldCollection = new MVFieldCollection(this);
		}
		#endregion

		//============================================================
		// <FACTORY name="MVFieldImpl">
		//
		// This factory method is used to create Field handles in
		// specialized containers.
		//
		// </FACTORY>
		//============================================================
		#region MVFieldImpl
		private MVFieldImpl CreateField(int index)
		{	
			FieldDefn field = m_segment.getField (index);

			// Only with message item instances does a field get its index path and instance data;
			// otherwise a plain definition wrapper is created.
			if (m_msgItem != null && m_msgItem.instances != null)
			{
				IntList indicies = new IntList();

				indicies.AddTail (index);

				// Primitive fields get no child rules, and neither does any field when the item
				// has no rules.
				if (m_msgItem.SyntaxRules == null || field.fieldType == FieldDefn.FieldType.Basic)
				{
					return new MVFieldImpl (m_msgSet, field, m_msgItem.instances, indicies, this, null);
				}
				else
				{
					return new MVFieldImpl (m_msgSet, field, m_msgItem.instances, indicies, this, m_msgItem.SyntaxRules.getChildSyntaxRules (index));
				}
			}

			return new MVFieldImpl(m_msgSet, field, this, null);
		}
		#endregion

		//============================================================
		// <FACTORY name="MVMatchListEntryImpl">
		//
		// This factory method is used to create Match handles in
		// specialized containers.
		//
		// </FACTORY>
		//============================================================
		#region MVMatchListEntryImpl
		private MVMatchListEntryImpl CreateMatch(int index)
		{
			MatchDefn match = m_segment.getMatchEntry(index);	
			return new MVMatchListEntryImpl(match);
		}
		#endregion

		//============================================================
		// <METHOD name="GetMatchListEntry">
		//
		// Gets the match list entry at the specified index
		//
		// </METHOD>
		//============================================================
		public IMVMatchListEntry GetMatchListEntry (int index)
		{
			if (index < 0 )
			{
				throw new ArgumentOutOfRangeException ("index", index,
					"Specified index " + index + " is less than zero");
			}

			if (index >= m_segment.NumMatches)
			{
				throw new ArgumentOutOfRangeException ("index", index,
					"Specified index " + index + " is too high");
			}

			// Match wrappers are created lazily and then cached, like the fields.
			if ( m_matches [index] == null )
			{
				m_matches [index] = CreateMatch (index);
			}

			return m_matches [index];
		}

		//============================================================
		// <PROPERTY name="MatchList">
		//
		// Returns the match list collection associated with this object.
		//
		// </PROPERTY>
		//============================================================
		public MVMatchListCollection MatchList
		{
			get
			{
				return m_matchCollection;
			}
		}

		//============================================================
		// <METHOD name="GetField">
		//
		// Gets the field at the specified index
		//
		// </METHOD>
		//============================================================
		public IMVField GetField (int index)
		{
			if (index < 0 )
			{
				throw new ArgumentOutOfRangeException ("index", index,
					"Specified index " + index + " is less than zero");
			}

			if (index >= m_segment.NumFields)
			{
				throw new ArgumentOutOfRangeException ("index", index,
					"Specified index " + index + " is too high");
			}

			if ( m_fields [index] == null )
			{
				m_fields [index] = CreateField (index);
			}

			return m_fields [index];
		}

		//============================================================
		// <METHOD name="GetField">
		//
		// Gets the field with the specified name (case insensitive)
		//
		// </METHOD>
		//============================================================
		public IMVField GetField (string name)
		{
			if (name == null || name.Length == 0)
			{
				throw new ArgumentException ("Specified name is null or empty");
			}

			// Case-insensitive comparison by upper-casing both names with the current culture. The
			// first match wins when names repeat.
			for (int i = 0; i != m_segment.NumFields; i++)
			{
				if (m_segment.getField (i).name.ToUpper().Equals(name.ToUpper()))
				{
					return GetField (i);
				}
			}
			throw new ArgumentException ("Field " + name + " not found in segment");
		}

		//============================================================
		// <PROPERTY name="Fields">
		//
		// Returns the container supporting field access through
		// the container semantics indexer.
		//
		// </PROPERTY>
		//============================================================
		public MVFieldCollection Fields
		{
			get
			{
				return m_fieldCollection;
			}
		}

		//============================================================
		// <PROPERTY name="HasSyntaxRules">
		//
		// Returns a value indicating if the current element has
		// any syntax rules.
		//
		// </PROPERTY>
		//============================================================
		public bool HasSyntaxRules
		{
			get
			{
				return m_syntaxRules != null;
			}
		}

		//============================================================
		// <METHOD name="HasValidationEquation">
		//
		// Returns a value indicating whether a specified field has a
		// validation equation that should be applied to it.
		//
		// </METHOD>
		//============================================================
		public bool HasValidationEquation(int fieldIndex)
		{
			if (fieldIndex < 0 )
			{
				throw new ArgumentOutOfRangeException ("fieldIndex", fieldIndex,
					"Specified index " + fieldIndex + " is less than zero");
			}

			if (fieldIndex >= m_segment.NumFields)
			{
				throw new ArgumentOutOfRangeException ("fieldIndex", fieldIndex,
					"Specified index " + fieldIndex + " is too high");
			}

			// A field with no equation gives null from the definition, and that is reported as
			// false.
			ValidationEquation eq = m_segment.getValidationEquation (fieldIndex);
			return eq != null;
		}

		//============================================================
		// <METHOD name="GetValidationEquation">
		//
		// Returns the validation equation associated with a particular
		// field in the segment.
		//
		// </METHOD>
		//============================================================
		public string GetValidationEquation(int fieldIndex)
		{
			if (fieldIndex < 0 )
			{
				throw new ArgumentOutOfRangeException ("fieldIndex", fieldIndex,
					"Specified index " + fieldIndex + " is less than zero");
			}

			if (fieldIndex >= m_segment.NumFields)
			{
				throw new ArgumentOutOfRangeException ("fieldIndex", fieldIndex,
					"Specified index " + fieldIndex + " is too high");
			}

			ValidationEquation eq = m_segment.getValidationEquation (fieldIndex);
			if (eq == null)
			{
				throw new InvalidOperationException ("Specified field does not have a validation equation");
			}

			IMVField field = GetField (fieldIndex);
			// The equation text is built around the field's name, so the field wrapper is fetched
			// and cached here.
			return eq.generateEquation (field.Name);
		}
	}

	//===========================================================================
	// <DEFINITION name="MVMatchListEntryImpl" kind="class">
	//
	// A MVMatchListEntryImpl allows access to a single match list
	// entry within a particualar segment: the path of the match field
	// and the value it must have.
	//
	// </DEFINITION>
	//===========================================================================
	internal sealed class MVMatchListEntryImpl : IMVMatchListEntry
	{
		private MatchDefn m_match;

		//=================================================================
		// <PROPERTY name="FieldPath">
		//
		// Gets the path of a field within a segment which is a
		// match field.
		//
		// </PROPERTY>
		//=================================================================
		public string FieldPath
		{
			get 
			{
				return m_match.FieldPath;
			}
		}

		//=================================================================
		// <PROPERTY name="Value">
		//
		// Gets the value of the match field pointed to by FieldPath.
		//
		// </PROPERTY>
		//=================================================================
		public string Value
		{
			get 
			{
				return m_match.Value;
			}
		}

		internal MVMatchListEntryImpl (MatchDefn match)
		{
			m_match = match;
		}

	}
}
