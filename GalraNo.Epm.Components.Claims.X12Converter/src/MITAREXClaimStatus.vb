' Parses an X12 claim status response, passed in as one string, into class fields and then writes
' those fields out as an XML document through NGEPMCXMLFile. ConvertResponse cleans the data and
' cuts it into segments at the segment terminator. It hands each segment to fTakeApartRecord,
' which dispatches on the segment ID to a parser. The parser fills single fields (names, IDs,
' birth date, gender) by the current HL level, or fills the working claim-status and line-item
' structures. TRN, STC, SVC and SE decide when a working structure is copied into the 1-based
' arrays aClaimStatusInfo and maLineItem, and each line item carries the index of the claim row it
' belongs to. The delimiters start at defaults and change when the ISA segment is parsed, so
' segment order matters, and GetResponseFile reads the parsed state afterwards to build the XML.
Option Explicit On

Imports GalraNo.Epm.Components.Claims.X12Converter.modX12Converter 'Friend functions from the X-12 Converter module
Imports VB = Microsoft.VisualBasic

''' <summary>
''' One instance holds the state of one parse, and no method here resets it, so a second
''' ConvertResponse on the same object keeps the counters, arrays and names left by the first and
''' adds to them.
''' </summary>
Public Class MITAREXClaimStatus

    'Structures
    Public Structure tLineItem
        ''' <summary>
        ''' Set by fTakeApartSVCRecord to miClaimStatusInfo at the moment the SVC is read, which is
        ''' the slot the current claim row occupies or will occupy in aClaimStatusInfo.
        ''' fGetLineItemInformationXML compares it with the row index to place the line under its
        ''' claim.
        ''' </summary>
        Dim ClaimStatusInfoId As Integer 'Used to tie the LineItem to its ClaimStatusInfo
        Dim liControlNumber As String 'REF FJ - Line Item Control Number
        Dim liServiceLineDate As String 'DTP 472 - Service Line Date
        Dim liIndustryCode1 As String
        Dim liIndustryCode1Definition As String
        Dim liIndustryCode2 As String
        Dim liIndustryCode2Definition As String
        Dim liIndustryCode3 As String
        Dim liIndustryCode3Definition As String
        Dim liIndustryCode4 As String
        Dim liIndustryCode4Definition As String
        Dim liIndustryCode5 As String
        Dim liIndustryCode5Definition As String
        Dim liIndustryCode6 As String
        Dim liIndustryCode6Definition As String
        Dim liLocationIdentifierCode1 As String
        Dim liLocationIdentifierCode2 As String
        Dim liLocationIdentifierCode3 As String
        ''' <summary>
        ''' Filled from the first two characters of SVC01, and its definition is looked up from it
        ''' through TranslateServiceIdQualifier.
        ''' </summary>
        Dim liServiceIdQualifier As String
        Dim liServiceIdQualifierDefinition As String
        Dim liServiceId As String
        Dim liServiceChargeAmount As String
        Dim liStatusInformationEffectiveDate As String
        Dim liChargeAmount As String
        Dim liProviderPaymentAmount As String
        Dim liServiceProviderPaymentAmount As String
        Dim liRevenueCode As String
        Dim liUnitsOfServiceCount As String
        Dim liFreeFormMessage As String 'Free-form text

    End Structure

    ''' <summary>
    ''' One row of claim-level status. A new row starts at each TRN with trace type 2 and at each
    ''' further STC for the same claim, and REF and DTP 232 values go into whichever row is current.
    ''' </summary>
    Public Structure tClaimStatusInfo
        Dim csBillingType As String 'REF BLT - Claim Billing Type
        Dim csCheckIssueDate As String
        Dim csCheckNumber As String
        Dim csClaimPaymentAmount As String
        Dim csClaimStatementPeriodStart As String 'DTP 232
        Dim csIndustryCode1 As String
        Dim csIndustryCode1Definition As String
        Dim csIndustryCode2 As String
        Dim csIndustryCode2Definition As String
        Dim csIndustryCode3 As String
        Dim csIndustryCode3Definition As String
        Dim csIndustryCode4 As String
        Dim csIndustryCode4Definition As String
        Dim csIndustryCode5 As String
        Dim csIndustryCode5Definition As String
        Dim csIndustryCode6 As String
        Dim csIndustryCode6Definition As String
        Dim csLocationIdentifierCode1 As String
        Dim csLocationIdentifierCode2 As String
        Dim csLocationIdentifierCode3 As String
        Dim csMedicalRecordIdentificationNumber As String 'REF EA - Medical Record Identification Number
        Dim csPayersClaimNumber As String 'REF 1K - Payer's Claim Number
        Dim csPaymentDate As String
        Dim csPaymentMethod As String
        Dim csStatusInformationEffectiveDate As String
        Dim csTotalClaimChargeAmount As String
        Dim csTraceNumber As String 'Trace Number: Referenced Transaction Trace Number
        Dim csFreeFormMessage As String 'Free-form text
        ''' <summary>
        ''' True once the row's REF values (1K, BLT, EA) are settled. fTakeApartREFRecord copies the
        ''' current REF values only into saved rows still marked False, and TRN sets the flag before
        ''' saving a finished claim, so REF segments of later claims leave that row alone.
        ''' </summary>
        Dim bQualifiersUpdated As Boolean
    End Structure

    ''' <summary>
    ''' The HL level the parser is in. fTakeApartHLRecord sets it from HL03, and the NM1 and DMG
    ''' parsers read it to decide whose name, ID, birth date and gender a segment fills.
    ''' </summary>
    Private Enum HierarchicalLevelEnum
        LevelPayer = 1
        LevelRequester = 2
        LevelSubscriber = 3
        LevelDependent = 4
        LevelServiceProvider = 5
    End Enum
    'Private members of the class
    Private bServiceLine As Boolean
    ''' <summary>
    ''' Count of SVC segments read so far, which is also the 1-based slot in maLineItem where
    ''' moLineItem is stored when it is saved. A value of 0 means there are no line items.
    ''' </summary>
    Private miLineItem As Integer
    ''' <summary>
    ''' Saved line items, boxed tLineItem values in slots 1 to miLineItem; slot 0 is never written.
    ''' </summary>
    Private maLineItem() As Object
    ''' <summary>
    ''' Counter for claim rows. After a TRN or a further STC it holds the slot number of the working
    ''' row moClaimStatusInfo, which the next save writes into.
    ''' </summary>
    Private miClaimStatusInfo As Integer
    ''' <summary>
    ''' The line item being built from the latest SVC and the STC, REF FJ and DTP 472 segments after
    ''' it.
    ''' </summary>
    Private moLineItem As tLineItem
    ''' <summary>
    ''' The claim row being built; it is copied into aClaimStatusInfo by TRN, by a further STC and
    ''' by SE.
    ''' </summary>
    Private moClaimStatusInfo As tClaimStatusInfo
    ''' <summary>
    ''' The three delimiters used by every parser. New sets defaults and the ISA segment overwrites
    ''' them, so any segment read before the ISA is split with the defaults.
    ''' </summary>
    Private msElementSeparator As String
    Private msSegmentTerminator As String
    Private msComponentElementSeparator As String
    Private alLineItem() As Object
    ''' <summary>
    ''' Saved claim rows, boxed tClaimStatusInfo values from slot 1 upward. The array stays Nothing
    ''' until the first row is saved, which fGetClaimStatusInformationXML checks before looping.
    ''' </summary>
    Private aClaimStatusInfo() As Object
    Private iServiceLine As Short
    Private sTransactionId As String
    ''' <summary>
    ''' Read only by ConvertResponse, after all segments are parsed, to decide whether the XML is
    ''' built and whether it is returned.
    ''' </summary>
    Private lResponseType As Integer
    Private sTransactionCreationDate As String
    Private sTransactionCreationTime As String
    Private sTransactionType As String
    Private sImplementationConventionReference As String
    Private bErrorProcessingRequest As Boolean
    ''' <summary>
    ''' TRN02 of the latest TRN whose trace type is 2, copied into each new claim row as its trace
    ''' number.
    ''' </summary>
    Private sTransactionTraceNumber As String
    ''' <summary>
    ''' Set True by a subscriber-level NM1 whose entity code is QC and set False by any
    ''' dependent-level NM1. Decides whose name, gender and birth date are written as the patient.
    ''' </summary>
    Private bSubscriberIsPatient As Boolean

    Public Sub New()
        MyBase.New()
        ' These defaults apply until the ISA segment is read. The ISA itself is cut from the
        ' data with the terminator found at its fixed position 106.
        msComponentElementSeparator = ":"
        msSegmentTerminator = "~"
        msElementSeparator = "*"
        ' Starting False sends any STC read before the first SVC to the claim-level parser.
        bServiceLine = False
    End Sub

    'Properties
    Public Property ErrorProcessingRequest() As Boolean
        '*********************************************************************************
        'Properties: ErrorProcessingRequest
        'Parameters: None
        'Returns:    Boolean
        'Description:This property remembers when a XML transaction's information is translated from X12 and includes an error
        '*********************************************************************************
        Get
            ErrorProcessingRequest = bErrorProcessingRequest
        End Get
        Set(ByVal Value As Boolean)
            bErrorProcessingRequest = Value
        End Set
    End Property

    Public Property TransactionType() As String
        '*********************************************************************************
        'Properties: TransactionType
        'Parameters: None
        'Returns:    String
        'Description:This property holds the transaction set identifier code taken from the ST segment
        '*********************************************************************************
        Get
            TransactionType = sTransactionType
        End Get
        Set(ByVal Value As String)
            sTransactionType = Value
        End Set
    End Property

    Public Property TransactionId() As String
        '*********************************************************************************
        'Properties: TransactionId
        'Parameters: None
        'Returns:    String
        'Description:This property holds the transaction id used in the interface file processing
        '*********************************************************************************
        Get
            TransactionId = sTransactionId
        End Get
        Set(ByVal Value As String)
            sTransactionId = Value
        End Set
    End Property

    Public Property ResponseType() As Integer
        '*********************************************************************************
        'Properties: ResponseType
        'Parameters: None
        'Returns:    Integer
        'Description:This property holds the type of X12 file to be converted
        'If ResponseType is 0 or 3 the XML Response document is returned
        'If ResponseType is 1 the XML Response document is built but not returned
        'If ResponseType is 2 no XML document is built
        '*********************************************************************************
        Get
            ResponseType = lResponseType
        End Get
        Set(ByVal Value As Integer)
            lResponseType = Value
        End Set
    End Property

    Public Property TransactionCreationDate() As String
        '*********************************************************************************
        'Properties: TransactionCreationDate
        'Parameters: None
        'Returns:    String
        'Description:This property holds the date the transaction is created
        '*********************************************************************************
        Get
            TransactionCreationDate = sTransactionCreationDate
        End Get
        Set(ByVal Value As String)
            sTransactionCreationDate = Value
        End Set
    End Property

    Public Property TransactionCreationTime() As String
        '*********************************************************************************
        'Properties: TransactionCreationTime
        'Parameters: None
        'Returns:    String
        'Description:This property holds the time the transaction is created
        '*********************************************************************************
        Get
            TransactionCreationTime = sTransactionCreationTime
        End Get
        Set(ByVal Value As String)
            sTransactionCreationTime = Value
        End Set
    End Property

    Private RequestErrorsCollection As Collection
    Private sPayerName As String
    Private sPayerIdDefinition As String
    Private sPayerIdQualifier As String
    Private sPayerId As String
    Private sRequesterName As String
    Private sRequesterFirstName As String
    Private sRequesterMiddleName As String
    Private sRequesterIdDefinition As String
    Private sRequesterIdQualifier As String
    Private sRequesterId As String
    Private sProviderName As String
    Private sProviderFirstName As String
    Private sProviderMiddleName As String
    Private sProviderIdDefinition As String
    Private sProviderIdQualifier As String
    Private sProviderId As String
    Private sSubscriberName As String
    Private sSubscriberFirstName As String
    Private sSubscriberMiddleName As String
    Private sSubscriberIdQualifier As String
    Private sSubscriberIdDefinition As String
    Private sSubscriberId As String
    Private sSubscriberBirthDay As String
    Private sSubscriberGender As String
    Private sDependentName As String
    Private sDependentFirstName As String
    Private sDependentMiddleName As String
    Private sDependentBirthDay As String
    Private sDependentGender As String
    Private sDependentAddress As String
    Private sDependentIdQualifier As String
    Private sDependentIdDefinition As String
    Private sDependentId As String
    ''' <summary>
    ''' Starts at 0, which is no member of the enum, so NM1 and DMG segments read before any HL
    ''' match no case and store nothing.
    ''' </summary>
    Private HierarchicalLevelMode As HierarchicalLevelEnum
    Private sServiceLineItemControlNumber As String
    ''' <summary>
    ''' Filled from the IEA control number and written out as Transaction_Id, so it stays empty in
    ''' the XML when the data has no IEA segment.
    ''' </summary>
    Private sClearinghouseTransactionReferenceNumber As String
    Private s277File As String

    ''' <summary>
    ''' The ByRef argument is only read: all trimming and cutting work on a local copy, so the
    ''' caller's string is left as it was.
    ''' </summary>
    Public Function ConvertResponse(ByRef sResponseFile As String) As Xml.XmlDocument
        '*********************************************************************************
        'Function:   ConvertResponse ByRef (in/out) String
        'Parameters: 
        'Returns:    XmlDocument
        'Description: Convert a X-12 claim status response file to a XML response document
        '*********************************************************************************
        'Local variables
        Dim lLenLocation As Integer
        Dim sResponseFileLocal As String
        'Procedure
        ConvertResponse = Nothing

        'Make a copy of the file data
        sResponseFileLocal = sResponseFile

        'Cut the data off at the first null character
        If InStr(sResponseFileLocal, vbNullChar) <> 0 Then
            ' Everything from the first null character on is dropped, so "ABC" followed by a null
            ' and "XYZ" is parsed as "ABC" alone.
            sResponseFileLocal = Left(sResponseFileLocal, InStr(sResponseFileLocal, vbNullChar) - 1)
        End If
        sResponseFileLocal = Trim(sResponseFileLocal)
        ' Only the two-character CR LF pair is removed; a lone CR or LF stays in the data and
        ' becomes part of the next segment's text.
        sResponseFileLocal = Replace(sResponseFileLocal, vbCrLf, "")

        'Take the segment terminator from the fixed-width ISA
        If UCase(Left(sResponseFileLocal, 3)) = "ISA" AndAlso Len(sResponseFileLocal) >= 106 Then
            ' The fixed-width ISA puts the segment terminator at character 106, so it can be read
            ' before any segment is split. Data not starting with ISA, or shorter than 106
            ' characters, keeps the default terminator.
            msSegmentTerminator = Mid(sResponseFileLocal, 106, 1)
        End If

        'Make sure the data ends with a segment terminator
        If Right(sResponseFileLocal, 1) <> msSegmentTerminator Then
            ' Adding a final terminator lets the loop below find an end for the last segment as
            ' well.
            sResponseFileLocal = sResponseFileLocal & msSegmentTerminator
        End If

        'Take apart one segment at a time
        System.Windows.Forms.Application.DoEvents()
        Do While Len(sResponseFileLocal) <> 0
            ' Each pass cuts off one segment including its terminator. For example,
            ' "ST*277*0001~SE*2*0001" is first given a final "~", then yields "ST*277*0001~" and
            ' then "SE*2*0001~", after which the remainder is empty and the loop ends.
            lLenLocation = InStr(sResponseFileLocal, msSegmentTerminator)
            Dim sDataSegment As String
            sDataSegment = Left(sResponseFileLocal, lLenLocation)
            sResponseFileLocal = Mid(sResponseFileLocal, lLenLocation + 1)
            Call fTakeApartRecord(sDataSegment)

        Loop

        ' The whole file is parsed whatever the type. For 0 and 3 the XML is built and returned;
        ' for 1 it is built and thrown away; for any other value, 2 included, nothing is built and
        ' the result stays Nothing.
        Select Case ResponseType
            Case 0, 3
                'Responses and Errors/Rejects files
                ConvertResponse = GetResponseFile()
            Case 1
                'Errors/Rejects file only
                Call GetResponseFile()
        End Select

    End Function

    ''' <summary>
    ''' Used when TRN starts a new claim. It blanks the values and the REF flag of the working row
    ''' but leaves the code definitions, which change only when a later STC sets the matching code.
    ''' </summary>
    Private Sub sClearMyClaimStatusInfo()
        '*********************************************************************************
        ' Description:
        ' Clear structure used to hold a unique set of claim status values
        '*********************************************************************************

        moClaimStatusInfo.csBillingType = String.Empty 'REF BLT
        moClaimStatusInfo.csCheckIssueDate = String.Empty
        moClaimStatusInfo.csCheckNumber = String.Empty
        moClaimStatusInfo.csClaimPaymentAmount = String.Empty
        moClaimStatusInfo.csClaimStatementPeriodStart = String.Empty
        moClaimStatusInfo.csIndustryCode1 = String.Empty
        moClaimStatusInfo.csIndustryCode2 = String.Empty
        moClaimStatusInfo.csIndustryCode3 = String.Empty
        moClaimStatusInfo.csIndustryCode4 = String.Empty
        moClaimStatusInfo.csIndustryCode5 = String.Empty
        moClaimStatusInfo.csIndustryCode6 = String.Empty
        moClaimStatusInfo.csLocationIdentifierCode1 = String.Empty
        moClaimStatusInfo.csLocationIdentifierCode2 = String.Empty
        moClaimStatusInfo.csLocationIdentifierCode3 = String.Empty
        moClaimStatusInfo.csMedicalRecordIdentificationNumber = String.Empty 'REF EA
        moClaimStatusInfo.csPayersClaimNumber = String.Empty 'REF 1K
        moClaimStatusInfo.csPaymentDate = String.Empty
        moClaimStatusInfo.csPaymentMethod = String.Empty
        moClaimStatusInfo.csStatusInformationEffectiveDate = String.Empty
        moClaimStatusInfo.csTotalClaimChargeAmount = String.Empty
        moClaimStatusInfo.csTraceNumber = String.Empty
        moClaimStatusInfo.csFreeFormMessage = String.Empty
        moClaimStatusInfo.bQualifiersUpdated = False
    End Sub

    ''' <summary>
    ''' Used when a further STC arrives for the same claim. It blanks the status values and the flag
    ''' but keeps the trace number, the REF values, the statement period start, the location codes,
    ''' the claim payment amount and the code definitions, so the next row starts with those values.
    ''' </summary>
    Private Sub sClearMySTCInfo()
        moClaimStatusInfo.csCheckIssueDate = String.Empty
        moClaimStatusInfo.csCheckNumber = String.Empty
        moClaimStatusInfo.csIndustryCode1 = String.Empty
        moClaimStatusInfo.csIndustryCode2 = String.Empty
        moClaimStatusInfo.csIndustryCode3 = String.Empty
        moClaimStatusInfo.csIndustryCode4 = String.Empty
        moClaimStatusInfo.csIndustryCode5 = String.Empty
        moClaimStatusInfo.csIndustryCode6 = String.Empty
        moClaimStatusInfo.csPaymentDate = String.Empty
        moClaimStatusInfo.csPaymentMethod = String.Empty
        moClaimStatusInfo.csStatusInformationEffectiveDate = String.Empty
        moClaimStatusInfo.csTotalClaimChargeAmount = String.Empty
        moClaimStatusInfo.csFreeFormMessage = String.Empty
        moClaimStatusInfo.bQualifiersUpdated = False
    End Sub

    ''' <summary>
    ''' Turns an STC07 payment method code into the text written as payment_method. Any other code,
    ''' an empty one included, yields an empty string, so the raw code is not kept.
    ''' </summary>
    Private Function fGetPaymentMethod(ByRef sId As String) As String
        Select Case sId
            Case "ACH"
                fGetPaymentMethod = "Automated Clearing House"
            Case "BOP"
                fGetPaymentMethod = "Financial Institution Option"
            Case "CHK"
                fGetPaymentMethod = "Check"
            Case "FWT"
                fGetPaymentMethod = "Federal Reserve Funds/Wire Transfer"
            Case "NON"
                fGetPaymentMethod = "Non-Payment Data"
            Case Else
                fGetPaymentMethod = String.Empty
        End Select

    End Function


    ''' <summary>
    ''' Reads the first three characters, upper-cased, as the segment ID. The two-letter IDs SE, ST
    ''' and HL are matched together with the current element separator, so a three-letter ID that
    ''' starts with those letters is not taken for them. Any other ID, such as GS, BHT or GE, falls
    ''' through the Select and is ignored.
    ''' </summary>
    Private Function fTakeApartRecord(ByRef sRecord As String) As Boolean
        '*********************************************************************************
        'Function:   fTakeApartRecord ByRef (in/out) String
        'Parameters: 
        'Returns:    Boolean
        'Description: Take a segment of a X-12 response file and hand it to the function for its segment type
        '*********************************************************************************
        'Local variables
        Dim bReturn As Boolean

        Dim sLocalIdentifer As String

        fTakeApartRecord = False

        ' Left on a segment shorter than three characters returns the whole segment, which then
        ' matches no case.
        sLocalIdentifer = VB.Left(sRecord, 3)
        sLocalIdentifer = UCase(sLocalIdentifer)

        Select Case sLocalIdentifer
            ' Compared with the separator current at that moment, so once an ISA sets another
            ' separator the two-letter cases follow it.
            Case "SE" & msElementSeparator
                bReturn = fTakeApartSERecord(sRecord)
                If Not bReturn Then fTakeApartRecord = False
            Case "IEA"
                bReturn = fTakeApartIEARecord(sRecord)
                If Not bReturn Then fTakeApartRecord = False
            Case "ST" & msElementSeparator
                bReturn = fTakeApartSTRecord(sRecord)
                If Not bReturn Then fTakeApartRecord = False
            Case "HL" & msElementSeparator
                bReturn = fTakeApartHLRecord(sRecord)
                If Not bReturn Then fTakeApartRecord = False
            Case "NM1"
                bReturn = fTakeApartNM1Record(sRecord)
                If Not bReturn Then fTakeApartRecord = False
            Case "DMG"
                bReturn = fTakeApartDMGRecord(sRecord)
                If Not bReturn Then fTakeApartRecord = False
            ' A TRN starts a new claim, so STC segments after it are claim-level again until the
            ' next SVC.
            Case "TRN"
                bServiceLine = False
                bReturn = fTakeApartTRNRecord(sRecord)
                If Not bReturn Then fTakeApartRecord = False
            Case "SVC"
                ' Set before parsing so that every STC until the next TRN is taken as service-line
                ' status for this SVC.
                bServiceLine = True
                bReturn = fTakeApartSVCRecord(sRecord)
                If Not bReturn Then fTakeApartRecord = False
            Case "STC"
                ' The same STC layout is stored in two places, so the route depends only on
                ' whether an SVC has been seen since the last TRN.
                If bServiceLine = False Then
                    bReturn = fTakeApartSTCRecord(sRecord)
                    If Not bReturn Then fTakeApartRecord = False
                Else
                    bReturn = fTakeApartServiceLineSTCRecord(sRecord)
                    If Not bReturn Then fTakeApartRecord = False
                End If
            Case "REF"
                bReturn = fTakeApartREFRecord(sRecord)
                If Not bReturn Then fTakeApartRecord = False
            Case "DTP"
                bReturn = fTakeApartDTPRecord(sRecord)
                If Not bReturn Then fTakeApartRecord = False
            ' An ISA of the wrong length raises an error in fTakeApartISARecord. That error is not
            ' caught here or in ConvertResponse, so it reaches the caller and parsing stops.
            Case "ISA"
                bReturn = fTakeApartISARecord(sRecord)
                If Not bReturn Then fTakeApartRecord = False
        End Select
        fTakeApartRecord = True
    End Function

    ''' <summary>
    ''' Reads DTP01 to DTP03 in order and stores DTP03 by its qualifier; DTP02 is read only to step
    ''' past it. Mid from 5 skips "DTP" and its separator. A segment with fewer than three elements
    ''' makes InStr return 0, so Left gets a negative length and throws, and the Catch returns
    ''' False.
    ''' </summary>
    Private Function fTakeApartDTPRecord(ByRef sRecord As String) As Boolean
        'Local variables
        Dim sDateComponent As String
        Dim sFormatQualifier As String
        Dim sDate As String
        'Procedure
        Try
            sRecord = Mid(sRecord, 5)

            'Date / Time Qualifier (DTP01)
            sDateComponent = Left(sRecord, InStr(sRecord, msElementSeparator) - 1)
            sRecord = Mid(sRecord, InStr(sRecord, msElementSeparator) + 1)
            'Date Time Period Format Qualifier (DTP02)
            sFormatQualifier = Left(sRecord, InStr(sRecord, msElementSeparator) - 1)
            sRecord = Mid(sRecord, InStr(sRecord, msElementSeparator) + 1)
            'Date Time Period (DTP03)
            sDate = Left(sRecord, InStr(sRecord, msSegmentTerminator) - 1)
            ' For example, DTP*472*D8*CCYYMMDD~ gives qualifier 472 and the date text CCYYMMDD,
            ' which goes to the working line item, while 232 goes to the current claim row. The
            ' DTP03 text is stored as read, so a range keeps its full text, and any other
            ' qualifier is ignored.
            Select Case sDateComponent
                Case "232"
                    'Claim statement period start
                    moClaimStatusInfo.csClaimStatementPeriodStart = sDate
                Case "472"
                    'Service line date
                    moLineItem.liServiceLineDate = sDate
            End Select

            fTakeApartDTPRecord = True
        Catch ex As Exception
            fTakeApartDTPRecord = False
        End Try
    End Function
    Private Function fTakeApartDMGRecord(ByRef sRecord As String) As Boolean
        '*********************************************************************************
        'Procedure:  Demographic information (DMG)
        'Parameters: 
        'Returns: Boolean 
        'Description: Set birth date and gender based on the HL level
        '*********************************************************************************
        'Local variables
        Dim sDateBirthDay As String
        Dim sGenderCode As String

        sDateBirthDay = String.Empty
        sGenderCode = String.Empty

        'Procedure
        '***** NOTES *****
        'The element delimiter are interpreted as they are encountered
        '*****************

        Try
            'Check for trailing delimiter
            sRecord = Replace(sRecord, msSegmentTerminator, msElementSeparator)

            ' Starting at character 8 skips "DMG", its separator, a two-character DMG01 and the
            ' next separator. In DMG*D8*CCYYMMDD*F~ the text left is CCYYMMDD*F*, giving birth
            ' date CCYYMMDD and gender F.
            sRecord = Mid(sRecord, 8)

            'Date of birth (1251)
            sDateBirthDay = Left(sRecord, InStr(sRecord, msElementSeparator) - 1)
            ' Len plus 2 skips the birth date and its separator; when nothing follows, the jump
            ' leaves the gender empty.
            sRecord = Mid(sRecord, Len(sDateBirthDay) + 2)
            If Len(sRecord) = 0 Then
                GoTo fTakeApartDMGRecordFinish
            End If

            'Code indicating sex of individual (1068)
            sGenderCode = Left(sRecord, InStr(sRecord, msElementSeparator) - 1)

