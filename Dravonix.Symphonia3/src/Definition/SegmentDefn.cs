/*
 * Holds the loaded definition of a segment and of the rules that check its content.
 * SegmentDefn.Load reads a segment's name, separators, fields and matches from a DefinitionStream,
 * and then, depending on the format version, its syntax rules, validation equations, user data,
 * flags and separator settings, before linking each variable field to its type field.
 * InitializeMetaViewer later pairs the fields with a read-only meta view and builds the segment's
 * MetaData. PairedSyntaxRule and ConditionalSyntaxRule check which child fields of an element are
 * present and add ValidationError entries to a shared list, with the severity looked up from the
 * SeparatorList. AdvancedValidation applies conditional regular-expression rules to a field value,
 * with an 'else' expression for when no rule applies. MVValidationTableImpl and
 * MVCompositeCollection expose definition data read-only: the first caches entry wrappers lazily,
 * the second passes lookups to the message set.
 */
using System;
using System.Security;
using Dravonix.Symphonia3.Definition.SyntaxRules;
using Dravonix.Symphonia3.MessageComponents;
using Dravonix.Symphonia3.MetaElements;
using Dravonix.Utils;
using System.Collections;
using ErrorPosition = Dravonix.Symphonia3.Parser.ErrorPosition;

namespace Dravonix.Symphonia3.Definition
{
	internal sealed class SegmentDefn
	{
		/// <summary>
		/// Bit flags kept in m_flags. From format version 857 on, the whole value is read from the
		/// stream; before that, only the variable-field bit is derived from the fields. Later reads
		/// can add the presence-indicator and name-value-pair bits.
		/// </summary>
		[Flags]
		internal enum SegmentFlags : int
		{
			None = 0,
			SegmentHasVariableFields		 = 0x0001,
			SegmentHasPresenceIndicator		 = 0x0002,
			SegmentHasNameValuePairs		 = 0x0004,
			SegmentHasInstances				 = 0x0008,
			NCPDPSegment				     = 0x0010
		}

		/// <summary>
		/// A separator setting: its type and, where the type needs one, its text.
		/// </summary>
		private struct Sep 
		{
			internal SeparatorDefn.SeparatorType eSep;
			internal string sSep;
		}

		/// <summary>
		/// Orders strings longest first, then by string.CompareTo for equal lengths, so longer
		/// names come before shorter ones. For example, 'ABCD' sorts before 'XY', and 'AB' sorts
		/// before 'XY'. A null x sorts first.
		/// </summary>
		private sealed class StringLengthComparer : IComparer
		{
			public int Compare(object x, object y)
			{
				if(x == null)
					return -1;
				if(y == null)
					return 1;

				int xLength = ((string)x).Length;
				int yLength = ((string)y).Length;
				if(xLength < yLength)
					return 1;//bigger first
				else if(xLength > yLength)
					return -1;
				return (((string)x).CompareTo(y));
			}
		}
		private string 				m_sName;
		private string				m_sTag;
		private string				m_sSeparator;
		private SeparatorDefn.SeparatorType	m_eSeparatorType;
		private bool				m_bFixedWidth;
		private int					m_nID;
		/// <summary>
		/// Field definitions in stream order; this stays null when the stream lists no fields.
		/// </summary>
		private FieldDefn[]			m_arrFields;
		private MatchDefn[]			m_arrMatches;
		private MessageSetDefn		m_messageSet;						// cross reference
		private IMVSegment	m_metaViewer;
		private SyntaxRules.SyntaxRules		m_syntaxRules;					// 8.4.8.48
		/// <summary>
		/// Sized to the field count and filled sparsely: slot n holds the equation whose m_nIndex
		/// is n, or null.
		/// </summary>
		private ValidationEquation[]		m_arrValidationEquations;			// 8.5.2
		/// <summary>
		/// Keys are small integers read from the stream and values are wide strings; this stays
		/// null when no entries were stored or the version is below 855.
		/// </summary>
		private Hashtable				m_mapUserData;					// 8.5.5
		private SegmentFlags						m_flags;				// 8.5.7

		// Values that need to be set when/if SegmentHasFieldPresenceIndicators flag gets set.
		private Sep				m_fieldPresenceIndicator;
		// Values that need to be set when/if SegmentHasNameValuePairs flag gets set.
		private Sep				m_nameValuePairSeparator;

		/// <summary>
		/// Built only when the segment has variable fields; otherwise it stays null.
		/// </summary>
		private Hashtable		m_mapTypeFields;	// maps the index of the type field to 
													// the index of the associated variable field
		private MetaData metaData;
		/// <summary>
		/// Field names ordered by StringLengthComparer, built on first use by SortedFieldNames.
		/// </summary>
		private string[] sortedFieldNames;

		internal SegmentDefn()
		{
			m_flags = 0;
			m_eSeparatorType = SeparatorDefn.SeparatorType.Auto;
			m_nID = 0;
			m_bFixedWidth = false;
		}

