' Parses an X12 eligibility response, with "~" ending segments, "*" splitting elements and ":"
' splitting components, and turns it into an XML document. ConvertResponse normalises the text and
' creates two temporary tables. It then feeds each plain segment, or each whole LS…LE loop, to
' TakeApartRecord, whose per-segment parsers either fill member fields and collections or insert
' rows into those tables. The level set by the latest HL segment decides which party owns a name,
' address, date or reference. The first EB segment sends every later DTP, HSD, MSG and REF to the
' loop table, where eb_index and eb_id tie it to the EB row. GetResponseFile then builds the XML
' sections from that state.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class MITAREXEligibilityXML
    Inherits NGEPMBase

    'Local variables to hold property values
    Private msPayerName As String
    Private msPayerIdDefinition As String
    Private msPayerIdQualifier As String
    Private msPayerId As String
    Private msTerminalID As String
    Private msInterchangeSenderID As String
    Private msInterchangeReceiverID As String
    Private msGroupControlNumber As String
    Private msInterchangeControlNumber As String
    Private mbSubscriberIsPatient As Boolean
    Private msTransactionId As String
    Private msServerId As String
    Private mlResponseType As Integer
    Private msTransactionCreationDate As String
    Private msTransactionCreationTime As String
    Private msTransactionType As String
    Private mbErrorProcessingRequest As Boolean
    Private msTransactionTraceNumber As String
    ''' <summary>
    ''' Parallel arrays indexed by miInactiveIndex. An EB whose information type is 6, 7 or 8 puts
    ''' its code in the current slot. TakeApartEBRecord then stores that EB's service type at the
    ''' same index and grows both arrays by one, so the last slot is always an empty one waiting for
    ''' the next match. ClearVariables shrinks both back to a single empty slot.
    ''' </summary>
    Private msInactiveCode() As String
    Private msInactiveService() As String
    Private miInactiveIndex As Integer

    ''' <summary>
    ''' Every collection starts as Nothing and is created by a parser only when it first has
    ''' something to add. The XML builders test for Nothing to decide whether to write a section at
    ''' all. ConvertResponse sets them all back to Nothing on exit, so they only live for one
    ''' conversion.
    ''' </summary>
    Private mcolSubscriberInfo As Collection
    Private mcolSubscriberAddID As Collection
    Private mcolDependentInfo As Collection
    Private mcolDependentAddID As Collection
    Private mcolRequestErrors As Collection
    Private mcolSubscriberBenefitInfo As Collection
    Private mcolBenefitInfo As Collection
    Private mcolDependentBenefitInfo As Collection
    Private mcolServicesDelivery As Collection
    Private mcolBenefitDate As Collection
    Private mcolMessageText As Collection
    Private mcolAdditionalBenefitEntity As Collection
    Private mcolContactInfo As Collection
    Private mcolIdentificationInfo As Collection
    Private mcolProcedureDiagnosis As Collection

    ''' <summary>
    ''' Set by an INS segment whose follow-up code is "001". GetResponseFile then adds the FYI
    ''' record that warns about changed identifying elements.
    ''' </summary>
    Private mbInformationChanged As Boolean

    Private msRequesterName As String
    Private msRequesterFirstName As String
    Private msRequesterMiddleName As String
    Private msRequesterIdDefinition As String
    Private msRequesterIdQualifier As String
    Private msRequesterId As String
    Private msProviderName As String
    Private msProviderFirstName As String
    Private msProviderMiddleName As String
    Private msProviderIdDefinition As String
    Private msProviderIdQualifier As String
    Private msProviderId As String
    Private msReceiverProviderCode As String
    Private msReceiverProviderQual As String
    Private msReceiverProviderID As String
    Private msProviderAddress1 As String
    Private msProviderAddress2 As String
    Private msProviderCity As String
    Private msProviderState As String
    Private msProviderZip As String
    Private msProviderLocationQualifier As String
    Private msProviderLocationIdentifier As String

    Private msSubscriberName As String
    Private msSubscriberFirstName As String
    Private msSubscriberMiddleName As String
    Private msSubscriberIdQualifier As String
    Private msSubscriberIdDefinition As String
    Private msSubscriberTraceNumber As String
    Private msSubscriberId As String
    Private msSubscriberGender As String
    Private msSubscriberDOB As String
    Private msSubscriberAddress1 As String
    Private msSubscriberAddress2 As String
    Private msSubscriberCity As String
    Private msSubscriberState As String
    Private msSubscriberZip As String
    Private msSubscriberLocationQualifier As String
    Private msSubscriberLocationIdentifier As String
    Private msSubscriberDiags As String
    Private msSubscriberProviderCode As String
    Private msSubscriberProviderQual As String
    Private msSubscriberProviderID As String
    Private msSubscriberMPI As String

    Private msDependentName As String
    Private msDependentFirstName As String
    Private msDependentMiddleName As String
    Private msDependentIdQualifier As String
    Private msDependentIdDefinition As String
    Private msDependentId As String
    Private msDependentTraceNumber As String
    Private msDependentGender As String
    Private msDependentDOB As String
    Private msDependentAddress1 As String
    Private msDependentAddress2 As String
    Private msDependentCity As String
    Private msDependentState As String
    Private msDependentZip As String
    Private msDependentLocationQualifier As String
    Private msDependentLocationIdentifier As String
    Private msDependentDiags As String
    Private msDependentProviderCode As String
    Private msDependentProviderQual As String
    Private msDependentProviderID As String
    Private msDependentMPI As String

    Private msRelationshipCode As String
    Private msRelationshipDefinition As String

    ' Class variables and constants
    Private Const ngLevelPayer As Short = 1 'Information Source
    Private Const ngLevelRequester As Short = 2 'Information Receiver
    Private Const ngLevelSubscriber As Short = 3
    Private Const ngLevelDependent As Short = 4
    Private Const ngReferringProvider As Short = 5
    Private Const ngLevelServiceProvider As Short = 6
    Private Const ngLevelService As Short = 7

    ''' <summary>
    ''' mbEB_SegFound turns True at the first EB and only ClearVariables resets it. From that point
    ''' on, DTP, HSD, MSG and REF segments go to the loop table instead of the in-memory
    ''' collections. miEBSegCnt counts the EB segments seen so far and is written as eb_index,
    ''' linking benefit rows to their loop rows.
    ''' </summary>
    Private mbEB_SegFound As Boolean
    Private mbLS_SegFound As Boolean
    Private miEBSegCnt As Short
    Private miLSSegCnt As Short

    ''' <summary>
    ''' Holds one of the ng level constants above and is set only by TakeApartHLRecord. The NM1, N3,
    ''' N4, PRV, DMG, MPI, HI, REF, PER, INS and TRN parsers read it to decide whose fields a value
    ''' goes into.
    ''' </summary>
    Private miHierarchicalLevelMode As Short
    ''' <summary>
    ''' msEB_Guid gets a new GUID for each EB. msLS_Guid gets a new one for each NM1 inside an LS
    ''' loop and is emptied again at each EB. Both are written on every loop-table row, so rows can
    ''' be grouped by benefit and by loop entity.
    ''' </summary>
    Private msEB_Guid As String
    Private msLS_Guid As String

    ''' <summary>
    ''' ClearVariables empties these, and ConvertResponse then sets them to fixed values before any
    ''' segment is parsed. Every TakeApart method relies on them already being set.
    ''' </summary>
    Private msElementSeparator As String
    Private msComponentElementSeparator As String
    Private msSegmentTerminator As String

    ''' <summary>
    ''' Names of the two temporary tables created by CreateTempTable: the benefit table and the loop
    ''' table. They are exposed to callers through EBTableName and EBLoopTableName.
    ''' </summary>
    Private msTempTable As String
    Private msTempTableHLD As String
    Private msNote As String

    ''' <summary>
    ''' In batch or silent mode, HandleError appends one "GalraNoErrorLog: " line per error here.
    ''' Only the ErrorMsg setter replaces the text, so lines build up across calls until a caller
    ''' resets it.
    ''' </summary>
    Private msErrorMsg As String
    Private mbBatchMode As String

    ''' <summary>
    ''' Quoted, comma-separated list of service codes built from practice preferences in
    ''' ConvertResponse. GetBenefitInfoTableInfo pastes it into an IN clause on service_type.
    ''' </summary>
    Private msServiceCodes As String = String.Empty
    Private mbInactiveFound As Boolean
    ''' <summary>
    ''' Frequency code, element 7, of the latest HSD that came after an EB.
    ''' InsertOtherBenefitInformation reads it only when writing an "HSD" row, because the segment
    ''' object it receives has no field for it.
    ''' </summary>
    Private msHSDFrequencyCode As String = String.Empty

    ''' <summary>
    ''' Hands Nothing to every base-class argument. It then stores the two collaborators in the
    ''' inherited fields that all methods here use for error reporting (mcMisc) and for the temp
    ''' tables and preferences (mcODBC).
    ''' </summary>
    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oOdbc As NGEPMCDB)
        MyBase.New(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
        mcMisc = oMisc
        mcODBC = oOdbc
    End Sub

    ''' <summary>
    ''' Entry point. It takes the raw response text and returns the XML built by GetResponseFile. It
    ''' first resets all parse state, so one instance can convert several responses in turn. lError
    ''' is zeroed here and may be set by the parsers (for example 1 for a record with no element
    ''' separator). On a runtime error, HandleError reports or logs it and execution resumes at
    ''' ExitHere. Collections are still released there, and the function returns whatever oXML
    ''' holds, which is Nothing if the failure came before GetResponseFile.
    ''' </summary>
    Public Function ConvertResponse(ByRef sFileText As String, ByRef lError As Integer, Optional ByVal BatchMode As Boolean = False) As System.Xml.XmlDocument
        On Error GoTo HandleErr

        Dim bFound, i As Integer
        Dim sRecord, sSegment, sTmpResp As String
        Dim sSave As String
        Dim oXML As System.Xml.XmlDocument

        ' Initialize variables
        ClearVariables()
        lError = 0
        mbBatchMode = BatchMode

        'Remove carriage returns and line feeds if found in the file
        sSave = sFileText
        ' If the two characters at position 106 are CR and LF, the text is taken to use line
        ' breaks between segments. Every CRLF then becomes the "~" segment terminator. Otherwise
        ' line breaks are simply dropped a few lines below.
        If Mid(sSave, 106, 2) = vbCrLf Then
            sSave = Replace(sSave, vbCrLf, "~")
        End If

        ' Get HealthCareProfile VerifyServiceCode Practice Preferences
        msServiceCodes = mcODBC.GetPracticePref(PreferenceKeyID.CoreHCPVerifyServiceCode1, False) & mcODBC.GetPracticePref(PreferenceKeyID.CoreHCPVerifyServiceCode2, False) & mcODBC.GetPracticePref(PreferenceKeyID.CoreHCPVerifyServiceCode3, False)
        If (msServiceCodes.Length > 0) Then
            msServiceCodes = "'" & msServiceCodes.Replace("'", "''").Replace(";", "','") & "'"
        End If

        ' Removes leftover line breaks and null characters. It also turns "|" into ":", so
        ' pipe-separated components read as normal component separators. As a result, no parsed
        ' value can contain the "|" that TakeApartDTPRecord later uses to pack date fields.
        sSave = Replace(sSave, vbCrLf, vbNullString)
        sSave = Replace(sSave, vbNullChar, vbNullString)
        sSave = Replace(sSave, "|", ":")

        ' Save segments
        sSegment = Mid(sSave, 1, 106)

        'Set the delimeters
        msElementSeparator = "*"
        msComponentElementSeparator = ":"
        msSegmentTerminator = "~"

        ' Removes every apostrophe from the whole response, so no parsed value carries one into
        ' later inserts, updates or messages. If an error-log marker of the kind HandleError
        ' writes is present, the text is cut just before it. For example, with length 50 and the
        ' marker at position 41, Len - (50 - 41 + 1) keeps the first 40 characters.
        sSave = Trim(Replace(sSave, "'", ""))
        If InStr(sSave, "GalraNoErrorLog: ") > 0 Then
            sSave = Trim(Left(sSave, Len(sSave) - (Len(sSave) - InStr(sSave, "GalraNoErrorLog: ") + 1)))
        End If
        'Make sure the last character is the segment terminator
        If Right(sSave, 1) <> msSegmentTerminator Then
            sSave = sSave & msSegmentTerminator
        End If

        ' Lets the Windows message loop run so an interactive caller stays responsive during a
        ' long parse. The same call is repeated after each record.
        System.Windows.Forms.Application.DoEvents()

        'Create the temp table for records that will go into the database
        CreateTempTable(lError)

        ' Each pass removes exactly one record from the front of sSave. The loop ends when the
        ' text is used up.
        Do While Len(sSave) <> 0
            ' A loop is handed over whole, from "LS*" up to and including the "~" that comes
            ' before "LE*". For "LS*x~NM1*…~N3*…~LE*x~EB*…~", sRecord is "LS*x~NM1*…~N3*…~". The
            ' first Mid leaves "LE*x~EB*…~". The next Mid skips past the LE segment, so parsing
            ' resumes at "EB*".
            If Left(sSave, 3) = "LS" & msElementSeparator Then ' Loop start
                mbLS_SegFound = True
                bFound = InStr(sSave, msSegmentTerminator & "LE" & msElementSeparator)
                sRecord = Left(sSave, bFound)
                sSave = Mid(sSave, bFound + 1)
                ' Remove LE*1~
                sSave = Mid(sSave, InStr(sSave, msSegmentTerminator) + 1)
                ' Process the Loop
                TakeApartRecord(sRecord, lError)
            Else
                'Get a segment
                bFound = InStr(sSave, msSegmentTerminator)
                sRecord = Left(sSave, bFound)
                sSave = Mid(sSave, bFound + 1)
                TakeApartRecord(sRecord, lError)
            End If
            System.Windows.Forms.Application.DoEvents()
        Loop
        ' Runs only after every record has been parsed, because the XML reads the fields,
        ' collections and temp-table rows that parsing filled.
        oXML = GetResponseFile(lError)

ExitHere:
        '       Cleanup
        mcolSubscriberInfo = Nothing
        mcolSubscriberAddID = Nothing
        mcolDependentInfo = Nothing
        mcolDependentAddID = Nothing
        mcolRequestErrors = Nothing
        mcolSubscriberBenefitInfo = Nothing
        mcolBenefitInfo = Nothing
        mcolDependentBenefitInfo = Nothing
        mcolServicesDelivery = Nothing
        mcolBenefitDate = Nothing
        mcolMessageText = Nothing
        mcolAdditionalBenefitEntity = Nothing
        mcolContactInfo = Nothing
        mcolIdentificationInfo = Nothing

        Call mcMisc.ReRaiseError()

        ConvertResponse = oXML
        Exit Function
HandleErr:
        Call HandleError(Err, TypeName(Me), "ConvertResponse")
        Resume ExitHere
    End Function

    ''' <summary>
    ''' Builds the response in the form chosen by mlResponseType, which ClearVariables sets to 0
    ''' (XML). For XML, each Get…XML call opens its own section with CreateRoot, so the call order
    ''' here is the order of sections in the document. The result is typed Object because the text
    ''' branch returns a String rather than an XmlDocument.
    ''' </summary>
    Public Function GetResponseFile(ByRef lError As Integer) As Object
        On Error GoTo HandleErr

        Dim oXML As XMLFile
        Dim sTmpFile As String
        Dim sResponseFolder As String

        sResponseFolder = String.Empty
        ' Initialize variables
        GetResponseFile = Nothing

        Select Case mlResponseType
            Case 0 ' XML
                oXML = New XMLFile(mcMisc)
                ' If the XML file object cannot be initialised, the method returns Nothing without
                ' writing any section.
                If (oXML.CreateNew() = False) Then
                    Return Nothing
                End If
                Call GetTransactionInformationXML(lError, oXML)
                Call GetInactiveInformationXML(lError, oXML)
                Call GetSubscriberInformationXML(lError, oXML)
                ' The dependent section is written when mbSubscriberIsPatient is False. That is
                ' the case after an HL with code "23", and also when no HL with code "22" was seen
                ' at all.
                If mbSubscriberIsPatient = False Then
                    Call GetDependentInformationXML(lError, oXML)
                End If
                If mbInformationChanged Then
                    Call oXML.CreateRecord("FYI", "A change has been made to the primary elements that identify a specific person. Such elements are First Name, Last Name, Date Of Birth or Identification Numbers.", 0)
                End If
                Call GetRejectionInformationXML(lError, oXML)
                Call GetBenefitInformationXML(lError, oXML)
                Call GetDateInformationXML(lError, oXML)
                Call GetMessageXML(lError, oXML)
                GetResponseFile = oXML.Document
            ' The text format only produces a fixed notice. That notice is passed to CreateFile
            ' and returned as the result instead of a document.
            Case 1 ' Text
                sTmpFile = "Text format is currently not supported by Realtime Transaction Server"
                Call CreateFile(sTmpFile, lError)
                GetResponseFile = sTmpFile
        End Select

ExitHere:
        Call mcMisc.ReRaiseError()

        Exit Function
HandleErr:
        Call HandleError(Err, TypeName(Me), "GetResponseFile")
        Resume ExitHere
    End Function

    Private Function CreateFile(ByRef sResponseFile As String, ByRef lError As Integer) As Boolean
        On Error GoTo HandleErr

        Dim iHandle As Short
        Dim sResponseFilePath, sResponseFolder As String


        sResponseFolder = String.Empty
        ' Check if this is an internal transaction
        CreateFile = False
        If Len(msTransactionId) = 0 Then
            Exit Function
        End If
        If Len(sResponseFolder) = 0 Then
            Exit Function
        End If

        sResponseFilePath = sResponseFolder & msTransactionId & ".txt"
        'Open file for output
        iHandle = FreeFile()
        FileOpen(iHandle, sResponseFilePath, OpenMode.Output)
        PrintLine(iHandle, sResponseFile)
        FileClose(iHandle)
        CreateFile = True

ExitHere:
        Call mcMisc.ReRaiseError()

        Exit Function
HandleErr:
        Call HandleError(Err, TypeName(Me), "CreateFile")
        Resume ExitHere
    End Function

    ''' <summary>
    ''' Writes three sections in a fixed order: transaction data from the ISA, GS, SID and TRN
    ''' segments plus any note set through Notes, then the payer section, then the requester
    ''' section. lError is not used here.
    ''' </summary>
    Private Function GetTransactionInformationXML(ByRef lError As Integer, ByRef xml As XMLFile) As Boolean
        On Error GoTo HandleErr
        Dim sName As String
        GetTransactionInformationXML = False

        With xml
            .CreateRoot("TRANSACTION_INFORMATION")
            .CreateRecord("TRANSACTION_ID", msTransactionId, 0)
            .CreateRecord("SERVER_ID", msServerId, 0)
            .CreateRecord("TRANSACTION_DATE", msTransactionCreationDate, 0)
            .CreateRecord("TRANSACTION_TIME", msTransactionCreationTime, 0)
            .CreateRecord("TRANSACTION_TRACE_NUMBER", msTransactionTraceNumber, 0)
            .CreateRecord("TRANSACTION_SENDER", msInterchangeSenderID, 0)
            .CreateRecord("TERMINAL_NUMBER", msTerminalID, 0)
            .CreateRecord("GROUP_CTRL_NUMBER", msGroupControlNumber, 0)
            .CreateRecord("NOTE", msNote, 0)
        End With

        With xml
            .CreateRoot("Payer_Information")
            .CreateRecord("Payer_Name", msPayerName, 0)
            ' The qualifier, definition and value records appear only when the payer NM1 supplied
            ' an identifier. The payer name record is written even when empty.
            If (Len(msPayerId) <> 0) Then
                .CreateRecord("Payer_Identification_Qualifier", msPayerIdQualifier, 0)
                .CreateRecord("Payer_Identification_Definition", msPayerIdDefinition, 0)
                .CreateRecord("Payer_Identification_Value", msPayerId, 0)
            End If
        End With

        With xml
            .CreateRoot("Requester_Information")
            sName = MakeFullName(msRequesterName, msRequesterMiddleName, msRequesterFirstName)
            .CreateRecord("Requester_Name", sName, 0)
            If (Len(msRequesterId) <> 0) Then
                .CreateRecord("Requester_Identification_Qualifier", msRequesterIdQualifier, 0)
                .CreateRecord("Requester_Identification_Definition", msRequesterIdDefinition, 0)
                .CreateRecord("Requester_Identification_Value", msRequesterId, 0)
            End If
            ' A non-zero length counts as True here. Provider address records appear only when an
            ' N3 was parsed at the requester level, and they then include the N4 fields from that
            ' level too.
            If Len(msProviderAddress1) Then
                .CreateRecord("PROVIDER_ADDRESS_1", msProviderAddress1, 0)
                .CreateRecord("PROVIDER_ADDRESS_2", msProviderAddress2, 0)
                .CreateRecord("PROVIDER_CITY", msProviderCity, 0)
                .CreateRecord("PROVIDER_STATE", msProviderState, 0)
                .CreateRecord("PROVIDER_ZIP", msProviderZip, 0)
                .CreateRecord("PROVIDER_LOCATION_QUAL", msProviderLocationQualifier, 0)
                .CreateRecord("PROVIDER_LOCATION_ID", msProviderLocationIdentifier, 0)
            End If
            ' Filled by a PRV segment at the requester level. The code and qualifier were already
            ' turned into descriptions by TakeApartPRVRecord.
            If Len(msReceiverProviderCode) Then
                .CreateRecord("PROVIDER_CODE", msReceiverProviderCode, 0)
                .CreateRecord("PROVIDER_QUAL", msReceiverProviderQual, 0)
                .CreateRecord("PROVIDER_VALUE", msReceiverProviderID, 0)
            End If
        End With


        GetTransactionInformationXML = True