fTakeApartDMGRecordFinish:
            ' Only the subscriber and dependent levels keep these values; a DMG read under any
            ' other level is dropped.
            Select Case HierarchicalLevelMode
                Case HierarchicalLevelEnum.LevelDependent
                    sDependentBirthDay = sDateBirthDay
                    sDependentGender = sGenderCode
                Case HierarchicalLevelEnum.LevelSubscriber
                    sSubscriberBirthDay = sDateBirthDay
                    sSubscriberGender = sGenderCode
            End Select

            fTakeApartDMGRecord = True
        Catch ex As Exception
            fTakeApartDMGRecord = False
        End Try
    End Function


    Private Function fTakeApartTRNRecord(ByRef sRecord As String) As Boolean
        '*********************************************************************************
        'Procedure: Trace number (TRN)
        'Parameters:
        'Returns: Boolean 
        '*********************************************************************************

        Dim iTransactionNumber As Short
        Dim aArray() As String

        'Procedure
        Try
            'Check for trailing delimiter
            sRecord = Replace(sRecord, msSegmentTerminator, "")

            aArray = Split(sRecord, msElementSeparator)

            ' The loop acts only at index 2. A TRN with fewer than three elements therefore
            ' changes nothing, and TRN03 and TRN04 are passed over.
            For iTransactionNumber = 1 To UBound(aArray)
                Select Case iTransactionNumber
                    Case 1 'TRN01- Trace Type Code (1600)
                        'Do nothing
                    Case 2 'TRN02- Reference Identification (127)
                        ' Only trace type 2 in TRN01 starts a new claim row. The first such TRN
                        ' finds the counter at 0, saves nothing, sets the trace number and moves
                        ' the counter to 1. The second saves the working row into slot 1, clears
                        ' it, sets the new trace number and moves the counter to 2. The last row
                        ' is saved later by SE.
                        If aArray(1) = "2" Then
                            sTransactionTraceNumber = aArray(iTransactionNumber)
                            If miClaimStatusInfo > 0 Then
                                ' Marking the finished row before saving it stops later REF
                                ' segments from copying their values into this claim, since the
                                ' REF back-fill touches only rows still marked False.
                                moClaimStatusInfo.bQualifiersUpdated = True
                                ReDim Preserve aClaimStatusInfo(miClaimStatusInfo)
                                aClaimStatusInfo(miClaimStatusInfo) = moClaimStatusInfo
                                Call sClearMyClaimStatusInfo()
                            End If
                            ' Set after the clear, so the new claim's row starts with its own
                            ' trace number.
                            moClaimStatusInfo.csTraceNumber = sTransactionTraceNumber
                        End If
                        miClaimStatusInfo = miClaimStatusInfo + 1
                    Case 3 'TRN03- Originating Company Identifier (509)
                        'Do nothing
                    Case 4 'TRN04- Reference Identification (127)
                        'Do nothing
                End Select
            Next iTransactionNumber

            fTakeApartTRNRecord = True
        Catch ex As Exception
            fTakeApartTRNRecord = False
        End Try

    End Function

    Private Function fTakeApartIEARecord(ByRef sRecord As String) As Boolean
        'Local variables
        Dim sTemp As String
        'Procedure
        Try
            ' Mid from 7 skips "IEA", its separator, a one-digit IEA01 and the next separator,
            ' leaving IEA02 up to the terminator. For example, IEA*1*000000123~ gives 000000123.
            sTemp = Mid(sRecord, 7)
            sClearinghouseTransactionReferenceNumber = Left(sTemp, InStr(sTemp, msSegmentTerminator) - 1)

            fTakeApartIEARecord = True
        Catch ex As Exception
            fTakeApartIEARecord = False
        End Try

    End Function

    Private Function fTakeApartREFRecord(ByRef sRecord As String) As Boolean
        '*********************************************************************************
        'Procedure: This segment is used to update the payer claim number, billing type,
        '           medical record number and line item control number
        'Parameters:
        'Returns: Boolean 
        '*********************************************************************************
        'Local variables
        Dim sQualifierCode As String
        Dim sReferenceId As String
        Dim lIndex As Integer

        Try
            ' Mid from 5 skips "REF" and its separator. REF01 runs to the next separator and REF02
            ' runs to the terminator.
            sRecord = Mid(sRecord, 5)
            'Reference Identification Qualifier (128)
            sQualifierCode = Left(sRecord, InStr(sRecord, msElementSeparator) - 1)
            sRecord = Mid(sRecord, InStr(sRecord, msElementSeparator) + 1)
            'Reference Identification (127)
            sReferenceId = Left(sRecord, InStr(sRecord, msSegmentTerminator) - 1)

            ' 1K, BLT and EA go to the current claim row and FJ to the working line item. Any
            ' other qualifier stores nothing but still runs the back-fill below.
            Select Case sQualifierCode
                Case "1K"
                    'Payer Claim Control Number
                    moClaimStatusInfo.csPayersClaimNumber = sReferenceId
                Case "BLT"
                    'Claim Billing Type
                    moClaimStatusInfo.csBillingType = sReferenceId
                Case "EA"
                    'Medical Record Identification Number
                    moClaimStatusInfo.csMedicalRecordIdentificationNumber = sReferenceId
                Case "FJ"
                    'Line Item Control Number
                    moLineItem.liControlNumber = sReferenceId
            End Select
            ' Back-fill example: with TRN, STC, STC, then REF*1K*X~, the second STC saved the
            ' first status into slot 1 with the flag False. This REF sets 1K on the working row
            ' and marks it, then copies 1K, BLT and EA into slot 1 and marks that row too, so both
            ' statuses carry X.
            moClaimStatusInfo.bQualifiersUpdated = True
            For lIndex = 1 To UBound(aClaimStatusInfo)
                ' Rows saved by TRN are already marked True, so only earlier status rows of the
                ' current claim are changed.
                If aClaimStatusInfo(lIndex).bQualifiersUpdated = False Then
                    aClaimStatusInfo(lIndex).csPayersClaimNumber = moClaimStatusInfo.csPayersClaimNumber 'REF 1K
                    aClaimStatusInfo(lIndex).csBillingType = moClaimStatusInfo.csBillingType 'REF BLT
                    aClaimStatusInfo(lIndex).csMedicalRecordIdentificationNumber = moClaimStatusInfo.csMedicalRecordIdentificationNumber 'REF EA
                    aClaimStatusInfo(lIndex).bQualifiersUpdated = True
                End If
            Next

            fTakeApartREFRecord = True
        Catch ex As Exception
            fTakeApartREFRecord = False
        End Try
    End Function

    Private Function fTakeApartSVCRecord(ByRef sRecord As String) As Boolean
        '*********************************************************************************
        'Procedure: Service line information (SVC)
        'Parameters:
        'Returns: Boolean 
        '*********************************************************************************

        'Procedure
        '***** NOTES *****
        'The element delimiter are interpreted as they are encountered
        '*****************

        Try
            'Save the previous line item
            If miLineItem > 0 Then
                ' The previous SVC's line goes into the slot numbered by the count before it
                ' advances, so the first SVC saves nothing, the n-th saves line n-1, and SE saves
                ' the last line.
                ReDim Preserve maLineItem(miLineItem)
                maLineItem(miLineItem) = moLineItem
                ' A fresh tLineItem stops fields the new SVC does not set, such as the control
                ' number or status codes, from carrying over from the previous line.
                moLineItem = New tLineItem
            End If
            miLineItem = miLineItem + 1
            ' Read after the counter moves, so the line is tied to the claim row current at this
            ' point, including a row started by a further STC.
            moLineItem.ClaimStatusInfoId = miClaimStatusInfo

            'Check for trailing delimiter
            sRecord = Replace(sRecord, msSegmentTerminator, msElementSeparator)

            sRecord = Mid(sRecord, 5)

            'SVC01-1 Product/Service ID Qualifier
            moLineItem.liServiceIdQualifier = Left(sRecord, 2)
            moLineItem.liServiceIdQualifierDefinition = TranslateServiceIdQualifier(moLineItem.liServiceIdQualifier)
            sRecord = Mid(sRecord, 4)

            'SVC01-2 Product/Service ID
            moLineItem.liServiceId = Left(sRecord, InStr(sRecord, msElementSeparator) - 1)
            sRecord = Mid(sRecord, InStr(sRecord, msElementSeparator) + 1)

            'SVC02 Charge Amount
            moLineItem.liChargeAmount = Left(sRecord, InStr(sRecord, msElementSeparator) - 1)
            sRecord = Mid(sRecord, InStr(sRecord, msElementSeparator) + 1)

            'SVC03 Provider Payment Amount
            If Len(sRecord) = 0 Then GoTo fTakeApartSVCRecordFinish
            moLineItem.liProviderPaymentAmount = Left(sRecord, InStr(sRecord, msElementSeparator) - 1)
            sRecord = Mid(sRecord, InStr(sRecord, msElementSeparator) + 1)

            'SVC04 Revenue Code
            If Len(sRecord) = 0 Then GoTo fTakeApartSVCRecordFinish
            moLineItem.liRevenueCode = Left(sRecord, InStr(sRecord, msElementSeparator) - 1)
            sRecord = Mid(sRecord, InStr(sRecord, msElementSeparator) + 1)
            'SVC05 Units of Service Count
            If Len(sRecord) = 0 Then GoTo fTakeApartSVCRecordFinish
            moLineItem.liUnitsOfServiceCount = Left(sRecord, InStr(sRecord, msElementSeparator) - 1)

            fTakeApartSVCRecord = True
        Catch ex As Exception
            fTakeApartSVCRecord = False
        End Try
