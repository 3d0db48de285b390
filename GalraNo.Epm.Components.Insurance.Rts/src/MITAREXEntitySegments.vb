''' <summary>
''' Holds the values gathered for one entity level of a segment-based record, grouped by labels such
''' as NM1, AAA, PER, PRV, REF, N1, HCR, UM, HSD, HI, CL1, CR1, CR2, CR5, PWK, CR6, SV1, SV2, SV3,
''' TOO, DTP and TRN. Apart from the constructor and the text-to-integer conversion in Level, each
''' member is a property that stores and returns a private field unchanged, so the code that fills
''' an instance decides what every value means, and the class adds no checks of its own. Repeating
''' values sit in fixed-size arrays addressed by an index argument, and their count properties are
''' not kept in step with the arrays by any member here. REF values are read and written at the slot
''' chosen by CurrentRef, and TRN values are written at the slot chosen by TraceCount, so the cursor
''' has to be set before the matching values are assigned. Most groups also have a _Found flag that
''' starts False and changes only when it is assigned.
''' </summary>
Friend Class MITAREXEntitySegments

    'NM1 Segment Variables
    '*********************

    Private msLevelName As String
    ''' <summary>
    ''' Text properties in this class start as Nothing, not an empty string, until they are
    ''' assigned. A Visual Basic comparison such as LevelName = "" is True in both cases, but
    ''' calling a String method such as Trim on an unset value throws NullReferenceException.
    ''' </summary>
    Public Property LevelName() As String
        Get
            Return msLevelName
        End Get

        Set(ByVal Value As String)
            msLevelName = Value
        End Set
    End Property

    Private msHierarchicalLevel As String
    ''' <summary>
    ''' Stored as free text. Nothing here links it to LevelName or to the numeric Level, so the
    ''' three can disagree if the filling code sets only some of them.
    ''' </summary>
    Public Property HierarchicalLevel() As String
        Get
            Return msHierarchicalLevel
        End Get

        Set(ByVal Value As String)
            msHierarchicalLevel = Value
        End Set
    End Property

    'This property is to replace the claims level for 835
    Private miLevel As Integer
    ''' <summary>
    ''' Presented as a String but kept in the Integer miLevel, so every read and write converts. An
    ''' instance whose Level was never set reads back "0", not Nothing, unlike the text properties
    ''' around it.
    ''' </summary>
    Public Property Level() As String
        Get
            ' CStr turns the integer back into plain digits, so text such as " 07" set earlier
            ' comes back as "7", and a negative value keeps its minus sign.
            Return CStr(miLevel)
        End Get

        Set(ByVal Value As String)
            ' CInt runs before the assignment, so "12" stores 12 and fractional text is rounded
            ' ("3.7" stores 4). Text that is not a number, such as "" or "A1", throws
            ' InvalidCastException, and a value beyond the Integer range throws OverflowException.
            ' In each failing case miLevel keeps its previous value.
            miLevel = CInt(Value)
        End Set
    End Property


    'AAA Segment Variables
    '*********************

    Private msValidRequestIndicator(9) As String
    ''' <summary>
    ''' Declared Default, so an instance x can be indexed directly: x(2) reads or writes the same
    ''' slot as x.ValidRequestIndicator(2). The backing array has upper bound 9 and so holds ten
    ''' slots, 0 through 9. Any index outside that range throws IndexOutOfRangeException on get and
    ''' on set alike.
    ''' </summary>
    Default Public Property ValidRequestIndicator(ByVal iIndx As Integer) As String
        Get
            Return msValidRequestIndicator(iIndx)
        End Get

        Set(ByVal Value As String)
            msValidRequestIndicator(iIndx) = Value
        End Set
    End Property

    ''' <summary>
    ''' Count of AAA entries, held apart from the four ten-slot AAA arrays. No member here changes
    ''' it when a slot is written, so it matches the arrays only if the filling code keeps it in
    ''' step, and nothing stops it from exceeding ten.
    ''' </summary>
    Private miAAA_Count As Short
    Public Property AAA_Count() As Short
        Get
            ' Assigning to the property name inside Get sets the value returned, which has the
            ' same effect as Return miAAA_Count. Several getters below use this form.
            AAA_Count = miAAA_Count
        End Get

        Set(ByVal Value As Short)
            miAAA_Count = Value
        End Set
    End Property

    ''' <summary>
    ''' Ten slots, 0 through 9, like msValidRequestIndicator, msAgencyQualifierCode and
    ''' msSuggestedFollowUpActionCode. The four arrays are independent: writing index 3 of one does
    ''' not touch index 3 of the others, so one AAA entry's values line up only if the same index is
    ''' used for each.
    ''' </summary>
    Private msRejectReasonCode(9) As String
    ''' <summary>
    ''' Not the Default property, so it must be called by name, for example x.RejectReasonCode(0).
    ''' Indexes outside 0 through 9 throw, as they do for ValidRequestIndicator.
    ''' </summary>
    Public Property RejectReasonCode(ByVal iIndx As Integer) As String
        Get
            Return msRejectReasonCode(iIndx)
        End Get

        Set(ByVal Value As String)

            msRejectReasonCode(iIndx) = Value
        End Set
    End Property

    Private msAgencyQualifierCode(9) As String
    ''' <summary>
    ''' Same ten-slot rule as RejectReasonCode. A slot that was never written returns Nothing.
    ''' </summary>
    Public Property AgencyQualifierCode(ByVal iIndx As Integer) As String
        Get
            Return msAgencyQualifierCode(iIndx)
        End Get

        Set(ByVal Value As String)

            msAgencyQualifierCode(iIndx) = Value
        End Set
    End Property

    Private msSuggestedFollowUpActionCode(9) As String
    ''' <summary>
    ''' Last of the four parallel AAA arrays. A slot left unwritten reads as Nothing even when
    ''' AAA_Count covers it.
    ''' </summary>
    Public Property SuggestedFollowUpActionCode(ByVal iIndx As Integer) As String
        Get
            Return msSuggestedFollowUpActionCode(iIndx)
        End Get

        Set(ByVal Value As String)

            msSuggestedFollowUpActionCode(iIndx) = Value
        End Set
    End Property

    'PER Segment Variables
    '*********************
    Private msCodeListQualifier As String
    ''' <summary>
    ''' The PER values below are single strings, so an instance holds one contact. Assigning them
    ''' again for a second PER segment replaces the first contact rather than adding to it.
    ''' </summary>
    Public Property CodeListQualifier() As String
        Get
            Return msCodeListQualifier
        End Get

        Set(ByVal Value As String)
            msCodeListQualifier = Value
        End Set
    End Property
    ''' <summary>
    ''' Kept under the PER heading, but stored apart from the contact fields. Each instance holds
    ''' one code category and one text value.
    ''' </summary>
    Private msIII_CodeCategory As String
    Public Property III_CodeCategory() As String
        Get
            Return msIII_CodeCategory
        End Get

        Set(ByVal Value As String)
            msIII_CodeCategory = Value
        End Set
    End Property
    ''' <summary>
    ''' The class does not tie this value to III_CodeCategory or require both to be set.
    ''' </summary>
    Private msIII_Text As String
    Public Property III_Text() As String
        Get
            Return msIII_Text
        End Get

        Set(ByVal Value As String)
            msIII_Text = Value
        End Set
    End Property

    ''' <summary>
    ''' Backing field for IndustryCode, whose property is declared after PER_Found. The order of
    ''' fields and properties has no effect in Visual Basic.
    ''' </summary>
    Private msIndustryCode As String
    ''' <summary>
    ''' Starts False and changes only when PER_Found is assigned. Filling ContactName or the contact
    ''' numbers does not set it, so contact values can be present while the flag still reads False.
    ''' </summary>
    Private mbPER_Found As Boolean
    Public Property PER_Found() As Boolean
        Get
            Return mbPER_Found
        End Get

        Set(ByVal Value As Boolean)
            mbPER_Found = Value
        End Set
    End Property

    Public Property IndustryCode() As String
        Get
            Return msIndustryCode
        End Get

        Set(ByVal Value As String)
            msIndustryCode = Value
        End Set
    End Property

    ''' <summary>
    ''' ContactFunctionCode, ContactName, the three qualifier and number pairs and ContactReference
    ''' are independent strings. None is required and none is derived from another.
    ''' </summary>
    Private msContactFunctionCode As String
    Public Property ContactFunctionCode() As String
        Get
            Return msContactFunctionCode
        End Get

        Set(ByVal Value As String)
            msContactFunctionCode = Value
        End Set
    End Property
    Private msContactName As String
    Public Property ContactName() As String
        Get
            Return msContactName
        End Get

        Set(ByVal Value As String)
            'Contact name
            msContactName = Value
        End Set
    End Property
    ''' <summary>
    ''' Qualifiers and numbers come in three pairs numbered 1 to 3, kept as six unrelated strings.
    ''' Setting ContactNumber2 without ContactQualifier2 leaves the qualifier Nothing, and nothing
    ''' here reports it.
    ''' </summary>
    Private msContactQualifier1 As String
    Public Property ContactQualifier1() As String
        Get
            Return msContactQualifier1
        End Get

        Set(ByVal Value As String)
            msContactQualifier1 = Value
        End Set
    End Property
    Private msContactNumber1 As String
    Public Property ContactNumber1() As String
        Get
            Return msContactNumber1
        End Get

        Set(ByVal Value As String)
            msContactNumber1 = Value
        End Set
    End Property
    Private msContactQualifier2 As String
    Public Property ContactQualifier2() As String
        Get
            Return msContactQualifier2
        End Get

        Set(ByVal Value As String)
            msContactQualifier2 = Value
        End Set
    End Property
    Private msContactNumber2 As String
    Public Property ContactNumber2() As String
        Get
            Return msContactNumber2
        End Get

        Set(ByVal Value As String)
            msContactNumber2 = Value
        End Set
    End Property
    ''' <summary>
    ''' Third and last pair. There is no storage here for a fourth contact number.
    ''' </summary>
    Private msContactQualifier3 As String
    Public Property ContactQualifier3() As String
        Get
            Return msContactQualifier3
        End Get

        Set(ByVal Value As String)
            msContactQualifier3 = Value
        End Set
    End Property
    Private msContactNumber3 As String
    Public Property ContactNumber3() As String
        Get
            Return msContactNumber3
        End Get

        Set(ByVal Value As String)
            msContactNumber3 = Value
        End Set
    End Property
    ''' <summary>
    ''' Single reference string for the contact, separate from the REF arrays and from the REF_
    ''' reference numbers.
    ''' </summary>
    Private msContactReference As String
    Public Property ContactReference() As String
        Get
            Return msContactReference
        End Get

        Set(ByVal Value As String)
            'Contact Inquiry Reference
            msContactReference = Value
        End Set
    End Property

    'PRV Segment Variables
    '*********************
    Private mbPRV_Found As Boolean
    ''' <summary>
    ''' Same pattern as PER_Found: a flag that starts False and is set explicitly. It does not
    ''' depend on whether ProviderCode or the provider identification values are filled.
    ''' </summary>
    Public Property PRV_Found() As Boolean
        Get
            Return mbPRV_Found
        End Get

        Set(ByVal Value As Boolean)
            mbPRV_Found = Value
        End Set
    End Property
    ''' <summary>
    ''' ProviderCode and the qualifier and identification pair below are single strings, so an
    ''' instance holds one provider.
    ''' </summary>
    Private msProviderCode As String
    Public Property ProviderCode() As String
        Get
            Return msProviderCode
        End Get

        Set(ByVal Value As String)
            msProviderCode = Value
        End Set
    End Property
    ''' <summary>
    ''' Qualifier for ProviderIdentification. The two are separate strings, and the class does not
    ''' check that both are set.
    ''' </summary>
    Private msProviderIdentificationQualifier As String
    Public Property ProviderIdentificationQualifier() As String
        Get
            Return msProviderIdentificationQualifier
        End Get

        Set(ByVal Value As String)
            msProviderIdentificationQualifier = Value
        End Set
    End Property
    Private msProviderIdentification As String
    Public Property ProviderIdentification() As String
        Get
            Return msProviderIdentification
        End Get

        Set(ByVal Value As String)
            msProviderIdentification = Value
        End Set
    End Property

    'REF Segment Variables
    '*********************
    Private mbREF_Found As Boolean
    ''' <summary>
    ''' Starts False. Writing a REF value does not set it, whether the value goes through the
    ''' cursor-based properties or through the REF_ single values below.
    ''' </summary>
    Public Property REF_Found() As Boolean
        Get
            Return mbREF_Found
        End Get

        Set(ByVal Value As Boolean)
            mbREF_Found = Value
        End Set
    End Property

    ''' <summary>
    ''' Two single REF values are kept outside the indexed REF arrays, so they do not depend on
    ''' CurrentRef and are not counted in REF_Count. Each holds one value per instance, and a later
    ''' assignment overwrites it.
    ''' </summary>
    Private msREF_PreviousReviewAuthNbr As String
    ''' <summary>
    ''' Backing field for REF_AdministrativeRefNbr, declared together with
    ''' msREF_PreviousReviewAuthNbr before either property.
    ''' </summary>
    Private msREF_AdministrativeRefNbr As String
    'Change Request Log 5113 New REF response segment
    Public Property REF_AdministrativeRefNbr() As String
        Get
            Return msREF_AdministrativeRefNbr
        End Get

        Set(ByVal Value As String)
            'REF02 Administrative Reference Number
            msREF_AdministrativeRefNbr = Value
        End Set
    End Property

    Public Property REF_PreviousReviewAuthNbr() As String
        Get
            Return msREF_PreviousReviewAuthNbr
        End Get

        Set(ByVal Value As String)
            'REF02 Previous Review Authorization Number
            msREF_PreviousReviewAuthNbr = Value
        End Set
    End Property

    ''' <summary>
    ''' First of four parallel REF arrays, each with upper bound 9 and so ten slots, 0 through 9.
    ''' None of them has an indexed property: all four are reached through properties that take
    ''' their slot from miCurrentRef.
    ''' </summary>
    Private msReferenceIdentification(9) As String
    Private msReferenceQualifier(9) As String
    Private msReferenceDescription(9) As String
    ''' <summary>
    ''' ReferenceIdentifier has its own array, distinct from msReferenceIdentification despite the
    ''' similar name, so the two never share a value.
    ''' </summary>
    Private msReferenceIdentifier(9) As String
    ''' <summary>
    ''' Number of REF entries, kept separate from the cursor. Nothing here updates it when a slot is
    ''' written or checks it against the ten slots.
    ''' </summary>
    Private miREF_Count As Short
    ''' <summary>
    ''' Cursor shared by ReferenceIdentification, ReferenceQualifier, ReferenceDescription and
    ''' ReferenceIdentifier. It picks the slot those four properties read and write.
    ''' </summary>
    Private miCurrentRef As Short

    ''' <summary>
    ''' A Short, like AAA_Count. A caller that uses it to bound the cursor must keep the cursor
    ''' within 0 through 9, or the REF properties will throw.
    ''' </summary>
    Public Property REF_Count() As Short
        Get
            REF_Count = miREF_Count
        End Get

        Set(ByVal Value As Short)
            miREF_Count = Value
        End Set
    End Property

    ''' <summary>
    ''' Moving the cursor moves all four REF properties at once. For example, set CurrentRef to 2,
    ''' then assign ReferenceQualifier and ReferenceIdentification: both land in slot 2, and reading
    ''' them returns slot 2 only while CurrentRef is still 2. A value below 0 or above 9 is accepted
    ''' here, but the next REF get or set then throws IndexOutOfRangeException.
    ''' </summary>
    Public Property CurrentRef() As Short
        Get
            CurrentRef = miCurrentRef
        End Get

        Set(ByVal Value As Short)
            miCurrentRef = Value
        End Set
    End Property

    ''' <summary>
    ''' Takes no index. The slot is whatever miCurrentRef holds at the time of the call, so
    ''' assigning a second entry without moving the cursor overwrites the first.
    ''' </summary>
    Public Property ReferenceIdentification() As String

        Get

            Return msReferenceIdentification(miCurrentRef)
        End Get

        Set(ByVal Value As String)

            msReferenceIdentification(miCurrentRef) = Value
        End Set
    End Property

    ''' <summary>
    ''' Same cursor rule as ReferenceIdentification: set CurrentRef first to choose the slot.
    ''' </summary>
    Public Property ReferenceQualifier() As String
        Get
            Return msReferenceQualifier(miCurrentRef)
        End Get
        Set(ByVal Value As String)
            msReferenceQualifier(miCurrentRef) = Value
        End Set
    End Property

    ''' <summary>
    ''' Slot chosen by miCurrentRef. A slot that was never written reads as Nothing.
    ''' </summary>
    Public Property ReferenceDescription() As String
        Get
            Return msReferenceDescription(miCurrentRef)
        End Get
        Set(ByVal Value As String)
            msReferenceDescription(miCurrentRef) = Value
        End Set
    End Property

    ''' <summary>
    ''' Last cursor-based REF property. The same CurrentRef value reaches the same slot in all four
    ''' arrays.
    ''' </summary>
    Public Property ReferenceIdentifier() As String
        Get
            Return msReferenceIdentifier(miCurrentRef)
        End Get
        Set(ByVal Value As String)
            msReferenceIdentifier(miCurrentRef) = Value
        End Set
    End Property

    'N1 Segment Variables
    '********************
    Private msEntityType As String
    ''' <summary>
    ''' The N1 values below describe a single entity per instance. A second entity written into the
    ''' same instance overwrites these strings.
    ''' </summary>
    Public Property EntityType() As String
        Get
            Return msEntityType
        End Get

        Set(ByVal Value As String)
            msEntityType = Value
        End Set
    End Property
    Private msName As String
    ''' <summary>
    ''' Name, NameSuffix, FirstName and MiddleName are independent strings. Nothing here combines
    ''' them into a full name or requires any of them to be set.
    ''' </summary>
    Public Property Name() As String
        Get
            Return msName
        End Get

        Set(ByVal Value As String)
            'Name
            msName = Value
        End Set
    End Property
    Private msNameSuffix As String
    Public Property NameSuffix() As String
        Get
            Return msNameSuffix
        End Get

        Set(ByVal Value As String)
            'Name suffix
            msNameSuffix = Value
        End Set
    End Property
    Private msFirstName As String
    Public Property FirstName() As String
        Get
            Return msFirstName
        End Get

        Set(ByVal Value As String)
            'First name
            msFirstName = Value
        End Set
    End Property
    Private msMiddleName As String
    Public Property MiddleName() As String
        Get
            Return msMiddleName
        End Get

        Set(ByVal Value As String)
            'Middle name
            msMiddleName = Value
        End Set
    End Property
    ''' <summary>
    ''' IdentificationCodeQualifier, IdentificationCode and IdentificationCodeDefinition are three
    ''' separate strings. The class does not check that they agree or that a code has a qualifier.
    ''' </summary>
    Private msIdentificationCodeQualifier As String
    Public Property IdentificationCodeQualifier() As String
        Get
            Return msIdentificationCodeQualifier
        End Get

        Set(ByVal Value As String)
            msIdentificationCodeQualifier = Value
        End Set
    End Property
    Private msIdentificationCode As String
    Public Property IdentificationCode() As String
        Get
            Return msIdentificationCode
        End Get

        Set(ByVal Value As String)
            'Identification Code
            msIdentificationCode = Value
        End Set
    End Property
    Private msIdentificationCodeDefinition As String
    Public Property IdentificationCodeDefinition() As String
        Get
            Return msIdentificationCodeDefinition
        End Get

        Set(ByVal Value As String)
            msIdentificationCodeDefinition = Value
        End Set
    End Property
    ''' <summary>
    ''' RelationCode and the Relation property further down have separate fields, so setting one
    ''' leaves the other unchanged.
    ''' </summary>
    Private msRelationCode As String
    Public Property RelationCode() As String
        Get
            Return msRelationCode
        End Get

        Set(ByVal Value As String)
            msRelationCode = Value
        End Set
    End Property
    ''' <summary>
    ''' Two address lines held as separate strings; Address2 stays Nothing when only one line is
    ''' assigned. CR1 has its own CR1_Address1 and CR1_Address2, which do not share storage with
    ''' these.
    ''' </summary>
    Private msAddress1 As String
    Public Property Address1() As String
        Get
            Return msAddress1
        End Get

        Set(ByVal Value As String)
            'Address
            msAddress1 = Value
        End Set
    End Property
    Private msAddress2 As String
    Public Property Address2() As String
        Get
            Return msAddress2
        End Get

        Set(ByVal Value As String)
            'Address
            msAddress2 = Value
        End Set
    End Property
    ''' <summary>
    ''' City, State, Zip and CountryCode are stored exactly as given. No format or length check is
    ''' made on any of them.
    ''' </summary>
    Private msCity As String
    Public Property City() As String
        Get
            Return msCity
        End Get

        Set(ByVal Value As String)
            'City
            msCity = Value
        End Set
    End Property
    Private msState As String
    Public Property State() As String
        Get
            Return msState
        End Get

        Set(ByVal Value As String)
            'State
            msState = Value
        End Set
    End Property
    Private msZip As String
    Public Property Zip() As String
        Get
            Return msZip
        End Get

        Set(ByVal Value As String)
            'Zip
            msZip = Value
        End Set
    End Property
    Private msCountryCode As String
    Public Property CountryCode() As String
        Get
            Return msCountryCode
        End Get

        Set(ByVal Value As String)
            'Country code
            msCountryCode = Value
        End Set
    End Property
    ''' <summary>
    ''' LocationQualifier and LocationIdentifier form a pair separate from the address lines;
    ''' neither is filled from City or State.
    ''' </summary>
    Private msLocationQualifier As String
    Public Property LocationQualifier() As String
        Get
            Return msLocationQualifier
        End Get

        Set(ByVal Value As String)
            'Location qualifier
            msLocationQualifier = Value
        End Set
    End Property
    Private msLocationIdentifier As String
    Public Property LocationIdentifier() As String
        Get
            Return msLocationIdentifier
        End Get

        Set(ByVal Value As String)
            'Location Identifier
            msLocationIdentifier = Value
        End Set
    End Property
    '===============================================================================================
    'NM1
    '----------------------------------------------------------------------------------------------
    Private msDateOfBirth As String
    ''' <summary>
    ''' Dates are kept as text exactly as assigned, here and in the DTP and CR6 sections. Nothing
    ''' parses or validates them, so readers must handle whatever format the filling code used, and
    ''' Nothing when the value is unset.
    ''' </summary>
    Public Property DateOfBirth() As String
        Get
            Return msDateOfBirth
        End Get
        Set(ByVal Value As String)
            'DateOfBirth
            msDateOfBirth = Value
        End Set
    End Property


    ''' <summary>
    ''' Kept as raw text; no set of allowed values is enforced here.
    ''' </summary>
    Private msGender As String
    Public Property Gender() As String
        Get
            Return msGender
        End Get
        Set(ByVal Value As String)
            'Gender
            msGender = Value
        End Set
    End Property
    '===============================================================================================

    Private msRelation As String
    ''' <summary>
    ''' Separate from RelationCode: a caller reading one will not see a value assigned only to the
    ''' other.
    ''' </summary>
    Public Property Relation() As String
        Get
            Return msRelation
        End Get
        Set(ByVal Value As String)
            'Contact's relationship
            msRelation = Value
        End Set
    End Property

    'New Variables for 5010
    Private mcolProcedure As Collection
    ''' <summary>
    ''' Exposes mcolProcedure under a different name. The class never creates the Collection, so the
    ''' getter returns Nothing until one is assigned. Assignment stores a reference, so items added
    ''' later through the caller's own variable appear here too. A Visual Basic Collection is
    ''' indexed from 1, unlike the zero-based arrays in this class.
    ''' </summary>
    Public Property colMITAREXRefProcedure() As Collection
        Get
            Return mcolProcedure
        End Get
        Set(ByVal Value As Collection)
            mcolProcedure = Value

        End Set
    End Property

    ''' <summary>
    ''' Single message string per instance. A later assignment replaces the earlier text rather than
    ''' appending to it.
    ''' </summary>
    Private msMessage As String
    Public Property Message() As String
        Get
            Return msMessage
        End Get
        Set(ByVal Value As String)
            'Message
            msMessage = Value
        End Set
    End Property
    ''' <summary>
    ''' Starts False and changes only when assigned, so HCR values can be set without it.
    ''' </summary>
    Private mbHCR_Found As Boolean
    Public Property HCR_Found() As Boolean
        Get
            Return mbHCR_Found
        End Get
        Set(ByVal Value As Boolean)
            'HCR Found
            mbHCR_Found = Value
        End Set
    End Property

    ''' <summary>
    ''' The HCR values are single strings with their own fields. HCR_ReferenceIdentifier and
    ''' HCR_RejectReasonCode do not share storage with ReferenceIdentifier in the REF arrays or with
    ''' RejectReasonCode in the AAA arrays.
    ''' </summary>
    Private msHCR_ActionCode As String
    Public Property HCR_ActionCode() As String
        Get
            Return msHCR_ActionCode
        End Get
        Set(ByVal Value As String)
            'Action Code
            msHCR_ActionCode = Value
        End Set
    End Property

    Private msHCR_ReferenceIdentifier As String
    Public Property HCR_ReferenceIdentifier() As String
        Get
            Return msHCR_ReferenceIdentifier
        End Get
        Set(ByVal Value As String)
            'Reference Identifier
            msHCR_ReferenceIdentifier = Value
        End Set
    End Property
    Private msHCR_RejectReasonCode As String
    Public Property HCR_RejectReasonCode() As String
        Get
            Return msHCR_RejectReasonCode
        End Get
        Set(ByVal Value As String)
            'Reject Reason Code
            msHCR_RejectReasonCode = Value
        End Set
    End Property
    ''' <summary>
    ''' Independent of HCR_ActionCode; the class does not derive one from the other.
    ''' </summary>
    Private msHCR_ResponseCode As String
    Public Property HCR_ResponseCode() As String
        Get
            Return msHCR_ResponseCode
        End Get
        Set(ByVal Value As String)
            'Response Code
            msHCR_ResponseCode = Value
        End Set
    End Property

    'UM Segment Variables
    '********************
    '--new TR3.0
    Private mbUM_Found As Boolean
    ''' <summary>
    ''' Flag for the UM group. Like the other _Found flags, it starts False and is not set by
    ''' assigning any UM_ value.
    ''' </summary>
    Public Property UM_Found() As Boolean
        Get
            Return mbUM_Found
        End Get
        Set(ByVal Value As Boolean)
            'UM Found
            mbUM_Found = Value
        End Set
    End Property

    ''' <summary>
    ''' Each UM value is a single string, so an instance holds one UM segment, and assigning again
    ''' replaces the earlier value.
    ''' </summary>
    Private msUM_RequestCategoryCode As String
    Public Property UM_RequestCategoryCode() As String
        Get
            Return msUM_RequestCategoryCode
        End Get
        Set(ByVal Value As String)
            'Request Category Code
            msUM_RequestCategoryCode = Value
        End Set
    End Property
    Private msUM_CertificationTypeCode As String
    Public Property UM_CertificationTypeCode() As String
        Get
            Return msUM_CertificationTypeCode
        End Get
        Set(ByVal Value As String)
            'Certification Type Code
            msUM_CertificationTypeCode = Value
        End Set
    End Property

    Private msUM_ServiceTypeCode As String
    Public Property UM_ServiceTypeCode() As String
        Get
            Return msUM_ServiceTypeCode
        End Get
        Set(ByVal Value As String)
            'Service Type Code
            msUM_ServiceTypeCode = Value
        End Set
    End Property

    ''' <summary>
    ''' UM_ServiceLocation and UM_RelatedCausesInfo are held whole as single strings; nothing here
    ''' splits them into parts.
    ''' </summary>
    Private msUM_ServiceLocation As String
    Public Property UM_ServiceLocation() As String
        Get
            Return msUM_ServiceLocation
        End Get
        Set(ByVal Value As String)
            'Service Location
            msUM_ServiceLocation = Value
        End Set
    End Property
    Private msUM_RelatedCausesInfo As String
    Public Property UM_RelatedCausesInfo() As String
        Get
            Return msUM_RelatedCausesInfo
        End Get
        Set(ByVal Value As String)
            'Related Causes Info
            msUM_RelatedCausesInfo = Value
        End Set
    End Property

    Private msUM_LevelOfServiceCode As String
    Public Property UM_LevelOfServiceCode() As String
        Get
            Return msUM_LevelOfServiceCode
        End Get
        Set(ByVal Value As String)
            'Level Of Service Code
            msUM_LevelOfServiceCode = Value
        End Set
    End Property

    Private msUM_CurrentHealthCode As String
    Public Property UM_CurrentHealthCode() As String
        Get
            Return msUM_CurrentHealthCode
        End Get
        Set(ByVal Value As String)
            'Current Health Code
            msUM_CurrentHealthCode = Value
        End Set
    End Property

    Private msUM_PrognosisCode As String
    Public Property UM_PrognosisCode() As String
        Get
            Return msUM_PrognosisCode
        End Get
        Set(ByVal Value As String)
            'Prognosis Code
            msUM_PrognosisCode = Value
        End Set
    End Property

    Private msUM_ReleaseInformationCode As String
    Public Property UM_ReleaseInformationCode() As String
        Get
            Return msUM_ReleaseInformationCode
        End Get
        Set(ByVal Value As String)
            'Release Information Code
            msUM_ReleaseInformationCode = Value
        End Set
    End Property
    Private msUM_DelayReasonCode As String
    Public Property UM_DelayReasonCode() As String
        Get
            Return msUM_DelayReasonCode
        End Get
        Set(ByVal Value As String)
            'Delay Reason Code
            msUM_DelayReasonCode = Value
        End Set
    End Property

    'HSD Segment Variables
    '********************
    '-- new TR3.0
    Private mbHSD_Found As Boolean
    ''' <summary>
    ''' Flag for the HSD group. It starts False and does not depend on the HSD_ values.
    ''' </summary>
    Public Property HSD_Found() As Boolean
        Get
            Return mbHSD_Found
        End Get
        Set(ByVal Value As Boolean)
            'HSD Found
            mbHSD_Found = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored apart from HSD_Quantity; nothing here requires both to be set.
    ''' </summary>
    Private msHSD_QuantityQualifier As String
    Public Property HSD_QuantityQualifier() As String
        Get
            Return msHSD_QuantityQualifier
        End Get
        Set(ByVal Value As String)
            'Quantity Qualifier
            msHSD_QuantityQualifier = Value
        End Set
    End Property

    ''' <summary>
    ''' Quantities here are text, so arithmetic needs a conversion by the caller, and an unset value
    ''' is Nothing rather than "0".
    ''' </summary>
    Private msHSD_Quantity As String
    Public Property HSD_Quantity() As String
        Get
            Return msHSD_Quantity
        End Get
        Set(ByVal Value As String)
            'Quantity
            msHSD_Quantity = Value
        End Set
    End Property
    Private msHSD_BasisForMeasurement As String
    Public Property HSD_BasisForMeasurement() As String
        Get
            Return msHSD_BasisForMeasurement
        End Get
        Set(ByVal Value As String)
            'Basis For Measurement
            msHSD_BasisForMeasurement = Value
        End Set
    End Property

    Private msHSD_SelectionModulus As String
    Public Property HSD_SelectionModulus() As String
        Get
            Return msHSD_SelectionModulus
        End Get
        Set(ByVal Value As String)
            'Selection Modulus
            msHSD_SelectionModulus = Value
        End Set
    End Property
    Private msHSD_TimePeriodQualifier As String
    Public Property HSD_TimePeriodQualifier() As String
        Get
            Return msHSD_TimePeriodQualifier
        End Get
        Set(ByVal Value As String)
            'Time Period Qualifier
            msHSD_TimePeriodQualifier = Value
        End Set
    End Property

    ''' <summary>
    ''' HSD_SelectionModulus, HSD_NumberOfPeriods and the pattern codes are plain text, with no
    ''' numeric or range check.
    ''' </summary>
    Private msHSD_NumberOfPeriods As String
    Public Property HSD_NumberOfPeriods() As String
        Get
            Return msHSD_NumberOfPeriods
        End Get
        Set(ByVal Value As String)
            'Number Of Periods
            msHSD_NumberOfPeriods = Value
        End Set
    End Property

    ''' <summary>
    ''' The property keeps the spelling CalenderPatternCode, so callers must use that exact name.
    ''' </summary>
    Private msHSD_CalenderPatternCode As String
    Public Property HSD_CalenderPatternCode() As String
        Get
            Return msHSD_CalenderPatternCode
        End Get
        Set(ByVal Value As String)
            'Calender Pattern Code
            msHSD_CalenderPatternCode = Value
        End Set
    End Property

    Private msHSD_TimePatternCode As String
    Public Property HSD_TimePatternCode() As String
        Get
            Return msHSD_TimePatternCode
        End Get
        Set(ByVal Value As String)
            'TIme Pattern Code
            msHSD_TimePatternCode = Value
        End Set
    End Property
    'HI Segment Variables
    '**********************
    Private miHI_Count As Integer
    ''' <summary>
    ''' Upper bound 12 gives thirteen slots, 0 through 12, more than the ten-slot AAA and REF
    ''' arrays. HI_Count is a separate Integer not tied to writes, so a caller bounding a loop by it
    ''' must stay within those slots. For example, with codes stored at 1 through 12, index 12 works
    ''' and index 13 throws.
    ''' </summary>
    Private msHI_DiagnosisCode(12) As String
    ''' <summary>
    ''' An Integer rather than a Short, unlike the AAA and REF counts. Nothing checks it against the
    ''' thirteen array slots.
    ''' </summary>
    Public Property HI_Count() As Integer
        Get
            Return miHI_Count
        End Get
        Set(ByVal Value As Integer)
            miHI_Count = Value
        End Set
    End Property

    ''' <summary>
    ''' iIndx goes straight to the array, so a value below 0 or above 12 throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Property HI_DiagnosisCode(ByVal iIndx As Integer) As String
        Get
            Return msHI_DiagnosisCode(iIndx)
        End Get
        Set(ByVal Value As String)
            msHI_DiagnosisCode(iIndx) = Value
        End Set
    End Property

    'CL1 Segment Variables
    '**********************
    Private mbCL1_Found As Boolean
    ''' <summary>
    ''' Flag for the CL1 group. It is False until assigned and is not set by writing any CL1_ value.
    ''' </summary>
    Public Property CL1_Found() As Boolean
        Get
            Return mbCL1_Found
        End Get
        Set(ByVal Value As Boolean)
            'CL1 Found
            mbCL1_Found = Value
        End Set
    End Property

    Private msCL1_AdmissionTypeCode As String
    Public Property CL1_AdmissionTypeCode() As String
        Get
            Return msCL1_AdmissionTypeCode
        End Get
        Set(ByVal Value As String)
            'AdmissionTypeCode
            msCL1_AdmissionTypeCode = Value
        End Set
    End Property
    ''' <summary>
    ''' The property keeps the spelling AdmissionSouceCode, so callers must use that exact name.
    ''' </summary>
    Private msCL1_AdmissionSouceCode As String
    Public Property CL1_AdmissionSouceCode() As String
        Get
            Return msCL1_AdmissionSouceCode
        End Get
        Set(ByVal Value As String)
            'AdmissionSouceCode
            msCL1_AdmissionSouceCode = Value
        End Set
    End Property
    ''' <summary>
    ''' CL1 values are single strings, one set per instance, and no code list is checked.
    ''' </summary>
    Private msCL1_PatientStatusCode As String
    Public Property CL1_PatientStatusCode() As String
        Get
            Return msCL1_PatientStatusCode
        End Get
        Set(ByVal Value As String)
            'PatientStatusCode
            msCL1_PatientStatusCode = Value
        End Set
    End Property
    Private msCL1_NurseHomeStatusCode As String
    Public Property CL1_NurseHomeStatusCode() As String
        Get
            Return msCL1_NurseHomeStatusCode
        End Get
        Set(ByVal Value As String)
            'NurseHomeStatusCode
            msCL1_NurseHomeStatusCode = Value
        End Set
    End Property

    'CR1 Segment Variables
    '**********************
    Private mbCR1_Found As Boolean
    ''' <summary>
    ''' Flag for the CR1 group; False until assigned.
    ''' </summary>
    Public Property CR1_Found() As Boolean
        Get
            Return mbCR1_Found
        End Get
        Set(ByVal Value As Boolean)
            'CR1 Found
            mbCR1_Found = Value
        End Set
    End Property

    ''' <summary>
    ''' Unit code 1 is declared next to CR1_Weight, and unit code 2 next to CR1_Quantity. All four
    ''' are stored as separate strings, and nothing checks that a value has a unit.
    ''' </summary>
    Private msCR1_UnitForMeasurementCode1 As String
    Public Property CR1_UnitForMeasurementCode1() As String
        Get
            Return msCR1_UnitForMeasurementCode1
        End Get
        Set(ByVal Value As String)
            'UnitForMeasurementCode1
            msCR1_UnitForMeasurementCode1 = Value
        End Set
    End Property

    ''' <summary>
    ''' Weight is text; no number parsing or unit conversion is done here.
    ''' </summary>
    Private msCR1_Weight As String
    Public Property CR1_Weight() As String
        Get
            Return msCR1_Weight
        End Get
        Set(ByVal Value As String)
            'Weight
            msCR1_Weight = Value
        End Set
    End Property

    Private msCR1_AmbulanceTransportCode As String
    Public Property CR1_AmbulanceTransportCode() As String
        Get
            Return msCR1_AmbulanceTransportCode
        End Get
        Set(ByVal Value As String)
            'AmbulanceTransportCode
            msCR1_AmbulanceTransportCode = Value
        End Set
    End Property
    Private msCR1_AmbulanceReasonCode As String
    Public Property CR1_AmbulanceReasonCode() As String
        Get
            Return msCR1_AmbulanceReasonCode
        End Get
        Set(ByVal Value As String)
            'AmbulanceReasonCode
            msCR1_AmbulanceReasonCode = Value
        End Set
    End Property

    Private msCR1_UnitForMeasurementCode2 As String
    Public Property CR1_UnitForMeasurementCode2() As String
        Get
            Return msCR1_UnitForMeasurementCode2
        End Get
        Set(ByVal Value As String)
            'UnitForMeasurementCode2
            msCR1_UnitForMeasurementCode2 = Value
        End Set
    End Property
    Private msCR1_Quantity As String
    Public Property CR1_Quantity() As String
        Get
            Return msCR1_Quantity
        End Get
        Set(ByVal Value As String)
            'Quantity
            msCR1_Quantity = Value
        End Set
    End Property
    ''' <summary>
    ''' CR1_Address1 and CR1_Address2 are separate from the N1 Address1 and Address2, so writing one
    ''' set leaves the other unchanged.
    ''' </summary>
    Private msCR1_Address1 As String
    Public Property CR1_Address1() As String
        Get
            Return msCR1_Address1
        End Get
        Set(ByVal Value As String)
            'Address1
            msCR1_Address1 = Value
        End Set
    End Property

    Private msCR1_Address2 As String
    Public Property CR1_Address2() As String
        Get
            Return msCR1_Address2
        End Get
        Set(ByVal Value As String)
            'Address2
            msCR1_Address2 = Value
        End Set
    End Property

    ''' <summary>
    ''' Two description strings, with no length limit applied here.
    ''' </summary>
    Private msCR1_Description1 As String
    Public Property CR1_Description1() As String
        Get
            Return msCR1_Description1
        End Get
        Set(ByVal Value As String)
            'Description1
            msCR1_Description1 = Value
        End Set
    End Property
    Private msCR1_Description2 As String
    Public Property CR1_Description2() As String
        Get
            Return msCR1_Description2
        End Get
        Set(ByVal Value As String)
            'Description2
            msCR1_Description2 = Value
        End Set
    End Property

    'CR2 Segment Variables
    '*********************
    Private mbCR2_Found As Boolean
    ''' <summary>
    ''' Flag for the CR2 group; False until assigned.
    ''' </summary>
    Public Property CR2_Found() As Boolean
        Get
            Return mbCR2_Found
        End Get
        Set(ByVal Value As Boolean)
            'CR2 Found
            mbCR2_Found = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the Short and Integer counters elsewhere, this count is a String. The constructor
    ''' does not reset it, it reads as Nothing until set, and comparing it with a number needs a
    ''' conversion by the caller.
    ''' </summary>
    Private msCR2_Count As String
    Public Property CR2_Count() As String
        Get
            Return msCR2_Count
        End Get
        Set(ByVal Value As String)
            'CR2 Count
            msCR2_Count = Value
        End Set
    End Property
    ''' <summary>
    ''' Three CR2 quantities, numbered 1 to 3, are separate strings. CR2_Quantity1 sits here, and
    ''' the other two come after CR2_UnitForMeasurementCode.
    ''' </summary>
    Private msCR2_Quantity1 As String
    Public Property CR2_Quantity1() As String
        Get
            Return msCR2_Quantity1
        End Get
        Set(ByVal Value As String)
            'Quantity
            msCR2_Quantity1 = Value
        End Set
    End Property

    ''' <summary>
    ''' The property names keep the spelling Sublaxation, so callers must use those exact names.
    ''' </summary>
    Private msCR2_SublaxationLevelCode1 As String
    Public Property CR2_SublaxationLevelCode1() As String
        Get
            Return msCR2_SublaxationLevelCode1
        End Get
        Set(ByVal Value As String)
            'SublaxationLevelCode1
            msCR2_SublaxationLevelCode1 = Value
        End Set
    End Property

    Private msCR2_SublaxationLevelCode2 As String
    Public Property CR2_SublaxationLevelCode2() As String
        Get
            Return msCR2_SublaxationLevelCode2
        End Get
        Set(ByVal Value As String)
            'SublaxationLevelCode2
            msCR2_SublaxationLevelCode2 = Value
        End Set
    End Property
    Private msCR2_UnitForMeasurementCode As String
    Public Property CR2_UnitForMeasurementCode() As String
        Get
            Return msCR2_UnitForMeasurementCode
        End Get
        Set(ByVal Value As String)
            'UnitForMeasurementCode
            msCR2_UnitForMeasurementCode = Value
        End Set
    End Property
    Private msCR2_Quantity2 As String
    Public Property CR2_Quantity2() As String
        Get
            Return msCR2_Quantity2
        End Get
        Set(ByVal Value As String)
            'Quantity2
            msCR2_Quantity2 = Value
        End Set
    End Property
    Private msCR2_Quantity3 As String
    Public Property CR2_Quantity3() As String
        Get
            Return msCR2_Quantity3
        End Get
        Set(ByVal Value As String)
            'Quantity3
            msCR2_Quantity3 = Value
        End Set
    End Property
    ''' <summary>
    ''' NatureOfConditionCode and the two ConditionResponseCode values are independent; nothing here
    ''' derives a response from the condition.
    ''' </summary>
    Private msCR2_NatureOfConditionCode As String
    Public Property CR2_NatureOfConditionCode() As String
        Get
            Return msCR2_NatureOfConditionCode
        End Get
        Set(ByVal Value As String)
            'NatureOfConditionCode
            msCR2_NatureOfConditionCode = Value
        End Set
    End Property
    Private msCR2_ConditionResponseCode1 As String
    Public Property CR2_ConditionResponseCode1() As String
        Get
            Return msCR2_ConditionResponseCode1
        End Get
        Set(ByVal Value As String)
            'ConditionResponseCode1
            msCR2_ConditionResponseCode1 = Value
        End Set
    End Property
    Private msCR2_Description1 As String
    Public Property CR2_Description1() As String
        Get
            Return msCR2_Description1
        End Get
        Set(ByVal Value As String)
            'Description1
            msCR2_Description1 = Value
        End Set
    End Property
    Private msCR2_Description2 As String
    Public Property CR2_Description2() As String
        Get
            Return msCR2_Description2
        End Get
        Set(ByVal Value As String)
            'Description2
            msCR2_Description2 = Value
        End Set
    End Property
    Private msCR2_ConditionResponseCode2 As String
    Public Property CR2_ConditionResponseCode2() As String
        Get
            Return msCR2_ConditionResponseCode2
        End Get
        Set(ByVal Value As String)
            'ConditionResponseCode2
            msCR2_ConditionResponseCode2 = Value
        End Set
    End Property


    'CR5 Segment Variables
    '**********************
    Private mbCR5_Found As Boolean
    ''' <summary>
    ''' Flag for the CR5 group; False until assigned.
    ''' </summary>
    Public Property CR5_Found() As Boolean
        Get
            Return mbCR5_Found
        End Get
        Set(ByVal Value As Boolean)
            'CR5 Found
            mbCR5_Found = Value
        End Set
    End Property

    Private msCR5_CertificateTypeCode As String
    Public Property CR5_CertificateTypeCode() As String
        Get
            Return msCR5_CertificateTypeCode
        End Get
        Set(ByVal Value As String)
            'CertificateTypeCode
            msCR5_CertificateTypeCode = Value
        End Set
    End Property

    ''' <summary>
    ''' CR5 keeps seven quantities, numbered 1 to 7, as text, interleaved with equipment,
    ''' description and test codes. Each has its own field, and none is computed from another.
    ''' </summary>
    Private msCR5_Quantity1 As String
    Public Property CR5_Quantity1() As String
        Get
            Return msCR5_Quantity1
        End Get
        Set(ByVal Value As String)
            'Quantity1
            msCR5_Quantity1 = Value
        End Set
    End Property

    ''' <summary>
    ''' Oxygen equipment codes are numbered 1 to 3, but CR5_OxygenEquipCode3 is declared near the
    ''' end of the section, after the test codes. All three are independent strings.
    ''' </summary>
    Private msCR5_OxygenEquipCode1 As String
    Public Property CR5_OxygenEquipCode1() As String
        Get
            Return msCR5_OxygenEquipCode1
        End Get
        Set(ByVal Value As String)
            'OxygenEquipCode1
            msCR5_OxygenEquipCode1 = Value
        End Set
    End Property
    Private msCR5_OxygenEquipCode2 As String
    Public Property CR5_OxygenEquipCode2() As String
        Get
            Return msCR5_OxygenEquipCode2
        End Get
        Set(ByVal Value As String)
            'OxygenEquipCode2
            msCR5_OxygenEquipCode2 = Value
        End Set
    End Property
    Private msCR5_Description1 As String
    Public Property CR5_Description1() As String
        Get
            Return msCR5_Description1
        End Get
        Set(ByVal Value As String)
            'Description1
            msCR5_Description1 = Value
        End Set
    End Property
    Private msCR5_Quantity2 As String
    Public Property CR5_Quantity2() As String
        Get
            Return msCR5_Quantity2
        End Get
        Set(ByVal Value As String)
            'Quantity2
            msCR5_Quantity2 = Value
        End Set
    End Property

    Private msCR5_Quantity3 As String
    Public Property CR5_Quantity3() As String
        Get
            Return msCR5_Quantity3
        End Get
        Set(ByVal Value As String)
            'Quantity3
            msCR5_Quantity3 = Value
        End Set
    End Property
    Private msCR5_Quantity4 As String
    Public Property CR5_Quantity4() As String
        Get
            Return msCR5_Quantity4
        End Get
        Set(ByVal Value As String)
            'Quantity4
            msCR5_Quantity4 = Value
        End Set
    End Property
    Private msCR5_Description2 As String
    Public Property CR5_Description2() As String
        Get
            Return msCR5_Description2
        End Get
        Set(ByVal Value As String)
            'Description2
            msCR5_Description2 = Value
        End Set
    End Property

    Private msCR5_Quantity5 As String
    Public Property CR5_Quantity5() As String
        Get
            Return msCR5_Quantity5
        End Get
        Set(ByVal Value As String)
            'Quantity5
            msCR5_Quantity5 = Value
        End Set
    End Property
    Private msCR5_Quantity6 As String
    Public Property CR5_Quantity6() As String
        Get
            Return msCR5_Quantity6
        End Get
        Set(ByVal Value As String)
            'Quantity6
            msCR5_Quantity6 = Value
        End Set
    End Property
    Private msCR5_OxygenTestCondCode As String
    Public Property CR5_OxygenTestCondCode() As String
        Get
            Return msCR5_OxygenTestCondCode
        End Get
        Set(ByVal Value As String)
            'OxygenTestCondCode
            msCR5_OxygenTestCondCode = Value
        End Set
    End Property
    ''' <summary>
    ''' Three test finding codes, numbered 1 to 3, each a separate string. Nothing checks that the
    ''' lower numbers are filled first.
    ''' </summary>
    Private msCR5_OxygenTestFindCode1 As String
    Public Property CR5_OxygenTestFindCode1() As String
        Get
            Return msCR5_OxygenTestFindCode1
        End Get
        Set(ByVal Value As String)
            'OxygenTestFindCode1
            msCR5_OxygenTestFindCode1 = Value
        End Set
    End Property
    Private msCR5_OxygenTestFindCode2 As String
    Public Property CR5_OxygenTestFindCode2() As String
        Get
            Return msCR5_OxygenTestFindCode2
        End Get
        Set(ByVal Value As String)
            'OxygenTestFindCode2
            msCR5_OxygenTestFindCode2 = Value
        End Set
    End Property
    Private msCR5_OxygenTestFindCode3 As String
    Public Property CR5_OxygenTestFindCode3() As String
        Get
            Return msCR5_OxygenTestFindCode3
        End Get
        Set(ByVal Value As String)
            'OxygenTestFindCode3
            msCR5_OxygenTestFindCode3 = Value
        End Set
    End Property
    Private msCR5_Quantity7 As String
    Public Property CR5_Quantity7() As String
        Get
            Return msCR5_Quantity7
        End Get
        Set(ByVal Value As String)
            'Quantity7
            msCR5_Quantity7 = Value
        End Set
    End Property
    Private msCR5_OxygenDeliverySysCode As String
    Public Property CR5_OxygenDeliverySysCode() As String
        Get
            Return msCR5_OxygenDeliverySysCode
        End Get
        Set(ByVal Value As String)
            'OxygenDeliverySysCode
            msCR5_OxygenDeliverySysCode = Value
        End Set
    End Property
    Private msCR5_OxygenEquipCode3 As String
    Public Property CR5_OxygenEquipCode3() As String
        Get
            Return msCR5_OxygenEquipCode3
        End Get
        Set(ByVal Value As String)
            'OxygenEquipCode3
            msCR5_OxygenEquipCode3 = Value
        End Set
    End Property


    'PWK Segment Variables
    '**********************
    Private mbPWK_Found As Boolean
    ''' <summary>
    ''' Number of PWK entries, an Integer changed only by assigning PWK_Count; writing a PWK slot
    ''' does not change it.
    ''' </summary>
    Private miPWK_Count As Integer
    ''' <summary>
    ''' Upper bound 10 gives eleven slots, 0 through 10, one more than the AAA and REF arrays. All
    ''' nine PWK arrays share this size, so one index reaches the same entry in each. Index 11 or a
    ''' negative index throws IndexOutOfRangeException.
    ''' </summary>
    Private masPWK_ReportTypeCode(10) As String
    Private masPWK_ReportTransmissionCode(10) As String
    Private masPWK_ReportCopiesNeeded(10) As String
    Private masPWK_EntityIdentifierCode(10) As String
    Private masPWK_IdentificationCodeQualifier(10) As String
    Private masPWK_IdentificationCode(10) As String
    Private masPWK_Description(10) As String
    Private masPWK_ActionsIndicated(10) As String
    Private masPWK_RequestCatCode(10) As String
    ''' <summary>
    ''' Flag for the PWK group. It is False until assigned and separate from PWK_Count, so a count
    ''' above zero does not make it True.
    ''' </summary>
    Public Property PWK_Found() As Boolean
        Get
            Return mbPWK_Found
        End Get
        Set(ByVal Value As Boolean)
            'PWK Found
            mbPWK_Found = Value
        End Set
    End Property
    ''' <summary>
    ''' Nothing checks it against the eleven slots, so a caller bounding a loop by it must keep that
    ''' loop within the indexes the arrays hold.
    ''' </summary>
    Public Property PWK_Count() As Integer
        Get
            Return miPWK_Count
        End Get
        Set(ByVal Value As Integer)
            miPWK_Count = Value
        End Set
    End Property

    ''' <summary>
    ''' Each PWK property passes iIndx straight to its own array. The nine arrays are independent,
    ''' so writing one field of an entry leaves the others Nothing until they are set.
    ''' </summary>
    Public Property PWK_ReportTypeCode(ByVal iIndx As Integer) As String
        Get
            Return masPWK_ReportTypeCode(iIndx)
        End Get
        Set(ByVal Value As String)
            masPWK_ReportTypeCode(iIndx) = Value
        End Set
    End Property
    Public Property PWK_ReportTransmissionCode(ByVal iIndx As Integer) As String
        Get
            Return masPWK_ReportTransmissionCode(iIndx)
        End Get
        Set(ByVal Value As String)
            masPWK_ReportTransmissionCode(iIndx) = Value
        End Set
    End Property
    Public Property PWK_ReportCopiesNeeded(ByVal iIndx As Integer) As String
        Get
            Return masPWK_ReportCopiesNeeded(iIndx)
        End Get
        Set(ByVal Value As String)
            masPWK_ReportCopiesNeeded(iIndx) = Value
        End Set
    End Property

    Public Property PWK_EntityIdentifierCode(ByVal iIndx As Integer) As String
        Get
            Return masPWK_EntityIdentifierCode(iIndx)
        End Get
        Set(ByVal Value As String)
            masPWK_EntityIdentifierCode(iIndx) = Value
        End Set
    End Property

    Public Property PWK_IdentificationCodeQualifier(ByVal iIndx As Integer) As String
        Get
            Return masPWK_IdentificationCodeQualifier(iIndx)
        End Get
        Set(ByVal Value As String)
            masPWK_IdentificationCodeQualifier(iIndx) = Value
        End Set
    End Property

    Public Property PWK_IdentificationCode(ByVal iIndx As Integer) As String
        Get
            Return masPWK_IdentificationCode(iIndx)
        End Get
        Set(ByVal Value As String)
            masPWK_IdentificationCode(iIndx) = Value
        End Set
    End Property

    Public Property PWK_Description(ByVal iIndx As Integer) As String
        Get
            Return masPWK_Description(iIndx)
        End Get
        Set(ByVal Value As String)
            masPWK_Description(iIndx) = Value
        End Set
    End Property

    Public Property PWK_ActionsIndicated(ByVal iIndx As Integer) As String
        Get
            Return masPWK_ActionsIndicated(iIndx)
        End Get
        Set(ByVal Value As String)
            masPWK_ActionsIndicated(iIndx) = Value
        End Set
    End Property

    ''' <summary>
    ''' Last of the nine parallel PWK arrays; like the others, it accepts indexes 0 through 10.
    ''' </summary>
    Public Property PWK_RequestCatCode(ByVal iIndx As Integer) As String
        Get
            Return masPWK_RequestCatCode(iIndx)
        End Get
        Set(ByVal Value As String)
            masPWK_RequestCatCode(iIndx) = Value
        End Set
    End Property
    'CR6 - 837 & 270/271 to 5010
    '*************************
    Private mbCR6_Found As Boolean
    ''' <summary>
    ''' Flag for the CR6 group; False until assigned.
    ''' </summary>
    Public Property CR6_Found() As Boolean
        Get
            Return mbCR6_Found
        End Get
        Set(ByVal Value As Boolean)
            'CR6 Found
            mbCR6_Found = Value
        End Set
    End Property

    Private msCR6_PrognosisCode As String
    Public Property CR6_PrognosisCode() As String
        Get
            Return msCR6_PrognosisCode
        End Get
        Set(ByVal Value As String)
            'PrognosisCode
            msCR6_PrognosisCode = Value
        End Set
    End Property
    ''' <summary>
    ''' CR6 dates are numbered 1 to 10 and held as raw text, one field each. The class does not link
    ''' any of them to CR6_DateTimeQualifier1 or 2 or to the period fields.
    ''' </summary>
    Private msCR6_Date1 As String
    Public Property CR6_Date1() As String
        Get
            Return msCR6_Date1
        End Get
        Set(ByVal Value As String)
            'Date1
            msCR6_Date1 = Value
        End Set
    End Property
    ''' <summary>
    ''' There are two qualifier and period pairs, numbered 1 and 2, and the second pair is declared
    ''' after CR6_Date6. The class does not check that a period has a qualifier.
    ''' </summary>
    Private msCR6_DateTimeQualifier1 As String
    Public Property CR6_DateTimeQualifier1() As String
        Get
            Return msCR6_DateTimeQualifier1
        End Get
        Set(ByVal Value As String)
            'DateTimeQualifier1
            msCR6_DateTimeQualifier1 = Value
        End Set
    End Property

    Private msCR6_DateTimePeriod1 As String
    Public Property CR6_DateTimePeriod1() As String
        Get
            Return msCR6_DateTimePeriod1
        End Get
        Set(ByVal Value As String)
            'DateTimePeriod1
            msCR6_DateTimePeriod1 = Value
        End Set
    End Property
    Private msCR6_Date2 As String
    Public Property CR6_Date2() As String
        Get
            Return msCR6_Date2
        End Get
        Set(ByVal Value As String)
            'Date2
            msCR6_Date2 = Value
        End Set
    End Property
    Private msCR6_ConditionResponseCode1 As String
    Public Property CR6_ConditionResponseCode1() As String
        Get
            Return msCR6_ConditionResponseCode1
        End Get
        Set(ByVal Value As String)
            'ConditionResponseCode1
            msCR6_ConditionResponseCode1 = Value
        End Set
    End Property
    Private msCR6_ConditionResponseCode2 As String
    Public Property CR6_ConditionResponseCode2() As String
        Get
            Return msCR6_ConditionResponseCode2
        End Get
        Set(ByVal Value As String)
            'ConditionResponseCode2
            msCR6_ConditionResponseCode2 = Value
        End Set
    End Property
    Private msCR6_CertificateTypeCode As String
    Public Property CR6_CertificateTypeCode() As String
        Get
            Return msCR6_CertificateTypeCode
        End Get
        Set(ByVal Value As String)
            'CertificateTypeCode
            msCR6_CertificateTypeCode = Value
        End Set
    End Property
    Private msCR6_Date3 As String
    Public Property CR6_Date3() As String
        Get
            Return msCR6_Date3
        End Get
        Set(ByVal Value As String)
            'Date3
            msCR6_Date3 = Value
        End Set
    End Property
    ''' <summary>
    ''' CR6_ServiceIdQualifier and CR6_MedicalCodeValue are separate strings; nothing here requires
    ''' both to be set.
    ''' </summary>
    Private msCR6_ServiceIdQualifier As String
    Public Property CR6_ServiceIdQualifier() As String
        Get
            Return msCR6_ServiceIdQualifier
        End Get
        Set(ByVal Value As String)
            'ServiceIdQualifier
            msCR6_ServiceIdQualifier = Value
        End Set
    End Property
    Private msCR6_MedicalCodeValue As String
    Public Property CR6_MedicalCodeValue() As String
        Get
            Return msCR6_MedicalCodeValue
        End Get
        Set(ByVal Value As String)
            'MedicalCodeValue
            msCR6_MedicalCodeValue = Value
        End Set
    End Property
    Private msCR6_Date4 As String
    Public Property CR6_Date4() As String
        Get
            Return msCR6_Date4
        End Get
        Set(ByVal Value As String)
            'Date4
            msCR6_Date4 = Value
        End Set
    End Property
    Private msCR6_Date5 As String
    Public Property CR6_Date5() As String
        Get
            Return msCR6_Date5
        End Get
        Set(ByVal Value As String)
            'Date5
            msCR6_Date5 = Value
        End Set
    End Property
    Private msCR6_Date6 As String
    Public Property CR6_Date6() As String
        Get
            Return msCR6_Date6
        End Get
        Set(ByVal Value As String)
            'Date6
            msCR6_Date6 = Value
        End Set
    End Property
    Private msCR6_DateTimeQualifier2 As String
    Public Property CR6_DateTimeQualifier2() As String
        Get
            Return msCR6_DateTimeQualifier2
        End Get
        Set(ByVal Value As String)
            'DateTimeQualifier2
            msCR6_DateTimeQualifier2 = Value
        End Set
    End Property
    Private msCR6_DateTimePeriod2 As String
    Public Property CR6_DateTimePeriod2() As String
        Get
            Return msCR6_DateTimePeriod2
        End Get
        Set(ByVal Value As String)
            'DateTimePeriod2
            msCR6_DateTimePeriod2 = Value
        End Set
    End Property
    Private msCR6_PatientLocationCode As String
    Public Property CR6_PatientLocationCode() As String
        Get
            Return msCR6_PatientLocationCode
        End Get
        Set(ByVal Value As String)
            'PatientLocationCode
            msCR6_PatientLocationCode = Value
        End Set
    End Property
    Private msCR6_Date7 As String
    Public Property CR6_Date7() As String
        Get
            Return msCR6_Date7
        End Get
        Set(ByVal Value As String)
            'Date7
            msCR6_Date7 = Value
        End Set
    End Property
    Private msCR6_Date8 As String
    Public Property CR6_Date8() As String
        Get
            Return msCR6_Date8
        End Get
        Set(ByVal Value As String)
            'Date8
            msCR6_Date8 = Value
        End Set
    End Property
    Private msCR6_Date9 As String
    Public Property CR6_Date9() As String
        Get
            Return msCR6_Date9
        End Get
        Set(ByVal Value As String)
            'Date9
            msCR6_Date9 = Value
        End Set
    End Property
    Private msCR6_Date10 As String
    Public Property CR6_Date10() As String
        Get
            Return msCR6_Date10
        End Get
        Set(ByVal Value As String)
            'Date10
            msCR6_Date10 = Value
        End Set
    End Property

    'SV1 Segment Variables
    '**********************

    Private mbSV1_Found As Boolean
    ''' <summary>
    ''' Flag for the SV1 group. It is False until assigned and is not set by writing any SV1_ value.
    ''' </summary>
    Public Property SV1_Found() As Boolean
        Get
            Return mbSV1_Found
        End Get
        Set(ByVal Value As Boolean)
            'SV1 Found
            mbSV1_Found = Value
        End Set
    End Property

    ''' <summary>
    ''' SV1 values are single strings, one service line per instance, so a second SV1 segment
    ''' assigned to the same instance replaces these values.
    ''' </summary>
    Private msSV1_ProductQualifier As String
    Public Property SV1_ProductQualifier() As String
        Get
            Return msSV1_ProductQualifier
        End Get
        Set(ByVal Value As String)

            msSV1_ProductQualifier = Value
        End Set
    End Property

    Private msSV1_Product As String
    Public Property SV1_Product() As String
        Get
            Return msSV1_Product
        End Get
        Set(ByVal Value As String)

            msSV1_Product = Value
        End Set
    End Property

    ''' <summary>
    ''' Four modifier slots, numbered 1 to 4, each a separate string. Nothing requires them to be
    ''' filled in order, so Modifier3 can be set while Modifier1 is Nothing.
    ''' </summary>
    Private msSV1_Product_Modifier1 As String
    Public Property SV1_Product_Modifier1() As String
        Get
            Return msSV1_Product_Modifier1
        End Get
        Set(ByVal Value As String)

            msSV1_Product_Modifier1 = Value
        End Set
    End Property

    Private msSV1_Product_Modifier2 As String
    Public Property SV1_Product_Modifier2() As String
        Get
            Return msSV1_Product_Modifier2
        End Get
        Set(ByVal Value As String)

            msSV1_Product_Modifier2 = Value
        End Set
    End Property

    Private msSV1_Product_Modifier3 As String
    Public Property SV1_Product_Modifier3() As String
        Get
            Return msSV1_Product_Modifier3
        End Get
        Set(ByVal Value As String)

            msSV1_Product_Modifier3 = Value
        End Set
    End Property

    Private msSV1_Product_Modifier4 As String
    Public Property SV1_Product_Modifier4() As String
        Get
            Return msSV1_Product_Modifier4
        End Get
        Set(ByVal Value As String)

            msSV1_Product_Modifier4 = Value
        End Set
    End Property

    Private msSV1_Description As String
    Public Property SV1_Description() As String
        Get
            Return msSV1_Description
        End Get
        Set(ByVal Value As String)

            msSV1_Description = Value
        End Set
    End Property

    Private msSV1_ProductID As String
    Public Property SV1_ProductID() As String
        Get
            Return msSV1_ProductID
        End Get
        Set(ByVal Value As String)

            msSV1_ProductID = Value
        End Set
    End Property

    ''' <summary>
    ''' The amount is kept as text, so a value such as "125.50" comes back unchanged. Nothing totals
    ''' or parses it, and arithmetic needs a conversion by the caller.
    ''' </summary>
    Private msSV1_Monetary_Amt As String
    Public Property SV1_Monetary_Amt() As String
        Get
            Return msSV1_Monetary_Amt
        End Get
        Set(ByVal Value As String)

            msSV1_Monetary_Amt = Value
        End Set
    End Property

    ''' <summary>
    ''' SV1_Unit and SV1_Quantity are separate strings; the class does not check that a quantity has
    ''' a unit.
    ''' </summary>
    Private msSV1_Unit As String
    Public Property SV1_Unit() As String
        Get
            Return msSV1_Unit
        End Get
        Set(ByVal Value As String)

            msSV1_Unit = Value
        End Set
    End Property

    Private msSV1_Quantity As String
    Public Property SV1_Quantity() As String
        Get
            Return msSV1_Quantity
        End Get
        Set(ByVal Value As String)

            msSV1_Quantity = Value
        End Set
    End Property

    Private msSV1_ConditionCode As String
    Public Property SV1_ConditionCode() As String
        Get
            Return msSV1_ConditionCode
        End Get
        Set(ByVal Value As String)

            msSV1_ConditionCode = Value
        End Set
    End Property

    Private msSV1_LevelOfCare As String
    Public Property SV1_LevelOfCare() As String
        Get
            Return msSV1_LevelOfCare
        End Get
        Set(ByVal Value As String)

            msSV1_LevelOfCare = Value
        End Set
    End Property



    'SV2 Segment Variables
    '**********************

    Private mbSV2_Found As Boolean
    ''' <summary>
    ''' Flag for the SV2 group; False until assigned.
    ''' </summary>
    Public Property SV2_Found() As Boolean
        Get
            Return mbSV2_Found
        End Get
        Set(ByVal Value As Boolean)
            'SV2 Found
            mbSV2_Found = Value
        End Set
    End Property

    Private msSV2_Product As String
    Public Property SV2_Product() As String
        Get
            Return msSV2_Product
        End Get
        Set(ByVal Value As String)

            msSV2_Product = Value
        End Set
    End Property

    Private msSV2_ProductQualifier As String
    Public Property SV2_ProductQualifier() As String
        Get
            Return msSV2_ProductQualifier
        End Get
        Set(ByVal Value As String)

            msSV2_ProductQualifier = Value
        End Set
    End Property

    ''' <summary>
    ''' SV2 has two product identifier fields, SV2_ProductID and SV2_ProductID2, which never share a
    ''' value.
    ''' </summary>
    Private msSV2_ProductID As String
    Public Property SV2_ProductID() As String
        Get
            Return msSV2_ProductID
        End Get
        Set(ByVal Value As String)

            msSV2_ProductID = Value
        End Set
    End Property

    Private msSV2_Product_Modifier1 As String
    Public Property SV2_Product_Modifier1() As String
        Get
            Return msSV2_Product_Modifier1
        End Get
        Set(ByVal Value As String)

            msSV2_Product_Modifier1 = Value
        End Set
    End Property

    Private msSV2_Product_Modifier2 As String
    Public Property SV2_Product_Modifier2() As String
        Get
            Return msSV2_Product_Modifier2
        End Get
        Set(ByVal Value As String)

            msSV2_Product_Modifier2 = Value
        End Set
    End Property

    Private msSV2_Product_Modifier3 As String
    Public Property SV2_Product_Modifier3() As String
        Get
            Return msSV2_Product_Modifier3
        End Get
        Set(ByVal Value As String)

            msSV2_Product_Modifier3 = Value
        End Set
    End Property

    Private msSV2_Product_Modifier4 As String
    Public Property SV2_Product_Modifier4() As String
        Get
            Return msSV2_Product_Modifier4
        End Get
        Set(ByVal Value As String)

            msSV2_Product_Modifier4 = Value
        End Set
    End Property

    Private msSV2_Description As String
    Public Property SV2_Description() As String
        Get
            Return msSV2_Description
        End Get
        Set(ByVal Value As String)

            msSV2_Description = Value
        End Set
    End Property

    Private msSV2_ProductID2 As String
    Public Property SV2_ProductID2() As String
        Get
            Return msSV2_ProductID2
        End Get
        Set(ByVal Value As String)

            msSV2_ProductID2 = Value
        End Set
    End Property

    ''' <summary>
    ''' Like SV1_Monetary_Amt, this amount is text, with no parsing or totalling here.
    ''' </summary>
    Private msSV2_Monetary_Amt As String
    Public Property SV2_Monetary_Amt() As String
        Get
            Return msSV2_Monetary_Amt
        End Get
        Set(ByVal Value As String)

            msSV2_Monetary_Amt = Value
        End Set
    End Property

    Private msSV2_Unit As String
    Public Property SV2_Unit() As String
        Get
            Return msSV2_Unit
        End Get
        Set(ByVal Value As String)

            msSV2_Unit = Value
        End Set
    End Property

    Private msSV2_Quantity As String
    Public Property SV2_Quantity() As String
        Get
            Return msSV2_Quantity
        End Get
        Set(ByVal Value As String)

            msSV2_Quantity = Value
        End Set
    End Property

    Private msSV2_LevelOfCare As String
    Public Property SV2_LevelOfCare() As String
        Get
            Return msSV2_LevelOfCare
        End Get
        Set(ByVal Value As String)

            msSV2_LevelOfCare = Value
        End Set
    End Property

    ''' <summary>
    ''' A separate string from SV2_Monetary_Amt. The class does not compute or compare either of
    ''' them from SV2_Quantity.
    ''' </summary>
    Private msSV2_UnitRate As String
    Public Property SV2_UnitRate() As String
        Get
            Return msSV2_UnitRate
        End Get
        Set(ByVal Value As String)

            msSV2_UnitRate = Value
        End Set
    End Property

    'SV3 Segment Variables
    '**********************

    Private mbSV3_Found As Boolean
    ''' <summary>
    ''' Flag for the SV3 group; False until assigned.
    ''' </summary>
    Public Property SV3_Found() As Boolean
        Get
            Return mbSV3_Found
        End Get
        Set(ByVal Value As Boolean)
            'SV3 Found
            mbSV3_Found = Value
        End Set
    End Property

    Private msSV3_ProductQualifier As String
    Public Property SV3_ProductQualifier() As String
        Get
            Return msSV3_ProductQualifier
        End Get
        Set(ByVal Value As String)

            msSV3_ProductQualifier = Value
        End Set
    End Property

    Private msSV3_Product As String
    Public Property SV3_Product() As String
        Get
            Return msSV3_Product
        End Get
        Set(ByVal Value As String)

            msSV3_Product = Value
        End Set
    End Property

    Private msSV3_Product_Modifier1 As String
    Public Property SV3_Product_Modifier1() As String
        Get
            Return msSV3_Product_Modifier1
        End Get
        Set(ByVal Value As String)

            msSV3_Product_Modifier1 = Value
        End Set
    End Property

    Private msSV3_Product_Modifier2 As String
    Public Property SV3_Product_Modifier2() As String
        Get
            Return msSV3_Product_Modifier2
        End Get
        Set(ByVal Value As String)

            msSV3_Product_Modifier2 = Value
        End Set
    End Property

    Private msSV3_Product_Modifier3 As String
    Public Property SV3_Product_Modifier3() As String
        Get
            Return msSV3_Product_Modifier3
        End Get
        Set(ByVal Value As String)

            msSV3_Product_Modifier3 = Value
        End Set
    End Property

    Private msSV3_Product_Modifier4 As String
    Public Property SV3_Product_Modifier4() As String
        Get
            Return msSV3_Product_Modifier4
        End Get
        Set(ByVal Value As String)

            msSV3_Product_Modifier4 = Value
        End Set
    End Property

    ''' <summary>
    ''' Backing field for SV3_Description. Its name differs from the property's, unlike the SV1 and
    ''' SV2 descriptions.
    ''' </summary>
    Private msSV3_Product_Description As String
    Public Property SV3_Description() As String
        Get
            Return msSV3_Product_Description
        End Get
        Set(ByVal Value As String)

            msSV3_Product_Description = Value
        End Set
    End Property

    Private msSV3_ProductID As String
    Public Property SV3_ProductID() As String
        Get
            Return msSV3_ProductID
        End Get
        Set(ByVal Value As String)

            msSV3_ProductID = Value
        End Set
    End Property

    Private msSV3_Monetary_Amt As String
    Public Property SV3_Monetary_Amt() As String
        Get
            Return msSV3_Monetary_Amt
        End Get
        Set(ByVal Value As String)

            msSV3_Monetary_Amt = Value
        End Set
    End Property

    ''' <summary>
    ''' SV3_Facility_Code, SV3_Cavity_Designation and SV3_Prosthesis_Inlay_Code are single strings,
    ''' with no code-list check.
    ''' </summary>
    Private msSV3_Facility_Code As String
    Public Property SV3_Facility_Code() As String
        Get
            Return msSV3_Facility_Code
        End Get
        Set(ByVal Value As String)

            msSV3_Facility_Code = Value
        End Set
    End Property

    Private msSV3_Cavity_Designation As String
    Public Property SV3_Cavity_Designation() As String
        Get
            Return msSV3_Cavity_Designation
        End Get
        Set(ByVal Value As String)

            msSV3_Cavity_Designation = Value
        End Set
    End Property

    Private msSV3_Prosthesis_Inlay_Code As String
    Public Property SV3_Prosthesis_Inlay_Code() As String
        Get
            Return msSV3_Prosthesis_Inlay_Code
        End Get
        Set(ByVal Value As String)

            msSV3_Prosthesis_Inlay_Code = Value
        End Set
    End Property

    Private msSV3_Quantity As String
    Public Property SV3_Quantity() As String
        Get
            Return msSV3_Quantity
        End Get
        Set(ByVal Value As String)

            msSV3_Quantity = Value
        End Set
    End Property

    'TOO Segment Variables
    '**********************

    Private mbTOO_Found As Boolean
    ''' <summary>
    ''' Flag for the TOO group; False until assigned.
    ''' </summary>
    Public Property TOO_Found() As Boolean
        Get
            Return mbTOO_Found
        End Get
        Set(ByVal Value As Boolean)
            'TOO Found
            mbTOO_Found = Value
        End Set
    End Property

    Private msTOO_ListQualifierCode As String
    Public Property TOO_ListQualifierCode() As String
        Get
            Return msTOO_ListQualifierCode
        End Get
        Set(ByVal Value As String)
            'TOO List Qualifier code
            msTOO_ListQualifierCode = Value
        End Set
    End Property

    Private msTOO_IndustryCode As String
    Public Property TOO_IndustryCode() As String
        Get
            Return msTOO_IndustryCode
        End Get
        Set(ByVal Value As String)
            'TOO Industry code
            msTOO_IndustryCode = Value
        End Set
    End Property

    ''' <summary>
    ''' Five surface values, numbered 1 to 5, each in its own field. There is no array or count for
    ''' them, so a sixth value has nowhere to go.
    ''' </summary>
    Private msTOO_Surface1 As String
    Public Property TOO_Surface1() As String
        Get
            Return msTOO_Surface1
        End Get
        Set(ByVal Value As String)
            'TOO Surface1
            msTOO_Surface1 = Value
        End Set
    End Property

    Private msTOO_Surface2 As String
    Public Property TOO_Surface2() As String
        Get
            Return msTOO_Surface2
        End Get
        Set(ByVal Value As String)
            'TOO Surface2
            msTOO_Surface2 = Value
        End Set
    End Property


    Private msTOO_Surface3 As String
    Public Property TOO_Surface3() As String
        Get
            Return msTOO_Surface3
        End Get
        Set(ByVal Value As String)
            'TOO Surface3
            msTOO_Surface3 = Value
        End Set
    End Property

    Private msTOO_Surface4 As String
    Public Property TOO_Surface4() As String
        Get
            Return msTOO_Surface4
        End Get
        Set(ByVal Value As String)
            'TOO Surface4
            msTOO_Surface4 = Value
        End Set
    End Property

    Private msTOO_Surface5 As String
    Public Property TOO_Surface5() As String
        Get
            Return msTOO_Surface5
        End Get
        Set(ByVal Value As String)
            'TOO Surface5
            msTOO_Surface5 = Value
        End Set
    End Property

    'DTP Segment Variables
    '**********************
    Private mbDTP_Found As Boolean
    ''' <summary>
    ''' Flag for the DTP group. It is False until assigned, and setting any of the named dates below
    ''' does not change it.
    ''' </summary>
    Public Property DTP_Found() As Boolean
        Get
            Return mbDTP_Found
        End Get
        Set(ByVal Value As Boolean)
            'DTP Found
            mbDTP_Found = Value
        End Set
    End Property

    ''' <summary>
    ''' DTP_DateQualifier, DTP_DateFormat and DTP_DateTimePeriod hold a single DTP entry, so a
    ''' second entry replaces the first. The named dates, such as AccidentDate and AdmissionDate,
    ''' have their own fields, and the code that fills the instance chooses which one receives a
    ''' value.
    ''' </summary>
    Private msDTP_DateQualifier As String
    Public Property DTP_DateQualifier() As String
        Get
            Return msDTP_DateQualifier
        End Get
        Set(ByVal Value As String)
            'Date Qualifier
            msDTP_DateQualifier = Value
        End Set
    End Property

    Private msDTP_DateFormat As String
    Public Property DTP_DateFormat() As String
        Get
            Return msDTP_DateFormat
        End Get
        Set(ByVal Value As String)
            'Date Format
            msDTP_DateFormat = Value
        End Set
    End Property


    ''' <summary>
    ''' Named dates are stored as given, with no format check. This getter uses the assign-to-name
    ''' form, which returns the same value as Return.
    ''' </summary>
    Private msAccidentDate As String
    Public Property AccidentDate() As String
        Get
            AccidentDate = msAccidentDate
        End Get

        Set(ByVal Value As String)
            msAccidentDate = Value
        End Set
    End Property

    ''' <summary>
    ''' The period text is kept whole; nothing splits a range into start and end dates.
    ''' </summary>
    Private msDTP_DateTimePeriod As String
    Public Property DTP_DateTimePeriod() As String
        Get
            Return msDTP_DateTimePeriod
        End Get
        Set(ByVal Value As String)
            'Date Time Period
            msDTP_DateTimePeriod = Value
        End Set
    End Property

    Private msLastMenstrualDate As String
    Public Property LastMenstrualDate() As String
        Get
            LastMenstrualDate = msLastMenstrualDate
        End Get

        Set(ByVal Value As String)
            msLastMenstrualDate = Value
        End Set
    End Property
    Private msEstimatedBirthDate As String
    Public Property EstimatedBirthDate() As String
        Get
            EstimatedBirthDate = msEstimatedBirthDate
        End Get

        Set(ByVal Value As String)
            msEstimatedBirthDate = Value
        End Set
    End Property

    Private msOnsetOfIllnessDate As String
    Public Property OnsetOfIllnessDate() As String
        Get
            OnsetOfIllnessDate = msOnsetOfIllnessDate
        End Get
        Set(ByVal Value As String)
            msOnsetOfIllnessDate = Value
        End Set
    End Property

    Private msEventDate As String
    Public Property EventDate() As String
        Get
            EventDate = msEventDate
        End Get

        Set(ByVal Value As String)
            msEventDate = Value
        End Set
    End Property
    Private msAdmissionDate As String
    Public Property AdmissionDate() As String
        Get
            AdmissionDate = msAdmissionDate
        End Get

        Set(ByVal Value As String)
            msAdmissionDate = Value
        End Set
    End Property

    Private msDischargeDate As String
    Public Property DischargeDate() As String
        Get
            DischargeDate = msDischargeDate
        End Get

        Set(ByVal Value As String)
            msDischargeDate = Value
        End Set
    End Property

    Private msSurgeryDate As String
    Public Property SurgeryDate() As String
        Get
            SurgeryDate = msSurgeryDate
        End Get

        Set(ByVal Value As String)
            msSurgeryDate = Value
        End Set
    End Property

    ''' <summary>
    ''' The three certification dates are independent strings. Nothing here checks that the issue,
    ''' effective and expiration values fall in any order.
    ''' </summary>
    Private msCertificationIssueDate As String
    Public Property CertificationIssueDate() As String
        Get
            Return msCertificationIssueDate
        End Get

        Set(ByVal Value As String)
            msCertificationIssueDate = Value
        End Set
    End Property

    Private msCertificationExpirationDate As String
    Public Property CertificationExpirationDate() As String
        Get
            Return msCertificationExpirationDate
        End Get

        Set(ByVal Value As String)
            msCertificationExpirationDate = Value
        End Set
    End Property

    Private msCertificationEffectiveDate As String
    Public Property CertificationEffectiveDate() As String
        Get
            Return msCertificationEffectiveDate
        End Get

        Set(ByVal Value As String)
            msCertificationEffectiveDate = Value
        End Set
    End Property

    Private msServicesReviewRequestDate As String
    Public Property ServicesReviewRequestDate() As String
        Get
            Return msServicesReviewRequestDate
        End Get

        Set(ByVal Value As String)
            msServicesReviewRequestDate = Value
        End Set
    End Property

    ''' <summary>
    ''' Separate from DTP_DateTimePeriod, so reading one does not show a value assigned only to the
    ''' other.
    ''' </summary>
    Private msServiceDate As String
    Public Property ServiceDate() As String
        Get
            Return msServiceDate
        End Get

        Set(ByVal Value As String)
            msServiceDate = Value
        End Set
    End Property


    'TRN Segment Variables
    '*********************
    '===============================================================================
    Private mbTRN_Found As Boolean
    ''' <summary>
    ''' Flag for the TRN group. It is False until assigned and does not follow TraceCount.
    ''' </summary>
    Public Property TRN_Found() As Boolean
        Get
            TRN_Found = mbTRN_Found
        End Get

        Set(ByVal Value As Boolean)
            mbTRN_Found = Value
        End Set
    End Property


    'Trace Type Code
    Private msTraceTypeCode(2) As String
    ''' <summary>
    ''' Three slots, 0 through 2. Reading uses iIndex, but writing ignores iIndex and uses
    ''' miTRN_Count, the value of TraceCount, as the slot. For example, with TraceCount at 1,
    ''' assigning TraceTypeCode(0) = "X" stores "X" in slot 1, so TraceTypeCode(1) returns it and
    ''' TraceTypeCode(0) is unchanged.
    ''' </summary>
    Public Property TraceTypeCode(ByVal iIndex As Short) As String
        Get
            TraceTypeCode = msTraceTypeCode(iIndex)
        End Get

        Set(ByVal Value As String)
            msTraceTypeCode(miTRN_Count) = Value
        End Set
    End Property

    'Trace Reference Number
    '================================================================
    '*****************************************************
    'NAME: TRN02 Reference Identification
    Private msTraceRefIdentification1(2) As String
    ''' <summary>
    ''' Same write rule as TraceTypeCode: the setter stores at TraceCount's slot, and iIndex chooses
    ''' the slot only when reading.
    ''' </summary>
    Public Property TraceRefIdentification1(ByVal iIndex As Short) As String
        Get
            TraceRefIdentification1 = msTraceRefIdentification1(iIndex)
        End Get

        Set(ByVal Value As String)
            msTraceRefIdentification1(miTRN_Count) = Value
        End Set
    End Property


    'NAME: TRN03 Originating Company Identifier
    Private msTraceOrigCompany(2) As String
    ''' <summary>
    ''' Same three-slot layout and write rule as the other trace arrays. A TraceCount outside 0
    ''' through 2 makes this setter throw IndexOutOfRangeException.
    ''' </summary>
    Public Property TraceOrigCompany(ByVal iIndex As Short) As String
        Get
            TraceOrigCompany = msTraceOrigCompany(iIndex)
        End Get

        Set(ByVal Value As String)
            msTraceOrigCompany(miTRN_Count) = Value
        End Set
    End Property
    '*****************************************************
    Private msTraceRefIdentification2(2) As String
    ''' <summary>
    ''' Fourth trace array, written at TraceCount like the others, so all four values assigned while
    ''' TraceCount is unchanged end up in the same slot.
    ''' </summary>
    Public Property TraceRefIdentification2(ByVal iIndex As Short) As String
        Get
            TraceRefIdentification2 = msTraceRefIdentification2(iIndex)
        End Get

        Set(ByVal Value As String)
            msTraceRefIdentification2(miTRN_Count) = Value
        End Set
    End Property

    ''' <summary>
    ''' Serves both as the TRN count and as the write slot for all four trace arrays. It is declared
    ''' after the properties that use it, which Visual Basic allows for fields.
    ''' </summary>
    Private miTRN_Count As Short
    ''' <summary>
    ''' Exposes miTRN_Count under a different name. One order that fills two TRN entries: set
    ''' TraceCount to 0, assign the trace values, set it to 1, then assign again. TraceCount then
    ''' reads 1 unless it is set once more.
    ''' </summary>
    Public Property TraceCount() As Short
        Get
            TraceCount = miTRN_Count
        End Get

        Set(ByVal Value As Short)
            miTRN_Count = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets the REF cursor and the five numeric counters to zero, which are also their default
    ''' values as fields. CR2_Count, a String, and miLevel are not touched. Array slots, flags and
    ''' text fields stay Nothing or False, and no Collection is created for colMITAREXRefProcedure.
    ''' </summary>
    Public Sub New()
        ' With the cursor at 0, REF values assigned before any CurrentRef call go to slot 0.
        miCurrentRef = 0
        miREF_Count = 0
        ' With miTRN_Count at 0, trace values assigned before TraceCount is set go to slot 0 of
        ' each trace array.
        miTRN_Count = 0
        miAAA_Count = 0
        miHI_Count = 0
        miPWK_Count = 0
    End Sub

End Class