ExitHere:
        Call mcMisc.ReRaiseError()

        Exit Function
HandleErr:
        Call HandleError(Err, TypeName(Me), "GetTransactionInformationXML")
        Resume ExitHere
    End Function

    ''' <summary>
    ''' Writes the subscriber section: fixed name, ID, demographic and address records, then
    ''' optional provider, military, diagnosis and relationship records. After those come repeating
    ''' additional-ID and contact records taken from the collections.
    ''' </summary>
    Private Function GetSubscriberInformationXML(ByRef lError As Integer, ByRef xml As XMLFile) As Boolean
        Dim oEntity As MITAREXEntitySegments
        Dim oReferenceSeg As MITAREXEntitySegments
        Dim oOtherContact As MITAREXEntitySegments
        Dim bFound As Boolean
        Dim sName, sTmpValue As String
        Dim i As Integer

        On Error GoTo HandleErr

        GetSubscriberInformationXML = False
        With xml
            .CreateRoot("SUBSCRIBER_INFORMATION")
            sName = MakeFullName(msSubscriberName, msSubscriberMiddleName, msSubscriberFirstName)
            .CreateRecord("SUBSCRIBER_NAME", sName, 0)
            .CreateRecord("SUBSCRIBER_LAST_NAME", msSubscriberName, 0)
            .CreateRecord("SUBSCRIBER_FIRST_NAME", msSubscriberFirstName, 0)
            .CreateRecord("SUBSCRIBER_MIDDLE_NAME", msSubscriberMiddleName, 0)
            .CreateRecord("SUBSCRIBER_TRACE_NUMBER", msSubscriberTraceNumber, 0)
            .CreateRecord("SUBSCRIBER_DOB", msSubscriberDOB, 0)
            .CreateRecord("SUBSCRIBER_GENDER", msSubscriberGender, 0)
            .CreateRecord("SUBSCRIBER_ID_QUALIFIER", msSubscriberIdQualifier, 0)
            .CreateRecord("SUBSCRIBER_ID_DEFINITION", msSubscriberIdDefinition, 0)
            .CreateRecord("SUBSCRIBER_ID_CODE", msSubscriberId, 0)
            .CreateRecord("SUBSCRIBER_ADDRESS_1", msSubscriberAddress1, 0)
            .CreateRecord("SUBSCRIBER_ADDRESS_2", msSubscriberAddress2, 0)
            .CreateRecord("SUBSCRIBER_CITY", msSubscriberCity, 0)
            .CreateRecord("SUBSCRIBER_STATE", msSubscriberState, 0)
            .CreateRecord("SUBSCRIBER_ZIP", msSubscriberZip, 0)
            .CreateRecord("SUBSCRIBER_LOCATION_QUAL", msSubscriberLocationQualifier, 0)
            .CreateRecord("SUBSCRIBER_LOCATION_ID", msSubscriberLocationIdentifier, 0)
            If Len(msSubscriberProviderCode) Then
                .CreateRecord("PROVIDER_CODE", msSubscriberProviderCode, 0)
                .CreateRecord("PROVIDER_QUAL", msSubscriberProviderQual, 0)
                .CreateRecord("PROVIDER_VALUE", msSubscriberProviderID, 0)
            End If
            If Len(msSubscriberMPI) Then
                .CreateRecord("MILITARY_SERVICE", msSubscriberMPI, 0)
            End If
            If Len(msSubscriberDiags) Then
                .CreateRecord("DIAGNOSIS", msSubscriberDiags, 0)
            End If
            ' "Self" is written only when the last HL code seen for the patient was "22".
            ' Otherwise the relationship appears in the dependent section instead.
            If mbSubscriberIsPatient Then
                .CreateRecord("SUBSCRIBER_RELATIONSHIP", "Self", 0)
            End If
        End With

        If Not mcolSubscriberInfo Is Nothing Then
            For Each oEntity In mcolSubscriberInfo
                xml.CreateRecord("SUBSCRIBER_ID_QUALIFIER", oEntity.CodeListQualifier, 0)
                xml.CreateRecord("SUBSCRIBER_ID_QUALIFIER_VALUE", GetCodeListType(oEntity.CodeListQualifier), 0)
                xml.CreateRecord("SUBSCRIBER_ID_CODE", oEntity.CodeListQualifier, 0)
            Next oEntity
            oEntity = Nothing
        End If

        ' One header record is written, then one ADDITIONAL_IDENTIFICATION child per REF collected
        ' at the subscriber level. Only REF segments that came before the first EB are in this
        ' collection. Not (a <> b) is simply equality, and Val turns the stored level back into a
        ' number before it is compared with ngLevelSubscriber.
        If Not mcolSubscriberAddID Is Nothing Then
            xml.CreateRecord("SUBSCRIBER_ADDITIONAL_IDENTIFICATION", " ", 0)
            For Each oReferenceSeg In mcolSubscriberAddID
                If Not (Val(oReferenceSeg.HierarchicalLevel) <> ngLevelSubscriber) Then
                    xml.CreateRecordChild("ADDITIONAL_IDENTIFICATION", " ")
                    xml.CreateRecordGrandchild("QUALIFIER", GetAdditionalIdentificationType(oReferenceSeg.ReferenceQualifier))
                    xml.CreateRecordGrandchild("IDENTIFICATION", oReferenceSeg.ReferenceIdentification)
                    xml.CreateRecordGrandchild("DESCRIPTION", oReferenceSeg.ReferenceDescription)
                End If
            Next oReferenceSeg
            oReferenceSeg = Nothing
        End If

        ' Contacts from every level share one collection, so each record is checked against level
        ' 3. Each matching PER becomes its own SUBSCRIBER_CONTACT_INFO record with up to three
        ' qualifier/number pairs. Each qualifier is also expanded through
        ' GetComunicationNumberType.
        If Not mcolContactInfo Is Nothing Then
            For Each oOtherContact In mcolContactInfo
                If Not (Val(oOtherContact.HierarchicalLevel) <> ngLevelSubscriber) Then
                    xml.CreateRecord("SUBSCRIBER_CONTACT_INFO", " ", 0)
                    xml.CreateRecordChild("CONTACT_NAME", oOtherContact.ContactName)
                    xml.CreateRecordChild("CONTACT_QUALIFIER1", oOtherContact.ContactQualifier1)
                    xml.CreateRecordChild("CONTACT_QUALIFIER1_VALUE", GetComunicationNumberType(oOtherContact.ContactQualifier1))
                    xml.CreateRecordChild("CONTACT_NUMBER1", oOtherContact.ContactNumber1)
                    xml.CreateRecordChild("CONTACT_QUALIFIER2", oOtherContact.ContactQualifier2)
                    xml.CreateRecordChild("CONTACT_QUALIFIER2_VALUE", GetComunicationNumberType(oOtherContact.ContactQualifier2))
                    xml.CreateRecordChild("CONTACT_NUMBER2", oOtherContact.ContactNumber2)
                    xml.CreateRecordChild("CONTACT_QUALIFIER3", oOtherContact.ContactQualifier3)
                    xml.CreateRecordChild("CONTACT_QUALIFIER3_VALUE", GetComunicationNumberType(oOtherContact.ContactQualifier3))
                    xml.CreateRecordChild("CONTACT_NUMBER3", oOtherContact.ContactNumber3)
                End If
            Next oOtherContact
            oOtherContact = Nothing
        End If

        GetSubscriberInformationXML = True

ExitHere:
        Call mcMisc.ReRaiseError()

        Exit Function
HandleErr:
        Call HandleError(Err, TypeName(Me), "GetSubscriberInformationXML")
        Resume ExitHere
    End Function


    ''' <summary>
    ''' Mirrors GetSubscriberInformationXML for the dependent. It uses the fields filled while the
    ''' HL level was 4 and filters the shared REF and PER data against ngLevelDependent.
    ''' </summary>
    Private Function GetDependentInformationXML(ByRef lError As Integer, ByRef xml As XMLFile) As Boolean
        Dim oEntity As MITAREXEntitySegments
        Dim oReferenceSeg As MITAREXEntitySegments
        Dim oOtherContact As MITAREXEntitySegments
        Dim bFound As Boolean
        Dim sName, sCode As String
        Dim i As Integer

        On Error GoTo HandleErr

        GetDependentInformationXML = False
        With xml
            .CreateRoot("DEPENDENT_INFORMATION")
            sName = MakeFullName(msDependentName, msDependentMiddleName, msDependentFirstName)
            .CreateRecord("DEPENDENT_NAME", sName, 0)
            .CreateRecord("DEPENDENT_LAST_NAME", msDependentName, 0)
            .CreateRecord("DEPENDENT_FIRST_NAME", msDependentFirstName, 0)
            .CreateRecord("DEPENDENT_MIDDLE_NAME", msDependentMiddleName, 0)
            .CreateRecord("DEPENDENT_ID_QUALIFIER", msDependentIdQualifier, 0)
            .CreateRecord("DEPENDENT_ID_DEFINITION", msDependentIdDefinition, 0)
            .CreateRecord("DEPENDENT_ID_CODE", msDependentId, 0)
            .CreateRecord("DEPENDENT_TRACE_NUMBER", msDependentTraceNumber, 0)
            .CreateRecord("DEPENDENT_DOB", msDependentDOB, 0)
            .CreateRecord("DEPENDENT_GENDER", msDependentGender, 0)
            .CreateRecord("DEPENDENT_ADDRESS_1", msDependentAddress1, 0)
            .CreateRecord("DEPENDENT_ADDRESS_2", msDependentAddress2, 0)
            .CreateRecord("DEPENDENT_CITY", msDependentCity, 0)
            .CreateRecord("DEPENDENT_STATE", msDependentState, 0)
            .CreateRecord("DEPENDENT_ZIP", msDependentZip, 0)
            .CreateRecord("DEPENDENT_LOCATION_QUAL", msDependentLocationQualifier, 0)
            .CreateRecord("DEPENDENT_LOCATION_ID", msDependentLocationIdentifier, 0)
            If Len(msDependentProviderCode) Then
                .CreateRecord("PROVIDER_CODE", msDependentProviderCode, 0)
                .CreateRecord("PROVIDER_QUAL", msDependentProviderQual, 0)
                .CreateRecord("PROVIDER_VALUE", msDependentProviderID, 0)
            End If
            If Len(msDependentDiags) Then
                .CreateRecord("DIAGNOSIS", msDependentDiags, 0)
            End If
            If Len(msDependentMPI) Then
                .CreateRecord("MILITARY_SERVICE", msDependentMPI, 0)
            End If

            ' Written only when an INS at the dependent level supplied a relationship code that
            ' GetRelationship turned into text.
            If Len(msRelationshipDefinition) Then
                .CreateRecord("DEPENDENT_RELATIONSHIP", msRelationshipDefinition, 0)
            End If
        End With

        If Not mcolDependentInfo Is Nothing Then
            System.Windows.Forms.Application.DoEvents()
            For Each oEntity In mcolDependentInfo
                xml.CreateRecord("DEPENDENT_ADDRESS_1", oEntity.Address1, 0)
                xml.CreateRecord("DEPENDENT_ADDRESS_2", oEntity.Address2, 0)
                xml.CreateRecord("DEPENDENT_CITY", oEntity.City, 0)
                xml.CreateRecord("DEPENDENT_STATE", oEntity.State, 0)
                xml.CreateRecord("DEPENDENT_ZIP", oEntity.Zip, 0)
                xml.CreateRecord("DEPENDENT_LOCATION_QUAL", oEntity.LocationQualifier, 0)
                xml.CreateRecord("DEPENDENT_LOCATION_ID", oEntity.LocationIdentifier, 0)

                xml.CreateRecord("DEPENDENT_CODE_LIST", oEntity.CodeListQualifier, 0)
                xml.CreateRecord("DEPENDENT_CODE_LIST_VALUE", GetCodeListType(oEntity.CodeListQualifier), 0)
                xml.CreateRecord("DEPENDENT_INDUSTRY_CODE", oEntity.CodeListQualifier, 0)
            Next oEntity
            oEntity = Nothing
        End If

        ' Same layout as the subscriber version: one header record, then one child with three
        ' grandchildren for each REF whose stored level equals ngLevelDependent.
        If Not mcolDependentAddID Is Nothing Then
            xml.CreateRecord("DEPENDENT_ADDITIONAL_IDENTIFICATION", " ", 0)
            For Each oReferenceSeg In mcolDependentAddID
                If Not (Val(oReferenceSeg.HierarchicalLevel) <> ngLevelDependent) Then
                    xml.CreateRecordChild("ADDITIONAL_IDENTIFICATION", " ")
                    xml.CreateRecordGrandchild("QUALIFIER", GetAdditionalIdentificationType(oReferenceSeg.ReferenceQualifier))
                    xml.CreateRecordGrandchild("IDENTIFICATION", oReferenceSeg.ReferenceIdentification)
                    xml.CreateRecordGrandchild("DESCRIPTION", oReferenceSeg.ReferenceDescription)
                End If
            Next oReferenceSeg
            oReferenceSeg = Nothing
        End If

        ' PER segments recorded at the dependent level become one DEPENDENT_CONTACT_INFO record
        ' each. PER segments from other levels in the same collection are skipped.
        If Not mcolContactInfo Is Nothing Then
            For Each oOtherContact In mcolContactInfo
                If Not (Val(oOtherContact.HierarchicalLevel) <> ngLevelDependent) Then
                    xml.CreateRecord("DEPENDENT_CONTACT_INFO", " ", 0)
                    xml.CreateRecordChild("CONTACT_NAME", oOtherContact.ContactName)
                    xml.CreateRecordChild("CONTACT_QUALIFIER1", oOtherContact.ContactQualifier1)
                    xml.CreateRecordChild("CONTACT_QUALIFIER1_VALUE", GetComunicationNumberType(oOtherContact.ContactQualifier1))
                    xml.CreateRecordChild("CONTACT_NUMBER1", oOtherContact.ContactNumber1)
                    xml.CreateRecordChild("CONTACT_QUALIFIER2", oOtherContact.ContactQualifier2)
                    xml.CreateRecordChild("CONTACT_QUALIFIER2_VALUE", GetComunicationNumberType(oOtherContact.ContactQualifier2))
                    xml.CreateRecordChild("CONTACT_NUMBER2", oOtherContact.ContactNumber2)
                    xml.CreateRecordChild("CONTACT_QUALIFIER3", oOtherContact.ContactQualifier3)
                    xml.CreateRecordChild("CONTACT_QUALIFIER3_VALUE", GetComunicationNumberType(oOtherContact.ContactQualifier3))
                    xml.CreateRecordChild("CONTACT_NUMBER3", oOtherContact.ContactNumber3)
                End If
            Next oOtherContact
            oOtherContact = Nothing
        End If
        oEntity = Nothing
        GetDependentInformationXML = True

ExitHere:
        Call mcMisc.ReRaiseError()

        Exit Function
HandleErr:
        Call HandleError(Err, TypeName(Me), "GetDependentInformationXML")
        Resume ExitHere
    End Function

    ''' <summary>
    ''' Writes a Rejection_Information section only when rejection objects were collected. Each
    ''' object can hold several AAA entries, and each entry becomes its own Reject_Loop record.
    ''' </summary>
    Private Function GetRejectionInformationXML(ByRef lError As Integer, ByRef objXML As XMLFile) As Boolean
        On Error GoTo HandleErr
        Dim oReject As MITAREXEntitySegments
        Dim j As Integer
        GetRejectionInformationXML = False

        If Not mcolRequestErrors Is Nothing Then
            With objXML
                .CreateRoot("Rejection_Information")
                System.Windows.Forms.Application.DoEvents()
                For Each oReject In mcolRequestErrors
                    ' Entries are numbered from 0 to AAA_Count - 1. oReject(j) uses the object's
                    ' default indexed member for the valid-request indicator. The reason and
                    ' follow-up codes are written raw and again expanded through their lookup
                    ' functions.
                    For j = 0 To oReject.AAA_Count - 1
                        .CreateRecord("Reject_Loop", " ", 0)
                        .CreateRecordChild("Valid_Request_Indicator", oReject(j))
                        .CreateRecordChild("Rejection_Definition_ID", oReject.RejectReasonCode(j))
                        .CreateRecordChild("Rejection_Definition_ID_Def", GetRejectionCode(oReject.RejectReasonCode(j)))
                        .CreateRecordChild("Suggested_Follow_Up_Action_Code", oReject.SuggestedFollowUpActionCode(j))
                        .CreateRecordChild("Suggested_Follow_Up_Action_Code_Def", GetSuggestActionCode(oReject.SuggestedFollowUpActionCode(j)))
                    Next j
                    ' Set once per rejection object, so it is True after this method whenever at
                    ' least one object was present.
                    mbErrorProcessingRequest = True
                Next oReject
            End With
            oReject = Nothing
        End If

        GetRejectionInformationXML = True

ExitHere:
        Call mcMisc.ReRaiseError()

        Exit Function
HandleErr:
        Call HandleError(Err, TypeName(Me), "GetRejectionInformationXML")
        Resume ExitHere
    End Function

    ''' <summary>
    ''' Writes the dates collected before the first EB. Each stored string is
    ''' "qualifier|format|value" and becomes one Date record with four children. The qualifier is
    ''' written both raw and as text from GetDateTimeQualifier.
    ''' </summary>
    Private Function GetDateInformationXML(ByRef lError As Integer, ByRef xml As XMLFile) As Boolean
        Dim sDateValue As String = String.Empty
        Dim sDateFormat As String = String.Empty
        Dim sDateQualifier As String = String.Empty
        Dim asDateInfo() As String = Nothing
        Dim i, j As Integer

        On Error GoTo HandleErr

        ' Initialize variables
        GetDateInformationXML = False

        If Not mcolBenefitDate Is Nothing Then
            With xml
                .CreateRoot("Benefit_Dates")
                For i = 1 To mcolBenefitDate.Count() 'Note: Collections are 1 based
                    .CreateRecord("Date", " ", 0)
                    ' ConvertResponse turned every "|" in the input into ":", so each stored
                    ' string splits into exactly three parts: index 0 qualifier, 1 format, 2
                    ' value.
                    asDateInfo = Split(mcolBenefitDate.Item(i), "|")
                    For j = 0 To UBound(asDateInfo)
                        Select Case j
                            Case 0
                                sDateQualifier = asDateInfo(j)
                            Case 1
                                sDateFormat = asDateInfo(j)
                            Case 2
                                sDateValue = asDateInfo(j)
                        End Select
                    Next j
                    .CreateRecordChild("Date_Qualifier", sDateQualifier)
                    .CreateRecordChild("Date_Qualifier_Value", GetDateTimeQualifier(sDateQualifier))
                    .CreateRecordChild("Date_Format", sDateFormat)
                    .CreateRecordChild("Date_Value", sDateValue)
                Next i
            End With
        End If

        GetDateInformationXML = True

