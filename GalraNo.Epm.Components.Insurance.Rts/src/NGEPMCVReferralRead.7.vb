' Builds the HI segment text for one of four nested loop levels of the first referral transaction
' in the response batch. The caller's cLoop picks the level, and the class-level indexes mi2000C,
' mi2000D, mi2000E, mi2000F and mi2000G pick the item within each level, so they must already
' point at the current item. Each of the twelve health care code information composites is
' flattened into one colon-separated string. If at least one slot has text, the whole array goes
' to CreateResponseString with the tag "HI". Every exit, normal or after an error, runs the
' cleanup that clears the array and calls mcMisc.ReRaiseError.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Drawing.RectangleF
Imports System.Drawing.Pen
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc


Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.RT.TransactionsObject.CodeMasters

Partial Friend Class NGEPMCVReferralRead
	Inherits NGEPMBase
#Region "*** EDIT MEMBER ENUMS, TYPES, AND STRUCTURES HERE "
#End Region

	''' <summary>
	''' Load the HI segment into the ResponseString variable
	''' </summary>
	Private Sub LoadHISegment(Optional ByRef cLoop As eCurrentLoop = 0)
		' Thirteen slots, indexes 0 to 12; slot N holds composite N, so slot 0 is never written
		' here. Slots that are not assigned stay Nothing, and Len treats Nothing as length 0 in
		' the final test.
		Dim laValue(12) As String

		' Any failure jumps to ERROR_HANDLER, which logs and then falls through the same cleanup
		' as the normal path. Examples are a cast failure, an index out of range in one of the
		' Item lookups, or an error raised by CreateResponseString.
		On Error GoTo ERROR_HANDLER
		' A cLoop value matching none of the four cases runs no branch. Every slot then stays
		' empty, and no response string is created.
		Select Case cLoop
			' Subscriber-level HI: only mi2000C is used to choose the item.
			Case eCurrentLoop.e2000C
				' Item(1) always reads the first batch entry. CType throws if that entry's
				' Transaction is not a ReferralTransaction, which sends control to ERROR_HANDLER.
				With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, GalraNo.RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).HI
					' Each composite is written only when its industry code has text. An empty
					' composite leaves its slot empty rather than holding a lone qualifier.
					If Len(.HealthCareCodeInformation1.IndustryCode) > 0 Then
						' Fields are added left to right, and each one requires the one before it.
						' With qualifier Q, code C, format F and period P the slot becomes
						' "Q:C:F:P". With format empty the slot is "Q:C" even if a period is
						' present.
						laValue(1) = .HealthCareCodeInformation1.CodeListQualifierCode & ":" & .HealthCareCodeInformation1.IndustryCode
						If Len(.HealthCareCodeInformation1.DateTimePeriodFormatQualifier) > 0 Then
							laValue(1) = laValue(1) & ":" & .HealthCareCodeInformation1.DateTimePeriodFormatQualifier
							' The period is appended only when a format qualifier was already
							' appended, so a value never appears without the qualifier that
							' describes it.
							If Len(.HealthCareCodeInformation1.DateTimePeriod) > 0 Then
								laValue(1) = laValue(1) & ":" & .HealthCareCodeInformation1.DateTimePeriod
							End If
						End If
					End If

					' Composites 2 through 12 repeat the same pattern, each writing only its own
					' slot. One empty composite does not stop later ones from being filled, so the
					' array can have gaps such as slots 1 and 3 set with slot 2 empty.
					If Len(.HealthCareCodeInformation2.IndustryCode) > 0 Then
						laValue(2) = .HealthCareCodeInformation2.CodeListQualifierCode & ":" & .HealthCareCodeInformation2.IndustryCode
						If Len(.HealthCareCodeInformation2.DateTimePeriodFormatQualifier) > 0 Then
							laValue(2) = laValue(2) & ":" & .HealthCareCodeInformation2.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation2.DateTimePeriod) > 0 Then
								laValue(2) = laValue(2) & ":" & .HealthCareCodeInformation2.DateTimePeriod
							End If
						End If
					End If

					If Len(.HealthCareCodeInformation3.IndustryCode) > 0 Then
						laValue(3) = .HealthCareCodeInformation3.CodeListQualifierCode & ":" & .HealthCareCodeInformation3.IndustryCode
						If Len(.HealthCareCodeInformation3.DateTimePeriodFormatQualifier) > 0 Then
							laValue(3) = laValue(3) & ":" & .HealthCareCodeInformation3.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation3.DateTimePeriod) > 0 Then
								laValue(3) = laValue(3) & ":" & .HealthCareCodeInformation3.DateTimePeriod
							End If
						End If
					End If

					If Len(.HealthCareCodeInformation4.IndustryCode) > 0 Then
						laValue(4) = .HealthCareCodeInformation4.CodeListQualifierCode & ":" & .HealthCareCodeInformation4.IndustryCode
						If Len(.HealthCareCodeInformation4.DateTimePeriodFormatQualifier) > 0 Then
							laValue(4) = laValue(4) & ":" & .HealthCareCodeInformation4.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation4.DateTimePeriod) > 0 Then
								laValue(4) = laValue(4) & ":" & .HealthCareCodeInformation4.DateTimePeriod
							End If
						End If
					End If

					If Len(.HealthCareCodeInformation5.IndustryCode) > 0 Then
						laValue(5) = .HealthCareCodeInformation5.CodeListQualifierCode & ":" & .HealthCareCodeInformation5.IndustryCode
						If Len(.HealthCareCodeInformation5.DateTimePeriodFormatQualifier) > 0 Then
							laValue(5) = laValue(5) & ":" & .HealthCareCodeInformation5.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation5.DateTimePeriod) > 0 Then
								laValue(5) = laValue(5) & ":" & .HealthCareCodeInformation5.DateTimePeriod
							End If
						End If
					End If

					If Len(.HealthCareCodeInformation6.IndustryCode) > 0 Then
						laValue(6) = .HealthCareCodeInformation6.CodeListQualifierCode & ":" & .HealthCareCodeInformation6.IndustryCode
						If Len(.HealthCareCodeInformation6.DateTimePeriodFormatQualifier) > 0 Then
							laValue(6) = laValue(6) & ":" & .HealthCareCodeInformation6.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation6.DateTimePeriod) > 0 Then
								laValue(6) = laValue(6) & ":" & .HealthCareCodeInformation6.DateTimePeriod
							End If
						End If
					End If

					If Len(.HealthCareCodeInformation7.IndustryCode) > 0 Then
						laValue(7) = .HealthCareCodeInformation7.CodeListQualifierCode & ":" & .HealthCareCodeInformation7.IndustryCode
						If Len(.HealthCareCodeInformation7.DateTimePeriodFormatQualifier) > 0 Then
							laValue(7) = laValue(7) & ":" & .HealthCareCodeInformation7.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation7.DateTimePeriod) > 0 Then
								laValue(7) = laValue(7) & ":" & .HealthCareCodeInformation7.DateTimePeriod
							End If
						End If
					End If

					If Len(.HealthCareCodeInformation8.IndustryCode) > 0 Then
						laValue(8) = .HealthCareCodeInformation8.CodeListQualifierCode & ":" & .HealthCareCodeInformation8.IndustryCode
						If Len(.HealthCareCodeInformation8.DateTimePeriodFormatQualifier) > 0 Then
							laValue(8) = laValue(8) & ":" & .HealthCareCodeInformation8.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation8.DateTimePeriod) > 0 Then
								laValue(8) = laValue(8) & ":" & .HealthCareCodeInformation8.DateTimePeriod
							End If
						End If
					End If

					If Len(.HealthCareCodeInformation9.IndustryCode) > 0 Then
						laValue(9) = .HealthCareCodeInformation9.CodeListQualifierCode & ":" & .HealthCareCodeInformation9.IndustryCode
						If Len(.HealthCareCodeInformation9.DateTimePeriodFormatQualifier) > 0 Then
							laValue(9) = laValue(9) & ":" & .HealthCareCodeInformation9.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation9.DateTimePeriod) > 0 Then
								laValue(9) = laValue(9) & ":" & .HealthCareCodeInformation9.DateTimePeriod
							End If
						End If
					End If

					If Len(.HealthCareCodeInformation10.IndustryCode) > 0 Then
						laValue(10) = .HealthCareCodeInformation10.CodeListQualifierCode & ":" & .HealthCareCodeInformation10.IndustryCode
						If Len(.HealthCareCodeInformation10.DateTimePeriodFormatQualifier) > 0 Then
							laValue(10) = laValue(10) & ":" & .HealthCareCodeInformation10.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation10.DateTimePeriod) > 0 Then
								laValue(10) = laValue(10) & ":" & .HealthCareCodeInformation10.DateTimePeriod
							End If
						End If
					End If

					If Len(.HealthCareCodeInformation11.IndustryCode) > 0 Then
						laValue(11) = .HealthCareCodeInformation11.CodeListQualifierCode & ":" & .HealthCareCodeInformation11.IndustryCode
						If Len(.HealthCareCodeInformation11.DateTimePeriodFormatQualifier) > 0 Then
							laValue(11) = laValue(11) & ":" & .HealthCareCodeInformation11.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation11.DateTimePeriod) > 0 Then
								laValue(11) = laValue(11) & ":" & .HealthCareCodeInformation11.DateTimePeriod
							End If
						End If
					End If

					' The twelfth composite fills the last slot, laValue(12), which is the upper
					' bound of the array.
					If Len(.HealthCareCodeInformation12.IndustryCode) > 0 Then
						laValue(12) = .HealthCareCodeInformation12.CodeListQualifierCode & ":" & .HealthCareCodeInformation12.IndustryCode
						If Len(.HealthCareCodeInformation12.DateTimePeriodFormatQualifier) > 0 Then
							laValue(12) = laValue(12) & ":" & .HealthCareCodeInformation12.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation12.DateTimePeriod) > 0 Then
								laValue(12) = laValue(12) & ":" & .HealthCareCodeInformation12.DateTimePeriod
							End If
						End If
					End If
				End With

			' The 2000D level sits under the current 2000C item, so both mi2000C and mi2000D must
			' be valid indexes here.
			Case eCurrentLoop.e2000D
				' Same first batch entry and cast as the 2000C branch. The path continues through
				' Loop_2000D.Item(mi2000D) before reaching HI.
				With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, GalraNo.RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000D.Item(mi2000D).HI
					' In this branch the qualifier code is stored before the industry code is
					' checked. If the qualifier has text and the code is empty, the slot holds
					' just the qualifier, for example "Q", and counts as non-empty in the final
					' test.
					laValue(1) = .HealthCareCodeInformation1.CodeListQualifierCode
					' When the industry code has text the result matches the other branches.
					' Qualifier Q and code C give "Q:C", extended with format and period under the
					' same chained rules.
					If Len(.HealthCareCodeInformation1.IndustryCode) > 0 Then
						laValue(1) = laValue(1) & ":" & .HealthCareCodeInformation1.IndustryCode
						If Len(.HealthCareCodeInformation1.DateTimePeriodFormatQualifier) > 0 Then
							laValue(1) = laValue(1) & ":" & .HealthCareCodeInformation1.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation1.DateTimePeriod) > 0 Then
								laValue(1) = laValue(1) & ":" & .HealthCareCodeInformation1.DateTimePeriod
							End If
						End If
					End If

					' Slots 2 through 12 in this branch all follow the qualifier-first pattern, so
					' each one is non-empty whenever its qualifier has text.
					laValue(2) = .HealthCareCodeInformation2.CodeListQualifierCode
					If Len(.HealthCareCodeInformation2.IndustryCode) > 0 Then
						laValue(2) = laValue(2) & ":" & .HealthCareCodeInformation2.IndustryCode
						If Len(.HealthCareCodeInformation2.DateTimePeriodFormatQualifier) > 0 Then
							laValue(2) = laValue(2) & ":" & .HealthCareCodeInformation2.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation2.DateTimePeriod) > 0 Then
								laValue(2) = laValue(2) & ":" & .HealthCareCodeInformation2.DateTimePeriod
							End If
						End If
					End If

					laValue(3) = .HealthCareCodeInformation3.CodeListQualifierCode
					If Len(.HealthCareCodeInformation3.IndustryCode) > 0 Then
						laValue(3) = laValue(3) & ":" & .HealthCareCodeInformation3.IndustryCode
						If Len(.HealthCareCodeInformation3.DateTimePeriodFormatQualifier) > 0 Then
							laValue(3) = laValue(3) & ":" & .HealthCareCodeInformation3.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation3.DateTimePeriod) > 0 Then
								laValue(3) = laValue(3) & ":" & .HealthCareCodeInformation3.DateTimePeriod
							End If
						End If
					End If

					laValue(4) = .HealthCareCodeInformation4.CodeListQualifierCode
					If Len(.HealthCareCodeInformation4.IndustryCode) > 0 Then
						laValue(4) = laValue(4) & ":" & .HealthCareCodeInformation4.IndustryCode
						If Len(.HealthCareCodeInformation4.DateTimePeriodFormatQualifier) > 0 Then
							laValue(4) = laValue(4) & ":" & .HealthCareCodeInformation4.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation4.DateTimePeriod) > 0 Then
								laValue(4) = laValue(4) & ":" & .HealthCareCodeInformation4.DateTimePeriod
							End If
						End If
					End If

					laValue(5) = .HealthCareCodeInformation5.CodeListQualifierCode
					If Len(.HealthCareCodeInformation5.IndustryCode) > 0 Then
						laValue(5) = laValue(5) & ":" & .HealthCareCodeInformation5.IndustryCode
						If Len(.HealthCareCodeInformation5.DateTimePeriodFormatQualifier) > 0 Then
							laValue(5) = laValue(5) & ":" & .HealthCareCodeInformation5.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation5.DateTimePeriod) > 0 Then
								laValue(5) = laValue(5) & ":" & .HealthCareCodeInformation5.DateTimePeriod
							End If
						End If
					End If

					laValue(6) = .HealthCareCodeInformation6.CodeListQualifierCode
					If Len(.HealthCareCodeInformation6.IndustryCode) > 0 Then
						laValue(6) = laValue(6) & ":" & .HealthCareCodeInformation6.IndustryCode
						If Len(.HealthCareCodeInformation6.DateTimePeriodFormatQualifier) > 0 Then
							laValue(6) = laValue(6) & ":" & .HealthCareCodeInformation6.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation6.DateTimePeriod) > 0 Then
								laValue(6) = laValue(6) & ":" & .HealthCareCodeInformation6.DateTimePeriod
							End If
						End If
					End If

					laValue(7) = .HealthCareCodeInformation7.CodeListQualifierCode
					If Len(.HealthCareCodeInformation7.IndustryCode) > 0 Then
						laValue(7) = laValue(7) & ":" & .HealthCareCodeInformation7.IndustryCode
						If Len(.HealthCareCodeInformation7.DateTimePeriodFormatQualifier) > 0 Then
							laValue(7) = laValue(7) & ":" & .HealthCareCodeInformation7.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation7.DateTimePeriod) > 0 Then
								laValue(7) = laValue(7) & ":" & .HealthCareCodeInformation7.DateTimePeriod
							End If
						End If
					End If

					laValue(8) = .HealthCareCodeInformation8.CodeListQualifierCode
					If Len(.HealthCareCodeInformation8.IndustryCode) > 0 Then
						laValue(8) = laValue(8) & ":" & .HealthCareCodeInformation8.IndustryCode
						If Len(.HealthCareCodeInformation8.DateTimePeriodFormatQualifier) > 0 Then
							laValue(8) = laValue(8) & ":" & .HealthCareCodeInformation8.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation8.DateTimePeriod) > 0 Then
								laValue(8) = laValue(8) & ":" & .HealthCareCodeInformation8.DateTimePeriod
							End If
						End If
					End If

					laValue(9) = .HealthCareCodeInformation9.CodeListQualifierCode
					If Len(.HealthCareCodeInformation9.IndustryCode) > 0 Then
						laValue(9) = laValue(9) & ":" & .HealthCareCodeInformation9.IndustryCode
						If Len(.HealthCareCodeInformation9.DateTimePeriodFormatQualifier) > 0 Then
							laValue(9) = laValue(9) & ":" & .HealthCareCodeInformation9.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation9.DateTimePeriod) > 0 Then
								laValue(9) = laValue(9) & ":" & .HealthCareCodeInformation9.DateTimePeriod
							End If
						End If
					End If

					laValue(10) = .HealthCareCodeInformation10.CodeListQualifierCode
					If Len(.HealthCareCodeInformation10.IndustryCode) > 0 Then
						laValue(10) = laValue(10) & ":" & .HealthCareCodeInformation10.IndustryCode
						If Len(.HealthCareCodeInformation10.DateTimePeriodFormatQualifier) > 0 Then
							laValue(10) = laValue(10) & ":" & .HealthCareCodeInformation10.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation10.DateTimePeriod) > 0 Then
								laValue(10) = laValue(10) & ":" & .HealthCareCodeInformation10.DateTimePeriod
							End If
						End If
					End If

					laValue(11) = .HealthCareCodeInformation11.CodeListQualifierCode
					If Len(.HealthCareCodeInformation11.IndustryCode) > 0 Then
						laValue(11) = laValue(11) & ":" & .HealthCareCodeInformation11.IndustryCode
						If Len(.HealthCareCodeInformation11.DateTimePeriodFormatQualifier) > 0 Then
							laValue(11) = laValue(11) & ":" & .HealthCareCodeInformation11.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation11.DateTimePeriod) > 0 Then
								laValue(11) = laValue(11) & ":" & .HealthCareCodeInformation11.DateTimePeriod
							End If
						End If
					End If

					' Last composite of the 2000D branch. After this, any slot whose qualifier or
					' industry code had text is non-empty.
					laValue(12) = .HealthCareCodeInformation12.CodeListQualifierCode
					If Len(.HealthCareCodeInformation12.IndustryCode) > 0 Then
						laValue(12) = laValue(12) & ":" & .HealthCareCodeInformation12.IndustryCode
						If Len(.HealthCareCodeInformation12.DateTimePeriodFormatQualifier) > 0 Then
							laValue(12) = laValue(12) & ":" & .HealthCareCodeInformation12.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation12.DateTimePeriod) > 0 Then
								laValue(12) = laValue(12) & ":" & .HealthCareCodeInformation12.DateTimePeriod
							End If
						End If
					End If
				End With

			' The 2000E level is reached from the current 2000C item through mi2000E; mi2000D is
			' not used on this path.
			Case eCurrentLoop.e2000E
				' Same first batch entry and cast as the other branches, ending at
				' Loop_2000E.Item(mi2000E).HI.
				With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, GalraNo.RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).HI
					' Same as the 2000C branch: a composite with no industry code leaves its slot
					' empty.
					If Len(.HealthCareCodeInformation1.IndustryCode) > 0 Then
						laValue(1) = .HealthCareCodeInformation1.CodeListQualifierCode & ":" & .HealthCareCodeInformation1.IndustryCode
						If Len(.HealthCareCodeInformation1.DateTimePeriodFormatQualifier) > 0 Then
							laValue(1) = laValue(1) & ":" & .HealthCareCodeInformation1.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation1.DateTimePeriod) > 0 Then
								laValue(1) = laValue(1) & ":" & .HealthCareCodeInformation1.DateTimePeriod
							End If
						End If
					End If

					If Len(.HealthCareCodeInformation2.IndustryCode) > 0 Then
						laValue(2) = .HealthCareCodeInformation2.CodeListQualifierCode & ":" & .HealthCareCodeInformation2.IndustryCode
						If Len(.HealthCareCodeInformation2.DateTimePeriodFormatQualifier) > 0 Then
							laValue(2) = laValue(2) & ":" & .HealthCareCodeInformation2.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation2.DateTimePeriod) > 0 Then
								laValue(2) = laValue(2) & ":" & .HealthCareCodeInformation2.DateTimePeriod
							End If
						End If
					End If

					If Len(.HealthCareCodeInformation3.IndustryCode) > 0 Then
						laValue(3) = .HealthCareCodeInformation3.CodeListQualifierCode & ":" & .HealthCareCodeInformation3.IndustryCode
						If Len(.HealthCareCodeInformation3.DateTimePeriodFormatQualifier) > 0 Then
							laValue(3) = laValue(3) & ":" & .HealthCareCodeInformation3.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation3.DateTimePeriod) > 0 Then
								laValue(3) = laValue(3) & ":" & .HealthCareCodeInformation3.DateTimePeriod
							End If
						End If
					End If

					If Len(.HealthCareCodeInformation4.IndustryCode) > 0 Then
						laValue(4) = .HealthCareCodeInformation4.CodeListQualifierCode & ":" & .HealthCareCodeInformation4.IndustryCode
						If Len(.HealthCareCodeInformation4.DateTimePeriodFormatQualifier) > 0 Then
							laValue(4) = laValue(4) & ":" & .HealthCareCodeInformation4.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation4.DateTimePeriod) > 0 Then
								laValue(4) = laValue(4) & ":" & .HealthCareCodeInformation4.DateTimePeriod
							End If
						End If
					End If

					If Len(.HealthCareCodeInformation5.IndustryCode) > 0 Then
						laValue(5) = .HealthCareCodeInformation5.CodeListQualifierCode & ":" & .HealthCareCodeInformation5.IndustryCode
						If Len(.HealthCareCodeInformation5.DateTimePeriodFormatQualifier) > 0 Then
							laValue(5) = laValue(5) & ":" & .HealthCareCodeInformation5.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation5.DateTimePeriod) > 0 Then
								laValue(5) = laValue(5) & ":" & .HealthCareCodeInformation5.DateTimePeriod
							End If
						End If
					End If

					If Len(.HealthCareCodeInformation6.IndustryCode) > 0 Then
						laValue(6) = .HealthCareCodeInformation6.CodeListQualifierCode & ":" & .HealthCareCodeInformation6.IndustryCode
						If Len(.HealthCareCodeInformation6.DateTimePeriodFormatQualifier) > 0 Then
							laValue(6) = laValue(6) & ":" & .HealthCareCodeInformation6.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation6.DateTimePeriod) > 0 Then
								laValue(6) = laValue(6) & ":" & .HealthCareCodeInformation6.DateTimePeriod
							End If
						End If
					End If

					If Len(.HealthCareCodeInformation7.IndustryCode) > 0 Then
						laValue(7) = .HealthCareCodeInformation7.CodeListQualifierCode & ":" & .HealthCareCodeInformation7.IndustryCode
						If Len(.HealthCareCodeInformation7.DateTimePeriodFormatQualifier) > 0 Then
							laValue(7) = laValue(7) & ":" & .HealthCareCodeInformation7.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation7.DateTimePeriod) > 0 Then
								laValue(7) = laValue(7) & ":" & .HealthCareCodeInformation7.DateTimePeriod
							End If
						End If
					End If

					If Len(.HealthCareCodeInformation8.IndustryCode) > 0 Then
						laValue(8) = .HealthCareCodeInformation8.CodeListQualifierCode & ":" & .HealthCareCodeInformation8.IndustryCode
						If Len(.HealthCareCodeInformation8.DateTimePeriodFormatQualifier) > 0 Then
							laValue(8) = laValue(8) & ":" & .HealthCareCodeInformation8.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation8.DateTimePeriod) > 0 Then
								laValue(8) = laValue(8) & ":" & .HealthCareCodeInformation8.DateTimePeriod
							End If
						End If
					End If

					If Len(.HealthCareCodeInformation9.IndustryCode) > 0 Then
						laValue(9) = .HealthCareCodeInformation9.CodeListQualifierCode & ":" & .HealthCareCodeInformation9.IndustryCode
						If Len(.HealthCareCodeInformation9.DateTimePeriodFormatQualifier) > 0 Then
							laValue(9) = laValue(9) & ":" & .HealthCareCodeInformation9.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation9.DateTimePeriod) > 0 Then
								laValue(9) = laValue(9) & ":" & .HealthCareCodeInformation9.DateTimePeriod
							End If
						End If
					End If

					If Len(.HealthCareCodeInformation10.IndustryCode) > 0 Then
						laValue(10) = .HealthCareCodeInformation10.CodeListQualifierCode & ":" & .HealthCareCodeInformation10.IndustryCode
						If Len(.HealthCareCodeInformation10.DateTimePeriodFormatQualifier) > 0 Then
							laValue(10) = laValue(10) & ":" & .HealthCareCodeInformation10.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation10.DateTimePeriod) > 0 Then
								laValue(10) = laValue(10) & ":" & .HealthCareCodeInformation10.DateTimePeriod
							End If
						End If
					End If

					If Len(.HealthCareCodeInformation11.IndustryCode) > 0 Then
						laValue(11) = .HealthCareCodeInformation11.CodeListQualifierCode & ":" & .HealthCareCodeInformation11.IndustryCode
						If Len(.HealthCareCodeInformation11.DateTimePeriodFormatQualifier) > 0 Then
							laValue(11) = laValue(11) & ":" & .HealthCareCodeInformation11.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation11.DateTimePeriod) > 0 Then
								laValue(11) = laValue(11) & ":" & .HealthCareCodeInformation11.DateTimePeriod
							End If
						End If
					End If

					If Len(.HealthCareCodeInformation12.IndustryCode) > 0 Then
						laValue(12) = .HealthCareCodeInformation12.CodeListQualifierCode & ":" & .HealthCareCodeInformation12.IndustryCode
						If Len(.HealthCareCodeInformation12.DateTimePeriodFormatQualifier) > 0 Then
							laValue(12) = laValue(12) & ":" & .HealthCareCodeInformation12.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation12.DateTimePeriod) > 0 Then
								laValue(12) = laValue(12) & ":" & .HealthCareCodeInformation12.DateTimePeriod
							End If
						End If
					End If
				End With

			' The deepest level. It requires mi2000C, mi2000E, mi2000F and mi2000G to be valid
			' together, because 2000G sits under 2000F, which sits under 2000E.
			Case eCurrentLoop.e2000G
				' Any index that is out of range for its collection fails the whole With
				' expression before a slot is written, and control goes to ERROR_HANDLER.
				With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, GalraNo.RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2000G.Item(mi2000G).HI
					' Composites at this level follow the industry-code-first rule used by the
					' 2000C and 2000E branches.
					If Len(.HealthCareCodeInformation1.IndustryCode) > 0 Then
						laValue(1) = .HealthCareCodeInformation1.CodeListQualifierCode & ":" & .HealthCareCodeInformation1.IndustryCode
						If Len(.HealthCareCodeInformation1.DateTimePeriodFormatQualifier) > 0 Then
							laValue(1) = laValue(1) & ":" & .HealthCareCodeInformation1.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation1.DateTimePeriod) > 0 Then
								laValue(1) = laValue(1) & ":" & .HealthCareCodeInformation1.DateTimePeriod
							End If
						End If
					End If

					If Len(.HealthCareCodeInformation2.IndustryCode) > 0 Then
						laValue(2) = .HealthCareCodeInformation2.CodeListQualifierCode & ":" & .HealthCareCodeInformation2.IndustryCode
						If Len(.HealthCareCodeInformation2.DateTimePeriodFormatQualifier) > 0 Then
							laValue(2) = laValue(2) & ":" & .HealthCareCodeInformation2.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation2.DateTimePeriod) > 0 Then
								laValue(2) = laValue(2) & ":" & .HealthCareCodeInformation2.DateTimePeriod
							End If
						End If
					End If

					If Len(.HealthCareCodeInformation3.IndustryCode) > 0 Then
						laValue(3) = .HealthCareCodeInformation3.CodeListQualifierCode & ":" & .HealthCareCodeInformation3.IndustryCode
						If Len(.HealthCareCodeInformation3.DateTimePeriodFormatQualifier) > 0 Then
							laValue(3) = laValue(3) & ":" & .HealthCareCodeInformation3.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation3.DateTimePeriod) > 0 Then
								laValue(3) = laValue(3) & ":" & .HealthCareCodeInformation3.DateTimePeriod
							End If
						End If
					End If

					If Len(.HealthCareCodeInformation4.IndustryCode) > 0 Then
						laValue(4) = .HealthCareCodeInformation4.CodeListQualifierCode & ":" & .HealthCareCodeInformation4.IndustryCode
						If Len(.HealthCareCodeInformation4.DateTimePeriodFormatQualifier) > 0 Then
							laValue(4) = laValue(4) & ":" & .HealthCareCodeInformation4.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation4.DateTimePeriod) > 0 Then
								laValue(4) = laValue(4) & ":" & .HealthCareCodeInformation4.DateTimePeriod
							End If
						End If
					End If

					If Len(.HealthCareCodeInformation5.IndustryCode) > 0 Then
						laValue(5) = .HealthCareCodeInformation5.CodeListQualifierCode & ":" & .HealthCareCodeInformation5.IndustryCode
						If Len(.HealthCareCodeInformation5.DateTimePeriodFormatQualifier) > 0 Then
							laValue(5) = laValue(5) & ":" & .HealthCareCodeInformation5.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation5.DateTimePeriod) > 0 Then
								laValue(5) = laValue(5) & ":" & .HealthCareCodeInformation5.DateTimePeriod
							End If
						End If
					End If

					If Len(.HealthCareCodeInformation6.IndustryCode) > 0 Then
						laValue(6) = .HealthCareCodeInformation6.CodeListQualifierCode & ":" & .HealthCareCodeInformation6.IndustryCode
						If Len(.HealthCareCodeInformation6.DateTimePeriodFormatQualifier) > 0 Then
							laValue(6) = laValue(6) & ":" & .HealthCareCodeInformation6.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation6.DateTimePeriod) > 0 Then
								laValue(6) = laValue(6) & ":" & .HealthCareCodeInformation6.DateTimePeriod
							End If
						End If
					End If

					If Len(.HealthCareCodeInformation7.IndustryCode) > 0 Then
						laValue(7) = .HealthCareCodeInformation7.CodeListQualifierCode & ":" & .HealthCareCodeInformation7.IndustryCode
						If Len(.HealthCareCodeInformation7.DateTimePeriodFormatQualifier) > 0 Then
							laValue(7) = laValue(7) & ":" & .HealthCareCodeInformation7.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation7.DateTimePeriod) > 0 Then
								laValue(7) = laValue(7) & ":" & .HealthCareCodeInformation7.DateTimePeriod
							End If
						End If
					End If

					If Len(.HealthCareCodeInformation8.IndustryCode) > 0 Then
						laValue(8) = .HealthCareCodeInformation8.CodeListQualifierCode & ":" & .HealthCareCodeInformation8.IndustryCode
						If Len(.HealthCareCodeInformation8.DateTimePeriodFormatQualifier) > 0 Then
							laValue(8) = laValue(8) & ":" & .HealthCareCodeInformation8.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation8.DateTimePeriod) > 0 Then
								laValue(8) = laValue(8) & ":" & .HealthCareCodeInformation8.DateTimePeriod
							End If
						End If
					End If

					If Len(.HealthCareCodeInformation9.IndustryCode) > 0 Then
						laValue(9) = .HealthCareCodeInformation9.CodeListQualifierCode & ":" & .HealthCareCodeInformation9.IndustryCode
						If Len(.HealthCareCodeInformation9.DateTimePeriodFormatQualifier) > 0 Then
							laValue(9) = laValue(9) & ":" & .HealthCareCodeInformation9.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation9.DateTimePeriod) > 0 Then
								laValue(9) = laValue(9) & ":" & .HealthCareCodeInformation9.DateTimePeriod
							End If
						End If
					End If

					If Len(.HealthCareCodeInformation10.IndustryCode) > 0 Then
						laValue(10) = .HealthCareCodeInformation10.CodeListQualifierCode & ":" & .HealthCareCodeInformation10.IndustryCode
						If Len(.HealthCareCodeInformation10.DateTimePeriodFormatQualifier) > 0 Then
							laValue(10) = laValue(10) & ":" & .HealthCareCodeInformation10.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation10.DateTimePeriod) > 0 Then
								laValue(10) = laValue(10) & ":" & .HealthCareCodeInformation10.DateTimePeriod
							End If
						End If
					End If

					If Len(.HealthCareCodeInformation11.IndustryCode) > 0 Then
						laValue(11) = .HealthCareCodeInformation11.CodeListQualifierCode & ":" & .HealthCareCodeInformation11.IndustryCode
						If Len(.HealthCareCodeInformation11.DateTimePeriodFormatQualifier) > 0 Then
							laValue(11) = laValue(11) & ":" & .HealthCareCodeInformation11.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation11.DateTimePeriod) > 0 Then
								laValue(11) = laValue(11) & ":" & .HealthCareCodeInformation11.DateTimePeriod
							End If
						End If
					End If

					If Len(.HealthCareCodeInformation12.IndustryCode) > 0 Then
						laValue(12) = .HealthCareCodeInformation12.CodeListQualifierCode & ":" & .HealthCareCodeInformation12.IndustryCode
						If Len(.HealthCareCodeInformation12.DateTimePeriodFormatQualifier) > 0 Then
							laValue(12) = laValue(12) & ":" & .HealthCareCodeInformation12.DateTimePeriodFormatQualifier
							If Len(.HealthCareCodeInformation12.DateTimePeriod) > 0 Then
								laValue(12) = laValue(12) & ":" & .HealthCareCodeInformation12.DateTimePeriod
							End If
						End If
					End If
				End With

		End Select
		' mIndx is not a local of this method, so the loop leaves its value changed for the rest
		' of the class. It stops on the first non-empty slot, or ends at 13 when all slots are
		' empty.
		For mIndx = 1 To 12
			' Slot 0 is skipped by the loop bounds. A segment is produced only if at least one of
			' slots 1 to 12 has text.
			If Len(laValue(mIndx)) > 0 Then
				' The whole array is passed, empty slots included, so their positions are
				' preserved for CreateResponseString. The search only decides whether to call it
				' at all.
				CreateResponseString(laValue, "HI")
				' Leaving the loop at once guarantees CreateResponseString runs at most once per
				' call, however many slots are filled.
				Exit For
			End If
		Next

' Both the normal path and the error path end here, so the steps below always run before the
' method returns.
CLEAN_UP:
		' Resets all thirteen slots to Nothing before returning, on both the success and the error
		' path.
		Array.Clear(laValue, 0, laValue.Length)
		' Called on every exit, including after a successful build. Any error reporting it does
		' depends on state left by MMErrorMsg.
		mcMisc.ReRaiseError()
		Exit Sub

' Reached only through On Error GoTo; the normal path leaves through Exit Sub above and never
' falls into this label.
ERROR_HANDLER:
		' TypeName(Me) supplies the runtime class name, and the literal names this method, so the
		' report identifies where the error happened.
		Call mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadHISegment")
		' Jumping back to the cleanup makes sure the array is cleared and ReRaiseError is called
		' after the error has been reported.
		GoTo CLEAN_UP
	End Sub


End Class