		// Calling this function overrides the keywords in the segment definition.
		internal void SetMessageTypeFieldsAsRequired(string path)
		{
			// The path is split at its first '/': the part before it names a field of this
			// segment, and the rest is handed to that field's composite. For 'A/B/C', field A is
			// marked required and 'B/C' goes to A's composite; for 'A' or 'A/', only A is marked.
			int index = path.IndexOf('/');
			string field;
			if(index != -1)
			{
				field = path.Substring(0, index);
			}
			else
			{
				field = path;
			}
			for(int i = 0; i < m_arrFields.Length; i++)
			{
				// Names are compared case-insensitively, and only the first matching field is
				// changed; an unmatched name changes nothing.
				if(field.ToUpper().Equals(m_arrFields[i].name.ToUpper()))
				{
					m_arrFields[i].Required = true;
					if(index != -1 && index < path.Length - 1 && m_arrFields[i].fieldType == FieldDefn.FieldType.Composite)
					{
						m_arrFields[i].composite.SetMessageTypeFieldsAsRequired(path.Substring(index + 1));
					}
					break;
				}
			}
		}
		/// <summary>
		/// Each entry is a position. The first picks a field of this segment, and when that field
		/// repeats, the next entry is its repeat position and is skipped when descending. For
		/// example, [3], or [3,0] with field 3 repeating, just marks field 3 required. [3,1] on a
		/// non-repeating field 3 passes the list to its composite with offset 1, and [3,0,1] on a
		/// repeating one passes it with offset 2.
		/// </summary>
		internal void SetMessageTypeFieldsAsRequired(IntList lstIndexes)
		{
			int index = lstIndexes[0];
			// An out-of-range first index throws InvalidFileException, as does a longer list whose
			// first field is not a composite.
			if(index >= m_arrFields.Length || index < 0)
			{
				throw new InvalidFileException("Indexed message type field has an invalid index for the first field");
			}
			if(lstIndexes.Count == 1 || (m_arrFields[index].maxRepeat != 1 && lstIndexes.Count == 2))
			{
				m_arrFields[index].Required = true;
			}
			else if(m_arrFields[index].fieldType != FieldDefn.FieldType.Composite)
			{
				throw new InvalidFileException("Expected the first field of an indexed message type field to be a composite");
			}
			else
			{
				int repeatOffset = 1;
				if(m_arrFields[index].maxRepeat != 1) repeatOffset++;
				m_arrFields[index].composite.setMessageTypeFieldsAsRequired(lstIndexes, repeatOffset);
			}
		}

		internal IMVSegment MetaViewer
		{
			get { return m_metaViewer; }
		}

		internal SyntaxRules.SyntaxRules SyntaxRules
		{
			get {	return m_syntaxRules; }
		}

		internal string Name
		{
			get { return m_sName; }
		}

		internal string Tag
		{
			get { return m_sTag; }
		}

		internal string SeparatorString
		{
			get { return m_sSeparator; }
		}

		internal SeparatorDefn.SeparatorType Separator
		{
			get { return m_eSeparatorType; }
		}

		internal bool FixedWidth
		{
			get { return m_bFixedWidth; }
		}

		internal int ID
		{
			get { return m_nID; }
		}

		internal int NumFields
		{
			get { return m_arrFields.Length; }
		}

		internal FieldDefn[] Fields
		{
			get { return m_arrFields; }
		}

		internal int NumMatches
		{
			get { return m_arrMatches == null ? 0 : m_arrMatches.Length; }
		}

		internal MessageSetDefn MessageSet
		{
			get { return m_messageSet; }
		}

		internal Hashtable UserData
		{
			get { return m_mapUserData; }
		}

		internal bool NameValuePairSegment
		{
			get { return (m_flags & SegmentFlags.SegmentHasNameValuePairs) != 0; }
		}

		internal SeparatorDefn.SeparatorType FieldPresenceSeparator
		{
			get { return m_fieldPresenceIndicator.eSep; }
		}

		internal string FieldPresenceSeparatorString
		{
			get { return m_fieldPresenceIndicator.sSep; }
		}

		internal SeparatorDefn.SeparatorType NameValuePairSeparator
		{
			get { return m_nameValuePairSeparator.eSep; }
		}

		internal string NameValuePairSeparatorString
		{
			get { return m_nameValuePairSeparator.sSep; }
		}

		internal bool HasInstances
		{
			get { return (m_flags & SegmentFlags.SegmentHasInstances) != 0; }
			set { m_flags |= SegmentFlags.SegmentHasInstances; }
		}

		internal Hashtable TypeFields
		{
			get { return m_mapTypeFields;}
		}

		internal MetaData MetaData
		{
			get { return metaData; }
		}

