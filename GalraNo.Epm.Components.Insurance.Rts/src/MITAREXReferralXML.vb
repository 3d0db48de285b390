' Converts an X12 278 referral response, given as raw text, into an XML document built through
' XMLFile, or writes a placeholder text file when text output is requested. ConvertResponse
' normalizes line breaks, cuts the text into "~"-terminated segments and passes each one to
' TakeApartRecord, which hands it to a TakeApart parser chosen by its tag. Each HL segment sets
' miHierarchicalLevelMode, and every later segment is routed by that mode and by mbIsNewReferral:
' new-referral data goes into dedicated fields and per-entity collections, while view data goes
' into the items of mcolViewReferral. GetResponseFile then walks this accumulated state in a fixed
' order to build the output. IsNewReferral and ResponseType must be set before ConvertResponse,
' and nothing here clears the parsed state between calls, so one instance is meant for one
' response.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Misc
Imports Microsoft.VisualBasic
Imports GalraNo.RT.ErrorManager
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Shared.Licensing.License

<System.Runtime.InteropServices.ProgId("MITAREXReferralXML_NET.MITAREXReferralXML")>
Partial Public Class MITAREXReferralXML
	Inherits NGEPMBase
#Region "Class-level Declarations"
	Private mcolMessageText As Collection
	''' <summary>
	''' Each DTP segment that reaches the end of TakeApartDTPRecord adds one string here: its
	''' qualifier, format and value joined by "|", for example "472|F|V". GetDateInformationXML
	''' splits every entry back on the same character, so a value that itself contains "|" would
	''' shift its parts.
	''' </summary>
	Private mcolBenefitDate As Collection
	''' <summary>
	''' Read by GetRejectionInformationXML, which turns each item into an AAA_LOOP record; any item
	''' at all also sets mbErrorProcessingRequest to True.
	''' </summary>
	Private mcolRequestErrors As Collection
	Private mcolServicesReview As Collection
	''' <summary>
	''' MITAREXRefProcedure entries from every HI segment, marked "Diagnosis" or "Procedure" by
	''' the level they came under.
	''' </summary>
	Private mcolProcedureDiagnosis As Collection
	''' <summary>
	''' REF entries parsed at the subscriber level of a new referral, one MITAREXEntitySegments per
	''' REF, each stamped with the current level when added. The collection is created on the first
	''' such REF and stays Nothing otherwise, which suppresses the output group.
	''' </summary>
	Private mcolSubscriberAddID As Collection
	''' <summary>
	''' Same as mcolSubscriberAddID, but for REF segments parsed at the dependent level of a new
	''' referral.
	''' </summary>
	Private mcolDependentAddID As Collection
	''' <summary>
	''' Service providers of a new referral: one entity per NM1 and one message-only entity per MSG
	''' under HL 19. Each HL 19 in new mode replaces this collection, so only the entries after the
	''' last HL 19 reach the XML.
	''' </summary>
	Private mcolServiceProvider As Collection

	''' <summary>
	''' Referring providers of a new referral, one entity per NM1 under HL PA or EV. It is created
	''' lazily and never replaced, so providers from every such loop accumulate in file order.
	''' </summary>
	Private mcolReferringProvider As Collection
	''' <summary>
	''' One MITAREXRefService per HL SS, in file order. Service segments always go to the last
	''' one.
	''' </summary>
	Private mcolServiceSegment As Collection

	Private mcolServicesDelivery As Collection
	''' <summary>
	''' Holds, in HL order, the MITAREXEntitySegments added for HL 19, 22, 23, PA and EV and the
	''' MITAREXRefService added for HL SS. In view mode the segment parsers always write to the
	''' last item and cast it to the type they expect, so a segment under the wrong kind of item
	''' raises a cast error.
	''' </summary>
	Private mcolViewReferral As Collection

	'Payer Information
	Private msPayerName As String
	''' <summary>
	''' Payer NM1 values; the identification qualifier, its looked-up definition and the id are
	''' written to Payer_Information only when msPayerId is not empty.
	''' </summary>
	Private msPayerIdDefinition As String
	Private msPayerIdQualifier As String
	Private msPayerId As String

	''' <summary>
	''' Filled from a PER segment at the payer level; a non-empty function code is the condition
	''' that makes GetTransactionInformationXML write the contact records.
	''' </summary>
	Private msContactFunctionCode As String
	Private msContactName As String
	Private msContactQualifier1 As String
	Private msContactNumber1 As String
	Private msContactQualifier2 As String
	Private msContactNumber2 As String
	Private msContactQualifier3 As String
	Private msContactNumber3 As String
	Private msContactReference As String

	'Provider 1
	Private msServiceProvName As String
	Private msServiceProvFirstName As String
	Private msServiceProvMiddleName As String
	Private msServiceProvIdDefinition As String
	Private msServiceProvIdQualifier As String
	Private msServiceProvId As String
	''' <summary>
	''' Parallel arrays with miServiceProvRefIdx as their count, in the same shape as the requester
	''' REF arrays below.
	''' </summary>
	Private msServiceProvRefQual() As String
	Private msServiceProvRefValue() As String
	Private msServiceProvRefDesc() As String
	Private msServiceProvRefId() As String
	Private miServiceProvRefIdx As Integer

	'Provider 2
	Private msReferringProvName As String
	Private msReferringProvFirstName As String
	Private msReferringProvMiddleName As String
	Private msReferringProvIdDefinition As String
	Private msReferringProvIdQualifier As String
	Private msReferringProvId As String

	'Provider 3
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
	''' Parallel arrays read at indexes 0 to miRequesterRefIdx - 1; GetTransactionInformationXML
	''' writes one REF_LOOP per index, so all four arrays must hold at least that many elements
	''' whenever the count is raised.
	''' </summary>
	Private msRequesterRefQual() As String
	Private msRequesterRefValue() As String
	Private msRequesterRefDesc() As String
	Private msRequesterRefId() As String
	Private miRequesterRefIdx As Integer
	''' <summary>
	''' Requester PRV values; a PRV_LOOP record is written only when msRequesterProvId is not empty,
	''' whatever the other two hold.
	''' </summary>
	Private msRequesterProviderCode As String
	Private msRequesterProvQual As String
	Private msRequesterProvId As String

	'Subscriber
	Private msSubscriberName As String
	Private msSubscriberFirstName As String
	Private msSubscriberMiddleName As String
	Private msSubscriberMI As String
	Private msSubscriberIdDefinition As String
	Private msSubscriberIdQualifier As String
	Private msSubscriberId As String
	Private msSubscriberGender As String
	Private msSubscriberDOB As String

	'Dependent
	Private msDependentName As String
	Private msDependentFirstName As String
	Private msDependentMiddleName As String
	Private msDependentIdDefinition As String
	Private msDependentIdQualifier As String
	Private msDependentId As String
	Private msDependentGender As String
	Private msDependentDOB As String

	'Shared Dates
	Private msAccidentDate As String
	''' <summary>
	''' Subscriber and dependent DTP segments write the same four shared date fields, so a later
	''' dependent date replaces a subscriber one and both patient sections print identical values.
	''' </summary>
	Private msLastMenstrualDate As String
	Private msEstimatedDateOfBirth As String
	Private msOnsetOfIllnessDate As String

	'Hierarchical Level object defined HL333
	Private Const ngLevelPayer As Short = 1
	Private Const ngLevelRequester As Short = 2
	Private Const ngLevelSubscriber As Short = 3
	Private Const ngLevelDependent As Short = 4
	Private Const ngLevelServiceProvider As Short = 5
	Private Const ngLevelService As Short = 6
	Private Const ngLevelReferringProvider As Short = 7
	''' <summary>
	''' The current level, one of the ngLevel constants, set only by TakeApartHLRecord; it is 0
	''' until the first recognized HL. NM1, N3, N4, PER, PRV, REF, DMG, DTP, HI and MSG all decide
	''' where their data goes from this value.
	''' </summary>
	Private miHierarchicalLevelMode As Short

	''' <summary>
	''' The delimiters are fixed rather than read from the ISA header: elements split on "*",
	''' segments end with "~", and composite elements (HI, TOO) split on ":". A response using other
	''' delimiters would not parse.
	''' </summary>
	Private Const ngElementSeparator As String = "*"
	Private Const ngSegmentTerminator As String = "~"
	Private Const ngComponentElementSeparator As String = ":"
	'Transaction Information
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

	'response file path
	Private s278File As String

	'Response Type
	Private mlResponseType As Integer

	''' <summary>
	''' Set to True by GetRejectionInformationXML for every rejection item it writes; it is never
	''' set back to False here.
	''' </summary>
	Private mbErrorProcessingRequest As Boolean
	''' <summary>
	''' HL 22 sets this to True and HL 23 to False, so the last patient-level HL wins. It decides
	''' whether the dependent section is written and which patient section carries the diagnosis
	''' codes.
	''' </summary>
	Private mbSubscriberIsPatient As Boolean
	Private msNote As String
	''' <summary>
	''' Chooses between new-referral and view parsing; almost every parser branches on it, so it
	''' must be set through IsNewReferral before ConvertResponse and left unchanged until
	''' GetResponseFile is done.
	''' </summary>
	Private mbIsNewReferral As Boolean
	Private miTraceCount As Short
	Private mbIs5010Trans As Boolean
	''' <summary>
	''' Taken from element 1 of the SID segment and written as SERVER_ID.
	''' </summary>
	Private msServerId As String
	Private miNameLevel As Integer
#End Region

	''' <summary>
	''' Parses the whole response into this instance's fields and collections, then builds the
	''' output through GetResponseFile. With ResponseType 0 it returns the XML document; with 1 it
	''' writes a text file and returns Nothing, and any other value also returns Nothing after
	''' parsing. sFileText keeps its contents because every replacement works on a new string.
	''' </summary>
	Public Function ConvertResponse(ByRef sFileText As String, ByRef lError As Integer) As Xml.XmlDocument


		Dim iCtr As Short
		Dim sRecord As String = String.Empty
		Dim sRecordType As String = String.Empty
		Dim sReplaceText As String = String.Empty
		On Error GoTo ErrHandler

		ConvertResponse = Nothing

		sReplaceText = sFileText
		' CR LF at characters 106 and 107 is taken to mean the text separates segments with line
		' breaks instead of "~", so every break becomes the terminator; otherwise breaks are
		' dropped in the next step and "~" alone splits segments.
		If Mid(sReplaceText, 106, 2) = vbCrLf Then
			sReplaceText = Replace(sReplaceText, vbCrLf, ngSegmentTerminator)
		End If
		' Remaining CR LF pairs and NUL characters are removed, so a file using both "~" and line
		' breaks splits only on "~" and no segment starts with a break.
		sReplaceText = Replace(sReplaceText, vbCrLf, Nothing)
		sReplaceText = Replace(sReplaceText, vbNullChar, Nothing)

		sRecordType = Mid(sReplaceText, 1, 106)

		' Apostrophes are removed from the whole text before parsing, so they never reach any name
		' or value; leading and trailing spaces are trimmed as well.
		sReplaceText = Trim(Replace(sReplaceText, "'", ""))

		' DoEvents lets the Windows Forms message queue run, so a hosting window keeps responding
		' while a large response is parsed.
		System.Windows.Forms.Application.DoEvents()

		Do While Len(sReplaceText) <> 0
			System.Windows.Forms.Application.DoEvents()
			' Each pass cuts off one segment including its "~"; when no terminator remains, the
			' rest of the text is taken as the last segment. Example: "ST*A*B~BHT*C*D*E~" gives
			' "ST*A*B~" and then "BHT*C*D*E~".
			iCtr = InStr(sReplaceText, ngSegmentTerminator)
			If iCtr = 0 Then iCtr = Len(sReplaceText)
			sRecord = Left(sReplaceText, iCtr)
			sReplaceText = Mid(sReplaceText, iCtr + 1)
			' The Boolean result is not checked, so a segment that fails to parse does not stop
			' the rest of the text from being parsed.
			Call TakeApartRecord(sRecord, lError)
		Loop

		' Output is built only after every segment has been parsed, because GetResponseFile reads
		' the state the parsers left behind.
		Select Case ResponseType
			Case 0 'XML
				ConvertResponse = GetResponseFile(lError)
			Case 1 'Text
				Call GetResponseFile(lError)

		End Select

CleanUp:
		mcMisc.ReRaiseError()
		Exit Function
ErrHandler:
		Call mcMisc.MMErrorMsg(Err(), TypeName(Me), "ConvertResponse")
		GoTo CleanUp
	End Function

	''' <summary>
	''' Picks a parser from the first three characters of the segment, uppercased; two-letter tags
	''' are matched together with their "*" so that "HL*" and "HI*" cannot match a longer tag
	''' starting with the same letters. Tags not listed fall through and the result stays True; it
	''' becomes False when the chosen parser returns False or an error is raised.
	''' </summary>
	Private Function TakeApartRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
		Dim sRecordType As String
		On Error GoTo ErrHandler

		sRecordType = Left(sRecord, 3)
		sRecordType = UCase(sRecordType)
		TakeApartRecord = True

		Select Case sRecordType
			Case "ISA"
				If Not TakeApartISARecord(sRecord, lError) Then TakeApartRecord = False
			Case "BHT"
				If Not TakeApartBHTRecord(sRecord, lError) Then TakeApartRecord = False
			Case "ST*"
				If Not TakeApartSTRecord(sRecord, lError) Then TakeApartRecord = False

			Case "SID"
				If Not TakeApartSIDRecord(sRecord, lError) Then TakeApartRecord = False

			Case "HL*" 'Payer, Requester, Subscriber, Dependent, Service Provider, Service
				If Not TakeApartHLRecord(sRecord, lError) Then TakeApartRecord = False

			Case "NM1" 'Payer, Requester, Subscriber, Dependent, Service Provider
				If Not TakeApartNM1Record(sRecord, lError) Then TakeApartRecord = False

			Case "DMG"
				If Not TakeApartDMGRecord(sRecord, lError) Then TakeApartRecord = False

			Case "AAA"
				If Not TakeApartAAARecord(sRecord, lError) Then TakeApartRecord = False

			Case "HI*"
				If Not TakeApartHIRecord(sRecord, lError) Then TakeApartRecord = False

			Case "UM*"
				If Not TakeApartUMRecord(sRecord, lError) Then TakeApartRecord = False

			Case "TA1"
				If Not TakeApartTA1Record(sRecord, lError) Then TakeApartRecord = False

			Case "TRN"
				If Not TakeApartTRNRecord(sRecord, lError) Then TakeApartRecord = False

			Case "HCR"
				If Not TakeApartHCRRecord(sRecord, lError) Then TakeApartRecord = False

			Case "DTP"
				If Not TakeApartDTPRecord(sRecord, lError) Then TakeApartRecord = False

			Case "HSD"
				If Not TakeApartHSDRecord(sRecord, lError) Then TakeApartRecord = False

			Case "MSG"
				If Not TakeApartMSGRecord(sRecord, lError) Then TakeApartRecord = False

			Case "N3*"
				If Not TakeApartN3Record(sRecord, lError) Then TakeApartRecord = False

			Case "N4*"
				If Not TakeApartN4Record(sRecord, lError) Then TakeApartRecord = False

			Case "PRV"
				If Not TakeApartPRVRecord(sRecord, lError) Then TakeApartRecord = False
			Case "PER"
				If Not TakeApartPERRecord(sRecord, lError) Then TakeApartRecord = False


			Case "REF"
				If Not TakeApartREFRecord(sRecord, lError) Then TakeApartRecord = False


		End Select

ErrorExit:
		Exit Function
ErrHandler:
		TakeApartRecord = False
		Call mcMisc.MMErrorMsg(Err(), TypeName(Me), "TakeApartRecord")
		GoTo ErrorExit
	End Function

	''' <summary>
	''' Gets the response file type and calls the appropriate 
	''' function to return the file to the webservice asking for it
	''' </summary>
	''' <param name="lError"></param>
	''' <returns>object type, xml file or a string txt file</returns>
	Public Function GetResponseFile(ByRef lError As Integer) As Object
		' For XML, a new XMLFile document is written in a fixed order: transaction, payer and
		' requester, rejections, then either the new-referral sections or the view section, and
		' the document is returned. It returns Nothing when XMLFile.CreateNew fails or
		' ResponseType is neither 0 nor 1.
		Dim xml As XMLFile
		Dim sTempFolder As String = String.Empty
		Dim filext As String = String.Empty
		On Error GoTo ErrHandler

		GetResponseFile = Nothing

		Select Case ResponseType
			Case 0 'XML
				xml = New XMLFile(mcMisc)
				If Not xml.CreateNew() Then
					Exit Function
				End If

				GetTransactionInformationXML(lError, xml)

				GetRejectionInformationXML(lError, xml)

				' New-referral sections read the dedicated fields and collections, while view
				' responses were parsed into mcolViewReferral and are written by
				' GetViewReferralXML instead.
				If IsNewReferral Then

					GetSubscriberInformationXML(lError, xml)

					' The dependent section is written only when the last patient-level HL was 23,
					' which is when mbSubscriberIsPatient is False.
					If Not mbSubscriberIsPatient Then
						GetDependentInformationXML(lError, xml)
					End If


					' Order after the patient sections: providers, services, every health care
					' code, then the raw dates.
					GetProviderInformationXML(lError, xml)
					GetServiceReviewXML(lError, xml)
					GetProcedureDiagnosisXML(lError, xml)

					GetDateInformationXML(lError, xml)
				Else ' for view 278 transactions
					GetViewReferralXML(lError, xml)
				End If

				GetResponseFile = xml.Document

			Case 1 'Text
				' Text output writes this fixed message to a file named after TransactionId and
				' returns the same message.
				filext = "Text format is currently not supported by Realtime Transaction Server"
				CreateFile(filext, lError)
				GetResponseFile = filext

		End Select

CleanUp:
		mcMisc.ReRaiseError()
		Exit Function

ErrHandler:

		Call mcMisc.MMErrorMsg(Err(), TypeName(Me), "GetResponseFile")
		GoTo CleanUp
	End Function

	''' <summary>
	''' creates the appropriate text file from the text returned from the realtime web server
	''' </summary>
	''' <param name="sResponseFile"></param>
	''' <param name="lError"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function CreateFile(ByRef sResponseFile As String, ByRef lError As Integer) As Boolean
		' Writes sResponseFile as a single line to "<TransactionId>.txt". Because filepath is
		' empty, the name is relative to the process's current directory. Returns True only after
		' the file has been closed; every early exit leaves False.
		Dim filepath As String = String.Empty
		Dim filename As String = String.Empty
		Dim intNextFileNum As Short
		On Error GoTo ErrHandler

		' Without a TransactionId from the BHT segment there is no file name, so nothing is
		' written.
		If Len(TransactionId) = 0 Then
			Exit Function
		End If

		' TransactionId comes from the parsed response; if it contains any character that
		' Path.GetInvalidFileNameChars lists, directory separators among them, the call ends
		' without writing.
		If TransactionId.IndexOfAny(System.IO.Path.GetInvalidFileNameChars()) >= 0 Then
			Exit Function
		End If

		filename = filepath & TransactionId & ".txt"
		' FreeFile returns the next unused file number; OpenMode.Output creates the file or
		' overwrites an existing one of the same name.
		intNextFileNum = FreeFile()

		FileOpen(intNextFileNum, filename, OpenMode.Output)
		PrintLine(intNextFileNum, sResponseFile)
		FileClose(intNextFileNum)

		CreateFile = True

