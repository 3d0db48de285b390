' Parses single asterisk-delimited segment records into header fields of the class and into
' MITAREXEntitySegments objects kept in mcolViewReferral. Each TakeApart function removes every
' tilde, splits on "*" and maps element positions to fields. ISA, BHT and SID fill interchange and
' transaction fields. NM1 either fills payer or requester fields, updates the last entity, or
' appends a new entity, depending on miHierarchicalLevelMode. HSD, MSG, DMG, DTP, TRN, SV1 and SV2
' all write into the last entity in mcolViewReferral, so an entity must already be in the
' collection before they are called.
Option Strict Off
Option Explicit On

Partial Public Class MITAREXReferralXML5010

    Inherits GalraNo.Epm.Base.NGEPMBase

	''' <summary>
	''' Reads interchange header elements 6, 8, 9, 10 and 13 into class fields; elements at other
	''' positions are ignored.
	''' </summary>
	Private Function TakeApartISARecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
		Dim asSplit() As String
		Dim i As Short
		On Error GoTo TakeApartISARecordError
		' The result starts False and only becomes True once the loop completes. Because sRecord
		' is ByRef, the tilde-stripped text is written back to the caller's variable.
		TakeApartISARecord = False

		'UPGRADE_WARNING: Replace has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEDAF088CC7"'
		sRecord = Replace(sRecord, "~", "")
        ' Chr(42) is "*". After the split, index 0 holds the segment tag and index n holds element
        ' n, so the Case numbers below are element positions.
        asSplit = Split(sRecord, Chr(42))
        	' The loop stops at UBound, so a short record leaves the higher fields untouched. For
        	' example, a record with only 9 elements sets msInterchangeSenderID and
        	' msTransactionTraceNumber, but keeps any earlier msTransactionCreationTime and
        	' msInterchangeControlNumber.
        	For i = 0 To UBound(asSplit)
			Select Case i
				Case 6
					msInterchangeSenderID = asSplit(i)
				Case 8
					msTransactionTraceNumber = asSplit(i)
				Case 9
					msTransactionCreationDate = asSplit(i)
				Case 10
					msTransactionCreationTime = asSplit(i)
				Case 13
					msInterchangeControlNumber = asSplit(i)
			End Select
		Next
		TakeApartISARecord = True

' Both the success path and the error handler pass through this label, so mcMisc.ReRaiseError is
' called on every exit.
TakeApartISARecordExit:
		'UPGRADE_NOTE: Object asSplit may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        asSplit = Nothing
		mcMisc.ReRaiseError()
		Exit Function
' Records the error through mcMisc.MMErrorMsg under this function's name, then jumps to the shared
' exit so the result stays False.
TakeApartISARecordError:
		TakeApartISARecord = False
		mcMisc.MMErrorMsg(Err, TypeName(Me), "TakeApartISARecord")
		GoTo TakeApartISARecordExit
	End Function
	''' <summary>
	''' Stores element 3 of the record in msTransactionId. The labels here are named after NM1, but
	''' they belong only to this function.
	''' </summary>
	Private Function TakeApartBHTRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
		Dim asSplit() As String
		Dim i As Short
		Dim sFirstName As String = String.Empty
		On Error GoTo TakeApartNM1RecordError
		TakeApartBHTRecord = False

		'UPGRADE_WARNING: Replace has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEDAF088CC7"'
		sRecord = Replace(sRecord, "~", "")
        asSplit = Split(sRecord, Chr(42))
        	For i = 0 To UBound(asSplit)
			Select Case i
				Case 3
					msTransactionId = asSplit(i)
			End Select
		Next
		TakeApartBHTRecord = True

TakeApartNM1RecordExit:
		'UPGRADE_NOTE: Object asSplit may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        asSplit = Nothing
		mcMisc.ReRaiseError()
		Exit Function
