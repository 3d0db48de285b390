' Turns a flat X12-style referral response, with segments ending in "~" and elements split by "*",
' into an XML document built from state held on this class. ConvertResponse cleans up the raw
' text, cuts it into segments and hands each one in turn to TakeApartRecord. TakeApartRecord
' routes each segment by its three-character ID to a TakeApart…Record parser, and those parsers
' fill the fields and collections declared below. GetResponseFile then reads that shared state
' through the Get…XML builders in a fixed order. Every instance must therefore parse a response
' before it builds output, because the builders only read what parsing left behind.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc

Imports System.Xml


<System.Runtime.InteropServices.ProgId("MITAREXReferralXML5010_NET.MITAREXReferralXML5010")>
Partial Public Class MITAREXReferralXML5010
    Inherits NGEPMBase

    '****************************************************************************
    '* Local Collections
    '****************************************************************************
    Private mcolMessageText As Collection
    ''' <summary>
    ''' Each item is a pipe-delimited string: qualifier, then format, then value.
    ''' GetDateInformationXML splits it on "|" in that order.
    ''' </summary>
    Private mcolBenefitDate As Collection
    Private mcolRequestErrors As Collection         'Elig Evaluation Response and Message
    Private mcolServicesReview As Collection
    Private mcolProcedureDiagnosis As Collection
    Private mcolSubscriberAddID As Collection
    Private mcolDependentAddID As Collection
    Private mcolServiceProvider As Collection
    Private mcolReferringProvider As Collection
    Private mcolServiceSegment As Collection
    Private mcolServicesDelivery As Collection
    Private mcolViewReferral As Collection
    '************************************************************************
    'Payer Local variables
    '************************************************************************
    Private msPayerName As String
    Private msPayerIdDefinition As String
    Private msPayerIdQualifier As String
    Private msPayerId As String
    Private msContactFunctionCode As String
    Private msContactName As String
    Private msContactQualifier1 As String
    Private msContactNumber1 As String
    Private msContactQualifier2 As String
    Private msContactNumber2 As String
    Private msContactQualifier3 As String
    Private msContactNumber3 As String
    Private msContactReference As String
    '************************************************************************
    'ServiceProvider Local variables
    '************************************************************************
    Private msServiceProvName As String
    Private msServiceProvFirstName As String
    Private msServiceProvMiddleName As String
    Private msServiceProvIdDefinition As String
    Private msServiceProvIdQualifier As String
    Private msServiceProvId As String
    ''' <summary>
    ''' These are parallel arrays for the service provider's REF details: qualifier, value,
    ''' description and ID share one index, and miServiceProvRefIdx counts the filled slots.
    ''' </summary>
    Private msServiceProvRefQual() As String
    Private msServiceProvRefValue() As String
    Private msServiceProvRefDesc() As String
    Private msServiceProvRefId() As String
    Private miServiceProvRefIdx As Integer
    '************************************************************************
    'Requester Local variables
    '************************************************************************
    Private msRequesterName As String
    Private msRequesterFirstName As String
    Private msRequesterMiddleName As String
    Private msRequesterIdDefinition As String
    Private msRequesterIdQualifier As String
    Private msRequesterId As String
    Private msRequesterAddress1 As String
    Private msRequesterAddress2 As String
    Private msRequesterCity As String
    Private msRequesterState As String
    Private msRequesterZip As String
    ''' <summary>
    ''' These are parallel arrays for the requester's REF details, all sharing one index.
    ''' GetTransactionInformationXML reads slots 0 to miRequesterRefIdx - 1 from each, so every
    ''' array must hold at least that many elements.
    ''' </summary>
    Private msRequesterRefQual() As String
    Private msRequesterRefValue() As String
    Private msRequesterRefDesc() As String
    Private msRequesterRefId() As String
    ''' <summary>
    ''' This counts the filled slots in the requester REF arrays. When it is zero, no REF_LOOP
    ''' records are written.
    ''' </summary>
    Private miRequesterRefIdx As Integer
    Private msRequesterProviderCode As String
    Private msRequesterProvQual As String
    Private msRequesterProvId As String

    '************************************************************************
    'Define the enums for the eligibility response class
    '************************************************************************
    Private Const ngLevelPayer As Short = 1
    Private Const ngLevelRequester As Short = 2
    Private Const ngLevelSubscriber As Short = 3
    Private Const ngLevelDependent As Short = 4
    Private Const ngLevelServiceProvider As Short = 5
    Private Const ngLevelService As Short = 6
    Private Const ngLevelPatientEvent As Short = 7

    '****************************************************************************
    'Local Variables
    '****************************************************************************
    Private miHierarchicalLevelMode As Short
    '************************************************************************
    'Define the character seperators for the eligibility request/response 
    '************************************************************************
    Private Const ngElementSeparator As String = "*"
    Private Const ngSegmentTerminator As String = "~"
    Private Const ngComponentElementSeparator As String = ":"
    '************************************************************************
    'Transaction Local variables
    '************************************************************************
    Private msTransactionId As String
    Private msTransactionTraceNumber As String
    Private msInterchangeSenderID As String
    Private msTransactionCreationDate As String
    Private msTransactionCreationTime As String
    Private msInterchangeControlNumber As String
    Private msOriginatingCompany As String
    Private msTransactionType As String
    Private msRelationshipCode As String
    Private msRelationshipDefinition As String
    Private s278File As String
    Private mlResponseType As Integer
    Private mbErrorProcessingRequest As Boolean
    ''' <summary>
    ''' When this is False, GetResponseFile adds a dependent section between the subscriber and
    ''' patient-event sections.
    ''' </summary>
    Private mbSubscriberIsPatient As Boolean
    Private msNote As String
    ''' <summary>
    ''' This picks the shape of the output. True writes the subscriber, patient-event and service
    ''' sections plus TRANS_TYPE "NEW", and False writes the view-referral section plus TRANS_TYPE
    ''' "VIEW".
    ''' </summary>
    Private mbIsNewReferral As Boolean
    Private miTRN_Count As Short
    ''' <summary>
    ''' A TRANS_TYPE record is written only while this is True.
    ''' </summary>
    Private mbIs5010Trans As Boolean
    Private msServerId As String
    Private miNameLevel As Integer

    '****************************************************************************
    'TE-22661
    'This method will loop thru the response record by record and figure out which
    'record it is so it knows which sub routing to send it to
    '****************************************************************************
    Public Function ConvertResponse(ByRef sFileText As String, ByRef lError As Integer) As XmlDocument
        Dim sRecord As String = String.Empty
        Dim iPosition As Short
        Dim sHeader As String = String.Empty
        Dim sTempFile As String = String.Empty

        On Error GoTo ErrorHandler

        ' Setting the result first means an error raised before the Select below still leaves
        ' Nothing as the result.
        ConvertResponse = Nothing

        sTempFile = sFileText

        ' When characters 106 and 107 are a line break, the text is taken as one segment per line,
        ' and every line break becomes a "~" terminator. Otherwise the next step simply deletes
        ' the line breaks.
        If Mid(sTempFile, 106, 2) = vbNewLine Then
            sTempFile = Replace(sTempFile, vbNewLine, ngSegmentTerminator)
        End If

        ' This removes any line breaks that remain, for example those that follow "~" in text
        ' already terminated that way, so that no segment starts with stray line-break characters.
        sTempFile = Replace(sTempFile, vbNewLine, vbNullString)
        ' This strips embedded null characters so they cannot end up inside element values.
        sTempFile = Replace(sTempFile, Chr(0), vbNullString)
        sHeader = Mid(sTempFile, 1, 106)
        ' Every apostrophe is removed from the data, so a surname that contains one arrives
        ' without it, and outer spaces are then trimmed.
        sTempFile = Trim(Replace(sTempFile, "'", ""))

        ' DoEvents lets the Windows Forms message loop run, so a host UI stays responsive while a
        ' long response is being processed.
        System.Windows.Forms.Application.DoEvents()

        Do Until Len(sTempFile) = 0

            System.Windows.Forms.Application.DoEvents()

            ' InStr is 1-based, and Left keeps the terminator on the record. For
            ' "ST*278*0001~BHT*…", iPosition is 12, sRecord is "ST*278*0001~", and the rest
            ' continues at character 13.
            iPosition = InStr(sTempFile, ngSegmentTerminator)
            ' When no terminator remains, the whole remainder becomes the last record, the rest
            ' becomes empty and the loop ends.
            If iPosition = 0 Then iPosition = Len(sTempFile)
            sRecord = Left(sTempFile, iPosition)
            sTempFile = Mid(sTempFile, iPosition + 1)

            ' Segments are handed over in the order they appear in the response, so anything an
            ' earlier segment stored is already set when later segments are parsed. The return
            ' value is not checked.
            TakeApartRecord(sRecord, lError)

        Loop
        '*****************************************
        '* Create the response file.
        '*****************************************
        Select Case Me.ResponseType
            '******************************************
            '* XML
            '******************************************
            Case modEligRef.xmlFile
                ' The builders only read state filled during the loop above, which is why this
                ' call comes after the loop.
                ConvertResponse = GetResponseFile(lError) 'This returns an XmlDocument
                '******************************************
                '* Text File
                '******************************************
            Case modEligRef.textFile
                ' On this path the builder writes the text file itself, and ConvertResponse keeps
                ' its Nothing result.
                GetResponseFile(lError) 'This returns a string and writes the text file; the result stays Nothing
        End Select

' Both the success path and the error path end here, so an error logged by MMErrorMsg is handed to
' mcMisc.ReRaiseError before the function returns.
ExitFunction:
        mcMisc.ReRaiseError()
        Exit Function

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "ConvertResponse")
        GoTo ExitFunction
    End Function

    '****************************************************************************
    'TE-22661
    'Purpose   : This method will loop thru the records and find out which record
    '            it is so it knows which sub routine to send it to for processing
    '****************************************************************************

    Private Function TakeApartRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        On Error GoTo ErrorHandler
        Dim sRecID As String
        Dim bPassFailFlag As Boolean = False

        ' Because of the upper-casing, "nm1*IL*1~" is matched as "NM1".
        sRecID = Left(sRecord, 3)
        sRecID = UCase(sRecID)

        Select Case sRecID
            Case "ISA" 'Interchange Control Header
                If Not TakeApartISARecord(sRecord, lError) Then
                    bPassFailFlag = False
                End If
            Case "BHT" 'Beginning of Hierarchial Transaction
                If Not TakeApartBHTRecord(sRecord, lError) Then
                    bPassFailFlag = False
                End If
            ' Two-letter segment IDs are matched together with their "*" separator (ST*, HL*, HI*,
            ' UM*, N3*, N4*), because the first three characters of such a segment always include
            ' that separator.
            Case "ST*"
                If Not TakeApartSTRecord(sRecord, lError) Then
                    bPassFailFlag = False
                End If
            Case "SID" 'Subscriber Identification
                If Not TakeApartSIDRecord(sRecord, lError) Then
                    bPassFailFlag = False
                End If
            Case "HL*"
                If Not TakeApartHLRecord(sRecord, lError) Then
                    bPassFailFlag = False
                End If
            Case "NM1"
                If Not TakeApartNM1Record(sRecord, lError) Then
                    bPassFailFlag = False
                End If
            Case "DMG"
                If Not TakeApartDMGRecord(sRecord, lError) Then
                    bPassFailFlag = False
                End If
            Case "AAA"
                If Not TakeApartAAARecord(sRecord, lError) Then
                    bPassFailFlag = False
                End If
            Case "HI*"
                If Not TakeApartHIRecord(sRecord, lError) Then
                    bPassFailFlag = False
                End If
            Case "UM*"
                If Not TakeApartUMRecord(sRecord, lError) Then
                    bPassFailFlag = False
                End If
            Case "TA1"
                If Not TakeApartTA1Record(sRecord, lError) Then
                    bPassFailFlag = False
                End If
            Case "TRN"
                If Not TakeApartTRNRecord(sRecord, lError) Then
                    bPassFailFlag = False
                End If
            Case "HCR"
                If Not TakeApartHCRRecord(sRecord, lError) Then
                    bPassFailFlag = False
                End If
            Case "DTP"
                If Not TakeApartDTPRecord(sRecord, lError) Then
                    bPassFailFlag = False
                End If
            Case "HSD"
                If Not TakeApartHSDRecord(sRecord, lError) Then
                    bPassFailFlag = False
                End If
            Case "MSG"
                If Not TakeApartMSGRecord(sRecord, lError) Then
                    bPassFailFlag = False
                End If
            Case "N3*"
                If Not TakeApartN3Record(sRecord, lError) Then
                    bPassFailFlag = False
                End If
            Case "N4*"
                If Not TakeApartN4Record(sRecord, lError) Then
                    bPassFailFlag = False
                End If
            Case "PRV"
                If Not TakeApartPRVRecord(sRecord, lError) Then
                    bPassFailFlag = False
                End If

            Case "PER"
                If Not TakeApartPERRecord(sRecord, lError) Then
                    bPassFailFlag = False
                End If

            Case "REF"
                If Not TakeApartREFRecord(sRecord, lError) Then
                    bPassFailFlag = False
                End If

            Case "SV1"
                If Not TakeApartSV1Record(sRecord, lError) Then
                    bPassFailFlag = False
                End If

            Case "SV2"
                If Not TakeApartSV2Record(sRecord, lError) Then
                    bPassFailFlag = False
                End If

            Case "SV3"
                If Not TakeApartSV3Record(sRecord, lError) Then
                    bPassFailFlag = False
                End If

            Case "CL1"
                If Not TakeApartCL1Record(sRecord, lError) Then
                    bPassFailFlag = False
                End If

            Case "CR1"
                If Not TakeApartCR1Record(sRecord, lError) Then
                    bPassFailFlag = False
                End If
            Case "CR2"
                If Not TakeApartCR2Record(sRecord, lError) Then
                    bPassFailFlag = False
                End If
            Case "CR5"
                If Not TakeApartCR5Record(sRecord, lError) Then
                    bPassFailFlag = False
                End If

            Case "CR6"
                If Not TakeApartCR6Record(sRecord, lError) Then
                    bPassFailFlag = False
                End If

            Case "PWK"
                If Not TakeApartPWKRecord(sRecord, lError) Then
                    bPassFailFlag = False
                End If

            Case "TOO"
                If Not TakeApartTOORecord(sRecord, lError) Then
                    bPassFailFlag = False
                End If

        End Select

ExitFunction:
        TakeApartRecord = True
        Exit Function

' This handler logs the error and returns without calling ReRaiseError, so ConvertResponse goes on
' with the next segment after a failure here.
ErrorHandler:
        bPassFailFlag = False
        mcMisc.MMErrorMsg(Err, TypeName(Me), "TakeApartRecord")
        GoTo ExitFunction
    End Function

    '****************************************************************************
    ' Purpose   : Get the formated XML file.
    ' Inputs    : lError - the error number.
    ' Returns   : The XML document, or the text for the text format.
    '
    '****************************************************************************
    Public Function GetResponseFile(ByRef lError As Integer) As Object
        Dim oXmlFile As XMLFile
        Dim sResponseFile As String = String.Empty
        Dim sFileName As String = String.Empty

        On Error GoTo ErrorHandler

        GetResponseFile = Nothing

        Select Case Me.ResponseType
            '****************************************************************************
            'TE-22661
            'xml Format
            '****************************************************************************
            Case modEligRef.xmlFile
                oXmlFile = New XMLFile(mcMisc)
                ' If the XML document cannot be created, the function returns Nothing without
                ' calling any builder.
                If Not oXmlFile.CreateNew Then
                    Exit Function
                End If

                ' The transaction and rejection sections are written for both new and view
                ' responses, and always come before the branch on IsNewReferral.
                GetTransactionInformationXML(lError, oXmlFile)

                GetRejectionInformationXML(lError, oXmlFile)
                If Me.IsNewReferral = True Then
                    GetSubscriberInformationXML(lError, oXmlFile)
                    '*** Dependent Information ***
                    If mbSubscriberIsPatient = False Then
                        GetDependentInformationXML(lError, oXmlFile)
                    End If
                    GetPatientEventXML(lError, oXmlFile)
                    GetServiceDetailXML(lError, oXmlFile)
                Else
                    GetViewReferralXML(lError, oXmlFile)
                End If
                GetResponseFile = oXmlFile.Document
            Case modEligRef.textFile
                ' In text mode a fixed notice is both written to the file as its content and
                ' returned as the result.
                sFileName = "Text format is currently not supported by Realtime Transaction Server"
                Me.CreateFile(sFileName, lError)
                GetResponseFile = sFileName

        End Select

ExitFunction:
        mcMisc.ReRaiseError()
        Exit Function

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetResponseFile")
        GoTo ExitFunction
    End Function

    ''' <summary>
    ''' Writes sResponseFile as one line to a file named from TransactionId with ".txt" added, in
    ''' the process's current directory. OpenMode.Output overwrites any existing file of that name.
    ''' </summary>
    Private Function CreateFile(ByRef sResponseFile As String, ByRef lError As Integer) As Boolean
        Dim iFileNumber As Short
        Dim sFileName As String = String.Empty
        Dim sError As String = String.Empty

        On Error GoTo ErrorHandler

        ' With no transaction ID, the function returns False and writes nothing.
        If Len(Me.TransactionId) = 0 Then Exit Function
        sFileName = sError & Me.TransactionId & ".txt"
        ' FreeFile hands out an unused file number, so this does not clash with other open file
        ' handles.
        iFileNumber = FreeFile()
        FileOpen(iFileNumber, sFileName, OpenMode.Output)
        PrintLine(iFileNumber, sResponseFile)
        FileClose(iFileNumber)

        CreateFile = True

ExitFunction:
        mcMisc.ReRaiseError()
        Exit Function

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "CreateFile")
        CreateFile = False
        GoTo ExitFunction
    End Function

    '****************************************************************************
    ' Purpose   : Get the message
    ' Inputs    : lError - the error number.
    '           : xml - the xml file object instance
    ' Outputs   : xml - the formated.
    ' Returns   : True or False depending on success.
    '
    '****************************************************************************
    Private Function GetMessageXML(ByRef lError As Integer, ByRef xml As XMLFile) As Boolean
        Dim x As Short

        On Error GoTo ErrorHandler

        GetMessageXML = False
        '***************************************
        '* Check if there are messages
        '***************************************
        If Not mcolMessageText Is Nothing Then
            xml.CreateRoot("Benefit_Messages")
            System.Windows.Forms.Application.DoEvents()
            For x = 1 To mcolMessageText.Count
                xml.CreateRecord("Message", CStr(mcolMessageText.Item(x)), "0")
            Next
        End If

        GetMessageXML = True

ExitFunction:
        mcMisc.ReRaiseError()
        Exit Function

ErrorHandler:
        GetMessageXML = False
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetMessageXML")
        GoTo ExitFunction
    End Function

    '****************************************************************************
    ' Purpose   : Get the date information
    ' Inputs    : lError - the error number.
    '           : xml - the xml file object instance
    ' Outputs   : xml - the formated.
    ' Returns   : True or False depending on success.
    '
    '****************************************************************************
    Private Function GetDateInformationXML(ByRef lError As Integer, ByRef xml As XMLFile) As Boolean
        Dim sElement() As String
        Dim x As Short
        Dim iSubScript As Short

        On Error GoTo ErrorHandler

        '***************************************
        '* Check if there are date
        '***************************************
        If Not mcolBenefitDate Is Nothing Then
            xml.CreateRoot("BENEFIT_DATES")
            For x = 1 To mcolBenefitDate.Count
                sElement = Split(mcolBenefitDate.Item(x), "|")
                ' A placeholder value of " " is used here because the record only serves as the
                ' parent for the CreateRecordChild calls that follow.
                xml.CreateRecord("Date", " ", 0)
                For iSubScript = 0 To (UBound(sElement))
                    Select Case iSubScript
                        Case 0
                            xml.CreateRecordChild("DATE_QUALIFIER", sElement(0))
                            xml.CreateRecordChild("DATE_QUALIFIER_DEF", GetDateTimeQualifier(sElement(0)))
                        Case 1
                            xml.CreateRecordChild("DATE_FORMAT", sElement(iSubScript))
                        Case 2
                            xml.CreateRecordChild("DATE_VALUE", sElement(iSubScript))
                    End Select
                Next
            Next
        End If

        GetDateInformationXML = True
        ' Unlike the other builders, this one returns False from its error path below without
        ' calling ReRaiseError.
        mcMisc.ReRaiseError()
        Exit Function

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetDateInformationXML")
        GetDateInformationXML = False

    End Function

    '****************************************************************************
    ' Purpose   : Get the transaction information
    ' Inputs    : lError - the error number.
    '           : objXML - the xml file object instance
    ' Outputs   : objXML - the formated.
    ' Returns   : True or False depending on success.
    '
    '****************************************************************************
    Private Function GetTransactionInformationXML(ByRef lError As Integer, ByRef objXML As XMLFile) As Boolean
        Dim x As Integer
        Dim sOutFile As String = String.Empty
        Dim sRefDet As String = String.Empty

        On Error GoTo ErrorHandler

        GetTransactionInformationXML = False


        '************************************************************************
        'Transaction Information Loop
        '************************************************************************
        objXML.CreateRoot("Transaction_Information")
        If mbIs5010Trans = True Then
            If mbIsNewReferral = True Then
                objXML.CreateRecord("TRANS_TYPE", "NEW", 0)
            Else
                objXML.CreateRecord("TRANS_TYPE", "VIEW", 0)
            End If
        End If


        objXML.CreateRecord("TRANS_ID", msTransactionId, 0)
        objXML.CreateRecord("TRANSACTION_DATE", msTransactionCreationDate, 0)
        objXML.CreateRecord("TRANSACTION_TIME", msTransactionCreationTime, 0)
        objXML.CreateRecord("TRANSACTION_TRACE_NUMBER", msTransactionTraceNumber, 0)
        objXML.CreateRecord("TRANSACTION_SENDER", msInterchangeSenderID, 0)
        objXML.CreateRecord("SERVER_ID", msServerId, 0)
        objXML.CreateRecord("NOTE", msNote, 0)
        '************************************************************************
        'Payer Information Loop
        '************************************************************************
        objXML.CreateRoot("Payer_Information")
        objXML.CreateRecord("Payer_Name", msPayerName, 0)
        ' Under Option Strict Off, the length acts as the test: any non-zero length is True. An
        ' empty payer ID therefore leaves out all three identification records.
        If Len(msPayerId) Then
            objXML.CreateRecord("Payer_Identification_Qualifier", msPayerIdQualifier, 0)
            objXML.CreateRecord("Payer_Identification_Definition", msPayerIdDefinition, 0)
            objXML.CreateRecord("Payer_Identification_Value", msPayerId, 0)
        End If
        ' The contact block depends only on the function code. When it is present, all three
        ' qualifier and number slots are written, including empty ones, each with its type text
        ' from GetComunicationNumberType.
        If Len(msContactFunctionCode) Then
            objXML.CreateRecord("Contact_Name", msContactName, 0)
            objXML.CreateRecord("Contact_Qualifier1", msContactQualifier1, 0)
            objXML.CreateRecord("Contact_Qualifier1_Value", GetComunicationNumberType(msContactQualifier1), 0)
            objXML.CreateRecord("Contact_Number1", msContactNumber1, 0)
            objXML.CreateRecord("Contact_Qualifier2", msContactQualifier2, 0)
            objXML.CreateRecord("Contact_Qualifier2_Value", GetComunicationNumberType(msContactQualifier2), 0)
            objXML.CreateRecord("Contact_Number2", msContactNumber2, 0)
            objXML.CreateRecord("Contact_Qualifier3", msContactQualifier3, 0)
            objXML.CreateRecord("Contact_Qualifier3_Value", GetComunicationNumberType(msContactQualifier3), 0)
            objXML.CreateRecord("Contact_Number3", msContactNumber3, 0)
            objXML.CreateRecord("Contact_Reference", msContactReference, 0)
        End If

        '************************************************************************
        'Requester Information Loop
        '************************************************************************
        objXML.CreateRoot("Requester_Information")
        ' MakeFullName takes the last, middle and first names in that order.
        sOutFile = MakeFullName(msRequesterName, msRequesterMiddleName, msRequesterFirstName)
        objXML.CreateRecord("Requester_Name", sOutFile, 0)
        If Len(msRequesterId) Then
            objXML.CreateRecord("Requester_Identification_Qualifier", msRequesterIdQualifier, 0)
            objXML.CreateRecord("Requester_Identification_Definition", msRequesterIdDefinition, 0)
            objXML.CreateRecord("Requester_Identification_Value", msRequesterId, 0)
        End If

        '***********************************************************************
        'Create the REF Loop
        '***********************************************************************
        If miRequesterRefIdx > 0 Then
            For x = 0 To miRequesterRefIdx - 1
                objXML.CreateRecord("REF_LOOP", " ", 0)
                objXML.CreateRecordChild("QUALIFIER", msRequesterRefQual(x))
                objXML.CreateRecordChild("QUALIFIER_VALUE", GetAdditionalIdentificationType(msRequesterRefQual(x)))
                objXML.CreateRecordChild("IDENTIFICATION", msRequesterRefValue(x))
                objXML.CreateRecordChild("DESCRIPTION", msRequesterRefDesc(x))
                sRefDet = GetAdditionalIdentificationType(msRequesterRefQual(x)) & ": " & msRequesterRefValue(x)
                If Len(msRequesterRefDesc(x)) Then
                    sRefDet = sRefDet & "   DESC: " & msRequesterRefDesc(x)
                End If
                objXML.CreateRecordChild("DISPLAY", sRefDet)
            Next x
        End If
        '***********************************************************************
        'Create the PRV Loop
        '***********************************************************************
        If Len(msRequesterProvId) Then
            objXML.CreateRecord("PRV_LOOP", " ", 0)
            objXML.CreateRecordChild("PRV_CODE", msRequesterProviderCode)
            objXML.CreateRecordChild("PRV_CODE_DEF", GetProviderCode(msRequesterProviderCode))
            objXML.CreateRecordChild("PRV_ID_QUALIFIER", msRequesterProvQual)
            objXML.CreateRecordChild("PRV_ID_QUALIFIER_DEF", GetProviderIDCode(msRequesterProvQual))
            objXML.CreateRecordChild("PRV_ID", msRequesterProvId)
        End If
        GetTransactionInformationXML = True

ExitFunction:
        mcMisc.ReRaiseError()
        Exit Function

ErrorHandler:
        ' The result is set to False before logging, and then the function leaves through the
        ' shared exit that calls ReRaiseError.
        GetTransactionInformationXML = False
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetTransactionInformationXML")
        GoTo ExitFunction
    End Function

End Class
