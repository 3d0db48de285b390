/*
 * A named set of mark entries attached to a page, where adding or removing an entry also updates
 * the page's subscriptions, its zOrderMarks list and its added and removed events. Public members
 * check rights through an optional access controller and throw ImGearARTAccessDeniedException when
 * it refuses; the internal GroupName, GroupDescription and IsVisible skip that check. Enumeration
 * yields marks through ImGearARTGroupEnumerator, or entry Ids through MarkIdEnumerator. Duplicate
 * builds a detached copy with cloned marks.
 */
using System;
using System.ComponentModel;
using System.Collections;
using System.Xml.Serialization;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Display;
using ImageGear.ART.XML;
using App.Annotations;
using System.Collections.Generic;
namespace ImageGear.ART
{
    /// <summary>
    /// All the methods and properties of the ImGearARTGroup class.
    /// </summary>
    public class ImGearARTGroup : IImGearARTMarkIDEnumerable, System.Collections.IEnumerable
    {
        #region Description

        private ImGearARTPage page;
        private string _name;
        private string _description;
        private bool _visible;
        private ImGearARTAccessController _accessController;
        private ImGearARTSecureObjectData _secureObjectData;
        /// <summary>
        /// The page's zOrderMarks holds these same entry objects, so a removal has to update both
        /// lists.
        /// </summary>
        internal ArrayList entries = new ArrayList();
        private ImGearARTAccess access = ImGearARTAccess.UNLOCKED;
        /// <summary>
        /// UserDataAttributes hands out this dictionary itself, so callers edit it directly after a
        /// single View check.
        /// </summary>
        private Dictionary<string, string> UserAttributes = new Dictionary<string, string>();

        #endregion

        #region Constructor and Destructor

        /// <summary>
        /// A group is a collection of marks.
        /// </summary>
        /// <param name="name">A name for the group.</param>
        /// <param name="description">A description for the group.</param>
        public ImGearARTGroup( string name, string description )
        {
            _name = name;
            _description = description;
            access = ImGearARTAccess.UNLOCKED;
            _visible = true;

        }
        #endregion

        /// <summary>
        /// AddEntry, RemoveAt, ArrangeMarks and Select call into page without a null test, so it
        /// must be set first; ImGearARTGroupArray sets it on Add and clears it on removal.
        /// </summary>
        internal ImGearARTPage OwnerPage
        {
            get { return page; }
            set { page = value; }
        }


        #region OO_Properties

        /// <summary>
        /// Gets or sets the group's name.
        /// </summary>
        public string Name
        {
            get
            {
                validateRights( ImGearARTAccessRights.View, this );
                return _name;
            }
            set
            {
                validateRights( ImGearARTAccessRights.Edit, this );
                _name = value;
            }
        }

        /// <summary>
        /// Same field as Name, without the rights check.
        /// </summary>
        internal string GroupName
        {
            get
            {
                return _name;
            }
            set
            {
                _name = value;
            }
        }


        /// <summary>
        /// Gets or sets the group's description.
        /// </summary>
        public string Description
        {
            get
            {
                validateRights( ImGearARTAccessRights.View, this );
                return _description;
            }
            set
            {
                validateRights( ImGearARTAccessRights.Edit, this );
                _description = value;
            }
        }

        internal string GroupDescription
        {
            get
            {
                return _description;
            }
            set
            {
                _description = value;
            }
        }

        /// <summary>
        /// Gets or sets the group's access.  This access governs the behavior
        /// of all methods and properties belonging to the group or to the
        /// marks that comprise the group.
        /// </summary>
        public ImGearARTAccess Access
        {
            get
            {
                validateRights( ImGearARTAccessRights.View, this );
                return access;
            }
            set
            {
                validateRights( ImGearARTAccessRights.Edit, this );
                access = value;
            }
        }

        /// <summary>
        /// Gets or sets the group's visibility.
        /// </summary>
        public bool Visible
        {
            get
            {
                validateRights( ImGearARTAccessRights.View, this );
                return _visible;
            }
            set
            {
                validateRights( ImGearARTAccessRights.Edit, this );
                _visible = value;
            }
        }

        internal bool IsVisible
        {
            get
            {
                return _visible;
            }
            set
            {
                _visible = value;
            }
        }

        public IDictionary<string, string> UserDataAttributes
        {
            get
            {
                validateRights( ImGearARTAccessRights.View, this );
                return UserAttributes;
            }
        }
        #endregion

        #region Internal_Methods
        // mark array mapping functions

        /// <summary>
        /// Appends a mark entry to the group.
        /// </summary>
        /// <param name="mark">The mark entry.</param>
        internal int AddEntry( MarkEntry mark )
        {
            // Subscribes the entry on the page before storing it, and links ParentGroup before
            // RaiseMarkAdded, so handlers see the mark already attached; mark.Mark must not be
            // null. Returns the new ArrayList index.
            validateRights( ImGearARTAccessRights.Edit, this );
            page.SubscribeMarkEvents( mark );
            int retval = entries.Add( mark );

            // update internal info
            mark.Mark.ParentGroup = this;
            page.RaiseMarkAdded( mark.Mark );

            return retval;

        }