TakeApartNM1RecordError:
		TakeApartBHTRecord = False
		mcMisc.MMErrorMsg(Err, TypeName(Me), "TakeApartBHTRecord")
		GoTo TakeApartNM1RecordExit
	End Function
	''' <summary>
	''' Stores element 1 of the record in msServerId. As with the other header parsers, the caller's
	''' sRecord loses its tildes.
	''' </summary>
	Private Function TakeApartSIDRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
		Dim asSplit() As String
		Dim i As Short
		Dim sFirstName As String = String.Empty
		On Error GoTo TakeApartSIDRecordError
		TakeApartSIDRecord = False

		'UPGRADE_WARNING: Replace has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEDAF088CC7"'
		sRecord = Replace(sRecord, "~", "")
        asSplit = Split(sRecord, Chr(42))
        	For i = 0 To UBound(asSplit)
			Select Case i
				Case 1
					msServerId = asSplit(i)
			End Select
		Next
		TakeApartSIDRecord = True

TakeApartSIDRecordExit:
		'UPGRADE_NOTE: Object asSplit may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        asSplit = Nothing
		mcMisc.ReRaiseError()
		Exit Function
TakeApartSIDRecordError:
		TakeApartSIDRecord = False
		mcMisc.MMErrorMsg(Err, TypeName(Me), "TakeApartSIDRecord")
		GoTo TakeApartSIDRecordExit
	End Function
	''' <summary>
	''' Splits a name record into its elements. The values are then routed by the current
	''' miHierarchicalLevelMode, either into payer or requester class fields or into an entity in
	''' mcolViewReferral.
	''' </summary>
	Private Function TakeApartNM1Record(ByRef sRecord As String, ByRef lError As Integer) As Boolean
		Dim asSplit() As String
		Dim insEntitySeg As MITAREXEntitySegments
		Dim i As Short
		Dim sEntityIdentifier As String = String.Empty
		Dim sEntityTypeQualifier As String = String.Empty
		Dim sLastNameOrOrganizationName, sFirstName As String
		Dim sIdentificationCode As String = String.Empty
		sLastNameOrOrganizationName = String.Empty
		sFirstName = String.Empty
		Dim sNameSuffix As String = String.Empty
		Dim sIdentifierQualifier As String = String.Empty
		Dim sMiddleName As String = String.Empty

		On Error GoTo TakeApartNM1RecordError

		'UPGRADE_WARNING: Replace has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEDAF088CC7"'
		sRecord = Replace(sRecord, "~", vbNullString)
        ' Example: "NM1*A*B*LAST*FIRST*MID**SFX*Q*ID" gives sEntityIdentifier "A",
        ' sEntityTypeQualifier "B", name parts from elements 3 to 5, suffix "SFX", qualifier "Q"
        ' and code "ID". Elements 6, 10 and 11 are matched but discarded.
        asSplit = Split(sRecord, Chr(42))
        	For i = 0 To UBound(asSplit)
			Select Case i
				Case 0
				Case 1
					sEntityIdentifier = asSplit(i)
				Case 2
					sEntityTypeQualifier = asSplit(i)
				Case 3
					sLastNameOrOrganizationName = asSplit(i)
				Case 4
					sFirstName = asSplit(i)
				Case 5
					sMiddleName = asSplit(i)
				Case 6
				Case 7
					sNameSuffix = asSplit(i)
				Case 8
					sIdentifierQualifier = asSplit(i)
				Case 9
					sIdentificationCode = asSplit(i)
				Case 10
				Case 11
			End Select
		Next
		' Counts every name record processed, whatever the mode, including modes the Select below
		' does not handle. Modes 3, 6 and 7 copy this count into the entity's Level.
		miNameLevel = miNameLevel + 1

		' Modes 1 and 2 write only class fields. Modes 3 and 4 overwrite the last existing entity.
		' Modes 6 and 7 create and append a new one. A mode with no Case here stores nothing, but
		' the name level has still been incremented.
		Select Case miHierarchicalLevelMode
			Case 1
				msPayerName = sLastNameOrOrganizationName
				msPayerIdDefinition = GetBenefitEntityIdentificationType(sIdentifierQualifier)
				msPayerIdQualifier = sIdentifierQualifier
				msPayerId = sIdentificationCode
			Case 2
				msRequesterName = sLastNameOrOrganizationName
				msRequesterFirstName = sFirstName
				msRequesterMiddleName = sMiddleName

				msRequesterIdDefinition = GetBenefitEntityIdentificationType(sIdentifierQualifier)
				msRequesterIdQualifier = sIdentifierQualifier
				msRequesterId = sIdentificationCode
			Case 3
				'The providers all the same - the entity name may change though
				insEntitySeg = mcolViewReferral.Item(mcolViewReferral.Count)
				insEntitySeg.Level = CStr(miNameLevel)

				insEntitySeg.Name = sLastNameOrOrganizationName
				insEntitySeg.FirstName = sFirstName
				insEntitySeg.MiddleName = sMiddleName

				insEntitySeg.IdentificationCodeDefinition = GetBenefitEntityIdentificationType(sIdentifierQualifier)
				insEntitySeg.IdentificationCodeQualifier = sIdentifierQualifier
				insEntitySeg.IdentificationCode = sIdentificationCode

			Case 4
				insEntitySeg = mcolViewReferral.Item(mcolViewReferral.Count)
				insEntitySeg.Name = sLastNameOrOrganizationName
				insEntitySeg.FirstName = sFirstName
				insEntitySeg.MiddleName = sMiddleName

				insEntitySeg.IdentificationCodeDefinition = GetBenefitEntityIdentificationType(sIdentifierQualifier)
				insEntitySeg.IdentificationCodeQualifier = sIdentifierQualifier
				insEntitySeg.IdentificationCode = sIdentificationCode

			Case 5


				insEntitySeg = New MITAREXEntitySegments
				insEntitySeg.Name = sLastNameOrOrganizationName
				insEntitySeg.EntityType = GetEntityType(sEntityIdentifier)
				insEntitySeg.FirstName = sFirstName
				insEntitySeg.MiddleName = sMiddleName
				insEntitySeg.IdentificationCodeDefinition = GetBenefitEntityIdentificationType(sIdentifierQualifier)
				insEntitySeg.IdentificationCodeQualifier = sIdentifierQualifier
				insEntitySeg.IdentificationCode = sIdentificationCode

			' Builds a new entity stamped with the current mode and name level, then appends it.
			' That makes it the target of later HSD, MSG, DMG, DTP, TRN, SV1 and SV2 records.
			Case 7
				insEntitySeg = New MITAREXEntitySegments
				insEntitySeg.Level += 1
				insEntitySeg.HierarchicalLevel = CStr(miHierarchicalLevelMode)
				insEntitySeg.Level = CStr(miNameLevel)

				insEntitySeg.EntityType = GetEntityType(sEntityIdentifier)
				insEntitySeg.Name = sLastNameOrOrganizationName
				insEntitySeg.FirstName = sFirstName
				insEntitySeg.MiddleName = sMiddleName

				insEntitySeg.IdentificationCodeDefinition = GetBenefitEntityIdentificationType(sIdentifierQualifier)
				insEntitySeg.IdentificationCodeQualifier = sIdentifierQualifier
				insEntitySeg.IdentificationCode = sIdentificationCode
				mcolViewReferral.Add(insEntitySeg)
			' Identical to mode 7: a new entity is appended. The mode number in HierarchicalLevel
			' is what lets DTP choose its mode 6 qualifier list.
			Case 6
				insEntitySeg = New MITAREXEntitySegments
                insEntitySeg.Level += 1
                insEntitySeg.HierarchicalLevel = CStr(miHierarchicalLevelMode)
                insEntitySeg.Level = CStr(miNameLevel)

                insEntitySeg.EntityType = GetEntityType(sEntityIdentifier)
                insEntitySeg.Name = sLastNameOrOrganizationName
                insEntitySeg.FirstName = sFirstName
                insEntitySeg.MiddleName = sMiddleName

                insEntitySeg.IdentificationCodeDefinition = GetBenefitEntityIdentificationType(sIdentifierQualifier)
                insEntitySeg.IdentificationCodeQualifier = sIdentifierQualifier
                insEntitySeg.IdentificationCode = sIdentificationCode
                mcolViewReferral.Add(insEntitySeg)
		End Select
		' Reached only when the field mapping and any collection access succeeded.
		TakeApartNM1Record = True


TakeApartNM1RecordExit:
		'UPGRADE_NOTE: Object insEntitySeg may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        insEntitySeg = Nothing
		mcMisc.ReRaiseError()
		Exit Function
TakeApartNM1RecordError:
		TakeApartNM1Record = False
		mcMisc.MMErrorMsg(Err, TypeName(Me), "TakeApartNM1Record")
		GoTo TakeApartNM1RecordExit
	End Function

	''' <summary>
	''' Copies elements 1 to 8 into the HSD_ properties of the last entity. HSD_Found is set before
	''' the loop, so it is already True even if a later element assignment fails.
	''' </summary>
	Private Function TakeApartHSDRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
		Dim asSplit() As String
		' Declared As Object, so with Option Strict Off the HSD_ members are resolved at run time
		' rather than checked when compiling.
		Dim insEntitySeg As Object
		Dim i As Short

		On Error GoTo TakeApartHSDRecordError
		'UPGRADE_WARNING: Replace has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEDAF088CC7"'
        asSplit = Split(Replace(sRecord, "~", vbNullString), Chr(42))
        ' The tilde-stripped copy is used only for the split, so the caller's sRecord is left
        ' unchanged.
        insEntitySeg = mcolViewReferral.Item(mcolViewReferral.Count)
        With insEntitySeg
			.HSD_Found = True
			For i = 0 To UBound(asSplit)
				Select Case i
					Case 1
						.HSD_QuantityQualifier = asSplit(i)
					Case 2
						.HSD_Quantity = asSplit(i)
					Case 3
						.HSD_BasisForMeasurement = asSplit(i)
					Case 4
						.HSD_SelectionModulus = asSplit(i)
					Case 5
						.HSD_TimePeriodQualifier = asSplit(i)
					Case 6
						.HSD_NumberOfPeriods = asSplit(i)
					Case 7
						.HSD_CalenderPatternCode = asSplit(i)
					Case 8
						.HSD_TimePatternCode = asSplit(i)
				End Select
			Next
		End With
		TakeApartHSDRecord = True

TakeApartHSDRecordExit:
		'UPGRADE_NOTE: Object insEntitySeg may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        insEntitySeg = Nothing
		mcMisc.ReRaiseError()
		Exit Function
TakeApartHSDRecordError:
		TakeApartHSDRecord = False
		mcMisc.MMErrorMsg(Err, TypeName(Me), "TakeApartHSDRecord")
		GoTo TakeApartHSDRecordExit
	End Function
	''' <summary>
	''' Puts element 1 into the Message of the last entity in mcolViewReferral. A later MSG record
	''' for the same entity replaces it.
	''' </summary>
	Private Function TakeApartMSGRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
		Dim i As Short
		Dim asSplit() As String
		Dim insEntitySeg As MITAREXEntitySegments
		On Error GoTo TakeApartMSGRecordError
		'UPGRADE_WARNING: Replace has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEDAF088CC7"'
        asSplit = Split(Replace(sRecord, "~", vbNullString), Chr(42))
        insEntitySeg = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXEntitySegments)
        For i = 0 To UBound(asSplit)
			Select Case i
				Case 1
					insEntitySeg.Message = asSplit(i)
			End Select
		Next
		TakeApartMSGRecord = True

TakeApartMSGRecordExit:
		'UPGRADE_NOTE: Object insEntitySeg may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        insEntitySeg = Nothing
		mcMisc.ReRaiseError()
		Exit Function
TakeApartMSGRecordError:
		TakeApartMSGRecord = False
		mcMisc.MMErrorMsg(Err, TypeName(Me), "TakeApartMSGRecord")
		GoTo TakeApartMSGRecordExit
	End Function

	''' <summary>
	''' Element 1 is skipped and element 2 is stored as the date of birth as it stands, with no
	''' parsing or format check. Element 3 is stored as the gender.
	''' </summary>
	Private Function TakeApartDMGRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
		Dim asSplit() As String
		Dim insEntitySeg As MITAREXEntitySegments
		Dim i As Short
		Dim sDateOfBirthType As String = String.Empty
		Dim sDateOfBirth As String = String.Empty
		Dim sGender As String = String.Empty
		On Error GoTo TakeApartDMGRecordError

		'UPGRADE_WARNING: Replace has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEDAF088CC7"'
		sRecord = Replace(sRecord, "~", "")
        asSplit = Split(sRecord, Chr(42))
        	For i = 0 To UBound(asSplit)
			Select Case i
				Case 1

				Case 2
					sDateOfBirth = asSplit(i)
				Case 3
					sGender = asSplit(i)
			End Select
		Next
		' The entity is looked up only after parsing, so if the collection is empty, the error is
		' raised here instead of before the split.
		insEntitySeg = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXEntitySegments)
		insEntitySeg.DateOfBirth = sDateOfBirth
		insEntitySeg.Gender = sGender
		TakeApartDMGRecord = True

TakeApartDMGRecordExit:
		'UPGRADE_NOTE: Object asSplit may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        asSplit = Nothing
		'UPGRADE_NOTE: Object insEntitySeg may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		insEntitySeg = Nothing
		mcMisc.ReRaiseError()
		Exit Function
TakeApartDMGRecordError:
		TakeApartDMGRecord = False
		mcMisc.MMErrorMsg(Err, TypeName(Me), "TakeApartDMGRecord")
		GoTo TakeApartDMGRecordExit
	End Function

	''' <summary>
	''' Assigns a date element to a named date property of the last entity. Which qualifiers are
	''' recognized depends on miHierarchicalLevelMode. Every date is also logged into
	''' mcolBenefitDate.
	''' </summary>
	Private Function TakeApartDTPRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
		Dim asSplit() As String
		Dim insEntitySeg As MITAREXEntitySegments
		Dim i As Short
		Dim sDateTimeQualifier As String = String.Empty
		Dim sDateTimePeriodFormatQualifier As String = String.Empty
		Dim sDateTimePeriod As String = String.Empty
		On Error GoTo TakeApartDTPRecordError
		' The result is set True before any parsing and is only reset to False by the error
		' handler.
		TakeApartDTPRecord = True

		'UPGRADE_WARNING: Replace has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEDAF088CC7"'
        asSplit = Split(Replace(sRecord, "~", ""), Chr(42))
        	For i = 0 To UBound(asSplit)
			Select Case i
				Case 1
					sDateTimeQualifier = asSplit(i)
				Case 2
					sDateTimePeriodFormatQualifier = asSplit(i)
				Case 3
					sDateTimePeriod = asSplit(i)
			End Select
		Next
		insEntitySeg = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXEntitySegments)
		insEntitySeg.DTP_Found = True

		' The same qualifier can be accepted in one mode and ignored in another. For example,
		' "472" sets ServiceDate only in mode 6, and "439" is ignored in mode 6. In modes with no
		' Case here, nothing is stored on the entity.
		Select Case miHierarchicalLevelMode
			Case 3, 4
				Select Case sDateTimeQualifier
					Case "439"
						insEntitySeg.AccidentDate = sDateTimePeriod
					Case "484"
						insEntitySeg.LastMenstrualDate = sDateTimePeriod
					Case "ABC"
						insEntitySeg.EstimatedBirthDate = sDateTimePeriod
					Case "431"
						insEntitySeg.OnsetOfIllnessDate = sDateTimePeriod
				End Select
			Case 7
				Select Case sDateTimeQualifier
					Case "439"
						insEntitySeg.AccidentDate = sDateTimePeriod
					Case "484"
						insEntitySeg.LastMenstrualDate = sDateTimePeriod
					Case "ABC"
						insEntitySeg.EstimatedBirthDate = sDateTimePeriod
					Case "431"
						insEntitySeg.OnsetOfIllnessDate = sDateTimePeriod
					Case "AAH"
						insEntitySeg.EventDate = sDateTimePeriod
					Case "435"
						insEntitySeg.AdmissionDate = sDateTimePeriod
					Case "096"
						insEntitySeg.DischargeDate = sDateTimePeriod
					Case "102"
						insEntitySeg.CertificationIssueDate = sDateTimePeriod
					Case "036"
						insEntitySeg.CertificationExpirationDate = sDateTimePeriod
					Case "007"
						insEntitySeg.CertificationEffectiveDate = sDateTimePeriod
					Case "881"
						insEntitySeg.ServicesReviewRequestDate = sDateTimePeriod
				End Select
			Case 6
				Select Case sDateTimeQualifier
					Case "472"
						insEntitySeg.ServiceDate = sDateTimePeriod
					Case "435"
						insEntitySeg.AdmissionDate = sDateTimePeriod
					Case "096"
						insEntitySeg.DischargeDate = sDateTimePeriod
					Case "456"
						insEntitySeg.SurgeryDate = sDateTimePeriod
					Case "102"
						insEntitySeg.CertificationIssueDate = sDateTimePeriod
					Case "036"
						insEntitySeg.CertificationExpirationDate = sDateTimePeriod
					Case "007"
						insEntitySeg.CertificationEffectiveDate = sDateTimePeriod
					Case "881"
						insEntitySeg.ServicesReviewRequestDate = sDateTimePeriod
				End Select
		End Select
		insEntitySeg = Nothing

		' mcolBenefitDate is created on first use, so it persists across calls and grows with
		' every DTP record.
		If mcolBenefitDate Is Nothing Then
			mcolBenefitDate = New Collection
		End If
		' Every date is appended, including ones the Select ignored. For example, elements "X",
		' "F" and "20" are stored as "X|F|20". Empty elements produce empty parts between the
		' pipes.
		mcolBenefitDate.Add(sDateTimeQualifier & "|" & sDateTimePeriodFormatQualifier & "|" & sDateTimePeriod)

