/*
 * Exposes a message-set definition to callers as read-only meta-viewer objects, and loads the
 * composite definitions they wrap from a definition stream. MVMessageSetImpl sizes one cache array
 * per element kind from the definition's own arrays and builds each wrapper on first request, by
 * index or by a case-insensitive name scan. The collection classes, such as MVSegmentCollection,
 * hold no items of their own and call back into the message set. MVCompositeImpl does the same for
 * the fields of one composite, and can carry an index path and overriding syntax rules down to
 * each field. CompositeDefn.Load fills a definition from the stream, reading more sections as the
 * definition version rises; InitializeMetaViewer must follow Load, because it derives the
 * quoted-string flag.
 */
using System;
using System.Collections;
using System.Text;
using Dravonix.Utils;
using Dravonix.Symphonia3.Definition;

namespace Dravonix.Symphonia3
{
	#region MessageComponents.SeparatorImplArray

	namespace MessageComponents
	{
		/// <summary>
		/// Fixed-size table of separator implementations with one slot per separator type,
		/// addressed by the enum value cast to int.
		/// </summary>
		internal sealed class SeparatorImplArray
		{
			/// <summary>
			/// Sized to MAX_SEPARATOR at construction, so a slot exists for every enum value below
			/// that bound. Slots stay null until they are assigned.
			/// </summary>
			SeparatorImpl[]	separators;
			internal SeparatorImplArray()
			{
				separators = new SeparatorImpl [(int)SeparatorType.MAX_SEPARATOR];
			}
			/// <summary>
			/// No range check is made here, so a value outside 0..MAX_SEPARATOR-1 surfaces as the
			/// array's IndexOutOfRangeException.
			/// </summary>
			internal SeparatorImpl this[Definition.SeparatorDefn.SeparatorType sep]
			{
				get 
				{
					return separators [(int)sep];
				}
				set
				{
					separators [(int)sep] = value;
				}
			}
		}
	}

    #endregion



	#region MVSegmentCollection
 
	namespace MetaElements
	{
		/// <summary>
		/// Live view of a message set's segments. It stores nothing itself; count, indexing,
		/// enumeration and lookup by name all call the owning MVMessageSetImpl, which creates each
		/// segment wrapper the first time it is asked for.
		/// </summary>
		public sealed class MVSegmentCollection : ICollection
		{
			private MVMessageSetImpl		msgSet;

			internal MVSegmentCollection (MVMessageSetImpl msgSet)
			{
				this.msgSet = msgSet;
			}

			/// <summary>
			/// Taken from the definition's segment array length, not from how many wrappers have
			/// been created so far.
			/// </summary>
			public int Count
			{
				get {return msgSet.SegmentCount;}
			}

			public bool IsSynchronized
			{
				get {return true;}
			}

			public Object SyncRoot
			{
				get {return this;}
			}

			/// <summary>
			/// Arguments are checked before any element is written, so a failed check leaves the
			/// target array untouched. The index check comes first, so even an empty collection
			/// throws when index equals array.Length.
			/// </summary>
			public void CopyTo (Array array, int index) 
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
					throw new ArgumentException ("array", "array is multidimensional");
				}

				if (index >= array.Length) 
				{
					throw new ArgumentException ("index", "index is equal to or greater than the length of the array: " + index + " vs " + array.Length);
				}

				// Example: with array.Length 10, index 7 and 4 segments, the 3 free slots are
				// fewer than 4, so this throws.
				if (Count > (array.Length - index)) 
				{
					throw new ArgumentException ("array", "There is insufficient space in the array to copy this collection: " + (array.Length - index) + " vs " + Count);
				}

				int len = Count;

				for (int i= 0; i < len; i++) 
				{
					// SetValue goes through the message set's lazy getter, so copying creates and
					// caches every segment wrapper.
					array.SetValue(msgSet.GetSegment(i), index + i);
				}
			}