		/// <summary>
		/// Reads the segment in the exact order the stream stores it, so every step, including the
		/// version-gated ones, must stay in sequence. version is the definition format version, and
		/// each gate below reads data present only from that version on.
		/// </summary>
		internal void Load(MessageSetDefn msgset, DefinitionStream stream, int version, MultiMap updatefieldmap)
		{
			m_messageSet = msgset;
			m_sName = stream.ReadString();
			m_sTag = stream.ReadString();
			m_sSeparator = stream.ReadString();
			m_eSeparatorType = (SeparatorDefn.SeparatorType) stream.ReadInt();
			m_bFixedWidth = stream.ReadBoolean();
			m_nID = stream.ReadInt();
			// Definitions at version 516 or older with an empty tag use the segment name as the
			// tag.
			if(version <= 516 && m_sTag.Length == 0)
				m_sTag = m_sName;

			int nNumFields = stream.ReadInt();
			
			if(nNumFields != 0)
			{
				m_arrFields = new FieldDefn[nNumFields];
				for (int i = 0; i < nNumFields; i++)
				{
					m_arrFields[i] = new FieldDefn();
					m_arrFields[i].Load(msgset, stream, version, updatefieldmap);
				}
			}
			// Allocated even when no equations follow, so getValidationEquation returns null for
			// fields without one.
			m_arrValidationEquations = new ValidationEquation[nNumFields];
			int nNumMatches = stream.ReadInt();
			if(nNumMatches != 0)
			{
				m_arrMatches = new MatchDefn[nNumMatches];
				for(int i = 0; i < nNumMatches; i++)
				{
					m_arrMatches[i] = new MatchDefn();
					m_arrMatches[i].Load(stream, version);
				}
			}

			if(version >= 848)
			{
				bool bHasSyntaxRule = stream.ReadBoolean();
				if(bHasSyntaxRule)
				{
					m_syntaxRules = new SyntaxRules.SyntaxRules();
					// A rule set whose Load returns false is discarded, leaving SyntaxRules null.
					if(!m_syntaxRules.Load(msgset, stream, version))
						m_syntaxRules = null;
				}
			}

			if(version >= 852)
			{
				int nNumValidationEquations = stream.ReadSmallInt();

				for(int i = 0; i < nNumValidationEquations; i++)
				{
					ValidationEquation tempEquation = new ValidationEquation();
					tempEquation.Load(stream, version, null);
					// Each equation goes into the slot of the field it names; two equations for
					// one field leave only the later one.
					m_arrValidationEquations[tempEquation.m_nIndex] = tempEquation;
				}
			}

			if(version >= 855)
			{
				int nNumEntries = stream.ReadSmallInt();
				if(nNumEntries > 0)
				{
					m_mapUserData = new Hashtable(nNumEntries);
					for(int i = 0; i < nNumEntries; i++)
					{
						int nKey = stream.ReadSmallInt();
						string sValue = stream.ReadWideString();
						m_mapUserData[nKey] = sValue;
					}
				}
			}

			if(version >= 857)
			{
				// Replaces all flags with the stored value.
				m_flags = (SegmentFlags)stream.ReadInt();
			}

			// For versions 848 to 856, the variable-field flag is set if any field has the
			// variable data type. Older versions never set it, so no type-field map is built for
			// them.
			if(version >= 848 && version < 857)
			{
				for(int i = 0; i < nNumFields; i++)
				{
					if(FieldDefn.DataType.Variable == m_arrFields[i].dataType)
					{
						m_flags |= SegmentFlags.SegmentHasVariableFields;
						break;
					}
				}
			}
			
			if(version >= 865)
			{
				// From 865 on, a boolean says whether a presence separator follows; when it does,
				// both its type and its text are read.
				bool hasPresences = stream.ReadBoolean();
				if(hasPresences)
				{
					m_flags |= SegmentFlags.SegmentHasPresenceIndicator;
					m_fieldPresenceIndicator = new Sep();
					m_fieldPresenceIndicator.eSep = (SeparatorDefn.SeparatorType) stream.ReadInt();
					m_fieldPresenceIndicator.sSep = stream.ReadWideString();
				}
			}

			if(version >= 866)
			{
				// From 866 on, the name-value-pair separator's text is read only when its type is
				// String; otherwise sSep stays null.
				bool hasParis = stream.ReadBoolean();
				if(hasParis)
				{
					m_flags |= SegmentFlags.SegmentHasNameValuePairs;
					m_nameValuePairSeparator = new Sep();
					m_nameValuePairSeparator.eSep = (SeparatorDefn.SeparatorType) stream.ReadInt();
					if (SeparatorDefn.SeparatorType.String == m_nameValuePairSeparator.eSep)
					{
						m_nameValuePairSeparator.sSep = stream.ReadWideString();
					}
				}
			}

			// For each variable field, records its type field in m_mapTypeFields (type index to
			// variable index) and marks the type field. Example: variable field 4 with type field
			// 6 gives map[6]=4 and marks field 6 as a type field that comes after its variable
			// field; if both fields repeat, field 4 is also marked TypeFieldRepeating. An index
			// outside 0..NumFields-1 throws InvalidFileException. When several variable fields
			// share one type field, the last one wins in the map.
			if(HasVariableFields)
			{
				m_mapTypeFields = new Hashtable();
				for(int i = 0; i < m_arrFields.Length; i++)
				{
					if(FieldDefn.DataType.Variable == m_arrFields[i].dataType)
					{
						int TypeFieldIndex = m_arrFields[i].variableField.TypeFieldIndex;
						if(TypeFieldIndex < 0 || TypeFieldIndex >= NumFields)
							throw new InvalidFileException("Variable type field is invalid");
						
						m_mapTypeFields[TypeFieldIndex] = i;
						m_arrFields[TypeFieldIndex].TypeFieldOfVariableField = true;
						if(TypeFieldIndex > i)
							m_arrFields[TypeFieldIndex].HasTypeFieldAfterVariableField = true;
						if(m_arrFields[TypeFieldIndex].maxRepeat != 1 
							&& m_arrFields[i].maxRepeat != 1)
							m_arrFields[i].TypeFieldRepeating = true;
					}
				}
			}
		}