fTakeApartSVCRecordFinish:

    End Function


    Private Function fTakeApartSTRecord(ByRef sRecord As String) As Boolean
        '*********************************************************************************
        'Procedure:  Transaction Set Header
        'Parameters: 
        'Returns: Boolean 
        '*********************************************************************************

        'Procedure
        Try
            ' ST01 is read as the three characters after "ST" and its separator; ST02 is not kept.
            TransactionType = Mid(sRecord, 4, 3)
            ' ST03, the implementation convention reference (the version, as 005010X212), where the
            ' segment has one.
            Dim aElements() As String = Split(Left(sRecord, InStr(sRecord, msSegmentTerminator) - 1), msElementSeparator)
            ' ST03 is kept only when the segment has at least four elements after the terminator
            ' is cut off.
            If UBound(aElements) >= 3 Then sImplementationConventionReference = aElements(3)

            fTakeApartSTRecord = True
        Catch ex As Exception
            fTakeApartSTRecord = False
        End Try
    End Function


    ''' <summary>
    ''' Public, so it can be called again after ConvertResponse to build the XML from the same
    ''' parsed state. The transaction block is always written before the claim blocks.
    ''' </summary>
    Public Function GetResponseFile() As Xml.XmlDocument
        '*********************************************************************************
        'Function:   GetResponseFile
        'Parameters: 
        'Returns:    XmlDocument
        'Description Fills the XML file with data taken from the X-12 claim status response
        '*********************************************************************************
        'Local variables
        Dim sXMLErrors As String = String.Empty
        Dim oDataFile As NGEPMCXMLFile

        Try
            '-------------
            'start XML file
            '-------------
            oDataFile = New NGEPMCXMLFile

            'Create a new Claim Status XML file
            If oDataFile.CreateNew = False Then
                Err.Raise(vbObjectError, , "Unable to initialize XML reponse file object")
                GetResponseFile = Nothing
                Exit Function
            End If

            Call fGetTransactionInformationXML(oDataFile)

            Call fGetClaimStatusInformationXML(oDataFile)

            ' Document is read from the file object before the Finally drops the local reference.
            GetResponseFile = oDataFile.Document

        Finally
            oDataFile = Nothing
        End Try
    End Function

    Private Function fGetTransactionInformationXML(ByRef XML As NGEPMCXMLFile) As Boolean
        '*********************************************************************************
        'Procedure: Gets the transaction information from the class variables and writes it to the XML
        ' Parameters:
        '           ByRef XML As NGEPMCXMLFile - XML file class where XML is to be written
        'Returns:    Boolean 
        '*********************************************************************************
        'Local variables
        Dim sFullName As String

        fGetTransactionInformationXML = False

        ' The records are written in the order of these calls, so moving a call moves its element
        ' in the XML.
        XML.CreateRoot("Transaction_Information")
        XML.CreateRecord("Transaction_Id", sClearinghouseTransactionReferenceNumber, 0)
        ' ST is written with a single-space value so that ST03 can hang under it as a child.
        XML.CreateRecord("ST", " ", 0)
        XML.CreateRecordChild("ST03", sImplementationConventionReference)
        XML.CreateRecord("Payer", sPayerName, 0)
        ' Len used as the condition writes an identification element only when that party's NM109
        ' was non-empty. The name records themselves are always written, even when empty.
        If Len(sPayerId) Then
            XML.CreateRecord("Payer_Identification", " ", 0)
            XML.CreateRecordChild("qualifier", sPayerIdQualifier)
            XML.CreateRecordChild("definition", sPayerIdDefinition)
            XML.CreateRecordChild("value", sPayerId)
        End If

        ' fMakeFullName gets last or organization name, middle name and first name in that order.
        sFullName = fMakeFullName(sRequesterName, sRequesterMiddleName, sRequesterFirstName)
        XML.CreateRecord("Requester", sFullName, 0)
        If Len(sRequesterId) Then
            XML.CreateRecord("Requester_Identification", " ", 0)
            XML.CreateRecordChild("qualifier", sRequesterIdQualifier)
            XML.CreateRecordChild("definition", sRequesterIdDefinition)
            XML.CreateRecordChild("value", sRequesterId)
        End If

        sFullName = fMakeFullName(sProviderName, sProviderMiddleName, sProviderFirstName)
        XML.CreateRecord("Service_Provider", sFullName, 0)
        If Len(sProviderId) Then
            XML.CreateRecord("Provider_Identification", " ", 0)
            XML.CreateRecordChild("qualifier", sProviderIdQualifier)
            XML.CreateRecordChild("definition", sProviderIdDefinition)
            XML.CreateRecordChild("value", sProviderId)
        End If

        sFullName = fMakeFullName(sSubscriberName, sSubscriberMiddleName, sSubscriberFirstName)
        XML.CreateRecord("Subscriber", sFullName, 0)
        If Len(sSubscriberId) Then
            XML.CreateRecord("Subscriber_Identification", " ", 0)
            XML.CreateRecordChild("qualifier", sSubscriberIdQualifier)
            XML.CreateRecordChild("definition", sSubscriberIdDefinition)
            XML.CreateRecordChild("value", sSubscriberId)
        End If

        ' In the Else branch sFullName still holds the subscriber name built just above, so the
        ' patient there is the subscriber. This works only while the subscriber block runs first.
        If bSubscriberIsPatient = False Then
            sFullName = fMakeFullName(sDependentName, sDependentMiddleName, sDependentFirstName)
            XML.CreateRecord("Patient", sFullName, 0)
            XML.CreateRecord("Patient_Gender", sDependentGender, 0)
            XML.CreateRecord("Patient_Birth_Date", sDependentBirthDay, 0)
        Else
            XML.CreateRecord("Patient", sFullName, 0)
            XML.CreateRecord("Patient_Gender", sSubscriberGender, 0)
            XML.CreateRecord("Patient_Birth_Date", sSubscriberBirthDay, 0)
        End If

        fGetTransactionInformationXML = True
    End Function

    Private Function fGetClaimStatusInformationXML(ByRef XML As NGEPMCXMLFile) As Boolean
        '*********************************************************************************
        'Procedure: Gets the claim status information from the class variables and writes it to the XML
        ' Parameters:
        '           ByRef XML As NGEPMCXMLFile - XML file class where XML is to be written
        'Returns:    Boolean 
        '*********************************************************************************
        'Local variables
        Dim iCount As Integer

        fGetClaimStatusInformationXML = False

        ' The array stays Nothing when no claim row was ever saved; then no claim block is written
        ' and True is returned.
        If aClaimStatusInfo Is Nothing = True Then
            fGetClaimStatusInformationXML = True
            GoTo fGetClaimStatusInformationXMLFinish
        End If

        ' Rows run from 1, slot 0 being unused, and each row gets its own Claim_Status_Information
        ' root followed by its line items.
        For iCount = 1 To UBound(aClaimStatusInfo)

            'Start Claim Status Information
            XML.CreateRoot("Claim_Status_Information")

            XML.CreateRecord("referenced_transaction_trace_number", aClaimStatusInfo(iCount).csTraceNumber, 0)
            ' Each of the three status blocks is written only when its category code is non-empty:
            ' codes 1 and 2 come from STC01, codes 3 and 4 from STC10, and codes 5 and 6 from
            ' STC11. The category and status codes appear twice, under two tag names.
            If Len(aClaimStatusInfo(iCount).csIndustryCode1) Then
                XML.CreateRecord("health_care_claim_status", " ", 0)
                XML.CreateRecordChild("category_code", aClaimStatusInfo(iCount).csIndustryCode1)
                XML.CreateRecordChild("category_definition", aClaimStatusInfo(iCount).csIndustryCode1Definition)
                XML.CreateRecordChild("code", aClaimStatusInfo(iCount).csIndustryCode2)
                XML.CreateRecordChild("definition", aClaimStatusInfo(iCount).csIndustryCode2Definition)
                XML.CreateRecordChild("location", aClaimStatusInfo(iCount).csLocationIdentifierCode1)
                XML.CreateRecordChild("claim_status_cat_cd", aClaimStatusInfo(iCount).csIndustryCode1)
                XML.CreateRecordChild("claim_status_cd", aClaimStatusInfo(iCount).csIndustryCode2)
            End If

            ' These plain records are always written, empty or not, so every claim block has the
            ' same elements.
            XML.CreateRecord("status_information_effective_date", aClaimStatusInfo(iCount).csStatusInformationEffectiveDate, 0)
            XML.CreateRecord("total_claim_charge_amount", aClaimStatusInfo(iCount).csTotalClaimChargeAmount, 0)
            XML.CreateRecord("claim_payment_amount", aClaimStatusInfo(iCount).csClaimPaymentAmount, 0)
            XML.CreateRecord("payment_date", aClaimStatusInfo(iCount).csPaymentDate, 0)
            XML.CreateRecord("payment_method", aClaimStatusInfo(iCount).csPaymentMethod, 0)
            XML.CreateRecord("check_issue_date", aClaimStatusInfo(iCount).csCheckIssueDate, 0)
            XML.CreateRecord("check_number", aClaimStatusInfo(iCount).csCheckNumber, 0)
            If Len(aClaimStatusInfo(iCount).csIndustryCode3) Then
                XML.CreateRecord("health_care_claim_status", " ", 0)
                XML.CreateRecordChild("category_code", aClaimStatusInfo(iCount).csIndustryCode3)
                XML.CreateRecordChild("category_definition", aClaimStatusInfo(iCount).csIndustryCode3Definition)
                XML.CreateRecordChild("code", aClaimStatusInfo(iCount).csIndustryCode4)
                XML.CreateRecordChild("definition", aClaimStatusInfo(iCount).csIndustryCode4Definition)
                XML.CreateRecordChild("location", aClaimStatusInfo(iCount).csLocationIdentifierCode2)
                XML.CreateRecordChild("claim_status_cat_cd", aClaimStatusInfo(iCount).csIndustryCode3)
                XML.CreateRecordChild("claim_status_cd", aClaimStatusInfo(iCount).csIndustryCode4)
            End If

            If Len(aClaimStatusInfo(iCount).csIndustryCode5) Then
                XML.CreateRecord("health_care_claim_status", " ", 0)
                XML.CreateRecordChild("category_code", aClaimStatusInfo(iCount).csIndustryCode5)
                XML.CreateRecordChild("category_definition", aClaimStatusInfo(iCount).csIndustryCode5Definition)
                XML.CreateRecordChild("code", aClaimStatusInfo(iCount).csIndustryCode6)
                XML.CreateRecordChild("definition", aClaimStatusInfo(iCount).csIndustryCode6Definition)
                XML.CreateRecordChild("location", aClaimStatusInfo(iCount).csLocationIdentifierCode3)
                XML.CreateRecordChild("claim_status_cat_cd", aClaimStatusInfo(iCount).csIndustryCode5)
                XML.CreateRecordChild("claim_status_cd", aClaimStatusInfo(iCount).csIndustryCode6)
            End If

            XML.CreateRecord("payers_claim_number", aClaimStatusInfo(iCount).csPayersClaimNumber, 0)
            XML.CreateRecord("billing_type", aClaimStatusInfo(iCount).csBillingType, 0)
            XML.CreateRecord("medical_record_identification_number", aClaimStatusInfo(iCount).csMedicalRecordIdentificationNumber, 0)
            XML.CreateRecord("text_message", aClaimStatusInfo(iCount).csFreeFormMessage, 0)
            XML.CreateRecord("claim_statement_period", aClaimStatusInfo(iCount).csClaimStatementPeriodStart, 0)
            'Claim Status Line Item Information

            Call fGetLineItemInformationXML(iCount, XML)
        Next iCount

        fGetClaimStatusInformationXML = True