        public void RemoveAt( int index )
        {
            // An out-of-range index is ignored. An encryption mark is decrypted before it is
            // cloned, so RaiseMarkRemoved receives a copy of the decrypted mark, while the stored
            // entry ends with a null Mark.
            if ( entries != null && index >= 0 && index < entries.Count )
            {
                MarkEntry tmpMark = (MarkEntry)entries[index];
                validateRights( ImGearARTAccessRights.Delete, tmpMark.Mark );

                if ( tmpMark.Mark.Type == ImGearARTMarkType.ENCRYPTION )
                    ((ImGearARTEncryption)tmpMark.Mark).Decrypt();

                ImGearARTMark removedMark = (ImGearARTMark)tmpMark.Mark.Clone();

                page.UnsubscribeMarkEvents( tmpMark );
                page.zOrderMarks.Remove( tmpMark );

                tmpMark.Mark.ParentGroup = null;
                tmpMark.Mark = null;
                entries.RemoveAt( index );

                page.RaiseMarkRemoved( removedMark );
            }
        }


        public void RemoveAll()
        {
            if ( entries != null )
            {
                // Walks from the end so each RemoveAt shifts no entry still to be visited; an
                // entry refused for deletion stays, and the loop goes on.
                for ( int i = entries.Count - 1; i >= 0; i-- )
                {
                    try
                    {
                        RemoveAt( i );
                    }

                    catch ( ImGearARTAccessDeniedException )
                    {
                        // when group contains no access marks, we can't
                        // delete all marks
                    }
                }
            }
        }


        internal MarkEntry GetEntry( int index )
        {
            // No range or rights check; an out-of-range index throws from ArrayList.
            MarkEntry tmpMark = (MarkEntry)entries[index];
            return tmpMark;
        }

        internal bool ContainsEntry( MarkEntry mark )
        {
            // Compares by reference, in linear time.
            foreach ( MarkEntry tmpMark in entries )
                if ( tmpMark == mark )
                    return true;
            return false;
        }

        #endregion

        #region Public_Methods and Properties

        /// <summary>
        /// Gets or sets marks by index.
        /// </summary>
        public ImGearARTMark this[ int index ]
        {
            get
            {
                {
                    // An out-of-range read returns null, and the View check runs only for a valid
                    // index.
                    if ( index >= 0 && index < entries.Count )
                    {
                        validateRights( ImGearARTAccessRights.View, this );
                        MarkEntry tmpMark = (MarkEntry)entries[index];
                        return tmpMark.Mark;
                    }
                }

                return null;
            }

            set
            {
                // An out-of-range write is ignored. A valid write swaps the entry's mark in place
                // and moves ParentGroup from the old mark to the new one, without raising page
                // events.
                if ( index >= 0 && index < entries.Count )
                {
                    validateRights( ImGearARTAccessRights.Edit, this );
                    MarkEntry tmpMark = (MarkEntry)entries[index];
                    if ( tmpMark.Mark != null )
                        tmpMark.Mark.ParentGroup = null;
                    tmpMark.Mark = value;
                    if ( tmpMark.Mark != null )
                        tmpMark.Mark.ParentGroup = this;
                }
            }
        }


        /// <summary>
        /// Gets the number of marks in the group.
        /// </summary>
        /// <value> the number of marks.</value>
        public int Count
        {
            get
            {
                validateRights( ImGearARTAccessRights.View, this );
                return ( entries.Count );
            }
        }

        /// <summary>
        /// Moves the group's marks within the page's mark order: to the top
        /// when <paramref name="position"/> is -1, otherwise to the bottom.
        /// </summary>
        /// <param name="position">-1 for the top, any other value for the bottom.</param>
        internal void ArrangeMarks( int position )
        {
            // Collects this group's entries in their current page order, so they keep their
            // relative order after the move. For example, page order [a,X,b,Y] with group {X,Y}
            // becomes [a,b,X,Y] for -1 and [X,Y,a,b] otherwise.
            ArrayList TmpMarkArray = new ArrayList();

            foreach ( MarkEntry entry in page.zOrderMarks )
            {
                if ( ContainsEntry( entry ) )
                {
                    TmpMarkArray.Add( entry );
                }
            }

            // Removing in a separate pass keeps zOrderMarks unchanged while it is being
            // enumerated.
            foreach ( MarkEntry entry in TmpMarkArray )
            {
                page.zOrderMarks.Remove( entry );
            }

            //-----------Move to end .
            if ( position == -1 )
            {
                foreach ( MarkEntry entry in TmpMarkArray )
                {
                    page.zOrderMarks.Add( entry );
                    page.RaiseMarkZOrderChanged( entry.Mark );
                }
            }
                //-----------Move to start.
            else
            {
                // insertIndex advances with each insert, so the collected entries stay in order at
                // the front.
                int insertIndex = 0;
                foreach ( MarkEntry entry in TmpMarkArray )
                {
                    page.zOrderMarks.Insert( insertIndex++, entry );
                    page.RaiseMarkZOrderChanged( entry.Mark );
                }
            }
        }