CleanUp:
		mcMisc.ReRaiseError()
		Exit Function
ErrHandler:
		Call mcMisc.MMErrorMsg(Err(), TypeName(Me), "CreateFile")

		CreateFile = False
		GoTo CleanUp
	End Function

	''' <summary>
	''' Gets all messages returned with the response
	''' </summary>
	''' <param name="lError"></param>
	''' <param name="xml"></param>
	''' <returns></returns>
	Private Function GetMessageXML(ByRef lError As Integer, ByRef xml As XMLFile) As Boolean
		' Writes a Benefit_Messages section with one Message record per string in mcolMessageText.
		' With no collection nothing is written and the result is still True.
		Dim i As Short
		On Error GoTo ErrHandler

		GetMessageXML = False

		If Not mcolMessageText Is Nothing Then
			xml.CreateRoot("Benefit_Messages")

			System.Windows.Forms.Application.DoEvents()

			For i = 1 To mcolMessageText.Count
				xml.CreateRecord("Message", CStr(mcolMessageText.Item(i)), 0)
			Next i
		End If

		GetMessageXML = True

CleanUp:
		mcMisc.ReRaiseError()
		Exit Function
ErrHandler:
		GetMessageXML = False
		Call mcMisc.MMErrorMsg(Err(), TypeName(Me), "GetMessageXML")
		GoTo CleanUp
	End Function

	''' <summary>
	''' Gets All date information returned with the response
	''' </summary>
	''' <param name="lError"></param>
	''' <param name="xml"></param>
	''' <returns></returns>
	Private Function GetDateInformationXML(ByRef lError As Integer, ByRef xml As XMLFile) As Boolean
		' Writes one Date record per DTP entry in mcolBenefitDate, whatever level the DTP came
		' from, so payer, patient and service dates all appear here in file order.
		On Error GoTo ErrHandler
		Dim varx() As String
		Dim x As Short
		Dim x1 As Short

		If Not mcolBenefitDate Is Nothing Then
			xml.CreateRoot("BENEFIT_DATES")
			For x = 1 To mcolBenefitDate.Count
				' Parts after index 2 are skipped by the Select, and an entry with fewer parts
				' simply has fewer children. Example: "472|F|V" gives DATE_QUALIFIER 472, its text
				' from GetDateTimeQualifier, DATE_FORMAT F and DATE_VALUE V.
				varx = Split(mcolBenefitDate.Item(x), "|")
				' The grouping record takes a single space as its value, and the child records for
				' its parts follow; the other group records in this class use the same pattern.
				xml.CreateRecord("Date", " ", 0)
				For x1 = 0 To UBound(varx)
					Select Case x1
						Case 0 'Date Qualifier
							xml.CreateRecordChild("DATE_QUALIFIER", varx(x1))
							xml.CreateRecordChild("DATE_QUALIFIER_DEF", GetDateTimeQualifier(varx(x1)))
						Case 1 'Date Format
							xml.CreateRecordChild("DATE_FORMAT", varx(x1))
						Case 2 'Date Value
							xml.CreateRecordChild("DATE_VALUE", varx(x1))
					End Select
				Next x1
			Next

		End If


		GetDateInformationXML = True
CleanUp:
		mcMisc.ReRaiseError()
		Exit Function

ErrHandler:
		Call mcMisc.MMErrorMsg(Err(), TypeName(Me), "GetDateInformationXML")
		GetDateInformationXML = False
		GoTo CleanUp
	End Function


	''' <summary>
	''' Assigns the Information that pertains to each party, both the requester and receiver
	''' </summary>
	''' <param name="lError"></param>
	''' <param name="objXML"></param>
	''' <returns></returns>
	Private Function GetTransactionInformationXML(ByRef lError As Integer, ByRef objXML As XMLFile) As Boolean
		' Writes Transaction_Information, Payer_Information and Requester_Information from fields
		' set by ISA, BHT, SID, NM1, N3, PER and PRV parsing, plus Notes. The result is set to
		' True only at the end, so an error leaves it False.
		Dim i As Integer
		Dim tempName As String = String.Empty
		Dim tempName1 As String = String.Empty

		On Error GoTo ErrHandler
		GetTransactionInformationXML = False
		objXML.CreateRoot("Transaction_Information")

		' TRANS_TYPE reflects the IsNewReferral setting given by the caller, not anything read
		' from the response.
		If mbIsNewReferral Then
			objXML.CreateRecord("TRANS_TYPE", "NEW", 0)
		Else
			objXML.CreateRecord("TRANS_TYPE", "VIEW", 0)
		End If


		objXML.CreateRecord("TRANS_ID", msTransactionId, 0)
		objXML.CreateRecord("TRANSACTION_DATE", msTransactionCreationDate, 0)
		objXML.CreateRecord("TRANSACTION_TIME", msTransactionCreationTime, 0)
		objXML.CreateRecord("TRANSACTION_TRACE_NUMBER", msTransactionTraceNumber, 0)
		objXML.CreateRecord("TRANSACTION_SENDER", msInterchangeSenderID, 0)
		objXML.CreateRecord("SERVER_ID", msServerId, 0)
		objXML.CreateRecord("NOTE", msNote, 0)

		objXML.CreateRoot("Payer_Information")
		objXML.CreateRecord("Payer_Name", msPayerName, 0)
		' Len returns an Integer, and under Option Strict Off any non-zero value converts to True,
		' so these conditions mean "is not empty".
		If Len(msPayerId) Then
			objXML.CreateRecord("Payer_Identification_Qualifier", msPayerIdQualifier, 0)
			objXML.CreateRecord("Payer_Identification_Definition", msPayerIdDefinition, 0)
			objXML.CreateRecord("Payer_Identification_Value", msPayerId, 0)
		End If
		If Len(msContactFunctionCode) Then
			objXML.CreateRecord("Contact_Name", msContactName, 0)
			objXML.CreateRecord("Contact_Qualifier1", msContactQualifier1, 0)
			' Each contact qualifier is written twice, once as the raw code and once as the text
			' from GetComunicationNumberType.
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

		objXML.CreateRoot("Requester_Information")
		' MakeFullName takes the last, middle and first names in that order; every name in this
		' class is combined with the same argument order.
		tempName = MakeFullName(msRequesterName, msRequesterMiddleName, msRequesterFirstName)
		objXML.CreateRecord("Requester_Name", tempName, 0)

		If Len(msRequesterId) Then
			objXML.CreateRecord("Requester_Identification_Qualifier", msRequesterIdQualifier, 0)
			objXML.CreateRecord("Requester_Identification_Definition", msRequesterIdDefinition, 0)
			objXML.CreateRecord("Requester_Identification_Value", msRequesterId, 0)
		End If
		If miRequesterRefIdx > 0 Then
			' Walks the parallel requester REF arrays by index. DISPLAY joins them: type T, value
			' V and description D give "T: V   DESC: D", and an empty description leaves just "T:
			' V".
			For i = 0 To miRequesterRefIdx - 1
				objXML.CreateRecord("REF_LOOP", " ", 0)
				objXML.CreateRecordChild("QUALIFIER", msRequesterRefQual(i))
				objXML.CreateRecordChild("QUALIFIER_VALUE", GetAdditionalIdentificationType(msRequesterRefQual(i)))
				objXML.CreateRecordChild("IDENTIFICATION", msRequesterRefValue(i))
				objXML.CreateRecordChild("DESCRIPTION", msRequesterRefDesc(i))

				tempName1 = GetAdditionalIdentificationType(msRequesterRefQual(i)) & ": " & msRequesterRefValue(i)
				If Len(msRequesterRefDesc(i)) Then
					tempName1 = tempName1 & "   DESC: " & msRequesterRefDesc(i)
				End If
				objXML.CreateRecordChild("DISPLAY", tempName1)

			Next

		End If

		If Len(msRequesterProvId) Then
			objXML.CreateRecord("PRV_LOOP", " ", 0)
			objXML.CreateRecordChild("PRV_CODE", msRequesterProviderCode)
			objXML.CreateRecordChild("PRV_CODE_DEF", GetProviderCode(msRequesterProviderCode))
			objXML.CreateRecordChild("PRV_ID_QUALIFIER", msRequesterProvQual)
			objXML.CreateRecordChild("PRV_ID_QUALIFIER_DEF", GetProviderIDCode(msRequesterProvQual))
			objXML.CreateRecordChild("PRV_ID", msRequesterProvId)
		End If

		GetTransactionInformationXML = True
CleanUp:
		mcMisc.ReRaiseError()
		Exit Function

