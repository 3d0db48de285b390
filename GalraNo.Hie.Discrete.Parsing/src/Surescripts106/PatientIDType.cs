using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    // PatientIDType
    internal class PatientIDType : Node
    {
        /// <summary>
        /// Each My… field is created by a field initializer, which C# runs before the base
        /// constructor, so the collection already exists when a constructor body calls
        /// SetCollectionParents; it holds no values itself, only the back reference its enumerators
        /// use to reach NCPDPID children.
        /// </summary>
        internal NCPDPIDCollection MyNCPDPIDs = new NCPDPIDCollection();
        /// <summary>
        /// Enumeration through this field is bounded by FileIDCount, which is read again from the
        /// DOM on every MoveNext rather than fixed when the loop starts.
        /// </summary>
        internal FileIDCollection MyFileIDs = new FileIDCollection();
        /// <summary>
        /// Yields StateLicenseNumber values by index through GetStateLicenseNumberAt; the values
        /// live only in the XML, never in this field.
        /// </summary>
        internal StateLicenseNumberCollection MyStateLicenseNumbers = new StateLicenseNumberCollection();
        /// <summary>
        /// Back-referenced in SetCollectionParents; until that runs its parent is null and an
        /// enumerator taken from it would fail on the first MoveNext.
        /// </summary>
        internal MedicareNumberCollection MyMedicareNumbers = new MedicareNumberCollection();
        /// <summary>
        /// Walks MedicaidNumber children by position 0, 1, 2… until the index reaches
        /// MedicaidNumberCount.
        /// </summary>
        internal MedicaidNumberCollection MyMedicaidNumbers = new MedicaidNumberCollection();
        /// <summary>
        /// Collection handle for DentistLicenseNumber children; each foreach over it gets a new
        /// enumerator starting before the first element.
        /// </summary>
        internal DentistLicenseNumberCollection MyDentistLicenseNumbers = new DentistLicenseNumberCollection();
        /// <summary>
        /// Iterates UPIN children; the count it stops at comes from the same DomChildCount query as
        /// UPINCount.
        /// </summary>
        internal UPINCollection MyUPINs = new UPINCollection();
        /// <summary>
        /// Handle over FacilityID children; it adds no storage, so edits made through AddFacilityID
        /// or RemoveFacilityIDAt show up in the next enumeration.
        /// </summary>
        internal FacilityIDCollection MyFacilityIDs = new FacilityIDCollection();
        /// <summary>
        /// Enumerates PPONumber elements of this node in the messaging namespace only; same-named
        /// elements in another namespace are not counted.
        /// </summary>
        internal PPONumberCollection MyPPONumbers = new PPONumberCollection();
        /// <summary>
        /// Back reference holder for PayerID enumeration; set by every constructor through
        /// SetCollectionParents.
        /// </summary>
        internal PayerIDCollection MyPayerIDs = new PayerIDCollection();
        /// <summary>
        /// Iterates ProcessorIdentificationNumber children by index, reading each value on access
        /// rather than in advance.
        /// </summary>
        internal ProcessorIdentificationNumberCollection MyProcessorIdentificationNumbers = new ProcessorIdentificationNumberCollection();
        /// <summary>
        /// Handle over BINLocationNumber children; its enumerator stops when the index reaches
        /// BINLocationNumberCount.
        /// </summary>
        internal BINLocationNumberCollection MyBINLocationNumbers = new BINLocationNumberCollection();
        /// <summary>
        /// Enumerates Commercial children through CommercialEnumerator, which re-reads the count
        /// each step.
        /// </summary>
        internal CommercialCollection MyCommercials = new CommercialCollection();
        /// <summary>
        /// Handle over MedicalRecordIdentificationNumberEHR children; values are produced on demand
        /// by GetMedicalRecordIdentificationNumberEHRAt.
        /// </summary>
        internal MedicalRecordIdentificationNumberEHRCollection MyMedicalRecordIdentificationNumberEHRs = new MedicalRecordIdentificationNumberEHRCollection();
        /// <summary>
        /// Enumerates PatientAccountNumber children; empty when no such child exists, since the
        /// first MoveNext then compares 0 &lt; 0.
        /// </summary>
        internal PatientAccountNumberCollection MyPatientAccountNumbers = new PatientAccountNumberCollection();
        /// <summary>
        /// Handle over DEANumber children, wired to this node in SetCollectionParents like the
        /// other 24 collections.
        /// </summary>
        internal DEANumberCollection MyDEANumbers = new DEANumberCollection();
        /// <summary>
        /// Iterates HIN children by position; the field keeps no snapshot, so it always reflects
        /// the current XML.
        /// </summary>
        internal HINCollection MyHINs = new HINCollection();
        /// <summary>
        /// Handle over IndividualPolicyNumber children, read through GetIndividualPolicyNumberAt
        /// one index at a time.
        /// </summary>
        internal IndividualPolicyNumberCollection MyIndividualPolicyNumbers = new IndividualPolicyNumberCollection();
        /// <summary>
        /// Enumerates SecondaryCoverage children; stops once the index equals
        /// SecondaryCoverageCount.
        /// </summary>
        internal SecondaryCoverageCollection MySecondaryCoverages = new SecondaryCoverageCollection();
        /// <summary>
        /// Handle over NAICCode children; each enumerator it returns starts again at index -1.
        /// </summary>
        internal NAICCodeCollection MyNAICCodes = new NAICCodeCollection();
        /// <summary>
        /// Iterates PromotionNumber children of this node only, by position among elements of that
        /// name.
        /// </summary>
        internal PromotionNumberCollection MyPromotionNumbers = new PromotionNumberCollection();
        /// <summary>
        /// Handle over SocialSecurity children; enumeration reads each element's value through
        /// GetSocialSecurityAt.
        /// </summary>
        internal SocialSecurityCollection MySocialSecuritys = new SocialSecurityCollection();
        /// <summary>
        /// Enumerates NPI children; its bound is NPICount, re-read from the DOM on every step.
        /// </summary>
        internal NPICollection MyNPIs = new NPICollection();
        /// <summary>
        /// Handle over PriorAuthorization children, given its parent by SetCollectionParents.
        /// </summary>
        internal PriorAuthorizationCollection MyPriorAuthorizations = new PriorAuthorizationCollection();
        /// <summary>
        /// Enumerates MutuallyDefined children; last of the 25 collections set up in the
        /// constructors.
        /// </summary>
        internal MutuallyDefinedCollection MyMutuallyDefineds = new MutuallyDefinedCollection();

        /// <summary>
        /// Wraps a whole XmlDocument through the base constructor, then wires the collections;
        /// without SetCollectionParents their parent would stay null and the first MoveNext would
        /// throw NullReferenceException.
        /// </summary>
        internal PatientIDType( XmlDocument doc )
            : base( doc )
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Wraps an existing XmlNode, such as one found while walking a parsed message, and wires
        /// the 25 collections to this instance.
        /// </summary>
        internal PatientIDType( XmlNode node )
            : base( node )
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Builds this typed view from another Node wrapper, then sets the collection back
        /// references exactly as the other constructors do.
        /// </summary>
        internal PatientIDType( Node node )
            : base( node )
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Passes the namespace URI, prefix and local name through to the base constructor together
        /// with the Document, then wires the collections.
        /// </summary>
        internal PatientIDType( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name )
            : base( doc, namespaceURI, prefix, name )
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Walks every child of each of the 25 names and calls InternalAdjustPrefix on it with
        /// true. The loops run name by name in a fixed order, so the order in which children are
        /// processed follows this list, not document order.
        /// </summary>
        internal override void AdjustPrefix()
        {
            // Pattern shared by all 25 loops: take the first matching child, advance from the
            // current one, and stop when the helper returns null; with no NCPDPID child the first
            // call yields null and the body never runs.
            for ( XmlNode cur = GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID" ); cur != null; cur = GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID", cur ) )
                InternalAdjustPrefix( cur, true );
            // Because each loop covers a single name, a FileID that comes before an NCPDPID in the
            // document is still handled after every NCPDPID.
            for ( XmlNode cur = GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "FileID" ); cur != null; cur = GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "FileID", cur ) )
                InternalAdjustPrefix( cur, true );
            // The loop only adjusts each node and never removes it, so advancing from cur stays
            // valid for the next step.
            for ( XmlNode cur = GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber" ); cur != null; cur = GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber", cur ) )
                InternalAdjustPrefix( cur, true );
            for ( XmlNode cur = GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber" ); cur != null; cur = GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber", cur ) )
                InternalAdjustPrefix( cur, true );
            for ( XmlNode cur = GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber" ); cur != null; cur = GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber", cur ) )
                InternalAdjustPrefix( cur, true );
            for ( XmlNode cur = GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber" ); cur != null; cur = GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber", cur ) )
                InternalAdjustPrefix( cur, true );
            // Same walk for UPIN; each call passes true, exactly as in the other loops.
            for ( XmlNode cur = GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "UPIN" ); cur != null; cur = GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "UPIN", cur ) )
                InternalAdjustPrefix( cur, true );
            for ( XmlNode cur = GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID" ); cur != null; cur = GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID", cur ) )
                InternalAdjustPrefix( cur, true );
            for ( XmlNode cur = GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber" ); cur != null; cur = GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber", cur ) )
                InternalAdjustPrefix( cur, true );
            for ( XmlNode cur = GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "PayerID" ); cur != null; cur = GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "PayerID", cur ) )
                InternalAdjustPrefix( cur, true );
            for ( XmlNode cur = GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber" ); cur != null; cur = GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber", cur ) )
                InternalAdjustPrefix( cur, true );
            for ( XmlNode cur = GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber" ); cur != null; cur = GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber", cur ) )
                InternalAdjustPrefix( cur, true );
            for ( XmlNode cur = GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "Commercial" ); cur != null; cur = GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "Commercial", cur ) )
                InternalAdjustPrefix( cur, true );
            // The longest element name here still uses the same namespace string; a child with
            // this local name in another namespace is not matched.
            for ( XmlNode cur = GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR" ); cur != null; cur = GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR", cur ) )
                InternalAdjustPrefix( cur, true );
            for ( XmlNode cur = GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber" ); cur != null; cur = GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber", cur ) )
                InternalAdjustPrefix( cur, true );
            for ( XmlNode cur = GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber" ); cur != null; cur = GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber", cur ) )
                InternalAdjustPrefix( cur, true );
            for ( XmlNode cur = GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "HIN" ); cur != null; cur = GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "HIN", cur ) )
                InternalAdjustPrefix( cur, true );
            for ( XmlNode cur = GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber" ); cur != null; cur = GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber", cur ) )
                InternalAdjustPrefix( cur, true );
            for ( XmlNode cur = GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage" ); cur != null; cur = GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage", cur ) )
                InternalAdjustPrefix( cur, true );
            for ( XmlNode cur = GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode" ); cur != null; cur = GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode", cur ) )
                InternalAdjustPrefix( cur, true );
            for ( XmlNode cur = GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber" ); cur != null; cur = GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber", cur ) )
                InternalAdjustPrefix( cur, true );
            for ( XmlNode cur = GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity" ); cur != null; cur = GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity", cur ) )
                InternalAdjustPrefix( cur, true );
            for ( XmlNode cur = GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "NPI" ); cur != null; cur = GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "NPI", cur ) )
                InternalAdjustPrefix( cur, true );
            for ( XmlNode cur = GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization" ); cur != null; cur = GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", cur ) )
                InternalAdjustPrefix( cur, true );
            // Last name in the fixed order; a child whose name is not among these 25, or whose
            // namespace differs, is never passed to InternalAdjustPrefix.
            for ( XmlNode cur = GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined" ); cur != null; cur = GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined", cur ) )
                InternalAdjustPrefix( cur, true );
        }

        /// <summary>
        /// Adds an xsi:type attribute whose value is PatientIDType to the wrapped element.
        /// </summary>
        internal void SetXsiType()
        {
            // The cast requires domNode to be an XmlElement; for any other node type it throws
            // InvalidCastException before anything is written.
            XmlElement el = (XmlElement)domNode;
            // SetAttribute with a namespace URI matches on local name plus namespace, so a second
            // call updates the one type attribute instead of adding a duplicate; the framework
            // picks the prefix.
            el.SetAttribute( "type", "http://www.w3.org/2001/XMLSchema-instance", "PatientIDType" ); // NOXLATE
        }

        /// <summary>
        /// Gives each collection the back reference its enumerators read counts and values from.
        /// Every constructor calls it after the base constructor has run, which is what makes
        /// foreach over any My… field usable.
        /// </summary>
        private void SetCollectionParents()
        {
            MyNCPDPIDs.Parent = this;
            MyFileIDs.Parent = this;
            MyStateLicenseNumbers.Parent = this;
            MyMedicareNumbers.Parent = this;
            MyMedicaidNumbers.Parent = this;
            MyDentistLicenseNumbers.Parent = this;
            MyUPINs.Parent = this;
            MyFacilityIDs.Parent = this;
            MyPPONumbers.Parent = this;
            MyPayerIDs.Parent = this;
            MyProcessorIdentificationNumbers.Parent = this;
            MyBINLocationNumbers.Parent = this;
            MyCommercials.Parent = this;
            MyMedicalRecordIdentificationNumberEHRs.Parent = this;
            MyPatientAccountNumbers.Parent = this;
            MyDEANumbers.Parent = this;
            MyHINs.Parent = this;
            MyIndividualPolicyNumbers.Parent = this;
            MySecondaryCoverages.Parent = this;
            MyNAICCodes.Parent = this;
            MyPromotionNumbers.Parent = this;
            MySocialSecuritys.Parent = this;
            MyNPIs.Parent = this;
            MyPriorAuthorizations.Parent = this;
            MyMutuallyDefineds.Parent = this; ;
        }

        /// <summary>
        /// Both bounds are constants of 1. AddNCPDPID, InsertNCPDPIDAt and RemoveNCPDPIDAt below do
        /// not consult them, so a caller who needs the bounds must compare NCPDPIDCount against
        /// them.
        /// </summary>
        static internal int NCPDPIDMinCount { get { return 1; } }
        static internal int NCPDPIDMaxCount { get { return 1; } }
        /// <summary>
        /// Counts matching children on every access, so the value follows DOM edits made by any
        /// path; NCPDPIDEnumerator reads it again on each MoveNext.
        /// </summary>
        internal int NCPDPIDCount { get { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID" ); } }
        /// <summary>
        /// Shorthand for index 0, read through the same path as GetNCPDPIDAt and GetNCPDPID.
        /// </summary>
        internal an__35M NCPDPID { get { return GetNCPDPIDAt( 0 ); } }
        static internal int GetNCPDPIDMinCount() { return NCPDPIDMinCount; }
        static internal int GetNCPDPIDMaxCount() { return NCPDPIDMaxCount; }
        internal int GetNCPDPIDCount() { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID" ); }
        internal bool HasNCPDPID() { return HasDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID" ); }
        /// <summary>
        /// Returns a fresh default value that this method does not attach to the DOM; it appears in
        /// the XML only once passed to AddNCPDPID, InsertNCPDPIDAt or ReplaceNCPDPIDAt.
        /// </summary>
        internal an__35M NewNCPDPID() { return new an__35M(); }
        /// <summary>
        /// Finds the index-th NCPDPID child, counting only NCPDPID elements in the messaging
        /// namespace, extracts its value with GetDomNodeValue and wraps it; index 1 is the second
        /// NCPDPID even if other elements lie between the two.
        /// </summary>
        internal an__35M GetNCPDPIDAt( int index ) { return new an__35M( GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID", index ) ) ); }
        /// <summary>
        /// Cursor walk: start here, then call GetAdvancedNCPDPIDCursor with the current node while
        /// it is non-null, reading each node with GetNCPDPIDValueAtCursor; this avoids tracking
        /// indexes.
        /// </summary>
        internal XmlNode GetStartingNCPDPIDCursor() { return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID" ); }
        internal XmlNode GetAdvancedNCPDPIDCursor( XmlNode curNode ) { return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID", curNode ); }
        /// <summary>
        /// A null cursor means the walk has gone past the last child and is reported as
        /// XmlException "Out of range". Otherwise the node's InnerText is wrapped directly, which
        /// concatenates all descendant text, instead of going through GetDomNodeValue as
        /// GetNCPDPIDAt does.
        /// </summary>
        internal an__35M GetNCPDPIDValueAtCursor( XmlNode curNode ) { if ( curNode == null ) throw new XmlException( "Out of range" ); return new an__35M( curNode.InnerText ); }
        internal an__35M GetNCPDPID() { return GetNCPDPIDAt( 0 ); }				// Get single occurrence
        internal void RemoveNCPDPIDAt( int index ) { RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID", index ); }
        internal void RemoveNCPDPID() { RemoveNCPDPIDAt( 0 ); }				// Remove single occurrence
        /// <summary>
        /// When newValue.IsNull() is true nothing is written and null is returned; otherwise the
        /// string form is appended as a new NCPDPID child and the XmlNode from AppendDomChild is
        /// returned, so a null result tells the caller nothing was added.
        /// </summary>
        internal XmlNode AddNCPDPID( an__35M newValue ) { if ( !newValue.IsNull() ) return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID", newValue.ToString() ); return null; }
        /// <summary>
        /// Applies the same IsNull rule as AddNCPDPID but returns nothing, so a caller cannot tell
        /// a skipped insert from one that was made.
        /// </summary>
        internal void InsertNCPDPIDAt( an__35M newValue, int index ) { if ( !newValue.IsNull() ) InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID", index, newValue.ToString() ); }
        /// <summary>
        /// Hands newValue.ToString() and the index to ReplaceDomChildAt with the same element key
        /// as the other NCPDPID members.
        /// </summary>
        internal void ReplaceNCPDPIDAt( an__35M newValue, int index ) { ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID", index, newValue.ToString() ); }


        /// <summary>
        /// GetFileIDMinCount and GetFileIDMaxCount just forward to these static properties, so
        /// neither depends on an instance or on the XML.
        /// </summary>
        static internal int FileIDMinCount { get { return 1; } }
        static internal int FileIDMaxCount { get { return 1; } }
        /// <summary>
        /// FileIDCount and GetFileIDCount run the same DomChildCount query; neither stores a
        /// result, so each call reflects the DOM at that moment.
        /// </summary>
        internal int FileIDCount { get { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "FileID" ); } }
        internal an__35M FileID { get { return GetFileIDAt( 0 ); } }
        static internal int GetFileIDMinCount() { return FileIDMinCount; }
        static internal int GetFileIDMaxCount() { return FileIDMaxCount; }
        internal int GetFileIDCount() { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "FileID" ); }
        internal bool HasFileID() { return HasDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "FileID" ); }
        internal an__35M NewFileID() { return new an__35M(); }
        /// <summary>
        /// Reads by position among FileID children only: for a node holding one NCPDPID followed by
        /// two FileID elements, index 0 is the first FileID and index 1 the second.
        /// </summary>
        internal an__35M GetFileIDAt( int index ) { return new an__35M( GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "FileID", index ) ) ); }
        internal XmlNode GetStartingFileIDCursor() { return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "FileID" ); }
        internal XmlNode GetAdvancedFileIDCursor( XmlNode curNode ) { return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "FileID", curNode ); }
        /// <summary>
        /// Throws XmlException when given the null that ends a cursor walk, rather than returning a
        /// default value.
        /// </summary>
        internal an__35M GetFileIDValueAtCursor( XmlNode curNode ) { if ( curNode == null ) throw new XmlException( "Out of range" ); return new an__35M( curNode.InnerText ); }
        internal an__35M GetFileID() { return GetFileIDAt( 0 ); }				// Get single occurrence
        internal void RemoveFileIDAt( int index ) { RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "FileID", index ); }
        internal void RemoveFileID() { RemoveFileIDAt( 0 ); }				// Remove single occurrence
        /// <summary>
        /// The returned XmlNode gives the caller the new FileID element directly; a null return
        /// means the value was IsNull and the DOM was left as it was.
        /// </summary>
        internal XmlNode AddFileID( an__35M newValue ) { if ( !newValue.IsNull() ) return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "FileID", newValue.ToString() ); return null; }
        internal void InsertFileIDAt( an__35M newValue, int index ) { if ( !newValue.IsNull() ) InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "FileID", index, newValue.ToString() ); }
        internal void ReplaceFileIDAt( an__35M newValue, int index ) { ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "FileID", index, newValue.ToString() ); }


        static internal int StateLicenseNumberMinCount { get { return 1; } }
        static internal int StateLicenseNumberMaxCount { get { return 1; } }
        internal int StateLicenseNumberCount { get { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber" ); } }
        /// <summary>
        /// The property and GetStateLicenseNumber both resolve to index 0, so they give the first
        /// StateLicenseNumber child even when several are present.
        /// </summary>
        internal an__35M StateLicenseNumber { get { return GetStateLicenseNumberAt( 0 ); } }
        static internal int GetStateLicenseNumberMinCount() { return StateLicenseNumberMinCount; }
        static internal int GetStateLicenseNumberMaxCount() { return StateLicenseNumberMaxCount; }
        internal int GetStateLicenseNumberCount() { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber" ); }
        /// <summary>
        /// Existence test on the same element key; check it before reading the single-value
        /// property when the child may be absent.
        /// </summary>
        internal bool HasStateLicenseNumber() { return HasDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber" ); }
        internal an__35M NewStateLicenseNumber() { return new an__35M(); }
        internal an__35M GetStateLicenseNumberAt( int index ) { return new an__35M( GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber", index ) ) ); }
        /// <summary>
        /// A null from this call means no StateLicenseNumber child exists, so a loop driven by
        /// GetAdvancedStateLicenseNumberCursor never begins.
        /// </summary>
        internal XmlNode GetStartingStateLicenseNumberCursor() { return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber" ); }
        internal XmlNode GetAdvancedStateLicenseNumberCursor( XmlNode curNode ) { return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber", curNode ); }
        internal an__35M GetStateLicenseNumberValueAtCursor( XmlNode curNode ) { if ( curNode == null ) throw new XmlException( "Out of range" ); return new an__35M( curNode.InnerText ); }
        internal an__35M GetStateLicenseNumber() { return GetStateLicenseNumberAt( 0 ); }				// Get single occurrence
        /// <summary>
        /// Removes by position among StateLicenseNumber children; the shorter
        /// RemoveStateLicenseNumber below fixes the position at 0.
        /// </summary>
        internal void RemoveStateLicenseNumberAt( int index ) { RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber", index ); }
        internal void RemoveStateLicenseNumber() { RemoveStateLicenseNumberAt( 0 ); }				// Remove single occurrence
        internal XmlNode AddStateLicenseNumber( an__35M newValue ) { if ( !newValue.IsNull() ) return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber", newValue.ToString() ); return null; }
        /// <summary>
        /// Inserts at a position among StateLicenseNumber children; an IsNull value leaves the DOM
        /// unchanged and raises no error.
        /// </summary>
        internal void InsertStateLicenseNumberAt( an__35M newValue, int index ) { if ( !newValue.IsNull() ) InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber", index, newValue.ToString() ); }
        internal void ReplaceStateLicenseNumberAt( an__35M newValue, int index ) { ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber", index, newValue.ToString() ); }


        /// <summary>
        /// Returns 1 for the minimum and 1 for the maximum regardless of how many MedicareNumber
        /// children the XML actually holds.
        /// </summary>
        static internal int MedicareNumberMinCount { get { return 1; } }
        static internal int MedicareNumberMaxCount { get { return 1; } }
        /// <summary>
        /// Live count of MedicareNumber children; with three present it returns 3, even though
        /// MedicareNumberMaxCount is 1.
        /// </summary>
        internal int MedicareNumberCount { get { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber" ); } }
        internal an__35M MedicareNumber { get { return GetMedicareNumberAt( 0 ); } }
        static internal int GetMedicareNumberMinCount() { return MedicareNumberMinCount; }
        static internal int GetMedicareNumberMaxCount() { return MedicareNumberMaxCount; }
        internal int GetMedicareNumberCount() { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber" ); }
        internal bool HasMedicareNumber() { return HasDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber" ); }
        /// <summary>
        /// Creates a detached default value for the caller to fill and pass to AddMedicareNumber;
        /// this method itself does not touch the DOM.
        /// </summary>
        internal an__35M NewMedicareNumber() { return new an__35M(); }
        internal an__35M GetMedicareNumberAt( int index ) { return new an__35M( GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber", index ) ) ); }
        internal XmlNode GetStartingMedicareNumberCursor() { return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber" ); }
        internal XmlNode GetAdvancedMedicareNumberCursor( XmlNode curNode ) { return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber", curNode ); }
        /// <summary>
        /// Reads InnerText of the cursor node, so a MedicareNumber element with nested markup
        /// yields all of its text joined together.
        /// </summary>
        internal an__35M GetMedicareNumberValueAtCursor( XmlNode curNode ) { if ( curNode == null ) throw new XmlException( "Out of range" ); return new an__35M( curNode.InnerText ); }
        internal an__35M GetMedicareNumber() { return GetMedicareNumberAt( 0 ); }				// Get single occurrence
        internal void RemoveMedicareNumberAt( int index ) { RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber", index ); }
        internal void RemoveMedicareNumber() { RemoveMedicareNumberAt( 0 ); }				// Remove single occurrence
        /// <summary>
        /// Appends after the existing MedicareNumber children; a value whose IsNull() is true is
        /// dropped and null comes back.
        /// </summary>
        internal XmlNode AddMedicareNumber( an__35M newValue ) { if ( !newValue.IsNull() ) return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber", newValue.ToString() ); return null; }
        internal void InsertMedicareNumberAt( an__35M newValue, int index ) { if ( !newValue.IsNull() ) InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber", index, newValue.ToString() ); }
        internal void ReplaceMedicareNumberAt( an__35M newValue, int index ) { ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber", index, newValue.ToString() ); }


        static internal int MedicaidNumberMinCount { get { return 1; } }
        static internal int MedicaidNumberMaxCount { get { return 1; } }
        /// <summary>
        /// Not cached: after AddMedicaidNumber succeeds, the next read of this property is one
        /// higher.
        /// </summary>
        internal int MedicaidNumberCount { get { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber" ); } }
        /// <summary>
        /// Reads the first MedicaidNumber; when HasMedicaidNumber is false the outcome depends on
        /// how GetDomChildAt handles index 0 with no match, so test first.
        /// </summary>
        internal an__35M MedicaidNumber { get { return GetMedicaidNumberAt( 0 ); } }
        static internal int GetMedicaidNumberMinCount() { return MedicaidNumberMinCount; }
        static internal int GetMedicaidNumberMaxCount() { return MedicaidNumberMaxCount; }
        internal int GetMedicaidNumberCount() { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber" ); }
        internal bool HasMedicaidNumber() { return HasDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber" ); }
        internal an__35M NewMedicaidNumber() { return new an__35M(); }
        /// <summary>
        /// Value path for indexed reads: GetDomChildAt locates the node, GetDomNodeValue pulls its
        /// value, and the an__35M constructor wraps that value.
        /// </summary>
        internal an__35M GetMedicaidNumberAt( int index ) { return new an__35M( GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber", index ) ) ); }
        internal XmlNode GetStartingMedicaidNumberCursor() { return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber" ); }
        /// <summary>
        /// Advances from the given node to the next MedicaidNumber child; feeding it the last one
        /// yields null, which ends the walk.
        /// </summary>
        internal XmlNode GetAdvancedMedicaidNumberCursor( XmlNode curNode ) { return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber", curNode ); }
        internal an__35M GetMedicaidNumberValueAtCursor( XmlNode curNode ) { if ( curNode == null ) throw new XmlException( "Out of range" ); return new an__35M( curNode.InnerText ); }
        internal an__35M GetMedicaidNumber() { return GetMedicaidNumberAt( 0 ); }				// Get single occurrence
        internal void RemoveMedicaidNumberAt( int index ) { RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber", index ); }
        internal void RemoveMedicaidNumber() { RemoveMedicaidNumberAt( 0 ); }				// Remove single occurrence
        /// <summary>
        /// Appends a MedicaidNumber child built from newValue.ToString(), unless newValue.IsNull()
        /// holds, in which case it returns null.
        /// </summary>
        internal XmlNode AddMedicaidNumber( an__35M newValue ) { if ( !newValue.IsNull() ) return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber", newValue.ToString() ); return null; }
        internal void InsertMedicaidNumberAt( an__35M newValue, int index ) { if ( !newValue.IsNull() ) InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber", index, newValue.ToString() ); }
        /// <summary>
        /// Positional replacement among MedicaidNumber children through ReplaceDomChildAt, using
        /// the string form of newValue.
        /// </summary>
        internal void ReplaceMedicaidNumberAt( an__35M newValue, int index ) { ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber", index, newValue.ToString() ); }


        /// <summary>
        /// Static bounds for DentistLicenseNumber, 1 and 1, shared by every instance.
        /// </summary>
        static internal int DentistLicenseNumberMinCount { get { return 1; } }
        static internal int DentistLicenseNumberMaxCount { get { return 1; } }
        /// <summary>
        /// DentistLicenseNumberEnumerator reads this on every MoveNext, so the loop bound moves if
        /// children are added or removed during enumeration.
        /// </summary>
        internal int DentistLicenseNumberCount { get { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber" ); } }
        internal an__35M DentistLicenseNumber { get { return GetDentistLicenseNumberAt( 0 ); } }
        static internal int GetDentistLicenseNumberMinCount() { return DentistLicenseNumberMinCount; }
        static internal int GetDentistLicenseNumberMaxCount() { return DentistLicenseNumberMaxCount; }
        internal int GetDentistLicenseNumberCount() { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber" ); }
        /// <summary>
        /// True when at least one DentistLicenseNumber child exists; counts and positions come from
        /// the other members.
        /// </summary>
        internal bool HasDentistLicenseNumber() { return HasDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber" ); }
        internal an__35M NewDentistLicenseNumber() { return new an__35M(); }
        /// <summary>
        /// Index counts DentistLicenseNumber elements only, in the messaging namespace, ignoring
        /// siblings of other names.
        /// </summary>
        internal an__35M GetDentistLicenseNumberAt( int index ) { return new an__35M( GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber", index ) ) ); }
        internal XmlNode GetStartingDentistLicenseNumberCursor() { return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber" ); }
        internal XmlNode GetAdvancedDentistLicenseNumberCursor( XmlNode curNode ) { return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber", curNode ); }
        /// <summary>
        /// Wraps the cursor node's InnerText; passing null, the value that ends the walk, throws
        /// XmlException instead.
        /// </summary>
        internal an__35M GetDentistLicenseNumberValueAtCursor( XmlNode curNode ) { if ( curNode == null ) throw new XmlException( "Out of range" ); return new an__35M( curNode.InnerText ); }
        internal an__35M GetDentistLicenseNumber() { return GetDentistLicenseNumberAt( 0 ); }				// Get single occurrence
        internal void RemoveDentistLicenseNumberAt( int index ) { RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber", index ); }
        internal void RemoveDentistLicenseNumber() { RemoveDentistLicenseNumberAt( 0 ); }				// Remove single occurrence
        /// <summary>
        /// Adds only non-null values; the return value is the node produced by AppendDomChild, or
        /// null when nothing was added.
        /// </summary>
        internal XmlNode AddDentistLicenseNumber( an__35M newValue ) { if ( !newValue.IsNull() ) return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber", newValue.ToString() ); return null; }
        internal void InsertDentistLicenseNumberAt( an__35M newValue, int index ) { if ( !newValue.IsNull() ) InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber", index, newValue.ToString() ); }
        internal void ReplaceDentistLicenseNumberAt( an__35M newValue, int index ) { ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber", index, newValue.ToString() ); }


        /// <summary>
        /// UPIN bounds are fixed at 1; no member below enforces them.
        /// </summary>
        static internal int UPINMinCount { get { return 1; } }
        static internal int UPINMaxCount { get { return 1; } }
        internal int UPINCount { get { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "UPIN" ); } }
        /// <summary>
        /// Same as GetUPIN and GetUPINAt(0): the first UPIN child's value.
        /// </summary>
        internal an__35M UPIN { get { return GetUPINAt( 0 ); } }
        static internal int GetUPINMinCount() { return UPINMinCount; }
        static internal int GetUPINMaxCount() { return UPINMaxCount; }
        internal int GetUPINCount() { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "UPIN" ); }
        /// <summary>
        /// Quick existence test for UPIN, keyed by element type, messaging namespace and local name
        /// like every other UPIN member.
        /// </summary>
        internal bool HasUPIN() { return HasDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "UPIN" ); }
        internal an__35M NewUPIN() { return new an__35M(); }
        internal an__35M GetUPINAt( int index ) { return new an__35M( GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "UPIN", index ) ) ); }
        /// <summary>
        /// Entry point of the UPIN cursor walk; use the returned node with GetUPINValueAtCursor and
        /// GetAdvancedUPINCursor.
        /// </summary>
        internal XmlNode GetStartingUPINCursor() { return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "UPIN" ); }
        internal XmlNode GetAdvancedUPINCursor( XmlNode curNode ) { return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "UPIN", curNode ); }
        internal an__35M GetUPINValueAtCursor( XmlNode curNode ) { if ( curNode == null ) throw new XmlException( "Out of range" ); return new an__35M( curNode.InnerText ); }
        internal an__35M GetUPIN() { return GetUPINAt( 0 ); }				// Get single occurrence
        internal void RemoveUPINAt( int index ) { RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "UPIN", index ); }
        internal void RemoveUPIN() { RemoveUPINAt( 0 ); }				// Remove single occurrence
        /// <summary>
        /// Skips the DOM entirely for an IsNull value and returns null; otherwise returns the
        /// appended UPIN node.
        /// </summary>
        internal XmlNode AddUPIN( an__35M newValue ) { if ( !newValue.IsNull() ) return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "UPIN", newValue.ToString() ); return null; }
        /// <summary>
        /// Inserting at an index among UPIN children; a null-valued argument makes this a silent
        /// no-op.
        /// </summary>
        internal void InsertUPINAt( an__35M newValue, int index ) { if ( !newValue.IsNull() ) InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "UPIN", index, newValue.ToString() ); }
        internal void ReplaceUPINAt( an__35M newValue, int index ) { ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "UPIN", index, newValue.ToString() ); }


        /// <summary>
        /// FacilityID bounds of 1 and 1, exposed both as properties and as the static getters
        /// below.
        /// </summary>
        static internal int FacilityIDMinCount { get { return 1; } }
        static internal int FacilityIDMaxCount { get { return 1; } }
        /// <summary>
        /// Recounted from the DOM each time it is read, so store it in a local if it is needed
        /// repeatedly within one unchanged state.
        /// </summary>
        internal int FacilityIDCount { get { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID" ); } }
        internal an__35M FacilityID { get { return GetFacilityIDAt( 0 ); } }
        static internal int GetFacilityIDMinCount() { return FacilityIDMinCount; }
        static internal int GetFacilityIDMaxCount() { return FacilityIDMaxCount; }
        internal int GetFacilityIDCount() { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID" ); }
        internal bool HasFacilityID() { return HasDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID" ); }
        /// <summary>
        /// Returns a new default value, unrelated to any existing FacilityID child.
        /// </summary>
        internal an__35M NewFacilityID() { return new an__35M(); }
        /// <summary>
        /// For two FacilityID children, index 0 reads the first and index 1 the second; the value
        /// is wrapped from GetDomNodeValue of that node.
        /// </summary>
        internal an__35M GetFacilityIDAt( int index ) { return new an__35M( GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID", index ) ) ); }
        internal XmlNode GetStartingFacilityIDCursor() { return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID" ); }
        internal XmlNode GetAdvancedFacilityIDCursor( XmlNode curNode ) { return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID", curNode ); }
        /// <summary>
        /// Cursor read of a FacilityID: null input throws XmlException "Out of range", any other
        /// node is wrapped from its InnerText.
        /// </summary>
        internal an__35M GetFacilityIDValueAtCursor( XmlNode curNode ) { if ( curNode == null ) throw new XmlException( "Out of range" ); return new an__35M( curNode.InnerText ); }
        internal an__35M GetFacilityID() { return GetFacilityIDAt( 0 ); }				// Get single occurrence
        internal void RemoveFacilityIDAt( int index ) { RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID", index ); }
        internal void RemoveFacilityID() { RemoveFacilityIDAt( 0 ); }				// Remove single occurrence
        /// <summary>
        /// Append path for FacilityID; the IsNull check happens before the value is converted with
        /// ToString.
        /// </summary>
        internal XmlNode AddFacilityID( an__35M newValue ) { if ( !newValue.IsNull() ) return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID", newValue.ToString() ); return null; }
        internal void InsertFacilityIDAt( an__35M newValue, int index ) { if ( !newValue.IsNull() ) InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID", index, newValue.ToString() ); }
        internal void ReplaceFacilityIDAt( an__35M newValue, int index ) { ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID", index, newValue.ToString() ); }


        /// <summary>
        /// Constant bounds for PPONumber; they describe the expected count but are not applied by
        /// Add or Insert.
        /// </summary>
        static internal int PPONumberMinCount { get { return 1; } }
        static internal int PPONumberMaxCount { get { return 1; } }
        /// <summary>
        /// Reports how many PPONumber children are present right now, through DomChildCount.
        /// </summary>
        internal int PPONumberCount { get { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber" ); } }
        /// <summary>
        /// First PPONumber child's value through GetPPONumberAt(0).
        /// </summary>
        internal an__35M PPONumber { get { return GetPPONumberAt( 0 ); } }
        static internal int GetPPONumberMinCount() { return PPONumberMinCount; }
        static internal int GetPPONumberMaxCount() { return PPONumberMaxCount; }
        internal int GetPPONumberCount() { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber" ); }
        internal bool HasPPONumber() { return HasDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber" ); }
        internal an__35M NewPPONumber() { return new an__35M(); }
        internal an__35M GetPPONumberAt( int index ) { return new an__35M( GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber", index ) ) ); }
        /// <summary>
        /// Starts the PPONumber walk; with no PPONumber child it returns null at once.
        /// </summary>
        internal XmlNode GetStartingPPONumberCursor() { return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber" ); }
        internal XmlNode GetAdvancedPPONumberCursor( XmlNode curNode ) { return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber", curNode ); }
        internal an__35M GetPPONumberValueAtCursor( XmlNode curNode ) { if ( curNode == null ) throw new XmlException( "Out of range" ); return new an__35M( curNode.InnerText ); }
        /// <summary>
        /// Reads the single occurrence by delegating to index 0.
        /// </summary>
        internal an__35M GetPPONumber() { return GetPPONumberAt( 0 ); }				// Get single occurrence
        internal void RemovePPONumberAt( int index ) { RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber", index ); }
        internal void RemovePPONumber() { RemovePPONumberAt( 0 ); }				// Remove single occurrence
        internal XmlNode AddPPONumber( an__35M newValue ) { if ( !newValue.IsNull() ) return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber", newValue.ToString() ); return null; }
        internal void InsertPPONumberAt( an__35M newValue, int index ) { if ( !newValue.IsNull() ) InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber", index, newValue.ToString() ); }
        /// <summary>
        /// Replaces at an index among PPONumber children using newValue.ToString().
        /// </summary>
        internal void ReplacePPONumberAt( an__35M newValue, int index ) { ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber", index, newValue.ToString() ); }


        /// <summary>
        /// Static PayerID bounds; callers reach them without an instance, through the properties or
        /// the Get… methods.
        /// </summary>
        static internal int PayerIDMinCount { get { return 1; } }
        static internal int PayerIDMaxCount { get { return 1; } }
        /// <summary>
        /// Count of PayerID children in the messaging namespace, taken fresh on each read.
        /// </summary>
        internal int PayerIDCount { get { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "PayerID" ); } }
        internal an__35M PayerID { get { return GetPayerIDAt( 0 ); } }
        static internal int GetPayerIDMinCount() { return PayerIDMinCount; }
        static internal int GetPayerIDMaxCount() { return PayerIDMaxCount; }
        internal int GetPayerIDCount() { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "PayerID" ); }
        internal bool HasPayerID() { return HasDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "PayerID" ); }
        internal an__35M NewPayerID() { return new an__35M(); }
        /// <summary>
        /// Locates the index-th PayerID child and wraps its value; the index ignores elements with
        /// other names.
        /// </summary>
        internal an__35M GetPayerIDAt( int index ) { return new an__35M( GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PayerID", index ) ) ); }
        internal XmlNode GetStartingPayerIDCursor() { return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "PayerID" ); }
        /// <summary>
        /// Moves from curNode to the next PayerID sibling that matches; returns null after the last
        /// one.
        /// </summary>
        internal XmlNode GetAdvancedPayerIDCursor( XmlNode curNode ) { return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "PayerID", curNode ); }
        internal an__35M GetPayerIDValueAtCursor( XmlNode curNode ) { if ( curNode == null ) throw new XmlException( "Out of range" ); return new an__35M( curNode.InnerText ); }
        internal an__35M GetPayerID() { return GetPayerIDAt( 0 ); }				// Get single occurrence
        internal void RemovePayerIDAt( int index ) { RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PayerID", index ); }
        internal void RemovePayerID() { RemovePayerIDAt( 0 ); }				// Remove single occurrence
        /// <summary>
        /// Adds a PayerID only when newValue is not null-valued, returning the new node or null.
        /// </summary>
        internal XmlNode AddPayerID( an__35M newValue ) { if ( !newValue.IsNull() ) return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "PayerID", newValue.ToString() ); return null; }
        internal void InsertPayerIDAt( an__35M newValue, int index ) { if ( !newValue.IsNull() ) InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PayerID", index, newValue.ToString() ); }
        internal void ReplacePayerIDAt( an__35M newValue, int index ) { ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PayerID", index, newValue.ToString() ); }


        static internal int ProcessorIdentificationNumberMinCount { get { return 1; } }
        static internal int ProcessorIdentificationNumberMaxCount { get { return 1; } }
        /// <summary>
        /// ProcessorIdentificationNumberEnumerator compares its index against this live count on
        /// every step.
        /// </summary>
        internal int ProcessorIdentificationNumberCount { get { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber" ); } }
        /// <summary>
        /// Reads index 0 of ProcessorIdentificationNumber, the same as
        /// GetProcessorIdentificationNumber.
        /// </summary>
        internal an__35M ProcessorIdentificationNumber { get { return GetProcessorIdentificationNumberAt( 0 ); } }
        static internal int GetProcessorIdentificationNumberMinCount() { return ProcessorIdentificationNumberMinCount; }
        static internal int GetProcessorIdentificationNumberMaxCount() { return ProcessorIdentificationNumberMaxCount; }
        internal int GetProcessorIdentificationNumberCount() { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber" ); }
        /// <summary>
        /// Existence test for ProcessorIdentificationNumber children.
        /// </summary>
        internal bool HasProcessorIdentificationNumber() { return HasDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber" ); }
        internal an__35M NewProcessorIdentificationNumber() { return new an__35M(); }
        internal an__35M GetProcessorIdentificationNumberAt( int index ) { return new an__35M( GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber", index ) ) ); }
        internal XmlNode GetStartingProcessorIdentificationNumberCursor() { return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber" ); }
        internal XmlNode GetAdvancedProcessorIdentificationNumberCursor( XmlNode curNode ) { return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber", curNode ); }
        /// <summary>
        /// InnerText-based read at a cursor; throws XmlException for a null cursor.
        /// </summary>
        internal an__35M GetProcessorIdentificationNumberValueAtCursor( XmlNode curNode ) { if ( curNode == null ) throw new XmlException( "Out of range" ); return new an__35M( curNode.InnerText ); }
        internal an__35M GetProcessorIdentificationNumber() { return GetProcessorIdentificationNumberAt( 0 ); }				// Get single occurrence
        internal void RemoveProcessorIdentificationNumberAt( int index ) { RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber", index ); }
        internal void RemoveProcessorIdentificationNumber() { RemoveProcessorIdentificationNumberAt( 0 ); }				// Remove single occurrence
        /// <summary>
        /// Appends ProcessorIdentificationNumber after existing ones; null-valued input is dropped
        /// with a null return.
        /// </summary>
        internal XmlNode AddProcessorIdentificationNumber( an__35M newValue ) { if ( !newValue.IsNull() ) return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber", newValue.ToString() ); return null; }
        internal void InsertProcessorIdentificationNumberAt( an__35M newValue, int index ) { if ( !newValue.IsNull() ) InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber", index, newValue.ToString() ); }
        internal void ReplaceProcessorIdentificationNumberAt( an__35M newValue, int index ) { ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber", index, newValue.ToString() ); }


        /// <summary>
        /// BINLocationNumber bounds, constant at 1 and 1.
        /// </summary>
        static internal int BINLocationNumberMinCount { get { return 1; } }
        static internal int BINLocationNumberMaxCount { get { return 1; } }
        /// <summary>
        /// Live count of BINLocationNumber children, recomputed per access.
        /// </summary>
        internal int BINLocationNumberCount { get { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber" ); } }
        internal an__35M BINLocationNumber { get { return GetBINLocationNumberAt( 0 ); } }
        static internal int GetBINLocationNumberMinCount() { return BINLocationNumberMinCount; }
        static internal int GetBINLocationNumberMaxCount() { return BINLocationNumberMaxCount; }
        internal int GetBINLocationNumberCount() { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber" ); }
        internal bool HasBINLocationNumber() { return HasDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber" ); }
        /// <summary>
        /// Detached default value for building a BINLocationNumber to add.
        /// </summary>
        internal an__35M NewBINLocationNumber() { return new an__35M(); }
        internal an__35M GetBINLocationNumberAt( int index ) { return new an__35M( GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber", index ) ) ); }
        /// <summary>
        /// First BINLocationNumber node, or null when there is none; starts the cursor walk.
        /// </summary>
        internal XmlNode GetStartingBINLocationNumberCursor() { return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber" ); }
        internal XmlNode GetAdvancedBINLocationNumberCursor( XmlNode curNode ) { return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber", curNode ); }
        internal an__35M GetBINLocationNumberValueAtCursor( XmlNode curNode ) { if ( curNode == null ) throw new XmlException( "Out of range" ); return new an__35M( curNode.InnerText ); }
        internal an__35M GetBINLocationNumber() { return GetBINLocationNumberAt( 0 ); }				// Get single occurrence
        internal void RemoveBINLocationNumberAt( int index ) { RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber", index ); }
        internal void RemoveBINLocationNumber() { RemoveBINLocationNumberAt( 0 ); }				// Remove single occurrence
        /// <summary>
        /// Append with IsNull guard; returns the XmlNode created for the new BINLocationNumber, or
        /// null.
        /// </summary>
        internal XmlNode AddBINLocationNumber( an__35M newValue ) { if ( !newValue.IsNull() ) return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber", newValue.ToString() ); return null; }
        /// <summary>
        /// Positional insert of a BINLocationNumber; does nothing for null-valued input.
        /// </summary>
        internal void InsertBINLocationNumberAt( an__35M newValue, int index ) { if ( !newValue.IsNull() ) InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber", index, newValue.ToString() ); }
        internal void ReplaceBINLocationNumberAt( an__35M newValue, int index ) { ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber", index, newValue.ToString() ); }


        /// <summary>
        /// Commercial bounds are fixed at 1; CommercialCount may still report more when the XML
        /// holds more.
        /// </summary>
        static internal int CommercialMinCount { get { return 1; } }
        static internal int CommercialMaxCount { get { return 1; } }
        /// <summary>
        /// Count of Commercial children in the messaging namespace, not stored between calls.
        /// </summary>
        internal int CommercialCount { get { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "Commercial" ); } }
        internal an__35M Commercial { get { return GetCommercialAt( 0 ); } }
        static internal int GetCommercialMinCount() { return CommercialMinCount; }
        static internal int GetCommercialMaxCount() { return CommercialMaxCount; }
        internal int GetCommercialCount() { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "Commercial" ); }
        internal bool HasCommercial() { return HasDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "Commercial" ); }
        internal an__35M NewCommercial() { return new an__35M(); }
        /// <summary>
        /// Indexed read among Commercial children only, through GetDomChildAt and GetDomNodeValue.
        /// </summary>
        internal an__35M GetCommercialAt( int index ) { return new an__35M( GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "Commercial", index ) ) ); }
        internal XmlNode GetStartingCommercialCursor() { return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "Commercial" ); }
        internal XmlNode GetAdvancedCommercialCursor( XmlNode curNode ) { return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "Commercial", curNode ); }
        /// <summary>
        /// Returns the InnerText of the given Commercial node, wrapped; a null node throws
        /// XmlException.
        /// </summary>
        internal an__35M GetCommercialValueAtCursor( XmlNode curNode ) { if ( curNode == null ) throw new XmlException( "Out of range" ); return new an__35M( curNode.InnerText ); }
        internal an__35M GetCommercial() { return GetCommercialAt( 0 ); }				// Get single occurrence
        /// <summary>
        /// Positional removal among Commercial children.
        /// </summary>
        internal void RemoveCommercialAt( int index ) { RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "Commercial", index ); }
        internal void RemoveCommercial() { RemoveCommercialAt( 0 ); }				// Remove single occurrence
        /// <summary>
        /// Adds a Commercial child for a non-null value; null return means nothing was written.
        /// </summary>
        internal XmlNode AddCommercial( an__35M newValue ) { if ( !newValue.IsNull() ) return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "Commercial", newValue.ToString() ); return null; }
        internal void InsertCommercialAt( an__35M newValue, int index ) { if ( !newValue.IsNull() ) InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "Commercial", index, newValue.ToString() ); }
        internal void ReplaceCommercialAt( an__35M newValue, int index ) { ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "Commercial", index, newValue.ToString() ); }


        /// <summary>
        /// Bounds for MedicalRecordIdentificationNumberEHR, 1 and 1.
        /// </summary>
        static internal int MedicalRecordIdentificationNumberEHRMinCount { get { return 1; } }
        static internal int MedicalRecordIdentificationNumberEHRMaxCount { get { return 1; } }
        /// <summary>
        /// Live count of MedicalRecordIdentificationNumberEHR children, used as the enumeration
        /// bound.
        /// </summary>
        internal int MedicalRecordIdentificationNumberEHRCount { get { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR" ); } }
        internal an__35M MedicalRecordIdentificationNumberEHR { get { return GetMedicalRecordIdentificationNumberEHRAt( 0 ); } }
        static internal int GetMedicalRecordIdentificationNumberEHRMinCount() { return MedicalRecordIdentificationNumberEHRMinCount; }
        static internal int GetMedicalRecordIdentificationNumberEHRMaxCount() { return MedicalRecordIdentificationNumberEHRMaxCount; }
        internal int GetMedicalRecordIdentificationNumberEHRCount() { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR" ); }
        internal bool HasMedicalRecordIdentificationNumberEHR() { return HasDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR" ); }
        internal an__35M NewMedicalRecordIdentificationNumberEHR() { return new an__35M(); }
        /// <summary>
        /// Index counts only MedicalRecordIdentificationNumberEHR elements, so other identifier
        /// elements interleaved with them do not shift it.
        /// </summary>
        internal an__35M GetMedicalRecordIdentificationNumberEHRAt( int index ) { return new an__35M( GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR", index ) ) ); }
        internal XmlNode GetStartingMedicalRecordIdentificationNumberEHRCursor() { return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR" ); }
        /// <summary>
        /// Next MedicalRecordIdentificationNumberEHR after curNode, or null at the end of the walk.
        /// </summary>
        internal XmlNode GetAdvancedMedicalRecordIdentificationNumberEHRCursor( XmlNode curNode ) { return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR", curNode ); }
        internal an__35M GetMedicalRecordIdentificationNumberEHRValueAtCursor( XmlNode curNode ) { if ( curNode == null ) throw new XmlException( "Out of range" ); return new an__35M( curNode.InnerText ); }
        internal an__35M GetMedicalRecordIdentificationNumberEHR() { return GetMedicalRecordIdentificationNumberEHRAt( 0 ); }				// Get single occurrence
        internal void RemoveMedicalRecordIdentificationNumberEHRAt( int index ) { RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR", index ); }
        internal void RemoveMedicalRecordIdentificationNumberEHR() { RemoveMedicalRecordIdentificationNumberEHRAt( 0 ); }				// Remove single occurrence
        /// <summary>
        /// Appends only when the value is not null-valued; the returned node lets the caller work
        /// on the new element.
        /// </summary>
        internal XmlNode AddMedicalRecordIdentificationNumberEHR( an__35M newValue ) { if ( !newValue.IsNull() ) return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR", newValue.ToString() ); return null; }
        internal void InsertMedicalRecordIdentificationNumberEHRAt( an__35M newValue, int index ) { if ( !newValue.IsNull() ) InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR", index, newValue.ToString() ); }
        internal void ReplaceMedicalRecordIdentificationNumberEHRAt( an__35M newValue, int index ) { ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR", index, newValue.ToString() ); }


        /// <summary>
        /// PatientAccountNumber bounds, both 1.
        /// </summary>
        static internal int PatientAccountNumberMinCount { get { return 1; } }
        static internal int PatientAccountNumberMaxCount { get { return 1; } }
        /// <summary>
        /// Counts PatientAccountNumber children each time; after RemovePatientAccountNumber on a
        /// single child it drops from 1 to 0.
        /// </summary>
        internal int PatientAccountNumberCount { get { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber" ); } }
        internal an__35M PatientAccountNumber { get { return GetPatientAccountNumberAt( 0 ); } }
        static internal int GetPatientAccountNumberMinCount() { return PatientAccountNumberMinCount; }
        static internal int GetPatientAccountNumberMaxCount() { return PatientAccountNumberMaxCount; }
        internal int GetPatientAccountNumberCount() { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber" ); }
        /// <summary>
        /// True when a PatientAccountNumber child exists.
        /// </summary>
        internal bool HasPatientAccountNumber() { return HasDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber" ); }
        internal an__35M NewPatientAccountNumber() { return new an__35M(); }
        /// <summary>
        /// Wraps the value of the index-th PatientAccountNumber child taken from GetDomNodeValue.
        /// </summary>
        internal an__35M GetPatientAccountNumberAt( int index ) { return new an__35M( GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber", index ) ) ); }
        internal XmlNode GetStartingPatientAccountNumberCursor() { return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber" ); }
        internal XmlNode GetAdvancedPatientAccountNumberCursor( XmlNode curNode ) { return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber", curNode ); }
        /// <summary>
        /// Wraps InnerText of the cursor node; the null that ends the walk throws XmlException.
        /// </summary>
        internal an__35M GetPatientAccountNumberValueAtCursor( XmlNode curNode ) { if ( curNode == null ) throw new XmlException( "Out of range" ); return new an__35M( curNode.InnerText ); }
        internal an__35M GetPatientAccountNumber() { return GetPatientAccountNumberAt( 0 ); }				// Get single occurrence
        internal void RemovePatientAccountNumberAt( int index ) { RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber", index ); }
        internal void RemovePatientAccountNumber() { RemovePatientAccountNumberAt( 0 ); }				// Remove single occurrence
        /// <summary>
        /// Append with an IsNull guard; a null return means nothing was added.
        /// </summary>
        internal XmlNode AddPatientAccountNumber( an__35M newValue ) { if ( !newValue.IsNull() ) return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber", newValue.ToString() ); return null; }
        internal void InsertPatientAccountNumberAt( an__35M newValue, int index ) { if ( !newValue.IsNull() ) InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber", index, newValue.ToString() ); }
        internal void ReplacePatientAccountNumberAt( an__35M newValue, int index ) { ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber", index, newValue.ToString() ); }


        /// <summary>
        /// DEANumber bounds of 1, static and independent of the XML.
        /// </summary>
        static internal int DEANumberMinCount { get { return 1; } }
        static internal int DEANumberMaxCount { get { return 1; } }
        /// <summary>
        /// Live DEANumber count; DEANumberEnumerator uses it as the loop bound on every step.
        /// </summary>
        internal int DEANumberCount { get { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber" ); } }
        internal an__35M DEANumber { get { return GetDEANumberAt( 0 ); } }
        static internal int GetDEANumberMinCount() { return DEANumberMinCount; }
        static internal int GetDEANumberMaxCount() { return DEANumberMaxCount; }
        internal int GetDEANumberCount() { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber" ); }
        internal bool HasDEANumber() { return HasDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber" ); }
        /// <summary>
        /// Fresh default value for building a DEANumber to add.
        /// </summary>
        internal an__35M NewDEANumber() { return new an__35M(); }
        /// <summary>
        /// Positional read among DEANumber children through the shared helper pair.
        /// </summary>
        internal an__35M GetDEANumberAt( int index ) { return new an__35M( GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber", index ) ) ); }
        internal XmlNode GetStartingDEANumberCursor() { return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber" ); }
        internal XmlNode GetAdvancedDEANumberCursor( XmlNode curNode ) { return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber", curNode ); }
        /// <summary>
        /// Cursor read of a DEANumber; throws XmlException for a null cursor and otherwise uses
        /// InnerText.
        /// </summary>
        internal an__35M GetDEANumberValueAtCursor( XmlNode curNode ) { if ( curNode == null ) throw new XmlException( "Out of range" ); return new an__35M( curNode.InnerText ); }
        internal an__35M GetDEANumber() { return GetDEANumberAt( 0 ); }				// Get single occurrence
        internal void RemoveDEANumberAt( int index ) { RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber", index ); }
        internal void RemoveDEANumber() { RemoveDEANumberAt( 0 ); }				// Remove single occurrence
        /// <summary>
        /// Returns the appended DEANumber node, or null when newValue.IsNull() is true.
        /// </summary>
        internal XmlNode AddDEANumber( an__35M newValue ) { if ( !newValue.IsNull() ) return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber", newValue.ToString() ); return null; }
        internal void InsertDEANumberAt( an__35M newValue, int index ) { if ( !newValue.IsNull() ) InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber", index, newValue.ToString() ); }
        internal void ReplaceDEANumberAt( an__35M newValue, int index ) { ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber", index, newValue.ToString() ); }


        /// <summary>
        /// HIN bounds are constants of 1.
        /// </summary>
        static internal int HINMinCount { get { return 1; } }
        static internal int HINMaxCount { get { return 1; } }
        /// <summary>
        /// Count of HIN children in the messaging namespace, taken fresh on each read.
        /// </summary>
        internal int HINCount { get { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "HIN" ); } }
        /// <summary>
        /// Value of the first HIN child through GetHINAt(0).
        /// </summary>
        internal an__35M HIN { get { return GetHINAt( 0 ); } }
        static internal int GetHINMinCount() { return HINMinCount; }
        static internal int GetHINMaxCount() { return HINMaxCount; }
        internal int GetHINCount() { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "HIN" ); }
        internal bool HasHIN() { return HasDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "HIN" ); }
        internal an__35M NewHIN() { return new an__35M(); }
        internal an__35M GetHINAt( int index ) { return new an__35M( GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "HIN", index ) ) ); }
        /// <summary>
        /// Start of the HIN cursor walk; null when no HIN child is present.
        /// </summary>
        internal XmlNode GetStartingHINCursor() { return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "HIN" ); }
        internal XmlNode GetAdvancedHINCursor( XmlNode curNode ) { return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "HIN", curNode ); }
        internal an__35M GetHINValueAtCursor( XmlNode curNode ) { if ( curNode == null ) throw new XmlException( "Out of range" ); return new an__35M( curNode.InnerText ); }
        internal an__35M GetHIN() { return GetHINAt( 0 ); }				// Get single occurrence
        /// <summary>
        /// Removes the HIN at the given position among HIN children.
        /// </summary>
        internal void RemoveHINAt( int index ) { RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "HIN", index ); }
        internal void RemoveHIN() { RemoveHINAt( 0 ); }				// Remove single occurrence
        internal XmlNode AddHIN( an__35M newValue ) { if ( !newValue.IsNull() ) return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "HIN", newValue.ToString() ); return null; }
        /// <summary>
        /// Inserts a HIN at a position; a null-valued argument leaves the XML unchanged.
        /// </summary>
        internal void InsertHINAt( an__35M newValue, int index ) { if ( !newValue.IsNull() ) InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "HIN", index, newValue.ToString() ); }
        internal void ReplaceHINAt( an__35M newValue, int index ) { ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "HIN", index, newValue.ToString() ); }


        /// <summary>
        /// IndividualPolicyNumber bounds, 1 and 1.
        /// </summary>
        static internal int IndividualPolicyNumberMinCount { get { return 1; } }
        static internal int IndividualPolicyNumberMaxCount { get { return 1; } }
        /// <summary>
        /// Recomputed count of IndividualPolicyNumber children; with none present it is 0 and the
        /// enumerator yields nothing.
        /// </summary>
        internal int IndividualPolicyNumberCount { get { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber" ); } }
        internal an__35M IndividualPolicyNumber { get { return GetIndividualPolicyNumberAt( 0 ); } }
        static internal int GetIndividualPolicyNumberMinCount() { return IndividualPolicyNumberMinCount; }
        static internal int GetIndividualPolicyNumberMaxCount() { return IndividualPolicyNumberMaxCount; }
        internal int GetIndividualPolicyNumberCount() { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber" ); }
        /// <summary>
        /// Existence test for IndividualPolicyNumber.
        /// </summary>
        internal bool HasIndividualPolicyNumber() { return HasDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber" ); }
        internal an__35M NewIndividualPolicyNumber() { return new an__35M(); }
        /// <summary>
        /// Reads the index-th IndividualPolicyNumber's value and wraps it in a new an__35M.
        /// </summary>
        internal an__35M GetIndividualPolicyNumberAt( int index ) { return new an__35M( GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber", index ) ) ); }
        internal XmlNode GetStartingIndividualPolicyNumberCursor() { return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber" ); }
        /// <summary>
        /// Next IndividualPolicyNumber after curNode; null signals the end.
        /// </summary>
        internal XmlNode GetAdvancedIndividualPolicyNumberCursor( XmlNode curNode ) { return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber", curNode ); }
        internal an__35M GetIndividualPolicyNumberValueAtCursor( XmlNode curNode ) { if ( curNode == null ) throw new XmlException( "Out of range" ); return new an__35M( curNode.InnerText ); }
        internal an__35M GetIndividualPolicyNumber() { return GetIndividualPolicyNumberAt( 0 ); }				// Get single occurrence
        internal void RemoveIndividualPolicyNumberAt( int index ) { RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber", index ); }
        internal void RemoveIndividualPolicyNumber() { RemoveIndividualPolicyNumberAt( 0 ); }				// Remove single occurrence
        /// <summary>
        /// Appends a new IndividualPolicyNumber child unless the value is null-valued.
        /// </summary>
        internal XmlNode AddIndividualPolicyNumber( an__35M newValue ) { if ( !newValue.IsNull() ) return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber", newValue.ToString() ); return null; }
        internal void InsertIndividualPolicyNumberAt( an__35M newValue, int index ) { if ( !newValue.IsNull() ) InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber", index, newValue.ToString() ); }
        internal void ReplaceIndividualPolicyNumberAt( an__35M newValue, int index ) { ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber", index, newValue.ToString() ); }


        /// <summary>
        /// Static SecondaryCoverage bounds, both 1.
        /// </summary>
        static internal int SecondaryCoverageMinCount { get { return 1; } }
        static internal int SecondaryCoverageMaxCount { get { return 1; } }
        /// <summary>
        /// Live count of SecondaryCoverage children.
        /// </summary>
        internal int SecondaryCoverageCount { get { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage" ); } }
        internal an__35M SecondaryCoverage { get { return GetSecondaryCoverageAt( 0 ); } }
        static internal int GetSecondaryCoverageMinCount() { return SecondaryCoverageMinCount; }
        static internal int GetSecondaryCoverageMaxCount() { return SecondaryCoverageMaxCount; }
        internal int GetSecondaryCoverageCount() { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage" ); }
        /// <summary>
        /// True when at least one SecondaryCoverage child exists.
        /// </summary>
        internal bool HasSecondaryCoverage() { return HasDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage" ); }
        internal an__35M NewSecondaryCoverage() { return new an__35M(); }
        /// <summary>
        /// Indexed read among SecondaryCoverage children, counted by name and namespace only.
        /// </summary>
        internal an__35M GetSecondaryCoverageAt( int index ) { return new an__35M( GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage", index ) ) ); }
        internal XmlNode GetStartingSecondaryCoverageCursor() { return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage" ); }
        internal XmlNode GetAdvancedSecondaryCoverageCursor( XmlNode curNode ) { return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage", curNode ); }
        /// <summary>
        /// InnerText read at a SecondaryCoverage cursor; a null cursor throws XmlException.
        /// </summary>
        internal an__35M GetSecondaryCoverageValueAtCursor( XmlNode curNode ) { if ( curNode == null ) throw new XmlException( "Out of range" ); return new an__35M( curNode.InnerText ); }
        internal an__35M GetSecondaryCoverage() { return GetSecondaryCoverageAt( 0 ); }				// Get single occurrence
        internal void RemoveSecondaryCoverageAt( int index ) { RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage", index ); }
        internal void RemoveSecondaryCoverage() { RemoveSecondaryCoverageAt( 0 ); }				// Remove single occurrence
        /// <summary>
        /// Adds SecondaryCoverage for a non-null value, returning the new node; otherwise returns
        /// null.
        /// </summary>
        internal XmlNode AddSecondaryCoverage( an__35M newValue ) { if ( !newValue.IsNull() ) return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage", newValue.ToString() ); return null; }
        internal void InsertSecondaryCoverageAt( an__35M newValue, int index ) { if ( !newValue.IsNull() ) InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage", index, newValue.ToString() ); }
        internal void ReplaceSecondaryCoverageAt( an__35M newValue, int index ) { ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage", index, newValue.ToString() ); }


        /// <summary>
        /// NAICCode bounds are fixed constants, not derived from the DOM.
        /// </summary>
        static internal int NAICCodeMinCount { get { return 1; } }
        static internal int NAICCodeMaxCount { get { return 1; } }
        /// <summary>
        /// Counts NAICCode children on each access, never cached.
        /// </summary>
        internal int NAICCodeCount { get { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode" ); } }
        internal an__35M NAICCode { get { return GetNAICCodeAt( 0 ); } }
        static internal int GetNAICCodeMinCount() { return NAICCodeMinCount; }
        static internal int GetNAICCodeMaxCount() { return NAICCodeMaxCount; }
        internal int GetNAICCodeCount() { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode" ); }
        internal bool HasNAICCode() { return HasDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode" ); }
        /// <summary>
        /// Detached default value for a NAICCode to be added.
        /// </summary>
        internal an__35M NewNAICCode() { return new an__35M(); }
        /// <summary>
        /// Reads the index-th NAICCode child through GetDomChildAt and GetDomNodeValue.
        /// </summary>
        internal an__35M GetNAICCodeAt( int index ) { return new an__35M( GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode", index ) ) ); }
        internal XmlNode GetStartingNAICCodeCursor() { return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode" ); }
        internal XmlNode GetAdvancedNAICCodeCursor( XmlNode curNode ) { return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode", curNode ); }
        /// <summary>
        /// Wraps InnerText of a NAICCode cursor node; null input throws XmlException "Out of
        /// range".
        /// </summary>
        internal an__35M GetNAICCodeValueAtCursor( XmlNode curNode ) { if ( curNode == null ) throw new XmlException( "Out of range" ); return new an__35M( curNode.InnerText ); }
        internal an__35M GetNAICCode() { return GetNAICCodeAt( 0 ); }				// Get single occurrence
        internal void RemoveNAICCodeAt( int index ) { RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode", index ); }
        internal void RemoveNAICCode() { RemoveNAICCodeAt( 0 ); }				// Remove single occurrence
        /// <summary>
        /// NAICCode append; the IsNull check happens first, so ToString is not called on a
        /// null-valued argument.
        /// </summary>
        internal XmlNode AddNAICCode( an__35M newValue ) { if ( !newValue.IsNull() ) return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode", newValue.ToString() ); return null; }
        internal void InsertNAICCodeAt( an__35M newValue, int index ) { if ( !newValue.IsNull() ) InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode", index, newValue.ToString() ); }
        internal void ReplaceNAICCodeAt( an__35M newValue, int index ) { ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode", index, newValue.ToString() ); }


        /// <summary>
        /// PromotionNumber bounds of 1 and 1.
        /// </summary>
        static internal int PromotionNumberMinCount { get { return 1; } }
        static internal int PromotionNumberMaxCount { get { return 1; } }
        /// <summary>
        /// Live PromotionNumber count, the bound used by PromotionNumberEnumerator.
        /// </summary>
        internal int PromotionNumberCount { get { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber" ); } }
        /// <summary>
        /// First PromotionNumber child through GetPromotionNumberAt(0).
        /// </summary>
        internal an__35M PromotionNumber { get { return GetPromotionNumberAt( 0 ); } }
        static internal int GetPromotionNumberMinCount() { return PromotionNumberMinCount; }
        static internal int GetPromotionNumberMaxCount() { return PromotionNumberMaxCount; }
        internal int GetPromotionNumberCount() { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber" ); }
        internal bool HasPromotionNumber() { return HasDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber" ); }
        internal an__35M NewPromotionNumber() { return new an__35M(); }
        internal an__35M GetPromotionNumberAt( int index ) { return new an__35M( GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber", index ) ) ); }
        /// <summary>
        /// Starts the PromotionNumber walk at the first matching child, or returns null when there
        /// is none.
        /// </summary>
        internal XmlNode GetStartingPromotionNumberCursor() { return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber" ); }
        internal XmlNode GetAdvancedPromotionNumberCursor( XmlNode curNode ) { return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber", curNode ); }
        internal an__35M GetPromotionNumberValueAtCursor( XmlNode curNode ) { if ( curNode == null ) throw new XmlException( "Out of range" ); return new an__35M( curNode.InnerText ); }
        internal an__35M GetPromotionNumber() { return GetPromotionNumberAt( 0 ); }				// Get single occurrence
        /// <summary>
        /// Removes the PromotionNumber at the given position among PromotionNumber children.
        /// </summary>
        internal void RemovePromotionNumberAt( int index ) { RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber", index ); }
        internal void RemovePromotionNumber() { RemovePromotionNumberAt( 0 ); }				// Remove single occurrence
        internal XmlNode AddPromotionNumber( an__35M newValue ) { if ( !newValue.IsNull() ) return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber", newValue.ToString() ); return null; }
        /// <summary>
        /// Positional insert of a PromotionNumber; does nothing for an IsNull value.
        /// </summary>
        internal void InsertPromotionNumberAt( an__35M newValue, int index ) { if ( !newValue.IsNull() ) InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber", index, newValue.ToString() ); }
        internal void ReplacePromotionNumberAt( an__35M newValue, int index ) { ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber", index, newValue.ToString() ); }


        /// <summary>
        /// SocialSecurity bounds are constants of 1.
        /// </summary>
        static internal int SocialSecurityMinCount { get { return 1; } }
        static internal int SocialSecurityMaxCount { get { return 1; } }
        /// <summary>
        /// Count of SocialSecurity children, recomputed per read.
        /// </summary>
        internal int SocialSecurityCount { get { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity" ); } }
        internal an__35M SocialSecurity { get { return GetSocialSecurityAt( 0 ); } }
        static internal int GetSocialSecurityMinCount() { return SocialSecurityMinCount; }
        static internal int GetSocialSecurityMaxCount() { return SocialSecurityMaxCount; }
        internal int GetSocialSecurityCount() { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity" ); }
        /// <summary>
        /// True when a SocialSecurity child exists.
        /// </summary>
        internal bool HasSocialSecurity() { return HasDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity" ); }
        internal an__35M NewSocialSecurity() { return new an__35M(); }
        /// <summary>
        /// Wraps the value of the index-th SocialSecurity child.
        /// </summary>
        internal an__35M GetSocialSecurityAt( int index ) { return new an__35M( GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity", index ) ) ); }
        internal XmlNode GetStartingSocialSecurityCursor() { return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity" ); }
        internal XmlNode GetAdvancedSocialSecurityCursor( XmlNode curNode ) { return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity", curNode ); }
        /// <summary>
        /// Cursor read of a SocialSecurity node from its InnerText; null throws XmlException.
        /// </summary>
        internal an__35M GetSocialSecurityValueAtCursor( XmlNode curNode ) { if ( curNode == null ) throw new XmlException( "Out of range" ); return new an__35M( curNode.InnerText ); }
        internal an__35M GetSocialSecurity() { return GetSocialSecurityAt( 0 ); }				// Get single occurrence
        internal void RemoveSocialSecurityAt( int index ) { RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity", index ); }
        internal void RemoveSocialSecurity() { RemoveSocialSecurityAt( 0 ); }				// Remove single occurrence
        /// <summary>
        /// Appends SocialSecurity only for a non-null value; a null return means nothing was
        /// written.
        /// </summary>
        internal XmlNode AddSocialSecurity( an__35M newValue ) { if ( !newValue.IsNull() ) return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity", newValue.ToString() ); return null; }
        internal void InsertSocialSecurityAt( an__35M newValue, int index ) { if ( !newValue.IsNull() ) InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity", index, newValue.ToString() ); }
        internal void ReplaceSocialSecurityAt( an__35M newValue, int index ) { ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity", index, newValue.ToString() ); }


        /// <summary>
        /// NPI bounds, 1 and 1, static.
        /// </summary>
        static internal int NPIMinCount { get { return 1; } }
        static internal int NPIMaxCount { get { return 1; } }
        /// <summary>
        /// Live NPI count; NPIEnumerator reads it on each MoveNext.
        /// </summary>
        internal int NPICount { get { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "NPI" ); } }
        internal an__35M NPI { get { return GetNPIAt( 0 ); } }
        static internal int GetNPIMinCount() { return NPIMinCount; }
        static internal int GetNPIMaxCount() { return NPIMaxCount; }
        internal int GetNPICount() { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "NPI" ); }
        internal bool HasNPI() { return HasDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "NPI" ); }
        /// <summary>
        /// Default value for building an NPI; it stays detached until added.
        /// </summary>
        internal an__35M NewNPI() { return new an__35M(); }
        /// <summary>
        /// Indexed NPI read, counting only NPI elements in the messaging namespace.
        /// </summary>
        internal an__35M GetNPIAt( int index ) { return new an__35M( GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "NPI", index ) ) ); }
        internal XmlNode GetStartingNPICursor() { return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "NPI" ); }
        /// <summary>
        /// Next NPI after curNode, or null once the last NPI has been passed.
        /// </summary>
        internal XmlNode GetAdvancedNPICursor( XmlNode curNode ) { return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "NPI", curNode ); }
        internal an__35M GetNPIValueAtCursor( XmlNode curNode ) { if ( curNode == null ) throw new XmlException( "Out of range" ); return new an__35M( curNode.InnerText ); }
        internal an__35M GetNPI() { return GetNPIAt( 0 ); }				// Get single occurrence
        internal void RemoveNPIAt( int index ) { RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "NPI", index ); }
        internal void RemoveNPI() { RemoveNPIAt( 0 ); }				// Remove single occurrence
        /// <summary>
        /// Appends an NPI for a non-null value and returns that node; otherwise null.
        /// </summary>
        internal XmlNode AddNPI( an__35M newValue ) { if ( !newValue.IsNull() ) return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "NPI", newValue.ToString() ); return null; }
        internal void InsertNPIAt( an__35M newValue, int index ) { if ( !newValue.IsNull() ) InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "NPI", index, newValue.ToString() ); }
        internal void ReplaceNPIAt( an__35M newValue, int index ) { ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "NPI", index, newValue.ToString() ); }


        /// <summary>
        /// PriorAuthorization bounds are constants of 1.
        /// </summary>
        static internal int PriorAuthorizationMinCount { get { return 1; } }
        static internal int PriorAuthorizationMaxCount { get { return 1; } }
        /// <summary>
        /// Count of PriorAuthorization children, taken from the DOM each time.
        /// </summary>
        internal int PriorAuthorizationCount { get { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization" ); } }
        /// <summary>
        /// Value of the first PriorAuthorization child, by way of index 0.
        /// </summary>
        internal an__35M PriorAuthorization { get { return GetPriorAuthorizationAt( 0 ); } }
        static internal int GetPriorAuthorizationMinCount() { return PriorAuthorizationMinCount; }
        static internal int GetPriorAuthorizationMaxCount() { return PriorAuthorizationMaxCount; }
        internal int GetPriorAuthorizationCount() { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization" ); }
        internal bool HasPriorAuthorization() { return HasDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization" ); }
        internal an__35M NewPriorAuthorization() { return new an__35M(); }
        /// <summary>
        /// Reads and wraps the index-th PriorAuthorization child's value.
        /// </summary>
        internal an__35M GetPriorAuthorizationAt( int index ) { return new an__35M( GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index ) ) ); }
        internal XmlNode GetStartingPriorAuthorizationCursor() { return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization" ); }
        internal XmlNode GetAdvancedPriorAuthorizationCursor( XmlNode curNode ) { return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", curNode ); }
        /// <summary>
        /// Reads a PriorAuthorization cursor node's InnerText; null throws XmlException.
        /// </summary>
        internal an__35M GetPriorAuthorizationValueAtCursor( XmlNode curNode ) { if ( curNode == null ) throw new XmlException( "Out of range" ); return new an__35M( curNode.InnerText ); }
        internal an__35M GetPriorAuthorization() { return GetPriorAuthorizationAt( 0 ); }				// Get single occurrence
        internal void RemovePriorAuthorizationAt( int index ) { RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index ); }
        internal void RemovePriorAuthorization() { RemovePriorAuthorizationAt( 0 ); }				// Remove single occurrence
        /// <summary>
        /// PriorAuthorization append guarded by IsNull; returns the new node or null.
        /// </summary>
        internal XmlNode AddPriorAuthorization( an__35M newValue ) { if ( !newValue.IsNull() ) return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", newValue.ToString() ); return null; }
        internal void InsertPriorAuthorizationAt( an__35M newValue, int index ) { if ( !newValue.IsNull() ) InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index, newValue.ToString() ); }
        internal void ReplacePriorAuthorizationAt( an__35M newValue, int index ) { ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index, newValue.ToString() ); }


        /// <summary>
        /// MutuallyDefined bounds, 1 and 1, not applied by the edit methods.
        /// </summary>
        static internal int MutuallyDefinedMinCount { get { return 1; } }
        static internal int MutuallyDefinedMaxCount { get { return 1; } }
        /// <summary>
        /// Live count of MutuallyDefined children, the bound for MutuallyDefinedEnumerator.
        /// </summary>
        internal int MutuallyDefinedCount { get { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined" ); } }
        internal an__35M MutuallyDefined { get { return GetMutuallyDefinedAt( 0 ); } }
        static internal int GetMutuallyDefinedMinCount() { return MutuallyDefinedMinCount; }
        static internal int GetMutuallyDefinedMaxCount() { return MutuallyDefinedMaxCount; }
        internal int GetMutuallyDefinedCount() { return DomChildCount( NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined" ); }
        /// <summary>
        /// Existence test for MutuallyDefined, the last of the 25 names.
        /// </summary>
        internal bool HasMutuallyDefined() { return HasDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined" ); }
        internal an__35M NewMutuallyDefined() { return new an__35M(); }
        /// <summary>
        /// Indexed MutuallyDefined read through GetDomChildAt and GetDomNodeValue.
        /// </summary>
        internal an__35M GetMutuallyDefinedAt( int index ) { return new an__35M( GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined", index ) ) ); }
        internal XmlNode GetStartingMutuallyDefinedCursor() { return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined" ); }
        internal XmlNode GetAdvancedMutuallyDefinedCursor( XmlNode curNode ) { return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined", curNode ); }
        /// <summary>
        /// Reads a MutuallyDefined cursor node's InnerText; a null cursor throws XmlException.
        /// </summary>
        internal an__35M GetMutuallyDefinedValueAtCursor( XmlNode curNode ) { if ( curNode == null ) throw new XmlException( "Out of range" ); return new an__35M( curNode.InnerText ); }
        internal an__35M GetMutuallyDefined() { return GetMutuallyDefinedAt( 0 ); }				// Get single occurrence
        internal void RemoveMutuallyDefinedAt( int index ) { RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined", index ); }
        internal void RemoveMutuallyDefined() { RemoveMutuallyDefinedAt( 0 ); }				// Remove single occurrence
        /// <summary>
        /// Appends MutuallyDefined for a non-null value; returns null and leaves the XML unchanged
        /// otherwise.
        /// </summary>
        internal XmlNode AddMutuallyDefined( an__35M newValue ) { if ( !newValue.IsNull() ) return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined", newValue.ToString() ); return null; }
        internal void InsertMutuallyDefinedAt( an__35M newValue, int index ) { if ( !newValue.IsNull() ) InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined", index, newValue.ToString() ); }
        /// <summary>
        /// Positional replacement among MutuallyDefined children, using newValue.ToString().
        /// </summary>
        internal void ReplaceMutuallyDefinedAt( an__35M newValue, int index ) { ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined", index, newValue.ToString() ); }


        /// <summary>
        /// Thin enumerable handle that holds only the back reference, so each GetEnumerator call
        /// starts an independent enumerator at index -1 over the live NCPDPID children.
        /// </summary>
        internal class NCPDPIDCollection : IEnumerable
        {
            PatientIDType parent;
            /// <summary>
            /// Write-only property set once by SetCollectionParents; a collection whose parent was
            /// never set passes null to its enumerator.
            /// </summary>
            internal PatientIDType Parent { set { parent = value; } }
            /// <summary>
            /// The non-generic interface member forwards to the typed GetEnumerator below.
            /// </summary>
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal NCPDPIDEnumerator GetEnumerator() { return new NCPDPIDEnumerator( parent ); }
        }

        /// <summary>
        /// Index-based enumerator: nIndex starts at -1 so that the first MoveNext lands on 0.
        /// </summary>
        internal class NCPDPIDEnumerator : IEnumerator
        {
            readonly PatientIDType parent;
            private int nIndex;
            internal NCPDPIDEnumerator( PatientIDType par ) { parent = par; nIndex = -1; }
            /// <summary>
            /// Meaningful only after MoveNext has returned true; each access reads the DOM again
            /// through GetNCPDPIDAt instead of keeping the value.
            /// </summary>
            internal an__35M Current { get { return parent.GetNCPDPIDAt( nIndex ); } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// Worked case with NCPDPIDCount 2: nIndex goes -1 to 0 (true), 0 to 1 (true), 1 to 2
            /// (false, since 2 &lt; 2 fails), so exactly two items are visited.
            /// </summary>
            public bool MoveNext() { nIndex++; return nIndex < parent.NCPDPIDCount; }
            object IEnumerator.Current { get { return Current; } }
        }

        /// <summary>
        /// Back-referencing handle over FileID children; it keeps no values of its own.
        /// </summary>
        internal class FileIDCollection : IEnumerable
        {
            PatientIDType parent;
            internal PatientIDType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal FileIDEnumerator GetEnumerator() { return new FileIDEnumerator( parent ); }
        }

        internal class FileIDEnumerator : IEnumerator
        {
            readonly PatientIDType parent;
            private int nIndex;
            internal FileIDEnumerator( PatientIDType par ) { parent = par; nIndex = -1; }
            internal an__35M Current { get { return parent.GetFileIDAt( nIndex ); } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// The count is read again on each call, so FileID elements added or removed during a
            /// loop change where it stops.
            /// </summary>
            public bool MoveNext() { nIndex++; return nIndex < parent.FileIDCount; }
            object IEnumerator.Current { get { return Current; } }
        }

        /// <summary>
        /// Enumerable over StateLicenseNumber children; every foreach gets a new
        /// StateLicenseNumberEnumerator.
        /// </summary>
        internal class StateLicenseNumberCollection : IEnumerable
        {
            PatientIDType parent;
            internal PatientIDType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal StateLicenseNumberEnumerator GetEnumerator() { return new StateLicenseNumberEnumerator( parent ); }
        }

        internal class StateLicenseNumberEnumerator : IEnumerator
        {
            readonly PatientIDType parent;
            private int nIndex;
            internal StateLicenseNumberEnumerator( PatientIDType par ) { parent = par; nIndex = -1; }
            internal an__35M Current { get { return parent.GetStateLicenseNumberAt( nIndex ); } }
            /// <summary>
            /// Puts the enumerator back before the first item; the next MoveNext starts again at
            /// index 0.
            /// </summary>
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// With no StateLicenseNumber child the first call compares 0 &lt; 0 and returns false,
            /// so a foreach body never runs.
            /// </summary>
            public bool MoveNext() { nIndex++; return nIndex < parent.StateLicenseNumberCount; }
            object IEnumerator.Current { get { return Current; } }
        }

        /// <summary>
        /// Handle over MedicareNumber children, wired to this node in SetCollectionParents.
        /// </summary>
        internal class MedicareNumberCollection : IEnumerable
        {
            PatientIDType parent;
            internal PatientIDType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal MedicareNumberEnumerator GetEnumerator() { return new MedicareNumberEnumerator( parent ); }
        }

        internal class MedicareNumberEnumerator : IEnumerator
        {
            readonly PatientIDType parent;
            private int nIndex;
            internal MedicareNumberEnumerator( PatientIDType par ) { parent = par; nIndex = -1; }
            /// <summary>
            /// Reads the MedicareNumber at the current index on each access, so two reads of
            /// Current can differ if the DOM changed between them.
            /// </summary>
            internal an__35M Current { get { return parent.GetMedicareNumberAt( nIndex ); } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// Advances first, then compares with the live MedicareNumberCount.
            /// </summary>
            public bool MoveNext() { nIndex++; return nIndex < parent.MedicareNumberCount; }
            object IEnumerator.Current { get { return Current; } }
        }

        /// <summary>
        /// Enumerable over MedicaidNumber children through MedicaidNumberEnumerator.
        /// </summary>
        internal class MedicaidNumberCollection : IEnumerable
        {
            PatientIDType parent;
            internal PatientIDType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal MedicaidNumberEnumerator GetEnumerator() { return new MedicaidNumberEnumerator( parent ); }
        }

        internal class MedicaidNumberEnumerator : IEnumerator
        {
            readonly PatientIDType parent;
            private int nIndex;
            internal MedicaidNumberEnumerator( PatientIDType par ) { parent = par; nIndex = -1; }
            internal an__35M Current { get { return parent.GetMedicaidNumberAt( nIndex ); } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// Steps the index and checks it against MedicaidNumberCount; after it returns false,
            /// Current points past the last child.
            /// </summary>
            public bool MoveNext() { nIndex++; return nIndex < parent.MedicaidNumberCount; }
            object IEnumerator.Current { get { return Current; } }
        }

        /// <summary>
        /// Handle over DentistLicenseNumber children; no snapshot is taken at GetEnumerator time.
        /// </summary>
        internal class DentistLicenseNumberCollection : IEnumerable
        {
            PatientIDType parent;
            internal PatientIDType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal DentistLicenseNumberEnumerator GetEnumerator() { return new DentistLicenseNumberEnumerator( parent ); }
        }

        internal class DentistLicenseNumberEnumerator : IEnumerator
        {
            readonly PatientIDType parent;
            private int nIndex;
            internal DentistLicenseNumberEnumerator( PatientIDType par ) { parent = par; nIndex = -1; }
            internal an__35M Current { get { return parent.GetDentistLicenseNumberAt( nIndex ); } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// Bounded by the live DentistLicenseNumberCount; the parent field is readonly, so an
            /// enumerator always reads the node it was created for.
            /// </summary>
            public bool MoveNext() { nIndex++; return nIndex < parent.DentistLicenseNumberCount; }
            object IEnumerator.Current { get { return Current; } }
        }

        /// <summary>
        /// Enumerable over UPIN children; the parent comes from the setter called in every
        /// constructor.
        /// </summary>
        internal class UPINCollection : IEnumerable
        {
            PatientIDType parent;
            internal PatientIDType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal UPINEnumerator GetEnumerator() { return new UPINEnumerator( parent ); }
        }

        internal class UPINEnumerator : IEnumerator
        {
            readonly PatientIDType parent;
            private int nIndex;
            internal UPINEnumerator( PatientIDType par ) { parent = par; nIndex = -1; }
            internal an__35M Current { get { return parent.GetUPINAt( nIndex ); } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// With one UPIN child: the first call moves to 0 and returns true, the second moves to
            /// 1 and returns false.
            /// </summary>
            public bool MoveNext() { nIndex++; return nIndex < parent.UPINCount; }
            object IEnumerator.Current { get { return Current; } }
        }

        /// <summary>
        /// Handle over FacilityID children, producing FacilityIDEnumerator instances.
        /// </summary>
        internal class FacilityIDCollection : IEnumerable
        {
            PatientIDType parent;
            internal PatientIDType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal FacilityIDEnumerator GetEnumerator() { return new FacilityIDEnumerator( parent ); }
        }

        internal class FacilityIDEnumerator : IEnumerator
        {
            readonly PatientIDType parent;
            private int nIndex;
            internal FacilityIDEnumerator( PatientIDType par ) { parent = par; nIndex = -1; }
            internal an__35M Current { get { return parent.GetFacilityIDAt( nIndex ); } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// Compares the advanced index with FacilityIDCount, queried anew from the DOM each
            /// time.
            /// </summary>
            public bool MoveNext() { nIndex++; return nIndex < parent.FacilityIDCount; }
            object IEnumerator.Current { get { return Current; } }
        }

        /// <summary>
        /// Enumerable over PPONumber children, reached through MyPPONumbers.
        /// </summary>
        internal class PPONumberCollection : IEnumerable
        {
            PatientIDType parent;
            internal PatientIDType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal PPONumberEnumerator GetEnumerator() { return new PPONumberEnumerator( parent ); }
        }

        internal class PPONumberEnumerator : IEnumerator
        {
            readonly PatientIDType parent;
            private int nIndex;
            internal PPONumberEnumerator( PatientIDType par ) { parent = par; nIndex = -1; }
            internal an__35M Current { get { return parent.GetPPONumberAt( nIndex ); } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// Index moves before the test, so the -1 starting value makes index 0 the first one
            /// checked.
            /// </summary>
            public bool MoveNext() { nIndex++; return nIndex < parent.PPONumberCount; }
            object IEnumerator.Current { get { return Current; } }
        }

        /// <summary>
        /// Handle over PayerID children; values come from GetPayerIDAt at the time each item is
        /// read.
        /// </summary>
        internal class PayerIDCollection : IEnumerable
        {
            PatientIDType parent;
            internal PatientIDType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal PayerIDEnumerator GetEnumerator() { return new PayerIDEnumerator( parent ); }
        }

        internal class PayerIDEnumerator : IEnumerator
        {
            readonly PatientIDType parent;
            private int nIndex;
            internal PayerIDEnumerator( PatientIDType par ) { parent = par; nIndex = -1; }
            internal an__35M Current { get { return parent.GetPayerIDAt( nIndex ); } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// Loop bound is the live PayerIDCount; an empty node ends at once.
            /// </summary>
            public bool MoveNext() { nIndex++; return nIndex < parent.PayerIDCount; }
            object IEnumerator.Current { get { return Current; } }
        }

        /// <summary>
        /// Enumerable over ProcessorIdentificationNumber children.
        /// </summary>
        internal class ProcessorIdentificationNumberCollection : IEnumerable
        {
            PatientIDType parent;
            internal PatientIDType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal ProcessorIdentificationNumberEnumerator GetEnumerator() { return new ProcessorIdentificationNumberEnumerator( parent ); }
        }

        internal class ProcessorIdentificationNumberEnumerator : IEnumerator
        {
            readonly PatientIDType parent;
            private int nIndex;
            internal ProcessorIdentificationNumberEnumerator( PatientIDType par ) { parent = par; nIndex = -1; }
            internal an__35M Current { get { return parent.GetProcessorIdentificationNumberAt( nIndex ); } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// Advances and compares with ProcessorIdentificationNumberCount, read on each call.
            /// </summary>
            public bool MoveNext() { nIndex++; return nIndex < parent.ProcessorIdentificationNumberCount; }
            object IEnumerator.Current { get { return Current; } }
        }

        /// <summary>
        /// Handle over BINLocationNumber children, tied to this node by SetCollectionParents.
        /// </summary>
        internal class BINLocationNumberCollection : IEnumerable
        {
            PatientIDType parent;
            internal PatientIDType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal BINLocationNumberEnumerator GetEnumerator() { return new BINLocationNumberEnumerator( parent ); }
        }

        internal class BINLocationNumberEnumerator : IEnumerator
        {
            readonly PatientIDType parent;
            private int nIndex;
            internal BINLocationNumberEnumerator( PatientIDType par ) { parent = par; nIndex = -1; }
            internal an__35M Current { get { return parent.GetBINLocationNumberAt( nIndex ); } }
            /// <summary>
            /// Back to the before-first position of -1.
            /// </summary>
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// Stops when the index reaches BINLocationNumberCount.
            /// </summary>
            public bool MoveNext() { nIndex++; return nIndex < parent.BINLocationNumberCount; }
            object IEnumerator.Current { get { return Current; } }
        }

        /// <summary>
        /// Enumerable over Commercial children, each enumerator independent of the others.
        /// </summary>
        internal class CommercialCollection : IEnumerable
        {
            PatientIDType parent;
            internal PatientIDType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal CommercialEnumerator GetEnumerator() { return new CommercialEnumerator( parent ); }
        }

        internal class CommercialEnumerator : IEnumerator
        {
            readonly PatientIDType parent;
            private int nIndex;
            internal CommercialEnumerator( PatientIDType par ) { parent = par; nIndex = -1; }
            internal an__35M Current { get { return parent.GetCommercialAt( nIndex ); } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// Advances and checks against the live CommercialCount; Current is only meaningful
            /// while this returns true.
            /// </summary>
            public bool MoveNext() { nIndex++; return nIndex < parent.CommercialCount; }
            object IEnumerator.Current { get { return Current; } }
        }

        /// <summary>
        /// Handle over MedicalRecordIdentificationNumberEHR children.
        /// </summary>
        internal class MedicalRecordIdentificationNumberEHRCollection : IEnumerable
        {
            PatientIDType parent;
            internal PatientIDType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal MedicalRecordIdentificationNumberEHREnumerator GetEnumerator() { return new MedicalRecordIdentificationNumberEHREnumerator( parent ); }
        }

        internal class MedicalRecordIdentificationNumberEHREnumerator : IEnumerator
        {
            readonly PatientIDType parent;
            private int nIndex;
            internal MedicalRecordIdentificationNumberEHREnumerator( PatientIDType par ) { parent = par; nIndex = -1; }
            internal an__35M Current { get { return parent.GetMedicalRecordIdentificationNumberEHRAt( nIndex ); } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// Bound is MedicalRecordIdentificationNumberEHRCount, re-read on every step.
            /// </summary>
            public bool MoveNext() { nIndex++; return nIndex < parent.MedicalRecordIdentificationNumberEHRCount; }
            object IEnumerator.Current { get { return Current; } }
        }

        /// <summary>
        /// Enumerable over PatientAccountNumber children.
        /// </summary>
        internal class PatientAccountNumberCollection : IEnumerable
        {
            PatientIDType parent;
            internal PatientIDType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal PatientAccountNumberEnumerator GetEnumerator() { return new PatientAccountNumberEnumerator( parent ); }
        }

        internal class PatientAccountNumberEnumerator : IEnumerator
        {
            readonly PatientIDType parent;
            private int nIndex;
            internal PatientAccountNumberEnumerator( PatientIDType par ) { parent = par; nIndex = -1; }
            internal an__35M Current { get { return parent.GetPatientAccountNumberAt( nIndex ); } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// With three PatientAccountNumber children this returns true three times, then false
            /// as the index reaches 3.
            /// </summary>
            public bool MoveNext() { nIndex++; return nIndex < parent.PatientAccountNumberCount; }
            object IEnumerator.Current { get { return Current; } }
        }

        /// <summary>
        /// Handle over DEANumber children, yielding values through GetDEANumberAt.
        /// </summary>
        internal class DEANumberCollection : IEnumerable
        {
            PatientIDType parent;
            internal PatientIDType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal DEANumberEnumerator GetEnumerator() { return new DEANumberEnumerator( parent ); }
        }

        internal class DEANumberEnumerator : IEnumerator
        {
            readonly PatientIDType parent;
            private int nIndex;
            internal DEANumberEnumerator( PatientIDType par ) { parent = par; nIndex = -1; }
            internal an__35M Current { get { return parent.GetDEANumberAt( nIndex ); } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// Compares the new index against the live DEANumberCount.
            /// </summary>
            public bool MoveNext() { nIndex++; return nIndex < parent.DEANumberCount; }
            object IEnumerator.Current { get { return Current; } }
        }

        /// <summary>
        /// Enumerable over HIN children of this node.
        /// </summary>
        internal class HINCollection : IEnumerable
        {
            PatientIDType parent;
            internal PatientIDType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal HINEnumerator GetEnumerator() { return new HINEnumerator( parent ); }
        }

        internal class HINEnumerator : IEnumerator
        {
            readonly PatientIDType parent;
            private int nIndex;
            internal HINEnumerator( PatientIDType par ) { parent = par; nIndex = -1; }
            internal an__35M Current { get { return parent.GetHINAt( nIndex ); } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// Advance, then test against HINCount; the values themselves are read lazily through
            /// Current.
            /// </summary>
            public bool MoveNext() { nIndex++; return nIndex < parent.HINCount; }
            object IEnumerator.Current { get { return Current; } }
        }

        /// <summary>
        /// Handle over IndividualPolicyNumber children.
        /// </summary>
        internal class IndividualPolicyNumberCollection : IEnumerable
        {
            PatientIDType parent;
            internal PatientIDType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal IndividualPolicyNumberEnumerator GetEnumerator() { return new IndividualPolicyNumberEnumerator( parent ); }
        }

        internal class IndividualPolicyNumberEnumerator : IEnumerator
        {
            readonly PatientIDType parent;
            private int nIndex;
            internal IndividualPolicyNumberEnumerator( PatientIDType par ) { parent = par; nIndex = -1; }
            internal an__35M Current { get { return parent.GetIndividualPolicyNumberAt( nIndex ); } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// Stops once the index equals IndividualPolicyNumberCount, queried again on each call.
            /// </summary>
            public bool MoveNext() { nIndex++; return nIndex < parent.IndividualPolicyNumberCount; }
            object IEnumerator.Current { get { return Current; } }
        }

        /// <summary>
        /// Enumerable over SecondaryCoverage children.
        /// </summary>
        internal class SecondaryCoverageCollection : IEnumerable
        {
            PatientIDType parent;
            internal PatientIDType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal SecondaryCoverageEnumerator GetEnumerator() { return new SecondaryCoverageEnumerator( parent ); }
        }

        internal class SecondaryCoverageEnumerator : IEnumerator
        {
            readonly PatientIDType parent;
            private int nIndex;
            internal SecondaryCoverageEnumerator( PatientIDType par ) { parent = par; nIndex = -1; }
            internal an__35M Current { get { return parent.GetSecondaryCoverageAt( nIndex ); } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// Index starts at -1, so the first call tests 0 against SecondaryCoverageCount.
            /// </summary>
            public bool MoveNext() { nIndex++; return nIndex < parent.SecondaryCoverageCount; }
            object IEnumerator.Current { get { return Current; } }
        }

        /// <summary>
        /// Handle over NAICCode children, one fresh enumerator per GetEnumerator call.
        /// </summary>
        internal class NAICCodeCollection : IEnumerable
        {
            PatientIDType parent;
            internal PatientIDType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal NAICCodeEnumerator GetEnumerator() { return new NAICCodeEnumerator( parent ); }
        }

        internal class NAICCodeEnumerator : IEnumerator
        {
            readonly PatientIDType parent;
            private int nIndex;
            internal NAICCodeEnumerator( PatientIDType par ) { parent = par; nIndex = -1; }
            internal an__35M Current { get { return parent.GetNAICCodeAt( nIndex ); } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// Bound is the live NAICCodeCount; nodes added mid-loop can extend it.
            /// </summary>
            public bool MoveNext() { nIndex++; return nIndex < parent.NAICCodeCount; }
            object IEnumerator.Current { get { return Current; } }
        }

        /// <summary>
        /// Enumerable over PromotionNumber children.
        /// </summary>
        internal class PromotionNumberCollection : IEnumerable
        {
            PatientIDType parent;
            internal PatientIDType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal PromotionNumberEnumerator GetEnumerator() { return new PromotionNumberEnumerator( parent ); }
        }

        internal class PromotionNumberEnumerator : IEnumerator
        {
            readonly PatientIDType parent;
            private int nIndex;
            internal PromotionNumberEnumerator( PatientIDType par ) { parent = par; nIndex = -1; }
            internal an__35M Current { get { return parent.GetPromotionNumberAt( nIndex ); } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// Advances and compares against PromotionNumberCount from the DOM.
            /// </summary>
            public bool MoveNext() { nIndex++; return nIndex < parent.PromotionNumberCount; }
            object IEnumerator.Current { get { return Current; } }
        }

        /// <summary>
        /// Handle over SocialSecurity children, with values read at access time.
        /// </summary>
        internal class SocialSecurityCollection : IEnumerable
        {
            PatientIDType parent;
            internal PatientIDType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal SocialSecurityEnumerator GetEnumerator() { return new SocialSecurityEnumerator( parent ); }
        }

        internal class SocialSecurityEnumerator : IEnumerator
        {
            readonly PatientIDType parent;
            private int nIndex;
            internal SocialSecurityEnumerator( PatientIDType par ) { parent = par; nIndex = -1; }
            internal an__35M Current { get { return parent.GetSocialSecurityAt( nIndex ); } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// Returns false as soon as the index reaches SocialSecurityCount; zero children means
            /// false on the first call.
            /// </summary>
            public bool MoveNext() { nIndex++; return nIndex < parent.SocialSecurityCount; }
            object IEnumerator.Current { get { return Current; } }
        }

        /// <summary>
        /// Enumerable over NPI children.
        /// </summary>
        internal class NPICollection : IEnumerable
        {
            PatientIDType parent;
            internal PatientIDType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal NPIEnumerator GetEnumerator() { return new NPIEnumerator( parent ); }
        }

        internal class NPIEnumerator : IEnumerator
        {
            readonly PatientIDType parent;
            private int nIndex;
            internal NPIEnumerator( PatientIDType par ) { parent = par; nIndex = -1; }
            internal an__35M Current { get { return parent.GetNPIAt( nIndex ); } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// Advance-then-compare against the live NPICount.
            /// </summary>
            public bool MoveNext() { nIndex++; return nIndex < parent.NPICount; }
            object IEnumerator.Current { get { return Current; } }
        }

        /// <summary>
        /// Handle over PriorAuthorization children.
        /// </summary>
        internal class PriorAuthorizationCollection : IEnumerable
        {
            PatientIDType parent;
            internal PatientIDType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal PriorAuthorizationEnumerator GetEnumerator() { return new PriorAuthorizationEnumerator( parent ); }
        }

        internal class PriorAuthorizationEnumerator : IEnumerator
        {
            readonly PatientIDType parent;
            private int nIndex;
            internal PriorAuthorizationEnumerator( PatientIDType par ) { parent = par; nIndex = -1; }
            internal an__35M Current { get { return parent.GetPriorAuthorizationAt( nIndex ); } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// Stops when the index reaches PriorAuthorizationCount, read again each step.
            /// </summary>
            public bool MoveNext() { nIndex++; return nIndex < parent.PriorAuthorizationCount; }
            object IEnumerator.Current { get { return Current; } }
        }

        /// <summary>
        /// Enumerable over MutuallyDefined children, last of the 25 collection types.
        /// </summary>
        internal class MutuallyDefinedCollection : IEnumerable
        {
            PatientIDType parent;
            internal PatientIDType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal MutuallyDefinedEnumerator GetEnumerator() { return new MutuallyDefinedEnumerator( parent ); }
        }

        internal class MutuallyDefinedEnumerator : IEnumerator
        {
            readonly PatientIDType parent;
            private int nIndex;
            internal MutuallyDefinedEnumerator( PatientIDType par ) { parent = par; nIndex = -1; }
            /// <summary>
            /// Reads the MutuallyDefined value at the current index through GetMutuallyDefinedAt on
            /// every access.
            /// </summary>
            internal an__35M Current { get { return parent.GetMutuallyDefinedAt( nIndex ); } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// With two MutuallyDefined children this yields indexes 0 and 1, then returns false at
            /// index 2.
            /// </summary>
            public bool MoveNext() { nIndex++; return nIndex < parent.MutuallyDefinedCount; }
            object IEnumerator.Current { get { return Current; } }
        }
    }	// end of class PatientIDType
}
