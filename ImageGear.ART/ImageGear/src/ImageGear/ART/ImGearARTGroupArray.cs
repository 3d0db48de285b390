/*
 * Holds a page's groups in an ArrayList and keeps names unique on Add; a group already owned by a
 * page is duplicated first, and each added group's entries go to the end of the page's
 * zOrderMarks. Removal empties a group through its own RemoveAll and then detaches it. GetGroup
 * finds a group by name or creates one. Public methods and indexers check rights against an
 * optional access controller.
 */
using System;
using System.Collections;
using System.IO;
using System.Xml.Serialization;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Display;
using ImageGear.ART.XML;
using App.Annotations;

namespace ImageGear.ART
{
    /// <summary>
    /// Encapsulates the methods and properties of an ImGearARTGroupArray.
    /// </summary>
    public class ImGearARTGroupArray : IEnumerable
    {
        #region Declarations

        private ImGearARTPage Page;
        internal ArrayList groups = new ArrayList();
        private ImGearARTAccessController _accessController = null;

        #endregion

        #region OO_Constructors and Destructors

        internal ImGearARTGroupArray( ImGearARTPage page )
        {
            Page = page;
        }

        #endregion

        #region Public_Methods and Properties

        /// <summary>
        /// Adds a group to the page.
        /// </summary>
        /// <param name="group">the group to be added</param>
        /// <returns>
        /// The index at which the group has been added or <b>-1</b> if group with
        /// such name already exists in page.
        /// </returns>
        public int Add( ImGearARTGroup group )
        {
            // Create rights are checked on the passed group, before any duplicate is made.
            validateRights( ImGearARTAccessRights.Create, group );

            int retval = -1;
            // A null name or one already present returns -1 and adds nothing. Names are compared
            // with ==, so the match is case-sensitive.
            if ( group.GroupName != null )
            {
                // update internal info
                if ( FindByName( group.GroupName ) == null )
                {
                    if ( group.OwnerPage != null )
                    {
                        // The duplicate, not the caller's object, is what gets stored and
                        // configured; the caller's group stays with its old page.
                        group = group.Duplicate();
                    }

                    retval = groups.Add( group );
                    group.OwnerPage = this.Page;
                    // The array's controller replaces whatever controller the group had.
                    group.AccessController = _accessController;

                    foreach ( MarkEntry mark in group.entries )
                    {
                        Page.zOrderMarks.Add( mark );
                    }
                }
            }

            return retval;
        }

        public void RemoveAt( int index )
        {
            if ( groups != null && index >= 0 && index < groups.Count )
            {
                // Ignored for an out-of-range index or a null Page. Marks the group refuses to
                // delete stay in it, yet the group is still detached and removed from the array.
                validateRights( ImGearARTAccessRights.Delete, groups[index] as ImGearARTGroup );

                if ( Page != null )
                {
                    Page.MarkGroups[index].RemoveAll();
                    Page.MarkGroups[index].OwnerPage = null;

                    groups.RemoveAt( index );
                }
            }
        }

        public void Remove( ImGearARTGroup group )
        {
            if ( groups != null )
            {
                if ( Page != null )
                {
                    // Same steps as RemoveAt, but by reference, and ArrayList.Remove drops only
                    // the first match.
                    validateRights( ImGearARTAccessRights.Delete, group );
                    group.RemoveAll();
                    group.OwnerPage = null;
                    groups.Remove( group );
                }
            }
        }

        public void Remove( string name )
        {
            if ( groups != null )
            {
                if ( Page != null )
                {
                    // An unknown name gives null, and then nothing is removed.
                    ImGearARTGroup group = Page.MarkGroups[ name ];
                    if ( group == null )
                        return;
                    // Delete is checked here and again inside Remove(group).
                    validateRights( ImGearARTAccessRights.Delete, group );
                    Remove( group );
                }
            }
        }

