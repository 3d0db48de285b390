Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc

''' <summary>
''' The ST, AAA, TA1 and TRN parsers and the view-referral section of the 4010 278 report, which
''' TakeApartRecord and GetResponseFile call.
''' </summary>
Partial Public Class MITAREXReferralXML

	Private Function LevelNameOf(ByVal iLevel As Short) As String
		Select Case iLevel
			Case ngLevelPayer : Return "PAYER"
			Case ngLevelRequester : Return "REQUESTER"
			Case ngLevelSubscriber : Return "SUBSCRIBER"
			Case ngLevelDependent : Return "DEPENDENT"
			Case ngLevelServiceProvider : Return "SERVICE PROVIDER"
			Case ngLevelService : Return "SERVICE"
			Case ngLevelReferringProvider : Return "PATIENT EVENT"
			Case Else : Return "TRANSACTION"
		End Select
	End Function

	''' <summary>ST01 is the transaction set (278) the response carries.</summary>
	Private Function TakeApartSTRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
		Dim varx() As String
		On Error GoTo ErrHandler
		varx = Split(Replace(sRecord, ngSegmentTerminator, ""), ngElementSeparator)
		If UBound(varx) >= 1 Then msTransactionType = varx(1)
		TakeApartSTRecord = True
CleanUp:
		mcMisc.ReRaiseError()
		Exit Function
ErrHandler:
		TakeApartSTRecord = False
		Call mcMisc.MMErrorMsg(Err(), TypeName(Me), "TakeApartSTRecord")
		GoTo CleanUp
	End Function

	''' <summary>
	''' An AAA segment rejects the request at the current HL level. It goes to the rejection list
	''' and, in a view response, also to the level it belongs to (the last view entry, or the last
	''' service at the service level).
	''' </summary>
	Private Function TakeApartAAARecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
		Dim varx() As String
		Dim oLast As Object
		Dim oService As MITAREXRefService
		On Error GoTo ErrHandler
		varx = Split(Replace(sRecord, ngSegmentTerminator, ""), ngElementSeparator)

		AddAAAEntry(RequestErrorEntry(mcolRequestErrors, LevelNameOf(miHierarchicalLevelMode), miHierarchicalLevelMode), varx)

		oLast = Nothing
		If miHierarchicalLevelMode = ngLevelService AndAlso Not mcolServiceSegment Is Nothing AndAlso mcolServiceSegment.Count > 0 Then
			oLast = mcolServiceSegment.Item(mcolServiceSegment.Count)
		ElseIf Not mbIsNewReferral AndAlso Not mcolViewReferral Is Nothing AndAlso mcolViewReferral.Count > 0 Then
			oLast = mcolViewReferral.Item(mcolViewReferral.Count)
		End If
		If TypeOf oLast Is MITAREXEntitySegments Then
			AddAAAEntry(CType(oLast, MITAREXEntitySegments), varx)
		ElseIf TypeOf oLast Is MITAREXRefService Then
			oService = CType(oLast, MITAREXRefService)
			With oService
				If UBound(varx) >= 1 Then .AAA_ValidRequestInd(.AAA_Indx) = varx(1)
				If UBound(varx) >= 2 Then .AAA_AgencyCode(.AAA_Indx) = varx(2)
				If UBound(varx) >= 3 Then .AAA_RejectReasonCode(.AAA_Indx) = varx(3)
				If UBound(varx) >= 4 Then .AAA_FollowUpActionCode(.AAA_Indx) = varx(4)
				.AAA_Indx = .AAA_Indx + 1
			End With
		End If
		TakeApartAAARecord = True
CleanUp:
		mcMisc.ReRaiseError()
		Exit Function
ErrHandler:
		TakeApartAAARecord = False
		Call mcMisc.MMErrorMsg(Err(), TypeName(Me), "TakeApartAAARecord")
		GoTo CleanUp
	End Function

	''' <summary>
	''' TA1 (interchange acknowledgment): an acknowledgment code other than A means the interchange
	''' was not accepted, so the request failed; the codes go to the note.
	''' </summary>
	Private Function TakeApartTA1Record(ByRef sRecord As String, ByRef lError As Integer) As Boolean
		Dim varx() As String
		On Error GoTo ErrHandler
		varx = Split(Replace(sRecord, ngSegmentTerminator, ""), ngElementSeparator)
		If UBound(varx) >= 5 AndAlso varx(4) <> "A" Then
			mbErrorProcessingRequest = True
			msNote = "Interchange " & varx(1) & " acknowledgment " & varx(4) & ", note code " & varx(5)
		End If
		TakeApartTA1Record = True
CleanUp:
		mcMisc.ReRaiseError()
		Exit Function
ErrHandler:
		TakeApartTA1Record = False
		Call mcMisc.MMErrorMsg(Err(), TypeName(Me), "TakeApartTA1Record")
		GoTo CleanUp
	End Function

	''' <summary>
	''' TRN: TRN02 is the trace number and TRN03 the originating company. It is kept for the
	''' transaction and, like AAA, on the level it belongs to.
	''' </summary>
	Private Function TakeApartTRNRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
		Dim varx() As String
		Dim oLast As Object
		Dim oSegment As MITAREXEntitySegments
		Dim oService As MITAREXRefService
		Dim x As Short
		Dim asTrn(4) As String
		On Error GoTo ErrHandler
		varx = Split(Replace(sRecord, ngSegmentTerminator, ""), ngElementSeparator)
		For x = 1 To CShort(Math.Min(UBound(varx), 4))
			asTrn(x) = varx(x)
		Next x
		' TRN01 1 is the trace of this transaction; 2 refers to an earlier one.
		If asTrn(1) = "1" Then msTransactionTraceNumber = asTrn(2)
		If Len(asTrn(3)) > 0 Then msOriginatingCompany = asTrn(3)
		miTraceCount = miTraceCount + 1

		oLast = Nothing
		If miHierarchicalLevelMode = ngLevelService AndAlso Not mcolServiceSegment Is Nothing AndAlso mcolServiceSegment.Count > 0 Then
			oLast = mcolServiceSegment.Item(mcolServiceSegment.Count)
		ElseIf Not mbIsNewReferral AndAlso Not mcolViewReferral Is Nothing AndAlso mcolViewReferral.Count > 0 Then
			oLast = mcolViewReferral.Item(mcolViewReferral.Count)
		End If
		If TypeOf oLast Is MITAREXEntitySegments Then
			oSegment = CType(oLast, MITAREXEntitySegments)
			oSegment.TRN_Found = True
			oSegment.TraceTypeCode(oSegment.TraceCount) = asTrn(1)
			oSegment.TraceRefIdentification1(oSegment.TraceCount) = asTrn(2)
			oSegment.TraceOrigCompany(oSegment.TraceCount) = asTrn(3)
			oSegment.TraceRefIdentification2(oSegment.TraceCount) = asTrn(4)
			oSegment.TraceCount += 1
		ElseIf TypeOf oLast Is MITAREXRefService Then
			oService = CType(oLast, MITAREXRefService)
			With oService
				.TRN_TraceTypeCode(.TRN_Indx) = asTrn(1)
				.TRN_ReferenceID1(.TRN_Indx) = asTrn(2)
				.TRN_OrigCompID(.TRN_Indx) = asTrn(3)
				.TRN_ReferenceID2(.TRN_Indx) = asTrn(4)
				.TRN_Indx = .TRN_Indx + 1
			End With
		End If
		TakeApartTRNRecord = True
CleanUp:
		mcMisc.ReRaiseError()
		Exit Function
ErrHandler:
		TakeApartTRNRecord = False
		Call mcMisc.MMErrorMsg(Err(), TypeName(Me), "TakeApartTRNRecord")
		GoTo CleanUp
	End Function

	''' <summary>
	''' VIEW_REFERRAL_LOOP: one LEVEL a view entry, in file order, with its name, trace numbers
	''' and AAA rejections; a service entry also gives its review (UM) codes.
	''' </summary>
	Private Function GetViewReferralXML(ByRef lError As Integer, ByRef objXML As XMLFile) As Boolean
		Dim oItem As Object
		Dim oSegment As MITAREXEntitySegments
		Dim oService As MITAREXRefService
		Dim i As Short
		On Error GoTo ErrHandler
		GetViewReferralXML = False
		If mcolViewReferral Is Nothing Then GoTo CleanUp

		objXML.CreateRoot("VIEW_REFERRAL_LOOP")
		For Each oItem In mcolViewReferral
			If TypeOf oItem Is MITAREXEntitySegments Then
				oSegment = CType(oItem, MITAREXEntitySegments)
				With oSegment
					objXML.CreateRecord("LEVEL", " ", 0)
					objXML.CreateRecordChild("LEVEL_NAME", LevelNameOf(CShort(Val(.HierarchicalLevel))))
					objXML.CreateRecordChild("NM1_LOOP", " ")
					objXML.CreateRecordGrandchild("FULL_NAME", MakeFullName(.Name, .MiddleName, .FirstName))
					objXML.CreateRecordGrandchild("ID_QUALIFIER", .IdentificationCodeQualifier)
					objXML.CreateRecordGrandchild("ID_CODE", .IdentificationCode)
					For i = 0 To .TraceCount - 1
						objXML.CreateRecordChild("TRN_LOOP", " ")
						objXML.CreateRecordGrandchild("TRACE_TYPE", .TraceTypeCode(i))
						objXML.CreateRecordGrandchild("TRACE_ID", .TraceRefIdentification1(i))
						objXML.CreateRecordGrandchild("TRACE_COMPANY", .TraceOrigCompany(i))
						objXML.CreateRecordGrandchild("TRACE_ID2", .TraceRefIdentification2(i))
					Next i
					For i = 0 To .AAA_Count - 1
						objXML.CreateRecordChild("AAA_LOOP", " ")
						objXML.CreateRecordGrandchild("Valid_Request_Indicator", .ValidRequestIndicator(i))
						objXML.CreateRecordGrandchild("Rejection_Definition_ID", .RejectReasonCode(i))
						objXML.CreateRecordGrandchild("Rejection_Definition_ID_Def", GetRejectionCode(.RejectReasonCode(i)))
						objXML.CreateRecordGrandchild("Suggested_Follow_Up_Action_Code", .SuggestedFollowUpActionCode(i))
						objXML.CreateRecordGrandchild("Suggested_Follow_Up_Action_Code_Def", GetSuggestActionCode(.SuggestedFollowUpActionCode(i)))
					Next i
				End With
			ElseIf TypeOf oItem Is MITAREXRefService Then
				oService = CType(oItem, MITAREXRefService)
				With oService
					objXML.CreateRecord("LEVEL", " ", 0)
					objXML.CreateRecordChild("LEVEL_NAME", LevelNameOf(ngLevelService))
					If .UM_Found Then
						objXML.CreateRecordChild("UM_LOOP", " ")
						objXML.CreateRecordGrandchild("Category_Code", .UM_RequestCategoryCode)
						objXML.CreateRecordGrandchild("Category_Code_Def", GetRequestCategoryCode(.UM_RequestCategoryCode))
						objXML.CreateRecordGrandchild("Certificate_Code", .UM_CertificationTypeCode)
						objXML.CreateRecordGrandchild("Service_Code", .UM_ServiceTypeCode)
						objXML.CreateRecordGrandchild("Service_Code_Def", GetServiceType(.UM_ServiceTypeCode))
					End If
					For i = 0 To .TRN_Indx - 1
						objXML.CreateRecordChild("TRN_LOOP", " ")
						objXML.CreateRecordGrandchild("TRACE_TYPE", .TRN_TraceTypeCode(i))
						objXML.CreateRecordGrandchild("TRACE_ID", .TRN_ReferenceID1(i))
						objXML.CreateRecordGrandchild("TRACE_COMPANY", .TRN_OrigCompID(i))
						objXML.CreateRecordGrandchild("TRACE_ID2", .TRN_ReferenceID2(i))
					Next i
					For i = 0 To .AAA_Indx - 1
						objXML.CreateRecordChild("AAA_LOOP", " ")
						objXML.CreateRecordGrandchild("Valid_Request_Indicator", .AAA_ValidRequestInd(i))
						objXML.CreateRecordGrandchild("Rejection_Definition_ID", .AAA_RejectReasonCode(i))
						objXML.CreateRecordGrandchild("Rejection_Definition_ID_Def", GetRejectionCode(.AAA_RejectReasonCode(i)))
						objXML.CreateRecordGrandchild("Suggested_Follow_Up_Action_Code", .AAA_FollowUpActionCode(i))
						objXML.CreateRecordGrandchild("Suggested_Follow_Up_Action_Code_Def", GetSuggestActionCode(.AAA_FollowUpActionCode(i)))
					Next i
				End With
			End If
		Next oItem
		GetViewReferralXML = True
CleanUp:
		mcMisc.ReRaiseError()
		Exit Function
ErrHandler:
		GetViewReferralXML = False
		Call mcMisc.MMErrorMsg(Err(), TypeName(Me), "GetViewReferralXML")
		GoTo CleanUp
	End Function
End Class