ExitHere:
        asDateInfo = Nothing
        Call mcMisc.ReRaiseError()

        Exit Function
HandleErr:
        Call HandleError(Err, TypeName(Me), "InsertEligRefResponse")
        Resume ExitHere
    End Function

    ''' <summary>
    ''' Writes one packed "qualifier|format|value" string as grandchild records under the current
    ''' record. sDtpIdx is added to each element name, so several dates can sit under the same
    ''' parent, for example Date_Qualifier1 and Date_Qualifier2. Errors are reported through
    ''' gcMisc.MMErrorMsg rather than HandleError.
    ''' </summary>
    Private Function GetDateInformationEB_XML(ByVal sDateInfo As String, ByVal xml As XMLFile, ByVal sDtpIdx As String) As Boolean

        Dim sDateValue As String = String.Empty
        Dim sDateFormat As String = String.Empty
        Dim sDateQualifier As String = String.Empty
        Dim asDateInfo() As String = Nothing
        Dim i, j As Integer
        On Error GoTo HandleErr

        ' Initialize variables
        GetDateInformationEB_XML = False

        asDateInfo = Split(sDateInfo, "|")
        For j = 0 To UBound(asDateInfo)
            Select Case j
                Case 0
                    sDateQualifier = asDateInfo(j)
                Case 1
                    sDateFormat = asDateInfo(j)
                Case 2
                    sDateValue = asDateInfo(j)
            End Select
        Next j
        xml.CreateRecordGrandchild("Date_Qualifier" & sDtpIdx, sDateQualifier)
        ' If the qualifier text does not already contain "Date", " Date" is appended. A lookup
        ' result of "Service" becomes "Service Date", while one already ending in "Date" is left
        ' unchanged. IIf evaluates both branches, so the lookup runs up to three times.
        xml.CreateRecordGrandchild("Date_Qualifier_Value" & sDtpIdx, IIf(InStr(1, GetDateTimeQualifier(sDateQualifier), "Date") = 0, GetDateTimeQualifier(sDateQualifier) & " Date", GetDateTimeQualifier(sDateQualifier)))
        xml.CreateRecordGrandchild("Date_Format" & sDtpIdx, sDateFormat)
        xml.CreateRecordGrandchild("Date_Value" & sDtpIdx, sDateValue)
        GetDateInformationEB_XML = True
ExitHere:
        asDateInfo = Nothing
        Call mcMisc.ReRaiseError()

        Exit Function
HandleErr:
        Call gcMisc.MMErrorMsg(Err, TypeName(Me), "InsertEligRefResponse")
        Resume ExitHere
    End Function

    ''' <summary>
    ''' Writes one Message record per MSG segment parsed before the first EB. Messages after an EB
    ''' go to the temp tables instead.
    ''' </summary>
    Private Function GetMessageXML(ByRef lError As Integer, ByRef xml As XMLFile) As Boolean
        On Error GoTo HandleErr

        ' Initialize variables
        GetMessageXML = False

        If Not mcolMessageText Is Nothing Then
            With xml
                .CreateRoot("Benefit_Messages")
                System.Windows.Forms.Application.DoEvents()
                For i As Short = 1 To mcolMessageText.Count
                    xml.CreateRecord("Message", mcolMessageText.Item(i), 0)
                Next i
            End With
        End If

        GetMessageXML = True

ExitHere:
        Call mcMisc.ReRaiseError()

        Exit Function
HandleErr:
        Call HandleError(Err, TypeName(Me), "GetMessageXML")
        Resume ExitHere
    End Function

    ''' <summary>
    ''' Routes one record to its parser by segment ID. The ID is the text before the first "*",
    ''' converted to upper case, so "nm1*IL*1~" is handled as "NM1". A record with no "*" sets
    ''' lError to 1 and, with an empty ID, matches no case. Any ID not listed is ignored. The ByRef
    ''' record may be changed by the parser it is passed to.
    ''' </summary>
    Public Function TakeApartRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        Dim sSegmentId As String = String.Empty
        On Error GoTo HandleErr

        If InStr(1, sRecord, msElementSeparator) > 0 Then
            sSegmentId = UCase(Left(sRecord, InStr(1, sRecord, msElementSeparator) - 1))
        Else
            lError = 1 ' Invalid response
        End If

        Select Case sSegmentId
            Case "ISA"
                If TakeApartISARecord(sRecord, lError) = False Then TakeApartRecord = False
            Case "LS"
                If TakeApartLSSegment(sRecord, lError) = False Then TakeApartRecord = False ' Loop start
            Case "AAA"
                If TakeApartAAARecord(sRecord, lError) = False Then TakeApartRecord = False
            Case "HL"
                If TakeApartHLRecord(sRecord, lError) = False Then TakeApartRecord = False
            Case "GS"
                If TakeApartGSRecord(sRecord, lError) = False Then TakeApartRecord = False
            Case "ST"
                If TakeApartSTRecord(sRecord, lError) = False Then TakeApartRecord = False
            Case "SID"
                If TakeApartSIDRecord(sRecord, lError) = False Then TakeApartRecord = False
            Case "NM1"
                If TakeApartNM1Record(sRecord, lError) = False Then TakeApartRecord = False
            Case "N3"
                If TakeApartN3Record(sRecord, lError) = False Then TakeApartRecord = False
            Case "N4"
                If TakeApartN4Record(sRecord, lError) = False Then TakeApartRecord = False
            Case "INS"
                If TakeApartINSRecord(sRecord, lError) = False Then TakeApartRecord = False
            Case "HI"
                If TakeApartHIRecord(sRecord, lError) = False Then TakeApartRecord = False
            Case "MPI"
                If TakeApartMPIRecord(sRecord, lError) = False Then TakeApartRecord = False
            Case "III"
                If TakeApartIIIRecord(sRecord, lError) = False Then TakeApartRecord = False
            Case "TRN"
                If TakeApartTRNRecord(sRecord, lError) = False Then TakeApartRecord = False
            Case "EB"
                If TakeApartEBRecord(sRecord, lError) = False Then TakeApartRecord = False
            Case "HSD"
                If TakeApartHSDRecord(sRecord, lError) = False Then TakeApartRecord = False
            Case "DTP"
                If TakeApartDTPRecord(sRecord, lError) = False Then TakeApartRecord = False
            Case "MSG"
                If TakeApartMSGRecord(sRecord, lError) = False Then TakeApartRecord = False
            Case "DMG"
                If TakeApartDMGRecord(sRecord, lError) = False Then TakeApartRecord = False
            Case "PER"
                If TakeApartPERRecord(sRecord, lError) = False Then TakeApartRecord = False
            Case "REF"
                If TakeApartREFRecord(sRecord, lError) = False Then TakeApartRecord = False
            Case "PRV"
                If TakeApartPRVRecord(sRecord, Nothing, lError) = False Then TakeApartRecord = False
        End Select

ExitHere:
        TakeApartRecord = True
        Call mcMisc.ReRaiseError()
        Exit Function

