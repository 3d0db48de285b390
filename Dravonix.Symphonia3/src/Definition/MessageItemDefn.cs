/*
 * Describes one item of a message structure: a segment, a nested segment group or an embedded
 * message set, as selected by type. Load reads the item from the definition stream in a fixed
 * order. Version thresholds decide which optional parts are present. Load records the item by
 * unique ID in the shared mapItems table and recurses into group children. Update later resolves
 * message-set references that were not yet loaded when Load ran. InitializeMetaViewer attaches the
 * viewer object, and the MetaData property builds a description lazily from the loaded fields.
 */
namespace Dravonix.Symphonia3.Definition
{
	using System;
	using System.Collections;
	using Dravonix.Symphonia3.MessageComponents;
	using Dravonix.Symphonia3.MetaElements;
	using Dravonix.Symphonia3.Definition.SyntaxRules;
	using Dravonix.Utils;

	/// <summary>
	/// Definition of a message item: a segment, a segment group or an embedded message set.
	/// </summary>
	/// <include file='Definitions.xmldoc' path='MessageItemDefn/overall/*'/> 
	internal sealed class MessageItemDefn
	{
		/// <summary>
		/// Read only for message-set items; it holds the ID of the referenced set and is compared
		/// with each warehouse set's _ID.
		/// </summary>
		private int _ID;
		internal bool required;
		internal bool hidden;
		/// <summary>
		/// Load raises this to 1 when the item is required and no minimum was read.
		/// </summary>
		internal int minRepeats;
		internal int maxRepeats;
		internal string name;
		internal MessageItemType type;
		internal SegmentDefn segment;
		internal SegmentGroupDefn segmentGroup;
		internal MessageSetDefn messageSet;
		internal FieldInstancesControl instances;
		internal MatchDefn[] matches;
		internal IMVMessageItem m_pMetaViewer;
		/// <summary>
		/// Indexed by field position in the segment. Only segment items allocate it, with one slot
		/// per field, and slots without an equation stay null.
		/// </summary>
		internal ValidationEquation[] m_validationEquations;
		internal Hashtable mapUserData;
		internal BooleanExpression m_situationalRule;
		internal MessageSetDefn m_ourMsgSet;
		private MetaData m_meta;

		internal SyntaxRules.SyntaxRules m_syntaxRules;

		/// <summary>
		/// Gets the syntax rules for this item.
		/// </summary>
		/// <include file='Definitions.xmldoc' path='MessageItemDefn/SyntaxRules/*'/>
		internal SyntaxRules.SyntaxRules SyntaxRules
		{
			get { return m_syntaxRules; }
		}

		/// <summary>
		/// Gets the meta data describing this item, created on first use.
		/// </summary>
		internal MetaData MetaData
		{
			get
			{
				// Locking on this instance keeps the lazy build from running twice when several
				// threads read the property at once.
				lock(this)
				{
					if (m_meta == null)
					{
						m_meta = new MetaData();
						m_meta.SetName(name);
						m_meta.SetMinLength(0);
						m_meta.SetMaxLength(0);
						m_meta.SetRequired(required);
						m_meta.SetHidden(hidden);
						m_meta.SetDataType(DataType.Invalid);

						switch (type)
						{
							case MessageItemType.Segment:
								m_meta.SetType(MetaType.Segment);
								m_meta.SetNumChildren(segment.NumFields);
								m_meta.SetMinRepeat(1);
								m_meta.SetMaxRepeat(1);
								m_meta.SetChoiceGroup(false);
								// When the segment carries field-instance data, a new viewer bound
								// to this item is built; otherwise the segment's shared viewer is
								// reused.
								if (segment.HasInstances)
									m_meta.SetMetaElement(new MVSegmentImpl(m_ourMsgSet.m_pMetaViewer, segment, this));
								else
									m_meta.SetMetaElement(segment.MetaViewer);
								break;

							case MessageItemType.MessageSet:
								m_meta.SetType(MetaType.MessageSet);
								m_meta.SetNumChildren(0);
								m_meta.SetMinRepeat(minRepeats);
								m_meta.SetMaxRepeat(maxRepeats);
								m_meta.SetChoiceGroup(false);
								m_meta.SetMetaElement(messageSet.m_pMetaViewer);
								break;

							// The child count comes from the group's item array. The repeat range
							// is fixed at 1..1, as for segments; only message sets report
							// minRepeats and maxRepeats.
							case MessageItemType.Group:
								m_meta.SetType(MetaType.Group);
								m_meta.SetNumChildren(segmentGroup.items.Length);
								m_meta.SetMinRepeat(1);
								m_meta.SetMaxRepeat(1);
								m_meta.SetChoiceGroup(segmentGroup.choiceGroup);
								m_meta.SetMetaElement(segmentGroup.m_pMetaViewer);
								break;
						}
					}
					return m_meta;
				}
			}
		}