		/// <summary>
		/// Meant to run after Load. Fields are paired with the meta view's fields by position, and
		/// a field is initialized only when its name equals the meta field's name at the same
		/// index. meta.Fields must hold at least as many entries as this segment has fields, and a
		/// null meta throws ArgumentException.
		/// </summary>
		internal void InitializeMetaViewer(IMVSegment meta)
		{
			if(null == meta)
				throw new System.ArgumentException();

			m_metaViewer = meta;

			for(int i = 0; i < m_arrFields.Length; i++)
			{
				if(m_arrFields[i].name == m_metaViewer.Fields[i].Name)
					m_arrFields[i].InitializeMetaViewer(m_metaViewer.Fields[i]);
			}

			// Describes the segment itself as a single, optional, non-repeating node whose
			// children are its fields, with no length or data type of its own.
			metaData = new MetaData();
			metaData.SetType(MetaType.Segment);
			metaData.SetName(m_sName);
			metaData.SetNumChildren(m_arrFields.Length);
			metaData.SetMinLength(0);
			metaData.SetMaxLength(0);
			metaData.SetMinRepeat(0);
			metaData.SetMaxRepeat(1);
			metaData.SetRequired(false);
			metaData.SetHidden(false);
			metaData.SetChoiceGroup(false);
			metaData.SetDataType(DataType.Invalid);
			metaData.SetMetaElement(m_metaViewer);
		}

		/// <summary>
		/// These accessors index straight into the arrays without range checks of their own.
		/// </summary>
		internal ValidationEquation getValidationEquation(int nIndex) { return m_arrValidationEquations[nIndex]; }			
		internal FieldDefn getField(int nIndex) { return m_arrFields[nIndex]; }
		internal MatchDefn getMatchEntry(int nIndex) { return m_arrMatches[nIndex]; }
		
		internal bool HasVariableFields
		{
			get { return (m_flags & SegmentFlags.SegmentHasVariableFields) != 0; }
		}

		internal bool HasFieldPresenceIndicators
		{
			get { return (m_flags & SegmentFlags.SegmentHasPresenceIndicator) != 0; }
		}
		internal bool NCPDPSegment
		{
			get { return (m_flags & SegmentFlags.NCPDPSegment) != 0; }
		}
		/// <summary>
		/// True when the field's LengthField text starts with '+'; a null LengthField gives false.
		/// </summary>
		internal bool IsFieldNCPDPCounter(int index)
		{
			return (m_arrFields[index].LengthField != null && m_arrFields[index].LengthField[0] == '+');
		}

		internal string[] SortedFieldNames
		{
			get
			{
				// The array is built once, on first read, under a lock on this instance, so
				// concurrent first readers share one array, and callers receive that cached array
				// itself. SortedList.Add throws ArgumentException if two fields share a name.
				lock(this)
				{
					if(sortedFieldNames == null)
					{
						SortedList sorter = new SortedList(new StringLengthComparer());

						for(int i = 0; i < m_arrFields.Length; i++)
						{
							sorter.Add(m_arrFields[i].name, null);
						}
						string[] sorted = new string[m_arrFields.Length];
						sorter.Keys.CopyTo(sorted, 0);
						sortedFieldNames = sorted;
					}
				}
				return sortedFieldNames;
			}

		}
	}
}
namespace Dravonix.Symphonia3.Definition.SyntaxRules
{
	/// <summary>
	/// Requires that the listed fields be either all present or all absent.
	/// </summary>
	internal sealed class PairedSyntaxRule : SyntaxRuleBase
	{
		private int[] m_indexes;

		internal override Dravonix.Symphonia3.MetaElements.SyntaxRuleType Type
		{
			get { return Dravonix.Symphonia3.MetaElements.SyntaxRuleType.Paired; }
		}
		internal int[] PairedFields
		{
			get { return m_indexes; }
		}
		/// <summary>
		/// Reads the rule ID, then a count followed by that many field indexes.
		/// </summary>
		internal void Load(MessageSetDefn msgset, DefinitionStream stream, int version)
		{
			m_nID = stream.ReadInt();
			int size = stream.ReadInt();
			m_indexes = new int[size];

			for(int j = 0;  j < size ; j++)
			{
				m_indexes[j] = stream.ReadInt();
			}
		}