ErrHandler:
		GetTransactionInformationXML = False
		Call mcMisc.MMErrorMsg(Err(), TypeName(Me), "GetTransactionInformationXML")
		GoTo CleanUp
	End Function

	''' <summary>
	''' Gets Subscriber information returned with the response
	''' </summary>
	''' <param name="lError"></param>
	''' <param name="objXML"></param>
	''' <returns></returns>
	Private Function GetSubscriberInformationXML(ByRef lError As Integer, ByRef objXML As XMLFile) As Boolean
		' Writes SUBSCRIBER_INFORMATION for a new referral. The four event dates are the shared
		' fields, so they may have come from a dependent-level DTP. True is set only on success,
		' so an error leaves False.
		Dim objEntitySegment As MITAREXEntitySegments
		Dim objProcDiag As MITAREXRefProcedure
		Dim tempName As String = String.Empty

		On Error GoTo ErrHandler
		GetSubscriberInformationXML = False
		objXML.CreateRoot("SUBSCRIBER_INFORMATION")

		tempName = MakeFullName(msSubscriberName, msSubscriberMiddleName, msSubscriberFirstName)
		objXML.CreateRecord("SUBSCRIBER_NAME", tempName, 0)
		objXML.CreateRecord("SUBSCRIBER_LAST_NAME", msSubscriberName, 0)
		objXML.CreateRecord("SUBSCRIBER_FIRST_NAME", msSubscriberFirstName, 0)
		objXML.CreateRecord("SUBSCRIBER_MIDDLE_NAME", msSubscriberMiddleName, 0)
		objXML.CreateRecord("SUBSCRIBER_ID_QUALIFIER", msSubscriberIdQualifier, 0)
		objXML.CreateRecord("SUBSCRIBER_ID_DEFINITION", msSubscriberIdDefinition, 0)
		objXML.CreateRecord("SUBSCRIBER_ID_CODE", msSubscriberId, 0)
		objXML.CreateRecord("SUBSCRIBER_DOB", msSubscriberDOB, 0)
		objXML.CreateRecord("SUBSCRIBER_GENDER", msSubscriberGender, 0)
		' The relationship record appears only when the subscriber is the patient; otherwise the
		' relationship is written by GetDependentInformationXML.
		If mbSubscriberIsPatient Then
			objXML.CreateRecord("SUBSCRIBER_RELATIONSHIP", "Self", 0)

		End If

		objXML.CreateRecord("SUBSCRIBER_ACCIDENT_DATE", msAccidentDate, 0)
		objXML.CreateRecord("SUBSCRIBER_LAST_MENSTRUAL_DATE", msLastMenstrualDate, 0)
		objXML.CreateRecord("SUBSCRIBER_ESTIMATED_DOB", msEstimatedDateOfBirth, 0)
		objXML.CreateRecord("SUBSCRIBER_ONSET_OF_ILLNESS_DATE", msOnsetOfIllnessDate, 0)

		' The opening record is written whenever the collection exists, then one
		' ADDITIONAL_IDENTIFICATION child with three grandchildren per item. TakeApartREFRecord
		' stamps every item with ngLevelSubscriber, so the Val comparison lets each one through.
		If Not mcolSubscriberAddID Is Nothing Then
			objXML.CreateRecord("SUBSCRIBER_ADDITIONAL_IDENTIFICATION", " ", 0)
			For Each objEntitySegment In mcolSubscriberAddID
				If Val(objEntitySegment.HierarchicalLevel) = ngLevelSubscriber Then
					objXML.CreateRecordChild("ADDITIONAL_IDENTIFICATION", " ")
					objXML.CreateRecordGrandchild("QUALIFIER", GetAdditionalIdentificationType(objEntitySegment.ReferenceQualifier))
					objXML.CreateRecordGrandchild("IDENTIFICATION", objEntitySegment.ReferenceIdentification)
					objXML.CreateRecordGrandchild("DESCRIPTION", objEntitySegment.ReferenceDescription)
				End If

			Next
			objEntitySegment = Nothing
		End If

		' Diagnosis codes go under the subscriber only when the subscriber is the patient;
		' otherwise the dependent section writes them. Only entries marked "Diagnosis" are
		' written, and all of them appear again in Health_Care_Information_Codes.
		If mbSubscriberIsPatient And Not mcolProcedureDiagnosis Is Nothing Then
			For Each objProcDiag In mcolProcedureDiagnosis
				If objProcDiag.InformationType.ToString = "Diagnosis" Then
					objXML.CreateRecord("information_code", " ", 0)
					objXML.CreateRecordChild("code_type", objProcDiag.InformationType)
					objXML.CreateRecordChild("code_qualifier", objProcDiag.CodeListQualifierCode)
					objXML.CreateRecordChild("code_qualifier_value", GetCodeListType(objProcDiag.CodeListQualifierCode))
					objXML.CreateRecordChild("code", objProcDiag.IndustryCode)
					objXML.CreateRecordChild("date_time", objProcDiag.DateTime)
					objXML.CreateRecordChild("quantity", objProcDiag.Quantity)
					objXML.CreateRecordChild("version", objProcDiag.VersionIdentifier)
				End If
			Next

		End If

		GetSubscriberInformationXML = True

CleanUp:
		mcMisc.ReRaiseError()
		Exit Function
ErrHandler:
		Call mcMisc.MMErrorMsg(Err(), TypeName(Me), "GetSubscriberInformationXML")
		GoTo CleanUp
	End Function

	''' <summary>
	''' Gets All Dependent information returned with the response
	''' </summary>
	''' <param name="lError"></param>
	''' <param name="objXML"></param>
	''' <returns></returns>
	Private Function GetDependentInformationXML(ByRef lError As Integer, ByRef objXML As XMLFile) As Boolean
		' Writes DEPENDENT_INFORMATION for a new referral; GetResponseFile calls it only when the
		' last patient-level HL was 23. The event dates are the same shared fields the subscriber
		' section prints.
		Dim objEntitySegment As MITAREXEntitySegments
		Dim objProcDiag As MITAREXRefProcedure
		Dim tempName As String = String.Empty

		On Error GoTo ErrHandler
		GetDependentInformationXML = False

		objXML.CreateRoot("DEPENDENT_INFORMATION")

		tempName = MakeFullName(msDependentName, msDependentMiddleName, msDependentFirstName)
		objXML.CreateRecord("DEPENDENT_NAME", tempName, 0)
		objXML.CreateRecord("DEPENDENT_LAST_NAME", msDependentName, 0)
		objXML.CreateRecord("DEPENDENT_FIRST_NAME", msDependentFirstName, 0)
		objXML.CreateRecord("DEPENDENT_MIDDLE_NAME", msDependentMiddleName, 0)
		objXML.CreateRecord("DEPENDENT_DOB", msDependentDOB, 0)
		objXML.CreateRecord("DEPENDENT_GENDER", msDependentGender, 0)
		objXML.CreateRecord("DEPENDENT_ID_QUALIFIER", msDependentIdQualifier, 0)
		objXML.CreateRecord("DEPENDENT_ID_DEFINITION", msDependentIdDefinition, 0)
		objXML.CreateRecord("DEPENDENT_ID_CODE", msDependentId, 0)

		If Not mcolDependentAddID Is Nothing Then
			objXML.CreateRecord("DEPENDENT_ADDITIONAL_IDENTIFICATION", " ", 0)
			For Each objEntitySegment In mcolDependentAddID
				' Items were stamped with ngLevelDependent when TakeApartREFRecord added them, so
				' this filter lets each one through.
				If Val(objEntitySegment.HierarchicalLevel) = ngLevelDependent Then
					objXML.CreateRecordChild("ADDITIONAL_IDENTIFICATION", " ")
					objXML.CreateRecordGrandchild("QUALIFIER", GetAdditionalIdentificationType(objEntitySegment.ReferenceQualifier))
					objXML.CreateRecordGrandchild("IDENTIFICATION", objEntitySegment.ReferenceIdentification)
					objXML.CreateRecordGrandchild("DESCRIPTION", objEntitySegment.ReferenceDescription)
				End If
			Next
			objEntitySegment = Nothing
		End If

		' The relationship text comes from msRelationshipDefinition and is written only when a
		' relationship code was parsed; it is added as a child record rather than a new top
		' record.
		If Len(msRelationshipCode) Then objXML.CreateRecordChild("DEPENDENT_RELATIONSHIP", msRelationshipDefinition)

		objXML.CreateRecord("DEPENDENT_ACCIDENT_DATE", msAccidentDate, 0)
		objXML.CreateRecord("DEPENDENT_LAST_MENSTRUAL_DATE", msLastMenstrualDate, 0)
		objXML.CreateRecord("DEPENDENT_ESTIMATED_DOB", msEstimatedDateOfBirth, 0)
		objXML.CreateRecord("DEPENDENT_ONSET_OF_ILLNESS_DATE", msOnsetOfIllnessDate, 0)

		' No mbSubscriberIsPatient check is needed here because the method is only called when it
		' is False; only entries marked "Diagnosis" are written.
		If Not mcolProcedureDiagnosis Is Nothing Then
			For Each objProcDiag In mcolProcedureDiagnosis
				If objProcDiag.InformationType.ToString = "Diagnosis" Then
					objXML.CreateRecord("information_code", " ", 0)
					objXML.CreateRecordChild("code_type", objProcDiag.InformationType)
					objXML.CreateRecordChild("code_qualifier", objProcDiag.CodeListQualifierCode)
					objXML.CreateRecordChild("code_qualifier_value", GetCodeListType(objProcDiag.CodeListQualifierCode))
					objXML.CreateRecordChild("code", objProcDiag.IndustryCode)
					objXML.CreateRecordChild("date_time", objProcDiag.DateTime)
					objXML.CreateRecordChild("quantity", objProcDiag.Quantity)
					objXML.CreateRecordChild("version", objProcDiag.VersionIdentifier)
				End If
			Next
		End If

		GetDependentInformationXML = True
CleanUp:
		mcMisc.ReRaiseError()
		Exit Function
ErrHandler:
		Call mcMisc.MMErrorMsg(Err(), TypeName(Me), "GetDependentInformationXML")
		GoTo CleanUp
	End Function

	''' <summary>
	''' Gets All Medical Procedure Diagnosis information returned with the response
	''' </summary>
	''' <param name="lError"></param>
	''' <param name="objXML"></param>
	''' <returns></returns>
	Private Function GetProcedureDiagnosisXML(ByRef lError As Integer, ByRef objXML As XMLFile) As Boolean
		' Writes every parsed HI code, diagnosis and procedure alike, in parse order. Unlike the
		' patient sections it writes no code_qualifier_value text.
		Dim objProcedureDiag As MITAREXRefProcedure

		On Error GoTo ErrHandler

		If Not mcolProcedureDiagnosis Is Nothing Then
			objXML.CreateRoot("Health_Care_Information_Codes")

			System.Windows.Forms.Application.DoEvents()

			For Each objProcedureDiag In mcolProcedureDiagnosis
				objXML.CreateRecord("information_code", " ", 0)
				objXML.CreateRecordChild("code_type", objProcedureDiag.InformationType)
				objXML.CreateRecordChild("code_qualifier", objProcedureDiag.CodeListQualifierCode)
				objXML.CreateRecordChild("code", objProcedureDiag.IndustryCode)
				objXML.CreateRecordChild("date_time", objProcedureDiag.DateTime)
				objXML.CreateRecordChild("quantity", objProcedureDiag.Quantity)
				objXML.CreateRecordChild("version", objProcedureDiag.VersionIdentifier)
			Next

			objProcedureDiag = Nothing
		End If


		GetProcedureDiagnosisXML = True

CleanUp:
		mcMisc.ReRaiseError()
		Exit Function
ErrHandler:
		GetProcedureDiagnosisXML = False
		Call mcMisc.MMErrorMsg(Err(), TypeName(Me), "GetProcedureDiagnosisXML")
		GoTo CleanUp
	End Function

	''' <summary>
	''' Gets the service information returned with the response
	''' </summary>
	''' <param name="lError"></param>
	''' <param name="objXML"></param>
	''' <returns></returns>
	Private Function GetServiceInformationXML(ByRef lError As Integer, ByRef objXML As XMLFile) As Boolean
		' Writes one Service record per string in mcolServicesDelivery, passing 3 as the last
		' CreateRecord argument where the other writers pass 0. True is set only when the
		' collection exists; without it the result stays False.
		Dim i As Short
		On Error GoTo ErrHandler

		If Not mcolServicesDelivery Is Nothing Then
			objXML.CreateRoot("Service_Delivery")

			System.Windows.Forms.Application.DoEvents()

			For i = 1 To mcolServicesDelivery.Count
				objXML.CreateRecord("Service", CStr(mcolServicesDelivery.Item(i)), 3)
			Next i

			GetServiceInformationXML = True
		End If

CleanUp:
		mcMisc.ReRaiseError()
		Exit Function