fGetClaimStatusInformationXMLFinish:
        Exit Function

    End Function

    Private Function fGetLineItemInformationXML(ByRef iClaimStatusInfoId As Integer, ByRef XML As NGEPMCXMLFile) As Boolean
        '*********************************************************************************
        'Procedure: Gets the line items of a claim status from the class variables and writes them to the XML
        ' Parameters:
        '           ByRef iClaimStatusInfoId As Integer - claim status the line items belong to
        '           ByRef XML As NGEPMCXMLFile - XML file class where XML is to be written
        'Returns:    Boolean 
        '*********************************************************************************
        'Local variables
        Dim iListIndex As Integer

        fGetLineItemInformationXML = False

        ' miLineItem is 0 only when no SVC was read, so there is nothing to match.
        If miLineItem = 0 Then
            fGetLineItemInformationXML = True
            GoTo fGetLineItemInformationXMLFinish
        End If

        ' Scans every saved line for each claim row, so lines appear in SVC order under the claim
        ' that was current when their SVC was read.
        For iListIndex = 1 To UBound(maLineItem)

            If maLineItem(iListIndex).ClaimStatusInfoId = iClaimStatusInfoId Then

                XML.CreateRecord("Claim_Status_Line_Item_Information", " ", 0)
                XML.CreateRecordChild("control_number", maLineItem(iListIndex).liControlNumber)
                XML.CreateRecordChild("date", maLineItem(iListIndex).liServiceLineDate)
                ' service_id is written as a child with a single-space value, and qualifier,
                ' definition and value hang under it as grandchildren.
                XML.CreateRecordChild("service_id", " ")
                XML.CreateRecordGrandchild("qualifier", maLineItem(iListIndex).liServiceIdQualifier)
                XML.CreateRecordGrandchild("definition", maLineItem(iListIndex).liServiceIdQualifierDefinition)
                XML.CreateRecordGrandchild("value", maLineItem(iListIndex).liServiceId)
                XML.CreateRecordChild("status_information_effective_date", maLineItem(iListIndex).liStatusInformationEffectiveDate)
                XML.CreateRecordChild("charge_amount", maLineItem(iListIndex).liChargeAmount)
                XML.CreateRecordChild("provider_payment_amount", maLineItem(iListIndex).liProviderPaymentAmount)

                'Line Item Status
                If Len(maLineItem(iListIndex).liIndustryCode1) Then

                    XML.CreateRecordChild("health_care_claim_status", " ")
                    XML.CreateRecordGrandchild("category_code", maLineItem(iListIndex).liIndustryCode1)
                    XML.CreateRecordGrandchild("category_definition", maLineItem(iListIndex).liIndustryCode1Definition)
                    XML.CreateRecordGrandchild("code", maLineItem(iListIndex).liIndustryCode2)
                    XML.CreateRecordGrandchild("definition", maLineItem(iListIndex).liIndustryCode2Definition)
                    XML.CreateRecordGrandchild("location", maLineItem(iListIndex).liLocationIdentifierCode1)

                    XML.CreateRecordGrandchild("claim_status_cat_cd", maLineItem(iListIndex).liIndustryCode1)
                    XML.CreateRecordGrandchild("claim_status_cd", maLineItem(iListIndex).liIndustryCode2)
                End If

                XML.CreateRecordChild("service_line_charge_amount", maLineItem(iListIndex).liServiceChargeAmount)
                XML.CreateRecordChild("service_line_provider_payment_amount", maLineItem(iListIndex).liServiceProviderPaymentAmount)
                'Line Item Status
                If Len(maLineItem(iListIndex).liIndustryCode3) Then

                    XML.CreateRecordChild("health_care_claim_status", " ")
                    XML.CreateRecordGrandchild("category_code", maLineItem(iListIndex).liIndustryCode3)
                    XML.CreateRecordGrandchild("category_definition", maLineItem(iListIndex).liIndustryCode3Definition)
                    XML.CreateRecordGrandchild("code", maLineItem(iListIndex).liIndustryCode4)
                    XML.CreateRecordGrandchild("definition", maLineItem(iListIndex).liIndustryCode4Definition)
                    XML.CreateRecordGrandchild("location", maLineItem(iListIndex).liLocationIdentifierCode2)

                    XML.CreateRecordGrandchild("claim_status_cat_cd", maLineItem(iListIndex).liIndustryCode3)
                    XML.CreateRecordGrandchild("claim_status_cd", maLineItem(iListIndex).liIndustryCode4)
                End If

                'Line Item Status
                If Len(maLineItem(iListIndex).liIndustryCode5) Then
                    XML.CreateRecordChild("health_care_claim_status", " ")
                    XML.CreateRecordGrandchild("category_code", maLineItem(iListIndex).liIndustryCode5)
                    XML.CreateRecordGrandchild("category_definition", maLineItem(iListIndex).liIndustryCode5Definition)
                    XML.CreateRecordGrandchild("code", maLineItem(iListIndex).liIndustryCode6)
                    XML.CreateRecordGrandchild("definition", maLineItem(iListIndex).liIndustryCode6Definition)
                    XML.CreateRecordGrandchild("location", maLineItem(iListIndex).liLocationIdentifierCode3)

                    XML.CreateRecordGrandchild("claim_status_cat_cd", maLineItem(iListIndex).liIndustryCode5)
                    XML.CreateRecordGrandchild("claim_status_cd", maLineItem(iListIndex).liIndustryCode6)
                End If

                XML.CreateRecordChild("revenue_code", maLineItem(iListIndex).liRevenueCode)
                XML.CreateRecordChild("units_of_service_count", maLineItem(iListIndex).liUnitsOfServiceCount)
                XML.CreateRecordChild("text_message", maLineItem(iListIndex).liFreeFormMessage)

            End If

        Next iListIndex

        fGetLineItemInformationXML = True