		internal override bool Validate(FieldDefn[] pFields, InternalElement pElem, InternalElement[] pChildren, SeparatorList separators, ArrayList errs, bool reportWarnings, ErrorPosition errorPosition)
		{
			// The check is skipped, returning true, when the error code's severity is Ignore, or
			// when it is Warning and warnings are not reported.
			ErrorSeverity warnOrErr = separators.GetValidErrSettingErrType(ErrorCode.PairedSyntaxRuleError);
			if(ErrorSeverity.Ignore == warnOrErr || (ErrorSeverity.Warning == warnOrErr && !reportWarnings))
				return true;

			bool boolean = false;
			bool notBoolean = false;
			int lastIndex = -1;
			// Scans the listed fields until both a present field and an absent (null or empty) one
			// have been seen; lastIndex is the last absent field found by then. For indexes
			// [1,3,5] with field 1 present and field 3 empty, the scan stops at 3, and the error
			// points at field 3 with FieldPosition 4. A set that is all present or all absent
			// passes.
			for(int i = 0; i < m_indexes.Length; i++)
			{
				int childindex = m_indexes[i];
				if(null == pChildren[childindex] || pChildren[childindex].IsEmpty)
				{
					notBoolean = true;
					lastIndex = childindex;
				}
				else
				{
					boolean = true;
				}

				if(boolean)
				{
					if(notBoolean)
						break;
				}
			}

			if(boolean)
			{
				if(notBoolean)
				{
					// The message names every field in the rule, joined by ', '.
					string message = "Paired Syntax Rule Violated: ";
					for(int i = 0; i < m_indexes.Length; i++)
					{
						if(i != 0)
							message += ", ";
						int k = m_indexes[i];
						message += (pFields[k].name);
					}

					// Path is the element path plus the absent field's name; FieldPosition is
					// one-based.
					errorPosition.Path = (pElem.Path + ("/" + pFields[lastIndex].name));
					errorPosition.NumericalPath = ("");
					errorPosition.FieldPosition = (lastIndex + 1);
					errs.Add(new ValidationError(errorPosition, message, ErrorCode.PairedSyntaxRuleError,warnOrErr));
					
					return false;
				}
			}
			return true;
		}

		/// <summary>
		/// A listed field counts as required when any other field of the same rule is non-empty, or
		/// has a default value that will be written because optional defaults are output globally
		/// or because that field is required. elem must be a SegmentImplBase. Fields not in the
		/// rule are never required by it.
		/// </summary>
		internal override bool IsFieldRequiredBySyntaxRule(int nFldIndex, Dravonix.Symphonia3.MessageComponents.InternalElement elem, Dravonix.Symphonia3.MessageComponents.FieldBase[] children)
		{
			for(int index = 0; index < m_indexes.Length; index++)
			{
				if(m_indexes[index] == nFldIndex)
				{
					MessageComponents.SegmentImplBase seg = (MessageComponents.SegmentImplBase)elem;
					bool internatDefaults = seg.SegmentDefn.MessageSet.warehouse.OutputDefaultValuesForOptionalFields;
					for(int j = 0; j < m_indexes.Length; j++)
					{
						if(m_indexes[j] != nFldIndex)
						{
							if((children[m_indexes[j]] != null && !children[m_indexes[j]].IsEmpty) ||
								((internatDefaults || seg.IsFieldRequired(m_indexes[j])) && seg.HasFieldDefaultValue(m_indexes[j])))
							{
								return true;
							}
						}
					}
					break;
				}
			}
			return false;
		}
	}
}
namespace Dravonix.Symphonia3.MetaElements
{
	/// <summary>
	/// Read-only view of a validation table definition, whose entry wrappers are created on first
	/// request and cached per index.
	/// </summary>
	internal sealed class MVValidationTableImpl : IMVValidationTable
	{
		private Definition.ValidationTableDefn	m_valTable;

		private MVValidationEntryImpl[]			m_entries;
		private MVValidationEntryCollection		m_entryCollection;

		public string Name
		{
			get
			{
				return m_valTable.Name;
			}
		}
		internal int EntryCount
		{
			get
			{
				return m_valTable.Entries.Length;
			}
		}
		
		internal MVValidationTableImpl(Definition.ValidationTableDefn valTable)
		{
			m_valTable = valTable;
			// The cache is sized to the entry count at construction.
			m_entries = new MVValidationEntryImpl[ m_valTable.Entries.Length ];
			m_entryCollection = new MVValidationEntryCollection(this);
		}

		/// <summary>
		/// Throws ArgumentOutOfRangeException outside 0..entry count-1; repeated calls for the same
		/// index return the same wrapper.
		/// </summary>
		internal IMVValidationEntry GetValidationEntry(int index)
		{
			if (index < 0)
			{
				throw new ArgumentOutOfRangeException("index", index, "Specified index " + index + " is less than zero");
			}
			if (index >= m_valTable.Entries.Length)
			{
				throw new ArgumentOutOfRangeException("index", index, "Specified index " + index + " is too high");
			}
			if (m_entries[index] == null)
			{
				m_entries[index] = new MVValidationEntryImpl(m_valTable.Entries[index].Data, m_valTable.Entries[index].Description);
			}
			return m_entries[index];
		}
	
		public MVValidationEntryCollection ValidationEntries
		{
			get
			{
				return m_entryCollection;
			}
		}

	}
}
namespace Dravonix.Symphonia3.MetaElements
{
	/// <summary>
	/// A collection of the read-only services of the composite within the message set.
	/// </summary>
	public sealed class MVCompositeCollection : System.Collections.ICollection
	{
		/// <summary>
		/// Counts and lookups are taken from this message set at call time, so the collection
		/// reflects its current state.
		/// </summary>
		MVMessageSetImpl msgSet;
		
		internal MVCompositeCollection(MVMessageSetImpl msgSet)
		{
			this.msgSet = msgSet;
		}

		public int Count
		{
			get
			{
				return msgSet.CompositeCount;
			}
		}
		
		/// <summary>
		/// Returns whether the collection is synchronized (thread-safe)
		/// </summary>
		public bool IsSynchronized
		{
			get
			{
				return true;
			}
		}
		
