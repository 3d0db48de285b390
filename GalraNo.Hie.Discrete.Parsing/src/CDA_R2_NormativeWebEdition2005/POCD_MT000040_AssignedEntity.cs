/*
 * Wraps one XML node as a CDA assigned entity and gives typed access to its two attributes
 * (nullFlavor, classCode) and nine kinds of child element in the urn:hl7-org:v3 namespace. Every
 * accessor passes a node kind, namespace and local name to the base-class DOM helpers, and this
 * class keeps no cached copies, so each count, lookup or edit works on the tree as it stands at
 * that call. Element children come back as new wrapper objects built around the found XmlNode.
 * Attribute values are read out as NullFlavor or SchemaString values and written back as strings.
 * AdjustPrefix walks the same children and descends into each wrapper; each property also has a
 * collection and enumerator pair whose parent link every constructor sets through
 * SetCollectionParents.
 */
using System;
using System.Collections.Generic;
using System.Xml;

using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
    /// <summary>
    /// Every member works through the base Node's DOM helpers. Attributes are looked up with an
    /// empty namespace string and elements with "urn:hl7-org:v3", so a child in any other namespace
    /// is never counted, returned or removed here.
    /// </summary>
    class POCD_MT000040_AssignedEntity : Node, Interfaces.ICDAAddressProperties
    {
        #region Constructors

        /// <summary>
        /// Each of the four constructors hands its argument to the matching base constructor and
        /// then calls SetCollectionParents. Any new constructor must make the same call, or the
        /// collection fields keep a null parent and their enumerators throw NullReferenceException
        /// on the first MoveNext.
        /// </summary>
        internal POCD_MT000040_AssignedEntity( XmlDocument doc ) : base( doc ) { SetCollectionParents(); }
        internal POCD_MT000040_AssignedEntity( XmlNode node ) : base( node ) { SetCollectionParents(); }
        internal POCD_MT000040_AssignedEntity( Node node ) : base( node ) { SetCollectionParents(); }
        /// <summary>
        /// Takes the namespace URI, prefix and element name as separate strings and forwards them
        /// unchanged to the base; the wrapper methods below still search children by the fixed HL7
        /// namespace, whatever namespace is given here.
        /// </summary>
        internal POCD_MT000040_AssignedEntity( Document doc, string namespaceURI, string prefix, string name ) : base( doc, namespaceURI, prefix, name ) { SetCollectionParents(); }

        #endregion Constructors

        #region Internal Functions

        /// <summary>
        /// Visits the attributes first and then each element kind in a fixed sequence, calling
        /// InternalAdjustPrefix on every match. Element children are also wrapped in their own type
        /// so that their AdjustPrefix runs on their subtree, which makes the call recurse down the
        /// whole entity.
        /// </summary>
        internal override void AdjustPrefix()
        {
            // The cursor pattern used by every loop here: start at the first match, step with
            // GetDomNextChild from the current node, and stop when it yields null. With no
            // nullFlavor attribute the body never runs.
            for ( XmlNode curNode = GetDomFirstChild( NodeType.Attribute, "", "nullFlavor" );
                   curNode != null;
                   curNode = GetDomNextChild( NodeType.Attribute, "", "nullFlavor", curNode ) )
            {
                // The second argument is false for both attribute loops and true for every element
                // loop, so InternalAdjustPrefix is told which of the two kinds of node it is
                // handling.
                InternalAdjustPrefix( curNode, false );
            }
            for ( XmlNode curNode = GetDomFirstChild( NodeType.Attribute, "", "classCode" );
                   curNode != null;
                   curNode = GetDomNextChild( NodeType.Attribute, "", "classCode", curNode ) )
            {
                InternalAdjustPrefix( curNode, false );
            }
            // From here on each loop targets elements in the HL7 namespace, matching the namespace
            // that the realmCode accessors further down use.
            for ( XmlNode curNode = GetDomFirstChild( NodeType.Element, "urn:hl7-org:v3", "realmCode" );
                   curNode != null;
                   curNode = GetDomNextChild( NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode ) )
            {
                // The node's own prefix is adjusted before its wrapper descends into its children,
                // so the parent is handled before anything beneath it.
                InternalAdjustPrefix( curNode, true );
                // A new CS2 is built for each matching node and thrown away after its AdjustPrefix
                // call; nothing is kept between passes.
                new CS2( curNode ).AdjustPrefix();
            }
            for ( XmlNode curNode = GetDomFirstChild( NodeType.Element, "urn:hl7-org:v3", "typeId" );
                   curNode != null;
                   curNode = GetDomNextChild( NodeType.Element, "urn:hl7-org:v3", "typeId", curNode ) )
            {
                InternalAdjustPrefix( curNode, true );
                // The typeId schema allows one occurrence, but the loop still visits every typeId
                // element found in the tree.
                new POCD_MT000040_InfrastructureRoot_typeId( curNode ).AdjustPrefix();
            }
            for ( XmlNode curNode = GetDomFirstChild( NodeType.Element, "urn:hl7-org:v3", "templateId" );
                   curNode != null;
                   curNode = GetDomNextChild( NodeType.Element, "urn:hl7-org:v3", "templateId", curNode ) )
            {
                InternalAdjustPrefix( curNode, true );
                // templateId and id (next loop) are both wrapped as II, so they share the same
                // nested adjustment.
                new II( curNode ).AdjustPrefix();
            }
            for ( XmlNode curNode = GetDomFirstChild( NodeType.Element, "urn:hl7-org:v3", "id" );
                   curNode != null;
                   curNode = GetDomNextChild( NodeType.Element, "urn:hl7-org:v3", "id", curNode ) )
            {
                InternalAdjustPrefix( curNode, true );
                // Any number of id elements are visited, in document order.
                new II( curNode ).AdjustPrefix();
            }
            for ( XmlNode curNode = GetDomFirstChild( NodeType.Element, "urn:hl7-org:v3", "code" );
                   curNode != null;
                   curNode = GetDomNextChild( NodeType.Element, "urn:hl7-org:v3", "code", curNode ) )
            {
                InternalAdjustPrefix( curNode, true );
                // The code child is wrapped as CE before it descends.
                new CE( curNode ).AdjustPrefix();
            }
            for ( XmlNode curNode = GetDomFirstChild( NodeType.Element, "urn:hl7-org:v3", "addr" );
                   curNode != null;
                   curNode = GetDomNextChild( NodeType.Element, "urn:hl7-org:v3", "addr", curNode ) )
            {
                InternalAdjustPrefix( curNode, true );
                // Each addr child is handed to AD for its own nested adjustment.
                new AD( curNode ).AdjustPrefix();
            }
            for ( XmlNode curNode = GetDomFirstChild( NodeType.Element, "urn:hl7-org:v3", "telecom" );
                   curNode != null;
                   curNode = GetDomNextChild( NodeType.Element, "urn:hl7-org:v3", "telecom", curNode ) )
            {
                InternalAdjustPrefix( curNode, true );
                // Each telecom child is handed to TEL.
                new TEL( curNode ).AdjustPrefix();
            }
            for ( XmlNode curNode = GetDomFirstChild( NodeType.Element, "urn:hl7-org:v3", "assignedPerson" );
                   curNode != null;
                   curNode = GetDomNextChild( NodeType.Element, "urn:hl7-org:v3", "assignedPerson", curNode ) )
            {
                InternalAdjustPrefix( curNode, true );
                // assignedPerson descends into the full person subtree through
                // POCD_MT000040_Person.
                new POCD_MT000040_Person( curNode ).AdjustPrefix();
            }
            for ( XmlNode curNode = GetDomFirstChild( NodeType.Element, "urn:hl7-org:v3", "representedOrganization" );
                   curNode != null;
                   curNode = GetDomNextChild( NodeType.Element, "urn:hl7-org:v3", "representedOrganization", curNode ) )
            {
                InternalAdjustPrefix( curNode, true );
                // The last loop; representedOrganization descends through
                // POCD_MT000040_Organization, so that whole subtree is also covered by one call on
                // this entity.
                new POCD_MT000040_Organization( curNode ).AdjustPrefix();
            }
        }
        #endregion Internal Functions

        #region Optional nullFlavor Property

        /// <summary>
        /// Schema limits for nullFlavor: at most one occurrence, none required. The static method
        /// and property return the same constant; the add and insert methods of this class do not
        /// read them.
        /// </summary>
        static internal int GetnullFlavorMinCount() { return 0; }
        static internal int nullFlavorMinCount { get { return 0; } }
        static internal int GetnullFlavorMaxCount() { return 1; }
        static internal int nullFlavorMaxCount { get { return 1; } }

        /// <summary>
        /// Counts matching attributes on the live node each time it is called. Because an XML
        /// element cannot carry two attributes with the same name, the result can only be 0 or 1.
        /// </summary>
        internal int GetnullFlavorCount()
        {
            return DomChildCount( NodeType.Attribute, "", "nullFlavor" );
        }
        /// <summary>
        /// Same query as GetnullFlavorCount. The enumerator reads this property on every MoveNext,
        /// so it sees the current state of the node.
        /// </summary>
        internal int nullFlavorCount { get { return DomChildCount( NodeType.Attribute, "", "nullFlavor" ); } }

        /// <summary>
        /// Tests for presence without building a NullFlavor value.
        /// </summary>
        internal Boolean HasnullFlavor()
        {
            return HasDomChild( NodeType.Attribute, "", "nullFlavor" );
        }

        /// <summary>
        /// Returns an empty NullFlavor that belongs to no node; nothing changes in the document
        /// until the value is passed to AddnullFlavor or InsertnullFlavorAt.
        /// </summary>
        internal NullFlavor NewnullFlavor()
        {
            NullFlavor newElem = new NullFlavor( );
            return newElem;
        }

        /// <summary>
        /// Reads the attribute's text with GetDomNodeValue and wraps it in a new NullFlavor, so
        /// editing the returned value does not change the attribute. The attribute has to be
        /// written back with ReplacenullFlavorAt.
        /// </summary>
        internal NullFlavor GetnullFlavorAt( int index )
        {
            return new NullFlavor( GetDomNodeValue( GetDomChildAt( NodeType.Attribute, "", "nullFlavor", index ) ) );
        }

        /// <summary>
        /// Returns the attribute node itself, or null when absent; a null result means there is
        /// nothing to read.
        /// </summary>
        internal XmlNode GetStartingnullFlavorCursor()
        {
            return GetDomFirstChild( NodeType.Attribute, "", "nullFlavor" );
        }

        /// <summary>
        /// Steps from curNode to the next matching attribute. With at most one nullFlavor per
        /// element, the step from the first one ends the walk.
        /// </summary>
        internal XmlNode GetAdvancednullFlavorCursor( XmlNode curNode )
        {
            return GetDomNextChild( NodeType.Attribute, "", "nullFlavor", curNode );
        }

        /// <summary>
        /// A null cursor means the walk has run past the last match. This throws XmlException "Out
        /// of range" instead of returning an empty value, so callers must check the cursor before
        /// reading.
        /// </summary>
        internal NullFlavor GetnullFlavorValueAtCursor( XmlNode curNode )
        {
            if ( curNode == null ) throw new XmlException( "Out of range" );
            // Reads XmlNode.Value directly, which for an attribute node is its text.
            return new NullFlavor( curNode.Value );
        }

        /// <summary>
        /// Single-value shorthand for index 0. Call HasnullFlavor first, because this method does
        /// not check for an absent attribute itself.
        /// </summary>
        internal NullFlavor GetnullFlavor()
        {
            return GetnullFlavorAt( 0 );
        }
        internal NullFlavor nullFlavor { get { return GetnullFlavorAt( 0 ); } }

        /// <summary>
        /// The index is passed with the attribute name, so it counts only nullFlavor attributes.
        /// </summary>
        internal void RemovenullFlavorAt( int index )
        {
            RemoveDomChildAt( NodeType.Attribute, "", "nullFlavor", index );
        }
        /// <summary>
        /// Removes only index 0. Because of the one-attribute-per-name rule, that clears the
        /// property completely.
        /// </summary>
        internal void RemovenullFlavor()
        {
            RemovenullFlavorAt( 0 );
        }

        /// <summary>
        /// A null value is dropped without any change or error, so adding an empty NewnullFlavor()
        /// result leaves the element as it was.
        /// </summary>
        internal void AddnullFlavor( NullFlavor newValue )
        {
            if ( newValue.IsNull() ) return;
            // The value is stored as its ToString() text, and GetnullFlavorAt rebuilds a
            // NullFlavor from that text when read.
            AppendDomChild( NodeType.Attribute, "", "nullFlavor", newValue.ToString() );
        }

        /// <summary>
        /// Has the same null skip as AddnullFlavor. The index is passed through, although attribute
        /// position has no meaning in XML.
        /// </summary>
        internal void InsertnullFlavorAt( NullFlavor newValue, int index )
        {
            if ( newValue.IsNull() ) return;
            InsertDomChildAt( NodeType.Attribute, "", "nullFlavor", index, newValue.ToString() );
        }

        /// <summary>
        /// Unlike Add and Insert, there is no IsNull check here; newValue.ToString() is written at
        /// the index whatever the value holds.
        /// </summary>
        internal void ReplacenullFlavorAt( NullFlavor newValue, int index
)
        {
            ReplaceDomChildAt( NodeType.Attribute, "", "nullFlavor", index, newValue.ToString() );
        }

        // Collection functions
        internal class nullFlavorCollection : System.Collections.IEnumerable
        {
            /// <summary>
            /// Set once after construction through the Parent setter. The collection keeps no
            /// values of its own and only passes this reference to each enumerator it creates.
            /// </summary>
            private POCD_MT000040_AssignedEntity parent;
            /// <summary>
            /// Write-only, so code outside cannot read the parent back from a collection.
            /// </summary>
            internal POCD_MT000040_AssignedEntity Parent { set { parent = value; } }

            //getIEnumerator()
            internal nullFlavorEnumerator GetEnumerator()
            {
                // A new enumerator is created on each call, starting before the first item, so two
                // foreach loops over the same collection do not share position.
                return new nullFlavorEnumerator( parent );
            }

            // IEnumerable functions
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                // The non-generic IEnumerable route returns the same typed enumerator, so foreach
                // and plain IEnumerable callers behave the same way.
                return GetEnumerator();
            }
            
        }
        /// <summary>
        /// Walks by index instead of holding nodes. Every step asks the parent again for the count
        /// and the value.
        /// </summary>
        internal class nullFlavorEnumerator : System.Collections.IEnumerator
        {
            /// <summary>
            /// The position among matching attributes; -1 means before the first.
            /// </summary>
            private int nIndex;
            private POCD_MT000040_AssignedEntity parent;

            internal nullFlavorEnumerator( POCD_MT000040_AssignedEntity par )
            {
                parent = par;
                // Starts at -1 so the first MoveNext lands on index 0, as IEnumerator requires.
                nIndex = -1;
            }

            public void Reset()
            {
                // Resetting moves back before the first item without touching the document.
                nIndex = -1;
            }

            /// <summary>
            /// With one nullFlavor present, the first call moves nIndex from -1 to 0 and returns
            /// true (0 &lt; 1). The second call moves it to 1 and returns false (1 &lt; 1 fails).
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.nullFlavorCount;
            }

            /// <summary>
            /// Each read of Current calls GetnullFlavorAt again, so it reflects the attribute's
            /// value at that moment, not the value when MoveNext ran.
            /// </summary>
            internal NullFlavor Current { get { return parent.GetnullFlavorAt( nIndex ); } }

            // Explicit non-generic interface implementation for IEnumerator.Current.
            Object System.Collections.IEnumerator.Current { get { return Current; } }
        }

        #endregion Optional nullFlavor Property

        #region Optional classCode Property

        /// <summary>
        /// classCode has the same limits as nullFlavor: none required, at most one, and the add and
        /// insert methods do not check them.
        /// </summary>
        static internal int GetclassCodeMinCount() { return 0; }
        static internal int classCodeMinCount { get { return 0; } }
        static internal int GetclassCodeMaxCount() { return 1; }
        static internal int classCodeMaxCount { get { return 1; } }

        internal int GetclassCodeCount()
        {
            // Queries the live node each call; as with any attribute, the only possible results
            // are 0 and 1.
            return DomChildCount( NodeType.Attribute, "", "classCode" );
        }
        internal int classCodeCount { get { return DomChildCount( NodeType.Attribute, "", "classCode" ); } }

        internal Boolean HasclassCode()
        {
            return HasDomChild( NodeType.Attribute, "", "classCode" );
        }

        /// <summary>
        /// Returns an empty SchemaString tied to no node. It only reaches the document through
        /// AddclassCode or InsertclassCodeAt.
        /// </summary>
        internal SchemaString NewclassCode()
        {
            SchemaString newElem = new SchemaString( );
            return newElem;
        }

        internal SchemaString GetclassCodeAt( int index )
        {
            // The attribute text is copied into a new SchemaString, so changing the result has no
            // effect until it is written back with ReplaceclassCodeAt.
            return new SchemaString( GetDomNodeValue( GetDomChildAt( NodeType.Attribute, "", "classCode", index ) ) );
        }

        internal XmlNode GetStartingclassCodeCursor()
        {
            // Returns null when the element has no classCode attribute.
            return GetDomFirstChild( NodeType.Attribute, "", "classCode" );
        }

        internal XmlNode GetAdvancedclassCodeCursor( XmlNode curNode )
        {
            // Steps to the next matching attribute, or returns null once the walk is past the end.
            return GetDomNextChild( NodeType.Attribute, "", "classCode", curNode );
        }

        internal SchemaString GetclassCodeValueAtCursor( XmlNode curNode )
        {
            // Throws instead of returning an empty string when the cursor is null, the same guard
            // as the other cursor readers.
            if ( curNode == null ) throw new XmlException( "Out of range" );
            return new SchemaString( curNode.Value );
        }

        internal SchemaString GetclassCode()
        {
            // Reads index 0 only. Check HasclassCode first, because this method makes no presence
            // check.
            return GetclassCodeAt( 0 );
        }
        internal SchemaString classCode { get { return GetclassCodeAt( 0 ); } }

        internal void RemoveclassCodeAt( int index )
        {
            RemoveDomChildAt( NodeType.Attribute, "", "classCode", index );
        }
        internal void RemoveclassCode()
        {
            // Removing index 0 clears the property, since only one classCode attribute can exist.
            RemoveclassCodeAt( 0 );
        }

        internal void AddclassCode( SchemaString newValue )
        {
            // Null values are ignored without notice, so callers cannot use this to create an
            // empty attribute.
            if ( newValue.IsNull() ) return;
            AppendDomChild( NodeType.Attribute, "", "classCode", newValue.ToString() );
        }

        internal void InsertclassCodeAt( SchemaString newValue, int index )
        {
            if ( newValue.IsNull() ) return;
            // Has the same IsNull guard as AddclassCode; the index is forwarded unchanged.
            InsertDomChildAt( NodeType.Attribute, "", "classCode", index, newValue.ToString() );
        }

        internal void ReplaceclassCodeAt( SchemaString newValue, int index
)
        {
            // Has no IsNull guard; the text of newValue is written as it is.
            ReplaceDomChildAt( NodeType.Attribute, "", "classCode", index, newValue.ToString() );
        }

        // Collection functions
        internal class classCodeCollection : System.Collections.IEnumerable
        {
            /// <summary>
            /// Holds only the back-reference to the owning entity, which the enumerator uses to
            /// read the live count and values.
            /// </summary>
            private POCD_MT000040_AssignedEntity parent;
            internal POCD_MT000040_AssignedEntity Parent { set { parent = value; } }

            //getIEnumerator()
            internal classCodeEnumerator GetEnumerator()
            {
                // Each call returns an independent enumerator starting before the first item.
                return new classCodeEnumerator( parent );
            }

            // IEnumerable functions
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                // Routes the non-generic interface to the typed enumerator.
                return GetEnumerator();
            }
            
        }
        internal class classCodeEnumerator : System.Collections.IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_AssignedEntity parent;

            internal classCodeEnumerator( POCD_MT000040_AssignedEntity par )
            {
                parent = par;
                // -1 is the before-first position; the first MoveNext makes it 0.
                nIndex = -1;
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                // The count is read again on every step, so removing the attribute during a walk
                // ends the walk at the next MoveNext.
                return nIndex < parent.classCodeCount;
            }

            /// <summary>
            /// Rebuilds the SchemaString from the attribute text each time Current is read.
            /// </summary>
            internal SchemaString Current { get { return parent.GetclassCodeAt( nIndex ); } }

            // Explicit non-generic interface implementation for IEnumerator.Current.
            Object System.Collections.IEnumerator.Current { get { return Current; } }
        }

        #endregion Optional classCode Property

        #region Halting Lower-Priority Optional realmCode Property

        /// <summary>
        /// realmCode has no upper bound, reported as int.MaxValue, and may be absent.
        /// </summary>
        static internal int GetrealmCodeMinCount() { return 0; }
        static internal int realmCodeMinCount { get { return 0; } }
        static internal int GetrealmCodeMaxCount() { return int.MaxValue; }
        static internal int realmCodeMaxCount { get { return int.MaxValue; } }

        internal int GetrealmCodeCount()
        {
            // Counts only elements named realmCode in the HL7 namespace; realmCode elements in
            // another namespace are not included.
            return DomChildCount( NodeType.Element, "urn:hl7-org:v3", "realmCode" );
        }
        internal int realmCodeCount { get { return DomChildCount( NodeType.Element, "urn:hl7-org:v3", "realmCode" ); } }

        internal Boolean HasrealmCode()
        {
            // Presence test; RemoverealmCode uses it as its loop condition.
            return HasDomChild( NodeType.Element, "urn:hl7-org:v3", "realmCode" );
        }

        internal CS2 NewrealmCode()
        {
            // XmlDocument.CreateElement gives an element owned by the same document but not yet
            // placed in the tree. The wrapper must be passed to AddrealmCode, InsertrealmCodeAt or
            // ReplacerealmCodeAt before it shows up as a child.
            CS2 newElem = new CS2( domNode.OwnerDocument.CreateElement( "realmCode", "urn:hl7-org:v3" ) );
            return newElem;
        }

        internal CS2 GetrealmCodeAt( int index )
        {
            // Wraps the element found at the index among realmCode children. Unlike the attribute
            // getters, the result is built around the XmlNode returned by the lookup, not around a
            // copied string.
            return new CS2( GetDomChildAt( NodeType.Element, "urn:hl7-org:v3", "realmCode", index ) );
        }

        internal XmlNode GetStartingrealmCodeCursor()
        {
            // The cursor is the first realmCode element, or null if there is none.
            return GetDomFirstChild( NodeType.Element, "urn:hl7-org:v3", "realmCode" );
        }

        internal XmlNode GetAdvancedrealmCodeCursor( XmlNode curNode )
        {
            // The next realmCode element after curNode, or null at the end.
            return GetDomNextChild( NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode );
        }

        internal CS2 GetrealmCodeValueAtCursor( XmlNode curNode )
        {
            // A null cursor means the end of the walk, and reading it throws XmlException.
            if ( curNode == null ) throw new XmlException( "Out of range" );
            return new CS2( curNode );
        }

        internal CS2 GetrealmCode()
        {
            // Index 0 shorthand, so with several realmCodes only the first is returned. Use
            // GetrealmCodeAt or the enumerator for the others.
            return GetrealmCodeAt( 0 );
        }
        internal CS2 realmCode { get { return GetrealmCodeAt( 0 ); } }

        internal void RemoverealmCodeAt( int index )
        {
            // Removes one realmCode by its position among realmCode siblings.
            RemoveDomChildAt( NodeType.Element, "urn:hl7-org:v3", "realmCode", index );
        }
        /// <summary>
        /// Unlike the single-occurrence removers, this clears every realmCode. It removes index 0
        /// again and again until HasrealmCode reports none left.
        /// </summary>
        internal void RemoverealmCode()
        {
            // With three realmCodes the loop runs three times; each removal moves the next one up
            // to index 0. With none, the loop body never runs.
            while ( HasrealmCode() )
                RemoverealmCodeAt( 0 );
        }

        internal void AddrealmCode( CS2 newValue )
        {
            // Adds the wrapper's element at the end of the matching children; nothing here checks
            // the unbounded maximum or looks for duplicate codes.
            AppendDomElement( "urn:hl7-org:v3", "realmCode", newValue );
        }

        internal void InsertrealmCodeAt( CS2 newValue, int index
)
        {
            // Places newValue at the given position among realmCode elements, passing the
            // namespace and name so the new child matches what the getters search for.
            InsertDomElementAt( "urn:hl7-org:v3", "realmCode", index, newValue );
        }

        internal void ReplacerealmCodeAt( CS2 newValue, int index
)
        {
            // Puts newValue in place of the realmCode at the index; the namespace and name are
            // passed so it stays findable as a realmCode.
            ReplaceDomElementAt( "urn:hl7-org:v3", "realmCode", index, newValue );
        }

        // Collection functions
        internal class realmCodeCollection : System.Collections.IEnumerable
        {
            private POCD_MT000040_AssignedEntity parent;
            internal POCD_MT000040_AssignedEntity Parent { set { parent = value; } }

            //getIEnumerator()
            internal realmCodeEnumerator GetEnumerator()
            {
                // Hands the parent to a fresh enumerator positioned before the first realmCode.
                return new realmCodeEnumerator( parent );
            }

            // IEnumerable functions
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                // The explicit interface form returns the same enumerator as the typed call.
                return GetEnumerator();
            }
            
        }
        internal class realmCodeEnumerator : System.Collections.IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_AssignedEntity parent;

            internal realmCodeEnumerator( POCD_MT000040_AssignedEntity par )
            {
                parent = par;
                nIndex = -1;
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                // Example: with two realmCodes, MoveNext returns true for indexes 0 and 1 and
                // false at 2, because the bound is the live realmCodeCount.
                return nIndex < parent.realmCodeCount;
            }

            /// <summary>
            /// Builds a new CS2 wrapper for the element at nIndex on every read.
            /// </summary>
            internal CS2 Current { get { return parent.GetrealmCodeAt( nIndex ); } }

            // Explicit non-generic interface implementation for IEnumerator.Current.
            Object System.Collections.IEnumerator.Current { get { return Current; } }
        }

        #endregion Optional realmCode Property

        #region Halting Lower-Priority Optional typeId Property

        /// <summary>
        /// typeId may be absent and has a maximum of one.
        /// </summary>
        static internal int GettypeIdMinCount() { return 0; }
        static internal int typeIdMinCount { get { return 0; } }
        static internal int GettypeIdMaxCount() { return 1; }
        static internal int typeIdMaxCount { get { return 1; } }

        internal int GettypeIdCount()
        {
            // Counts typeId elements in the HL7 namespace on each call.
            return DomChildCount( NodeType.Element, "urn:hl7-org:v3", "typeId" );
        }
        internal int typeIdCount { get { return DomChildCount( NodeType.Element, "urn:hl7-org:v3", "typeId" ); } }

        internal Boolean HastypeId()
        {
            return HasDomChild( NodeType.Element, "urn:hl7-org:v3", "typeId" );
        }

        internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId()
        {
            // Creates an unplaced typeId element in the same document. It stays out of the tree
            // until AddtypeId, InserttypeIdAt or ReplacetypeIdAt places it.
            POCD_MT000040_InfrastructureRoot_typeId newElem = new POCD_MT000040_InfrastructureRoot_typeId( domNode.OwnerDocument.CreateElement( "typeId", "urn:hl7-org:v3" ) );
            return newElem;
        }

        internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt( int index )
        {
            // Wraps the typeId element found at the index among typeId siblings.
            return new POCD_MT000040_InfrastructureRoot_typeId( GetDomChildAt( NodeType.Element, "urn:hl7-org:v3", "typeId", index ) );
        }

        internal XmlNode GetStartingtypeIdCursor()
        {
            return GetDomFirstChild( NodeType.Element, "urn:hl7-org:v3", "typeId" );
        }

        internal XmlNode GetAdvancedtypeIdCursor( XmlNode curNode )
        {
            return GetDomNextChild( NodeType.Element, "urn:hl7-org:v3", "typeId", curNode );
        }

        internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor( XmlNode curNode )
        {
            if ( curNode == null ) throw new XmlException( "Out of range" );
            // The wrapper is built straight from the cursor node, so reading at a cursor does not
            // search the children again.
            return new POCD_MT000040_InfrastructureRoot_typeId( curNode );
        }

        internal POCD_MT000040_InfrastructureRoot_typeId GettypeId()
        {
            // Returns the typeId at index 0 and does not check first whether one exists.
            return GettypeIdAt( 0 );
        }
        internal POCD_MT000040_InfrastructureRoot_typeId typeId { get { return GettypeIdAt( 0 ); } }

        internal void RemovetypeIdAt( int index )
        {
            RemoveDomChildAt( NodeType.Element, "urn:hl7-org:v3", "typeId", index );
        }
        /// <summary>
        /// Removes only the first typeId. If the tree holds more than the one allowed, the rest
        /// stay in place; loop on HastypeId to clear them all.
        /// </summary>
        internal void RemovetypeId()
        {
            RemovetypeIdAt( 0 );
        }

        internal void AddtypeId( POCD_MT000040_InfrastructureRoot_typeId newValue )
        {
            // Adds the element at the end without checking typeIdMaxCount, so calling this when a
            // typeId already exists leaves two.
            AppendDomElement( "urn:hl7-org:v3", "typeId", newValue );
        }

        internal void InserttypeIdAt( POCD_MT000040_InfrastructureRoot_typeId newValue, int index )
        {
            // Inserts at the given position among typeId elements.
            InsertDomElementAt( "urn:hl7-org:v3", "typeId", index, newValue );
        }

        internal void ReplacetypeIdAt( POCD_MT000040_InfrastructureRoot_typeId newValue, int index
)
        {
            // Replaces the typeId at the index; for the usual single typeId the index is 0.
            ReplaceDomElementAt( "urn:hl7-org:v3", "typeId", index, newValue );
        }

        // Collection functions
        internal class typeIdCollection : System.Collections.IEnumerable
        {
            private POCD_MT000040_AssignedEntity parent;
            internal POCD_MT000040_AssignedEntity Parent { set { parent = value; } }

            //getIEnumerator()
            internal typeIdEnumerator GetEnumerator()
            {
                // Each call gives a separate walker starting before the first typeId.
                return new typeIdEnumerator( parent );
            }

            // IEnumerable functions
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
            
        }
        internal class typeIdEnumerator : System.Collections.IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_AssignedEntity parent;

            internal typeIdEnumerator( POCD_MT000040_AssignedEntity par )
            {
                parent = par;
                nIndex = -1;
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                // Since the schema allows one typeId, this normally gives one true and then false:
                // -1 to 0 (0 < 1), then 0 to 1 (1 < 1 fails).
                return nIndex < parent.typeIdCount;
            }

            /// <summary>
            /// Builds a new typeId wrapper on each read of Current.
            /// </summary>
            internal POCD_MT000040_InfrastructureRoot_typeId Current { get { return parent.GettypeIdAt( nIndex ); } }

            // Explicit non-generic interface implementation for IEnumerator.Current.
            Object System.Collections.IEnumerator.Current { get { return Current; } }
        }

        #endregion Halting Lower-Priority Optional typeId Property

        #region Halting Lower-Priority Optional templateId Property

        /// <summary>
        /// templateId has no upper bound and is optional.
        /// </summary>
        static internal int GettemplateIdMinCount() { return 0; }
        static internal int templateIdMinCount { get { return 0; } }
        static internal int GettemplateIdMaxCount() { return int.MaxValue; }
        static internal int templateIdMaxCount { get { return int.MaxValue; } }

        internal int GettemplateIdCount()
        {
            // Counts templateId elements in the HL7 namespace; id elements are not included even
            // though both are wrapped as II.
            return DomChildCount( NodeType.Element, "urn:hl7-org:v3", "templateId" );
        }
        internal int templateIdCount { get { return DomChildCount( NodeType.Element, "urn:hl7-org:v3", "templateId" ); } }

        internal Boolean HastemplateId()
        {
            return HasDomChild( NodeType.Element, "urn:hl7-org:v3", "templateId" );
        }

        internal II NewtemplateId()
        {
            // Creates an unplaced templateId element wrapped as II; it has to be added before it
            // counts as a child.
            II newElem = new II( domNode.OwnerDocument.CreateElement( "templateId", "urn:hl7-org:v3" ) );
            return newElem;
        }

        internal II GettemplateIdAt( int index )
        {
            // Looks up by position among templateId children only.
            return new II( GetDomChildAt( NodeType.Element, "urn:hl7-org:v3", "templateId", index ) );
        }

        internal XmlNode GetStartingtemplateIdCursor()
        {
            return GetDomFirstChild( NodeType.Element, "urn:hl7-org:v3", "templateId" );
        }

        internal XmlNode GetAdvancedtemplateIdCursor( XmlNode curNode )
        {
            return GetDomNextChild( NodeType.Element, "urn:hl7-org:v3", "templateId", curNode );
        }

        internal II GettemplateIdValueAtCursor( XmlNode curNode )
        {
            if ( curNode == null ) throw new XmlException( "Out of range" );
            // Wraps the cursor node directly as II.
            return new II( curNode );
        }

        internal II GettemplateId()
        {
            // Returns only the first templateId. With several present, the rest need
            // GettemplateIdAt or the enumerator.
            return GettemplateIdAt( 0 );
        }
        internal II templateId { get { return GettemplateIdAt( 0 ); } }

        internal void RemovetemplateIdAt( int index )
        {
            RemoveDomChildAt( NodeType.Element, "urn:hl7-org:v3", "templateId", index );
        }
        /// <summary>
        /// Clears all templateIds by removing index 0 until none match; the loop ends once
        /// HastemplateId turns false.
        /// </summary>
        internal void RemovetemplateId()
        {
            while ( HastemplateId() )
                RemovetemplateIdAt( 0 );
        }

        internal void AddtemplateId( II newValue )
        {
            // Adds another templateId after the existing ones; multiple entries are allowed here.
            AppendDomElement( "urn:hl7-org:v3", "templateId", newValue );
        }

        internal void InserttemplateIdAt( II newValue, int index
)
        {
            // Inserts among templateId siblings at the given index.
            InsertDomElementAt( "urn:hl7-org:v3", "templateId", index, newValue );
        }

        internal void ReplacetemplateIdAt( II newValue, int index
)
        {
            // Swaps the templateId at the index for newValue.
            ReplaceDomElementAt( "urn:hl7-org:v3", "templateId", index, newValue );
        }

        // Collection functions
        internal class templateIdCollection : System.Collections.IEnumerable
        {
            private POCD_MT000040_AssignedEntity parent;
            internal POCD_MT000040_AssignedEntity Parent { set { parent = value; } }

            //getIEnumerator()
            internal templateIdEnumerator GetEnumerator()
            {
                // Hands the parent to a new enumerator.
                return new templateIdEnumerator( parent );
            }

            // IEnumerable functions
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
            
        }
        internal class templateIdEnumerator : System.Collections.IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_AssignedEntity parent;

            internal templateIdEnumerator( POCD_MT000040_AssignedEntity par )
            {
                parent = par;
                nIndex = -1;
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                // Because the bound is read live, adding a templateId during the walk extends it
                // by one step, and removing one shortens it.
                return nIndex < parent.templateIdCount;
            }

            /// <summary>
            /// Returns a new II around the templateId at the current index.
            /// </summary>
            internal II Current { get { return parent.GettemplateIdAt( nIndex ); } }

            // Explicit non-generic interface implementation for IEnumerator.Current.
            Object System.Collections.IEnumerator.Current { get { return Current; } }
        }

        #endregion Halting Lower-Priority Optional templateId Property

        #region Halting Lower-Priority Required id Property

        /// <summary>
        /// id is the one child here with a minimum of one. Its maximum is unbounded.
        /// </summary>
        static internal int GetidMinCount() { return 1; }
        static internal int idMinCount { get { return 1; } }
        static internal int GetidMaxCount() { return int.MaxValue; }
        static internal int idMaxCount { get { return int.MaxValue; } }

        internal int GetidCount()
        {
            // Counts id elements on the live node; a valid entity reports at least 1.
            return DomChildCount( NodeType.Element, "urn:hl7-org:v3", "id" );
        }
        internal int idCount { get { return DomChildCount( NodeType.Element, "urn:hl7-org:v3", "id" ); } }

        internal Boolean Hasid()
        {
            // Presence test for id; Removeid loops on it.
            return HasDomChild( NodeType.Element, "urn:hl7-org:v3", "id" );
        }

        internal II Newid()
        {
            // Creates an id element in the same document, not yet attached; pass it to Addid to
            // meet the one-id minimum.
            II newElem = new II( domNode.OwnerDocument.CreateElement( "id", "urn:hl7-org:v3" ) );
            return newElem;
        }

        internal II GetidAt( int index )
        {
            // Wraps the id element at the index among id siblings.
            return new II( GetDomChildAt( NodeType.Element, "urn:hl7-org:v3", "id", index ) );
        }

        internal XmlNode GetStartingidCursor()
        {
            // Starting cursor over id elements; null means there is no id, which is below the
            // required count of one.
            return GetDomFirstChild( NodeType.Element, "urn:hl7-org:v3", "id" );
        }

        internal XmlNode GetAdvancedidCursor( XmlNode curNode )
        {
            return GetDomNextChild( NodeType.Element, "urn:hl7-org:v3", "id", curNode );
        }

        internal II GetidValueAtCursor( XmlNode curNode )
        {
            if ( curNode == null ) throw new XmlException( "Out of range" );
            // Builds the II wrapper straight from the cursor node.
            return new II( curNode );
        }

        internal II Getid()
        {
            // Returns the first id only; the others need GetidAt or the enumerator.
            return GetidAt( 0 );
        }
        internal II id { get { return GetidAt( 0 ); } }

        internal void RemoveidAt( int index )
        {
            // Removes one id by its position among id elements; removing the last one takes the
            // count below idMinCount.
            RemoveDomChildAt( NodeType.Element, "urn:hl7-org:v3", "id", index );
        }
        /// <summary>
        /// Removes every id by repeated removal at index 0. Afterwards idCount is 0, under the
        /// reported minimum of 1, until Addid is called again.
        /// </summary>
        internal void Removeid()
        {
            while ( Hasid() )
                RemoveidAt( 0 );
        }

        internal void Addid( II newValue )
        {
            // Adds the id after the existing ones; any number may be added.
            AppendDomElement( "urn:hl7-org:v3", "id", newValue );
        }

        internal void InsertidAt( II newValue, int index
)
        {
            // Inserts at the given position among id elements.
            InsertDomElementAt( "urn:hl7-org:v3", "id", index, newValue );
        }

        internal void ReplaceidAt( II newValue, int index
)
        {
            // Replaces the id at the index, which keeps the count unchanged.
            ReplaceDomElementAt( "urn:hl7-org:v3", "id", index, newValue );
        }

        // Collection functions
        internal class idCollection : System.Collections.IEnumerable
        {
            private POCD_MT000040_AssignedEntity parent;
            internal POCD_MT000040_AssignedEntity Parent { set { parent = value; } }

            //getIEnumerator()
            internal idEnumerator GetEnumerator()
            {
                // Each call gives a new enumerator starting before the first id.
                return new idEnumerator( parent );
            }

            // IEnumerable functions
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
            
        }
        internal class idEnumerator : System.Collections.IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_AssignedEntity parent;

            internal idEnumerator( POCD_MT000040_AssignedEntity par )
            {
                parent = par;
                nIndex = -1;
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                // Removing ids while walking changes what is visited. After the first MoveNext on
                // two ids, RemoveidAt(0) moves the second one to index 0, and the next MoveNext (1
                // < 1) returns false, so it is never visited.
                return nIndex < parent.idCount;
            }

            /// <summary>
            /// Returns a new II for the id at nIndex each time it is read.
            /// </summary>
            internal II Current { get { return parent.GetidAt( nIndex ); } }

            // Explicit non-generic interface implementation for IEnumerator.Current.
            Object System.Collections.IEnumerator.Current { get { return Current; } }
        }

        #endregion Halting Lower-Priority Required id Property

        #region Halting Lower-Priority Optional code Property

        /// <summary>
        /// code may be absent and has a maximum of one.
        /// </summary>
        static internal int GetcodeMinCount() { return 0; }
        static internal int codeMinCount { get { return 0; } }
        static internal int GetcodeMaxCount() { return 1; }
        static internal int codeMaxCount { get { return 1; } }

        internal int GetcodeCount()
        {
            // Counts code elements in the HL7 namespace on each call.
            return DomChildCount( NodeType.Element, "urn:hl7-org:v3", "code" );
        }
        internal int codeCount { get { return DomChildCount( NodeType.Element, "urn:hl7-org:v3", "code" ); } }

        internal Boolean Hascode()
        {
            return HasDomChild( NodeType.Element, "urn:hl7-org:v3", "code" );
        }

        internal CE Newcode()
        {
            // Creates an unplaced code element in the same document, wrapped as CE.
            CE newElem = new CE( domNode.OwnerDocument.CreateElement( "code", "urn:hl7-org:v3" ) );
            return newElem;
        }

        internal CE GetcodeAt( int index )
        {
            // Wraps the code element at the index among code siblings.
            return new CE( GetDomChildAt( NodeType.Element, "urn:hl7-org:v3", "code", index ) );
        }

        internal XmlNode GetStartingcodeCursor()
        {
            return GetDomFirstChild( NodeType.Element, "urn:hl7-org:v3", "code" );
        }

        internal XmlNode GetAdvancedcodeCursor( XmlNode curNode )
        {
            return GetDomNextChild( NodeType.Element, "urn:hl7-org:v3", "code", curNode );
        }

        internal CE GetcodeValueAtCursor( XmlNode curNode )
        {
            if ( curNode == null ) throw new XmlException( "Out of range" );
            // Wraps the cursor node as CE after the null guard.
            return new CE( curNode );
        }

        internal CE Getcode()
        {
            // Index 0 shorthand; call Hascode first, because this method makes no presence check.
            return GetcodeAt( 0 );
        }
        internal CE code { get { return GetcodeAt( 0 ); } }

        internal void RemovecodeAt( int index )
        {
            RemoveDomChildAt( NodeType.Element, "urn:hl7-org:v3", "code", index );
        }
        /// <summary>
        /// Removes only the first code element; a second one, if present, is left in place.
        /// </summary>
        internal void Removecode()
        {
            RemovecodeAt( 0 );
        }

        internal void Addcode( CE newValue )
        {
            // Adds at the end without checking codeMaxCount, so two code elements can result.
            AppendDomElement( "urn:hl7-org:v3", "code", newValue );
        }

        internal void InsertcodeAt( CE newValue, int index
)
        {
            // Inserts among code siblings at the given index.
            InsertDomElementAt( "urn:hl7-org:v3", "code", index, newValue );
        }

        internal void ReplacecodeAt( CE newValue, int index
)
        {
            // Replaces the code at the index; with the single allowed code this is index 0.
            ReplaceDomElementAt( "urn:hl7-org:v3", "code", index, newValue );
        }

        // Collection functions
        internal class codeCollection : System.Collections.IEnumerable
        {
            private POCD_MT000040_AssignedEntity parent;
            internal POCD_MT000040_AssignedEntity Parent { set { parent = value; } }

            //getIEnumerator()
            internal codeEnumerator GetEnumerator()
            {
                // Returns a separate walker over code elements.
                return new codeEnumerator( parent );
            }

            // IEnumerable functions
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
            
        }
        internal class codeEnumerator : System.Collections.IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_AssignedEntity parent;

            internal codeEnumerator( POCD_MT000040_AssignedEntity par )
            {
                parent = par;
                nIndex = -1;
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                // Usually gives at most one true result, since the schema allows one code; the
                // live count decides.
                return nIndex < parent.codeCount;
            }

            /// <summary>
            /// Rebuilds a CE around the current code element on every read.
            /// </summary>
            internal CE Current { get { return parent.GetcodeAt( nIndex ); } }

            // Explicit non-generic interface implementation for IEnumerator.Current.
            Object System.Collections.IEnumerator.Current { get { return Current; } }
        }

        #endregion Halting Lower-Priority Optional code Property

        #region Halting Lower-Priority Optional addr Property

        /// <summary>
        /// addr is optional with no upper bound.
        /// </summary>
        static internal int GetaddrMinCount() { return 0; }
        static internal int addrMinCount { get { return 0; } }
        static internal int GetaddrMaxCount() { return int.MaxValue; }
        static internal int addrMaxCount { get { return int.MaxValue; } }

        internal int GetaddrCount()
        {
            // Counts addr elements in the HL7 namespace each time.
            return DomChildCount( NodeType.Element, "urn:hl7-org:v3", "addr" );
        }
        internal int addrCount { get { return DomChildCount( NodeType.Element, "urn:hl7-org:v3", "addr" ); } }

        internal Boolean Hasaddr()
        {
            return HasDomChild( NodeType.Element, "urn:hl7-org:v3", "addr" );
        }

        /// <summary>
        /// Declared public, unlike its neighbours. It creates an addr element in the same document,
        /// not yet in the tree, wrapped as AD.
        /// </summary>
        public AD Newaddr()
        {
            AD newElem = new AD( domNode.OwnerDocument.CreateElement( "addr", "urn:hl7-org:v3" ) );
            return newElem;
        }

        internal AD GetaddrAt( int index )
        {
            // Looks up by position among addr children.
            return new AD( GetDomChildAt( NodeType.Element, "urn:hl7-org:v3", "addr", index ) );
        }

        internal XmlNode GetStartingaddrCursor()
        {
            return GetDomFirstChild( NodeType.Element, "urn:hl7-org:v3", "addr" );
        }

        internal XmlNode GetAdvancedaddrCursor( XmlNode curNode )
        {
            return GetDomNextChild( NodeType.Element, "urn:hl7-org:v3", "addr", curNode );
        }

        internal AD GetaddrValueAtCursor( XmlNode curNode )
        {
            if ( curNode == null ) throw new XmlException( "Out of range" );
            // Wraps the cursor node as AD after the null guard.
            return new AD( curNode );
        }

        internal AD Getaddr()
        {
            // Only the first address; use GetaddrAt or the enumerator for the rest.
            return GetaddrAt( 0 );
        }
        internal AD addr { get { return GetaddrAt( 0 ); } }

        internal void RemoveaddrAt( int index )
        {
            // Removes one address by its position among addr elements.
            RemoveDomChildAt( NodeType.Element, "urn:hl7-org:v3", "addr", index );
        }
        internal void Removeaddr()
        {
            // Removes every address by repeatedly taking index 0; with none present the loop does
            // not run.
            while ( Hasaddr() )
                RemoveaddrAt( 0 );
        }

        /// <summary>
        /// Declared public. It adds the address after any existing ones, and there is no count
        /// limit.
        /// </summary>
        public void Addaddr( AD newValue )
        {
            AppendDomElement( "urn:hl7-org:v3", "addr", newValue );
        }

        internal void InsertaddrAt( AD newValue, int index
)
        {
            // Inserts among addr siblings at the given index.
            InsertDomElementAt( "urn:hl7-org:v3", "addr", index, newValue );
        }

        internal void ReplaceaddrAt( AD newValue, int index
)
        {
            // Replaces the address at the index.
            ReplaceDomElementAt( "urn:hl7-org:v3", "addr", index, newValue );
        }

        // Collection functions
        internal class addrCollection : System.Collections.IEnumerable
        {
            private POCD_MT000040_AssignedEntity parent;
            internal POCD_MT000040_AssignedEntity Parent { set { parent = value; } }

            //getIEnumerator()
            internal addrEnumerator GetEnumerator()
            {
                // A new enumerator per call, starting before the first address.
                return new addrEnumerator( parent );
            }

            // IEnumerable functions
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
            
        }
        internal class addrEnumerator : System.Collections.IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_AssignedEntity parent;

            internal addrEnumerator( POCD_MT000040_AssignedEntity par )
            {
                parent = par;
                nIndex = -1;
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                // The loop bound is the live addrCount. Example: with three addresses the walk
                // visits indexes 0, 1 and 2, then stops when nIndex reaches 3.
                return nIndex < parent.addrCount;
            }

            /// <summary>
            /// Returns a new AD around the address at nIndex.
            /// </summary>
            internal AD Current { get { return parent.GetaddrAt( nIndex ); } }

            // Explicit non-generic interface implementation for IEnumerator.Current.
            Object System.Collections.IEnumerator.Current { get { return Current; } }
        }

        #endregion Halting Lower-Priority Optional addr Property

        #region Halting Lower-Priority Optional telecom Property

        /// <summary>
        /// telecom is optional and unbounded.
        /// </summary>
        static internal int GettelecomMinCount() { return 0; }
        static internal int telecomMinCount { get { return 0; } }
        static internal int GettelecomMaxCount() { return int.MaxValue; }
        static internal int telecomMaxCount { get { return int.MaxValue; } }

        internal int GettelecomCount()
        {
            // Counts telecom elements in the HL7 namespace on each call.
            return DomChildCount( NodeType.Element, "urn:hl7-org:v3", "telecom" );
        }
        internal int telecomCount { get { return DomChildCount( NodeType.Element, "urn:hl7-org:v3", "telecom" ); } }

        internal Boolean Hastelecom()
        {
            return HasDomChild( NodeType.Element, "urn:hl7-org:v3", "telecom" );
        }

        internal TEL Newtelecom()
        {
            // Creates an unplaced telecom element owned by the same document, wrapped as TEL.
            TEL newElem = new TEL( domNode.OwnerDocument.CreateElement( "telecom", "urn:hl7-org:v3" ) );
            return newElem;
        }

        internal TEL GettelecomAt( int index )
        {
            // Wraps the telecom element at the index among telecom siblings.
            return new TEL( GetDomChildAt( NodeType.Element, "urn:hl7-org:v3", "telecom", index ) );
        }

        internal XmlNode GetStartingtelecomCursor()
        {
            return GetDomFirstChild( NodeType.Element, "urn:hl7-org:v3", "telecom" );
        }

        internal XmlNode GetAdvancedtelecomCursor( XmlNode curNode )
        {
            return GetDomNextChild( NodeType.Element, "urn:hl7-org:v3", "telecom", curNode );
        }

        internal TEL GettelecomValueAtCursor( XmlNode curNode )
        {
            if ( curNode == null ) throw new XmlException( "Out of range" );
            // Wraps the cursor node as TEL after the null guard.
            return new TEL( curNode );
        }

        internal TEL Gettelecom()
        {
            // Returns the first telecom only.
            return GettelecomAt( 0 );
        }
        internal TEL telecom { get { return GettelecomAt( 0 ); } }

        internal void RemovetelecomAt( int index )
        {
            RemoveDomChildAt( NodeType.Element, "urn:hl7-org:v3", "telecom", index );
        }
        /// <summary>
        /// Clears all telecom elements with the same loop used for the other unbounded children.
        /// </summary>
        internal void Removetelecom()
        {
            while ( Hastelecom() )
                RemovetelecomAt( 0 );
        }

        internal void Addtelecom( TEL newValue )
        {
            // Adds the telecom after the existing ones without any limit.
            AppendDomElement( "urn:hl7-org:v3", "telecom", newValue );
        }

        internal void InserttelecomAt( TEL newValue, int index
)
        {
            // Inserts at the given position among telecom elements.
            InsertDomElementAt( "urn:hl7-org:v3", "telecom", index, newValue );
        }

        internal void ReplacetelecomAt( TEL newValue, int index
)
        {
            // Replaces the telecom at the index.
            ReplaceDomElementAt( "urn:hl7-org:v3", "telecom", index, newValue );
        }

        // Collection functions
        internal class telecomCollection : System.Collections.IEnumerable
        {
            private POCD_MT000040_AssignedEntity parent;
            /// <summary>
            /// The setter is declared public here instead of internal; SetCollectionParents is
            /// still the only place in this class that assigns it.
            /// </summary>
            public POCD_MT000040_AssignedEntity Parent { set { parent = value; } }

            //getIEnumerator()
            public telecomEnumerator GetEnumerator()
            {
                // Declared public. It gives a fresh enumerator over telecom elements.
                return new telecomEnumerator( parent );
            }

            // IEnumerable functions
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
            
        }
        internal class telecomEnumerator : System.Collections.IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_AssignedEntity parent;

            /// <summary>
            /// Public constructor. The parent must not be null, because MoveNext reads
            /// parent.telecomCount.
            /// </summary>
            public telecomEnumerator( POCD_MT000040_AssignedEntity par )
            {
                parent = par;
                nIndex = -1;
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                // Reads the live telecomCount each step; adding or removing telecoms during the
                // walk changes where it stops.
                return nIndex < parent.telecomCount;
            }

            /// <summary>
            /// Public typed Current; builds a new TEL around the element at nIndex on every read.
            /// </summary>
            public TEL Current { get { return parent.GettelecomAt( nIndex ); } }

            // Explicit non-generic interface implementation for IEnumerator.Current.
            Object System.Collections.IEnumerator.Current { get { return Current; } }
        }

        #endregion Halting Lower-Priority Optional telecom Property

        #region Optional assignedPerson Property

        /// <summary>
        /// assignedPerson is optional with a maximum of one.
        /// </summary>
        static internal int GetassignedPersonMinCount() { return 0; }
        static internal int assignedPersonMinCount { get { return 0; } }
        static internal int GetassignedPersonMaxCount() { return 1; }
        static internal int assignedPersonMaxCount { get { return 1; } }

        internal int GetassignedPersonCount()
        {
            // Counts assignedPerson elements in the HL7 namespace each call.
            return DomChildCount( NodeType.Element, "urn:hl7-org:v3", "assignedPerson" );
        }
        internal int assignedPersonCount { get { return DomChildCount( NodeType.Element, "urn:hl7-org:v3", "assignedPerson" ); } }

        internal Boolean HasassignedPerson()
        {
            return HasDomChild( NodeType.Element, "urn:hl7-org:v3", "assignedPerson" );
        }

        internal POCD_MT000040_Person NewassignedPerson()
        {
            // Creates the element in the same document but does not attach it; pass the result to
            // AddassignedPerson.
            POCD_MT000040_Person newElem = new POCD_MT000040_Person( domNode.OwnerDocument.CreateElement( "assignedPerson", "urn:hl7-org:v3" ) );
            return newElem;
        }

        internal POCD_MT000040_Person GetassignedPersonAt( int index )
        {
            // Wraps the assignedPerson element at the index.
            return new POCD_MT000040_Person( GetDomChildAt( NodeType.Element, "urn:hl7-org:v3", "assignedPerson", index ) );
        }

        internal XmlNode GetStartingassignedPersonCursor()
        {
            return GetDomFirstChild( NodeType.Element, "urn:hl7-org:v3", "assignedPerson" );
        }

        internal XmlNode GetAdvancedassignedPersonCursor( XmlNode curNode )
        {
            return GetDomNextChild( NodeType.Element, "urn:hl7-org:v3", "assignedPerson", curNode );
        }

        internal POCD_MT000040_Person GetassignedPersonValueAtCursor( XmlNode curNode )
        {
            if ( curNode == null ) throw new XmlException( "Out of range" );
            // Wraps the cursor node as POCD_MT000040_Person.
            return new POCD_MT000040_Person( curNode );
        }

        internal POCD_MT000040_Person GetassignedPerson()
        {
            // Index 0 shorthand; call HasassignedPerson first, because this method does not check.
            return GetassignedPersonAt( 0 );
        }
        internal POCD_MT000040_Person assignedPerson { get { return GetassignedPersonAt( 0 ); } }

        internal void RemoveassignedPersonAt( int index )
        {
            RemoveDomChildAt( NodeType.Element, "urn:hl7-org:v3", "assignedPerson", index );
        }
        internal void RemoveassignedPerson()
        {
            // Removes only the first assignedPerson element.
            RemoveassignedPersonAt( 0 );
        }

        internal void AddassignedPerson( POCD_MT000040_Person newValue )
        {
            // Adds without checking assignedPersonMaxCount.
            AppendDomElement( "urn:hl7-org:v3", "assignedPerson", newValue );
        }

        internal void InsertassignedPersonAt( POCD_MT000040_Person newValue, int index
)
        {
            // Inserts among assignedPerson siblings.
            InsertDomElementAt( "urn:hl7-org:v3", "assignedPerson", index, newValue );
        }

        internal void ReplaceassignedPersonAt( POCD_MT000040_Person newValue, int index
)
        {
            // Replaces the assignedPerson at the index, usually 0.
            ReplaceDomElementAt( "urn:hl7-org:v3", "assignedPerson", index, newValue );
        }

        // Collection functions
        internal class assignedPersonCollection : System.Collections.IEnumerable
        {
            private POCD_MT000040_AssignedEntity parent;
            internal POCD_MT000040_AssignedEntity Parent { set { parent = value; } }

            //getIEnumerator()
            internal assignedPersonEnumerator GetEnumerator()
            {
                // Returns a new walker over assignedPerson elements.
                return new assignedPersonEnumerator( parent );
            }

            // IEnumerable functions
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
            
        }
        internal class assignedPersonEnumerator : System.Collections.IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_AssignedEntity parent;

            internal assignedPersonEnumerator( POCD_MT000040_AssignedEntity par )
            {
                parent = par;
                nIndex = -1;
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                // With at most one person normally present, the walk gives one true and then
                // false.
                return nIndex < parent.assignedPersonCount;
            }

            /// <summary>
            /// Wraps the person element at nIndex again on each read.
            /// </summary>
            internal POCD_MT000040_Person Current { get { return parent.GetassignedPersonAt( nIndex ); } }

            // Explicit non-generic interface implementation for IEnumerator.Current.
            Object System.Collections.IEnumerator.Current { get { return Current; } }
        }

        #endregion Optional assignedPerson Property

        #region Optional representedOrganization Property

        /// <summary>
        /// representedOrganization is optional with a maximum of one.
        /// </summary>
        static internal int GetrepresentedOrganizationMinCount() { return 0; }
        static internal int representedOrganizationMinCount { get { return 0; } }
        static internal int GetrepresentedOrganizationMaxCount() { return 1; }
        static internal int representedOrganizationMaxCount { get { return 1; } }

        internal int GetrepresentedOrganizationCount()
        {
            // Counts representedOrganization elements in the HL7 namespace on each call.
            return DomChildCount( NodeType.Element, "urn:hl7-org:v3", "representedOrganization" );
        }
        internal int representedOrganizationCount { get { return DomChildCount( NodeType.Element, "urn:hl7-org:v3", "representedOrganization" ); } }

        internal Boolean HasrepresentedOrganization()
        {
            return HasDomChild( NodeType.Element, "urn:hl7-org:v3", "representedOrganization" );
        }

        internal POCD_MT000040_Organization NewrepresentedOrganization()
        {
            // Creates an unplaced element that must be added before it is part of the entity.
            POCD_MT000040_Organization newElem = new POCD_MT000040_Organization( domNode.OwnerDocument.CreateElement( "representedOrganization", "urn:hl7-org:v3" ) );
            return newElem;
        }

        internal POCD_MT000040_Organization GetrepresentedOrganizationAt( int index )
        {
            // Wraps the representedOrganization element at the index.
            return new POCD_MT000040_Organization( GetDomChildAt( NodeType.Element, "urn:hl7-org:v3", "representedOrganization", index ) );
        }

        internal XmlNode GetStartingrepresentedOrganizationCursor()
        {
            return GetDomFirstChild( NodeType.Element, "urn:hl7-org:v3", "representedOrganization" );
        }

        internal XmlNode GetAdvancedrepresentedOrganizationCursor( XmlNode curNode )
        {
            return GetDomNextChild( NodeType.Element, "urn:hl7-org:v3", "representedOrganization", curNode );
        }

        internal POCD_MT000040_Organization GetrepresentedOrganizationValueAtCursor( XmlNode curNode )
        {
            if ( curNode == null ) throw new XmlException( "Out of range" );
            // Wraps the cursor node as POCD_MT000040_Organization.
            return new POCD_MT000040_Organization( curNode );
        }

        internal POCD_MT000040_Organization GetrepresentedOrganization()
        {
            // Returns index 0 without a presence check.
            return GetrepresentedOrganizationAt( 0 );
        }
        internal POCD_MT000040_Organization representedOrganization { get { return GetrepresentedOrganizationAt( 0 ); } }

        internal void RemoverepresentedOrganizationAt( int index )
        {
            RemoveDomChildAt( NodeType.Element, "urn:hl7-org:v3", "representedOrganization", index );
        }
        internal void RemoverepresentedOrganization()
        {
            // Removes only the first representedOrganization.
            RemoverepresentedOrganizationAt( 0 );
        }

        internal void AddrepresentedOrganization( POCD_MT000040_Organization newValue )
        {
            // Adds at the end without checking the maximum of one.
            AppendDomElement( "urn:hl7-org:v3", "representedOrganization", newValue );
        }

        internal void InsertrepresentedOrganizationAt( POCD_MT000040_Organization newValue, int index
)
        {
            // Inserts among representedOrganization siblings.
            InsertDomElementAt( "urn:hl7-org:v3", "representedOrganization", index, newValue );
        }

        internal void ReplacerepresentedOrganizationAt( POCD_MT000040_Organization newValue, int index
)
        {
            // Replaces the organization at the index.
            ReplaceDomElementAt( "urn:hl7-org:v3", "representedOrganization", index, newValue );
        }

        // Collection functions
        internal class representedOrganizationCollection : System.Collections.IEnumerable
        {
            private POCD_MT000040_AssignedEntity parent;
            internal POCD_MT000040_AssignedEntity Parent { set { parent = value; } }

            //getIEnumerator()
            internal representedOrganizationEnumerator GetEnumerator()
            {
                // Gives a separate enumerator over representedOrganization elements.
                return new representedOrganizationEnumerator( parent );
            }

            // IEnumerable functions
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
            
        }
        internal class representedOrganizationEnumerator : System.Collections.IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_AssignedEntity parent;

            internal representedOrganizationEnumerator( POCD_MT000040_AssignedEntity par )
            {
                parent = par;
                nIndex = -1;
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                // Last of the index walkers; like the others, it is bounded by the live count read
                // on each step.
                return nIndex < parent.representedOrganizationCount;
            }

            /// <summary>
            /// Builds a new organization wrapper at nIndex each time it is read.
            /// </summary>
            internal POCD_MT000040_Organization Current { get { return parent.GetrepresentedOrganizationAt( nIndex ); } }

            // Explicit non-generic interface implementation for IEnumerator.Current.
            Object System.Collections.IEnumerator.Current { get { return Current; } }
        }

        #endregion Optional representedOrganization Property




        /// <summary>
        /// Links each collection field back to this entity. Every constructor calls it because the
        /// Parent setters are the only way the collections get their owner. Without it, each
        /// enumerator would hold a null parent.
        /// </summary>
        private void SetCollectionParents()
        {
            // The order of these assignments does not matter; each one only sets that collection's
            // back-reference.
            MynullFlavors.Parent = this;
            MyclassCodes.Parent = this;
            MyrealmCodes.Parent = this;
            MytypeIds.Parent = this;
            MytemplateIds.Parent = this;
            Myids.Parent = this;
            Mycodes.Parent = this;
            Myaddrs.Parent = this;
            Mytelecoms.Parent = this;
            MyassignedPersons.Parent = this;
            MyrepresentedOrganizations.Parent = this;
        }

        /// <summary>
        /// One collection per property. Field initializers run before any constructor body, so
        /// these objects already exist when SetCollectionParents sets their parents.
        /// </summary>
        internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
        internal classCodeCollection MyclassCodes = new classCodeCollection();
        internal realmCodeCollection MyrealmCodes = new realmCodeCollection();
        internal typeIdCollection MytypeIds = new typeIdCollection();
        internal templateIdCollection MytemplateIds = new templateIdCollection();
        internal idCollection Myids = new idCollection();
        internal codeCollection Mycodes = new codeCollection();
        internal addrCollection Myaddrs = new addrCollection();
        internal telecomCollection Mytelecoms = new telecomCollection();
        internal assignedPersonCollection MyassignedPersons = new assignedPersonCollection();
        /// <summary>
        /// The last collection field; a new property added to this class needs its own field here
        /// and its own line in SetCollectionParents.
        /// </summary>
        internal representedOrganizationCollection MyrepresentedOrganizations = new representedOrganizationCollection();
    }
}