fGetLineItemInformationXMLFinish:
        Exit Function

    End Function

    Private Function fTakeApartNM1Record(ByRef sRecord As String) As Boolean
        '*********************************************************************************
        'Description:
        '               NM1 Segment: Takes apart the NM1 segment and stores the name and
        '       identification of the entity for the current HL level.
        '
        'Parameters:
        'Returns: Boolean 
        '*********************************************************************************
        'Local variables
        Dim sIdentifier As String = String.Empty
        Dim sFieldName As String = String.Empty
        Dim sFirstName As String = String.Empty
        Dim sMiddleName As String = String.Empty
        Dim sQualifierCode As String = String.Empty
        Dim sIdentificationCode As String = String.Empty
        Dim lLastElement As Integer

        Try
            ' Turning the terminator into a separator makes the last element end in a separator as
            ' well, which the reads below, and the search from the end, rely on.
            sRecord = Replace(sRecord, msSegmentTerminator, msElementSeparator)
            'NM101 Entity Identifier Code
            sIdentifier = Mid(sRecord, 5)
            sIdentifier = Left(sIdentifier, InStr(sIdentifier, msElementSeparator) - 1)
            'NM103  Name Last or Organization Name (1035)
            sRecord = Mid(sRecord, 8 + Len(sIdentifier))
            ' An NM1 that ends after NM102 leaves the function here and stores nothing for any
            ' level.
            If Len(sRecord) = 0 Then Exit Function
            sFieldName = Left(sRecord, InStr(sRecord, msElementSeparator) - 1)
            'NM104  Name First (1036)
            sRecord = Mid(sRecord, 2 + Len(sFieldName))
            If Len(sRecord) = 0 Then GoTo fTakeApartNM1RecordFinish
            sFirstName = Left(sRecord, InStr(sRecord, msElementSeparator) - 1)
            'NM105  Name Middle (1037)
            sRecord = Mid(sRecord, 2 + Len(sFirstName))
            If Len(sRecord) = 0 Then GoTo fTakeApartNM1RecordFinish
            sMiddleName = Left(sRecord, InStr(sRecord, msElementSeparator) - 1)
            sRecord = Mid(sRecord, 2 + Len(sMiddleName))
            ' NM108 and NM109 are read from the end. Example: NM1*QC*1*LAST*FIRST*M***MI*12345~
            ' leaves **MI*12345* (11 characters) after the middle name. The search from character
            ' 10 finds the separator at 5, so NM109 is the 5 characters from 6, which is 12345.
            ' Cutting off 12345 and its separator leaves **MI*, and the same step then gives MI.
            lLastElement = InStrRev(sRecord, msElementSeparator, Len(sRecord) - 1) + 1

            If Not String.IsNullOrEmpty(sRecord) Then
                'NM109  Identification Code (67)
                sIdentificationCode = Mid(sRecord, lLastElement, Len(sRecord) - lLastElement)
                'Remove the last element
                sRecord = Left(sRecord, Len(sRecord) - (Len(sIdentificationCode) + 1))
                If Len(sRecord) = 0 Then GoTo fTakeApartNM1RecordFinish
                lLastElement = InStrRev(sRecord, msElementSeparator, Len(sRecord) - 1) + 1
                'NM108  Identification Code Qualifier (66)
                sQualifierCode = Mid(sRecord, lLastElement, Len(sRecord) - lLastElement)
            End If

