/*
 * Adapts a MessageItemDefn into the meta-view interfaces for one item of a message set, which may
 * be a segment, a segment group or a nested message set. Type-specific views are created on first
 * access and cached. Each accessor checks m_item.type first and throws InvalidOperationException
 * when asked for a view of another kind. For segment items the class also serves as the
 * IMVMatchListCollection behind its MVMatchListCollection, building match-list entries one at a
 * time, and it gives access to per-field validation equations.
 */
using System;
using Dravonix.Symphonia3.Parser;
using Dravonix.Symphonia3.Definition;
namespace Dravonix.Symphonia3.MetaElements {
	internal sealed class MVMessageItemImpl:IMVMessageItem, IMVMessageElement, IMVMatchListCollection {
		MVMessageSetImpl m_msgSet;
		MessageItemDefn m_item;
		MVSegmentImpl m_segment;
		MVSegmentGroupImpl m_segmentGroup;
		MVMessageSetImpl m_itemMsgSet;
		/// <summary>
		/// One slot per definition match, filled on demand by GetMatchListEntry; null when the item
		/// is not a segment or has no matches.
		/// </summary>
		MVMatchListEntryImpl[] m_matchList;
		/// <summary>
		/// Created together with m_matchList, so MatchList returns null for a segment item without
		/// matches.
		/// </summary>
		MVMatchListCollection m_matchCollection;

		public string Name {
			get {return m_item.name;}
		}

		public string MessageSetName {
			get {return m_msgSet.Name;}
		}

		public bool Required {
			get {return m_item.required;}
		}

		public int MinRepeats {
			get {return m_item.minRepeats;}
		}

		public int MaxRepeats {
			get {return m_item.maxRepeats;}
		}

		public bool Hidden {
			get {return m_item.hidden;}
		}

		public MessageItemType MessageItemType {
			get {return m_item.type;}
		}

		/// <summary>
		/// Maps the item type onto MetaType; any type other than the three handled falls back to
		/// Group.
		/// </summary>
		public MetaType MetaType {
			get {
				switch (m_item.type) {
					case MessageItemType.Segment:
						return MetaType.Segment;
					case MessageItemType.Group:
						return MetaType.Group;
					case MessageItemType.MessageSet:
						return MetaType.MessageSet;
				}
				return MetaType.Group;
			}
		}

		/// <summary>
		/// Items with instance data or syntax rules get their own MVSegmentImpl built with this
		/// item. Otherwise the segment the message set returns for that name is used. Either result
		/// is cached.
		/// </summary>
		public IMVSegment Segment {
			get {
				if (m_item.type != MessageItemType.Segment) {
					throw new InvalidOperationException ("Message item is not a segment");
				}
				if (m_segment == null) {
					if (m_item.instances.IsAnyInstanceData || m_item.SyntaxRules != null) {
						m_segment = new MVSegmentImpl (m_msgSet, m_item.segment, m_item);
					} else {
						m_segment = ((MVSegmentImpl) m_msgSet.GetSegment (m_item.segment.Name));
					}
				}
				return m_segment;
			}
		}

		public IMVSegmentGroup SegmentGroup {
			get {
				if (m_item.type != MessageItemType.Group) {
					throw new InvalidOperationException ("Message item is not a segment group");
				}
				if (m_segmentGroup == null) {
					m_segmentGroup = new MVSegmentGroupImpl (m_msgSet, m_item.segmentGroup);
				}
				return m_segmentGroup;
			}
		}

		/// <summary>
		/// Resolved by name through the viewer of the owning message set, then cached.
		/// </summary>
		public IMVMessageSet MessageSet {
			get {
				if (m_item.type != MessageItemType.MessageSet) {
					throw new InvalidOperationException ("Message item is not a message set");
				}
				if (m_itemMsgSet==null) {
					m_itemMsgSet= ((MVMessageSetImpl) m_msgSet.MetaViewer.GetMessageSet (m_item.messageSet.name));
				}
				return m_itemMsgSet;
			}
		}

