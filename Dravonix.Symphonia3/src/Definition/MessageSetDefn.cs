/*
 * Builds the in-memory definition of one message set by reading its records from a
 * DefinitionStream in a fixed order: header flags, separators, message-type field paths,
 * validation tables, composites, segments, messages, user data and validation error settings. Each
 * record kind is kept in an array and also in a lookup table keyed by name, ID or tag, so that
 * later records can resolve references to earlier ones, such as composite fields pointing at
 * composites. Some values exist only in newer stream formats and are read only when the version
 * passed in is high enough, so the read order here must match the writer exactly. After loading,
 * InitializeMetaViewer pairs each composite, segment and message with the meta viewer entry at the
 * same index.
 */
using System;
using System.IO;
using System.Collections;
using Dravonix.Symphonia3.MetaElements;
using Dravonix.Utils;

namespace Dravonix.Symphonia3.Definition {
    internal sealed class MessageSetDefn {
        internal int			_ID;
        internal String			name;
        internal bool			fixedWidth;
        internal bool			useParentSeparators;
        internal bool			trimSegments;
        internal SeparatorDefn[]		separators;
        internal MessageDefn[]		messages;
        internal CompositeDefn[]		composites;
        internal SegmentDefn[]		segments;
        internal ValidationTableDefn[]	validationTables;
        internal MessageWarehouseDefn	warehouse;
        internal Path[]  messageTypeFields;
        internal int        numHeaderSegments;
        internal bool       ignoreExtraComponents;
        internal bool       includeSeparatorsInLength;
        internal bool       useParentVErrSettings;
        /// <summary>
        /// Settings read from the stream come first; Load then pads the list with default settings
        /// until it holds 53 entries.
        /// </summary>
        ArrayList           m_arVErrSettingDefns;
        internal int        ErrorSettingCount { get { return m_arVErrSettingDefns.Count; } }// number of error settings

        internal  TagMap			    tagmap;
        internal  MsgMap_t              msgmap;
        internal Hashtable validationmap;
        internal Hashtable segmentmap;
        internal Hashtable compositemap;
        internal MVMessageSetImpl m_pMetaViewer;
        internal Hashtable		mapUserData;

        // Constructor /////////////////////////////////////////////////////////////////

        internal MessageSetDefn() {
            messages				= null;
            tagmap 					= new TagMap();
            msgmap					= new MsgMap_t();
            validationmap			= new Hashtable(25);
            segmentmap				= new Hashtable(100);
            compositemap			= new Hashtable(200);
            includeSeparatorsInLength = true;
            mapUserData = null;
        }

        // Public Methods //////////////////////////////////////////////////////////////