		/// <summary>
		/// Returns an object which can be used to synchronize the collection.
		/// This object is not meant to have meaning other than for use with the "lock" keyword
		/// </summary>
		public object SyncRoot
		{
			get
			{
				return this;
			}
		}

		/// <summary>
		/// Checks run in this order: null array, negative index, multidimensional array, index past
		/// the end, and then not enough room from index on. Composites are copied in index order
		/// starting at array[index]. Example: with Count 3, an array of length 5 accepts index 0 to
		/// 2.
		/// </summary>
		public void CopyTo(Array array, int index)
		{
			if (array == null)
			{
				throw new ArgumentNullException("array", "array is null");
			}
			if (index < 0)
			{
				throw new ArgumentOutOfRangeException("index", index, "index is less than zero: " + index);
			}
			if (array.Rank != 1)
			{
				throw new ArgumentException("array", "array is multidimensional");
			}
			if (index >= array.Length)
			{
				throw new ArgumentException("index", "index is equal to or greater than the length of the array: " + index + " vs " + array.Length);
			}
			if (Count > (array.Length - index))
			{
				throw new ArgumentException("array", "There is insufficient space in the array to copy this collection: " + (array.Length - index) + " vs " + Count);
			}

			int count = Count;
			for (int i = 0 ; i < count ; i++)
			{
				array.SetValue(msgSet.GetComposite(i), index + i);
			}
		}
		
		/// <summary>
		/// IMVCompositeCollection implements ICollection.
		/// </summary>
		/// <param name="array">An array to copy the IMVCompositeCollection to.</param>
		/// <param name="index">Starting index of the array.</param>
		/// <exception cref="ArgumentNullException">"array" is a null reference (Nothing in Visual Basic)</exception>
		/// <exception cref="ArgumentOutOfRangeException">"index" is less than Zero.</exception>
		/// <exception cref="ArgumentException">"index" is equal to or greater than the length of the array.</exception>
		/// <exception cref="ArgumentException">There is insufficient space in the array to copy, starting at the specified index, the number of elements specified by this collection.</exception>
		/// <seealso cref="System.Collections.ICollection"></seealso>
		public void CopyTo(IMVComposite[] array, int index)
		{
			// Same checks as the Array overload except for rank, which a one-dimensional typed
			// array already satisfies.
			if (array == null)
			{
				throw new ArgumentNullException("array", "array is null");
			}
			if (index < 0)
			{
				throw new ArgumentOutOfRangeException("index", index, "index is less than zero: " + index);
			}
			if (index >= array.Length)
			{
				throw new ArgumentException("index", "index is equal to or greater than the length of the array: " + index + " vs " + array.Length);
			}
			if (Count > (array.Length - index))
			{
				throw new ArgumentException("array", "There is insufficient space in the array to copy this collection: " + (array.Length - index) + " vs " + Count);
			}

			int count = Count;
			for (int i = 0 ; i < count ; i++)
			{
				array[index + i] = msgSet.GetComposite(i);
			}
		}
		
		public System.Collections.IEnumerator GetEnumerator()
		{
			return new MVCompositeCollectionEnumerator(msgSet);
		}

		/// <summary>
		/// Returns the composite at the given index.
		/// </summary>
		/// <param name="index">the index of the element to retrieve</param>
		public IMVComposite this[int index]	{ get { return msgSet.GetComposite(index); } }

		/// <summary>
		/// Find a single composite by its name: note that while this is easy, it means
		/// that much of the object model doesn't need to be aware of composites because
		/// they can be treated as messages that are not attached to the Interchange.
		/// This is permissable because it doesn't allow things that we don't allow for
		/// messages.
		/// </summary>
		/// <param name="name">The name of the composite to find</param>
		/// <returns>The composite with the given name, or null if there is no composite with the given name</returns>
		public IMVComposite FindComposite(string name)
		{
			return msgSet.GetComposite(name);
		}
	
		/// <summary>
		/// Walks composites by position in the message set; it starts before the first element, and
		/// Reset returns it there.
		/// </summary>
		private sealed class MVCompositeCollectionEnumerator : System.Collections.IEnumerator
		{
			private MVMessageSetImpl msgSet;
			private int index;

			public void Reset()
			{
				index = -1;
			}

			public object Current
			{
				get
				{
					// Current rereads CompositeCount each time, so it throws whenever the position
					// falls outside the current count.
					if (index < 0)
					{
						throw new System.InvalidOperationException("Enumerator is before the first element - call MoveNext()");
					}
					if (index >= msgSet.CompositeCount)
					{
						throw new System.InvalidOperationException("Enumerator is after the last element - call Reset()");
					}
					return msgSet.GetComposite(index);
				}
			}

			public bool MoveNext()
			{
				// Advances before comparing, so the first call moves to index 0; later calls keep
				// advancing past the end.
				return (++index < msgSet.CompositeCount);
			}

			internal MVCompositeCollectionEnumerator(MVMessageSetImpl msgSet)
			{
				this.msgSet = msgSet;
				this.index = -1;
			}
		}
	}
}
namespace Dravonix.Symphonia3.Definition.SyntaxRules
{
	/// <summary>
	/// Conditional Syntax Rule. Definitions of the referenced fields, the rules themselves, and the rule validation occur in this file.
	/// </summary>
	internal sealed class ConditionalSyntaxRule : SyntaxRuleBase
	{
		/// <summary>
		/// Index of the field whose presence triggers the rule.
		/// </summary>
		int m_nTestField;
		/// <summary>
		/// Indexes of the fields that must then be present.
		/// </summary>
		int[] m_indexes;