TakeApartDTPRecordExit:
		'UPGRADE_NOTE: Object asSplit may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        asSplit = Nothing
		'UPGRADE_NOTE: Object insEntitySeg may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		insEntitySeg = Nothing
		mcMisc.ReRaiseError()
		Exit Function
TakeApartDTPRecordError:
		TakeApartDTPRecord = False
		mcMisc.MMErrorMsg(Err, TypeName(Me), "TakeApartDTPRecord")
		GoTo TakeApartDTPRecordExit
	End Function

	''' <summary>
	''' Adds one trace entry to the last entity's trace properties, using TraceCount as the slot to
	''' fill.
	''' </summary>
	Private Function TakeApartTRNRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
		Dim asSplit() As String
		Dim insEntitySeg As MITAREXEntitySegments
		Dim i As Short
		Dim sReferralCertTranActionType As String = String.Empty
		Dim sRefIdentification2 As String = String.Empty
		Dim sOrigCompanyId As String = String.Empty
		Dim sRefIdentification1 As String = String.Empty
		Dim sRefIdentification As String = String.Empty
		On Error GoTo TakeApartTRNRecordError
		'UPGRADE_WARNING: Replace has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEDAF088CC7"'
        asSplit = Split(Replace(sRecord, "~", ""), Chr(42))
        	For i = 0 To UBound(asSplit)
			Select Case i
				Case 1
					sReferralCertTranActionType = asSplit(i)
				Case 2
					sRefIdentification1 = asSplit(i)
				Case 3
					sOrigCompanyId = asSplit(i)
				Case 4
					sRefIdentification2 = asSplit(i)
			End Select
		Next
		insEntitySeg = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXEntitySegments)
		insEntitySeg.TRN_Found = True
		' All four values go into the same slot, TraceCount, which keeps the four trace properties
		' aligned by index.
		insEntitySeg.TraceTypeCode(insEntitySeg.TraceCount) = sReferralCertTranActionType
		insEntitySeg.TraceRefIdentification1(insEntitySeg.TraceCount) = sRefIdentification1
		insEntitySeg.TraceOrigCompany(insEntitySeg.TraceCount) = sOrigCompanyId
		insEntitySeg.TraceRefIdentification2(insEntitySeg.TraceCount) = sRefIdentification2
		' Moves to the next slot so repeated TRN records append. For example, two records on one
		' entity fill slots 0 and 1 if TraceCount starts at 0.
		insEntitySeg.TraceCount += 1
		TakeApartTRNRecord = True