ErrHandler:
		GetServiceInformationXML = False
		Call mcMisc.MMErrorMsg(Err(), TypeName(Me), "GetServiceInformationXML")
		GoTo CleanUp
	End Function

	''' <summary>
	''' Gets the rejection information returned with the response
	''' </summary>
	''' <param name="lError"></param>
	''' <param name="objXML"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function GetRejectionInformationXML(ByRef lError As Integer, ByRef objXML As XMLFile) As Boolean
		' Writes one AAA_LOOP per item of mcolRequestErrors, using only index 0 of each item's
		' reject reason and follow-up action code, each with its lookup text. The section is
		' skipped entirely when the collection was never created.
		Dim objReasonCode As MITAREXEntitySegments
		On Error GoTo ErrHandler

		If Not mcolRequestErrors Is Nothing Then
			objXML.CreateRoot("REJECTION_INFORMATION")
			For Each objReasonCode In mcolRequestErrors
				objXML.CreateRecord("AAA_LOOP", " ", 0)
				objXML.CreateRecordChild("Valid_Request_Indicator", objReasonCode(0))
				objXML.CreateRecordChild("Rejection_Definition_ID", objReasonCode.RejectReasonCode(0))
				objXML.CreateRecordChild("Rejection_Definition_ID_Def", GetRejectionCode(objReasonCode.RejectReasonCode(0)))
				objXML.CreateRecordChild("Suggested_Follow_Up_Action_Code", objReasonCode.SuggestedFollowUpActionCode(0))
				objXML.CreateRecordChild("Suggested_Follow_Up_Action_Code_Def", GetSuggestActionCode(objReasonCode.SuggestedFollowUpActionCode(0)))

				mbErrorProcessingRequest = True

			Next objReasonCode
			objReasonCode = Nothing

		End If


		GetRejectionInformationXML = True

CleanUp:
		mcMisc.ReRaiseError()
		Exit Function
ErrHandler:
		GetRejectionInformationXML = False
		Call mcMisc.MMErrorMsg(Err(), TypeName(Me), "GetRejectionInformationXML")
		GoTo CleanUp
	End Function

	''' <summary>
	''' Gets all providers information and services providers information returned with the response
	''' </summary>
	''' <param name="lError"></param>
	''' <param name="objXML"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function GetProviderInformationXML(ByRef lError As Integer, ByRef objXML As XMLFile) As Boolean
		' Writes the referring and service provider sections of a new referral from the entities
		' built by NM1, N3, N4, PER, PRV, REF and MSG, one record group per entity in collection
		' order. True is set only at the end, so an error leaves False.
		Dim objEntity As MITAREXEntitySegments
		Dim i As Short
		Dim tempName As String = String.Empty

		On Error GoTo ErrHandler

		GetProviderInformationXML = False

		If Not mcolReferringProvider Is Nothing Then
			objXML.CreateRoot("REFERRING_PROVIDER_INFORMATION")

			For i = 1 To mcolReferringProvider.Count
				' Collection items are untyped, so each one is cast; an item of another type would
				' raise and end the method with False.
				objEntity = CType(mcolReferringProvider.Item(i), MITAREXEntitySegments)
				tempName = MakeFullName(objEntity.Name, objEntity.MiddleName, objEntity.FirstName)


				objXML.CreateRecord("Referring_Provider", " ", 0)
				objXML.CreateRecordChild("provider_name", tempName)
				objXML.CreateRecordChild("nm1_qualifier_def", objEntity.IdentificationCodeDefinition)
				objXML.CreateRecordChild("nm1_qualifier", objEntity.IdentificationCodeQualifier)
				objXML.CreateRecordChild("nm1_value", objEntity.IdentificationCode)
				objXML.CreateRecordChild("address1", objEntity.Address1)
				objXML.CreateRecordChild("address2", objEntity.Address2)
				objXML.CreateRecordChild("city", objEntity.City)
				objXML.CreateRecordChild("state", objEntity.State)
				objXML.CreateRecordChild("zip", objEntity.Zip)
				' Referring providers fill prv_qualifier from the PRV identification qualifier,
				' while the service provider block below fills it from the PRV provider code.
				objXML.CreateRecordChild("prv_qualifier", objEntity.ProviderIdentificationQualifier)

				objXML.CreateRecordChild("prv_qualifier_def", GetProviderIDCode(objEntity.ProviderIdentificationQualifier))
				objXML.CreateRecordChild("prv_value", objEntity.ProviderIdentification)

				' When the NM1 carried an identifier, it is repeated in a separate
				' Referring_Identification record with its qualifier and definition.
				If Len(objEntity.IdentificationCode) Then
					objXML.CreateRecord("Referring_Identification", " ", 0)
					objXML.CreateRecordChild("ref_qualifier", objEntity.IdentificationCodeQualifier)
					objXML.CreateRecordChild("ref_qualifier_def", objEntity.IdentificationCodeDefinition)
					objXML.CreateRecordChild("ref_value", objEntity.IdentificationCode)

				End If

				If Len(objEntity.Message) Then
					objXML.CreateRecord("MESSAGES", " ", 0)
					objXML.CreateRecordChild("MESSAGE", objEntity.Message)
				End If
			Next
		End If

		If Not mcolServiceProvider Is Nothing Then
			objXML.CreateRoot("SERVICE_PROVIDER_INFORMATION")

			For i = 1 To mcolServiceProvider.Count
				'Name
				objEntity = CType(mcolServiceProvider.Item(i), MITAREXEntitySegments)
				' Entities without a name are the ones TakeApartMSGRecord creates for a message;
				' they get no SERVICE_PROVIDER record, only the MESSAGES record below.
				If Len(objEntity.Name) > 0 Then
					objXML.CreateRecord("SERVICE_PROVIDER", " ", 0)

					tempName = MakeFullName(objEntity.Name, objEntity.MiddleName, objEntity.FirstName)

					objXML.CreateRecordChild("provider_name", tempName)
					objXML.CreateRecordChild("nm1_qualifier_def", objEntity.IdentificationCodeDefinition)
					objXML.CreateRecordChild("nm1_qualifier", objEntity.IdentificationCodeQualifier)
					objXML.CreateRecordChild("nm1_value", objEntity.IdentificationCode)
					objXML.CreateRecordChild("address1", objEntity.Address1)
					objXML.CreateRecordChild("address2", objEntity.Address2)
					objXML.CreateRecordChild("city", objEntity.City)
					objXML.CreateRecordChild("state", objEntity.State)
					objXML.CreateRecordChild("zip", objEntity.Zip)
					objXML.CreateRecordChild("prv_qualifier", objEntity.ProviderCode)
					objXML.CreateRecordChild("prv_qualifier_def", GetProviderCode(objEntity.ProviderCode))
					objXML.CreateRecordChild("prv_value", objEntity.ProviderIdentification)
				End If
				'Contact Information
				If Len(objEntity.ContactFunctionCode) Then
					' Contact children are written only for an entity whose PER segment set a
					' function code.
					objXML.CreateRecordChild("Contact_Name", objEntity.ContactName)
					objXML.CreateRecordChild("Contact_Qualifier1", objEntity.ContactQualifier1)
					objXML.CreateRecordChild("Contact_Qualifier1_Value", GetComunicationNumberType(objEntity.ContactQualifier1))
					objXML.CreateRecordChild("Contact_Number1", objEntity.ContactNumber1)
					objXML.CreateRecordChild("Contact_Qualifier2", objEntity.ContactQualifier2)
					objXML.CreateRecordChild("Contact_Qualifier2_Value", GetComunicationNumberType(objEntity.ContactQualifier2))
					objXML.CreateRecordChild("Contact_Number2", objEntity.ContactNumber2)
					objXML.CreateRecordChild("Contact_Qualifier3", objEntity.ContactQualifier3)
					objXML.CreateRecordChild("Contact_Qualifier3_Value", GetComunicationNumberType(objEntity.ContactQualifier3))
					objXML.CreateRecordChild("Contact_Number3", objEntity.ContactNumber3)
					objXML.CreateRecordChild("Contact_Reference", objEntity.ContactReference)
				End If
				' A Supplemental_Identification record appears when REF parsing set a reference
				' identification on this entity; its qualifier is written both raw and as text.
				If Len(objEntity.ReferenceIdentification) Then
					objXML.CreateRecord("Supplemental_Identification", " ", 0)
					objXML.CreateRecordChild("ref_qualifier", objEntity.ReferenceQualifier)
					objXML.CreateRecordChild("ref_qualifier_def", GetAdditionalIdentificationType(objEntity.ReferenceQualifier))
					objXML.CreateRecordChild("ref_value", objEntity.ReferenceIdentification)

				End If
				'Messages
				If Len(objEntity.Message) Then
					' Each entity carries a single Message, so a provider gets at most one
					' MESSAGES record.
					objXML.CreateRecord("MESSAGES", " ", 0)
					objXML.CreateRecordChild("MESSAGE", objEntity.Message)
				End If

			Next
		End If

		GetProviderInformationXML = True
CleanUp:
		mcMisc.ReRaiseError()
		Exit Function
ErrHandler:
		Call mcMisc.MMErrorMsg(Err(), TypeName(Me), "GetProviderInformationXML")
		GoTo CleanUp
	End Function

	''' <summary>
	''' Gets all services review information returned with the response
	''' </summary>
	''' <param name="lError"></param>
	''' <param name="objXML"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function GetServiceReviewXML(ByRef lError As Integer, ByRef objXML As XMLFile) As Boolean
		' Writes one Services record per HL SS loop, in file order, with a child group for each
		' segment kind whose Found flag the parsers set; a flag stays False when that segment
		' never appeared in the loop.
		Dim ServiceSegment As MITAREXRefService
		Dim sTypeOfService As String = String.Empty
		On Error GoTo ErrHandler

		If Not mcolServiceSegment Is Nothing Then
			objXML.CreateRoot("Services_Level")
			For Each ServiceSegment In mcolServiceSegment

				objXML.CreateRecord("Services", " ", 0)
				' HCR values are written as codes, with lookup texts for the action code and the
				' reject reason code.
				If ServiceSegment.HCR_Found Then
					objXML.CreateRecordChild("Health_Care_Services_Review", " ")
					objXML.CreateRecordGrandchild("ACTION_CODE", ServiceSegment.HCR_ActionCode)
					objXML.CreateRecordGrandchild("ACTION_CODE_DEF", GetCertificationActionCode(ServiceSegment.HCR_ActionCode))
					objXML.CreateRecordGrandchild("REFERENCE_IDENTIFICATION", ServiceSegment.HCR_ReferenceIdentifier)
					objXML.CreateRecordGrandchild("REJECTION_REASON_CODE", ServiceSegment.HCR_RejectReasonCode)
					objXML.CreateRecordGrandchild("REJECTION_REASON_CODE_DEF", GetRejectReasonCode(ServiceSegment.HCR_RejectReasonCode))
					objXML.CreateRecordGrandchild("SECOND_SURGICAL_OPINION_REQUIRED", ServiceSegment.HCR_ResponseCode)
				End If

				If ServiceSegment.UM_Found Then
					objXML.CreateRecordChild("HEALTH_CARE_SERVICES_REVIEW_INFORMATION", " ")
					objXML.CreateRecordGrandchild("Category_Code", ServiceSegment.UM_RequestCategoryCode)
					objXML.CreateRecordGrandchild("Category_Code_Def", GetRequestCategoryCode(ServiceSegment.UM_RequestCategoryCode))
					objXML.CreateRecordGrandchild("Certificate_Code", ServiceSegment.UM_CertificationTypeCode)
					objXML.CreateRecordGrandchild("Certificate_Code_Def", GetCertificationTypeCode(ServiceSegment.UM_CertificationTypeCode))
					objXML.CreateRecordGrandchild("Service_Code", ServiceSegment.UM_ServiceTypeCode)
					objXML.CreateRecordGrandchild("Service_Code_Def", GetServiceType(ServiceSegment.UM_ServiceTypeCode))
					objXML.CreateRecordGrandchild("Location_Code", ServiceSegment.UM_ServiceLocation)
					objXML.CreateRecordGrandchild("Level_Service_Code", ServiceSegment.UM_LevelOfServiceCode)
				End If

				If ServiceSegment.DTP_Found Then
					objXML.CreateRecordChild("DATES", " ")
					' Dates that no DTP supplied are written as whatever the service object holds
					' for them.
					objXML.CreateRecordGrandchild("Service", ServiceSegment.ServiceDate)
					objXML.CreateRecordGrandchild("Admission", ServiceSegment.AdmissionDate)
					objXML.CreateRecordGrandchild("Discharge", ServiceSegment.DischargeDate)
					objXML.CreateRecordGrandchild("Surgery", ServiceSegment.SurgeryDate)
					objXML.CreateRecordGrandchild("Certification_Issue", ServiceSegment.CertificationIssueDate)
					objXML.CreateRecordGrandchild("Certification_Expiration", ServiceSegment.CertificationExpirationDate)
					objXML.CreateRecordGrandchild("Certification_Effective", ServiceSegment.CertificationEffectiveDate)
					objXML.CreateRecordGrandchild("Services_Review_Request", ServiceSegment.ServicesReviewRequestDate)
				End If

				If ServiceSegment.REF_Found Then
					' Only REF_ReferenceIdentification is written, labelled as the authorization
					' number.
					objXML.CreateRecordChild("Authorization_Number", ServiceSegment.REF_ReferenceIdentification)
				End If

				If ServiceSegment.HSD_Found Then

					' Builds a readable HSD phrase. Example: quantity 3, qualifier Q, modulus 1,
					' basis B and no periods give "3 <Q text> per every 1 <B text>"; adding 2
					' periods with qualifier P appends " - remaining/not used 2 <P text>".
					sTypeOfService = ServiceSegment.HSD_Quantity & " " & GetQuantityQualifierCode(ServiceSegment.HSD_QuantityQualifier)

					' Or on two Integers is bitwise here, so the result is non-zero, and therefore
					' True, when either value is non-empty.
					If Len(ServiceSegment.HSD_BasisForMeasurement) Or Len(ServiceSegment.HSD_SelectionModulus) Then
						sTypeOfService = sTypeOfService & " per every " & ServiceSegment.HSD_SelectionModulus & " " & GetUnitMeasurementCode(ServiceSegment.HSD_BasisForMeasurement)
					End If
					If Len(ServiceSegment.HSD_NumberOfPeriods) Then
						sTypeOfService = sTypeOfService & " - remaining/not used " & ServiceSegment.HSD_NumberOfPeriods & " " & GetTimePeriod(ServiceSegment.HSD_TimePeriodQualifier)
					End If
					If Len(ServiceSegment.HSD_CalenderPatternCode) Then
						sTypeOfService = sTypeOfService & " - " & GetCalendarPatternCode(ServiceSegment.HSD_CalenderPatternCode)
					End If
					If Len(ServiceSegment.HSD_TimePatternCode) Then
						sTypeOfService = sTypeOfService & " - " & GetPatternTimeCode(ServiceSegment.HSD_TimePatternCode)
					End If
					objXML.CreateRecordChild("Services_Delivery", sTypeOfService)

				End If

				' Each surface goes through GetToothSurfaceCode, so all five surface children are
				' written even when fewer surfaces were parsed.
				If ServiceSegment.TOO_Found Then
					'tooth code Tooth information
					objXML.CreateRecordChild("Tooth_Code", ServiceSegment.TOO_IndustryCode)

					'Surface 1
					objXML.CreateRecordChild("Tooth_Surface1", GetToothSurfaceCode(ServiceSegment.TOO_Surface1))
					'Surface 2
					objXML.CreateRecordChild("Tooth_Surface2", GetToothSurfaceCode(ServiceSegment.TOO_Surface2))

					'Surface 3
					objXML.CreateRecordChild("Tooth_Surface3", GetToothSurfaceCode(ServiceSegment.TOO_Surface3))

					'Surface 4
					objXML.CreateRecordChild("Tooth_Surface4", GetToothSurfaceCode(ServiceSegment.TOO_Surface4))

					'Surface 5
					objXML.CreateRecordChild("Tooth_Surface5", GetToothSurfaceCode(ServiceSegment.TOO_Surface5))

				End If

				' MessageText holds only the latest MSG of the loop, because TakeApartMSGRecord
				' overwrites it.
				If Len(ServiceSegment.MessageText) > 0 Then
					objXML.CreateRecordChild("Messages", ServiceSegment.MessageText)

				End If

			Next
			ServiceSegment = Nothing
		End If

		GetServiceReviewXML = True
CleanUp:
		mcMisc.ReRaiseError()
		Exit Function
ErrHandler:
		GetServiceReviewXML = False
		Call mcMisc.MMErrorMsg(Err(), TypeName(Me), "GetServiceReviewXML")
		GoTo CleanUp
	End Function

	''' <summary>
	''' Parses the transaction information, information pertaining to both requester and receiver
	''' </summary>
	''' <param name="sRecord"></param>
	''' <param name="lError"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function TakeApartISARecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
		' Copies fixed element positions of the ISA header: 6 the sender id, 8 the trace number, 9
		' the creation date, 10 the creation time and 13 the control number. Looping to UBound and
		' selecting by index reads only positions that exist, so a short segment leaves the
		' missing fields unchanged instead of raising; every parser here uses this pattern.
		Dim varx() As String
		Dim x As Short

		On Error GoTo ErrHandler
		TakeApartISARecord = False
		' The terminator is removed first so it does not stick to the last element; since sRecord
		' is ByRef this also changes the caller's string.
		sRecord = Replace(sRecord, ngSegmentTerminator, "")
		varx = Split(sRecord, ngElementSeparator)

		For x = 0 To UBound(varx)
			Select Case x
				Case 6
					msInterchangeSenderID = varx(x)
				Case 8
					msTransactionTraceNumber = varx(x)
				Case 9
					msTransactionCreationDate = varx(x)
				Case 10
					msTransactionCreationTime = varx(x)
				Case 13
					msInterchangeControlNumber = varx(x)
			End Select
		Next x

		TakeApartISARecord = True