fTakeApartNM1RecordFinish:

            ' Stores by the current HL level, so each NM1 replaces the values of any earlier NM1
            ' at the same level. The payer level keeps only NM103 as its name.
            Select Case HierarchicalLevelMode
                Case HierarchicalLevelEnum.LevelPayer
                    sPayerName = sFieldName
                    sPayerIdDefinition = TransalateBenefitEntityIdentificationType(sQualifierCode)
                    sPayerIdQualifier = sQualifierCode
                    sPayerId = sIdentificationCode
                Case HierarchicalLevelEnum.LevelRequester
                    sRequesterName = sFieldName
                    sRequesterFirstName = sFirstName
                    sRequesterMiddleName = sMiddleName
                    sRequesterIdDefinition = TransalateBenefitEntityIdentificationType(sQualifierCode)
                    sRequesterIdQualifier = sQualifierCode
                    sRequesterId = sIdentificationCode
                Case HierarchicalLevelEnum.LevelServiceProvider
                    sProviderName = sFieldName
                    sProviderFirstName = sFirstName
                    sProviderMiddleName = sMiddleName
                    sProviderIdDefinition = TransalateBenefitEntityIdentificationType(sQualifierCode)
                    sProviderIdQualifier = sQualifierCode
                    sProviderId = sIdentificationCode
                Case HierarchicalLevelEnum.LevelDependent
                    ' A dependent NM1 makes the dependent the patient, even after a QC subscriber.
                    bSubscriberIsPatient = False
                    sDependentName = sFieldName
                    sDependentFirstName = sFirstName
                    sDependentMiddleName = sMiddleName
                    sDependentIdDefinition = TransalateBenefitEntityIdentificationType(sQualifierCode)
                    sDependentIdQualifier = sQualifierCode
                    sDependentId = sIdentificationCode
                Case HierarchicalLevelEnum.LevelSubscriber
                    ' NM101 QC marks the subscriber as the patient; another code leaves the flag
                    ' as it was.
                    If sIdentifier = "QC" Then bSubscriberIsPatient = True
                    sSubscriberName = sFieldName
                    sSubscriberFirstName = sFirstName
                    sSubscriberMiddleName = sMiddleName
                    sSubscriberIdDefinition = TransalateBenefitEntityIdentificationType(sQualifierCode)
                    sSubscriberIdQualifier = sQualifierCode
                    sSubscriberId = sIdentificationCode
            End Select

            fTakeApartNM1Record = True
        Catch ex As Exception
            fTakeApartNM1Record = False
        End Try

    End Function

    Private Function fTakeApartSTCRecord(ByRef sRecord As String) As Boolean
        '*********************************************************************************
        'Procedure: Claim level status information (STC)
        'Parameters:
        'Returns: Boolean 
        '********************************************************************************

        'Local variables
        Dim sTransactions() As String
        Dim bFoundRecord As Boolean

        Try
            bFoundRecord = False

            ' Example: STC*A1:20*CCYYMMDD*WQ*100*0~ becomes A1:20*CCYYMMDD*WQ*100*0* once the ID
            ' is skipped. The steps then read category A1, status 20, date CCYYMMDD, total 100 and
            ' payment 0, and the empty remainder ends the parse with True.
            sRecord = Replace(sRecord, msSegmentTerminator, msElementSeparator)
            'Skip the segment identifier
            sRecord = Mid(sRecord, InStr(sRecord, msElementSeparator) + 1)
            ' An STC with no elements returns True and changes nothing.
            If Len(sRecord) = 0 Then
                bFoundRecord = True
                GoTo fTakeApartSTCRecordFinish
            End If

            'A further status of the same claim: save the previous one
            If Not String.IsNullOrEmpty(moClaimStatusInfo.csIndustryCode1) Then
                ReDim Preserve aClaimStatusInfo(miClaimStatusInfo)
                aClaimStatusInfo(miClaimStatusInfo) = moClaimStatusInfo
                miClaimStatusInfo = miClaimStatusInfo + 1
                Call sClearMySTCInfo()
            End If


            'Industry Code 1 and 2
            'STC01
            sTransactions = Split(Left(sRecord, InStr(sRecord, msElementSeparator) - 1), msComponentElementSeparator)
            Select Case UBound(sTransactions)
                Case 0 'Only Industry Code 1 is present and could be NULL
                    moClaimStatusInfo.csIndustryCode1 = sTransactions(0)
                    moClaimStatusInfo.csIndustryCode1Definition = TranslateClaimStatusCategoryCode(moClaimStatusInfo.csIndustryCode1)
                Case Is > 0
                    moClaimStatusInfo.csIndustryCode1 = sTransactions(0)
                    moClaimStatusInfo.csIndustryCode1Definition = TranslateClaimStatusCategoryCode(moClaimStatusInfo.csIndustryCode1)
                    moClaimStatusInfo.csIndustryCode2 = sTransactions(1)
                    moClaimStatusInfo.csIndustryCode2Definition = TranslateClaimStatusCode(moClaimStatusInfo.csIndustryCode2)
            End Select
            sRecord = Mid(sRecord, InStr(sRecord, msElementSeparator) + 1)
            'Status Information Effective Date
            'STC02
            If Len(sRecord) = 0 Then
                bFoundRecord = True
                GoTo fTakeApartSTCRecordFinish
            End If
            moClaimStatusInfo.csStatusInformationEffectiveDate = Left(sRecord, InStr(sRecord, msElementSeparator) - 1)
            sRecord = Mid(sRecord, InStr(sRecord, msElementSeparator) + 1)

            'Action Code
            'STC03
            If Len(sRecord) = 0 Then
                bFoundRecord = True
                GoTo fTakeApartSTCRecordFinish
            End If
            Dim sAction As String = Left(sRecord, InStr(sRecord, msElementSeparator) - 1)

            sRecord = Mid(sRecord, InStr(sRecord, msElementSeparator) + 1)
            'Total Claim Charge Amount
            'STC04
            If Len(sRecord) = 0 Then
                bFoundRecord = True
                GoTo fTakeApartSTCRecordFinish
            End If
            moClaimStatusInfo.csTotalClaimChargeAmount = Left(sRecord, InStr(sRecord, msElementSeparator) - 1)
            sRecord = Mid(sRecord, InStr(sRecord, msElementSeparator) + 1)
            'Claim Payment Amount
            'STC05
            If Len(sRecord) = 0 Then
                bFoundRecord = True
                GoTo fTakeApartSTCRecordFinish
            End If
            moClaimStatusInfo.csClaimPaymentAmount = Left(sRecord, InStr(sRecord, msElementSeparator) - 1)

            sRecord = Mid(sRecord, InStr(sRecord, msElementSeparator) + 1)
            'Claim Payment Date
            'STC06
            If Len(sRecord) = 0 Then
                bFoundRecord = True
                GoTo fTakeApartSTCRecordFinish
            End If
            moClaimStatusInfo.csPaymentDate = Left(sRecord, InStr(sRecord, msElementSeparator) - 1)
            sRecord = Mid(sRecord, InStr(sRecord, msElementSeparator) + 1)
            'Payment Method
            'STC07
            If Len(sRecord) = 0 Then
                bFoundRecord = True

                GoTo fTakeApartSTCRecordFinish
            End If
            moClaimStatusInfo.csPaymentMethod = Left(sRecord, InStr(sRecord, msElementSeparator) - 1)
            ' The code is replaced by its text, so an unknown method code leaves payment_method
            ' empty.
            moClaimStatusInfo.csPaymentMethod = fGetPaymentMethod(moClaimStatusInfo.csPaymentMethod)
            sRecord = Mid(sRecord, InStr(sRecord, msElementSeparator) + 1)
            'Check Issue Date
            'STC08
            If Len(sRecord) = 0 Then
                bFoundRecord = True

                GoTo fTakeApartSTCRecordFinish
            End If
            moClaimStatusInfo.csCheckIssueDate = Left(sRecord, InStr(sRecord, msElementSeparator) - 1)
            sRecord = Mid(sRecord, InStr(sRecord, msElementSeparator) + 1)
            'Check Number
            'STC09
            If Len(sRecord) = 0 Then
                bFoundRecord = True
                GoTo fTakeApartSTCRecordFinish
            End If
            moClaimStatusInfo.csCheckNumber = Left(sRecord, InStr(sRecord, msElementSeparator) - 1)
            sRecord = Mid(sRecord, InStr(sRecord, msElementSeparator) + 1)
            If Len(sRecord) = 0 Then
                bFoundRecord = True
                GoTo fTakeApartSTCRecordFinish
            End If

            'Industry Code 3 and 4
            'STC10
            sTransactions = Split(Left(sRecord, InStr(sRecord, msElementSeparator) - 1), msComponentElementSeparator)
            Select Case UBound(sTransactions)
                Case 0 'Only Industry Code 3 is present and could be NULL
                    moClaimStatusInfo.csIndustryCode3 = sTransactions(0)
                    moClaimStatusInfo.csIndustryCode3Definition = TranslateClaimStatusCategoryCode(moClaimStatusInfo.csIndustryCode3)
                Case Is > 0
                    moClaimStatusInfo.csIndustryCode3 = sTransactions(0)
                    moClaimStatusInfo.csIndustryCode3Definition = TranslateClaimStatusCategoryCode(moClaimStatusInfo.csIndustryCode3)
                    moClaimStatusInfo.csIndustryCode4 = sTransactions(1)
                    moClaimStatusInfo.csIndustryCode4Definition = TranslateClaimStatusCode(moClaimStatusInfo.csIndustryCode4)
            End Select

            ' Industry Code 5 and 6
            'STC11
            sRecord = Mid(sRecord, InStr(sRecord, msElementSeparator) + 1)
            If Len(sRecord) = 0 Then

                bFoundRecord = True

                GoTo fTakeApartSTCRecordFinish

            End If
            ' STC11 fills codes 5 and 6 by the same split.
            sTransactions = Split(Left(sRecord, InStr(sRecord, msElementSeparator) - 1), msComponentElementSeparator)
            Select Case UBound(sTransactions)
                Case 0 'Only Industry Code 5 is present and could be NULL
                    moClaimStatusInfo.csIndustryCode5 = sTransactions(0)
                    moClaimStatusInfo.csIndustryCode5Definition = TranslateClaimStatusCategoryCode(moClaimStatusInfo.csIndustryCode5)
                Case Is > 0
                    moClaimStatusInfo.csIndustryCode5 = sTransactions(0)
                    moClaimStatusInfo.csIndustryCode5Definition = TranslateClaimStatusCategoryCode(moClaimStatusInfo.csIndustryCode5)
                    moClaimStatusInfo.csIndustryCode6 = sTransactions(1)
                    moClaimStatusInfo.csIndustryCode6Definition = TranslateClaimStatusCode(moClaimStatusInfo.csIndustryCode6)
            End Select

            'Free form message
            'STC12
            sRecord = Mid(sRecord, InStr(sRecord, msElementSeparator) + 1)
            If Len(sRecord) = 0 Then
                bFoundRecord = True
                GoTo fTakeApartSTCRecordFinish
            End If
            ' STC12 runs to the separator that replaced the terminator, so the whole message is
            ' kept.
            moClaimStatusInfo.csFreeFormMessage = Left(sRecord, InStr(sRecord, msElementSeparator) - 1)

            bFoundRecord = True
        Catch ex As Exception
            bFoundRecord = False
        Finally
            ' The Finally also runs when a GoTo leaves the Try for the label below.
            sTransactions = Nothing
        End Try