        public void BringToFront()
        {
            // Checks Edit both in the plain form and for this group; either refusal throws before
            // the order changes.
            validateRights( ImGearARTAccessRights.Edit );
            validateRights( ImGearARTAccessRights.Edit, this );
            ArrangeMarks( -1 );
        }

        public void SendToBack()
        {
            validateRights( ImGearARTAccessRights.Edit );
            validateRights( ImGearARTAccessRights.Edit, this );
            ArrangeMarks( 0 );
        }

        /// <summary>
        /// Copies an art group.
        /// </summary>
        public void Copy()
        {
            validateRights( ImGearARTAccessRights.View );
            validateRights( ImGearARTAccessRights.View, this );
            // Extracts the group with false and puts the resulting page on the clipboard; Cut does
            // the same with true.
            ImGearARTPage markPage = ImGearARTPage.ExtractGroupToPage( this, false );
            ImGearARTPage.CopyMarksToClipboard( markPage );
        }

        /// <summary>
        /// Cuts an art group.
        /// </summary>
        public void Cut()
        {
            validateRights( ImGearARTAccessRights.Edit );
            validateRights( ImGearARTAccessRights.Edit, this );
            ImGearARTPage markPage = ImGearARTPage.ExtractGroupToPage( this, true );
            ImGearARTPage.CopyMarksToClipboard( markPage );
        }

        public void Select( bool state )
        {
            // Entries are checked and changed one at a time, so a refusal partway leaves the
            // earlier ones already changed and their events already raised.
            foreach ( MarkEntry E in entries )
            {
                validateRights( ImGearARTAccessRights.Edit, E.Mark );
                E.Selected = state;
                page.RaiseMarkSelectionChanged( E.Mark );
            }
        }
        #endregion

        #region IEnumerable Members

        /// <summary>
        /// A foreach on an ImGearARTGroup variable binds here and yields marks, while through
        /// IEnumerable or IImGearARTMarkIDEnumerable it yields boxed Ids from MarkIdEnumerator.
        /// </summary>
        public ImGearARTGroupEnumerator GetEnumerator()
        {
            validateRights( ImGearARTAccessRights.View, this );
            return new ImGearARTGroupEnumerator( this );
        }

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return new MarkIdEnumerator( this );
        }

        #endregion

        #region IImGearARTMarkIDEnumerable Members

        IImGearARTMarkIDEnumerator IImGearARTMarkIDEnumerable.GetEnumerator()
        {
            return new MarkIdEnumerator( this );
        }

        #endregion

        internal ImGearARTGroup Duplicate()
        {
            // The copy takes the name, description and access, plus each entry's coordinate type,
            // Id and selection, with cloned marks. It has no owner page, controller or user
            // attributes, its visibility is true, and no page events are raised.
            ImGearARTGroup groupCopy = new ImGearARTGroup( _name, _description );
            groupCopy.access = access;
            for ( int i = 0; i < entries.Count; i++ )
            {
                MarkEntry mark = (MarkEntry)entries[i];
                ImGearARTMark markOrig = mark.Mark;
                ImGearARTMark markCopy = markOrig != null ? (ImGearARTMark)markOrig.Clone() : null;
                if ( markCopy != null )
                    markCopy.ParentGroup = groupCopy;

                MarkEntry newMark = new MarkEntry( markCopy, mark.CoordinatesType, mark.Id );
                newMark.Selected = mark.Selected;
                groupCopy.entries.Add( newMark );
            }
            return groupCopy;
        }

        #region Protection and Cryptography

        /// <summary>
        /// Gets or sets the access controller for the group
        /// </summary>
        public ImGearARTAccessController AccessController
        {
            get { return _accessController; }
            internal set { _accessController = value; }
        }

        /// <summary>
        /// Gets or sets secure object data for the group
        /// </summary>
        public ImGearARTSecureObjectData SecureObjectData
        {
            get { return _secureObjectData; }
            set { _secureObjectData = value; }
        }

        #endregion

        private void validateRights( ImGearARTAccessRights aRights )
        {
            // A null controller allows everything. The mark overload names the mark in the
            // exception, and the other two name the group.
            if ( _accessController != null && !_accessController.IsAccessAllowed( aRights ) )
                throw new ImGearARTAccessDeniedException( aRights, page, this );
        }

        private void validateRights( ImGearARTAccessRights aRights, ImGearARTGroup group )
        {
            if ( _accessController != null && !_accessController.IsAccessAllowed( aRights, group ) )
                throw new ImGearARTAccessDeniedException( aRights, page, this );
        }

        private void validateRights( ImGearARTAccessRights aRights, ImGearARTMark mark )
        {
            if ( _accessController != null && !_accessController.IsAccessAllowed( aRights, mark ) )
                throw new ImGearARTAccessDeniedException( aRights, page, mark );
        }
    };
}