CleanUp:
		Erase varx
		mcMisc.ReRaiseError()
		Exit Function
ErrHandler:
		TakeApartISARecord = False
		Call mcMisc.MMErrorMsg(Err(), TypeName(Me), "TakeApartISARecord")
		GoTo CleanUp
	End Function

	''' <summary>
	''' Checks the transaction type and assigns the proper transaction type
	''' </summary>
	''' <param name="sRecord"></param>
	''' <param name="lError"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function TakeApartBHTRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
		' Only element 3 is kept, as TransactionId; it is written as TRANS_ID and also names the
		' text file that CreateFile writes.
		Dim varx() As String
		Dim x As Short
		Dim sBHTPurpose As String = String.Empty
		On Error GoTo ErrHandler
		TakeApartBHTRecord = False

		sRecord = Replace(sRecord, ngSegmentTerminator, "")
		varx = Split(sRecord, ngElementSeparator)

		For x = 0 To UBound(varx)

			Select Case x
				Case 3
					msTransactionId = varx(x)
			End Select
		Next

		TakeApartBHTRecord = True
CleanUp:
		Erase varx
		mcMisc.ReRaiseError()
		Exit Function

ErrHandler:
		TakeApartBHTRecord = False
		Call mcMisc.MMErrorMsg(Err(), TypeName(Me), "TakeApartBHTRecord")
		GoTo CleanUp
	End Function

	''' <summary>
	''' Parses the transaction server ID
	''' This segment can be used to differentiate between multiple payers residing on a single server using the same PVD as the trading partner ID
	''' </summary>
	''' <param name="sRecord"></param>
	''' <param name="lError"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function TakeApartSIDRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
		' Only element 1 is kept, as msServerId, which GetTransactionInformationXML writes as
		' SERVER_ID.
		Dim varx() As String
		Dim x As Short
		Dim sSID As String = String.Empty
		On Error GoTo ErrHandler
		TakeApartSIDRecord = False

		sRecord = Replace(sRecord, ngSegmentTerminator, "")
		varx = Split(sRecord, ngElementSeparator)

		For x = 0 To UBound(varx)

			Select Case x
				Case 1
					msServerId = varx(x)
			End Select
		Next

		TakeApartSIDRecord = True
CleanUp:
		Erase varx
		mcMisc.ReRaiseError()
		Exit Function

ErrHandler:
		TakeApartSIDRecord = False
		Call mcMisc.MMErrorMsg(Err(), TypeName(Me), "TakeApartSIDRecord")
		GoTo CleanUp
	End Function

	''' <summary>
	''' Parse the name of the provider and assigns it to the correct variable 
	''' as well as assigns the identification code
	''' </summary>
	''' <param name="sRecord"></param>
	''' <param name="lError"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function TakeApartNM1Record(ByRef sRecord As String, ByRef lError As Integer) As Boolean
		' Reads element 3 into the last-name value, 4 first name, 5 middle name, 8 the id
		' qualifier and 9 the id; elements 1, 2 and 7 are read but not stored. The current level
		' decides the target: payer and requester fields in both modes, patient fields or new
		' provider entities in new mode, and the latest mcolViewReferral item in view mode.
		Dim varx() As String
		Dim x As Short
		Dim sTagHead As String = String.Empty
		Dim sTagHead1 As String = String.Empty
		Dim sName_01 As String = String.Empty
		Dim sName_02 As String = String.Empty
		Dim sName_03 As String = String.Empty
		Dim sName_08 As String = String.Empty
		Dim sName_04 As String = String.Empty
		Dim sName_09 As String = String.Empty

		Dim objEntity As MITAREXEntitySegments
		On Error GoTo ErrHandler

		sRecord = Replace(sRecord, ngSegmentTerminator, vbNullString)
		varx = Split(sRecord, ngElementSeparator)

		For x = 0 To UBound(varx)
			Select Case x
				Case 1
					sTagHead = varx(x)
				Case 2
					sTagHead1 = varx(x)
				Case 3
					sName_01 = varx(x)
				Case 4
					sName_02 = varx(x)
				Case 5
					sName_03 = varx(x)
				Case 7
					sName_04 = varx(x)
				Case 8
					sName_08 = varx(x)
				Case 9
					sName_09 = varx(x)
			End Select
		Next x

		Select Case miHierarchicalLevelMode
			Case ngLevelPayer
				msPayerName = sName_01
				' The definition is looked up from the qualifier, so both the code and its text
				' are kept for the output.
				msPayerIdDefinition = GetBenefitEntityIdentificationType(sName_08)
				msPayerIdQualifier = sName_08
				msPayerId = sName_09

			Case ngLevelRequester
				msRequesterName = sName_01
				msRequesterFirstName = sName_02
				msRequesterMiddleName = sName_03
				msRequesterIdDefinition = GetBenefitEntityIdentificationType(sName_08)
				msRequesterIdQualifier = sName_08
				msRequesterId = sName_09

			Case ngLevelSubscriber
				' A new referral keeps the subscriber in plain fields, because
				' GetSubscriberInformationXML reads them directly.
				If mbIsNewReferral Then
					msSubscriberName = sName_01
					msSubscriberFirstName = sName_02
					msSubscriberMiddleName = sName_03
					msSubscriberIdDefinition = GetBenefitEntityIdentificationType(sName_08)
					msSubscriberIdQualifier = sName_08
					msSubscriberId = sName_09
				Else
					' In view mode the NM1 fills the item added by the latest HL. That item
					' must be an MITAREXEntitySegments, because after an HL SS the last item is
					' an MITAREXRefService and this cast raises an error.
					objEntity = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXEntitySegments)

					objEntity.Name = sName_01
					objEntity.FirstName = sName_02
					objEntity.MiddleName = sName_03
					objEntity.IdentificationCodeDefinition = GetBenefitEntityIdentificationType(sName_08)
					objEntity.IdentificationCodeQualifier = sName_08
					objEntity.IdentificationCode = sName_09

				End If


			Case ngLevelDependent
				If mbIsNewReferral Then
					msDependentName = sName_01
					msDependentFirstName = sName_02
					msDependentMiddleName = sName_03
					msDependentIdDefinition = GetBenefitEntityIdentificationType(sName_08)
					msDependentIdQualifier = sName_08
					msDependentId = sName_09
				Else
					objEntity = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXEntitySegments)

					objEntity.Name = sName_01
					objEntity.FirstName = sName_02
					objEntity.MiddleName = sName_03
					objEntity.IdentificationCodeDefinition = GetBenefitEntityIdentificationType(sName_08)
					objEntity.IdentificationCodeQualifier = sName_08
					objEntity.IdentificationCode = sName_09
				End If

			Case ngLevelServiceProvider
				If mbIsNewReferral Then
					' Created here as well in case no HL 19 came before this NM1; an HL 19
					' otherwise has already replaced it.
					If mcolServiceProvider Is Nothing Then
						mcolServiceProvider = New Collection
					End If

					' Every NM1 at this level starts a new entity, and later N3, N4, PER, PRV and
					' REF segments fill the last one, so they must follow their own NM1.
					objEntity = New MITAREXEntitySegments
				Else
					objEntity = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXEntitySegments)
				End If

				objEntity.Name = sName_01
				objEntity.FirstName = sName_02
				objEntity.MiddleName = sName_03
				objEntity.IdentificationCodeDefinition = GetBenefitEntityIdentificationType(sName_08)
				objEntity.IdentificationCodeQualifier = sName_08
				objEntity.IdentificationCode = sName_09

				' Added only in new mode; in view mode the entity already sits in mcolViewReferral
				' from its HL.
				If mbIsNewReferral Then
					mcolServiceProvider.Add(objEntity)
				End If

			Case ngLevelReferringProvider
				If mbIsNewReferral Then
					objEntity = New MITAREXEntitySegments
					If mcolReferringProvider Is Nothing Then
						mcolReferringProvider = New Collection
					End If
				Else
					objEntity = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXEntitySegments)
				End If

				objEntity.Name = sName_01
				objEntity.FirstName = sName_02
				objEntity.MiddleName = sName_03
				objEntity.IdentificationCodeDefinition = GetBenefitEntityIdentificationType(sName_08)
				objEntity.IdentificationCodeQualifier = sName_08
				objEntity.IdentificationCode = sName_09

				If mbIsNewReferral Then
					mcolReferringProvider.Add(objEntity)
				End If
		End Select

		TakeApartNM1Record = True

CleanUp:
		objEntity = Nothing
		mcMisc.ReRaiseError()
		Exit Function
ErrHandler:
		TakeApartNM1Record = False
		Call mcMisc.MMErrorMsg(Err(), TypeName(Me), "TakeApartNM1Record")
		GoTo CleanUp
	End Function

	''' <summary>
	''' Assign the HSD information to the appropriate service
	''' </summary>
	''' <param name="sRecord">Full text record from file</param>
	''' <param name="lError">Error reference</param>
	''' <returns>Boolean</returns>
	''' <remarks>Function parses a Service HSD subloop of 2000D or E or F</remarks>
	''' <history>Created 1/21/2011</history>
	Private Function TakeApartHSDRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
		' Elements 1 to 8 go in order to quantity qualifier, quantity, basis, modulus, period
		' qualifier, number of periods, calendar pattern and time pattern. The level is not
		' checked, so in new mode an HSD always goes to the last service even after a later
		' non-service HL.
		Dim varx() As String
		Dim x As Short
		Dim objServiceSegment As MITAREXRefService

		On Error GoTo ErrHandler

		'Removes the segment terminator
		varx = Split(Replace(sRecord, ngSegmentTerminator, vbNullString), ngElementSeparator)

		' With no HL SS seen yet there is no service to fill; the method ends with its default
		' result False.
		If mcolServiceSegment Is Nothing Then
			GoTo CleanUp
		End If

		If mbIsNewReferral Then
			objServiceSegment = CType(mcolServiceSegment.Item(mcolServiceSegment.Count), MITAREXRefService)
		Else
			objServiceSegment = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXRefService)
		End If
		' The flag makes GetServiceReviewXML write the Services_Delivery phrase for this service.
		objServiceSegment.HSD_Found = True

		For x = 0 To UBound(varx)
			Select Case x
				Case 1
					objServiceSegment.HSD_QuantityQualifier = varx(x)
				Case 2
					objServiceSegment.HSD_Quantity = varx(x)
				Case 3
					objServiceSegment.HSD_BasisForMeasurement = varx(x)
				Case 4
					objServiceSegment.HSD_SelectionModulus = varx(x)
				Case 5
					objServiceSegment.HSD_TimePeriodQualifier = varx(x)
				Case 6
					objServiceSegment.HSD_NumberOfPeriods = varx(x)
				Case 7
					objServiceSegment.HSD_CalenderPatternCode = varx(x)
				Case 8
					objServiceSegment.HSD_TimePatternCode = varx(x)
			End Select
		Next x

		TakeApartHSDRecord = True

CleanUp:
		objServiceSegment = Nothing
		mcMisc.ReRaiseError()
		Exit Function

ErrHandler:
		TakeApartHSDRecord = False
		Call mcMisc.MMErrorMsg(Err(), TypeName(Me), "TakeApartHSDRecord")
		GoTo CleanUp
	End Function

	''' <summary>
	''' Gets the message information and places it in the collection
	''' </summary>
	''' <param name="sRecord"></param>
	''' <param name="lError"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function TakeApartMSGRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
		' In new mode, element 1 under a service provider becomes a new message-only entity
		' appended to mcolServiceProvider; under a service it replaces MessageText of the last
		' service. Other levels are ignored in new mode.
		Dim varx() As String
		Dim x As Short
		Dim objEntity As MITAREXEntitySegments
		Dim objServiceSegment As MITAREXRefService

		On Error GoTo ErrHandler

		varx = Split(Replace(sRecord, ngSegmentTerminator, vbNullString), ngElementSeparator)
		If mbIsNewReferral Then
			Select Case miHierarchicalLevelMode
				Case ngLevelServiceProvider

					For x = 0 To UBound(varx)
						Select Case x
							Case 1
								' The message entity has no name, which is how
								' GetProviderInformationXML tells it apart from a provider.
								objEntity = New MITAREXEntitySegments
								objEntity.Message = varx(x)
								mcolServiceProvider.Add(objEntity)
								objEntity = Nothing
						End Select
					Next x

				Case ngLevelService
					' No service exists before the first HL SS, so the message is dropped.
					If mcolServiceSegment Is Nothing Then
						GoTo CleanUp
					End If
					objServiceSegment = CType(mcolServiceSegment.Item(mcolServiceSegment.Count), MITAREXRefService)

					For x = 0 To UBound(varx)
						Select Case x
							Case 1
								objServiceSegment.MessageText = varx(x)
						End Select
					Next x
			End Select
		Else
			' In view mode the text goes to the latest view item whatever the level, and that
			' item must be an MITAREXRefService.
			If mcolServiceSegment Is Nothing Then
				GoTo CleanUp
			End If
			objServiceSegment = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXRefService)
			For x = 0 To UBound(varx)
				Select Case x
					Case 1
						objServiceSegment.MessageText = varx(x)
				End Select
			Next x
		End If

