' Keeps a transaction's refund-address, vendor-ID and flag properties, and keeps a 1-based
' property collection in step with the transaction's fields. The constructor blanks the string
' fields and then calls Class_Initialize_Renamed. That routine resets the object and calls
' BuildPropertyCollection twice: first for mcolProperties, which gets names, indexes, SQL columns
' and load formats, and then for mcolCompareProperties, which gets names only. Any later call to
' BuildPropertyCollection with a filled collection copies each property's current value and
' database form into the entry at the same position. Clear and ReCalc reset or recompute the
' amount-related fields on a transaction that already exists.
#Region " Imports "
Imports GalraNo.Epm.Components.Collections
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Security
Imports Galrano.Shared.Concurrency.common
Imports GalraNo.Shared.Licensing.License.My
Imports GalraNo.Core.My
Imports GalraNo.Epm.Components.Playbook

#End Region
Partial Public Class MITAREXTransaction


#Region " Member Variables "

    '----------------------
    'Transaction properties (string or date)

    'Database-level properties
    '----------------------
    'Transaction properties (boolean and numeric)

    '----------------------
    'Other properties
    '----------------------
    '----------------------

#End Region

#Region " Properties "

    ''' <summary>
    ''' Refund ZIP text is stored trimmed. VB's Trim turns Nothing into an empty string, so the
    ''' getter never returns leading or trailing blanks.
    ''' </summary>
    Public Property RefundAddressZip() As String
        Get
            RefundAddressZip = msRefundAddressZip
        End Get
        Set(ByVal Value As String)
            msRefundAddressZip = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Refund country value is trimmed on set. BuildPropertyCollection maps it to the
    ''' refund_country_id column at index 44.
    ''' </summary>
    Public Property RefundAddressCountry() As String
        Get
            RefundAddressCountry = msRefundAddressCountry
        End Get
        Set(ByVal Value As String)
            msRefundAddressCountry = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Refund county value is trimmed on set. BuildPropertyCollection maps it to the
    ''' refund_county_id column at index 45.
    ''' </summary>
    Public Property RefundAddressCounty() As String
        Get
            RefundAddressCounty = msRefundAddressCounty
        End Get
        Set(ByVal Value As String)
            msRefundAddressCounty = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' First external vendor identifier, trimmed on set. It maps to external_id1 at index 51 of the
    ''' property collection.
    ''' </summary>
    Public Property VendorExtID1() As String
        Get
            VendorExtID1 = msVendorExtID1
        End Get
        Set(ByVal Value As String)
            msVendorExtID1 = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Second external vendor identifier, trimmed on set. It maps to external_id2 at index 52 of
    ''' the property collection.
    ''' </summary>
    Public Property VendorExtID2() As String
        Get
            VendorExtID2 = msVendorExtID2
        End Get
        Set(ByVal Value As String)
            msVendorExtID2 = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Name a refund is made out to, trimmed on set. It maps to the refund_to_name column at index
    ''' 50.
    ''' </summary>
    Public Property RefundName() As String
        Get
            RefundName = msRefundName
        End Get
        Set(ByVal Value As String)
            msRefundName = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Refund patient-type code, trimmed on set. It is the last entry, index 53, in every array of
    ''' BuildPropertyCollection.
    ''' </summary>
    Public Property RefundPatType() As String
        Get
            RefundPatType = msRefundPatType
        End Get
        Set(ByVal Value As String)
            msRefundPatType = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Flag kept alongside UpdatePatInsSqlQuery. Unlike the string properties it is stored
    ''' unchanged and is not part of the property collection.
    ''' </summary>
    Public Property UpdatePatientInsurance() As Boolean
        Get
            UpdatePatientInsurance = mbUpdatePatientInsurance
        End Get
        Set(ByVal Value As Boolean)
            mbUpdatePatientInsurance = Value
        End Set
    End Property

    ''' <summary>
    ''' SQL text held for the patient insurance update. Surrounding blanks are trimmed on set, and
    ''' it is not tracked in the property collection.
    ''' </summary>
    Public Property UpdatePatInsSqlQuery() As String
        Get
            UpdatePatInsSqlQuery = msUpdatePatInsSqlQuery
        End Get
        Set(ByVal Value As String)
            msUpdatePatInsSqlQuery = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Flag telling whether an approval task is recorded for this transaction. It is stored as
    ''' given and is not part of the property collection.
    ''' </summary>
    Public Property TranApprovalTaskExists() As Boolean
        Get
            TranApprovalTaskExists = mbTranApprovalTaskExists
        End Get
        Set(ByVal Value As Boolean)
            mbTranApprovalTaskExists = Value
        End Set
    End Property

    ''' <summary>
    ''' Discount-reversal flag. In the collection its Value is the Boolean itself, while its DBValue
    ''' passes through ConvertDB and loads with the String format.
    ''' </summary>
    Public Property DiscReversalInd() As Boolean
        Get
            DiscReversalInd = mbDiscReversalInd
        End Get
        Set(ByVal Value As Boolean)
            mbDiscReversalInd = Value
        End Set
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' Has two modes, chosen by whether colProperties already has entries. For a filled collection
    ''' it writes Value and DBValue into every entry. For an empty one it creates entries, and what
    ''' goes into them depends on whether the collection is mcolProperties. Every array below must
    ''' keep the same 54-slot order, so a new property has to be added at the same index in all of
    ''' them.
    ''' </summary>
    Private Sub BuildPropertyCollection(ByVal colProperties As Microsoft.VisualBasic.Collection)

        ' Loop index into the 0-based arrays. Collection entries are reached at this index plus
        ' one.
        Dim liCount As Short
        Dim lobjProp As MITAREXProperty

        ' Holds current property values in sync mode and property names in build mode.
        Dim lvFirstValues() As Object
        ' Holds database-form values in sync mode and SQL column names in build mode.
        Dim lvSecondValues() As Object
        ' Holds load formats, filled only when building the main collection.
        Dim lvTransTypes() As Object

        ' A filled collection means entries already exist, so only their values are refreshed.
        ' Creating entries again would try to add keys that already exist, which
        ' Microsoft.VisualBasic.Collection rejects with an error.
        If Not colProperties Is Nothing AndAlso colProperties.Count > 0 Then

            'Sync up the values in the collection object WITH this object.
            ReDim lvFirstValues(53)
            ' Value side: the properties as the caller sees them, in the same order the entries
            ' were created.
            lvFirstValues(0) = Id
            lvFirstValues(1) = PracticeID
            lvFirstValues(2) = BatchDate
            lvFirstValues(3) = BatchNbr
            lvFirstValues(4) = BatchItemNbr
            lvFirstValues(5) = TransactionDate
            lvFirstValues(6) = TransactionType
            lvFirstValues(7) = SourceID
            lvFirstValues(8) = SourceType
            lvFirstValues(9) = PersonID
            lvFirstValues(10) = InsuredHIN
            lvFirstValues(11) = PayerID
            lvFirstValues(12) = NetworkPayerID
            lvFirstValues(13) = AlternatePayer
            lvFirstValues(14) = DBPayerSource
            lvFirstValues(15) = TransactionCode
            lvFirstValues(16) = Description
            lvFirstValues(17) = BilledAmount
            lvFirstValues(18) = ApprovedAmount
            lvFirstValues(19) = DBAmount
            lvFirstValues(20) = Posted
            lvFirstValues(21) = PostedDate
            lvFirstValues(22) = Tracking
            lvFirstValues(23) = ProcessDate
            lvFirstValues(24) = TimeStamp
            lvFirstValues(25) = LinkID
            lvFirstValues(26) = TransferID
            lvFirstValues(27) = TransferType
            lvFirstValues(28) = OverrideProcessDate
            lvFirstValues(29) = ReasonCodesDisplayOnly
            lvFirstValues(30) = AltReqBothPaymentsID
            lvFirstValues(31) = ERAPostInd
            lvFirstValues(32) = ResubRefNbr
            lvFirstValues(33) = CreateDate
            lvFirstValues(34) = Creator
            lvFirstValues(35) = ModDate
            lvFirstValues(36) = Signature
            lvFirstValues(37) = ClaimLvlRemarks
            lvFirstValues(38) = TransactionNotes
            lvFirstValues(39) = RefundAddressLine1
            lvFirstValues(40) = RefundAddressLine2
            lvFirstValues(41) = RefundAddressCity
            lvFirstValues(42) = RefundAddressState
            lvFirstValues(43) = RefundAddressZip
            lvFirstValues(44) = RefundAddressCountry
            lvFirstValues(45) = RefundAddressCounty
            lvFirstValues(46) = DiscReversalInd
            lvFirstValues(47) = DiscLevel
            lvFirstValues(48) = DiscPercent
            lvFirstValues(49) = DiscSpreadType
            lvFirstValues(50) = RefundName
            lvFirstValues(51) = VendorExtID1
            lvFirstValues(52) = VendorExtID2
            lvFirstValues(53) = RefundPatType

            'Sync up the values in the collection object WITH this object.
            ReDim lvSecondValues(53)
            ' DBValue side: mostly the same properties, but some slots hold the database form
            ' instead. BatchDate, Posted, PostedDate, ProcessDate, OverrideProcessDate and
            ' DiscReversalInd go through ConvertDB. TransactionType, SourceType, DiscLevel and
            ' DiscSpreadType use their DB-prefixed counterparts.
            lvSecondValues(0) = Id
            lvSecondValues(1) = PracticeID
            lvSecondValues(2) = ConvertDB(BatchDate)
            lvSecondValues(3) = BatchNbr
            lvSecondValues(4) = BatchItemNbr
            lvSecondValues(5) = TransactionDate
            lvSecondValues(6) = DBTransactionType
            lvSecondValues(7) = SourceID
            lvSecondValues(8) = DBSourceType
            lvSecondValues(9) = PersonID
            lvSecondValues(10) = InsuredHIN
            lvSecondValues(11) = PayerID
            lvSecondValues(12) = NetworkPayerID
            lvSecondValues(13) = AlternatePayer
            ' DBPayerSource fills both the Value and DBValue slots at index 14, so this entry
            ' carries the same value on both sides.
            lvSecondValues(14) = DBPayerSource
            lvSecondValues(15) = TransactionCode
            lvSecondValues(16) = Description
            lvSecondValues(17) = BilledAmount
            lvSecondValues(18) = ApprovedAmount
            lvSecondValues(19) = DBAmount
            lvSecondValues(20) = ConvertDB(Posted)
            lvSecondValues(21) = ConvertDB(PostedDate)
            lvSecondValues(22) = Tracking
            lvSecondValues(23) = ConvertDB(ProcessDate)
            lvSecondValues(24) = TimeStamp
            lvSecondValues(25) = LinkID
            lvSecondValues(26) = TransferID
            lvSecondValues(27) = TransferType
            lvSecondValues(28) = ConvertDB(OverrideProcessDate)
            lvSecondValues(29) = ReasonCodesDisplayOnly
            lvSecondValues(30) = AltReqBothPaymentsID
            lvSecondValues(31) = ERAPostInd
            lvSecondValues(32) = ResubRefNbr
            lvSecondValues(33) = CreateDate
            lvSecondValues(34) = Creator
            lvSecondValues(35) = ModDate
            lvSecondValues(36) = Signature
            lvSecondValues(37) = ClaimLvlRemarks
            lvSecondValues(38) = TransactionNotes
            lvSecondValues(39) = RefundAddressLine1
            lvSecondValues(40) = RefundAddressLine2
            lvSecondValues(41) = RefundAddressCity
            lvSecondValues(42) = RefundAddressState
            lvSecondValues(43) = RefundAddressZip
            lvSecondValues(44) = RefundAddressCountry
            lvSecondValues(45) = RefundAddressCounty
            lvSecondValues(46) = ConvertDB(DiscReversalInd)
            lvSecondValues(47) = DBDiscLevel
            lvSecondValues(48) = DiscPercent
            lvSecondValues(49) = DBDiscSpreadType
            lvSecondValues(50) = RefundName
            lvSecondValues(51) = VendorExtID1
            lvSecondValues(52) = VendorExtID2
            lvSecondValues(53) = RefundPatType

            ' Collection items are 1-based and the arrays are 0-based. For example, index 43
            ' (RefundAddressZip) updates item 44. The mapping holds only if the entries were added
            ' in this same order.
            For liCount = LBound(lvFirstValues) To UBound(lvFirstValues)
                'Set the new value
                colProperties.Item(liCount + 1).Value = lvFirstValues(liCount)
                'Set the DB value
                colProperties.Item(liCount + 1).DBValue = lvSecondValues(liCount)
            Next liCount

        Else

            'must be initializing collection, build it and then give it to the caller.
            ReDim lvFirstValues(53)
            ' Entry names, later used as keys when the entries are added to the collection.
            lvFirstValues(0) = "ID"
            lvFirstValues(1) = "PracticeID"
            lvFirstValues(2) = "BatchDate"
            lvFirstValues(3) = "BatchNbr"
            lvFirstValues(4) = "BatchItemNbr"
            lvFirstValues(5) = "TransactionDate"
            lvFirstValues(6) = "TransactionType"
            lvFirstValues(7) = "SourceID"
            lvFirstValues(8) = "SourceType"
            lvFirstValues(9) = "PersonID"
            lvFirstValues(10) = "InsuredHIN"
            lvFirstValues(11) = "PayerID"
            lvFirstValues(12) = "NetworkPayerID"
            lvFirstValues(13) = "AlternatePayer"
            lvFirstValues(14) = "PayerSource"
            lvFirstValues(15) = "TransactionCode"
            lvFirstValues(16) = "Description"
            lvFirstValues(17) = "BilledAmount"
            lvFirstValues(18) = "ApprovedAmount"
            lvFirstValues(19) = "DBAmount"
            lvFirstValues(20) = "Posted"
            lvFirstValues(21) = "PostedDate"
            lvFirstValues(22) = "Tracking"
            lvFirstValues(23) = "ProcessDate"
            lvFirstValues(24) = "TimeStamp"
            lvFirstValues(25) = "LinkID"
            lvFirstValues(26) = "TransferID"
            lvFirstValues(27) = "TransferType"
            lvFirstValues(28) = "OverrideProcessDate"
            lvFirstValues(29) = "ReasonCodesDisplayOnly"
            lvFirstValues(30) = "AltReqBothPaymentsID"
            lvFirstValues(31) = "ERAPostInd"
            lvFirstValues(32) = "ResubRefNbr"
            lvFirstValues(33) = "CreateDate"
            lvFirstValues(34) = "Creator"
            lvFirstValues(35) = "ModDate"
            lvFirstValues(36) = "Signature"
            lvFirstValues(37) = "ClaimLvlRemarks"
            lvFirstValues(38) = "TransactionNotes"
            lvFirstValues(39) = "RefundAddressLine1"
            lvFirstValues(40) = "RefundAddressLine2"
            lvFirstValues(41) = "RefundAddressCity"
            lvFirstValues(42) = "RefundAddressStat"
            lvFirstValues(43) = "RefundAddressZip"
            lvFirstValues(44) = "RefundAddressCountry"
            lvFirstValues(45) = "RefundAddressCounty"
            lvFirstValues(46) = "DiscReversalInd"
            lvFirstValues(47) = "DiscLevel"
            lvFirstValues(48) = "DiscPercent"
            lvFirstValues(49) = "DiscSpreadType"
            lvFirstValues(50) = "RefundName"
            lvFirstValues(51) = "VendorExtID1"
            lvFirstValues(52) = "VendorExtID2"
            lvFirstValues(53) = "RefundPatType"

            ' Only the main collection gets SQL columns and formats. Any other collection passed
            ' in, here the compare collection, gets entries holding a name and nothing else.
            If colProperties IsNot mcolProperties Then

                'The compare collection only needs the property names.
                For liCount = LBound(lvFirstValues) To UBound(lvFirstValues)

                    'new object
                    lobjProp = New MITAREXProperty
                    ' Index, SQLColumn and SQLColFormat are left unset on compare entries.
                    lobjProp.Name = lvFirstValues(liCount)

                    'Add the Property To the Collection
                    colProperties.Add(lobjProp, lobjProp.Name)
                    lobjProp = Nothing

                Next liCount

            Else

                'Add the SQL Info.
                ReDim lvSecondValues(53)
                ' Column names used when loading and saving, paired with the names above by index.
                ' For example, ProcessDate at index 23 maps to closing_date, and Signature at
                ' index 36 maps to modified_by.
                lvSecondValues(0) = "trans_id"
                lvSecondValues(1) = "practice_id"
                lvSecondValues(2) = "batch_date"
                lvSecondValues(3) = "batch_nbr"
                lvSecondValues(4) = "batch_item_nbr"
                lvSecondValues(5) = "tran_date"
                lvSecondValues(6) = "type"
                lvSecondValues(7) = "source_id"
                lvSecondValues(8) = "source_type"
                lvSecondValues(9) = "person_id"
                lvSecondValues(10) = "insured_person_id"
                lvSecondValues(11) = "payer_id"
                lvSecondValues(12) = "person_payer_id"
                lvSecondValues(13) = "alt_payer_ind"
                lvSecondValues(14) = "source"
                lvSecondValues(15) = "tran_code_id"
                ' Unlike the other entries, Description is taken from a column qualified with the
                ' tcm alias.
                lvSecondValues(16) = "tcm.description"
                lvSecondValues(17) = "billed_amt"
                lvSecondValues(18) = "approved_amt"
                lvSecondValues(19) = "tran_amt"
                lvSecondValues(20) = "post_ind"
                lvSecondValues(21) = "post_date"
                lvSecondValues(22) = "tracking_desc_40"
                lvSecondValues(23) = "closing_date"
                lvSecondValues(24) = "timestamp"
                lvSecondValues(25) = "link_id"
                lvSecondValues(26) = "transfer_id"
                lvSecondValues(27) = "transfer_type"
                lvSecondValues(28) = "override_closing_date"
                lvSecondValues(29) = "reason_codes_display_only"
                lvSecondValues(30) = "alt_req_both_payments_id"
                lvSecondValues(31) = "era_post_ind"
                lvSecondValues(32) = "resubmission_reference_nbr"
                lvSecondValues(33) = "create_timestamp"
                lvSecondValues(34) = "created_by"
                lvSecondValues(35) = "modify_timestamp"
                lvSecondValues(36) = "modified_by"
                lvSecondValues(37) = "clm_lvl_remarks"
                lvSecondValues(38) = "transaction_notes"
                lvSecondValues(39) = "refund_address_line1"
                lvSecondValues(40) = "refund_address_line2"
                lvSecondValues(41) = "refund_city"
                lvSecondValues(42) = "refund_state"
                lvSecondValues(43) = "refund_zip"
                lvSecondValues(44) = "refund_country_id"
                lvSecondValues(45) = "refund_county_id"
                lvSecondValues(46) = "disc_reversal_ind"
                lvSecondValues(47) = "disc_level"
                lvSecondValues(48) = "disc_spread_percent"
                lvSecondValues(49) = "disc_spread_type"
                lvSecondValues(50) = "refund_to_name"
                lvSecondValues(51) = "external_id1"
                lvSecondValues(52) = "external_id2"
                lvSecondValues(53) = "refund_pat_type"

                'Assign the formatting for Transaction Loading
                ReDim lvTransTypes(53)
                ' Most columns use the None format. The exceptions are TransactionDate (DateTime),
                ' AlternatePayer and DiscReversalInd (String), the three amounts at indexes 17 to
                ' 19 (SingleNumber) and TransactionNotes (Text).
                lvTransTypes(0) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(1) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(2) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(3) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(4) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(5) = TransTypeFormat.mmTransDataTypeDateTime
                lvTransTypes(6) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(7) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(8) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(9) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(10) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(11) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(12) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(13) = TransTypeFormat.mmTransDataTypeString
                lvTransTypes(14) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(15) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(16) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(17) = TransTypeFormat.mmTransDataTypeSingleNumber
                lvTransTypes(18) = TransTypeFormat.mmTransDataTypeSingleNumber
                lvTransTypes(19) = TransTypeFormat.mmTransDataTypeSingleNumber
                lvTransTypes(20) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(21) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(22) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(23) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(24) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(25) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(26) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(27) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(28) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(29) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(30) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(31) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(32) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(33) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(34) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(35) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(36) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(37) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(38) = TransTypeFormat.mmTransDataTypeText
                lvTransTypes(39) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(40) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(41) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(42) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(43) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(44) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(45) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(46) = TransTypeFormat.mmTransDataTypeString
                lvTransTypes(47) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(48) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(49) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(50) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(51) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(52) = TransTypeFormat.mmTransDataTypeNone
                lvTransTypes(53) = TransTypeFormat.mmTransDataTypeNone

                ' Builds the full entries for mcolProperties. Each entry records its own 0-based
                ' Index, which lines up with the array slot used later in sync mode.
                For liCount = LBound(lvFirstValues) To UBound(lvFirstValues)

                    'new object
                    lobjProp = New MITAREXProperty

                    'Initialize the Property.
                    With lobjProp
                        .Name = lvFirstValues(liCount)
                        .Index = liCount
                        .SQLColumn = lvSecondValues(liCount)
                        ' The enum value is turned into a string and then into a Short before it
                        ' is stored as the column format.
                        .SQLColFormat = CShort(CStr(lvTransTypes(liCount)))
                    End With

                    'Add the Property To the Collection
                    colProperties.Add(lobjProp, lobjProp.Name)
                    lobjProp = Nothing

                Next liCount

            End If

        End If

        'NOTE: must set this to nothing so there isn't 2 references to 1 object, 'specifically for the mcolProperties
        'and mcolComparePropeties collections.  This was causing the user to be prompted
        'to save or not when exiting the app.
        lobjProp = Nothing

    End Sub

    ''' <summary>
    ''' Order matters here. Destroy, InitializeProperties and InstantiateObjects reset the object
    ''' before the collections are filled, and mbDestroy is cleared so termination will call Destroy
    ''' again. mcolProperties must be built before mcolCompareProperties, because
    ''' BuildPropertyCollection tells the two apart by reference.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()

        Destroy()
        InitializeProperties()
        InstantiateObjects()

        mbDestroy = False

        'set pointer to all the Properties.
        BuildPropertyCollection(mcolProperties)
        BuildPropertyCollection(mcolCompareProperties)


    End Sub

    ''' <summary>
    ''' Every string field starts as an empty string before the initialization routine runs, so
    ''' getters that are not set by it return an empty string rather than Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        msID = String.Empty
        msPracticeID = String.Empty
        msSourceID = String.Empty
        msSourceType = String.Empty
        msBatchNbr = String.Empty
        msPersonID = String.Empty
        msPayerID = String.Empty
        msPayerName = String.Empty
        msDescription = String.Empty
        msTransactionCode = String.Empty
        msTransferID = String.Empty
        msTransferType = String.Empty
        msTracking = String.Empty
        msTransactionNotes = String.Empty
        msTimeStamp = String.Empty
        msInsuredHIN = String.Empty
        msBatchItemNbr = String.Empty
        msLinkID = String.Empty
        msCreateDate = String.Empty
        msCreator = String.Empty
        msModDate = String.Empty
        msSignature = String.Empty
        msDBDiscSpreadType = String.Empty
        msDBTransactionType = String.Empty
        msDBDiscLevel = String.Empty
        msInvoiceNbr = String.Empty
        msEncounterNbr = String.Empty
        msSourceNumber = String.Empty
        msDocumentId = String.Empty
        msERAPostInd = String.Empty
        msResubRefNbr = String.Empty
        msClaimLvlRemarks = String.Empty
        msRefundAddressLine1 = String.Empty
        msRefundAddressLine2 = String.Empty
        msRefundAddressCity = String.Empty
        msRefundAddressState = String.Empty
        msRefundAddressZip = String.Empty
        msRefundAddressCountry = String.Empty
        msRefundAddressCounty = String.Empty
        msUpdatePatInsSqlQuery = String.Empty
        msRefundName = String.Empty
        msRefundPatType = String.Empty
        msVendorExtID1 = String.Empty
        msVendorExtID2 = String.Empty
        msReasonsDisplay = String.Empty
        msNetworkPayerID = String.Empty
        msAltReqBothPayID = String.Empty
        msEncNbr = String.Empty
        msAcctNbr = String.Empty
        msInvNbr = String.Empty
        msDBDiscPercent = String.Empty
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Releases the main property collection first. Destroy then runs only if mbDestroy is still
    ''' False.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()

        'set reference to originally created Properties.
        mcolProperties = Nothing

        If Not mbDestroy Then Destroy()

    End Sub

    ''' <summary>
    ''' Resets only the payer, amount, code and tracking fields so the transaction can be entered
    ''' again. Batch, person, refund and audit fields are left as they are. If any step raises an
    ''' error, the remaining resets are skipped, and the failure is reported under the name "Clear"
    ''' and passed on through gcMisc.ReRaiseError.
    ''' </summary>
    Public Sub Clear()
        'Clear out the necessary properties
        On Error GoTo ErrorHandler
        Tracking = String.Empty
        TransactionNotes = String.Empty
        Amount = String.Empty
        DBAmount = String.Empty
        TransactionCode = String.Empty
        LinkID = String.Empty
        ' These enum fields are set directly, bypassing any property logic, and go back to their
        ' None members.
        meSystemTransType = SystemTransactionTypeConstants.mmSystemTransNone
        PayerID = String.Empty
        NetworkPayerID = String.Empty
        SelfPay = False
        PayerType = TransactionPayerTypeConstants.mmTransPayerTypeNone
        InsuredHIN = String.Empty
        AlternatePayer = False
        AltReqBothPaymentsID = String.Empty
        ' The ERA post indicator goes back to "N" rather than an empty string, unlike the other
        ' text fields here.
        ERAPostInd = "N"
        ResubRefNbr = String.Empty
        meUtilCreditSrc = UtilizedCreditSourceConstants.mmUtilCreditSrcNone
        mbAllowUnappliedAdj = False
        ' The reason-codes object is destroyed before its reference is dropped, and a missing
        ' object is skipped without error.
        If Not mobjReasonCodes Is Nothing Then
            mobjReasonCodes.Destroy()
            mobjReasonCodes = Nothing
        End If
        gcMisc.ReRaiseError()
        Return
ErrorHandler:
        gcMisc.MMErrorMsg(Err(), TypeName(Me), "Clear")
        gcMisc.ReRaiseError()
    End Sub

    ''' <summary>
    ''' Picks one of two ways to rebuild the amount. When detail amounts exist, the transaction
    ''' amount is taken from DetailBalance. Otherwise the amount is spread again across the
    ''' transaction. Errors are reported as "ReCalc" and re-raised, just as in Clear.
    ''' </summary>
    Public Sub ReCalc()

        On Error GoTo ErrorHandler

        'Recalc the transaction.
        If DetailAmountsExist Then
            DBAmount = DetailBalance
        Else

            'Clear the spread method so method is selected (if not already selected).
            'This forces the user to re-input most of this info anytime an amount is modified.
            'Should only reSpread in the Source Batch.
            SpreadMethod = TransactionSpreadMethodConstants.mmTransSpreadMethodNone

            ' Passes this transaction itself, so the spread works on its current fields.
            BizTransactionSpread(Me)

        End If

        gcMisc.ReRaiseError()
        Return

ErrorHandler:
        gcMisc.MMErrorMsg(Err(), TypeName(Me), "ReCalc")
        gcMisc.ReRaiseError()

    End Sub

#End Region

End Class