		internal MessageItemDefn()
		{
			hidden = false;
			required = false;
			minRepeats = 0;
			maxRepeats = 0;
		}

		internal MessageItemDefn m_parentItem;

		/// <summary>
		/// The Read calls must follow the exact order of the stream layout, and parts that older
		/// files lack are skipped by version checks. The same mapItems table is passed down into
		/// nested groups, so it collects items at every depth.
		/// </summary>
		internal void Load(MessageSetDefn msgset, MessageItemDefn parent, DefinitionStream stream, int version, 
			Hashtable mapItems)
		{
			m_parentItem = parent;
			
			m_ourMsgSet = msgset;

			required = stream.ReadBoolean();

			minRepeats = stream.ReadInt();
			maxRepeats = stream.ReadInt();

			if(version >= 851)
			{
				// read unique ID.  used for unique identification of this msgItem so
				// that it can be used by composite vf info
				int nUniqueId = stream.ReadInt();
				// A later item with the same ID replaces the earlier entry.
				mapItems[nUniqueId] = this;
			}

			name = stream.ReadString();

			if(version >= 516)
				hidden = stream.ReadBoolean();

			type = (MessageItemType) stream.ReadInt();

			// set minRepeats to 1, if it is required and repeats & minRepeats are not set
			if (required && minRepeats == 0)
				minRepeats = 1;
               
			switch (type)
			{
				case MessageItemType.Segment:
					// The segment is looked up in msgset.segmentmap by the ID read here, so
					// segments must already be loaded. A missing ID gives null, and the NumFields
					// access that follows then throws.
					segment = (SegmentDefn)msgset.segmentmap[stream.ReadInt()];
					

					// Initialize the rules array
					m_validationEquations = new ValidationEquation[segment.NumFields];

					instances = FieldInstancesControl.createFieldInstances(segment);

					// From version 785, per-item field-instance data follows. Reading it marks the
					// shared segment definition as having instances, and MetaData uses that mark
					// to choose a per-item viewer.
					if(version > 784)
					{
						IntList list = new IntList();
						LoadInstanceData(stream, list, segment.Fields, version);
						segment.HasInstances = true;
					}

					if(version >= 816)
					{
						int nMatches = stream.ReadInt();
						matches = new MatchDefn[nMatches];
						for (int i = 0; i < nMatches; i++)
						{
							matches[i] = new MatchDefn();
							matches[i].Load(stream, version);
						}
					}
					else
					{
						matches = new MatchDefn[0];
					}

					if(version >= 848)
					{
						bool hasSyntaxRule = stream.ReadBoolean();
						// The rules are kept only if their Load succeeds; they are then merged
						// with the segment's own rules over its fields, and otherwise dropped.
						if(hasSyntaxRule && null != (m_syntaxRules = new SyntaxRules.SyntaxRules()))
						{
							if(m_syntaxRules.Load(msgset, stream, version))
								m_syntaxRules.Amalgamate(segment.SyntaxRules, segment.Fields);
							else
								m_syntaxRules = null;
						}
					}

					if(version >= 852)
					{
						// Each equation names its field index. It fills that slot and flags the
						// field, so an index beyond the segment's field count throws.
						int nNumEquations = stream.ReadSmallInt();
						for(int i = 0; i < nNumEquations; ++i)
						{
							ValidationEquation pEquation = new ValidationEquation();
							pEquation.Load(stream, version, this);

							int nIndex = pEquation.m_nIndex;
							m_validationEquations[nIndex] = pEquation;
							segment.getField(nIndex).HasValidationEquation = true;
						}
					}
					break;
				
				case MessageItemType.MessageSet:
					_ID = stream.ReadInt();
					// The referenced set is matched by ID among the sets loaded so far. If it is
					// not found, messageSet stays null until Update resolves it.
					for (int i = 0; i < msgset.warehouse.messageSets.Length; i++)
					{
						if (msgset.warehouse.messageSets[i] != null && msgset.warehouse.messageSets[i]._ID == _ID)
						{
							messageSet = msgset.warehouse.messageSets[i];
							break;
						}
					}
					// Only segment items read match definitions; other kinds get an empty array
					// rather than null.
					matches = new MatchDefn[0];
					break;
				
				case MessageItemType.Group:
					segmentGroup = new SegmentGroupDefn();
					// The group loads its children with the same msgset, stream and mapItems, and
					// passes this item as their parent.
					segmentGroup.Load(msgset, this, stream, version, mapItems);
					matches = new MatchDefn[0];
					break;
			}

			if(version >= 855)
			{
				// User data maps small integer keys to wide strings; the table stays null when the
				// count is zero.
				int nNumPairs = stream.ReadSmallInt();
				if(nNumPairs > 0)
				{
					mapUserData = new Hashtable(nNumPairs);
					for(int i = 0; i < nNumPairs; ++i)
					{
						int key = stream.ReadSmallInt();
						string value = stream.ReadWideString();
						mapUserData[key] = value;
					}
				}
			}

			if(version >= 856)
			{
				bool hasSituationalRule = stream.ReadBoolean();
				if(hasSituationalRule)
				{
					m_situationalRule = new BooleanExpression();
					m_situationalRule.Load(stream, version);
				}
			}
		}