CleanUp:
		objServiceSegment = Nothing
		mcMisc.ReRaiseError()
		Exit Function
ErrHandler:
		TakeApartMSGRecord = False
		Call mcMisc.MMErrorMsg(Err(), TypeName(Me), "TakeApartMSGRecord")
		GoTo CleanUp
	End Function

	''' <summary>
	''' Parses the DMG record and puts the information into the correct variables
	''' </summary>
	''' <param name="sRecord"></param>
	''' <param name="lError"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function TakeApartDMGRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
		Dim varx() As String
		' Element 2 is the date of birth and element 3 the gender; element 1 is matched but
		' ignored.
		Dim x As Short
		Dim sDMGDate As String = String.Empty
		Dim sDMG_02 As String = String.Empty
		Dim sDMG_03 As String = String.Empty
		Dim objEntity As MITAREXEntitySegments

		On Error GoTo ErrHandler

		sRecord = Replace(sRecord, ngSegmentTerminator, "")
		varx = Split(sRecord, ngElementSeparator)

		For x = 0 To UBound(varx)
			Select Case x
				Case 1
				Case 2
					sDMG_02 = varx(x)
				Case 3
					sDMG_03 = varx(x)
			End Select
		Next x

		' In view mode the DOB and gender go to the latest view item whatever the level, and
		' that item must be an MITAREXEntitySegments.
		If Not mbIsNewReferral Then
			objEntity = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXEntitySegments)
			objEntity.DateOfBirth = sDMG_02
			objEntity.Gender = sDMG_03
		End If

		' In both modes the patient fields are also set by level; DMG segments at any other level
		' change no field.
		Select Case miHierarchicalLevelMode
			Case ngLevelSubscriber
				msSubscriberDOB = sDMG_02
				msSubscriberGender = sDMG_03
			Case ngLevelDependent
				msDependentDOB = sDMG_02
				msDependentGender = sDMG_03
		End Select

		TakeApartDMGRecord = True

CleanUp:
		Erase varx
		objEntity = Nothing
		mcMisc.ReRaiseError()
		Exit Function
ErrHandler:
		TakeApartDMGRecord = False
		Call mcMisc.MMErrorMsg(Err(), TypeName(Me), "TakeApartDMGRecord")
		GoTo CleanUp
	End Function


	''' <summary>
	''' gets the correct dates and assigns it to the correct section
	''' </summary>
	''' <param name="sRecord"></param>
	''' <param name="lError"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function TakeApartDTPRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
		' Element 1 is the qualifier, 2 the format and 3 the value. Patient-level dates fill the
		' shared date fields, service-level dates fill the last service, and every DTP that gets
		' past the service check is also recorded in mcolBenefitDate.
		Dim varx() As String
		Dim x As Short
		Dim objEntity As MITAREXEntitySegments
		Dim objServiceSegment As MITAREXRefService

		Dim DTP_01 As String = String.Empty
		Dim DTP_02 As String = String.Empty
		Dim DTP_03 As String = String.Empty


		On Error GoTo ErrHandler

		' The result is True from the start, so the early exit when no service exists also returns
		' True, without recording the date in mcolBenefitDate.
		TakeApartDTPRecord = True

		varx = Split(Replace(sRecord, ngSegmentTerminator, ""), ngElementSeparator)

		For x = 0 To UBound(varx)
			Select Case x
				Case 1
					DTP_01 = varx(x)
				Case 2
					DTP_02 = varx(x)
				Case 3
					DTP_03 = varx(x)

			End Select
		Next x
		Select Case miHierarchicalLevelMode
			Case ngLevelSubscriber, ngLevelDependent
				' Qualifiers not listed leave the patient date fields unchanged but still reach
				' mcolBenefitDate below.
				Select Case DTP_01
					Case "439"
						msAccidentDate = DTP_03
					Case "484"
						msLastMenstrualDate = DTP_03
					Case "ABC"
						msEstimatedDateOfBirth = DTP_03
					Case "431"
						msOnsetOfIllnessDate = DTP_03
				End Select
				' At a patient level the latest view item is the entity added by HL 22 or 23,
				' because HL 20 and 21 add none and any other HL changes the level.
				If Not mbIsNewReferral And mcolViewReferral.Count > 0 Then
					objEntity = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXEntitySegments)
					Select Case DTP_01
						Case "439"
							objEntity.AccidentDate = DTP_03
						Case "484"
							objEntity.LastMenstrualDate = DTP_03
						Case "ABC"
							objEntity.EstimatedBirthDate = DTP_03
						Case "431"
							objEntity.OnsetOfIllnessDate = DTP_03
					End Select
				End If

			Case ngLevelService
				If mcolServiceSegment Is Nothing Then
					GoTo CleanUp
				End If

				If mbIsNewReferral Then
					objServiceSegment = CType(mcolServiceSegment.Item(mcolServiceSegment.Count), MITAREXRefService)
				Else
					objServiceSegment = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXRefService)
				End If

				' The flag is set for any DTP under the service, even one whose qualifier matches
				' no field below, so the DATES group can appear with no dates filled.
				objServiceSegment.DTP_Found = True

				Select Case DTP_01
					Case "472"
						objServiceSegment.ServiceDate = DTP_03
					Case "435"
						objServiceSegment.AdmissionDate = DTP_03
					Case "096"
						objServiceSegment.DischargeDate = DTP_03
					Case "456"
						objServiceSegment.SurgeryDate = DTP_03
					Case "102"
						objServiceSegment.CertificationIssueDate = DTP_03
					Case "036"
						objServiceSegment.CertificationExpirationDate = DTP_03
					Case "007"
						objServiceSegment.CertificationEffectiveDate = DTP_03
					Case "881"
						objServiceSegment.ServicesReviewRequestDate = DTP_03
				End Select

				objServiceSegment = Nothing
		End Select


		' Every date is recorded here whatever its level, including payer and requester dates, and
		' in the order parsed.
		If mcolBenefitDate Is Nothing Then mcolBenefitDate = New Collection
		mcolBenefitDate.Add(DTP_01 & "|" & DTP_02 & "|" & DTP_03)

CleanUp:
		Erase varx
		objEntity = Nothing
		mcMisc.ReRaiseError()
		Exit Function

ErrHandler:
		TakeApartDTPRecord = False
		Call mcMisc.MMErrorMsg(Err(), TypeName(Me), "TakeApartDTPRecord")
		GoTo CleanUp
	End Function

	''' <summary>
	''' Parses the Health Care Services Review HCR subsection
	''' </summary>
	''' <param name="sRecord"></param>
	''' <param name="lError"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function TakeApartHCRRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
		' Elements 1 to 4 go to the action code, reference identifier, reject reason code and
		' response code of the current service: the last of mcolServiceSegment in new mode, the
		' latest view item in view mode. With no service yet nothing changes and the result stays
		' False.
		Dim varx() As String
		Dim x As Short
		Dim objServiceSegment As MITAREXRefService


		' Errors here are logged by MMErrorMsg and the function returns False.
		On Error GoTo ErrHandler

		varx = Split(Replace(sRecord, ngSegmentTerminator, vbNullString), ngElementSeparator)

		If mcolServiceSegment Is Nothing Then
			GoTo CleanUp
		End If

		If mbIsNewReferral Then
			objServiceSegment = CType(mcolServiceSegment.Item(mcolServiceSegment.Count), MITAREXRefService)
		Else
			objServiceSegment = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXRefService)
		End If

		objServiceSegment.HCR_Found = True

		For x = 0 To UBound(varx)
			Select Case x
				Case 1
					objServiceSegment.HCR_ActionCode = varx(x)
				Case 2
					objServiceSegment.HCR_ReferenceIdentifier = varx(x)
				Case 3
					objServiceSegment.HCR_RejectReasonCode = varx(x)
				Case 4
					objServiceSegment.HCR_ResponseCode = varx(x)
			End Select
		Next x


		TakeApartHCRRecord = True
CleanUp:
		mcMisc.ReRaiseError()
		objServiceSegment = Nothing
		Exit Function
ErrHandler:
		TakeApartHCRRecord = False
		Call mcMisc.MMErrorMsg(Err(), TypeName(Me), "TakeApartHCRRecord")
		GoTo CleanUp
	End Function


	''' <summary>
	''' Stores the four elements of a REF segment by level. Services and providers receive the
	''' values on their current object and count their REFs; subscriber and dependent REFs of a new
	''' referral each become a separate entity in their AddID collection. The result is True on
	''' success and False on an early exit or an error.
	''' </summary>
	Private Function TakeApartREFRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
		Dim varx() As String
		Dim x As Short
		Dim sREF_1 As String = String.Empty
		Dim sREF_2 As String = String.Empty
		Dim sREF_3 As String = String.Empty
		Dim sREF_4 As String = String.Empty
		Dim objEntity As MITAREXEntitySegments
		Dim objServiceSegment As MITAREXRefService

		On Error GoTo ErrHandler


		varx = Split(Replace(sRecord, ngSegmentTerminator, vbNullString), ngElementSeparator)

		' The loop starts at 1 because element 0 is the tag itself.
		For x = 1 To UBound(varx)
			Select Case x
				Case 1
					sREF_1 = varx(x)
				Case 2
					sREF_2 = varx(x)
				Case 3
					sREF_3 = varx(x)
				Case 4
					sREF_4 = varx(x)
			End Select
		Next x

		Select Case miHierarchicalLevelMode
				' New services Loop REF segment
			Case ngLevelService
				If mbIsNewReferral Then

					' Without an HL SS there is no service, and the method ends with False.
					If mcolServiceSegment Is Nothing Then GoTo ErrorExit 'This is for the TestCase do not remove 

					objServiceSegment = CType(mcolServiceSegment.Item(mcolServiceSegment.Count), MITAREXRefService)
				Else
					objServiceSegment = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXRefService)
				End If
				' The service is fetched again from mcolServiceSegment in both modes; at this
				' level the latest HL was SS, which added the same object last to both
				' collections, so in view mode this is the item cast above.
				objServiceSegment = CType(mcolServiceSegment.Item(mcolServiceSegment.Count), MITAREXRefService)
				objServiceSegment.REF_Found = True
				' CurrentRef takes the count before it is increased: the first REF of a service
				' sees 0 and the second sees 1.
				objServiceSegment.CurrentRef = objServiceSegment.RefCount
				objServiceSegment.REF_ReferenceIdQualifier = sREF_1
				objServiceSegment.REF_ReferenceIdentification = sREF_2
				objServiceSegment.REF_ReferenceDescription = sREF_3
				objServiceSegment.REF_ReferenceIdentifier = sREF_4
				objServiceSegment.RefCount += 1

			' Referring provider REFs go to the entity built by the last NM1 in new mode, with the
			' same count-then-increment rule as services.
			Case ngLevelReferringProvider
				If mbIsNewReferral Then
					If mcolReferringProvider Is Nothing Then GoTo ErrorExit 'This is for the TestCase do not remove 
					objEntity = CType(mcolReferringProvider.Item(mcolReferringProvider.Count), MITAREXEntitySegments)
				Else
					objEntity = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXEntitySegments)
				End If
				objEntity.REF_Found = True
				objEntity.CurrentRef = objEntity.REF_Count
				objEntity.HierarchicalLevel = ngLevelReferringProvider
				objEntity.ReferenceQualifier = sREF_1
				objEntity.ReferenceIdentification = sREF_2
				objEntity.ReferenceDescription = sREF_3
				objEntity.ReferenceIdentifier = sREF_4
				objEntity.REF_Count += 1

			' Service provider REFs follow the same pattern, targeting the last entity in
			' mcolServiceProvider.
			Case ngLevelServiceProvider
				If mbIsNewReferral Then
					If mcolServiceProvider Is Nothing Then GoTo ErrorExit 'This is for the TestCase do not remove 
					objEntity = CType(mcolServiceProvider.Item(mcolServiceProvider.Count), MITAREXEntitySegments)
				Else
					objEntity = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXEntitySegments)
				End If

				objEntity.REF_Found = True
				objEntity.CurrentRef = objEntity.REF_Count
				objEntity.HierarchicalLevel = ngLevelServiceProvider
				objEntity.ReferenceQualifier = sREF_1
				objEntity.ReferenceIdentification = sREF_2
				objEntity.ReferenceDescription = sREF_3
				objEntity.ReferenceIdentifier = sREF_4
				objEntity.REF_Count += 1

			' Covers payer, requester, subscriber and dependent levels, plus level 0 before any
			' HL. In new mode a new entity is built, and only subscriber and dependent entities
			' are stored below.
			Case Else

				If mbIsNewReferral Then
					objEntity = New MITAREXEntitySegments
				Else
					objEntity = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXEntitySegments)
				End If

				objEntity.HierarchicalLevel = miHierarchicalLevelMode
				objEntity.ReferenceQualifier = sREF_1
				objEntity.ReferenceIdentification = sREF_2
				objEntity.ReferenceDescription = sREF_3
				objEntity.ReferenceIdentifier = sREF_4
				Select Case miHierarchicalLevelMode
					Case ngLevelDependent
						If mbIsNewReferral Then
							If mcolDependentAddID Is Nothing Then
								mcolDependentAddID = New Collection
							End If
							mcolDependentAddID.Add(objEntity)
						Else
							' In view mode the entity is the latest view item, already carrying
							' the level set when HL 23 added it; the level is written again here.
							objEntity.HierarchicalLevel = ngLevelDependent
						End If

					Case ngLevelSubscriber
						If mbIsNewReferral Then
							If mcolSubscriberAddID Is Nothing Then
								mcolSubscriberAddID = New Collection
							End If
							mcolSubscriberAddID.Add(objEntity)
						Else
							objEntity.HierarchicalLevel = ngLevelSubscriber
						End If
				End Select
		End Select

		TakeApartREFRecord = True

ErrorExit:
		objEntity = Nothing
		objServiceSegment = Nothing

		Exit Function
ErrHandler:
		TakeApartREFRecord = False
		Call mcMisc.MMErrorMsg(Err(), TypeName(Me), "TakeApartREFRecord")
		GoTo ErrorExit

	End Function

	''' <summary>
	''' Gets the address information
	''' </summary>
	''' <param name="sRecord"></param>
	''' <param name="lError"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function TakeApartN3Record(ByRef sRecord As String, ByRef lError As Integer) As Boolean
		' Element 1 becomes Address1 and element 2 Address2 for the requester, the current
		' referring provider or the current service provider; N3 segments at other levels are
		' ignored.
		Dim varx() As String
		Dim x As Short
		Dim sTagHead As String = String.Empty
		Dim sTagHead1 As String = String.Empty
		Dim objEntity As MITAREXEntitySegments
		On Error GoTo ErrHandler

		' The result is True from the start, so the skipped cases below also return True.
		TakeApartN3Record = True
		sRecord = Replace(sRecord, ngSegmentTerminator, "")
		varx = Split(sRecord, ngElementSeparator)

		For x = 0 To UBound(varx)
			Select Case x
				Case 1
					sTagHead = varx(x)
				Case 2
					sTagHead1 = varx(x)
			End Select
		Next x

		Select Case miHierarchicalLevelMode
			Case ngLevelRequester
				msRequesterAddress1 = sTagHead
				msRequesterAddress2 = sTagHead1
			Case ngLevelReferringProvider
				If mbIsNewReferral Then
					' In new mode no entity exists before the first NM1 of the loop, so the
					' address is dropped.
					If mcolReferringProvider Is Nothing Then Exit Select
					objEntity = CType(mcolReferringProvider.Item(mcolReferringProvider.Count), MITAREXEntitySegments)
				Else
					objEntity = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXEntitySegments)
				End If
				objEntity.HierarchicalLevel = ngLevelReferringProvider
				objEntity.Address1 = sTagHead
				objEntity.Address2 = sTagHead1

			Case ngLevelServiceProvider
				If mbIsNewReferral Then
					If mcolServiceProvider Is Nothing Then Exit Select
					objEntity = CType(mcolServiceProvider.Item(mcolServiceProvider.Count), MITAREXEntitySegments)
				Else
					objEntity = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXEntitySegments)
				End If
				objEntity.HierarchicalLevel = ngLevelServiceProvider

				objEntity.Address1 = sTagHead
				objEntity.Address2 = sTagHead1
		End Select