		/// <summary>
		/// A segment item with no matches returns 0 here instead of throwing.
		/// </summary>
		public int MatchListEntryCount {
			get {
				if (m_item.type != MessageItemType.Segment) {
					throw new InvalidOperationException ("Only segment message items have match-lists");
				}
				if (m_matchList == null) {
					return 0;
				}
				return m_matchList.Length;
			}
		}

		/// <summary>
		/// Throws rather than returning null when no rule exists, so check HasSituationalRule
		/// first.
		/// </summary>
		public string SituationalRule {
			get {
				if (m_item.m_situationalRule != null) {
					return m_item.m_situationalRule.generateEquation ();
				}
				throw new InvalidOperationException ("Message item does not have a situational rule");
			}
		}

		/// <summary>
		/// Only the match array and collection are created here; the entries themselves are built
		/// on demand.
		/// </summary>
		internal MVMessageItemImpl (MVMessageSetImpl msgSet, MessageItemDefn item) {
			m_msgSet = msgSet;
			m_item = item;
			if (item.type == MessageItemType.Segment && m_item.matches.Length != 0) {
				m_matchList=new MVMatchListEntryImpl [m_item.matches.Length];
				m_matchCollection=new MVMatchListCollection (this);
			}
		}

		/// <summary>
		/// Checks the index against MatchListEntryCount, then builds and caches the entry for that
		/// match on first request. For a segment with no matches, every index counts as too high.
		/// </summary>
		public IMVMatchListEntry GetMatchListEntry (int index) {
			if (m_item.type != MessageItemType.Segment) {
				throw new InvalidOperationException ("Only segment message items have match-lists");
			}
			if (index < 0) {
				throw new ArgumentOutOfRangeException ("index", index, "Specified index " + index + " is less than zero");
			}
			if (index >= MatchListEntryCount) {
				throw new ArgumentOutOfRangeException ("index", index, "Specified index " + index + " is too high");
			}
			if (m_matchList [index] == null) {
				m_matchList [index] = new MVMatchListEntryImpl (m_item.matches [index]);
			}
			return m_matchList [index];
		}

		public MVMatchListCollection MatchList {
			get {
				if (m_item.type != MessageItemType.Segment) {
					throw new InvalidOperationException ("Only segment message items have match-lists");
				}
				return m_matchCollection;
			}
		}

		/// <summary>
		/// fieldIndex must lie in 0 to NumFields-1 of the item's segment definition.
		/// </summary>
		public bool HasValidationEquation(int fieldIndex) {
			if (m_item.type != MessageItemType.Segment) {
				throw new InvalidOperationException ("Only segment message items have validation equations");
			}
			if (fieldIndex<0) {
				throw new ArgumentOutOfRangeException ("fieldIndex", fieldIndex, "Specified field index "+fieldIndex + " is less than zero");
			}
			if (fieldIndex>=m_item.segment.NumFields) {
				throw new ArgumentOutOfRangeException ("fieldIndex", fieldIndex, "Specified field index "+fieldIndex + " is too high");
			}
			return m_item.getValidationEquation(fieldIndex)!=null;
		}

		/// <summary>
		/// The equation text is generated with the field name taken from the Segment view, so this
		/// call also creates that view if needed. Throws if the field has no equation.
		/// </summary>
		public string GetValidationEquation(int fieldIndex) {
			if (m_item.type != MessageItemType.Segment) {
				throw new InvalidOperationException ("Only segment message items have validation equations");
			}
			if (fieldIndex<0) {
				throw new ArgumentOutOfRangeException ("fieldIndex", fieldIndex, "Specified field index "+fieldIndex + " is less than zero");
			}
			if (fieldIndex>=m_item.segment.NumFields) {
				throw new ArgumentOutOfRangeException ("fieldIndex", fieldIndex, "Specified field index "+fieldIndex + " is too high");
			}
			ValidationEquation ve=m_item.getValidationEquation(fieldIndex);
			if (ve == null) {
				throw new InvalidOperationException ("Specified field does not have a validation equation");
			}
			IMVField field=Segment.Fields [fieldIndex];
			return ve.generateEquation (field.Name);
		}

		public bool HasSituationalRule {
			get {
				return m_item.m_situationalRule != null;
			}
		}
	}
}