        public void RemoveAll()
        {
            if ( groups != null )
            {
                // Runs from the end so removals shift no group still to be visited.
                for ( int i = groups.Count - 1; i >= 0; i-- )
                {
                    try
                    {
                        RemoveAt( i );
                    }
                    catch ( ImGearARTAccessDeniedException )
                    {
                        // when group array contains no access groups, we can't
                        // delete all groups
                        continue;
                    }
                }
            }
        }

        public ImGearARTGroup this[ int index ]
        {
            get
            {
                // View is checked before the range test, and an out-of-range index gives null.
                validateRights( ImGearARTAccessRights.View );

                if ( index >= 0 && index < groups.Count )
                {
                    ImGearARTGroup group = (ImGearARTGroup)groups[index];
                    return group;
                }

                return null;
            }
            set
            {
                // Needs Delete on the old group and Create on the new one. The new group's entries
                // are not added to zOrderMarks, and its controller is left as it was.
                if ( index >= 0 && index < groups.Count )
                {
                    ImGearARTGroup old = groups[index] as ImGearARTGroup;
                    validateRights( ImGearARTAccessRights.Delete, old );
                    if ( old != null )
                        old.OwnerPage = null;

                    validateRights( ImGearARTAccessRights.Create, value );
                    groups[index] = value;
                    if ( value != null )
                        value.OwnerPage = this.Page;
                }
            }
        }


        public ImGearARTGroup Find( string name )
        {
            validateRights( ImGearARTAccessRights.View );

            return FindByName( name );
        }

        internal ImGearARTGroup FindByName( string name )
        {
            // Linear, and the first match wins; each comparison reads the public Name, so any
            // group's View check can throw here.
            if ( name != null )
            {
                foreach ( ImGearARTGroup group in groups )
                {
                    if ( group.Name == name )
                        return group;
                }
            }

            return null;
        }

        internal int IndexOfName( string name )
        {
            // Same search as FindByName, returning the position, or -1 when nothing matches.
            if ( name != null )
            {
                for ( int i = 0; i < groups.Count; i++ )
                {
                    ImGearARTGroup group = (ImGearARTGroup)groups[i];
                    if ( group.Name == name )
                    {
                        return i;
                    }
                }
            }
            return -1;
        }

        public ImGearARTGroup GetGroup( string name )
        {
            // An unknown name creates a group with a null description. For a null name, Add
            // returns -1 and stores nothing, yet the new unattached group is still returned.
            ImGearARTGroup group = Find( name );
            if ( group == null )
            {
                group = new ImGearARTGroup( name, null );
                validateRights( ImGearARTAccessRights.Create, group );
                group.AccessController = _accessController;
                Add( group );
            }
            return group;

        }

        public ImGearARTGroup this[ string name ]
        {
            get
            {
                return Find( name );
            }
        }

        /// <summary>
        /// Gets the number of groups in the ImGearARTGroupArray.
        /// </summary>
        /// <value> the number of groups in the ImGearARTGroupArray.</value>
        public int Count
        {
            get
            {
                validateRights( ImGearARTAccessRights.View );

                return ( groups.Count );
            }
        }

        public IEnumerator GetEnumerator()
        {
            validateRights( ImGearARTAccessRights.View );

            return groups.GetEnumerator();
        }

        #endregion
        
        #region Protection and Cryptography

        public ImGearARTAccessController AccessController
        {
            get { return _accessController; }
            internal set { _accessController = value; }
        }
        private void validateRights( ImGearARTAccessRights rights )
        {
            // A null controller allows everything; both overloads name the array, not the group,
            // in the exception.
            if ( _accessController != null && !_accessController.IsAccessAllowed( rights ) )
                throw new ImGearARTAccessDeniedException( rights, Page, this );
        }
        private void validateRights( ImGearARTAccessRights rights, ImGearARTGroup group )
        {
            if ( _accessController != null && !_accessController.IsAccessAllowed( rights, group ) )
                throw new ImGearARTAccessDeniedException( rights, Page, this );
        }

        #endregion

    }
    ;
}