ErrorExit:
		objEntity = Nothing
		mcMisc.ReRaiseError()
		Exit Function
ErrHandler:
		TakeApartN3Record = False
		Call mcMisc.MMErrorMsg(Err(), TypeName(Me), "TakeApartN3Record")
		GoTo ErrorExit
	End Function

	''' <summary>
	''' Gets the mailing address information
	''' </summary>
	''' <param name="sRecord"></param>
	''' <param name="lError"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function TakeApartN4Record(ByRef sRecord As String, ByRef lError As Integer) As Boolean
		' Element 1 becomes the city, 2 the state, 3 the zip and 4 the country code. The requester
		' keeps only the first three; providers keep all four on their current entity.
		Dim varx() As String
		Dim x As Short
		Dim sTagHead As String = String.Empty
		Dim sN4_02 As String = String.Empty
		Dim sN4_03 As String = String.Empty
		Dim sN4_04 As String = String.Empty
		Dim objEntity As MITAREXEntitySegments

		On Error GoTo ErrHandler
		TakeApartN4Record = False

		sRecord = Replace(sRecord, ngSegmentTerminator, "")
		varx = Split(sRecord, ngElementSeparator)

		For x = 0 To UBound(varx)
			Select Case x
				Case 1
					sTagHead = varx(x)
				Case 2
					sN4_02 = varx(x)
				Case 3
					sN4_03 = varx(x)
				Case 4
					sN4_04 = varx(x)
			End Select
		Next x
		Select Case miHierarchicalLevelMode
			Case ngLevelRequester
				msRequesterCity = sTagHead
				msRequesterState = sN4_02
				msRequesterZip = sN4_03
			Case ngLevelReferringProvider
				If mbIsNewReferral Then
					' With no provider entity yet the method ends with its default result False,
					' because True is assigned only after the Select.
					If mcolReferringProvider Is Nothing Then GoTo CleanUp
					objEntity = CType(mcolReferringProvider.Item(mcolReferringProvider.Count), MITAREXEntitySegments)
				Else
					objEntity = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXEntitySegments)
				End If
				objEntity.HierarchicalLevel = ngLevelReferringProvider
				objEntity.City = sTagHead
				objEntity.State = sN4_02
				objEntity.Zip = sN4_03
				objEntity.CountryCode = sN4_04
			Case ngLevelServiceProvider
				If mbIsNewReferral Then
					If mcolServiceProvider Is Nothing Then GoTo CleanUp
					objEntity = CType(mcolServiceProvider.Item(mcolServiceProvider.Count), MITAREXEntitySegments)
				Else
					objEntity = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXEntitySegments)
				End If
				objEntity.HierarchicalLevel = ngLevelServiceProvider
				objEntity.City = sTagHead
				objEntity.State = sN4_02
				objEntity.Zip = sN4_03
				objEntity.CountryCode = sN4_04
		End Select

		TakeApartN4Record = True
CleanUp:
		objEntity = Nothing
		mcMisc.ReRaiseError()
		Exit Function
ErrHandler:
		Call mcMisc.MMErrorMsg(Err(), TypeName(Me), "TakeApartN4Record")
		GoTo CleanUp
	End Function

	''' <summary>
	''' Parses the PER segment getting the contact name 
	''' and the type of phone number given
	''' </summary>
	''' <param name="sRecord">The segment that is being parsed</param>
	''' <param name="lError">an error recording variable</param>
	''' <returns>Returns a Boolean</returns>
	''' <remarks>Parses the Contact Information</remarks>
	''' <history>Created 
	''' 11/5/2011 
	''' </history>
	Private Function TakeApartPERRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
		' Elements 1 to 9 become the function code, name, three qualifier and number pairs, and a
		' reference. Payer contacts go to fields; referring and service provider contacts go to
		' their current entity; PER segments at other levels are ignored.
		Dim varx() As String
		Dim x As Short
		Dim objEntity As MITAREXEntitySegments
		Dim sContactFunctionCode As String = String.Empty
		Dim sContactName As String = String.Empty
		Dim sContactQualifier1 As String = String.Empty
		Dim sContactNumber1 As String = String.Empty
		Dim sContactQualifier2 As String = String.Empty
		Dim sContactNumber2 As String = String.Empty
		Dim sContactQualifier3 As String = String.Empty
		Dim sContactNumber3 As String = String.Empty
		Dim sContactReference As String = String.Empty

		On Error GoTo ErrHandler

		'Removes the segment terminater, in this case a tilde (~).
		sRecord = Replace(sRecord, ngSegmentTerminator, "")
		varx = Split(sRecord, ngElementSeparator)

		' The loop starts at 1 because element 0 is the tag itself.
		For x = 1 To UBound(varx)
			Select Case x
				Case 1
					sContactFunctionCode = varx(x)
				Case 2
					sContactName = varx(x)
				Case 3
					sContactQualifier1 = varx(x)
				Case 4
					sContactNumber1 = varx(x)
				Case 5
					sContactQualifier2 = varx(x)
				Case 6
					sContactNumber2 = varx(x)
				Case 7
					sContactQualifier3 = varx(x)
				Case 8
					sContactNumber3 = varx(x)
				Case 9
					sContactReference = varx(x)
			End Select
		Next x

		Select Case miHierarchicalLevelMode
			Case ngLevelReferringProvider
				If mbIsNewReferral Then
					' With no referring provider entity the method ends with False, since True is
					' assigned only after the Select.
					If mcolReferringProvider Is Nothing Then GoTo ErrorExit
					objEntity = CType(mcolReferringProvider.Item(mcolReferringProvider.Count), MITAREXEntitySegments)
				Else
					objEntity = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXEntitySegments)
					objEntity.HierarchicalLevel = ngLevelReferringProvider
				End If
				objEntity.ContactFunctionCode = sContactFunctionCode
				objEntity.ContactName = sContactName
				objEntity.ContactQualifier1 = sContactQualifier1
				objEntity.ContactNumber1 = sContactNumber1
				objEntity.ContactQualifier2 = sContactQualifier2
				objEntity.ContactNumber2 = sContactNumber2
				objEntity.ContactQualifier3 = sContactQualifier3
				objEntity.ContactNumber3 = sContactNumber3
				objEntity.ContactReference = sContactReference
			Case ngLevelServiceProvider
				If mbIsNewReferral Then
					If mcolServiceProvider Is Nothing Then GoTo ErrorExit
					objEntity = CType(mcolServiceProvider.Item(mcolServiceProvider.Count), MITAREXEntitySegments)
				Else
					objEntity = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXEntitySegments)
					objEntity.HierarchicalLevel = ngLevelServiceProvider
				End If
				objEntity.ContactFunctionCode = sContactFunctionCode
				objEntity.ContactName = sContactName
				objEntity.ContactQualifier1 = sContactQualifier1
				objEntity.ContactNumber1 = sContactNumber1
				objEntity.ContactQualifier2 = sContactQualifier2
				objEntity.ContactNumber2 = sContactNumber2
				objEntity.ContactQualifier3 = sContactQualifier3
				objEntity.ContactNumber3 = sContactNumber3
				objEntity.ContactReference = sContactReference

			Case ngLevelPayer
				msContactFunctionCode = sContactFunctionCode
				msContactName = sContactName
				msContactQualifier1 = sContactQualifier1
				msContactNumber1 = sContactNumber1
				msContactQualifier2 = sContactQualifier2
				msContactNumber2 = sContactNumber2
				msContactQualifier3 = sContactQualifier3
				msContactNumber3 = sContactNumber3
				msContactReference = sContactReference

		End Select
		TakeApartPERRecord = True

ErrorExit:
		objEntity = Nothing
		Exit Function
ErrHandler:
		TakeApartPERRecord = False
		Call mcMisc.MMErrorMsg(Err(), TypeName(Me), "TakeApartPERRecord")
		GoTo ErrorExit
	End Function


	''' <summary>
	''' Gets the provider information
	''' </summary>
	''' <param name="sRecord"></param>
	''' <param name="lError"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function TakeApartPRVRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean

		' Element 1 becomes ProviderCode, 2 ProviderIdentificationQualifier and 3
		' ProviderIdentification on the current referring or service provider entity. In view mode
		' the entity is the latest view item and is stamped with the level; other levels store
		' nothing.
		Dim varx() As String
		Dim x As Short
		Dim sPRV_01 As String = String.Empty
		Dim sPRV_02 As String = String.Empty
		Dim sPRV_03 As String = String.Empty
		Dim objEntity As MITAREXEntitySegments

		On Error GoTo ErrHandler

		TakeApartPRVRecord = False

		sRecord = Replace(sRecord, ngSegmentTerminator, "")
		varx = Split(sRecord, ngElementSeparator)

		For x = 0 To UBound(varx)
			Select Case x
				Case 1
					sPRV_01 = varx(x)
				Case 2
					sPRV_02 = varx(x)
				Case 3
					sPRV_03 = varx(x)
			End Select
		Next x

		Select Case miHierarchicalLevelMode
			Case ngLevelReferringProvider
				If mbIsNewReferral Then
					' Exit Function here returns False because the result was set to False before
					' the Select.
					If mcolReferringProvider Is Nothing Then Exit Function
					objEntity = CType(mcolReferringProvider.Item(mcolReferringProvider.Count), MITAREXEntitySegments)
				Else
					objEntity = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXEntitySegments)
					objEntity.HierarchicalLevel = ngLevelReferringProvider
				End If
				objEntity.ProviderCode = sPRV_01
				objEntity.ProviderIdentificationQualifier = sPRV_02
				objEntity.ProviderIdentification = sPRV_03

			Case ngLevelServiceProvider
				If mbIsNewReferral Then
					If mcolServiceProvider Is Nothing Then Exit Function
					objEntity = CType(mcolServiceProvider.Item(mcolServiceProvider.Count), MITAREXEntitySegments)
				Else
					objEntity = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXEntitySegments)
					objEntity.HierarchicalLevel = ngLevelServiceProvider
				End If


				objEntity.ProviderCode = sPRV_01
				objEntity.ProviderIdentificationQualifier = sPRV_02
				objEntity.ProviderIdentification = sPRV_03

		End Select

		TakeApartPRVRecord = True
ErrorExit:
		Exit Function
ErrHandler:
		Call mcMisc.MMErrorMsg(Err(), TypeName(Me), "TakeApartLSPRVRecord")
		GoTo ErrorExit
	End Function

	''' <summary>
	''' Gets the relationship between the subscriber to the patient
	''' if the relationship is not self 
	''' </summary>
	''' <param name="sRecord"></param>
	''' <param name="lError"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function TakeApartINSRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
		' Element 2 becomes the relationship code and its text from GetRelationship; elements 1
		' and 17 are read but not stored, and elements 3 to 16 are skipped.
		' GetDependentInformationXML writes the text only when the code is non-empty.
		Dim varx() As String
		Dim x As Short
		Dim sREL_02 As String = String.Empty
		Dim sREL_03 As String = String.Empty
		Dim sREL_17 As String = String.Empty

		On Error GoTo ErrHandler

		sRecord = Replace(sRecord, ngSegmentTerminator, "")
		varx = Split(sRecord, ngElementSeparator)

		For x = 0 To UBound(varx)
			Select Case x
				Case 1
					sREL_02 = varx(x)
				Case 2
					sREL_03 = varx(x)
				Case 3 To 16
					'Ignore these elements, not used.
				Case 17
					sREL_17 = varx(x)
			End Select
		Next x

		' A later INS segment replaces the earlier relationship, since there is a single field.
		msRelationshipCode = sREL_03
		msRelationshipDefinition = GetRelationship(sREL_03)

		TakeApartINSRecord = True

ErrorExit:
		Exit Function
ErrHandler:
		TakeApartINSRecord = False
		Call mcMisc.MMErrorMsg(Err(), TypeName(Me), "TakeApartINSRecord")
		GoTo ErrorExit

	End Function

	''' <summary>
	''' Gets the information for the Diagnosis segment
	''' </summary>
	''' <param name="sRecord"></param>
	''' <param name="lError"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function TakeApartHIRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
		' Each element after the tag is a composite split on ":" into qualifier, code, date
		' qualifier, date, amount, quantity and version, and each becomes one MITAREXRefProcedure.
		' Example: "HI*Q1:C1*Q2:C2~" under a service adds two "Procedure" entries with qualifiers
		' Q1, Q2 and codes C1, C2.
		Dim varx() As String
		Dim varx1() As String
		Dim x As Short
		Dim x1 As Short
		Dim objEntity As MITAREXEntitySegments
		Dim objProcedureDiag As MITAREXRefProcedure
		Dim objServiceSegment As MITAREXRefService
		Dim sTemp As String = String.Empty

		On Error GoTo ErrHandler

		' One collection holds the codes of every HI segment in the response, whichever level each
		' came from.
		If mcolProcedureDiagnosis Is Nothing Then mcolProcedureDiagnosis = New Collection()

		' The type is "Diagnosis" at subscriber and dependent levels and "Procedure" at service
		' level; any other level leaves it empty, so such entries appear only in
		' Health_Care_Information_Codes.
		Select Case miHierarchicalLevelMode
			Case ngLevelSubscriber
				sTemp = "Diagnosis"

			Case ngLevelDependent
				sTemp = "Diagnosis"

			Case ngLevelService
				sTemp = "Procedure"
		End Select

		sRecord = Replace(sRecord, ngSegmentTerminator, vbNullString)
		varx = Split(sRecord, ngElementSeparator)

		For x = 1 To UBound(varx)
			varx1 = Split(varx(x), ngComponentElementSeparator)

			objProcedureDiag = New MITAREXRefProcedure

			' Components beyond the seventh are ignored, and missing ones leave their properties
			' at their defaults.
			For x1 = 0 To UBound(varx1)
				Select Case x1
					Case 0
						objProcedureDiag.CodeListQualifierCode = varx1(x1)
					Case 1
						objProcedureDiag.IndustryCode = varx1(x1)
					Case 2
						objProcedureDiag.DateTimeQualifier = varx1(x1)
					Case 3
						objProcedureDiag.DateTime = varx1(x1)
					Case 4
						objProcedureDiag.MonetaryAmount = varx1(x1)
					Case 5
						objProcedureDiag.Quantity = varx1(x1)
					Case 6
						objProcedureDiag.VersionIdentifier = varx1(x1)
				End Select
			Next x1

			objProcedureDiag.InformationType = sTemp
			mcolProcedureDiagnosis.Add(objProcedureDiag)
			objProcedureDiag = Nothing
		Next


		If Not mbIsNewReferral Then
			If miHierarchicalLevelMode = ngLevelService Then
				objServiceSegment = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXRefService)
				' The view item receives a reference to the shared collection, not a copy, so
				' every item set this way sees the codes from all HI segments, including ones
				' parsed later.
				objServiceSegment.colMITAREXRefProcedure = mcolProcedureDiagnosis
			Else
				objEntity = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXEntitySegments)
				objEntity.colMITAREXRefProcedure = mcolProcedureDiagnosis
			End If
		End If


		TakeApartHIRecord = True