HandleErr:
        TakeApartRecord = False
        Call HandleError(Err, TypeName(Me), "TakeApartRecord")
        Resume ExitHere
    End Function
    ''' <summary>
    ''' Reads the interchange header by element position: 6 sender, 8 terminal, 9 creation date, 10
    ''' creation time, 13 control number. The GS segment, which comes later, overwrites the
    ''' terminal, date and time.
    ''' </summary>
    Private Function TakeApartISARecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        Dim i As Short
        Dim aColumns() As String
        Dim oSegment As New MITAREXEntitySegments

        On Error GoTo HandleErr

        TakeApartISARecord = False
        sRecord = Replace(sRecord, "~", "")
        aColumns = Split(sRecord, msElementSeparator)

        ' Load the values
        For i = 0 To UBound(aColumns)
            Select Case i
                Case 6
                    msInterchangeSenderID = aColumns(i)
                Case 8
                    msTerminalID = aColumns(i)
                Case 9
                    msTransactionCreationDate = aColumns(i)
                Case 10
                    msTransactionCreationTime = aColumns(i)
                Case 13
                    msInterchangeControlNumber = aColumns(i)
            End Select
        Next i

        TakeApartISARecord = True

ExitHere:
        oSegment = Nothing
        Call mcMisc.ReRaiseError()

        Exit Function
HandleErr:
        Call HandleError(Err, TypeName(Me), "TakeApartISARecord")
        Resume ExitHere
    End Function
    Private Function TakeApartBHTRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        Dim strCode As String = String.Empty
        Dim i As Integer
        Dim tempArray() As String

        On Error GoTo HandleErr

        TakeApartBHTRecord = False

        ' Strip unused delimeters
        sRecord = Replace(sRecord, "~", "")
        tempArray = Split(sRecord, msElementSeparator)
        ' Load the values
        For i = 0 To UBound(tempArray)
            Select Case i
                Case 1
                    msTransactionId = tempArray(i)
            End Select
        Next i

        TakeApartBHTRecord = True
ExitHere:
        tempArray = Nothing
        Call mcMisc.ReRaiseError()

        Exit Function
HandleErr:
        TakeApartBHTRecord = False
        Call HandleError(Err, TypeName(Me), "TakeApartBHTRecord")
        Resume ExitHere

    End Function

    ''' <summary>
    ''' Only element 1 is used. It becomes the server ID written to the TRANSACTION_INFORMATION
    ''' section.
    ''' </summary>
    Private Function TakeApartSIDRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        Dim strCode As String = String.Empty
        Dim i As Integer
        Dim tempArray() As String

        On Error GoTo HandleErr

        TakeApartSIDRecord = False

        ' Strip unused delimeters
        sRecord = Replace(sRecord, "~", "")
        tempArray = Split(sRecord, msElementSeparator)
        ' Load the values
        For i = 0 To UBound(tempArray)
            Select Case i
                Case 1
                    msServerId = tempArray(i)
            End Select
        Next i

        TakeApartSIDRecord = True
ExitHere:
        tempArray = Nothing
        Call mcMisc.ReRaiseError()

        Exit Function
HandleErr:
        TakeApartSIDRecord = False
        Call HandleError(Err, TypeName(Me), "TakeApartSIDRecord")
        Resume ExitHere
    End Function

    ''' <summary>
    ''' Reads the level code as the two characters that end three characters before the end of the
    ''' record. For "HL*2*1*22*1~" (length 12), Mid takes "HL*2*1*22" and Right gives "22". This
    ''' assumes the record ends in a one-character last element plus "~". Codes 19 to 23 map to the
    ''' level constants. Any other code leaves the current level unchanged.
    ''' </summary>
    Private Function TakeApartHLRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        Dim sTmpValue As String = String.Empty
        On Error GoTo HandleErr

        sTmpValue = Mid(sRecord, 1, Len(sRecord) - 3)
        sTmpValue = Right(sTmpValue, 2)

        Select Case sTmpValue
            Case "19"
                miHierarchicalLevelMode = ngLevelServiceProvider
            Case "20"
                miHierarchicalLevelMode = ngLevelPayer
            Case "21"
                miHierarchicalLevelMode = ngLevelRequester
            Case "22"
                miHierarchicalLevelMode = ngLevelSubscriber
                ' Code "22" marks the subscriber as the patient and code "23" clears that flag.
                ' The last of the two seen decides whether a dependent section is written.
                mbSubscriberIsPatient = True
            Case "23"
                miHierarchicalLevelMode = ngLevelDependent
                mbSubscriberIsPatient = False
        End Select

        TakeApartHLRecord = True

ExitHere:
        Call mcMisc.ReRaiseError()

        Exit Function
HandleErr:
        TakeApartHLRecord = False
        Call HandleError(Err, TypeName(Me), "ConvertResponse")
        Resume ExitHere
    End Function

    ''' <summary>
    ''' Splits one LS…LE loop into entities, each starting at an NM1. For each entity, every NM1,
    ''' N3, N4, PER and PRV is parsed into the same MITAREXEntitySegments object, and each one also
    ''' writes its own loop-table row. The whole loop is converted to upper case before splitting,
    ''' so stored values from the loop are upper case.
    ''' </summary>
    Private Function TakeApartLSSegment(ByRef sSegment As String, ByRef lError As Integer) As Boolean
        Dim sRecord As String = String.Empty
        Dim i, j As Short
        Dim aNM1(), aRec() As String
        Dim oEntity As MITAREXEntitySegments
        Dim bInsert As Boolean

        On Error GoTo HandleErr

        TakeApartLSSegment = False
        If (mcolAdditionalBenefitEntity Is Nothing) Then
            mcolAdditionalBenefitEntity = New Collection
        End If

        ' Removes that exact loop header text so it does not end up in front of the first entity.
        ' Splitting on "NM1" then gives an empty first piece, which the length check skips.
        sSegment = Replace(sSegment, "LS*2120~", String.Empty)
        aNM1 = Split(UCase(sSegment), "NM1")
        For i = 0 To UBound(aNM1)
            If Len(aNM1(i)) > 0 Then
                oEntity = New MITAREXEntitySegments
                ' Splitting removed the "NM1" text, so it is put back before each piece is cut
                ' into segments. A piece that ends in "~" leaves an empty last element, which is
                ' why the inner loop stops at UBound - 1.
                aRec = Split("NM1" & aNM1(i), msSegmentTerminator)
                miLSSegCnt = i + 1
                For j = 0 To UBound(aRec) - 1
                    If Len(aRec(j)) > 0 Then
                        sRecord = aRec(j)
                        ' Each helper adds to the same entity. The N3 row written after an NM1
                        ' therefore still carries the NM1 name fields, and later rows carry
                        ' everything parsed so far for that entity.
                        If Left(UCase(sRecord), 3) = "NM1" Then
                            Call TakeApartLSNM1Record(sRecord, oEntity, lError)
                            bInsert = True
                        End If
                        If Left(UCase(sRecord), 2) = "N3" Then
                            Call TakeApartLSN3Record(sRecord, oEntity, lError)
                            bInsert = True
                        End If
                        If Left(UCase(sRecord), 2) = "N4" Then
                            Call TakeApartLSN4Record(sRecord, oEntity, lError)
                            bInsert = True
                        End If
                        If Left(UCase(sRecord), 3) = "PER" Then
                            Call TakeApartLSPERRecord(sRecord, oEntity, lError)
                            bInsert = True
                        End If
                        If Left(UCase(sRecord), 3) = "PRV" Then
                            Call TakeApartLSPRVRecord(sRecord, oEntity, lError)
                            bInsert = True
                        End If
                    End If
                Next j

                ' Entities gathered here are only held in mcolAdditionalBenefitEntity, which
                ' ConvertResponse releases on exit. The loop-table rows written by the helpers are
                ' what remain afterwards.
                If bInsert Then
                    mcolAdditionalBenefitEntity.Add(oEntity)
                End If
            End If
        Next i

        TakeApartLSSegment = True

ExitHere:
        oEntity = Nothing
        Call mcMisc.ReRaiseError()

        Exit Function
HandleErr:
        Call HandleError(Err, TypeName(Me), "TakeApartLSSegment")
        Resume ExitHere
    End Function

    ''' <summary>
    ''' Parses a name segment by position (1 entity type, 3 last or organisation name, 4 first, 5
    ''' middle, 7 suffix, 8 ID qualifier, 9 ID). It stores the values in the field set of the
    ''' current HL level. The suffix and relation code are read but not stored, and an NM1 at any
    ''' other level is dropped.
    ''' </summary>
    Private Function TakeApartNM1Record(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        Dim i As Short
        Dim aColumns() As String = Nothing
        Dim sEntityType As String = String.Empty
        Dim sRelationCode As String = String.Empty
        Dim sFirstName As String = String.Empty
        Dim sEntityId As String = String.Empty
        Dim sEntityIdQual As String = String.Empty
        Dim sMiddleName As String = String.Empty
        Dim sLastName As String = String.Empty
        Dim sSuffix As String = String.Empty
        Dim oSegment As New MITAREXEntitySegments

        On Error GoTo HandleErr

        TakeApartNM1Record = False
        sRecord = Replace(sRecord, msSegmentTerminator, "")
        aColumns = Split(sRecord, msElementSeparator)

        ' Load the values
        For i = 0 To UBound(aColumns)
            Select Case i
                Case 1
                    sEntityType = aColumns(i)
                Case 2
                    sRelationCode = aColumns(i)
                Case 3
                    sLastName = aColumns(i)
                Case 4
                    sFirstName = aColumns(i)
                Case 5
                    sMiddleName = aColumns(i)
                Case 7
                    sSuffix = aColumns(i)
                Case 8
                    sEntityIdQual = aColumns(i)
                Case 9
                    sEntityId = aColumns(i)
                Case 6, 10, 11
            End Select
        Next i

        Select Case miHierarchicalLevelMode
            Case ngLevelPayer
                msPayerName = sLastName
                msPayerIdDefinition = GetBenefitEntityIdentificationType(sEntityIdQual)
                msPayerIdQualifier = sEntityIdQual
                msPayerId = sEntityId
            Case ngLevelRequester
                msRequesterName = sLastName
                msRequesterFirstName = sFirstName
                msRequesterMiddleName = sMiddleName
                msRequesterIdDefinition = GetBenefitEntityIdentificationType(sEntityIdQual)
                msRequesterIdQualifier = sEntityIdQual
                msRequesterId = sEntityId
                ' When the requester NM1 has entity type "1P", the same name and ID are also
                ' copied into the provider fields.
                If sEntityType = "1P" Then
                    msProviderName = sLastName
                    msProviderFirstName = sFirstName
                    msProviderMiddleName = sMiddleName
                    msProviderIdDefinition = GetBenefitEntityIdentificationType(sEntityIdQual)
                    msProviderIdQualifier = sEntityIdQual
                    msProviderId = sEntityId
                End If
            Case ngLevelSubscriber
                msSubscriberName = sLastName
                msSubscriberFirstName = sFirstName
                msSubscriberMiddleName = sMiddleName
                msSubscriberIdDefinition = GetBenefitEntityIdentificationType(sEntityIdQual)
                msSubscriberIdQualifier = sEntityIdQual
                msSubscriberId = sEntityId
            Case ngLevelDependent
                msDependentName = sLastName
                msDependentFirstName = sFirstName
                msDependentMiddleName = sMiddleName
                msDependentIdDefinition = GetBenefitEntityIdentificationType(sEntityIdQual)
                msDependentIdQualifier = sEntityIdQual
                msDependentId = sEntityId
        End Select

        TakeApartNM1Record = True
ExitHere:
        Call mcMisc.ReRaiseError()

        Exit Function
HandleErr:
        Call HandleError(Err, TypeName(Me), "TakeApartNM1Record")
        Resume ExitHere
    End Function

    ''' <summary>
    ''' Elements 3 to 6 give terminal ID, creation date, creation time and group control number.
    ''' Because GS comes after ISA, these values replace the ones TakeApartISARecord stored.
    ''' </summary>
    Private Function TakeApartGSRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        Dim i As Short
        Dim aColumns() As String
        Dim oSegment As New MITAREXEntitySegments

        On Error GoTo HandleErr

        TakeApartGSRecord = False
        sRecord = Replace(sRecord, "~", "")
        aColumns = Split(sRecord, msElementSeparator)

        ' Load the values
        For i = 0 To UBound(aColumns)
            Select Case i
                Case 3
                    msTerminalID = aColumns(i)
                Case 4
                    msTransactionCreationDate = aColumns(i)
                Case 5
                    msTransactionCreationTime = aColumns(i)
                Case 6
                    msGroupControlNumber = aColumns(i)
                Case 1, 2
            End Select
        Next i

        TakeApartGSRecord = True
ExitHere:
        oSegment = Nothing
        Call mcMisc.ReRaiseError()

        Exit Function
HandleErr:
        Call HandleError(Err, TypeName(Me), "TakeApartGSRecord")
        Resume ExitHere
    End Function

    ''' <summary>
    ''' Builds one readable military-information string from elements 1 to 5 and 7, with a space
    ''' before each non-empty part. Codes are turned into text by the GetMPI lookups, element 4 is
    ''' used raw and element 6 is skipped. If element 1 is empty, the string starts with a space.
    ''' </summary>
    Private Function TakeApartMPIRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        Dim i As Short
        Dim aColumns() As String
        Dim sTemp As String = String.Empty


        On Error GoTo HandleErr

        TakeApartMPIRecord = False
        sRecord = Replace(sRecord, "~", "")
        aColumns = Split(sRecord, msElementSeparator)

        ' Load the values
        For i = 0 To UBound(aColumns)
            Select Case i
                Case 1
                    If Len(aColumns(i)) > 0 Then
                        sTemp = GetMPIInformationCode(aColumns(i))
                    End If
                Case 2
                    If Len(aColumns(i)) > 0 Then
                        sTemp = sTemp & " " & GetMPIEmploymentCode(aColumns(i))
                    End If
                Case 3
                    If Len(aColumns(i)) > 0 Then
                        sTemp = sTemp & " " & GetMPIAffiliateCode(aColumns(i))
                    End If
                Case 4
                    If Len(aColumns(i)) > 0 Then
                        sTemp = sTemp & " " & aColumns(i)
                    End If
                Case 5
                    If Len(aColumns(i)) > 0 Then
                        sTemp = sTemp & " " & GetMPIRankCode(aColumns(i))
                    End If
                Case 6
                Case 7
                    If Len(aColumns(i)) > 0 Then
                        sTemp = sTemp & " " & GetMPIEmploymentCode(aColumns(i))
                    End If
            End Select
        Next i

        ' Only the subscriber and dependent levels keep the result. An MPI at any other level is
        ' parsed and then discarded.
        Select Case miHierarchicalLevelMode
            Case ngLevelSubscriber
                msSubscriberMPI = sTemp
            Case ngLevelDependent
                msDependentMPI = sTemp
        End Select

        TakeApartMPIRecord = True
ExitHere:
        Call mcMisc.ReRaiseError()
        Exit Function