TakeApartTRNRecordExit:
		'UPGRADE_NOTE: Object insEntitySeg may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        insEntitySeg = Nothing
		'UPGRADE_NOTE: Object asSplit may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		asSplit = Nothing
		mcMisc.ReRaiseError()
		Exit Function
TakeApartTRNRecordError:
		TakeApartTRNRecord = False
		mcMisc.MMErrorMsg(Err, TypeName(Me), "TakeApartTRNRecord")
		GoTo TakeApartTRNRecordExit
	End Function
	''' <summary>
	''' Maps a professional service line onto the last entity. Element 1 is a colon-separated
	''' composite, and elements 2, 3, 4, 11 and 21 are single values.
	''' </summary>
	Private Function TakeApartSV1Record(ByRef sRecord As String, ByRef lError As Integer) As Boolean
		Dim asSplit(), asSplitHCPCS() As String
		Dim insEntitySeg As MITAREXEntitySegments = Nothing
		Dim i, j As Short
		' Errors jump straight to the exit label without calling MMErrorMsg. In that case the
		' result keeps its default False and SV1_Found is not set.
		On Error GoTo TakeApartSV1RecordExit
		asSplit = Split(Replace(sRecord, "~", vbNullString), Chr(42))
		insEntitySeg = mcolViewReferral.Item(mcolViewReferral.Count)
		For i = 0 To UBound(asSplit)
			Select Case i
				Case 1
					' Sub-element 0 is translated with GetProductIdType, and sub-elements 1 to 7
					' are stored as they stand. For example, "A:B:C" sets the qualifier from "A",
					' SV1_Product "B" and SV1_Product_Modifier1 "C", and leaves the rest
					' unchanged.
					asSplitHCPCS = Split(asSplit(i), ":")
					For j = 0 To UBound(asSplitHCPCS)
						Select Case j
							Case 0
								insEntitySeg.SV1_ProductQualifier = GetProductIdType(asSplitHCPCS(j))
							Case 1
								insEntitySeg.SV1_Product = asSplitHCPCS(j)
							Case 2
								insEntitySeg.SV1_Product_Modifier1 = asSplitHCPCS(j)
							Case 3
								insEntitySeg.SV1_Product_Modifier2 = asSplitHCPCS(j)
							Case 4
								insEntitySeg.SV1_Product_Modifier3 = asSplitHCPCS(j)
							Case 5
								insEntitySeg.SV1_Product_Modifier4 = asSplitHCPCS(j)
							Case 6
								insEntitySeg.SV1_Description = asSplitHCPCS(j)
							Case 7
								insEntitySeg.SV1_ProductID = asSplitHCPCS(j)
						End Select
					Next
				Case 2
					insEntitySeg.SV1_Monetary_Amt = asSplit(i)
				Case 3
					' The unit code is translated by GetNDCUnitOfMeasure, while the amount and
					' quantity are stored as raw text.
					insEntitySeg.SV1_Unit = GetNDCUnitOfMeasure(asSplit(i))
				Case 4
					insEntitySeg.SV1_Quantity = asSplit(i)
				Case 11
					insEntitySeg.SV1_ConditionCode = asSplit(i)
				Case 21
					insEntitySeg.SV1_LevelOfCare = GetSV1LevelOfCare(asSplit(i))
			End Select
		Next
		' Set only after every element has been mapped without error.
		insEntitySeg.SV1_Found = True
		TakeApartSV1Record = True