		internal void InitializeMetaViewer(IMVMessageItem meta)
		{
			// A null viewer is rejected. For groups, the viewer's SegmentGroup part is handed on
			// to the group definition.
			if (meta == null)
			{
				throw new ArgumentException();
			}

			m_pMetaViewer = meta;
			if(type == MessageItemType.Group)
			{
				segmentGroup.InitializeMetaViewer(m_pMetaViewer.SegmentGroup);
			}
		}

		/// <summary>
		/// Runs after all message sets are known. It fills message-set references that Load left
		/// null and recurses into group children, so nested items are resolved too; segment items
		/// need nothing here.
		/// </summary>
		internal void Update(MessageWarehouseDefn warehouse)
		{
			switch (type)
			{
				case MessageItemType.MessageSet:
					if (messageSet == null)
					{
						for (int i = 0; i < warehouse.messageSets.Length; i++)
						{
							if (warehouse.messageSets[i]._ID == _ID)
							{
								messageSet = warehouse.messageSets[i];
								break;
							}
						}
					}
					break;

				case MessageItemType.Group:
					for (int i = 0; i < segmentGroup.items.Length; i++)
					{
						segmentGroup.items[i].Update(warehouse);
					}
					break;
			} 
		}


		/// <summary>
		/// Reads field-instance overrides recursively. indexes is a path stack of field positions:
		/// each entry pushes its field index, composites recurse into their child fields, and the
		/// index is popped afterward. Each addFieldInstance call therefore receives the full path
		/// from the segment down, and a negative index ends the current level.
		/// </summary>
		private void LoadInstanceData(DefinitionStream stream, Dravonix.Utils.IntList indexes,
			FieldDefn[] fields, int version)
		{
			// dataFlags, required, defaultValue, formatter
			bool req = false, hid = false;
			FieldInstancesControl.DataFlags nDataFlags = FieldInstancesControl.DataFlags.None;

			string defaultValue = null;
			string formatter = null;
			string valTable = null;

			// minlength & maxlength
			int nMinLength = 0, nMaxLength = 0;

			// From version 801, each level starts with a header of flags for the level itself. It
			// is recorded against the current path, which is empty at the top, only when some flag
			// is set.
			if(version >= 801)
			{
				// At version 871 and later the flags are a short; earlier files store a byte.
				if (version >= 871)
					nDataFlags = (FieldInstancesControl.DataFlags)stream.ReadShort();
				else
					nDataFlags = (FieldInstancesControl.DataFlags)stream.ReadByte();

				if((nDataFlags & FieldInstancesControl.DataFlags.Required) != 0)
					req = stream.ReadBoolean();

				if((nDataFlags & FieldInstancesControl.DataFlags.Hidden) != 0)
					hid = stream.ReadBoolean();

				// Situational fields support
				BooleanExpression pCondition = null;
				if(version >= 868 && (nDataFlags & FieldInstancesControl.DataFlags.Condition) != 0)
				{
					// The condition must be preceded by a true marker; false makes loading stop
					// with InvalidFileException.
					bool bC = stream.ReadBoolean();
					if(!bC)
						throw new InvalidFileException("Invalid situational field instances data");

					pCondition = new BooleanExpression();
					pCondition.Load(stream, version);
				}

				if(version >= 871 && (nDataFlags & FieldInstancesControl.DataFlags.MinLength) != 0)
					nMinLength = stream.ReadInt();
				if(version >= 871 && (nDataFlags & FieldInstancesControl.DataFlags.MaxLength) != 0)
					nMaxLength = stream.ReadInt();

				if(nDataFlags != FieldInstancesControl.DataFlags.None)
				{
					instances.addFieldInstance(indexes, nDataFlags, null, null,
						null, req, hid, pCondition, null, nMinLength, nMaxLength);
				}
			}

			int n;
			// Example: index 3 then -1, where field 3 is a composite holding an entry for its
			// child 1 and its own -1. The path grows to [3], the recursion adds an instance at
			// [3,1], and the path returns to [3] and then [] before -1 ends this level.
			while ((n = stream.ReadInt()) >= 0)
			{
				indexes.AddTail(n);
				req = stream.ReadBoolean();

				// n must be a valid index into the field array of this level.
				if (fields[n].fieldType == FieldDefn.FieldType.Composite)
				{
					LoadInstanceData(stream, indexes, fields[n].composite.Fields, version);
				}
				else
				{
					if(version >= 871)
						nDataFlags = (FieldInstancesControl.DataFlags)stream.ReadShort();
					else
						nDataFlags = (FieldInstancesControl.DataFlags)stream.ReadByte();

					// From version 832, default and formatter text are stored as wide strings.
					if((nDataFlags & FieldInstancesControl.DataFlags.DefaultValue) != 0)
					{
						if(version >= 832)
							defaultValue = stream.ReadWideString();
						else
							defaultValue = stream.ReadString();
					}

					if((nDataFlags & FieldInstancesControl.DataFlags.Formatter) != 0)
					{
						if(version >= 832)
							formatter = stream.ReadWideString();
						else
							formatter = stream.ReadString();
					}

					if((nDataFlags & FieldInstancesControl.DataFlags.ValidationTable) != 0)
					{
						valTable = stream.ReadString();
					}

					if((nDataFlags & FieldInstancesControl.DataFlags.Required) != 0)
						req = stream.ReadBoolean();

					if((nDataFlags & FieldInstancesControl.DataFlags.Hidden) != 0)
						hid = stream.ReadBoolean();

					// Situational fields support
					BooleanExpression condition = null;
					if(version >= 868 && (nDataFlags & FieldInstancesControl.DataFlags.Condition) != 0)
					{
						bool bC = stream.ReadBoolean();
						if(!bC)
							throw new InvalidFileException("Invalid situational field instance data");

						condition = new BooleanExpression();
						condition.Load(stream, version);
					}

					// advanced validation
					AdvancedValidation adv = null;
					if(version >= 868 && (nDataFlags & FieldInstancesControl.DataFlags.AdvancedValidation) != 0)
					{
						adv = new AdvancedValidation();
						adv.Load(stream, version);
					}

					if(version >= 871 && (nDataFlags & FieldInstancesControl.DataFlags.MinLength) != 0)
						nMinLength = stream.ReadInt();
					if(version >= 871 && (nDataFlags & FieldInstancesControl.DataFlags.MaxLength) != 0)
						nMaxLength = stream.ReadInt();

					instances.addFieldInstance(indexes, nDataFlags, defaultValue, formatter, valTable,
						req, hid, condition, adv, nMinLength, nMaxLength);
				}

				indexes.RemoveTail();
			}
		}

		internal ValidationEquation getValidationEquation(int fieldIndex)
		{
			// Returns null when the field has no equation. Only segment items allocate the array.
			return m_validationEquations[fieldIndex];
		}
	}
}