HandleErr:
        Call HandleError(Err, TypeName(Me), "TakeApartMPIRecord")
        Resume ExitHere
    End Function

    ''' <summary>
    ''' Address lines go to the provider fields at the requester level, or to the subscriber or
    ''' dependent fields. At any other level they are dropped.
    ''' </summary>
    Private Function TakeApartN3Record(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        Dim sAddress1 As String = String.Empty
        Dim sAddress2 As String = String.Empty
        Dim i As Short
        Dim aColumns() As String

        On Error GoTo HandleErr

        TakeApartN3Record = False
        sRecord = Replace(sRecord, "~", "")
        aColumns = Split(sRecord, msElementSeparator)


        ' Load the values
        For i = 0 To UBound(aColumns)
            Select Case i
                Case 1
                    sAddress1 = aColumns(i)
                Case 2
                    sAddress2 = aColumns(i)
            End Select
        Next i

        Select Case miHierarchicalLevelMode
            Case ngLevelRequester
                msProviderAddress1 = sAddress1
                msProviderAddress2 = sAddress2
            Case ngLevelSubscriber
                msSubscriberAddress1 = sAddress1
                msSubscriberAddress2 = sAddress2
            Case ngLevelDependent
                msDependentAddress1 = sAddress1
                msDependentAddress2 = sAddress2
        End Select

        TakeApartN3Record = True
ExitHere:
        Call mcMisc.ReRaiseError()

        Exit Function
HandleErr:
        Call HandleError(Err, TypeName(Me), "TakeApartN3Record")
        Resume ExitHere
    End Function

    ''' <summary>
    ''' City, state, ZIP and location qualifier/identifier come from elements 1, 2, 3, 5 and 6.
    ''' Element 4 is ignored. As with N3, only the requester, subscriber and dependent levels keep
    ''' the values.
    ''' </summary>
    Private Function TakeApartN4Record(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        Dim aColumns() As String = Nothing
        Dim i As Short
        Dim sCity As String = String.Empty
        Dim sState As String = String.Empty
        Dim sZip As String = String.Empty
        Dim sLocationIdentifier As String = String.Empty
        Dim sLocationQualifier As String = String.Empty
        Dim oSegment As New MITAREXEntitySegments

        On Error GoTo HandleErr
        TakeApartN4Record = False

        sRecord = Replace(sRecord, "~", "")
        aColumns = Split(sRecord, msElementSeparator)

        ' Load the values
        For i = 0 To UBound(aColumns)
            Select Case i
                Case 1
                    sCity = aColumns(i)
                Case 2
                    sState = aColumns(i)
                Case 3
                    sZip = aColumns(i)
                Case 5
                    sLocationQualifier = aColumns(i)
                Case 6
                    sLocationIdentifier = aColumns(i)
                Case 4
            End Select
        Next i

        Select Case miHierarchicalLevelMode
            Case ngLevelRequester
                msProviderCity = sCity
                msProviderState = sState
                msProviderZip = sZip
                msProviderLocationQualifier = sLocationQualifier
                msProviderLocationIdentifier = sLocationIdentifier
            Case ngLevelDependent
                msDependentCity = sCity
                msDependentState = sState
                msDependentZip = sZip
                msDependentLocationQualifier = sLocationQualifier
                msDependentLocationIdentifier = sLocationIdentifier
            Case ngLevelSubscriber
                msSubscriberCity = sCity
                msSubscriberState = sState
                msSubscriberZip = sZip
                msSubscriberLocationQualifier = sLocationQualifier
                msSubscriberLocationIdentifier = sLocationIdentifier
        End Select

        TakeApartN4Record = True
ExitHere:
        oSegment = Nothing
        Call mcMisc.ReRaiseError()

        Exit Function
HandleErr:
        Call HandleError(Err, TypeName(Me), "TakeApartN4Record")
        Resume ExitHere
    End Function

    ''' <summary>
    ''' Each III segment becomes its own "III" row in the loop table. That row carries the current
    ''' eb_index and eb_id whether or not an EB has been seen yet.
    ''' </summary>
    Private Function TakeApartIIIRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        Dim i As Short
        Dim aColumns() As String = Nothing
        Dim oSegment As New MITAREXEntitySegments

        On Error GoTo HandleErr

        TakeApartIIIRecord = False
        sRecord = Replace(sRecord, "~", "")
        aColumns = Split(sRecord, msElementSeparator)

        ' Load the values
        For i = 0 To UBound(aColumns)
            Select Case i
                Case 1
                    oSegment.CodeListQualifier = aColumns(i)
                Case 2
                    oSegment.IndustryCode = aColumns(i)
                Case 3
                    oSegment.III_CodeCategory = aColumns(i)
                Case 4
                    oSegment.III_Text = aColumns(i)
            End Select
        Next i

        Call InsertOtherBenefitInformation(oSegment, "III", lError)
        TakeApartIIIRecord = True
ExitHere:
        oSegment = Nothing
        Call mcMisc.ReRaiseError()

        Exit Function
HandleErr:
        Call HandleError(Err, TypeName(Me), "TakeApartIIIRecord")
        Resume ExitHere

    End Function

    ''' <summary>
    ''' Starts a new loop entity: a fresh GUID goes into msLS_Guid, so this NM1 row and every later
    ''' row for the same entity share one ls_loop_id until the next NM1 or EB.
    ''' </summary>
    Private Function TakeApartLSNM1Record(ByRef sRecord As String, ByRef oClass As MITAREXEntitySegments, ByRef lError As Integer) As Boolean
        Dim aColumns() As String = Nothing
        Dim i As Short

        On Error GoTo HandleErr

        TakeApartLSNM1Record = False
        msLS_Guid = mcODBC.CreateGUID()
        sRecord = Replace(sRecord, "~", "")
        aColumns = Split(sRecord, msElementSeparator)

        ' Load the values
        For i = 0 To UBound(aColumns)
            Select Case i
                Case 1
                    oClass.EntityType = aColumns(i)
                Case 3
                    oClass.Name = aColumns(i)
                Case 4
                    oClass.FirstName = aColumns(i)
                Case 5
                    oClass.MiddleName = aColumns(i)
                Case 7
                    oClass.NameSuffix = aColumns(i)
                Case 8
                    oClass.IdentificationCodeQualifier = aColumns(i)
                Case 9
                    oClass.IdentificationCode = aColumns(i)
                Case 10
                    oClass.RelationCode = aColumns(i)
                Case 2, 6, 11
            End Select
        Next i

        Call InsertOtherBenefitInformation(oClass, "NM1", lError)

        TakeApartLSNM1Record = True
ExitHere:
        Call mcMisc.ReRaiseError()

        Exit Function
HandleErr:
        TakeApartLSNM1Record = False
        Call HandleError(Err, TypeName(Me), "TakeApartLSNM1Record")
        Resume ExitHere
    End Function

    ''' <summary>
    ''' Adds address lines to the entity being built and writes an "N3" row. Because the entity
    ''' object is shared, the row also repeats the fields stored by earlier helpers for this entity.
    ''' </summary>
    Private Function TakeApartLSN3Record(ByRef sRecord As String, ByRef oClass As MITAREXEntitySegments, ByRef lError As Integer) As Boolean
        Dim aColumns() As String = Nothing
        Dim i As Short

        On Error GoTo HandleErr

        TakeApartLSN3Record = False
        sRecord = Replace(sRecord, "~", "")
        aColumns = Split(sRecord, msElementSeparator)

        ' Load the values
        For i = 0 To UBound(aColumns)
            Select Case i
                Case 1
                    oClass.Address1 = aColumns(i)
                Case 2
                    oClass.Address2 = aColumns(i)
            End Select
        Next i

        Call InsertOtherBenefitInformation(oClass, "N3", lError)

        TakeApartLSN3Record = True
ExitHere:
        Call mcMisc.ReRaiseError()

        Exit Function
HandleErr:
        Call HandleError(Err, TypeName(Me), "TakeApartLSN3Record")
        Resume ExitHere
    End Function

    ''' <summary>
    ''' Unlike TakeApartN4Record, keeps element 4 as the country code on the entity. The country
    ''' code is not among the loop-table columns, so it only lives on the object.
    ''' </summary>
    Private Function TakeApartLSN4Record(ByRef sRecord As String, ByRef oClass As MITAREXEntitySegments, ByRef lError As Integer) As Boolean
        Dim aColumns() As String = Nothing
        Dim i As Short

        On Error GoTo HandleErr

        TakeApartLSN4Record = False
        sRecord = Replace(sRecord, "~", "")
        aColumns = Split(sRecord, msElementSeparator)
        ' Load the values
        For i = 0 To UBound(aColumns)
            Select Case i
                Case 1
                    oClass.City = aColumns(i)
                Case 2
                    oClass.State = aColumns(i)
                Case 3
                    oClass.Zip = aColumns(i)
                Case 4
                    oClass.CountryCode = aColumns(i)
                Case 5
                    oClass.LocationQualifier = aColumns(i)
                Case 6
                    oClass.LocationIdentifier = aColumns(i)
            End Select
        Next i

        Call InsertOtherBenefitInformation(oClass, "N4", lError)

        TakeApartLSN4Record = True
ExitHere:
        Call mcMisc.ReRaiseError()

        Exit Function
HandleErr:
        Call HandleError(Err, TypeName(Me), "TakeApartLSN4Record")
        Resume ExitHere
    End Function

    ''' <summary>
    ''' Contact fields come from elements 1 to 8. Element 9 is read but not stored. The row is
    ''' written as type "PER" under the current EB and loop GUIDs.
    ''' </summary>
    Private Function TakeApartLSPERRecord(ByRef sRecord As String, ByRef oClass As MITAREXEntitySegments, ByRef lError As Integer) As Boolean
        Dim aColumns() As String = Nothing
        Dim i As Short

        On Error GoTo HandleErr

        TakeApartLSPERRecord = False
        sRecord = Replace(sRecord, "~", "")
        aColumns = Split(sRecord, msElementSeparator)
        ' Load the values
        For i = 0 To UBound(aColumns)
            Select Case i
                Case 1
                    oClass.ContactFunctionCode = aColumns(i)
                Case 2
                    oClass.ContactName = aColumns(i)
                Case 3
                    oClass.ContactQualifier1 = aColumns(i)
                Case 4
                    oClass.ContactNumber1 = aColumns(i)
                Case 5
                    oClass.ContactQualifier2 = aColumns(i)
                Case 6
                    oClass.ContactNumber2 = aColumns(i)
                Case 7
                    oClass.ContactQualifier3 = aColumns(i)
                Case 8
                    oClass.ContactNumber3 = aColumns(i)
                Case 9
            End Select
        Next i

        Call InsertOtherBenefitInformation(oClass, "PER", lError)

        TakeApartLSPERRecord = True
ExitHere:
        Call mcMisc.ReRaiseError()

        Exit Function
HandleErr:
        Call HandleError(Err, TypeName(Me), "TakeApartLSPERRecord")
        Resume ExitHere
    End Function


    ''' <summary>
    ''' Only elements 1 to 3 are used: provider code, ID qualifier and ID. They are stored raw on
    ''' the entity, unlike TakeApartPRVRecord, which turns code and qualifier into text.
    ''' </summary>
    Private Function TakeApartLSPRVRecord(ByRef sRecord As String, ByRef oClass As MITAREXEntitySegments, ByRef lError As Integer) As Boolean
        Dim aColumns() As String = Nothing
        Dim i As Short

        On Error GoTo HandleErr

        TakeApartLSPRVRecord = False
        sRecord = Replace(sRecord, "~", "")
        aColumns = Split(sRecord, msElementSeparator)

        ' Load the values
        For i = 0 To UBound(aColumns)
            Select Case i
                Case 1
                    oClass.ProviderCode = aColumns(i)
                Case 2
                    oClass.ProviderIdentificationQualifier = aColumns(i)
                Case 3
                    oClass.ProviderIdentification = aColumns(i)
                Case 4
                Case 5
                Case 6
            End Select
        Next i

        Call InsertOtherBenefitInformation(oClass, "PRV", lError)

        TakeApartLSPRVRecord = True
ExitHere:
        Call mcMisc.ReRaiseError()

        Exit Function
HandleErr:
        Call HandleError(Err, TypeName(Me), "TakeApartLSPRVRecord")
        Resume ExitHere
    End Function

    ''' <summary>
    ''' Both the provider code and the ID qualifier go through GetBenefitEntityIdentificationType,
    ''' so the stored code and qualifier are descriptions while the ID stays raw. The oClass
    ''' argument is not used, which is why TakeApartRecord passes Nothing.
    ''' </summary>
    Private Function TakeApartPRVRecord(ByRef sRecord As String, ByRef oClass As MITAREXEntitySegments, ByRef lError As Integer) As Boolean
        Dim i As Short
        Dim aColumn() As String = Nothing
        Dim sCode As String = String.Empty
        Dim sIdQual, sProvId As String
        sIdQual = String.Empty
        sProvId = String.Empty

        On Error GoTo HandleErr

        TakeApartPRVRecord = False
        sRecord = Replace(sRecord, msSegmentTerminator, "")
        aColumn = Split(sRecord, msElementSeparator)

        ' Load the variables
        For i = 0 To UBound(aColumn)
            Select Case i
                Case 1
                    sCode = aColumn(i)
                Case 2
                    sIdQual = aColumn(i)
                Case 3
                    sProvId = aColumn(i)
                Case 4
                Case 5
                Case 6
            End Select
        Next i
        Select Case miHierarchicalLevelMode
            Case ngLevelRequester
                msReceiverProviderCode = GetBenefitEntityIdentificationType(sCode)
                msReceiverProviderQual = GetBenefitEntityIdentificationType(sIdQual)
                msReceiverProviderID = sProvId
            Case ngLevelSubscriber
                msSubscriberProviderCode = GetBenefitEntityIdentificationType(sCode)
                msSubscriberProviderQual = GetBenefitEntityIdentificationType(sIdQual)
                msSubscriberProviderID = sProvId
            Case ngLevelDependent
                msDependentProviderCode = GetBenefitEntityIdentificationType(sCode)
                msDependentProviderQual = GetBenefitEntityIdentificationType(sIdQual)
                msDependentProviderID = sProvId
        End Select

        TakeApartPRVRecord = True

ExitHere:
        Call mcMisc.ReRaiseError()

        Exit Function
HandleErr:
        Call HandleError(Err, TypeName(Me), "TakeApartPRVRecord")
        Resume ExitHere
    End Function

    ''' <summary>
    ''' Elements 1 to 3 are qualifier, format and date or period, packed as
    ''' "qualifier|format|value". After an EB, the date becomes a "DTP" row in the loop table tied
    ''' to that EB. Before any EB, the packed string goes to mcolBenefitDate for the Benefit_Dates
    ''' section.
    ''' </summary>
    Private Function TakeApartDTPRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        Dim i As Short
        Dim oSegment As MITAREXEntitySegments
        Dim aColumns() As String
        Dim sDateQual, sDateFormat, sDateTime As String
        sDateQual = String.Empty
        sDateFormat = String.Empty
        sDateTime = String.Empty
        aColumns = Nothing
        Dim sTmpDateInfo As String = String.Empty

        On Error GoTo HandleErr

        TakeApartDTPRecord = False
        aColumns = Split(Replace(sRecord, msSegmentTerminator, ""), msElementSeparator)
        ' Load the variables
        For i = 0 To UBound(aColumns)
            Select Case i
                Case 1
                    sDateQual = aColumns(i)
                Case 2
                    sDateFormat = aColumns(i)
                Case 3
                    sDateTime = aColumns(i)
                Case 0

            End Select
        Next i
        sTmpDateInfo = sDateQual & "|" & sDateFormat & "|" & sDateTime
        If mbEB_SegFound Then
            oSegment = New MITAREXEntitySegments
            oSegment.DTP_DateQualifier = sDateQual
            oSegment.DTP_DateFormat = sDateFormat
            oSegment.DTP_DateTimePeriod = sDateTime
            oSegment.Message = sTmpDateInfo
            Call InsertOtherBenefitInformation(oSegment, "DTP", lError)
        Else
            If (mcolBenefitDate Is Nothing) Then
                mcolBenefitDate = New Collection
            End If
            mcolBenefitDate.Add(sDateQual & "|" & sDateFormat & "|" & sDateTime)
        End If
        TakeApartDTPRecord = True

ExitHere:
        oSegment = Nothing
        Call mcMisc.ReRaiseError()

        Exit Function
HandleErr:
        TakeApartDTPRecord = False
        Call HandleError(Err, TypeName(Me), "TakeApartDTPRecord")
        Resume ExitHere
    End Function

    ''' <summary>
    ''' Of the many elements read, only two are used. A follow-up code of "001" in element 3 sets
    ''' mbInformationChanged, and at the dependent level element 2 becomes the relationship text.
    ''' The other elements are read into locals and then dropped.
    ''' </summary>
    Private Function TakeApartINSRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        Dim aColumns() As String
        Dim i As Short
        Dim sSubscriberIndicator, sRelationshipCode, sInsuFollowUpCode As String
        Dim sReportType, sEmploymentStatusCode As String
        Dim sStuatusCode, sLastName As String
        sSubscriberIndicator = String.Empty
        sRelationshipCode = String.Empty
        sInsuFollowUpCode = String.Empty
        sReportType = String.Empty
        sEmploymentStatusCode = String.Empty
        sStuatusCode = String.Empty
        sLastName = String.Empty
        aColumns = Nothing

        On Error GoTo HandleErr


        TakeApartINSRecord = False
        sRecord = Replace(sRecord, msSegmentTerminator, "")
        aColumns = Split(sRecord, msElementSeparator)

        ' Load the values
        For i = 0 To UBound(aColumns)
            Select Case i
                Case 1
                    sSubscriberIndicator = aColumns(i)
                Case 2
                    sRelationshipCode = aColumns(i)
                Case 3
                    sInsuFollowUpCode = aColumns(i)
                Case 4
                    sReportType = aColumns(i)
                Case 5, 6, 7, 8
                Case 9
                    sEmploymentStatusCode = aColumns(i)
                Case 10
                    sStuatusCode = aColumns(i)
                Case 11, 12, 13, 14, 15, 16
                Case 17
                    sLastName = aColumns(i)
            End Select
        Next i

        ' Determine if the information conflicts
        If sInsuFollowUpCode = "001" Then mbInformationChanged = True

        If miHierarchicalLevelMode = ngLevelDependent Then
            msRelationshipDefinition = GetRelationship(sRelationshipCode)
        End If

        TakeApartINSRecord = True

ExitHere:
        Call mcMisc.ReRaiseError()

        Exit Function
HandleErr:
        TakeApartINSRecord = False
        Call HandleError(Err, TypeName(Me), "TakeApartINSRecord")
        Resume ExitHere
    End Function

    ''' <summary>
    ''' Joins every element longer than one character with "; ". For "HI*A:1*B:2~",
    ''' msSubscriberDiags or msDependentDiags becomes "A:1; B:2". Any level other than the
    ''' subscriber level writes to the dependent field. The method returns directly from the success
    ''' path.
    ''' </summary>
    Private Function TakeApartHIRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        Dim i As Short
        Dim aColumns() As String
        Dim sDiag As String = String.Empty

        On Error GoTo HandleErr

        sRecord = Replace(sRecord, "~", vbNullString)
        aColumns = Split(sRecord, msElementSeparator)
        If UBound(aColumns) > 0 Then
            For i = 1 To UBound(aColumns)
                If aColumns(i).Length > 1 Then
                    If sDiag.Length = 0 Then
                        sDiag = aColumns(i)
                    Else
                        sDiag = sDiag & "; " & aColumns(i)
                    End If
                End If
            Next i
        End If

        If miHierarchicalLevelMode = ngLevelSubscriber Then
            msSubscriberDiags = sDiag
        Else
            msDependentDiags = sDiag
        End If

        Return True

ExitHere:
        Exit Function
HandleErr:
        TakeApartHIRecord = False
        Call HandleError(Err, TypeName(Me), "TakeApartHIRecord")
        Resume ExitHere
    End Function

    ''' <summary>
    ''' Handles one benefit segment. It opens a new benefit context, parses the elements into a
    ''' MITAREXBenefitInformation, records any inactive status, and inserts a type "B" row into the
    ''' benefit table.
    ''' </summary>
    Private Function TakeApartEBRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        Dim aColumns() As String = Nothing
        Dim aComponents() As String = Nothing
        Dim i, j As Short
        Dim oBenefit As MITAREXBenefitInformation
        Dim tmpStr As String = String.Empty

        On Error GoTo HandleErr

        oBenefit = New MITAREXBenefitInformation
        ' The counter and GUID are updated before any insert. That way, later DTP, HSD, MSG, REF
        ' and III rows written under this EB carry the same eb_index and eb_id. The loop GUID is
        ' cleared, so rows are not linked to a loop that came before this EB.
        miEBSegCnt = miEBSegCnt + 1
        msEB_Guid = mcODBC.CreateGUID()
        msLS_Guid = String.Empty
        mbEB_SegFound = True

        sRecord = Replace(sRecord, msSegmentTerminator, "")
        aColumns = Split(sRecord, msElementSeparator)
        For i = 1 To UBound(aColumns)
            Select Case i
                Case 1
                    oBenefit.InformationType = aColumns(i)
                    ' Like "[6-8]" matches exactly one character from 6 to 8, so "6" counts as
                    ' inactive but "16" or an empty element does not.
                    If (aColumns(i) Like "[6-8]") Then
                        mbInactiveFound = True
                        msInactiveCode(miInactiveIndex) = aColumns(i)
                    End If
                Case 2
                    oBenefit.CoverageLevel = aColumns(i)
                Case 3
                    oBenefit.ServiceType = aColumns(i)
                Case 4
                    oBenefit.InsuranceType = aColumns(i)
                Case 5
                    oBenefit.PlanCoverageDescription = aColumns(i)
                Case 6
                    oBenefit.TimePeriodQualifier = aColumns(i)
                Case 7
                    oBenefit.MonetaryAmount = aColumns(i)
                Case 8
                    ' Percent handling: "1" becomes 100, a value with a decimal point is scaled
                    ' (".8" gives 80), and a whole number such as "80" is kept as it is. Empty
                    ' elements leave Percent unset.
                    If Len(aColumns(i)) > 0 Then
                        If (aColumns(i) = 1) Then 'some imple references send 1 instead of .01
                            oBenefit.Percent = Val(aColumns(i) * 100)
                        ElseIf InStr(1, aColumns(i), ".") <> 0 Then
                            oBenefit.Percent = Val(aColumns(i) * 100)
                        Else
                            oBenefit.Percent = aColumns(i)
                        End If
                    End If
                Case 9
                    oBenefit.QuantityQualifier = aColumns(i)
                Case 10
                    oBenefit.Quantity = aColumns(i)
                Case 11
                    oBenefit.RequiredAuthorCert = aColumns(i)
                Case 12
                    oBenefit.InPlanNetwork = aColumns(i)
                Case 13
                    ' Element 13 is a composite. For "HC:X1:M1:M2", the qualifier is "HC", the ID
                    ' is "X1", and the modifiers become "M1:M2" because the third and later parts
                    ' are joined with ":". The GoTo below then ends element processing, so
                    ' anything after element 13 is ignored.
                    aComponents = Split(aColumns(i), msComponentElementSeparator)
                    For j = 0 To UBound(aComponents)
                        Select Case j
                            Case 0
                                oBenefit.ServiceIdQualifier = aComponents(j)
                            Case 1
                                oBenefit.ServiceId = aComponents(j)
                            Case 2
                                oBenefit.ProcedureModifier = aComponents(j)
                            Case Else
                                oBenefit.ProcedureModifier = oBenefit.ProcedureModifier & msComponentElementSeparator & aComponents(j)
                        End Select

                    Next j
                    GoTo ExitLoop
                Case Else

            End Select
        Next i
ExitLoop:

        ' Inactive 
        If Len(msInactiveCode(miInactiveIndex)) Then
            msInactiveService(miInactiveIndex) = oBenefit.ServiceType
            miInactiveIndex = miInactiveIndex + 1
            ReDim Preserve msInactiveCode(miInactiveIndex)
            ReDim Preserve msInactiveService(miInactiveIndex)
        End If

        Call InsertBenefitInformation(oBenefit, "B", lError)

        TakeApartEBRecord = True
ExitHere:
        oBenefit = Nothing
        Call mcMisc.ReRaiseError()
        Exit Function
HandleErr:

        TakeApartEBRecord = False
        Call HandleError(Err, TypeName(Me), "TakeApartEBRecord")
        Resume ExitHere
    End Function

    ''' <summary>
    ''' Builds a readable delivery-pattern text from elements 1 to 8. After an EB it is stored as an
    ''' "HSD" row with the raw elements. Before any EB, only the trimmed text is added to
    ''' mcolServicesDelivery.
    ''' </summary>
    Private Function TakeApartHSDRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        Dim sQauntityQual, sQuantity, sMeasureCode, sModulus, sTimePeriodQual, sNumPeriods, sFreqCode, sPatternTimeCode, sInfo As String
        Dim aColumns() As String = Nothing
        Dim i As Short
        Dim oSegment As MITAREXEntitySegments

        On Error GoTo HandleErr
        TakeApartHSDRecord = False
        sQauntityQual = String.Empty
        sQuantity = String.Empty
        sMeasureCode = String.Empty
        sModulus = String.Empty
        sTimePeriodQual = String.Empty
        sNumPeriods = String.Empty
        sFreqCode = String.Empty
        sPatternTimeCode = String.Empty
        sInfo = String.Empty

        sRecord = Replace(sRecord, msSegmentTerminator, "")
        aColumns = Split(sRecord, msElementSeparator)
        ' HSD*FL*3*HS*3*2*MO*Y~
        ' Load the variables
        For i = 0 To UBound(aColumns)
            Select Case i
                Case 1
                    sQauntityQual = aColumns(i)
                Case 2
                    sQuantity = aColumns(i)
                Case 3
                    sMeasureCode = aColumns(i)
                Case 4
                    sModulus = aColumns(i)
                Case 5
                    sTimePeriodQual = aColumns(i)
                Case 6
                    sNumPeriods = aColumns(i)
                Case 7
                    sFreqCode = aColumns(i)
                Case 8
                    sPatternTimeCode = aColumns(i)
            End Select
        Next i
        ' Example trace for the sample in the comment below (FL, 3, HS, 3, 2, MO, Y). First comes
        ' "3 " plus the FL lookup. The quantity " 3" is appended again by the next test, then " "
        ' plus the HS lookup, then " 3", " 2", " MO", and finally " " plus the Y lookup from
        ' GetTimePeriod. A pattern code would follow after ", ".
        If (Len(sQauntityQual) <> 0) And (Len(sQuantity) <> 0) Then
            sInfo = sQuantity & " " & GetQuantityQualifierCode(sQauntityQual)
        End If
        If (Len(sQuantity) <> 0) Then
            sInfo = sInfo & " " & sQuantity
        End If
        If (Len(sMeasureCode) <> 0) Then
            sInfo = sInfo & " " & GetMeasurementCode(sMeasureCode)
        End If
        If (Len(sModulus) <> 0) Then
            sInfo = sInfo & " " & sModulus
        End If
        If (Len(sTimePeriodQual) <> 0) Then
            sInfo = sInfo & " " & sTimePeriodQual
        End If
        If (Len(sNumPeriods) <> 0) Then
            sInfo = sInfo & " " & sNumPeriods
        End If
        If (Len(sFreqCode) <> 0) Then
            sInfo = sInfo & " " & GetTimePeriod(sFreqCode)
        End If
        If (Len(sPatternTimeCode) <> 0) Then
            sInfo = sInfo & ", " & sPatternTimeCode
        End If
        If mbEB_SegFound Then
            oSegment = New MITAREXEntitySegments
            oSegment.HSD_QuantityQualifier = sQauntityQual
            oSegment.HSD_Quantity = sQuantity
            oSegment.HSD_BasisForMeasurement = sMeasureCode
            oSegment.HSD_SelectionModulus = sModulus
            oSegment.HSD_TimePeriodQualifier = sTimePeriodQual
            oSegment.HSD_NumberOfPeriods = sNumPeriods
            oSegment.HSD_CalenderPatternCode = sPatternTimeCode
            oSegment.Message = sInfo
            ' The frequency code has no property on the segment object, so it is passed through
            ' this field, which InsertOtherBenefitInformation reads for "HSD" rows.
            msHSDFrequencyCode = sFreqCode
            Call InsertOtherBenefitInformation(oSegment, "HSD", lError)
        Else
            If Not mcolServicesDelivery Is Nothing Then
            Else
                mcolServicesDelivery = New Collection
            End If
            mcolServicesDelivery.Add(Trim(sInfo))
        End If
        TakeApartHSDRecord = True

ExitHere:
        oSegment = Nothing
        Call mcMisc.ReRaiseError()

        Exit Function
HandleErr:
        Call HandleError(Err, TypeName(Me), "TakeApartHSDRecord")
        Resume ExitHere

    End Function

    ''' <summary>
    ''' Takes the free text between "MSG*" and the first "~". For "MSG*ABC~", InStr finds "~" at 8,
    ''' so Mid(5, 3) gives "ABC". The text is capped at 264 characters. After an EB it becomes an
    ''' "MSG" loop row and is also copied onto the benefit row. Otherwise it goes to mcolMessageText
    ''' for the Benefit_Messages section.
    ''' </summary>
    Private Function TakeApartMSGRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        Dim sTmpMessage As String = String.Empty
        Dim oSegment As MITAREXEntitySegments

        On Error GoTo HandleErr
        'MSG*where does subscriber search for care/while. the member was waiting to see the doctor, he received a call.~
        sTmpMessage = Mid(sRecord, 5, InStr(5, sRecord, msSegmentTerminator) - 5)
        sTmpMessage = Replace(sTmpMessage, "'", "")
        sTmpMessage = Left(sTmpMessage, 264)

        If (mbEB_SegFound) Then
            oSegment = New MITAREXEntitySegments
            oSegment.Message = sTmpMessage
            Call InsertOtherBenefitInformation(oSegment, "MSG", lError)
            ' UpdateMessage with "B" fills msg_response only where it is still NULL, so only the
            ' first message after each EB lands on that EB's benefit row. Later ones exist only as
            ' loop rows.
            Call UpdateMessage(sTmpMessage, "B")
        Else
            If mcolMessageText Is Nothing Then
                mcolMessageText = New Collection
            End If
            mcolMessageText.Add(sTmpMessage)
        End If

        TakeApartMSGRecord = True

ExitHere:
        oSegment = Nothing
        Call mcMisc.ReRaiseError()
        Exit Function
HandleErr:
        TakeApartMSGRecord = False
        Call HandleError(Err, TypeName(Me), "TakeApartMSGRecord")
        Resume ExitHere
    End Function

    ''' <summary>
    ''' Every PER, before or after an EB, is added to mcolContactInfo together with the current
    ''' level. The subscriber and dependent XML builders later keep only the entries for their
    ''' level.
    ''' </summary>
    Private Function TakeApartPERRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        Dim i As Short
        Dim aColumns() As String = Nothing
        Dim oSegment As New MITAREXEntitySegments

        On Error GoTo HandleErr

        TakeApartPERRecord = False
        sRecord = Replace(sRecord, msSegmentTerminator, "")
        aColumns = Split(sRecord, msElementSeparator)

        If mcolContactInfo Is Nothing Then
            mcolContactInfo = New Collection
        End If
        oSegment.HierarchicalLevel = miHierarchicalLevelMode
        ' Load the variables
        For i = 1 To UBound(aColumns)
            Select Case i
                Case 1
                    oSegment.ContactFunctionCode = aColumns(i)
                Case 2
                    oSegment.ContactName = aColumns(i)
                Case 3
                    oSegment.ContactQualifier1 = aColumns(i)
                Case 4
                    oSegment.ContactNumber1 = aColumns(i)
                Case 5
                    oSegment.ContactQualifier2 = aColumns(i)
                Case 6
                    oSegment.ContactNumber2 = aColumns(i)
                Case 7
                    oSegment.ContactQualifier3 = aColumns(i)
                Case 8
                    oSegment.ContactNumber3 = aColumns(i)
                Case 9
                    oSegment.ContactReference = aColumns(i)
                Case Else

            End Select
        Next i
        mcolContactInfo.Add(oSegment)
        TakeApartPERRecord = True

ExitHere:
        oSegment = Nothing
        Call mcMisc.ReRaiseError()

        Exit Function
HandleErr:
        TakeApartPERRecord = False
        Call HandleError(Err, TypeName(Me), "TakeApartPERRecord")
        Resume ExitHere

    End Function

    ''' <summary>
    ''' The current level is stored on the segment. After an EB, the reference becomes a "REF" loop
    ''' row. Before any EB, it goes to the dependent or subscriber additional-ID collection by
    ''' level, and a REF at any other level is dropped.
    ''' </summary>
    Private Function TakeApartREFRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        Dim i As Short
        Dim aColumns() As String = Nothing
        Dim oSegment As New MITAREXEntitySegments

        On Error GoTo HandleErr
        TakeApartREFRecord = False
        sRecord = Replace(sRecord, msSegmentTerminator, "")
        ' Load the variables
        aColumns = Split(sRecord, msElementSeparator)
        oSegment.HierarchicalLevel = miHierarchicalLevelMode
        ' Load the variables
        For i = 1 To UBound(aColumns)
            Select Case i
                Case 1
                    oSegment.ReferenceQualifier = aColumns(i)
                Case 2
                    oSegment.ReferenceIdentification = aColumns(i)
                Case 3
                    oSegment.ReferenceDescription = aColumns(i)
                Case 4
                    oSegment.ReferenceIdentifier = aColumns(i)
                Case Else

            End Select
        Next i

        If mbEB_SegFound Then
            Call InsertOtherBenefitInformation(oSegment, "REF", lError)
        Else
            Select Case miHierarchicalLevelMode
                Case ngLevelDependent
                    If mcolDependentAddID Is Nothing Then
                        mcolDependentAddID = New Collection
                    End If
                    mcolDependentAddID.Add(oSegment)
                Case ngLevelSubscriber
                    If mcolSubscriberAddID Is Nothing Then
                        mcolSubscriberAddID = New Collection
                    End If
                    mcolSubscriberAddID.Add(oSegment)
                Case Else
            End Select
        End If
        TakeApartREFRecord = True

ExitHere:
        oSegment = Nothing
        Call mcMisc.ReRaiseError()

        Exit Function
HandleErr:
        TakeApartREFRecord = False
        Call HandleError(Err, TypeName(Me), "TakeApartREFRecord")
        Resume ExitHere

    End Function

    ''' <summary>
    ''' Element 2 is the date of birth and element 3 the gender, stored for the subscriber or
    ''' dependent depending on the current level. Element 1 (the date format) is not kept.
    ''' </summary>
    Private Function TakeApartDMGRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        Dim i As Short
        Dim aColumns() As String = Nothing
        Dim sTmpGender As String = String.Empty

        On Error GoTo HandleErr

        TakeApartDMGRecord = False
        sRecord = Replace(sRecord, msSegmentTerminator, "")
        aColumns = Split(sRecord, msElementSeparator)

        For i = 1 To UBound(aColumns)
            Select Case i
                Case 1
                Case 2
                    If miHierarchicalLevelMode = ngLevelSubscriber Then
                        msSubscriberDOB = aColumns(2)
                    ElseIf miHierarchicalLevelMode = ngLevelDependent Then
                        msDependentDOB = aColumns(2)
                    End If
                Case 3
                    If miHierarchicalLevelMode = ngLevelSubscriber Then
                        msSubscriberGender = aColumns(3)
                    ElseIf miHierarchicalLevelMode = ngLevelDependent Then
                        msDependentGender = aColumns(3)
                    End If
            End Select
        Next i

        TakeApartDMGRecord = True

ExitHere:
        aColumns = Nothing
        Call mcMisc.ReRaiseError()

        Exit Function
HandleErr:
        TakeApartDMGRecord = False
        Call HandleError(Err, TypeName(Me), "TakeApartDMGRecord")
        Resume ExitHere

    End Function

    ''' <summary>
    ''' Elements are visited in order, so element 2's trace number is already known when element 3
    ''' is checked. With "TRN*1*123*X~", element 2 sets the transaction trace to "123". Element 3
    ''' contains no "GALRANO", so it sets the transaction trace to "123" again.
    ''' </summary>
    Private Function TakeApartTRNRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        Dim i As Short
        Dim aColumns() As String = Nothing
        Dim sTraceNumber As String = String.Empty

        On Error GoTo HandleErr
        sRecord = Replace(sRecord, msSegmentTerminator, "")
        aColumns = Split(sRecord, msElementSeparator)

        ' Load the variables
        For i = 1 To UBound(aColumns)
            Select Case i
                Case 1
                Case 2
                    sTraceNumber = aColumns(i)
                    If aColumns(1) = "1" Then
                        msTransactionTraceNumber = sTraceNumber
                    End If
                Case 3
                    ' If TRN03 contains "GALRANO" in any case, the trace goes to the subscriber,
                    ' or to the dependent at any other level. Otherwise it replaces the
                    ' transaction trace.
                    If InStr(UCase(aColumns(i)), "GALRANO") > 0 Then
                        If miHierarchicalLevelMode = ngLevelSubscriber Then
                            msSubscriberTraceNumber = sTraceNumber
                        Else
                            msDependentTraceNumber = sTraceNumber
                        End If
                    Else
                        msTransactionTraceNumber = sTraceNumber
                    End If
                Case 4
            End Select
        Next i
ExitHere:
        TakeApartTRNRecord = True
        Call mcMisc.ReRaiseError()

        Exit Function
HandleErr:
        TakeApartTRNRecord = False
        Call HandleError(Err, TypeName(Me), "TakeApartTRNRecord")
        Resume ExitHere
    End Function
    'Error Handling and Messaging that is different for batch and interactive.
    Private Sub HandleError(ByVal oErr As ErrObject, ByVal sMe As String, ByVal sWhere As String)
        Try
            ' In batch or silent mode, nothing is shown. A bracketed line with class, method,
            ' time, error number and description is appended to msErrorMsg, and ConvertResponse
            ' later cuts that marker off the response text. Otherwise mcMisc displays the error.
            ' ReRaiseError runs in every case, including when reporting itself fails.
            If (mbBatchMode Or mcMisc.SilentMode) Then
                msErrorMsg = msErrorMsg & "GalraNoErrorLog: [" & sMe & "] [" & sWhere & "] [" & DateTime.Today.ToShortDateString().ToString() & " " & TimeOfDay().ToLongTimeString().ToString() & "] [Nbr: " & oErr.Number & "] [Desc: " & oErr.Description & "]" & vbCrLf.ToString()
            Else
                Call mcMisc.MMErrorMsg(oErr, sMe, sWhere)
            End If
        Catch ex As Exception
            Call mcMisc.MMErrorMsg(ex, TypeName(Me), "HandleError")
        Finally
            Call mcMisc.ReRaiseError()
        End Try
    End Sub

    ''' <summary>
    ''' Text written as the NOTE record of the TRANSACTION_INFORMATION section. ClearVariables
    ''' empties it, so it must be set after ConvertResponse starts resetting state or it will be
    ''' lost.
    ''' </summary>
    Public Property Notes() As String
        Get
            Notes = msNote
        End Get
        Set(ByVal Value As String)
            msNote = Value
        End Set
    End Property

    ''' <summary>
    ''' Read this after a batch or silent conversion to see errors that were logged instead of
    ''' shown. Setting it replaces the accumulated text.
    ''' </summary>
    Public Property ErrorMsg() As String
        Get
            ErrorMsg = msErrorMsg
        End Get
        Set(ByVal Value As String)
            msErrorMsg = Value
        End Set
    End Property

    ''' <summary>
    ''' Name of the benefit temp table (type, EB fields, eb_index, eb_id) created for the current
    ''' conversion.
    ''' </summary>
    Public ReadOnly Property EBTableName() As String
        Get
            EBTableName = msTempTable
        End Get
    End Property

    ''' <summary>
    ''' Name of the loop temp table, whose rows link to benefit rows through eb_index and eb_id.
    ''' </summary>
    Public ReadOnly Property EBLoopTableName() As String
        Get
            EBLoopTableName = msTempTableHLD
        End Get
    End Property

    ''' <summary>
    ''' Resets the parse state at the start of every conversion: identifiers, party fields, level
    ''' flags, EB state, separators, table names, note and batch flag. Strings are mostly reset to
    ''' Nothing. Len treats that the same as an empty string, which the XML builders rely on.
    ''' </summary>
    Private Sub ClearVariables()

        msPayerName = Nothing
        msPayerIdDefinition = Nothing
        msPayerIdQualifier = Nothing
        msPayerId = Nothing
        msTerminalID = Nothing
        msInterchangeSenderID = Nothing
        msInterchangeReceiverID = Nothing
        msGroupControlNumber = Nothing
        msInterchangeControlNumber = Nothing
        mbSubscriberIsPatient = False
        msTransactionId = Nothing
        msServerId = String.Empty
        mlResponseType = 0
        msTransactionCreationDate = Nothing
        msTransactionCreationTime = Nothing
        msTransactionType = Nothing
        mbErrorProcessingRequest = False
        msTransactionTraceNumber = Nothing
        ' Both inactive arrays go back to one empty slot and the index to 0, which
        ' TakeApartEBRecord expects before it reads msInactiveCode(miInactiveIndex).
        ReDim msInactiveCode(0)
        ReDim msInactiveService(0)
        miInactiveIndex = 0

        mbInformationChanged = False

        msRequesterName = Nothing
        msRequesterFirstName = Nothing
        msRequesterMiddleName = Nothing
        msRequesterIdDefinition = Nothing
        msRequesterIdQualifier = Nothing
        msRequesterId = Nothing
        msProviderName = Nothing
        msProviderFirstName = Nothing
        msProviderMiddleName = Nothing
        msProviderIdDefinition = Nothing
        msProviderIdQualifier = Nothing
        msProviderId = Nothing
        msProviderAddress1 = Nothing
        msProviderAddress2 = Nothing
        msProviderCity = Nothing
        msProviderState = Nothing
        msProviderZip = Nothing
        msProviderLocationQualifier = String.Empty
        msProviderLocationIdentifier = String.Empty

        msSubscriberName = Nothing
        msSubscriberFirstName = Nothing
        msSubscriberMiddleName = Nothing
        msSubscriberIdQualifier = Nothing
        msSubscriberIdDefinition = Nothing
        msSubscriberTraceNumber = Nothing
        msSubscriberId = Nothing
        msSubscriberGender = Nothing
        msSubscriberDOB = Nothing
        msSubscriberAddress1 = Nothing
        msSubscriberAddress2 = Nothing
        msSubscriberCity = Nothing
        msSubscriberState = Nothing
        msSubscriberZip = Nothing
        msSubscriberLocationQualifier = String.Empty
        msSubscriberLocationIdentifier = String.Empty

        msDependentName = Nothing
        msDependentFirstName = Nothing
        msDependentMiddleName = Nothing
        msDependentIdQualifier = Nothing
        msDependentIdDefinition = Nothing
        msDependentId = Nothing
        msDependentTraceNumber = Nothing
        msDependentGender = Nothing
        msDependentDOB = Nothing
        msDependentAddress1 = Nothing
        msDependentAddress2 = Nothing
        msDependentCity = Nothing
        msDependentState = Nothing
        msDependentZip = Nothing
        msDependentLocationQualifier = String.Empty
        msDependentLocationIdentifier = String.Empty

        msRelationshipCode = Nothing
        msRelationshipDefinition = Nothing

        mbEB_SegFound = False
        mbLS_SegFound = False
        miEBSegCnt = 0

        msElementSeparator = Nothing
        msComponentElementSeparator = Nothing
        msSegmentTerminator = Nothing

        msTempTable = Nothing
        msTempTableHLD = String.Empty

        msNote = String.Empty
        mbBatchMode = False

    End Sub

    ''' <summary>
    ''' Builds the CREATE statements for the benefit table (prefix "Elig_") and the loop table
    ''' (prefix "HLD_"). Both run through one DBExecManyTS call. msTempTable and msTempTableHLD are
    ''' passed to CreateTempTableConversion with their prefixes. Those same fields then name the
    ''' table in every later insert, update and select.
    ''' </summary>
    Private Function CreateTempTable(ByRef lError As Integer) As Boolean
        Dim sSql As String = String.Empty
        Dim oTType(2) As MITAREXTransTSType
        Dim iRet As Short

        On Error GoTo HandleErr

        msTempTable = String.Empty
        msTempTableHLD = String.Empty

        ' Benefit table: one row per EB. type separates record kinds ("B" for EB rows). eb_index
        ' and eb_id match the counter and GUID written on the loop rows of the same EB.
        ' msg_response and hcr_message are filled afterwards by UpdateMessage.
        sSql = mcODBC.CreateTempTableConversion(msTempTable, "Elig_") & " ("
        ' Sec Seg
        sSql = sSql & "type char(1) null"
        sSql = sSql & ", msg_response char(365) null"
        sSql = sSql & ", benefit_information char(255) null"
        sSql = sSql & ", coverage_level char(80) null"
        sSql = sSql & ", service_type char(80) null"
        sSql = sSql & ", insurance_type char(80) null"
        sSql = sSql & ", plan_description char(265) null"
        sSql = sSql & ", time_period char(40) null"
        sSql = sSql & ", monetary_amount char(15) null"
        sSql = sSql & ", percent_val char(15) null"
        sSql = sSql & ", quantity_qualifier char(50) null"
        sSql = sSql & ", quantity char(15) null"
        sSql = sSql & ", certification_ind char(10) null"
        sSql = sSql & ", in_plan_network_ind char(10) null"
        sSql = sSql & ", service_id_qual char(50) null"
        sSql = sSql & ", service_id char(50) null"
        sSql = sSql & ", procedure_modifiers char(48) null"
        'add index and Guid for linking    
        sSql = sSql & ", eb_index int null"
        sSql = sSql & ", hcr_message char(265) null"
        sSql = sSql & ", eb_id uniqueidentifier null"

        sSql = sSql & ")" & mcODBC.CreateTempTableOnCommitPreserveRows()

        'Initialize tran array
        oTType(1) = New MITAREXTransTSType
        oTType(1).Sql = sSql
        'Create the table to hold the response and the loop table
        sSql = mcODBC.CreateTempTableConversion(msTempTableHLD, "HLD_") & " ("
        ' Hierarchical Loop Segments
        sSql = sSql & "id_num int IDENTITY(1,1)"
        sSql = sSql & ", eb_index int null"
        sSql = sSql & ", eb_type char(3) null"
        sSql = sSql & ", msg_response char(365) null"
        sSql = sSql & ", ref_id_qual char(3) null"
        sSql = sSql & ", ref_id_qual_def char(50) null"
        sSql = sSql & ", ref_id char(80) null"
        sSql = sSql & ", ref_description char(80) null"
        sSql = sSql & ", nm1_entity_id_code char(80) null"
        sSql = sSql & ", nm1_last_name char(80) null"
        sSql = sSql & ", nm1_first_name char(80) null"
        sSql = sSql & ", nm1_middle_name char(80) null"
        sSql = sSql & ", nm1_id_code_qualifier char(80) null"
        sSql = sSql & ", nm1_id_code char(80) null"
        sSql = sSql & ", nm1_relation_code char(3) null"
        sSql = sSql & ", address_1 char(80) null"
        sSql = sSql & ", address_2 char(80) null"
        sSql = sSql & ", city char(80) null"
        sSql = sSql & ", state char(80) null"
        sSql = sSql & ", zip char(80) null"
        sSql = sSql & ", location_qualifier char(3) null"
        sSql = sSql & ", location_identifier char(30) null"
        sSql = sSql & ", contact_name char(60) null"
        sSql = sSql & ", comm_number_qual_1 char(4) null"
        sSql = sSql & ", number_1 char(265) null"
        sSql = sSql & ", comm_number_qual_2 char(4) null"
        sSql = sSql & ", number_2 char(265) null"
        sSql = sSql & ", comm_number_qual_3 char(4) null"
        sSql = sSql & ", number_3 char(265) null"
        sSql = sSql & ", prov_code char(4) null"
        sSql = sSql & ", prov_ref_id_qual char(4) null"
        sSql = sSql & ", prov_ref_id char(80) null"
        sSql = sSql & ", iii_code_list_qualifier char(3) null"
        sSql = sSql & ", iii_industry_code char(30) null"
        sSql = sSql & ", iii_code_category char(3) null"
        sSql = sSql & ", iii_message_text varchar(265) null"
        sSql = sSql & ", aaa_yes_no_code char(2) null"
        sSql = sSql & ", aaa_reject_reason_code char(3) null"
        sSql = sSql & ", aaa_followup_action_code char(2) null"
        sSql = sSql & ", dtp_date_qualifier char(3) null"
        sSql = sSql & ", dtp_date_format char(3) null"
        sSql = sSql & ", dtp_date_time_period char(35) null"
        sSql = sSql & ", hsd_quantity_qual char(3) NULL"
        sSql = sSql & ", hsd_quantitiy varchar(15) NULL"
        sSql = sSql & ", hsd_measure_code char(2) NULL"
        sSql = sSql & ", hsd_modulus varchar(6) NULL"
        'Add Time Qual, Nbr of Periods, Freq Code, Pattern code
        sSql = sSql & ", hsd_time_qual char(2) NULL"
        sSql = sSql & ", hsd_periods char(3) NULL"
        sSql = sSql & ", hsd_frequency_code char(2) NULL"
        sSql = sSql & ", hsd_pattern_time_code char(1) NULL"
        sSql = sSql & ", ls_index int not null default 0"
        sSql = sSql & ", eb_id uniqueidentifier null"
        sSql = sSql & ", ls_loop_id uniqueidentifier null"

        sSql = sSql & ")" & mcODBC.CreateTempTableOnCommitPreserveRows()
        'Initialize tran array
        oTType(2) = New MITAREXTransTSType
        oTType(2).Sql = sSql
        'Create tables in a single transaction
        iRet = mcMisc.Process(mcODBC.DBExecManyTS(oTType, False, False))


ExitHere:
        CreateTempTable = True
        Call mcMisc.ReRaiseError()

        Exit Function
HandleErr:
        CreateTempTable = False
        Call HandleError(Err, TypeName(Me), "CreateTempTable")
        Resume ExitHere
    End Function

    ''' <summary>
    ''' Copies a message onto the benefit row of the current EB, matched by eb_index. With type "B",
    ''' it sets msg_response only while that column is still NULL, so the first message wins. Any
    ''' other type overwrites hcr_message. The text is cut to 265 characters.
    ''' </summary>
    Private Sub UpdateMessage(ByRef sMessage As String, ByRef sType As String)
        Dim oTrans As New MITAREXTransType
        Dim iRet As Short
        Dim aTemp() As Object = Nothing

        On Error GoTo HandleErr

        With oTrans
            .Init()
            .Trans = "UPDATE"
            .Table = msTempTable
            If (sType = "B") Then
                .VarColumns = "msg_response"
                .Where = "WHERE msg_response IS NULL AND eb_index = '" & miEBSegCnt & "'"
            Else
                .VarColumns = "hcr_message"
                .Where = "WHERE eb_index = '" & miEBSegCnt & "'"
            End If

            .Vars(1) = Left(sMessage, 265)
        End With

        iRet = mcMisc.Process(mcODBC.DBTransSingle(aTemp, oTrans))

ExitHere:
        aTemp = Nothing
        oTrans = Nothing
        Call mcMisc.ReRaiseError()
        Exit Sub
HandleErr:
        Call HandleError(Err, TypeName(Me), "UpdateMessage")
        Resume ExitHere
    End Sub

    ''' <summary>
    ''' Loads benefit rows of one type into asTemp, and the row count into lRows. Type "A" rows are
    ''' ordered by message and benefit information, other types by service type, coverage level and
    ''' benefit information. Unless bSendAll is True, rows are limited to the service codes from the
    ''' practice preferences, or to '98' and '96' when none are set.
    ''' </summary>
    Private Sub GetBenefitInfoTableInfo(ByRef asTemp As String(,), ByRef sType As String, ByRef lRows As Integer, Optional ByRef bSendAll As Boolean = False)
        Dim oTrans As New MITAREXTransType
        Dim iRet As Short
        Dim ascol(,) As String = Nothing
        Dim sCols As String
        Dim iCols As Short
        Dim iCount As Integer
        Dim i As Integer
        Dim sServiceCodes As String = String.Empty
        On Error GoTo HandleErr

        With oTrans
            .Init()
            .Trans = "SELECT"
            .Table = msTempTable

            sCols = "msg_response, benefit_information, coverage_level, service_type, insurance_type, "
            sCols = sCols & "plan_description, time_period, monetary_amount, percent_val, "
            sCols = sCols & "quantity_qualifier, quantity, certification_ind, in_plan_network_ind, "
            sCols = sCols & "service_id_qual, service_id, procedure_modifiers, hcr_message, eb_index"
            .Columns = sCols

            If sType = "A" Then
                .OrderBy = " ORDER BY msg_response, benefit_information, coverage_level"
                .Where = " WHERE type = '" & Replace(sType, "'", "''") & "'"
            Else
                .OrderBy = " ORDER BY service_type, coverage_level, benefit_information"
                .Where = " WHERE type = '" & Replace(sType, "'", "''") & "'"
            End If

            ' if user is restricted
            If Not bSendAll Then
                If msServiceCodes.Length > 0 Then
                    .Where = .Where & " AND service_type in (" & msServiceCodes & ")"
                Else
                    .Where = .Where & " AND service_type in ('98','96')"
                End If
            End If
        End With

        ' DBLoadArray fills a local two-dimensional array. VB6.CopyArray passes a copy of it to
        ' the caller before the local array is erased at exit.
        iRet = mcMisc.Process(mcODBC.DBLoadArray(oTrans, ascol, iCols, iCount))
        asTemp = VB6.CopyArray(ascol)
        lRows = iCount

ExitHere:
        Erase ascol
        Call mcMisc.ReRaiseError()
        oTrans = Nothing
        Exit Sub
HandleErr:
        Call HandleError(Err, TypeName(Me), "GetBenefitInfoTableInfo")
        Resume ExitHere
    End Sub

    ''' <summary>
    ''' Classifies the benefit rows. EB types 6, 7 or 8 give "INACTIVE", and types 1 to 5 mark
    ''' active rows. asTemp and lRows return the inactive rows only. The result is "MIXED" when both
    ''' kinds exist, or when any "U" row is found, "INACTIVE" for inactive rows alone, and an empty
    ''' string otherwise.
    ''' </summary>
    Private Function GetInactiveStatus(ByRef asTemp As String(,), ByRef lRows As Integer) As String
        Dim oTrans As New MITAREXTransType
        Dim iRet As Short
        Dim ascol(,) As String = Nothing
        Dim sCols As String
        Dim iCols As Short
        Dim iCount As Integer
        Dim i As Integer
        Dim sServiceCodes As String = String.Empty
        Dim sInactive As String = String.Empty
        Dim sActive As String = String.Empty
        On Error GoTo HandleErr

        GetInactiveStatus = String.Empty
        With oTrans
            .Init()
            .Trans = "SELECT"
            .Table = msTempTable
            .Columns = "benefit_information, service_type"
            .Where = " WHERE type = 'B' AND benefit_information IN ('6', '7', '8')" ' where Not Active
            .OrderBy = "  ORDER BY benefit_information"
        End With

        iRet = mcMisc.Process(mcODBC.DBLoadArray(oTrans, ascol, iCols, iCount))
        asTemp = VB6.CopyArray(ascol)
        lRows = iCount
        If iCount > 0 Then sInactive = "INACTIVE"

        With oTrans
            .Init()
            .Trans = "SELECT"
            .Table = msTempTable
            .Columns = "benefit_information, service_type"
            .Where = " WHERE type = 'B' AND benefit_information  IN ('1', '2', '3','4','5')" ' where Active
            .OrderBy = "  ORDER BY benefit_information"
        End With

        iRet = mcMisc.Process(mcODBC.DBLoadArray(oTrans, ascol, iCols, iCount))
        If iCount > 0 Then sActive = "ACTIVE"

        ' GetVerificationStatus takes ascol and iCount ByRef and overwrites both with the "U"
        ' query. So the iCount tested next is the number of verification-needed rows, not the
        ' active count, which already went into sActive.
        GetVerificationStatus(ascol, iCount)

        If iCount > 0 Or (sActive <> String.Empty And sInactive <> String.Empty) Then
            GetInactiveStatus = "MIXED"
        ElseIf sInactive <> String.Empty Then
            GetInactiveStatus = sInactive
        End If
ExitHere:
        Erase ascol
        Call mcMisc.ReRaiseError()
        oTrans = Nothing
        Exit Function
HandleErr:
        Call HandleError(Err, TypeName(Me), "GetInactiveStatus")
        Resume ExitHere
    End Function

    ''' <summary>
    ''' Selects type "B" rows whose benefit information is 'U' and passes them out through asTemp
    ''' and lRows. It returns "Verification Needed" when at least one exists and an empty string
    ''' otherwise.
    ''' </summary>
    Private Function GetVerificationStatus(ByRef asTemp As String(,), ByRef lRows As Integer) As String
        Dim oTrans As New MITAREXTransType
        Dim iRet As Short
        Dim ascol(,) As String = Nothing
        Dim sCols As String
        Dim iCols As Short
        Dim iCount As Integer
        Dim i As Integer
        Dim sServiceCodes As String = String.Empty

        On Error GoTo HandleErr

        GetVerificationStatus = String.Empty
        With oTrans
            .Init()
            .Trans = "SELECT"
            .Table = msTempTable
            .Columns = "benefit_information, service_type"
            .Where = " WHERE type = 'B' AND benefit_information='U'" ' where verification needed
            .OrderBy = "  ORDER BY benefit_information"
        End With

        iRet = mcMisc.Process(mcODBC.DBLoadArray(oTrans, ascol, iCols, iCount))
        asTemp = VB6.CopyArray(ascol)
        lRows = iCount
        If iCount > 0 Then GetVerificationStatus = "Verification Needed"

ExitHere:
        Erase ascol
        Call mcMisc.ReRaiseError()
        oTrans = Nothing
        Exit Function
HandleErr:
        Call HandleError(Err, TypeName(Me), "GetVerificationStatus")
        Resume ExitHere
    End Function

    ''' <summary>
    ''' Inserts one EB as a benefit row. Vars(1) to Vars(18) must stay in step with the 18 names in
    ''' sColumns. The current miEBSegCnt and msEB_Guid are added so that loop rows written later for
    ''' this EB can be joined to it.
    ''' </summary>
    Private Sub InsertBenefitInformation(ByRef oBenefitInfo As MITAREXBenefitInformation, ByRef sType As String, ByRef lError As Integer)
        Dim oTType As New MITAREXTransType
        Dim iRet As Short
        Dim aTemp() As Object = Nothing
        Dim sColumns As String = String.Empty

        On Error GoTo HandleErr

        With oTType
            .Init()
            .Trans = "INSERT"
            .Table = msTempTable
            sColumns = "benefit_information, coverage_level, service_type, insurance_type, "
            sColumns = sColumns & "plan_description, time_period, monetary_amount, percent_val, "
            sColumns = sColumns & "quantity_qualifier, quantity, certification_ind, in_plan_network_ind, "
            sColumns = sColumns & "service_id_qual, service_id, procedure_modifiers, type, eb_index, eb_id"
            .VarColumns = sColumns

            .Vars(1) = oBenefitInfo.InformationType
            .Vars(2) = oBenefitInfo.CoverageLevel
            .Vars(3) = oBenefitInfo.ServiceType
            .Vars(4) = oBenefitInfo.InsuranceType
            .Vars(5) = oBenefitInfo.PlanCoverageDescription
            .Vars(6) = oBenefitInfo.TimePeriodQualifier
            .Vars(7) = oBenefitInfo.MonetaryAmount
            .Vars(8) = oBenefitInfo.Percent

            .Vars(9) = oBenefitInfo.QuantityQualifier
            .Vars(10) = oBenefitInfo.Quantity
            .Vars(11) = oBenefitInfo.RequiredAuthorCert
            .VarFormat(11) = TransTypeFormat.ngTextType
            .Vars(12) = oBenefitInfo.InPlanNetwork
            .VarFormat(12) = TransTypeFormat.ngTextType

            .Vars(13) = oBenefitInfo.ServiceIdQualifier
            .Vars(14) = oBenefitInfo.ServiceId
            ' Procedure modifiers are cut to their first 12 characters before storing.
            .Vars(15) = Left(oBenefitInfo.ProcedureModifier, 12)
            .Vars(16) = sType
            .Vars(17) = miEBSegCnt
            .Vars(18) = msEB_Guid
            .VarFormat(18) = TransTypeFormat.ngTextType
        End With

        iRet = mcMisc.Process(mcODBC.DBTransSingle(aTemp, oTType))

ExitHere:
        aTemp = Nothing
        oTType = Nothing
        Call mcMisc.ReRaiseError()
        Exit Sub
HandleErr:
        Call HandleError(Err, TypeName(Me), "InsertBenefitInformation")
        Resume ExitHere
    End Sub

    ''' <summary>
    ''' Writes one loop-table row for any segment kind. sType (for example "NM1", "N3", "DTP",
    ''' "HSD", "MSG", "REF", "III") names the kind, and the fields the segment did not fill are
    ''' stored as they stand on the object. Every row gets the current eb_index, eb_id and
    ''' ls_loop_id, which is how rows are tied to their EB and LS entity.
    ''' </summary>
    Private Sub InsertOtherBenefitInformation(ByRef oBenefitInfo As MITAREXEntitySegments, ByRef sType As String, ByRef lError As Integer)
        Dim oTType As New MITAREXTransType
        Dim iRet As Short
        Dim aTemp() As Object
        Dim sColumns As String = String.Empty

        On Error GoTo HandleErr
        aTemp = Nothing

        With oTType
            .Init()
            .Trans = "INSERT"
            .Table = msTempTableHLD
            sColumns = "eb_index, eb_type, ref_id_qual, ref_id, ref_description"
            sColumns = sColumns & ", nm1_entity_id_code, nm1_last_name, nm1_first_name, nm1_middle_name, nm1_id_code_qualifier, nm1_id_code"
            sColumns = sColumns & ", address_1, address_2, city, state, zip, contact_name, comm_number_qual_1, number_1, comm_number_qual_2"
            sColumns = sColumns & ", number_2, comm_number_qual_3, number_3, prov_code, prov_ref_id_qual, prov_ref_id, msg_response, iii_code_list_qualifier"
            sColumns = sColumns & ", iii_industry_code, aaa_yes_no_code, aaa_reject_reason_code, aaa_followup_action_code, location_qualifier, location_identifier"
            sColumns = sColumns & ", eb_id, ls_loop_id, nm1_relation_code, iii_code_category, iii_message_text, dtp_date_qualifier, dtp_date_format, dtp_date_time_period  "
            sColumns = sColumns & ", hsd_quantity_qual, hsd_quantitiy, hsd_measure_code, hsd_modulus, hsd_time_qual, hsd_periods, hsd_frequency_code, hsd_pattern_time_code  "

            ' There are 50 columns in the list, and Vars(n) must stay in step with it. Only the
            ' first AAA entry (index 0) is stored. msLS_Guid is empty outside LS loops.
            .VarColumns = sColumns

            .Vars(1) = miEBSegCnt
            .Vars(2) = sType
            .Vars(3) = oBenefitInfo.ReferenceQualifier
            .Vars(4) = oBenefitInfo.ReferenceIdentification
            .Vars(5) = oBenefitInfo.ReferenceDescription
            .Vars(6) = oBenefitInfo.EntityType
            .Vars(7) = oBenefitInfo.Name
            .Vars(8) = oBenefitInfo.FirstName
            .Vars(9) = oBenefitInfo.MiddleName
            .Vars(10) = oBenefitInfo.IdentificationCodeQualifier
            .Vars(11) = oBenefitInfo.IdentificationCode
            .Vars(12) = oBenefitInfo.Address1
            .Vars(13) = oBenefitInfo.Address2
            .Vars(14) = oBenefitInfo.City
            .Vars(15) = oBenefitInfo.State
            .Vars(16) = oBenefitInfo.Zip
            .Vars(17) = oBenefitInfo.ContactName
            .Vars(18) = oBenefitInfo.ContactQualifier1
            .Vars(19) = oBenefitInfo.ContactNumber1
            .Vars(20) = oBenefitInfo.ContactQualifier2
            .Vars(21) = oBenefitInfo.ContactNumber2
            .Vars(22) = oBenefitInfo.ContactQualifier3
            .Vars(23) = oBenefitInfo.ContactNumber3
            .Vars(24) = oBenefitInfo.ProviderCode
            .Vars(25) = oBenefitInfo.ProviderIdentificationQualifier
            .Vars(26) = oBenefitInfo.ProviderIdentification
            ' Message text is capped at 264 characters and the date or period at 17, whatever the
            ' segment parsers stored.
            .Vars(27) = Left(oBenefitInfo.Message, 264)
            .Vars(28) = oBenefitInfo.CodeListQualifier
            .Vars(29) = oBenefitInfo.IndustryCode
            .Vars(30) = oBenefitInfo.ValidRequestIndicator(0)
            .Vars(31) = oBenefitInfo.RejectReasonCode(0)
            .Vars(32) = oBenefitInfo.SuggestedFollowUpActionCode(0)
            .Vars(33) = oBenefitInfo.LocationQualifier
            .Vars(34) = oBenefitInfo.LocationIdentifier
            .Vars(35) = msEB_Guid
            .VarFormat(35) = TransTypeFormat.ngTextType
            .Vars(36) = msLS_Guid
            .VarFormat(36) = TransTypeFormat.ngTextType
            .Vars(37) = oBenefitInfo.RelationCode
            .Vars(38) = oBenefitInfo.III_CodeCategory
            .Vars(39) = oBenefitInfo.III_Text
            .Vars(40) = oBenefitInfo.DTP_DateQualifier
            .Vars(41) = oBenefitInfo.DTP_DateFormat
            .Vars(42) = Left(oBenefitInfo.DTP_DateTimePeriod, 17)
            .Vars(43) = oBenefitInfo.HSD_QuantityQualifier
            .Vars(44) = oBenefitInfo.HSD_Quantity
            .Vars(45) = oBenefitInfo.HSD_BasisForMeasurement
            .Vars(46) = oBenefitInfo.HSD_SelectionModulus
            .Vars(47) = oBenefitInfo.HSD_TimePeriodQualifier
            .Vars(48) = oBenefitInfo.HSD_NumberOfPeriods
            ' The frequency code is written only for HSD rows, because it comes from the shared
            ' msHSDFrequencyCode field rather than from the segment object. That field can still
            ' hold an earlier HSD's value when other row kinds are written.
            .Vars(49) = If(sType = "HSD", msHSDFrequencyCode, String.Empty)
            .Vars(50) = oBenefitInfo.HSD_CalenderPatternCode

        End With

        iRet = mcMisc.Process(mcODBC.DBTransSingle(aTemp, oTType))

ExitHere:
        aTemp = Nothing
        oTType = Nothing
        Call mcMisc.ReRaiseError()
        Exit Sub
HandleErr:
        Call HandleError(Err, TypeName(Me), "InsertOtherBenefitInformation")
        Resume ExitHere
    End Sub

End Class