ErrorExit:
		objEntity = Nothing
		objProcedureDiag = Nothing
		Exit Function
ErrHandler:
		TakeApartHIRecord = False
		Call mcMisc.MMErrorMsg(Err(), TypeName(Me), "TakeApartHIRecord")
		GoTo ErrorExit
	End Function

	''' <summary>
	''' Sets the current hierarchical level from the HL segment
	''' </summary>
	''' <param name="sRecord"></param>
	''' <param name="lError"></param>
	''' <returns></returns>
	''' <remarks>
	''' </remarks>
	Private Function TakeApartHLRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
		' Sets miHierarchicalLevelMode from the HL level code and, in view mode, appends a new
		' item to mcolViewReferral for codes 19, 22, 23, PA, EV and SS; codes 20 and 21 change
		' only the mode. An unrecognized code leaves the mode as it was, so the following segments
		' go to the previous level.
		Dim objActionCodeSegment As MITAREXEntitySegments
		Dim objServiceSegment As MITAREXRefService
		Dim sTemp As String = String.Empty
		On Error GoTo ErrHandler

		If mcolViewReferral Is Nothing Then
			' Created on the first HL in both modes, which lets later view-mode code read its
			' Count safely.
			mcolViewReferral = New Collection
		End If

		' The level code is taken as the two characters just before the last three of the raw
		' segment, which relies on the segment still ending with "~" and its last element being
		' one character. Example: "HL*3*2*22*0~" drops "*0~" and keeps "22"; without the "~" the
		' result is "*2", which matches no case.
		sTemp = Mid(sRecord, 1, Len(sRecord) - 3)
		sTemp = Right(sTemp, 2)
		miTraceCount = 0
		Select Case sTemp
			Case "19"
				miHierarchicalLevelMode = ngLevelServiceProvider
				'View Referral
				If Not mbIsNewReferral Then
					objActionCodeSegment = New MITAREXEntitySegments
					objActionCodeSegment.HierarchicalLevel = miHierarchicalLevelMode
					mcolViewReferral.Add(objActionCodeSegment)

				Else
					' In new mode each HL 19 starts an empty provider collection, dropping
					' providers parsed under any earlier HL 19.
					mcolServiceProvider = New Collection
				End If

				'Assigns a new Payer
			Case "20"
				miHierarchicalLevelMode = ngLevelPayer
				'Assigns a new requestor

			Case "21"
				miHierarchicalLevelMode = ngLevelRequester
				'Assigns a new subscriber
			Case "22"
				miHierarchicalLevelMode = ngLevelSubscriber
				' The subscriber is taken as the patient until an HL 23 follows, which switches
				' this back to False.
				mbSubscriberIsPatient = True
				'View Referral
				If Not mbIsNewReferral Then
					objActionCodeSegment = New MITAREXEntitySegments
					objActionCodeSegment.HierarchicalLevel = miHierarchicalLevelMode
					mcolViewReferral.Add(objActionCodeSegment)
				End If

				'Assigns a new Dependent
			Case "23"
				miHierarchicalLevelMode = ngLevelDependent
				mbSubscriberIsPatient = False
				'View Referral
				If Not mbIsNewReferral Then
					objActionCodeSegment = New MITAREXEntitySegments
					objActionCodeSegment.HierarchicalLevel = miHierarchicalLevelMode
					mcolViewReferral.Add(objActionCodeSegment)
				End If

			Case "PA", "EV"
				miHierarchicalLevelMode = ngLevelReferringProvider
				If Not mbIsNewReferral Then
					objActionCodeSegment = New MITAREXEntitySegments
					objActionCodeSegment.HierarchicalLevel = miHierarchicalLevelMode
					mcolViewReferral.Add(objActionCodeSegment)
				End If

			Case "SS"
				'new servicesLoop
				miHierarchicalLevelMode = ngLevelService
				If mcolServiceSegment Is Nothing Then
					mcolServiceSegment = New Collection
				End If
				' Every HL SS adds a new service in both modes; in view mode the same object also
				' goes into mcolViewReferral, so a change made through either collection shows in
				' both.
				objServiceSegment = New MITAREXRefService
				mcolServiceSegment.Add(objServiceSegment)
				If Not mbIsNewReferral Then
					mcolViewReferral.Add(objServiceSegment)
				End If
				objServiceSegment = Nothing
		End Select
		TakeApartHLRecord = True
ErrorExit:
		Exit Function
ErrHandler:
		TakeApartHLRecord = False
		Call mcMisc.MMErrorMsg(Err(), TypeName(Me), "TakeApartHLRecord")
		GoTo ErrorExit
	End Function
	''' <summary>
	''' Gets the health care services review information of the current service.
	''' </summary>
	''' <param name="sRecord"></param>
	''' <param name="lError"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function TakeApartUMRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
		' Elements 1 to 10 go in order to the request category, certification type, service type,
		' location, related causes, level of service, current health, prognosis, release
		' information and delay reason of the current service. With no service yet the method
		' exits with False.
		Dim varx() As String
		Dim x As Short
		Dim objServiceSegment As MITAREXRefService
		On Error GoTo ErrHandler

		If mcolServiceSegment Is Nothing Then
			Exit Function
		End If
		sRecord = Replace(sRecord, ngSegmentTerminator, vbNullString)
		varx = Split(sRecord, ngElementSeparator)

		If mbIsNewReferral Then
			objServiceSegment = CType(mcolServiceSegment.Item(mcolServiceSegment.Count), MITAREXRefService)
		Else
			objServiceSegment = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXRefService)
		End If

		objServiceSegment.UM_Found = True

		For x = 1 To UBound(varx)
			Select Case x
				Case 1
					objServiceSegment.UM_RequestCategoryCode = varx(x)
				Case 2
					objServiceSegment.UM_CertificationTypeCode = varx(x)

				Case 3
					objServiceSegment.UM_ServiceTypeCode = varx(x)

				Case 4
					objServiceSegment.UM_ServiceLocation = varx(x)
				Case 5
					objServiceSegment.UM_RelatedCausesInfo = varx(x)

				Case 6
					objServiceSegment.UM_LevelOfServiceCode = varx(x)
				Case 7
					objServiceSegment.UM_CurrentHealthCode = varx(x)
				Case 8
					objServiceSegment.UM_PrognosisCode = varx(x)
				Case 9
					objServiceSegment.UM_ReleaseInformationCode = varx(x)
				Case 10
					objServiceSegment.UM_DelayReasonCode = varx(x)
			End Select
		Next x

		TakeApartUMRecord = True

ErrorExit:
		Exit Function
ErrHandler:
		Call mcMisc.MMErrorMsg(Err(), TypeName(Me), "TakeApartUMRecord")
		GoTo ErrorExit
	End Function

	''' <summary>
	''' Gets the information for the Service provided under tooth code TOO segment
	''' </summary>
	''' <param name="sRecord"></param>
	''' <param name="lError"></param>
	''' <returns></returns>
	''' <remarks>Function apply for qualifier J for EDI Version 4010, however "J" Qualifier not found in version 5010. Functionality has not been coded for 5010</remarks>
	Private Function TakeApartTOORecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
		' Element 1 becomes the list qualifier and 2 the industry code; element 3 is split on ":"
		' into up to five surfaces, and any further components are ignored. The target is the last
		' service in new mode or the latest view item in view mode; with no service the result
		' stays False.
		Dim varC() As String
		Dim varx() As String
		Dim x As Short
		Dim xC As Short
		Dim objServiceSegment As MITAREXRefService

		On Error GoTo ErrHandler

		If mcolServiceSegment Is Nothing Then
			GoTo CleanUp
		End If

		sRecord = Replace(sRecord, ngSegmentTerminator, vbNullString)
		varx = Split(sRecord, ngElementSeparator)

		If mbIsNewReferral Then
			objServiceSegment = CType(mcolServiceSegment.Item(mcolServiceSegment.Count), MITAREXRefService)
		Else
			objServiceSegment = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXRefService)
		End If

		objServiceSegment.TOO_Found = True

		For x = 1 To UBound(varx)
			Select Case x
				Case 1
					objServiceSegment.TOO_ListQualifierCode = varx(x)
				Case 2
					objServiceSegment.TOO_IndustryCode = varx(x)

				Case 3
					'TOO is a composite segment so we have to find out if there is more than one Teeth
					varC = Split(varx(x), ngComponentElementSeparator)
					' Example: "A:B" fills TOO_Surface1 with A and TOO_Surface2 with B, leaving
					' the other three untouched.
					For xC = 0 To UBound(varC)
						Select Case xC
							Case 0
								objServiceSegment.TOO_Surface1 = varC(xC)
							Case 1
								objServiceSegment.TOO_Surface2 = varC(xC)
							Case 2
								objServiceSegment.TOO_Surface3 = varC(xC)
							Case 3
								objServiceSegment.TOO_Surface4 = varC(xC)
							Case 4
								objServiceSegment.TOO_Surface5 = varC(xC)
						End Select
					Next xC
			End Select
		Next x

		TakeApartTOORecord = True

CleanUp:
		mcMisc.ReRaiseError()
		Exit Function
ErrHandler:
		Call mcMisc.MMErrorMsg(Err(), TypeName(Me), "TakeApartTOORecord")
		GoTo CleanUp
	End Function

	''' <summary>
	''' Must be set before ConvertResponse: the parsers choose between dedicated fields and
	''' mcolViewReferral from this value, and GetResponseFile picks the output sections from it too.
	''' </summary>
	Public Property IsNewReferral() As Boolean
		Get
			IsNewReferral = mbIsNewReferral
		End Get
		Set(ByVal Value As Boolean)
			mbIsNewReferral = Value
		End Set
	End Property

	Public Property Is5010Trans() As Boolean
		Get
			Is5010Trans = mbIs5010Trans
		End Get
		Set(ByVal Value As Boolean)
			mbIs5010Trans = Value
		End Set
	End Property

	''' <summary>
	''' The caller's note, written unchanged as the NOTE record of Transaction_Information.
	''' </summary>
	Public Property Notes() As String
		Get
			Notes = msNote
		End Get
		Set(ByVal Value As String)
			msNote = Value
		End Set
	End Property

	Public Property TransactionType() As String
		Get
			TransactionType = msTransactionType
		End Get
		Set(ByVal Value As String)
			msTransactionType = Value
		End Set
	End Property

	''' <summary>
	''' A value set here is overwritten by element 8 of the ISA segment when a response is parsed.
	''' </summary>
	Public Property TransactionTraceNumber() As String
		Get
			TransactionTraceNumber = msTransactionTraceNumber
		End Get
		Set(ByVal Value As String)
			msTransactionTraceNumber = Value
		End Set
	End Property

	Public Property OriginatingCompany() As String
		Get
			OriginatingCompany = msOriginatingCompany
		End Get
		Set(ByVal Value As String)
			msOriginatingCompany = Value
		End Set
	End Property
	''' <summary>
	''' 0 for XML and 1 for text; both ConvertResponse and GetResponseFile read it, so it should not
	''' change between the two.
	''' </summary>
	Public Property ResponseType() As Integer
		Get
			ResponseType = mlResponseType
		End Get
		Set(ByVal Value As Integer)
			mlResponseType = Value
		End Set

	End Property

	''' <summary>
	''' A value set here is overwritten by element 3 of the BHT segment; it is written as TRANS_ID
	''' and names the file that CreateFile writes.
	''' </summary>
	Public Property TransactionId() As String
		Get
			TransactionId = msTransactionId
		End Get
		Set(ByVal Value As String)
			msTransactionId = Value
		End Set
	End Property


	''' <summary>
	''' Stores oMisc in mcMisc, which the parsing and XML methods use for error reporting and which
	''' GetResponseFile passes to each new XMLFile; the base class receives Nothing for all eight of
	''' its arguments.
	''' </summary>
	Public Sub New(ByVal oMisc As MITAREXMisc)
		MyBase.New(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
		mcMisc = oMisc
	End Sub


End Class