fTakeApartSTCRecordFinish:
        ' Every early exit sets bFoundRecord before jumping, so the label returns True for a
        ' segment that simply ends early.
        fTakeApartSTCRecord = bFoundRecord
    End Function

    Private Function fTakeApartServiceLineSTCRecord(ByRef sRecord As String) As Boolean
        '*********************************************************************************
        'Procedure: Service line status information (STC following an SVC)
        'Parameters:
        'Returns: Boolean 
        '********************************************************************************

        'Local variables
        Dim sTransactions() As String
        Dim bFoundRecord As Boolean

        Try
            ' Walks the same elements as fTakeApartSTCRecord but writes into the working line item
            ' and never saves it, so each STC under the same SVC replaces that line's values.
            sRecord = Replace(sRecord, msSegmentTerminator, msElementSeparator)
            'Skip the segment identifier
            sRecord = Mid(sRecord, InStr(sRecord, msElementSeparator) + 1)
            If Len(sRecord) = 0 Then
                bFoundRecord = True
                GoTo fTakeApartServiceLineSTCRecordFinish
            End If
            'STC01
            sTransactions = Split(Left(sRecord, InStr(sRecord, msElementSeparator) - 1), msComponentElementSeparator)
            Select Case UBound(sTransactions)
                Case 0 'Only Industry Code 1 is present and could be NULL
                    moLineItem.liIndustryCode1 = sTransactions(0)
                    moLineItem.liIndustryCode1Definition = TranslateClaimStatusCategoryCode(moLineItem.liIndustryCode1)
                Case Is > 0
                    moLineItem.liIndustryCode1 = sTransactions(0)
                    moLineItem.liIndustryCode1Definition = TranslateClaimStatusCategoryCode(moLineItem.liIndustryCode1)
                    moLineItem.liIndustryCode2 = sTransactions(1)
                    moLineItem.liIndustryCode2Definition = TranslateClaimStatusCode(moLineItem.liIndustryCode2)
            End Select
            'STC02 Status Information Effective Date
            sRecord = Mid(sRecord, InStr(sRecord, msElementSeparator) + 1)
            If Len(sRecord) = 0 Then
                bFoundRecord = True
                GoTo fTakeApartServiceLineSTCRecordFinish
            End If
            moLineItem.liStatusInformationEffectiveDate = Left(sRecord, InStr(sRecord, msElementSeparator) - 1)
            sRecord = Mid(sRecord, InStr(sRecord, msElementSeparator) + 1)

            'STC03 Action Code
            If Len(sRecord) = 0 Then
                bFoundRecord = True
                GoTo fTakeApartServiceLineSTCRecordFinish
            End If
            Dim sAction As String = Left(sRecord, InStr(sRecord, msElementSeparator) - 1)

            sRecord = Mid(sRecord, InStr(sRecord, msElementSeparator) + 1)

            'STC04 Charge Amount
            If Len(sRecord) = 0 Then
                bFoundRecord = True
                GoTo fTakeApartServiceLineSTCRecordFinish
            End If
            moLineItem.liChargeAmount = Left(sRecord, InStr(sRecord, msElementSeparator) - 1)

            sRecord = Mid(sRecord, InStr(sRecord, msElementSeparator) + 1)
            'STC05 Provider Payment Amount
            If Len(sRecord) = 0 Then
                bFoundRecord = True
                GoTo fTakeApartServiceLineSTCRecordFinish
            End If
            moLineItem.liProviderPaymentAmount = Left(sRecord, InStr(sRecord, msElementSeparator) - 1)

            sRecord = Mid(sRecord, InStr(sRecord, msElementSeparator) + 1)
            'STC06 Payment Date (skipped)
            If Len(sRecord) = 0 Then
                bFoundRecord = True
                GoTo fTakeApartServiceLineSTCRecordFinish
            End If

            sRecord = Mid(sRecord, InStr(sRecord, msElementSeparator) + 1)
            'STC07 Payment Method (skipped)
            If Len(sRecord) = 0 Then
                bFoundRecord = True
                GoTo fTakeApartServiceLineSTCRecordFinish
            End If
            sRecord = Mid(sRecord, InStr(sRecord, msElementSeparator) + 1)
            'STC08 Check Issue Date (skipped)
            If Len(sRecord) = 0 Then
                bFoundRecord = True
                GoTo fTakeApartServiceLineSTCRecordFinish
            End If
            sRecord = Mid(sRecord, InStr(sRecord, msElementSeparator) + 1)
            'STC09 Check Number (skipped)
            If Len(sRecord) = 0 Then
                bFoundRecord = True
                GoTo fTakeApartServiceLineSTCRecordFinish
            End If
            sRecord = Mid(sRecord, InStr(sRecord, msElementSeparator) + 1)
            If Len(sRecord) = 0 Then
                bFoundRecord = True
                GoTo fTakeApartServiceLineSTCRecordFinish
            End If
            'STC10
            sTransactions = Split(Left(sRecord, InStr(sRecord, msElementSeparator) - 1), msComponentElementSeparator)
            Select Case UBound(sTransactions)
                Case 0 'Only Industry Code 3 is present and could be NULL
                    moLineItem.liIndustryCode3 = sTransactions(0)
                    moLineItem.liIndustryCode3Definition = TranslateClaimStatusCategoryCode(moLineItem.liIndustryCode3)
                Case Is > 0
                    moLineItem.liIndustryCode3 = sTransactions(0)
                    moLineItem.liIndustryCode3Definition = TranslateClaimStatusCategoryCode(moLineItem.liIndustryCode3)
                    moLineItem.liIndustryCode4 = sTransactions(1)
                    moLineItem.liIndustryCode4Definition = TranslateClaimStatusCode(moLineItem.liIndustryCode4)
            End Select

            'STC11
            sRecord = Mid(sRecord, InStr(sRecord, msElementSeparator) + 1)
            If Len(sRecord) = 0 Then
                bFoundRecord = True
                GoTo fTakeApartServiceLineSTCRecordFinish
            End If
            ' STC11 fills line codes 5 and 6.
            sTransactions = Split(Left(sRecord, InStr(sRecord, msElementSeparator) - 1), msComponentElementSeparator)
            Select Case UBound(sTransactions)
                Case 0 'Only Industry Code 5 is present and could be NULL
                    moLineItem.liIndustryCode5 = sTransactions(0)
                    moLineItem.liIndustryCode5Definition = TranslateClaimStatusCategoryCode(moLineItem.liIndustryCode5)
                Case Is > 0
                    moLineItem.liIndustryCode5 = sTransactions(0)
                    moLineItem.liIndustryCode5Definition = TranslateClaimStatusCategoryCode(moLineItem.liIndustryCode5)
                    moLineItem.liIndustryCode6 = sTransactions(1)
                    moLineItem.liIndustryCode6Definition = TranslateClaimStatusCode(moLineItem.liIndustryCode6)
            End Select

            'STC12 Free form message
            sRecord = Mid(sRecord, InStr(sRecord, msElementSeparator) + 1)
            If Len(sRecord) = 0 Then
                bFoundRecord = True
                GoTo fTakeApartServiceLineSTCRecordFinish
            End If
            ' STC12 goes to the line's text_message.
            moLineItem.liFreeFormMessage = Left(sRecord, InStr(sRecord, msElementSeparator) - 1)

            bFoundRecord = True
        Catch ex As Exception
            bFoundRecord = False
        Finally
            sTransactions = Nothing
        End Try