		internal override Dravonix.Symphonia3.MetaElements.SyntaxRuleType Type
		{
			get { return Dravonix.Symphonia3.MetaElements.SyntaxRuleType.Conditional; }
		}

		internal int[] ConditionalFields
		{
			get { return m_indexes; }
		}
		internal int TestField
		{
			get { return m_nTestField; }
		}
		/// <summary>
		/// Reads the rule ID and the test field index, then a count followed by that many field
		/// indexes.
		/// </summary>
		internal void Load(MessageSetDefn msgset, DefinitionStream stream, int version)
		{
			m_nID = stream.ReadInt();
			m_nTestField = stream.ReadInt();
			int size = stream.ReadInt();
			m_indexes = new int[size];

			for(int j = 0;j< size ; j++)
			{
				m_indexes[j] = stream.ReadInt();
			}
		}

		internal override bool Validate(FieldDefn[] pFields, InternalElement pElem, InternalElement[] pChildren, SeparatorList separators, ArrayList errs, bool reportWarnings, ErrorPosition errorPosition)
		{
			// An absent or empty test field satisfies the rule before any severity lookup is made.
			if(null == pChildren[m_nTestField] || pChildren[m_nTestField].IsEmpty)
				return true;
			ErrorSeverity warnOrErr = separators.GetValidErrSettingErrType(ErrorCode.ConditionalSyntaxRuleError);
			if(ErrorSeverity.Ignore == warnOrErr || (ErrorSeverity.Warning == warnOrErr && !reportWarnings))
				return true;

			int nMessage = 0;
			bool nNeed = false;

			// Only the first missing listed field is reported. Example: test field 0 is present
			// and the listed fields are [2,4]; if field 2 is present and field 4 is empty, the
			// message names fields 0 and 4, and FieldPosition is 5.
			for (int i = 0; i < m_indexes.Length; i++)
			{
				nMessage = m_indexes[i];
				if( null == pChildren[nMessage] || pChildren[nMessage].IsEmpty)
				{
					nNeed = true;
					break;
				}
			}

			if(nNeed)
			{
				string message = "Conditional Syntax Rule Violated: Field " + pFields[m_nTestField].name;
				message += " is present, but Field " + pFields[nMessage].name + " is not.";
				errorPosition.Path = (pElem.Path + ("/" + pFields[nMessage].name));
				errorPosition.NumericalPath = ("");
				errorPosition.FieldPosition = ((nMessage + 1));
				errs.Add(new ValidationError(errorPosition, message, ErrorCode.ConditionalSyntaxRuleError,warnOrErr));
				return false;
			}

			return true;
		}

		internal override bool IsFieldRequiredBySyntaxRule(int nFldIndex, Dravonix.Symphonia3.MessageComponents.InternalElement elem, Dravonix.Symphonia3.MessageComponents.FieldBase[] children)
		{
			for(int index = 0; index < m_indexes.Length; index++)
			{
				if(m_indexes[index] == nFldIndex)
				{
					bool internatDefaults = ((MessageComponents.SegmentImplBase)elem).SegmentDefn.MessageSet.warehouse.OutputDefaultValuesForOptionalFields;
					MessageComponents.SegmentImplBase seg = (MessageComponents.SegmentImplBase)elem;
					// A listed field is required when the test field is non-empty, or when the
					// test field has a default value that will be written because optional
					// defaults are output globally or because the test field is required. The
					// condition groups as (no global defaults and test field not required) or (no
					// default).
					if((children[m_nTestField] == null || children[m_nTestField].IsEmpty) &&
						(!internatDefaults && !seg.IsFieldRequired(m_nTestField) || !seg.HasFieldDefaultValue(m_nTestField)))
						break;
					return true;
				}
			}
			return false;
		}
	}
}
namespace Dravonix.Symphonia3.Definition
{
	/// <summary>
	/// A set of conditional rules for a field value, plus an optional 'else' regular expression
	/// used when no rule's condition holds.
	/// </summary>
	internal sealed class AdvancedValidation
	{
		internal enum Result : int
		{
			Valid = 0,
			NotValid = 1,
			NotApplicable = 2
		}

		/// <summary>
		/// Pairs a boolean condition on the field with an optional regular expression that the
		/// value must match when the condition holds.
		/// </summary>
		internal sealed class AdvancedValidationRule
		{
			private BooleanExpression m_boolExpr;
			private StringValidator m_regExpr;
			private string m_sRegExpr;

			internal BooleanExpression Rule
			{
				get { return m_boolExpr; }
			}
			internal string RegExp
			{
				get { return m_sRegExpr; }
			}

			internal AdvancedValidationRule()
			{
			}