        internal void Load(MessageWarehouseDefn warehouse,	DefinitionStream stream, int version,
            ArrayList lstMessagesToGenerateFSM) {
            int				i = 0;
            // Every read below consumes the stream in sequence, so adding, removing or reordering
            // a read shifts all later values. The warehouse reference is stored before any child
            // Load receives this object.
            this.warehouse			= warehouse;

            name					= stream.ReadString();
            fixedWidth				= stream.ReadBoolean();
            stream.ReadBoolean();
            trimSegments			= stream.ReadBoolean();
            useParentSeparators		= false;

            // Older streams skip these reads and keep the defaults: false here, false for
            // ignoreExtraComponents, and true for includeSeparatorsInLength.
            if (version >= 514) {
                useParentSeparators = stream.ReadBoolean();
            }

            if (version >= 804) {
                ignoreExtraComponents = stream.ReadBoolean();
            }

            if (version >= 817) {
                includeSeparatorsInLength = stream.ReadBoolean();
            }

            _ID						= stream.ReadInt();

            int num_separators		= stream.ReadInt();
            // The array always has 22 slots, whatever count the stream gives. Slots past the
            // stored count are created and marked Unused, so code that indexes separators by
            // position never meets null.
            separators				= new SeparatorDefn [22];

            for (i = 0; i < 22; i++) {
                separators[i]		= new SeparatorDefn();

                if (i < num_separators) {
                    separators[i].Load(stream, version);
                }
                else {
                    separators[i].Type	=	SeparatorDefn.SeparatorUsage.Unused;
                }
            }

            // An empty value in slot 4 is replaced by a single space with Element usage.
            if (separators[4].Value.Length == 0) {
                separators[4].Value		= " ";
                separators[4].Type			= SeparatorDefn.SeparatorUsage.Element;
            }

            if (version < 784) {
                separators[4].Type			= SeparatorDefn.SeparatorUsage.SubElement;
                separators[4].Type			= SeparatorDefn.SeparatorUsage.Element;
            }

            // Stored paths have '.' converted to '/' before parsing, so "SEG.3" becomes "SEG/3".
            int num_messageTypeFields = stream.ReadInt();
            messageTypeFields = new Path[ num_messageTypeFields ];
            for (i = 0; i < num_messageTypeFields; i++) {
                string path = stream.ReadString();
                path =  path.Replace( '.', '/' );
                messageTypeFields[i] = new Path( path );
            }

            if (version >= 513) {
                numHeaderSegments = stream.ReadInt();
            }

            // Streams older than format 881 carry no flag, so every validation table is loaded
            // with false.
            bool	fIquValRequired = false;

            if (version >= 881) {
                fIquValRequired = stream.ReadBoolean();
            }

            int num_validationTables = stream.ReadInt();
            validationTables		= new ValidationTableDefn [num_validationTables];
            for (i = 0; i < num_validationTables; i++) {
                validationTables[i]							= new ValidationTableDefn();
                validationTables[i].Load(stream, version, fIquValRequired);
                // If two tables share a name, the later one replaces the earlier in validationmap,
                // while the array still holds both.
                validationmap[validationTables[i].Name]		= validationTables[i];
            }

            // Composite loading records validation table extensions here; they are applied only
            // after every composite has been read.
            MultiMap elemToComponentTableExtensionMap = new MultiMap();

            int num_composites		= stream.ReadInt();
            composites				= new CompositeDefn [num_composites];
            for (i = 0; i < num_composites; i++) {
                composites[i]			= new CompositeDefn();
                composites[i].Load(this, stream, version, elemToComponentTableExtensionMap);
                compositemap[composites[i].ID]	= composites[i];
            }

            // A second pass is needed because a composite field can name a composite that had not
            // been loaded yet when its owner was read. Fields already linked are left alone, and
            // an unknown ID leaves null.
            if (num_composites != 0) {
                for (i = 0; i < num_composites; i++) {
                    CompositeDefn composite = composites[i];

                    for (int j=0; j<composite.NumFields; j++) {

                        FieldDefn	field			= composite.getField(j);

                        if (field.fieldType == FieldDefn.FieldType.Composite && field.composite == null) {
                            field.composite = (CompositeDefn)compositemap[field.ID];
                        }
                    }
                }

                // apply any validation table extensions.
                if (elemToComponentTableExtensionMap.Count > 0) {
                    // Extensions are applied after all links are set, so each field sees its final
                    // composite.
                    for (i = 0; i < num_composites; i++) {
                        for (int j=0; j<composites[i].NumFields; j++) {
                            composites[i].getField(j).updateField(elemToComponentTableExtensionMap);
                        }
                    }
                }
            }

            // A fresh map keeps the composite extensions from being applied a second time to
            // segment fields.
            elemToComponentTableExtensionMap = new MultiMap();

            int num_segments		= stream.ReadInt();
            segments				= new SegmentDefn [num_segments];
            // Segment fields can be linked in the same loop, because compositemap is already
            // complete at this point.
            for (i = 0; i < num_segments; i++) {
                segments[i]		= new SegmentDefn();
                segments[i].Load(this, stream, version, elemToComponentTableExtensionMap);
                segmentmap[segments[i].ID]	= segments[i];
                tagmap.Insert(segments[i].Tag, segments[i]);
                for (int j=0; j<segments[i].NumFields; j++) {

                    FieldDefn	field			= segments[i].getField(j);

                    if (field.fieldType == FieldDefn.FieldType.Composite && field.composite == null) {
                        field.composite = (CompositeDefn)compositemap[field.ID];
                    }

                    field.updateField(elemToComponentTableExtensionMap);
                }
            }

            // Publish is called once, after every segment tag has been inserted.
            tagmap.Publish();

            int num_messages	=	stream.ReadInt();
            messages = new MessageDefn [num_messages];
            for (i = 0; i < num_messages; i++) {
                messages[i] = new MessageDefn();
                messages[i].Load(this, stream, version, lstMessagesToGenerateFSM);

                // A message with no tags is filed under the empty string; otherwise it is filed
                // under its first tag. MsgMap_t keeps a list per key, so messages that share a
                // first tag are all kept.
                if (messages[i].tags.Count == 0) {
                    msgmap.Put("", messages[i]);
                }
                else {
                    msgmap.Put((string)messages[i].tags[0], messages[i]);
                }
            }
            // With no messages, the header segment count is forced to zero.
            if (num_messages == 0)
                numHeaderSegments = 0;

            if (version >= 855) {
                // Streams older than format 855 get an empty table, so mapUserData is never null
                // once Load returns.
                int	nUserDataPairCount = stream.ReadSmallInt();

                mapUserData			   = new Hashtable(nUserDataPairCount);

                for (i = 0; i < nUserDataPairCount; i++) {
                    int		nKeyLength = stream.ReadSmallInt();
                    string	sValue	   = stream.ReadWideString();

                    mapUserData[nKeyLength] = sValue;
                }
            }
            else {
                mapUserData = new Hashtable();
            }

            // Load the error setting collection
            useParentVErrSettings		= false;
            // The list is rebuilt on every Load, so settings from an earlier load do not carry
            // over.
            m_arVErrSettingDefns		= new ArrayList();

            if (version >= 869) {
                useParentVErrSettings = stream.ReadBoolean();
                int nNumCustomVErrSettings = stream.ReadInt();

                if (nNumCustomVErrSettings != 0) {
                    for (int j = 0; j < nNumCustomVErrSettings; j++) {
                        ValidationErrorSettingDefn vErrSetting	= new ValidationErrorSettingDefn();
                        vErrSetting.Load(stream, version);
                        m_arVErrSettingDefns.Add(vErrSetting);
                    }
                }
            }

            // Provide the default validation error setting collection
            const int kNumErrorCodesAvailable = 53;
            // Each default takes the code Count + 1001. For example, with 3 settings read from the
            // stream, the first default gets 1004, and padding stops at 53 entries (last code
            // 1053). Codes 1001–1042 and 1051 upward default to Error, and 1043–1050 default to
            // Ignore. If 53 or more settings were read, none are added.
            while (m_arVErrSettingDefns.Count < kNumErrorCodesAvailable) {
                ErrorCode			errCode		  = (ErrorCode) (m_arVErrSettingDefns.Count + 1001);
                ErrorSeverity	errSeverity	 = ErrorSeverity.Ignore;

                if ((int) errCode <= 1042 || (int) errCode >= 1051) {
                    errSeverity		 = ErrorSeverity.Error;
                }

                m_arVErrSettingDefns.Add(new ValidationErrorSettingDefn(errCode, errSeverity));
            }

            // Mark any message type fields as required by the appropriate segments.
            for( i = 0; i < messageTypeFields.Length; i++ ) {
                // j stays -1 for the indexed form, and the later branch relies on that to pick the
                // IntList overload.
                string  segmentName = null;
                int j = -1;
                // In the indexed form the whole ItemPath is the segment name and FieldIndexes
                // selects the fields. Otherwise the text before the first '/' names the segment
                // and the rest is the field path; for example, "SEG/3" gives segment "SEG" and
                // field path "3". A named path with no '/' is skipped.
                if( messageTypeFields[i].UsingIndexes ) {
                    segmentName = messageTypeFields[i].ItemPath;
                }
                else {
                    j = messageTypeFields[i].ItemPath.IndexOf('/');
                    if( j != -1 ) {
                        segmentName = messageTypeFields[i].ItemPath.Substring(0,j);
                    }
                }

                if( segmentName != null && segmentName.Length != 0 ) {
                    for( int k = 0; k < num_segments; k++ ) {
                        // Segment names are compared case-insensitively, and only the first
                        // matching segment is marked.
                        if( segmentName.ToUpper().Equals( segments[k].Name.ToUpper() ) ) {
                            if( j != -1 ) {
                                segments[k].SetMessageTypeFieldsAsRequired( messageTypeFields[i].ItemPath.Substring(j+1) );
                            }
                            else {
                                IntList val = messageTypeFields[i].FieldIndexes;
                                segments[k].SetMessageTypeFieldsAsRequired( val );
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Must run after Load, since it walks the loaded arrays. A null meta viewer throws
        /// ArgumentException. Entries are paired by position and linked only when their names match
        /// exactly (case-sensitive); a mismatch at any index is skipped silently.
        /// </summary>
        internal void InitializeMetaViewer(MVMessageSetImpl meta) {
            if (meta == null)
                throw new ArgumentException();

            this.m_pMetaViewer = meta;

            for (int i = 0; i < composites.Length; i++) {
                if (this.composites[i].Name == m_pMetaViewer.GetComposite(i).Name) {
                    composites[i].InitializeMetaViewer(m_pMetaViewer.GetComposite(i));
                }
            }
            for (int i = 0; i < segments.Length; i++) {
                if (this.segments[i].Name == m_pMetaViewer.GetSegment(i).Name) {
                    segments[i].InitializeMetaViewer(m_pMetaViewer.GetSegment(i));
                }
            }
            for (int i = 0; i < messages.Length; i++) {
                if (this.messages[i].name == m_pMetaViewer.GetMessage(i).Name) {
                    messages[i].InitializeMetaViewer(m_pMetaViewer.GetMessage(i));
                }
            }
            return;
        }

        /// <summary>
        /// Maps a tag to every message filed under it, in the order they were added.
        /// </summary>
        internal sealed class MsgMap_t {
            private Hashtable m_elements;

            internal MsgMap_t() {
                m_elements = new Hashtable(50);
            }

            /// <summary>
            /// The first Put for a tag creates its list; later Puts for the same tag append to it.
            /// </summary>
            internal void Put(string tag, MessageDefn msg) {
                ArrayList msgs = (ArrayList) m_elements[tag];
                if (msgs == null) {
                    msgs = new ArrayList(2);
                    m_elements[tag] = msgs;
                }
                msgs.Add(msg);
            }

            /// <summary>
            /// Each get builds a new array copy; an unknown tag returns null, not an empty array.
            /// </summary>
            internal MessageDefn[] this[string tag] {
                get {
                    ArrayList msgs = (ArrayList) m_elements[tag];
                    if (msgs == null) {
                        return null;
                    }
                    return (MessageDefn[]) msgs.ToArray(typeof(MessageDefn));
                }
            }

        }

        /// <summary>
        /// Returns null when no composite has this ID.
        /// </summary>
        internal CompositeDefn getComposite(int ID) {
            return (CompositeDefn)compositemap[ID];
        }

        /// <summary>
        /// Linear search with a case-insensitive name match; the first match wins, and null means
        /// no match.
        /// </summary>
        internal CompositeDefn getComposite(string name) {
            for (int i = 0; i < composites.Length; i++) {
                CompositeDefn composite  = composites[i];
                if (composite.Name.ToUpper().Equals(name.ToUpper())) {
                    return composite;
                }
            }
            return null;
        }

        /// <summary>
        /// Exact, case-sensitive key lookup; returns null when the name is absent.
        /// </summary>
        internal ValidationTableDefn getValidationTable(string sName) {
            return (ValidationTableDefn) validationmap[sName];
        }

        /// <summary>
        /// nIndex is a list position, not an error code; an index outside the list throws
        /// ArgumentOutOfRangeException from ArrayList.
        /// </summary>
        internal ValidationErrorSettingDefn getErrorSetting(int nIndex) {
            return (ValidationErrorSettingDefn)m_arVErrSettingDefns[nIndex];
        }
    }
}