fTakeApartServiceLineSTCRecordFinish:
        fTakeApartServiceLineSTCRecord = bFoundRecord
    End Function

    Private Function fTakeApartHLRecord(ByRef sRecord As String) As Boolean
        '******************************************************************************
        ' Sets the hierarchical level from the level code at the end of the HL segment
        '*********************************************************************************
        'Local variables
        Dim sComponentElements As String
        Dim bValid As Boolean

        bValid = False
        ' HL03 is the third element after the segment ID. The terminator is dropped and the
        ' segment split at the element separator, so for HL*1**20*1~ and HL*3*2*23~ the codes
        ' read are 20 and 23.
        Dim aElements() As String = Split(Replace(sRecord, msSegmentTerminator, ""), msElementSeparator)
        sComponentElements = String.Empty
        ' A segment with fewer than four elements leaves the code empty, which matches no case
        ' below.
        If UBound(aElements) >= 3 Then sComponentElements = aElements(3)

        ' Any other code leaves the level unchanged, so the following NM1 and DMG segments still
        ' fill the previous level.
        Select Case sComponentElements
            Case "19"
                HierarchicalLevelMode = HierarchicalLevelEnum.LevelServiceProvider
            Case "20"
                HierarchicalLevelMode = HierarchicalLevelEnum.LevelPayer
            Case "21"
                HierarchicalLevelMode = HierarchicalLevelEnum.LevelRequester
            Case "22"
                HierarchicalLevelMode = HierarchicalLevelEnum.LevelSubscriber
            Case "23"
                HierarchicalLevelMode = HierarchicalLevelEnum.LevelDependent
        End Select

        bValid = True

        fTakeApartHLRecord = bValid

    End Function


    Private Function fTakeApartSERecord(ByRef sRecord As String) As Boolean
        '*********************************************************************************
        'Procedure:  Transaction Set Trailer: saves the current claim status and line item
        '*********************************************************************************
        'Parameters:
        'Returns: Boolean 
        '*********************************************************************************

        Try
            'Save a Transaction
            If miClaimStatusInfo > 0 Then

                ' Stores the working row in the slot named by the counter without moving the
                ' counter. The next TRN or further STC then writes the same row into the same slot
                ' again instead of adding a copy.
                ReDim Preserve aClaimStatusInfo(miClaimStatusInfo)
                aClaimStatusInfo(miClaimStatusInfo) = moClaimStatusInfo

            End If

            If miLineItem > 0 Then
                ' The working line item is stored in slot miLineItem in the same way. A claim row
                ' or line still being built when the data ends without an SE is never stored.
                ReDim Preserve maLineItem(miLineItem)
                maLineItem(miLineItem) = moLineItem
            End If

            fTakeApartSERecord = True
        Catch ex As Exception
            fTakeApartSERecord = False
        End Try

    End Function

    Private Function fTakeApartISARecord(ByRef sRecord As String) As Boolean
        '*********************************************************************************
        'Procedure:  Changes the delimiters to the values specified in the ISA record
        'Parameters:
        'Returns: Boolean 
        '*********************************************************************************
        'Local variables
        fTakeApartISARecord = False

        ' The segment reaching here includes its terminator, so a fixed-width ISA is exactly 106
        ' characters. Because ConvertResponse cuts at the first terminator character, an ISA with
        ' that character earlier in its text arrives shorter and raises this error.
        If Len(sRecord) <> 106 Then
            Err.Raise(vbObjectError, , "Invalid ISA segment (incorrect length)")
        End If

        'Sets the ELEMENT delimiter for this document (usually *)
        msElementSeparator = Mid(sRecord, 4, 1)

        'Sets the COMPONENT ELEMENT separator
        msComponentElementSeparator = Mid(sRecord, 105, 1)

        'Sets the segment terminator
        msSegmentTerminator = Mid(sRecord, 106, 1)

        fTakeApartISARecord = True
    End Function
End Class