			internal void Load(DefinitionStream stream, int version)
			{
				// The stream must hold a condition, or InvalidFileException is thrown. A null or
				// empty expression string leaves the rule with no regular expression, and an
				// ArgumentException from StringValidator is rethrown as InvalidFileException.
				bool hasRule = stream.ReadBoolean();
				if(!hasRule)
				{
					throw new InvalidFileException("Invalid advanced validation rule");
				}
				m_boolExpr = new BooleanExpression();
				m_boolExpr.Load(stream, version);
				
				m_sRegExpr = stream.ReadWideString();
				if(m_sRegExpr != null && m_sRegExpr.Length != 0)
				{
					try
					{
						m_regExpr = new StringValidator(m_sRegExpr);
					}
					catch(ArgumentException ex)
					{
						throw new InvalidFileException("Invalid regular expression for advanced validation rule", ex);
					}
				}
			}

			/// <summary>
			/// An ignored or unreported severity counts as Valid. Otherwise, a false condition
			/// gives NotApplicable; a value that fails the expression adds an error and gives
			/// NotValid; any other case, including no expression, gives Valid. The message numbers
			/// rules from 1, so nIndex 0 reads as rule 1.
			/// </summary>
			internal AdvancedValidation.Result Evaluate(int nIndex, FieldImplBase elem, string sValue, ErrorPosition errorPosition, SeparatorList separators, ArrayList errs, bool reportWarnings)
			{
				ErrorSeverity warnOrErr = separators.GetValidErrSettingErrType(ErrorCode.FieldDoesNotMatchAdvancedValidationRuleRegExp);
				if(ErrorSeverity.Ignore == warnOrErr || (ErrorSeverity.Warning == warnOrErr && !reportWarnings))
					return AdvancedValidation.Result.Valid;

				if (m_boolExpr.evaluate(elem))
				{
					if (m_regExpr != null)
					{
						if (!m_regExpr.IsValid(sValue))
						{
							errs.Add(new ValidationError(errorPosition, "Field did not match regular expression for advanced validation rule " + (nIndex+1), ErrorCode.FieldDoesNotMatchAdvancedValidationRuleRegExp,warnOrErr));
							return AdvancedValidation.Result.NotValid;
						}
					}
					return AdvancedValidation.Result.Valid;
				}
				else
				{
					// This advanced validation rule is not applicable to the field.
					return AdvancedValidation.Result.NotApplicable;
				}
			}
		}

		private AdvancedValidationRule[] m_arrRules;
		private StringValidator m_falseValidator;
		private string m_sRegExpr;

		internal int RuleCount
		{
			get { return m_arrRules.Length; }
		}
		
		internal string RegExpFalse
		{
			get { return m_sRegExpr; }
		}

		internal AdvancedValidation()
		{
		}

		internal void Load(DefinitionStream stream, int version)
		{
			// Reads the 'else' expression first, then the rule count and each rule; with a count
			// of zero or less, m_arrRules stays null.
			m_sRegExpr = stream.ReadWideString();
			if(m_sRegExpr != null && m_sRegExpr.Length != 0)
			{
				try
				{
					m_falseValidator = new StringValidator(m_sRegExpr);
				}
				catch(ArgumentException ex)
				{
					throw new InvalidFileException("Error in advanced validation rule 'else' regular expression", ex);
				}
			}

			int nNumRules = stream.ReadInt();
			if (nNumRules > 0)
			{
				m_arrRules = new AdvancedValidationRule[nNumRules];
				for (int i = 0; i < nNumRules; i++)
				{
					m_arrRules[i] = new AdvancedValidationRule();
					m_arrRules[i].Load(stream, version);
				}
			}
		}

		/// <summary>
		/// Every rule is evaluated, so each failing rule adds its own error. The 'else' expression
		/// is checked only when no rule applied, which includes having no rules. Example: results
		/// NotApplicable and Valid skip the 'else' check, while two NotApplicable results trigger
		/// it.
		/// </summary>
		internal bool Evaluate(FieldImplBase elem, string sValue, ErrorPosition errorPosition, SeparatorList separators, ArrayList errors, bool reportWarnings)
		{
			bool success = true;
			bool allNotApplicable = true;
			// The severity looked up for the rule-expression code is also used for the 'else'
			// error.
			ErrorSeverity warnOrErr = separators.GetValidErrSettingErrType(ErrorCode.FieldDoesNotMatchAdvancedValidationRuleRegExp);
			if(ErrorSeverity.Ignore == warnOrErr || (ErrorSeverity.Warning == warnOrErr && !reportWarnings))
				return true;

			if(null != m_arrRules)
			{
				for (int i = 0; i < m_arrRules.Length; i++)
				{
					AdvancedValidation.Result results = m_arrRules[i].Evaluate(i, elem, sValue, errorPosition, separators, errors, reportWarnings);
					if(results == AdvancedValidation.Result.NotValid)
					{
						allNotApplicable = false;
						success = false;
					}
					else if(results == AdvancedValidation.Result.Valid)
						allNotApplicable = false;
				}
			}

			if(allNotApplicable)
			{
				if(m_falseValidator != null)
				{
					if(!m_falseValidator.IsValid(sValue))
					{
						success = false;
						errors.Add(new ValidationError(errorPosition, "Field did not match the 'else' advanced validation rule regular expression", ErrorCode.FieldDoesNotMatchElseAdvancedValidationRuleRegExp, warnOrErr));
					}
				}
			}
			return success;
		}

		/// <summary>
		/// Indexes m_arrRules directly.
		/// </summary>
		internal AdvancedValidation.AdvancedValidationRule GetRule(int nIndex)
		{
			return m_arrRules[nIndex];
		}
	}

}