TakeApartSV1RecordExit:
		mcMisc.ReRaiseError()
		'UPGRADE_NOTE: Object insEntitySeg may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		insEntitySeg = Nothing
	End Function
	''' <summary>
	''' Maps an institutional service line onto the last entity. Element 1 is the product, element 2
	''' is a colon-separated composite, elements 3 to 6 hold amount, unit, quantity and rate, and
	''' element 10 holds level of care.
	''' </summary>
	Private Function TakeApartSV2Record(ByRef sRecord As String, ByRef lError As Integer) As Boolean
		Dim asSplit(), asSplitHCPCS() As String
		Dim insEntitySeg As MITAREXEntitySegments = Nothing
		Dim i, j As Short
		On Error GoTo TakeApartSV2RecordExit
		asSplit = Split(Replace(sRecord, "~", vbNullString), Chr(42))
		insEntitySeg = mcolViewReferral.Item(mcolViewReferral.Count)
		For i = 0 To UBound(asSplit)
			Select Case i
				Case 1
					insEntitySeg.SV2_Product = asSplit(i)
				Case 2
					' Unlike SV1, sub-element 1 goes to SV2_ProductID and sub-element 7 goes to
					' SV2_ProductID2, because element 1 already supplied SV2_Product.
					asSplitHCPCS = Split(asSplit(i), ":")
					For j = 0 To UBound(asSplitHCPCS)
						Select Case j
							Case 0
								insEntitySeg.SV2_ProductQualifier = GetProductIdType(asSplitHCPCS(j))
							Case 1
								insEntitySeg.SV2_ProductID = asSplitHCPCS(j)
							Case 2
								insEntitySeg.SV2_Product_Modifier1 = asSplitHCPCS(j)
							Case 3
								insEntitySeg.SV2_Product_Modifier2 = asSplitHCPCS(j)
							Case 4
								insEntitySeg.SV2_Product_Modifier3 = asSplitHCPCS(j)
							Case 5
								insEntitySeg.SV2_Product_Modifier4 = asSplitHCPCS(j)
							Case 6
								insEntitySeg.SV2_Description = asSplitHCPCS(j)
							Case 7
								insEntitySeg.SV2_ProductID2 = asSplitHCPCS(j)
						End Select
					Next
				Case 3
					insEntitySeg.SV2_Monetary_Amt = asSplit(i)
				Case 4
					insEntitySeg.SV2_Unit = GetNDCUnitOfMeasure(asSplit(i))
				Case 5
					insEntitySeg.SV2_Quantity = asSplit(i)
				Case 6
					insEntitySeg.SV2_UnitRate = asSplit(i)
				Case 10
					' Reuses the SV1 level-of-care translation, applied here to element 10 instead
					' of element 21.
					insEntitySeg.SV2_LevelOfCare = GetSV1LevelOfCare(asSplit(i))
			End Select
		Next
		insEntitySeg.SV2_Found = True
		TakeApartSV2Record = True

TakeApartSV2RecordExit:
		mcMisc.ReRaiseError()
		'UPGRADE_NOTE: Object insEntitySeg may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		insEntitySeg = Nothing
	End Function

End Class