			/// <summary>
			/// Typed overload with the same checks as the Array version, minus the rank test, which
			/// a one-dimensional typed array does not need.
			/// </summary>
			public void CopyTo (IMVSegment[] array, int index) 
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
					throw new ArgumentException ("index", "index is equal to or greater than the length of the array: " + index + " vs " + array.Length);
				}

				if (Count > (array.Length - index)) 
				{
					throw new ArgumentException ("array", "There is insufficient space in the array to copy this collection: " + (array.Length - index) + " vs " + Count);
				}

				int len = Count;

				for (int i= 0; i < len; i++) 
				{
					array[index+i] = msgSet.GetSegment(i);
				}
			}

			/// <summary>
			/// Enumerator that starts before the first element (index -1) and reads SegmentCount
			/// again on each step instead of taking a snapshot.
			/// </summary>
			private sealed class MVSegmentCollectionEnumerator : IEnumerator
			{
				private MVMessageSetImpl		msgSet;
				private int						index;
				
				public void Reset ()
				{
					index = -1;
				}

				public Object Current
				{
					get 
					{
						// Current is valid only after MoveNext has returned true; before the first
						// MoveNext and after the end, it throws.
						if (index < 0)
						{
							throw new InvalidOperationException ("Enumerator is before the first element - call MoveNext()");
						}
						if (index >= msgSet.SegmentCount)
						{
							throw new InvalidOperationException ("Enumerator is after the last element - call Reset()");
						}
						return msgSet.GetSegment(index);
					}
				}

				/// <summary>
				/// Pre-increments first, so the first call moves from -1 to 0. With 3 segments, the
				/// calls return true, true, true and then false.
				/// </summary>
				public bool MoveNext ()
				{
					return (++index < msgSet.SegmentCount);
				}

				internal MVSegmentCollectionEnumerator (MVMessageSetImpl msgSet)
				{
					this.msgSet = msgSet;
					index = -1;
				}
			}

			public System.Collections.IEnumerator GetEnumerator ()
			{
				return new MVSegmentCollectionEnumerator(msgSet);
			}

			/// <summary>
			/// Delegates range checking to GetSegment, which throws ArgumentOutOfRangeException for
			/// a negative index or one at or past the count.
			/// </summary>
			public IMVSegment this[int index]
			{
				get
				{
					return msgSet.GetSegment(index);
				}
			}

			/// <summary>
			/// Matching ignores case. A null, empty or unknown name throws ArgumentException rather
			/// than returning null.
			/// </summary>
			public IMVSegment FindSegment(string name)
			{
				return msgSet.GetSegment(name);
			}
		}

        #endregion



        #region MVMessageSetImpl

		/// <summary>
		/// Viewer for one message set definition. It holds a parallel cache array for each element
		/// kind, and the Get methods fill entries lazily, so repeated requests for one index return
		/// the same wrapper object.
		/// </summary>
		internal sealed class MVMessageSetImpl : IMVMessageSet, IMVMessageElement
		{
			// Private Data Members
			private MetaViewerImpl					m_viewer;
			private MessageSetDefn					m_msgSet = null;

			private MVCompositeImpl[]				m_composites = null;
			private MVCompositeCollection			m_compositeCollection = null;

			private MVSegmentImpl[]					m_segments = null;
			private MVSegmentCollection				m_segmentCollection = null;

			private MVMessageImpl[]					m_messages = null;
			private MVMessageCollection				m_messageCollection = null;

			private MVValidationTableImpl[]			m_valTables = null;
			private MVValidationTableCollection		m_valtableCollection = null;

			private StringCollection				m_messageTypeFields = null;

			private MVSeparatorImpl[]				m_separators = null;
			private MVSeparatorCollection			m_separatorCollection = null;

			private MVValidationErrorSettingImpl[]		m_vErrorSettings = null;
			private MVValidationErrorSettingCollection	m_validationErrorSettingCollection = null;


			// Constructor

			internal MVMessageSetImpl (MetaViewerImpl metaViewer, MessageSetDefn msgSet)
			{
				m_viewer = metaViewer;
				m_msgSet = msgSet;

				// Each cache array matches its definition array in length, and the index range
				// checks in the Get methods rely on that.
				m_composites = new MVCompositeImpl [m_msgSet.composites.Length];
				m_segments = new MVSegmentImpl [m_msgSet.segments.Length];
				m_messages = new MVMessageImpl [m_msgSet.messages.Length];
				m_valTables = new MVValidationTableImpl[m_msgSet.validationTables.Length];
				// Separators are addressed by enum value rather than by position in a definition
				// list, so this array is sized to the whole enum range.
				m_separators = new MVSeparatorImpl [(int)SeparatorType.MAX_SEPARATOR];
				m_vErrorSettings = new MVValidationErrorSettingImpl[m_msgSet.ErrorSettingCount];

				// Collections take this object and call back into it, so they must be created
				// after the cache arrays above are allocated.
				m_segmentCollection = new MVSegmentCollection(this);
				m_compositeCollection = new MVCompositeCollection(this);
				m_messageCollection = new MVMessageCollection(this);
				m_valtableCollection = new MVValidationTableCollection (this);
				m_separatorCollection = new MVSeparatorCollection(this);
				m_validationErrorSettingCollection = new MVValidationErrorSettingCollection(this);

				// Message type fields are turned into strings eagerly, once, at construction;
				// later changes to the definition's entries are not reflected here.
				String[] fields = new String[m_msgSet.messageTypeFields.Length];
				for (int i= 0; i < fields.Length; i++)
				{
					fields [i] = GetMessageTypeField (i);
				}
				m_messageTypeFields = new StringCollection(fields);
			
			}

         

			// Private methods

			private MVCompositeImpl CreateComposite (int index)
			{
				return new MVCompositeImpl (this, m_msgSet.composites[index]);
			}
		
			private MVSegmentImpl CreateSegment (int index)
			{
				return new MVSegmentImpl (this, m_msgSet.segments [index]);
			}

			private MVMessageImpl CreateMessage (int index)
			{
				return new MVMessageImpl (this, m_msgSet.messages[index]);
			}

			private MVValidationTableImpl CreateValidationTable (int index)
			{
				return new MVValidationTableImpl (m_msgSet.validationTables[index]);
			}

			private MVSeparatorImpl CreateSeparator (SeparatorType index)
			{
				return new MVSeparatorImpl (m_msgSet.separators [(int)index]);
			}

			private MVValidationErrorSettingImpl CreateValidationErrorSetting (int index)
			{
				return new MVValidationErrorSettingImpl (m_msgSet.getErrorSetting (index));
			}

			/// <summary>
			/// Builds a dotted path from the item path and, when indexes are used, appends each
			/// index. For example, ItemPath "MSH" with indexes [9, 1] gives "MSH.9.1"; without
			/// indexes the item path is returned unchanged.
			/// </summary>
			private string GetMessageTypeField (int index)
			{
				string path = m_msgSet.messageTypeFields[index].ItemPath;
				if (m_msgSet.messageTypeFields[index].UsingIndexes)
				{
					StringBuilder sb = new StringBuilder(path);
					IntList indexes = m_msgSet.messageTypeFields[index].FieldIndexes;
					for (int i= 0; i < indexes.Count; i++)
					{
						sb.Append('.');
						sb.Append(indexes[i]);
					}
					path = sb.ToString();
				}
				return path;
			}





			// Internal Methods

			internal IMVComposite GetComposite (int index)
			{
				// Bounds are checked against the cache array, whose length equals the definition's
				// composite count. The wrapper is created on the first call for an index and
				// reused after that.
				if (index < 0)
				{
					throw new System.ArgumentOutOfRangeException ("index", index, "Specified index " + index + " is less than zero");
				}
				if (index >= m_composites.Length)
				{
					throw new System.ArgumentOutOfRangeException ("index", index, "Specified index " + index + " is too high");			
				}	
				if (m_composites [index] == null)
				{
					m_composites [index] = CreateComposite (index);
				}
				
				return m_composites [index];
			}

			/// <summary>
			/// Compares upper-cased names in a linear scan and returns the first match, so it gives
			/// the lowest index when two names differ only by case. Found entries go through
			/// GetComposite(int), keeping the cache shared between both lookups.
			/// </summary>
			internal IMVComposite GetComposite (string name)
			{
				if (name == null  ||  name.Length == 0)
				{
					throw new System.ArgumentException ("Specified name is null or empty");
				}

				for (int i= 0; i < m_composites.Length; i++)
				{
					if ((m_msgSet.composites [i].Name).ToUpper().Equals (name.ToUpper()))
					{
						return GetComposite (i);
					}

				}
				throw new System.ArgumentException ("Composite " + name + " not found in message set");
			}

			/// <summary>
			/// Same lazy create-and-cache pattern as GetComposite, applied to segments.
			/// </summary>
			internal IMVSegment GetSegment (int index)
			{
				if (index < 0)
				{
					throw new System.ArgumentOutOfRangeException ("index", index, "Specified index " + index + " is less than zero");
				}
				if (index >= m_segments.Length)
				{
					throw new System.ArgumentOutOfRangeException ("index", index, "Specified index " + index + " is too high");			
				}	
				if (m_segments [index] == null)
				{
					m_segments [index] = CreateSegment (index);
				}
				return m_segments [index];
			}

			/// <summary>
			/// Name matching upper-cases both sides; a miss throws ArgumentException, which callers
			/// such as MVSegmentCollection.FindSegment pass on.
			/// </summary>
			internal IMVSegment GetSegment (string name)
			{
				if (name == null  ||  name.Length == 0)
				{
					throw new System.ArgumentException ("Specified name is null or empty");
				}

				for (int i= 0; i < m_segments.Length; i++)
				{
					if (m_msgSet.segments [i].Name.ToUpper().Equals (name.ToUpper()))
					{
						return GetSegment (i);
					}

				}
				throw new System.ArgumentException ("Segment " + name + " not found in message set");
			}

			/// <summary>
			/// Same lazy create-and-cache pattern, applied to messages.
			/// </summary>
			internal IMVMessage GetMessage (int index)
			{
				if (index < 0)
				{
					throw new System.ArgumentOutOfRangeException ("index", index, "Specified index " + index + " is less than zero");
				}
				if (index >= m_messages.Length)
				{
					throw new System.ArgumentOutOfRangeException ("index", index, "Specified index " + index + " is too high");			
				}	
				if (m_messages [index] == null)
				{
					m_messages [index] = CreateMessage (index);
				}
				return m_messages [index];
			}

			/// <summary>
			/// Reads the definition's lowercase name field, unlike the Name property used for
			/// composites and segments, but matches case-insensitively in the same way.
			/// </summary>
			internal IMVMessage GetMessage (string name)
			{
				if (name == null || name.Length == 0)
				{
					throw new System.ArgumentException ("Specified name is null or empty");
				}

				for (int i= 0; i < m_messages.Length; i++)
				{
					if (m_msgSet.messages[i].name.ToUpper().Equals (name.ToUpper()))
					{
						return GetMessage (i);
					}

				}
				throw new System.ArgumentException ("Message " + name + " not found in message set");
			}

			/// <summary>
			/// Same lazy create-and-cache pattern, applied to validation tables, whose wrappers are
			/// built from the definition alone without a back reference to this set.
			/// </summary>
			internal IMVValidationTable GetValidationTable (int index)
			{
				if (index < 0)
				{
					throw new System.ArgumentOutOfRangeException ("index", index, "Specified index " + index + " is less than zero");
				}
				if (index >= m_valTables.Length)
				{
					throw new System.ArgumentOutOfRangeException ("index", index, "Specified index " + index + " is too high");			
				}	
				if (m_valTables [index] == null)
				{
					m_valTables [index] = CreateValidationTable (index);
				}				
				return m_valTables [index];
			}

			/// <summary>
			/// Case-insensitive linear search that routes a hit through the indexed getter so the
			/// cached wrapper is reused.
			/// </summary>
			internal IMVValidationTable GetValidationTable (string name)
			{
				if (name == null  ||  name.Length == 0)
				{
					throw new System.ArgumentException ("Specified name is null or empty");
				}

				for (int i= 0; i < m_valTables.Length; i++)
				{
					if (m_msgSet.validationTables[i].Name.ToUpper().Equals (name.ToUpper()))
					{
						return GetValidationTable (i);
					}

				}
				throw new System.ArgumentException ("Validation table " + name + " not found in message set");
			}

			/// <summary>
			/// Accepts enum values from 0 to MAX_SEPARATOR-1, builds the wrapper from the
			/// definition's separator at the same position, and caches it.
			/// </summary>
			internal IMVSeparator GetSeparator (SeparatorType sep)
			{
				if (sep < 0)
				{
					throw new System.ArgumentOutOfRangeException ("seg", sep, "Specified separator " + sep + " is too low");
				}
				if (sep >= SeparatorType.MAX_SEPARATOR)
				{
					throw new System.ArgumentOutOfRangeException ("seg", sep, "Specified separator " + sep + " is too high");			
				}	
				if (m_separators[(int)sep] == null)
				{
					m_separators [(int)sep] = CreateSeparator (sep);
				}
				
				return m_separators [(int)sep];
			}
			
		
			/// <summary>
			/// Get the specified validation error setting
			/// </summary>
			/// <param name="errNum">Validation Error Number</param>
			/// <returns>Validation Error Setting</returns>
			internal IMVValidationErrorSetting GetValidationErrorSettingForErrorNumber(ErrorCode errNum)
			{
				// Only numbers within MinErrorCode..MaxErrorCode are searched. A number inside that
				// range that has no stored setting throws ArgumentException after the search.
				if (errNum < ErrorCode.MinErrorCode)
				{
					throw new System.ArgumentOutOfRangeException ("errNum", errNum, "Specified error number " + errNum + " is too low");
				}

				if (errNum > ErrorCode.MaxErrorCode)
				{
					throw new System.ArgumentOutOfRangeException ("errNum", errNum, "Specified error number " + errNum + " is too high");
				}

				// Settings are searched by position, and the wrapper is cached at that same
				// position, so the cache and the definition's list stay aligned.
				int numErrorSettings = m_msgSet.ErrorSettingCount;

				for (int i= 0; i < numErrorSettings; i++)
				{
					if (m_msgSet.getErrorSetting(i).ErrorNumber == errNum)
					{
						// Only the first setting whose ErrorNumber matches is returned; any later
						// duplicates are never reached.
						if (m_vErrorSettings [i] == null)
						{
							m_vErrorSettings[i] = CreateValidationErrorSetting(i);
						}

						return m_vErrorSettings[i];
					}
				}

				throw new System.ArgumentException ("Invalid error number " + errNum);
			}


			// Public properties

			internal MetaViewerImpl MetaViewer
			{
				get {return m_viewer;}
			}

			/// <summary>
			/// Name and MessageSetName both return the definition's name; a message set is its own
			/// message set.
			/// </summary>
			public string Name
			{
				get {return m_msgSet.name;}
			}

			public string MessageSetName
			{
				get {return m_msgSet.name;}
			}

			public bool FixedWidth
			{
				get {return m_msgSet.fixedWidth;}
			}
			
			public bool TrimmingSegments
			{
				get {return m_msgSet.trimSegments;}
			}

			public bool InitializingSeparatorsFromParent
			{
				get {return m_msgSet.useParentSeparators;}
			}

			public MetaType MetaType
			{
				get {return MetaType.MessageSet;}
			}

			public MVCompositeCollection Composites
			{
				get {return m_compositeCollection;}
			}
		
			public MVSegmentCollection Segments
			{
				get {return m_segmentCollection;}
			}

			public MVMessageCollection Messages
			{
				get {return m_messageCollection;}
			}

			public MVValidationTableCollection ValidationTables
			{
				get	{return m_valtableCollection;}
			}
		
			public MVSeparatorCollection Separators
			{
				get {return m_separatorCollection;}
			}

			public StringCollection MessageTypeFields
			{
				get {return m_messageTypeFields;}
			}

			public MVValidationErrorSettingCollection ValidationErrorSettings
			{
				get {return m_validationErrorSettingCollection;}
			}


			// Internal properties

			internal int CompositeCount
			{
				get {return m_msgSet.composites.Length;}
			}

			internal int SegmentCount
			{
				get {return m_msgSet.segments.Length;}
			}

			internal int MessageCount
			{
				get {return m_msgSet.messages.Length;}
			}

			internal int ValidationTableCount
			{
				get {return m_msgSet.validationTables.Length;}
			}



            /// <summary>
            /// Unlike the other properties here, this one can be set, and setting it writes
            /// straight into the shared definition, so every viewer of that definition sees the
            /// change.
            /// </summary>
            public bool InitializingValidationErrorSettingsFromParent
            {
                get {return m_msgSet.useParentVErrSettings;}
                
                set {m_msgSet.useParentVErrSettings = value;}
            }
        }

        #endregion



        #region MVCompositeImpl

        /// <summary>
        /// Viewer for one composite definition. It lazily creates field wrappers. When built with
        /// instance data and an index path, it passes the path, extended by the field's index, to
        /// each field, together with any syntax rules that override the composite's own.
        /// </summary>
        internal sealed class MVCompositeImpl : IMVComposite, IMVMessageElement, IMVFieldCollection
		{
			// Private Data Members
			private MVMessageSetImpl				m_msgSet = null;
			private CompositeDefn					m_composite = null;
			private FieldInstancesControl			m_instances = null;
			private IntList							m_indexes = null;
			private MVSyntaxRuleCollection			m_syntaxRules = null;
			
			private MVFieldImpl[]					m_fields = null;
			private MVFieldCollection				m_fieldCollection = null;


	
			// Constructor
			internal MVCompositeImpl (MVMessageSetImpl msgSet, CompositeDefn composite)
			{
				m_msgSet = msgSet;
				m_composite = composite;
				// One cache slot per field in the definition; GetField fills them on demand.
				m_fields = new MVFieldImpl [m_composite.NumFields];
				if (composite.SyntaxRules != null)
				{
					m_syntaxRules = new MVSyntaxRuleCollection (this, composite.SyntaxRules);
				}
				m_fieldCollection = new MVFieldCollection(this);
			}

			/// <summary>
			/// Used when the composite sits at a position in a larger structure. Explicit syntax
			/// rules take precedence over the composite definition's rules.
			/// </summary>
			internal MVCompositeImpl (MVMessageSetImpl msgSet, CompositeDefn composite, FieldInstancesControl instances,
								      IntList indexes,  Definition.SyntaxRules.SyntaxRules syntaxRules)
			{
				m_msgSet = msgSet;
				m_composite = composite;
				m_instances = instances; 
				// The caller's indexes are copied into a new list, so CreateField's temporary
				// AddTail and RemoveTail change only this composite's list. A null list gives an
				// empty path.
				m_indexes = new IntList();
				if (indexes != null)
				{
					for (int i= 0; i < indexes.Count; i++)
					{
						m_indexes.AddTail(indexes[i]);
					}
				}
				m_fields = new MVFieldImpl [m_composite.NumFields];
				if (syntaxRules != null)
				{
					m_syntaxRules = new MVSyntaxRuleCollection (this, syntaxRules);
				}
				else if (composite.SyntaxRules != null)
				{
					m_syntaxRules = new MVSyntaxRuleCollection (this, composite.SyntaxRules);
				}

				m_fieldCollection = new MVFieldCollection(this);
			}




			// Private Methods

			private MVFieldImpl CreateField (int index)
			{
				// With instance data, the field index is appended to the shared path only while
				// the field is constructed. RemoveTail then restores the composite's own path for
				// the next field.
				if (m_instances != null)
				{
					m_indexes.AddTail (index);
					MVFieldImpl field;

					if (m_syntaxRules == null)
					{
						// No syntax rules at all, so the field gets none.
						field = new MVFieldImpl (m_msgSet, m_composite.getField(index), m_instances, m_indexes,
											     this, null);
					}
					else if (m_syntaxRules.m_syntaxRules == m_composite.SyntaxRules)
					{
						// The rules are the composite definition's own object, compared by
						// reference, so no per-field child rules are passed down.
						field = new MVFieldImpl (m_msgSet, m_composite.getField(index), m_instances, m_indexes, 
	                                             this, null);
					}
					else
					{
						// Overriding rules were supplied, so the field receives the child rules
						// for its own index.
						field = new MVFieldImpl (m_msgSet, m_composite.getField(index), m_instances, m_indexes, 
							                     this, m_syntaxRules.m_syntaxRules.getChildSyntaxRules(index));
					}

					m_indexes.RemoveTail ();
					return field;
				}
				else
				{
					// Without instance data there is no index path, and the field is created with
					// only its definition and this parent.
					return new MVFieldImpl (m_msgSet, m_composite.getField(index), this, null);
				}
			}



			// Public Methods

			public IMVField GetField (int index)
			{
				if (index < 0)
				{
					throw new System.ArgumentOutOfRangeException ("index", index, "Specified index " + index + " is less than zero");
				}
				if (index >= m_composite.NumFields)
				{
					throw new System.ArgumentOutOfRangeException ("index", index, "Specified index " + index + " is too high");			
				}	
				
				// Range checks use the definition's field count, which matches the cache array
				// length. The first request creates the wrapper and later ones reuse it.
				if (m_fields [index] == null)
				{
					m_fields [index] = CreateField (index);
				}

				return m_fields [index];
			}
			
			/// <summary>
			/// Case-insensitive search over the definition's field names. An unknown name throws
			/// ArgumentException rather than returning null.
			/// </summary>
			public IMVField GetField(string name)
			{
				if (name == null || name.Length == 0)
				{
					throw new System.ArgumentException ("Specified name is null or empty");
				}
		
				for (int i= 0; i < m_composite.NumFields; i++)
				{
					if (m_composite.getField(i).name.ToUpper().Equals (name.ToUpper()))
					{
						return GetField (i);
					}
				}

				throw new System.ArgumentException ("The field " + name + " could not be found in this composite");

			}

			/// <summary>
			/// Fails on an out-of-range index with ArgumentOutOfRangeException and on a field
			/// without an equation with InvalidOperationException. Otherwise it generates the
			/// equation text using the field wrapper's name, which may create that wrapper.
			/// </summary>
			public string GetValidationEquation (int fieldIndex)
			{
				if (fieldIndex < 0)
				{
					throw new System.ArgumentOutOfRangeException ("fieldIndex", fieldIndex, "Specified index " + fieldIndex + " is less than zero");
				}
				if (fieldIndex >= m_composite.NumFields)
				{
					throw new System.ArgumentOutOfRangeException ("fieldIndex", fieldIndex, "Specified index " + fieldIndex + " is too high");			
				}	
				ValidationEquation ve = m_composite.getValidationEquation(fieldIndex);
				if (ve == null)
				{
					throw new System.InvalidOperationException ("Specified field does not have a validation equation");
				}
				IMVField field = GetField (fieldIndex);
				return ve.generateEquation(field.Name);
			}

			/// <summary>
			/// Checks the same index range as GetValidationEquation but only tests for presence; it
			/// never creates a field wrapper.
			/// </summary>
			public bool HasValidationEquation (int fieldIndex)
			{
				if (fieldIndex < 0)
				{
					throw new System.ArgumentOutOfRangeException ("fieldIndex", fieldIndex, "Specified index " + fieldIndex + " is less than zero");
				}
				if (fieldIndex >= m_composite.NumFields)
				{
					throw new System.ArgumentOutOfRangeException ("fieldIndex", fieldIndex, "Specified index " + fieldIndex + " is too high");			
				}	
				return (m_composite.getValidationEquation(fieldIndex) != null);
			}


			// Public Properties
			
			public string Name
			{
				get {return m_composite.Name;}
			}

			public string MessageSetName
			{
				get {return m_msgSet.Name;}
			}

			public SeparatorType SeparatorType
			{
				get {return (SeparatorType)m_composite.Separator;}
			}

			public bool FixedWidth 
			{
				get {return m_composite.FixedWidth;}
			}


			public MetaType MetaType
			{
				get {return MetaType.Composite;}
			}
	
			/// <summary>
			/// Throws instead of returning null when the composite has no rules; callers can test
			/// HasSyntaxRules first.
			/// </summary>
			public MVSyntaxRuleCollection SyntaxRules
			{
				get 
				{
					if (m_syntaxRules == null)
					{
						throw new System.InvalidOperationException ("Composite has no syntax rules");
					}

					return m_syntaxRules;
				}
			}



			/// <summary>
			/// Type of this composite.  Only field presence
			/// indicator composites will return a special
			/// separator
			/// </summary>
			public CompositeType CompositeType
			{
				get
				{
					// The type depends only on the definition's field-presence-indicator flag.
					if (!m_composite.HasFieldPresenceIndicators)
					{
						return CompositeType.Normal;
					}
					return CompositeType.FieldPresenceIndicator;
				}
			}
			
			/// <summary>
			/// Calling this on a composite with a type that isn't
			/// FieldPresenceIndicator throws an InvalidOperationException.
			/// </summary>
			public SeparatorType SpecialSeparatorType
			{
				get
				{
					// Normal composites have no special separator. Otherwise the definition's
					// field presence separator is cast to the viewer enum.
					if (CompositeType == CompositeType.Normal)
					{
						throw new System.InvalidOperationException ("Composite does not have a special separator");
					}
					return (SeparatorType)m_composite.FieldPresenceSeparator;
				}
			}

			public String SpecialSeparatorString
			{
				get
				{
					// The check short-circuits, so a Normal composite never evaluates
					// SpecialSeparatorType. Both failure cases throw the same
					// InvalidOperationException.
					if ((CompositeType == CompositeType.Normal) ||
					    (SpecialSeparatorType != SeparatorType.String))
					{
						throw new InvalidOperationException ("Composite does not have a special separator string");
					}

					return m_composite.FieldPresenceString;
				}
			}
		
			/// <summary>
			/// Reads the definition's field array length, the same value as NumFields used by the
			/// range checks.
			/// </summary>
			public int FieldCount 
			{
				get {return m_composite.Fields.Length;}
			}
		
			public MVFieldCollection Fields
			{
				get	{return m_fieldCollection;}
			}
		
			public bool HasSyntaxRules
			{
				get {return (m_syntaxRules != null);}
			}
		}

		#endregion



		#region MVAllowedSeparators

		/// <summary>
		/// Read-only view over a bool array with one entry per separator type, up to and including
		/// _RET.
		/// </summary>
		public sealed class MVAllowedSeparators
		{
			bool[] allowedSeparators;

			internal MVAllowedSeparators(bool[] allowedSeparators)
			{
				this.allowedSeparators = allowedSeparators;
			}

			public bool this[SeparatorType sep]
			{
				get
				{
					// Values below zero or above _RET are rejected; any value in range indexes the
					// array directly, so the array must have at least _RET+1 entries.
					if (sep < 0)
					{
						throw new ArgumentOutOfRangeException("sep", sep, "Specified separator is not valid");
					}
					if (sep > SeparatorType._RET)
					{
						throw new ArgumentOutOfRangeException("sep", sep, "Specified separator is not valid");
					}
					return allowedSeparators[(int)sep];
				}
			}
		}
	}

        #endregion



        #region CompositeDefn

        namespace Definition
	{
		/// <summary>
		/// Definition of one composite: name, separator, fixed-width setting, ID and its fields,
		/// loaded from a stream. Optional syntax rules, per-field validation equations, user data,
		/// flags and field presence settings are present depending on the definition version.
		/// </summary>
		internal sealed class CompositeDefn
		{
			#region DefinitionData members
			private			string						m_sName;
			private			string						m_sSeparator;
			private			SeparatorDefn.SeparatorType	m_eSeparatorType;
			private			Boolean						m_bFixedWidth;
			private			Int32						m_nID;
			private			FieldDefn[]					m_arrFields;
			#endregion


			#region MetaViewer members
			private			MetaElements.IMVComposite			m_metaViewer;
			private			SyntaxRules.SyntaxRules				m_syntaxRules;
			private			ValidationEquation[]				m_arrValidationEquations;
			private			Hashtable							m_mapUserData;
			#endregion

			#region Composite flag bits
			/// <summary>
			/// Bit flags that can be combined. HasVariableFields and HasQuotedStrings test single
			/// bits.
			/// </summary>
			internal enum CompositeFlags {None=0,
										  CompositeHasVariableFields=1,
										  CompositeHasQuotedStrings=2}
			CompositeFlags m_flags;
			#endregion

			#region Field Instances members
			private Boolean m_bFieldPresenceIndicators;
			private SeparatorDefn.SeparatorType m_eFieldPresenceSeparator;
			private string m_sFieldPresenceString;
			#endregion
		
			/// <summary>
			/// Marks the fields along a '/'-separated name path as required. For "A/B", field A of
			/// this composite is marked, then field B inside A's composite. Names match
			/// case-insensitively, and only the first match at each level is used.
			/// </summary>
			internal void SetMessageTypeFieldsAsRequired(string path)
			{
				string	name;

				// See if path is made up of multiple names
				int pos = path.IndexOf('/');

				// Set name to first name in path
				if (pos != -1)
				{
					// Only the text before the first '/' is matched at this level; the rest is
					// passed to the nested composite.
					name = path.Substring(0, pos);
				}
				else
				{
					name = path;
				}

				int i;
				for (i= 0; i < m_arrFields.Length; i++)
				{
					if (name.ToUpper().Equals(m_arrFields[i].name.ToUpper()))
					{
						m_arrFields[i].Required = true;

						// If path is not fully traversed, see if this field is a composite and recurse
						// to the composite to further set it's path
						if ((pos != -1) && (pos < path.Length - 1) && (m_arrFields[i].fieldType == FieldDefn.FieldType.Composite))
						{
							m_arrFields[i].composite.SetMessageTypeFieldsAsRequired(path.Substring(pos + 1));
						}

						// If no field matches, nothing is marked and no error is raised.
						break;
					}
				}
			}

			/// <summary>
			/// Get the name of the composite
			/// </summary>
			internal string Name
			{
				get {return m_sName;}
			}

			/// <summary>
			/// Get the format of the field using a composite separator.
			/// The format of this field - "," for string separated composite fields, " " for fixed composite fields.
			/// </summary>
			internal string SeparatorString
			{
				get {return m_sSeparator;}
			}

			/// <summary>
			/// Gets the type of the separator
			/// </summary>
			internal SeparatorDefn.SeparatorType Separator
			{
				get {return m_eSeparatorType;}
			}

			/// <summary>
			/// Indicates whether this is a fixed width composite
			/// </summary>
			internal Boolean FixedWidth
			{
				get {return m_bFixedWidth;}
			}

			/// <summary>
			/// Gets the number of fields that this composite contains
			/// </summary>
			internal Int32 NumFields
			{
				get {return m_arrFields.Length;}
			}

			/// <summary>
			/// Gets the composite's fields
			/// </summary>
			internal FieldDefn[] Fields
			{
				get {return m_arrFields;}
			}

			internal int ID
			{
				get {return m_nID;}
			}

			internal SyntaxRules.SyntaxRules SyntaxRules
			{
				get {return m_syntaxRules;}
			}

			internal Hashtable UserData
			{
				get {return m_mapUserData;}
			}

			internal SeparatorDefn.SeparatorType FieldPresenceSeparator
			{
				get { return m_eFieldPresenceSeparator; }
			}

			internal string FieldPresenceString
			{
				get { return m_sFieldPresenceString; }
			}

			
			/// <summary>
			/// Defaults before Load: no flags, RET for both separator types, not fixed width, ID 0,
			/// and no field presence indicators.
			/// </summary>
			internal CompositeDefn()
			{
				m_flags = CompositeFlags.None;
				m_eSeparatorType = m_eFieldPresenceSeparator = SeparatorDefn.SeparatorType.RET;
				m_bFixedWidth = false;
				m_nID = 0;
				m_bFieldPresenceIndicators = false;
			}

			// Used by the loader
			internal void Load(MessageSetDefn msgset, DefinitionStream stream, int version, Dravonix.Utils.MultiMap updatefieldmap)
			{
				
				// Reads the fixed header in order: name, separator string, separator type,
				// fixed-width flag, ID. The field count and fields follow, and the read order must
				// match the stream layout.
				m_sName = stream.ReadString();
				m_sSeparator = stream.ReadString();
				m_eSeparatorType = (SeparatorDefn.SeparatorType)stream.ReadInt();
				m_bFixedWidth = stream.ReadBoolean();
				m_nID = stream.ReadInt();

				// Read fields
				int fieldCount = stream.ReadInt();
				// A negative count throws InvalidFileException before any array is allocated; zero
				// gives an empty field array.
				if (fieldCount < 0)
				{
					throw new Dravonix.Symphonia3.InvalidFileException("Invalid field count in composite definition");
				}
				m_arrFields = new FieldDefn[fieldCount];
				for (int i = 0; i < fieldCount; i++)
				{
					m_arrFields[i] = new FieldDefn();
					
					m_arrFields[i].Load(msgset, stream, version, updatefieldmap);
				}//for fields

				// Syntax rules exist only from definition version 848; a false flag, or a failed
				// load, leaves them null.
				if (version >= 848)
				{
					// Syntax rules
					if (stream.ReadBoolean())
					{
						m_syntaxRules = new SyntaxRules.SyntaxRules();
						if (!m_syntaxRules.Load(msgset, stream, version))
						{
							m_syntaxRules = null;
						}
					}
				}

				if (version >= 852)
				{
					// Validation equations
					int cEqns = stream.ReadSmallInt();
					
					// The equation array is allocated only when at least one equation follows, so
					// with zero equations it stays null and getValidationEquation returns null for
					// every field.
					if (cEqns > 0)
					{
						m_arrValidationEquations = new ValidationEquation[fieldCount];
					}
					for (int i= 0; i < cEqns; i++)
					{
						ValidationEquation	equation = new ValidationEquation();
						equation.Load(stream, version, null);

						// Each equation carries its own field index, which must be in
						// 0..fieldCount-1; otherwise InvalidFileException is thrown. A later
						// equation for the same index replaces an earlier one.
						if (equation.m_nIndex < 0 || equation.m_nIndex >= m_arrValidationEquations.Length)
						{
							throw new Dravonix.Symphonia3.InvalidFileException("Invalid field index in composite validation equation");
						}

						m_arrValidationEquations[equation.m_nIndex] = equation;
					}
				}
				

				// User Defined Data
				if (version >= 855)
				{
					// User data is a small-int key mapped to a wide string. The map is created
					// only when there is at least one entry, so UserData is null otherwise.
					int numEntries = stream.ReadSmallInt();
					if (numEntries > 0)
					{
						m_mapUserData = new Hashtable(numEntries);
						for (int i= 0; i < numEntries; i++)
						{
							int key = stream.ReadSmallInt();
							string simpVal = stream.ReadWideString();
							m_mapUserData[key] = simpVal;
						}
					}
				}
				
				if (version >= 857)
				{
					// From version 857 the flags are stored directly in the stream.
					m_flags = (CompositeFlags)stream.ReadInt();
				}
				else if (version >= 848 && version < 857)
				{
					// For versions 848 to 856 the flags are derived instead: the variable-fields
					// bit is set if any field has the Variable data type, stopping at the first
					// one. Below 848 the flags stay None.
					for (int i= 0; i < fieldCount; i++)
					{
						if (FieldDefn.DataType.Variable == m_arrFields[i].dataType)
						{
							m_flags |= (CompositeFlags.CompositeHasVariableFields);
							break;
						}
					}
				}
				
				if (version >= 865)
				{
					// The separator and string are present in the stream only when the indicator
					// flag is true.
					m_bFieldPresenceIndicators = stream.ReadBoolean();
					if (m_bFieldPresenceIndicators)
					{
						m_eFieldPresenceSeparator = (SeparatorDefn.SeparatorType)stream.ReadInt();
						m_sFieldPresenceString = stream.ReadWideString();
					}
				}


			}

			/// <summary>
			/// Initializes the meta viewer information.  Must be called after load is called
			/// </summary>
			internal void InitializeMetaViewer(MetaElements.IMVComposite pMeta)
			{
				// Links each field to its viewer only when the names at the same position are
				// equal, compared by exact case; mismatched positions are skipped.
				m_metaViewer = pMeta;
			
			
				for (int i = 0; i < m_arrFields.Length; i++)
				{
					if (m_arrFields[i].name == m_metaViewer.Fields[i].Name)
					{
						m_arrFields[i].InitializeMetaViewer(m_metaViewer.Fields[i]);
					}
				}
				// Runs after the meta viewer is set, so nested composites can tell from
				// m_metaViewer whether their flag is already initialized.
				InitQuotedStringFlag();
				return;
			}

			/// <summary>
			/// Sets the quoted-string bit if any field is a quoted string: a basic field whose type
			/// is QuotedString, a Custom type with a QuotedString base, or an Array of either. A
			/// nested composite containing one also counts. The search returns at the first hit,
			/// and the bit is only ever added.
			/// </summary>
			private void InitQuotedStringFlag()
			{
				for (int i = 0; i < m_arrFields.Length; i++)
				{
					if (FieldDefn.FieldType.Basic == m_arrFields[i].fieldType)
					{
						if (FieldDefn.DataType.QuotedString == m_arrFields[i].dataType ||
						   (FieldDefn.DataType.Custom == m_arrFields[i].dataType && FieldDefn.DataType.QuotedString == m_arrFields[i].primitiveType.BaseType) ||
						   (FieldDefn.DataType.Array == m_arrFields[i].dataType && (FieldDefn.DataType.QuotedString == m_arrFields[i].arrayType.DataType ||
						                                                           (FieldDefn.DataType.Custom == m_arrFields[i].arrayType.DataType &&
						                                                            FieldDefn.DataType.QuotedString == m_arrFields[i].arrayType.PrimitiveType.BaseType))))
						{
							m_flags |= (CompositeFlags.CompositeHasQuotedStrings);
							return;
						}
					}
					if (FieldDefn.FieldType.Composite == m_arrFields[i].fieldType)
					{
						// A nested composite with its meta viewer set has already computed its
						// flag, so that value is read directly.
						if (m_arrFields[i].composite.m_metaViewer != null)
						{
							if (m_arrFields[i].composite.HasQuotedStrings)
							{
								m_flags |= (CompositeFlags.CompositeHasQuotedStrings);
								return;
							}
						}
						else
						{
							// Otherwise the nested flag is computed first, recursing as deep as
							// the composites are nested.
							m_arrFields[i].composite.InitQuotedStringFlag();
							if (m_arrFields[i].composite.HasQuotedStrings)
							{
								m_flags |= (CompositeFlags.CompositeHasQuotedStrings);
								return;
							}
						}
					}
				}
			}

			/// <summary>
			/// For internal use only
			/// </summary>
			internal void setMessageTypeFieldsAsRequired(IntList lstIndexes, int nPos)
			{
				// Walks a list of field indexes from position nPos. For [2, 0] starting at 0,
				// field 2 must be a composite, and field 0 inside it is marked required.
				int nIndex = lstIndexes[nPos];
				nPos++;

				// Each index must fall within this composite's fields; otherwise the file is
				// treated as invalid.
				if (nIndex < 0 || nIndex >= m_arrFields.Length)
				{
					throw new Dravonix.Symphonia3.InvalidFileException("Invalid composite index in indexed message type field");
				}

				// The last index in the list marks its field as required and ends the walk.
				if (lstIndexes.Count == nPos)
				{
					m_arrFields[nIndex].Required = true;
					return;
				}

				// Any index before the last must name a composite field so the walk can go on.
				if (m_arrFields[nIndex].fieldType != FieldDefn.FieldType.Composite)
				{
					throw new Dravonix.Symphonia3.InvalidFileException("Expected a nested composite in indexed message type field");
				}

				m_arrFields[nIndex].composite.setMessageTypeFieldsAsRequired(lstIndexes, nPos);
			}

			internal FieldDefn getField(int nIndex)
			{
				return m_arrFields[nIndex];
			}

		
			internal ValidationEquation getValidationEquation(int fieldIndex)
			{
				// Returns null when no equations were loaded or the index is past the array, so
				// callers test for null rather than catching.
				if (m_arrValidationEquations != null && fieldIndex < m_arrValidationEquations.Length)
				{
					return m_arrValidationEquations[fieldIndex];
				}
				return null;
			}
			

			internal bool HasVariableFields
			{
				// True only when the variable-fields bit is set, whether it was read from the
				// stream or derived during Load.
				get { return m_flags != CompositeFlags.None && (CompositeFlags.CompositeHasVariableFields == (m_flags & CompositeFlags.CompositeHasVariableFields)); }
			}

			/// <summary>
			/// Return true if the composite contains a field who's last output is a field presence indicator
			/// </summary>
			internal bool HasFieldPresenceIndicators
			{
				get
				{
					return m_bFieldPresenceIndicators;
				}
			}
			internal bool HasQuotedStrings
			{
				// True only when InitQuotedStringFlag has set the bit, or when the bit was part of
				// the flags read during Load.
				get {return m_flags != CompositeFlags.None && (CompositeFlags.CompositeHasQuotedStrings == (m_flags & CompositeFlags.CompositeHasQuotedStrings));}
			}

		}

        #endregion
    }
}
