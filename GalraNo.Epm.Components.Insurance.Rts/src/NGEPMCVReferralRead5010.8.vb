' Builds up to twelve colon-joined code strings from the HI segment of one loop entry in the first
' referral response held by mcRTCResp, then passes them as one array to CreateResponseString under
' the tag "HI". The caller chooses the loop through cLoop. Before the call, the caller must set
' the class's loop indices to the wanted entries: mi2000C, and for deeper loops mi2000D, mi2000E,
' mi2000F and mi2000G. Each of the four branches fills slots 1 to 12 from
' HealthCareCodeInformation1 to 12 by the same rules. The scan that follows sends the array only
' if at least one slot holds text. Errors go to mcMisc.MMErrorMsg, and every exit clears the array
' and then calls mcMisc.ReRaiseError.
Option Strict Off
Option Explicit On

Imports GalraNo.RT.TransactionsObject
Imports GalraNo.Epm.Base

Partial Friend Class NGEPMCVReferralRead5010
	Inherits GalraNo.Epm.Base.NGEPMBase
	'**********************************************************************************************************
	'Description: Loads the HI segment
	'Mod Number   S.C     MMDDYY      Description
	'------------ ------- ---------   ---------------------------------
    '                    12/12/2005  Added ability to handle Multiple Industry Diagnosis Codes
    '---------------------------------------------------------------------------------------------------------
    Private Sub LoadHISegment(Optional ByRef cLoop As eCurrentLoop = 0)

		' Declares indices 0 to 12. Only 1 to 12 are filled, slot n from
		' HealthCareCodeInformationn, so index 0 is never set and an element's slot never depends
		' on which other elements are present. Slots left unset stay Nothing, and Len(Nothing) is
		' 0, which is how the scan below treats them as empty.
		Dim cHIStr(12) As String
		' The trap starts after the declaration and covers every cast, Item lookup and field read
		' below. A failure inside a branch jumps straight to ErrorRoutine, so any slots already
		' built are never sent and the scan is skipped.
		On Error GoTo ErrorRoutine



        ' Points at the HI segment of the selected loop entry. Each branch assigns it first and
        ' releases it last, so no branch reads a segment left over from another.
        Dim objHI As HI

        ' Only the four loops below are handled. Any other cLoop value matches no Case, so every
        ' slot stays empty and the scan sends nothing, with no error raised. cLoop is ByRef but is
        ' never written in this method.
        Select Case cLoop
            Case eCurrentLoop.e2000C
                ' Always reads the first transaction of ViewReferralResponseBatch, cast to
                ' ReferralTransaction, then the 2000C entry at index mi2000C, which must be set
                ' before the call. A transaction of another type, an empty batch or an index
                ' outside the collection raises an error that lands in ErrorRoutine.
                objHI = CType(Me.mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).HI
				
				' The code gates the whole slot: with an empty IndustryCode nothing of this
				' element is kept, even if its qualifier, format qualifier or period hold text.
				' Only Len is tested, so a code made of spaces counts as present.
				If Len(objHI.HealthCareCodeInformation1.IndustryCode) > 0 Then
                    ' Worked example: qualifier "Q1" and code "C100" give "Q1:C100". The qualifier
                    ' itself is not checked, so an empty one yields ":C100". CStr turns each field
                    ' into text, and values are joined as they are, with no trimming or escaping,
                    ' so a value holding a colon ends up inside the slot unchanged.
                    cHIStr(1) = CStr(objHI.HealthCareCodeInformation1.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation1.IndustryCode)

                    ' The format qualifier is added only once a code is present; with format
                    ' qualifier "F1" the slot from the example becomes "Q1:C100:F1".
                    If Len(objHI.HealthCareCodeInformation1.DateTimePeriodFormatQualifier) > 0 Then
                        cHIStr(1) = cHIStr(1) & ":" & CStr(objHI.HealthCareCodeInformation1.DateTimePeriodFormatQualifier)

                        ' The period test sits inside the format qualifier test, so a period whose
                        ' format qualifier is empty is dropped. With period "P9" the slot becomes
                        ' "Q1:C100:F1:P9". A slot therefore has two, three or four colon-separated
                        ' parts, always in this order.
                        If Len(objHI.HealthCareCodeInformation1.DateTimePeriod) > 0 Then
                            cHIStr(1) = cHIStr(1) & ":" & CStr(objHI.HealthCareCodeInformation1.DateTimePeriod)
                        End If
                    End If
                End If

                ' Each slot is tested on its own element only. If element 1 has no code but
                ' element 2 does, slot 1 stays empty and slot 2 is filled. The array is not
                ' compacted, so the gap reaches CreateResponseString as it is.
                If Len(objHI.HealthCareCodeInformation2.IndustryCode) > 0 Then
                    cHIStr(2) = CStr(objHI.HealthCareCodeInformation2.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation2.IndustryCode)

                    If Len(objHI.HealthCareCodeInformation2.DateTimePeriodFormatQualifier) > 0 Then
                        cHIStr(2) = cHIStr(2) & ":" & CStr(objHI.HealthCareCodeInformation2.DateTimePeriodFormatQualifier)

                        If Len(objHI.HealthCareCodeInformation2.DateTimePeriod) > 0 Then
                            cHIStr(2) = cHIStr(2) & ":" & CStr(objHI.HealthCareCodeInformation2.DateTimePeriod)
                        End If
                    End If
                End If

                ' Each block names its element number twice, once in the field reads and once in
                ' the array index. Changing one without the other would put one element's values
                ' into another element's slot, or overwrite a slot already built.
                If Len(objHI.HealthCareCodeInformation3.IndustryCode) > 0 Then
                    cHIStr(3) = CStr(objHI.HealthCareCodeInformation3.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation3.IndustryCode)

                    If Len(objHI.HealthCareCodeInformation3.DateTimePeriodFormatQualifier) > 0 Then
                        cHIStr(3) = cHIStr(3) & ":" & CStr(objHI.HealthCareCodeInformation3.DateTimePeriodFormatQualifier)

                        If Len(objHI.HealthCareCodeInformation3.DateTimePeriod) > 0 Then
                            cHIStr(3) = cHIStr(3) & ":" & CStr(objHI.HealthCareCodeInformation3.DateTimePeriod)
                        End If
                    End If
                End If

                If Len(objHI.HealthCareCodeInformation4.IndustryCode) > 0 Then
                    cHIStr(4) = CStr(objHI.HealthCareCodeInformation4.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation4.IndustryCode)

                    If Len(objHI.HealthCareCodeInformation4.DateTimePeriodFormatQualifier) > 0 Then
                        cHIStr(4) = cHIStr(4) & ":" & CStr(objHI.HealthCareCodeInformation4.DateTimePeriodFormatQualifier)

                        If Len(objHI.HealthCareCodeInformation4.DateTimePeriod) > 0 Then
                            cHIStr(4) = cHIStr(4) & ":" & CStr(objHI.HealthCareCodeInformation4.DateTimePeriod)
                        End If
                    End If
                End If

                ' Slot 5 is built even when slots 1 to 4 are all empty; nothing here depends on
                ' earlier slots being filled first.
                If Len(objHI.HealthCareCodeInformation5.IndustryCode) > 0 Then
                    cHIStr(5) = CStr(objHI.HealthCareCodeInformation5.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation5.IndustryCode)

                    If Len(objHI.HealthCareCodeInformation5.DateTimePeriodFormatQualifier) > 0 Then
                        cHIStr(5) = cHIStr(5) & ":" & CStr(objHI.HealthCareCodeInformation5.DateTimePeriodFormatQualifier)

                        If Len(objHI.HealthCareCodeInformation5.DateTimePeriod) > 0 Then
                            cHIStr(5) = cHIStr(5) & ":" & CStr(objHI.HealthCareCodeInformation5.DateTimePeriod)
                        End If
                    End If
                End If

                If Len(objHI.HealthCareCodeInformation6.IndustryCode) > 0 Then
                    cHIStr(6) = CStr(objHI.HealthCareCodeInformation6.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation6.IndustryCode)

                    If Len(objHI.HealthCareCodeInformation6.DateTimePeriodFormatQualifier) > 0 Then
                        cHIStr(6) = cHIStr(6) & ":" & CStr(objHI.HealthCareCodeInformation6.DateTimePeriodFormatQualifier)

                        If Len(objHI.HealthCareCodeInformation6.DateTimePeriod) > 0 Then
                            cHIStr(6) = cHIStr(6) & ":" & CStr(objHI.HealthCareCodeInformation6.DateTimePeriod)
                        End If
                    End If
                End If

                If Len(objHI.HealthCareCodeInformation7.IndustryCode) > 0 Then
                    cHIStr(7) = CStr(objHI.HealthCareCodeInformation7.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation7.IndustryCode)

                    If Len(objHI.HealthCareCodeInformation7.DateTimePeriodFormatQualifier) > 0 Then
                        cHIStr(7) = cHIStr(7) & ":" & CStr(objHI.HealthCareCodeInformation7.DateTimePeriodFormatQualifier)

                        If Len(objHI.HealthCareCodeInformation7.DateTimePeriod) > 0 Then
                            cHIStr(7) = cHIStr(7) & ":" & CStr(objHI.HealthCareCodeInformation7.DateTimePeriod)
                        End If
                    End If
                End If

                If Len(objHI.HealthCareCodeInformation8.IndustryCode) > 0 Then
                    cHIStr(8) = CStr(objHI.HealthCareCodeInformation8.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation8.IndustryCode)

                    If Len(objHI.HealthCareCodeInformation8.DateTimePeriodFormatQualifier) > 0 Then
                        cHIStr(8) = cHIStr(8) & ":" & CStr(objHI.HealthCareCodeInformation8.DateTimePeriodFormatQualifier)

                        If Len(objHI.HealthCareCodeInformation8.DateTimePeriod) > 0 Then
                            cHIStr(8) = cHIStr(8) & ":" & CStr(objHI.HealthCareCodeInformation8.DateTimePeriod)
                        End If
                    End If
                End If

                If Len(objHI.HealthCareCodeInformation9.IndustryCode) > 0 Then
                    cHIStr(9) = CStr(objHI.HealthCareCodeInformation9.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation9.IndustryCode)

                    If Len(objHI.HealthCareCodeInformation9.DateTimePeriodFormatQualifier) > 0 Then
                        cHIStr(9) = cHIStr(9) & ":" & CStr(objHI.HealthCareCodeInformation9.DateTimePeriodFormatQualifier)

                        If Len(objHI.HealthCareCodeInformation9.DateTimePeriod) > 0 Then
                            cHIStr(9) = cHIStr(9) & ":" & CStr(objHI.HealthCareCodeInformation9.DateTimePeriod)
                        End If
                    End If
                End If

                If Len(objHI.HealthCareCodeInformation10.IndustryCode) > 0 Then
                    cHIStr(10) = CStr(objHI.HealthCareCodeInformation10.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation10.IndustryCode)

                    If Len(objHI.HealthCareCodeInformation10.DateTimePeriodFormatQualifier) > 0 Then
                        cHIStr(10) = cHIStr(10) & ":" & CStr(objHI.HealthCareCodeInformation10.DateTimePeriodFormatQualifier)

                        If Len(objHI.HealthCareCodeInformation10.DateTimePeriod) > 0 Then
                            cHIStr(10) = cHIStr(10) & ":" & CStr(objHI.HealthCareCodeInformation10.DateTimePeriod)
                        End If
                    End If
                End If

                If Len(objHI.HealthCareCodeInformation11.IndustryCode) > 0 Then
                    cHIStr(11) = CStr(objHI.HealthCareCodeInformation11.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation11.IndustryCode)

                    If Len(objHI.HealthCareCodeInformation11.DateTimePeriodFormatQualifier) > 0 Then
                        cHIStr(11) = cHIStr(11) & ":" & CStr(objHI.HealthCareCodeInformation11.DateTimePeriodFormatQualifier)

                        If Len(objHI.HealthCareCodeInformation11.DateTimePeriod) > 0 Then
                            cHIStr(11) = cHIStr(11) & ":" & CStr(objHI.HealthCareCodeInformation11.DateTimePeriod)
                        End If
                    End If
                End If

                ' Element 12 is the last one read. Adding a thirteenth would need both a larger
                ' cHIStr and a new upper bound in the scan below, which is also fixed at 12.
                If Len(objHI.HealthCareCodeInformation12.IndustryCode) > 0 Then
                    cHIStr(12) = CStr(objHI.HealthCareCodeInformation12.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation12.IndustryCode)

                    If Len(objHI.HealthCareCodeInformation12.DateTimePeriodFormatQualifier) > 0 Then
                        cHIStr(12) = cHIStr(12) & ":" & CStr(objHI.HealthCareCodeInformation12.DateTimePeriodFormatQualifier)

                        If Len(objHI.HealthCareCodeInformation12.DateTimePeriod) > 0 Then
                            cHIStr(12) = cHIStr(12) & ":" & CStr(objHI.HealthCareCodeInformation12.DateTimePeriod)
                        End If
                    End If
                End If
				' Drops the local reference only; the segment itself stays in place inside
				' mcRTCResp.
				objHI = Nothing
			' The 2000D entry is a child of the 2000C entry at mi2000C, so both mi2000C and
			' mi2000D must be current. A stale mi2000C reads a 2000D under the wrong parent
			' without any error, as long as mi2000D exists in that parent's collection.
			Case eCurrentLoop.e2000D
				' Walks the same chain as the 2000C path and then Loop_2000D.Item(mi2000D); an
				' index outside that collection fails here, before any slot is built.
				objHI = CType(Me.mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000D.Item(mi2000D).HI
				' Slot building matches the 2000C branch: a slot is filled only when its code is
				' present, and the qualifier appears only alongside a code.
				If Len(objHI.HealthCareCodeInformation1.IndustryCode) > 0 Then
					cHIStr(1) = CStr(objHI.HealthCareCodeInformation1.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation1.IndustryCode)
					If Len(objHI.HealthCareCodeInformation1.DateTimePeriodFormatQualifier) > 0 Then
						cHIStr(1) = cHIStr(1) & ":" & CStr(objHI.HealthCareCodeInformation1.DateTimePeriodFormatQualifier)
						If Len(objHI.HealthCareCodeInformation1.DateTimePeriod) > 0 Then
							cHIStr(1) = cHIStr(1) & ":" & CStr(objHI.HealthCareCodeInformation1.DateTimePeriod)
						End If
					End If
				End If
				' Slots 2 to 12 in this branch follow the same rules as slot 1.
				If Len(objHI.HealthCareCodeInformation2.IndustryCode) > 0 Then
					cHIStr(2) = CStr(objHI.HealthCareCodeInformation2.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation2.IndustryCode)
					If Len(objHI.HealthCareCodeInformation2.DateTimePeriodFormatQualifier) > 0 Then
						cHIStr(2) = cHIStr(2) & ":" & CStr(objHI.HealthCareCodeInformation2.DateTimePeriodFormatQualifier)
						If Len(objHI.HealthCareCodeInformation2.DateTimePeriod) > 0 Then
							cHIStr(2) = cHIStr(2) & ":" & CStr(objHI.HealthCareCodeInformation2.DateTimePeriod)
						End If
					End If
				End If
				If Len(objHI.HealthCareCodeInformation3.IndustryCode) > 0 Then
					cHIStr(3) = CStr(objHI.HealthCareCodeInformation3.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation3.IndustryCode)
					If Len(objHI.HealthCareCodeInformation3.DateTimePeriodFormatQualifier) > 0 Then
						cHIStr(3) = cHIStr(3) & ":" & CStr(objHI.HealthCareCodeInformation3.DateTimePeriodFormatQualifier)
						If Len(objHI.HealthCareCodeInformation3.DateTimePeriod) > 0 Then
							cHIStr(3) = cHIStr(3) & ":" & CStr(objHI.HealthCareCodeInformation3.DateTimePeriod)
						End If
					End If
				End If
				If Len(objHI.HealthCareCodeInformation4.IndustryCode) > 0 Then
					cHIStr(4) = CStr(objHI.HealthCareCodeInformation4.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation4.IndustryCode)
					If Len(objHI.HealthCareCodeInformation4.DateTimePeriodFormatQualifier) > 0 Then
						cHIStr(4) = cHIStr(4) & ":" & CStr(objHI.HealthCareCodeInformation4.DateTimePeriodFormatQualifier)
						If Len(objHI.HealthCareCodeInformation4.DateTimePeriod) > 0 Then
							cHIStr(4) = cHIStr(4) & ":" & CStr(objHI.HealthCareCodeInformation4.DateTimePeriod)
						End If
					End If
				End If
				If Len(objHI.HealthCareCodeInformation5.IndustryCode) > 0 Then
					cHIStr(5) = CStr(objHI.HealthCareCodeInformation5.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation5.IndustryCode)
					If Len(objHI.HealthCareCodeInformation5.DateTimePeriodFormatQualifier) > 0 Then
						cHIStr(5) = cHIStr(5) & ":" & CStr(objHI.HealthCareCodeInformation5.DateTimePeriodFormatQualifier)
						If Len(objHI.HealthCareCodeInformation5.DateTimePeriod) > 0 Then
							cHIStr(5) = cHIStr(5) & ":" & CStr(objHI.HealthCareCodeInformation5.DateTimePeriod)
						End If
					End If
				End If
				If Len(objHI.HealthCareCodeInformation6.IndustryCode) > 0 Then
					cHIStr(6) = CStr(objHI.HealthCareCodeInformation6.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation6.IndustryCode)
					If Len(objHI.HealthCareCodeInformation6.DateTimePeriodFormatQualifier) > 0 Then
						cHIStr(6) = cHIStr(6) & ":" & CStr(objHI.HealthCareCodeInformation6.DateTimePeriodFormatQualifier)
						If Len(objHI.HealthCareCodeInformation6.DateTimePeriod) > 0 Then
							cHIStr(6) = cHIStr(6) & ":" & CStr(objHI.HealthCareCodeInformation6.DateTimePeriod)
						End If
					End If
				End If
				If Len(objHI.HealthCareCodeInformation7.IndustryCode) > 0 Then
					cHIStr(7) = CStr(objHI.HealthCareCodeInformation7.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation7.IndustryCode)
					If Len(objHI.HealthCareCodeInformation7.DateTimePeriodFormatQualifier) > 0 Then
						cHIStr(7) = cHIStr(7) & ":" & CStr(objHI.HealthCareCodeInformation7.DateTimePeriodFormatQualifier)
						If Len(objHI.HealthCareCodeInformation7.DateTimePeriod) > 0 Then
							cHIStr(7) = cHIStr(7) & ":" & CStr(objHI.HealthCareCodeInformation7.DateTimePeriod)
						End If
					End If
				End If
				If Len(objHI.HealthCareCodeInformation8.IndustryCode) > 0 Then
					cHIStr(8) = CStr(objHI.HealthCareCodeInformation8.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation8.IndustryCode)
					If Len(objHI.HealthCareCodeInformation8.DateTimePeriodFormatQualifier) > 0 Then
						cHIStr(8) = cHIStr(8) & ":" & CStr(objHI.HealthCareCodeInformation8.DateTimePeriodFormatQualifier)
						If Len(objHI.HealthCareCodeInformation8.DateTimePeriod) > 0 Then
							cHIStr(8) = cHIStr(8) & ":" & CStr(objHI.HealthCareCodeInformation8.DateTimePeriod)
						End If
					End If
				End If
				If Len(objHI.HealthCareCodeInformation9.IndustryCode) > 0 Then
					cHIStr(9) = CStr(objHI.HealthCareCodeInformation9.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation9.IndustryCode)
					If Len(objHI.HealthCareCodeInformation9.DateTimePeriodFormatQualifier) > 0 Then
						cHIStr(9) = cHIStr(9) & ":" & CStr(objHI.HealthCareCodeInformation9.DateTimePeriodFormatQualifier)
						If Len(objHI.HealthCareCodeInformation9.DateTimePeriod) > 0 Then
							cHIStr(9) = cHIStr(9) & ":" & CStr(objHI.HealthCareCodeInformation9.DateTimePeriod)
						End If
					End If
				End If
				If Len(objHI.HealthCareCodeInformation10.IndustryCode) > 0 Then
					cHIStr(10) = CStr(objHI.HealthCareCodeInformation10.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation10.IndustryCode)
					If Len(objHI.HealthCareCodeInformation10.DateTimePeriodFormatQualifier) > 0 Then
						cHIStr(10) = cHIStr(10) & ":" & CStr(objHI.HealthCareCodeInformation10.DateTimePeriodFormatQualifier)
						If Len(objHI.HealthCareCodeInformation10.DateTimePeriod) > 0 Then
							cHIStr(10) = cHIStr(10) & ":" & CStr(objHI.HealthCareCodeInformation10.DateTimePeriod)
						End If
					End If
				End If
				If Len(objHI.HealthCareCodeInformation11.IndustryCode) > 0 Then
					cHIStr(11) = CStr(objHI.HealthCareCodeInformation11.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation11.IndustryCode)
					If Len(objHI.HealthCareCodeInformation11.DateTimePeriodFormatQualifier) > 0 Then
						cHIStr(11) = cHIStr(11) & ":" & CStr(objHI.HealthCareCodeInformation11.DateTimePeriodFormatQualifier)
						If Len(objHI.HealthCareCodeInformation11.DateTimePeriod) > 0 Then
							cHIStr(11) = cHIStr(11) & ":" & CStr(objHI.HealthCareCodeInformation11.DateTimePeriod)
						End If
					End If
				End If
				If Len(objHI.HealthCareCodeInformation12.IndustryCode) > 0 Then
					cHIStr(12) = CStr(objHI.HealthCareCodeInformation12.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation12.IndustryCode)
					If Len(objHI.HealthCareCodeInformation12.DateTimePeriodFormatQualifier) > 0 Then
						cHIStr(12) = cHIStr(12) & ":" & CStr(objHI.HealthCareCodeInformation12.DateTimePeriodFormatQualifier)
						If Len(objHI.HealthCareCodeInformation12.DateTimePeriod) > 0 Then
							cHIStr(12) = cHIStr(12) & ":" & CStr(objHI.HealthCareCodeInformation12.DateTimePeriod)
						End If
					End If
				End If
				' Released the same way as in the 2000C branch before control leaves the Select.
				objHI = Nothing
			' The 2000E entry also hangs off the 2000C entry at mi2000C, alongside 2000D rather
			' than beneath it, so mi2000D plays no part here.
			Case eCurrentLoop.e2000E
				' Uses the same cast and lookups as the 2000C path, plus Item(mi2000E); if any of
				' them fails, control ends in ErrorRoutine and no slot is sent.
				objHI = CType(Me.mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).HI
				
				' Slot rules match the 2000C branch, so a given element number fills the same slot
				' whichever loop supplied it.
				If Len(objHI.HealthCareCodeInformation1.IndustryCode) > 0 Then
                    cHIStr(1) = CStr(objHI.HealthCareCodeInformation1.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation1.IndustryCode)

                    If Len(objHI.HealthCareCodeInformation1.DateTimePeriodFormatQualifier) > 0 Then
                        cHIStr(1) = cHIStr(1) & ":" & CStr(objHI.HealthCareCodeInformation1.DateTimePeriodFormatQualifier)

                        If Len(objHI.HealthCareCodeInformation1.DateTimePeriod) > 0 Then
                            cHIStr(1) = cHIStr(1) & ":" & CStr(objHI.HealthCareCodeInformation1.DateTimePeriod)
                        End If
                    End If
                End If

                If Len(objHI.HealthCareCodeInformation2.IndustryCode) > 0 Then
                    cHIStr(2) = CStr(objHI.HealthCareCodeInformation2.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation2.IndustryCode)

                    If Len(objHI.HealthCareCodeInformation2.DateTimePeriodFormatQualifier) > 0 Then
                        cHIStr(2) = cHIStr(2) & ":" & CStr(objHI.HealthCareCodeInformation2.DateTimePeriodFormatQualifier)

                        If Len(objHI.HealthCareCodeInformation2.DateTimePeriod) > 0 Then
                            cHIStr(2) = cHIStr(2) & ":" & CStr(objHI.HealthCareCodeInformation2.DateTimePeriod)
                        End If
                    End If
                End If

                If Len(objHI.HealthCareCodeInformation3.IndustryCode) > 0 Then
                    cHIStr(3) = CStr(objHI.HealthCareCodeInformation3.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation3.IndustryCode)

                    If Len(objHI.HealthCareCodeInformation3.DateTimePeriodFormatQualifier) > 0 Then
                        cHIStr(3) = cHIStr(3) & ":" & CStr(objHI.HealthCareCodeInformation3.DateTimePeriodFormatQualifier)

                        If Len(objHI.HealthCareCodeInformation3.DateTimePeriod) > 0 Then
                            cHIStr(3) = cHIStr(3) & ":" & CStr(objHI.HealthCareCodeInformation3.DateTimePeriod)
                        End If
                    End If
                End If

                If Len(objHI.HealthCareCodeInformation4.IndustryCode) > 0 Then
                    cHIStr(4) = CStr(objHI.HealthCareCodeInformation4.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation4.IndustryCode)

                    If Len(objHI.HealthCareCodeInformation4.DateTimePeriodFormatQualifier) > 0 Then
                        cHIStr(4) = cHIStr(4) & ":" & CStr(objHI.HealthCareCodeInformation4.DateTimePeriodFormatQualifier)

                        If Len(objHI.HealthCareCodeInformation4.DateTimePeriod) > 0 Then
                            cHIStr(4) = cHIStr(4) & ":" & CStr(objHI.HealthCareCodeInformation4.DateTimePeriod)
                        End If
                    End If
                End If

                If Len(objHI.HealthCareCodeInformation5.IndustryCode) > 0 Then
                    cHIStr(5) = CStr(objHI.HealthCareCodeInformation5.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation5.IndustryCode)

                    If Len(objHI.HealthCareCodeInformation5.DateTimePeriodFormatQualifier) > 0 Then
                        cHIStr(5) = cHIStr(5) & ":" & CStr(objHI.HealthCareCodeInformation5.DateTimePeriodFormatQualifier)

                        If Len(objHI.HealthCareCodeInformation5.DateTimePeriod) > 0 Then
                            cHIStr(5) = cHIStr(5) & ":" & CStr(objHI.HealthCareCodeInformation5.DateTimePeriod)
                        End If
                    End If
                End If

                If Len(objHI.HealthCareCodeInformation6.IndustryCode) > 0 Then
                    cHIStr(6) = CStr(objHI.HealthCareCodeInformation6.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation6.IndustryCode)

                    If Len(objHI.HealthCareCodeInformation6.DateTimePeriodFormatQualifier) > 0 Then
                        cHIStr(6) = cHIStr(6) & ":" & CStr(objHI.HealthCareCodeInformation6.DateTimePeriodFormatQualifier)

                        If Len(objHI.HealthCareCodeInformation6.DateTimePeriod) > 0 Then
                            cHIStr(6) = cHIStr(6) & ":" & CStr(objHI.HealthCareCodeInformation6.DateTimePeriod)
                        End If
                    End If
                End If

                If Len(objHI.HealthCareCodeInformation7.IndustryCode) > 0 Then
                    cHIStr(7) = CStr(objHI.HealthCareCodeInformation7.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation7.IndustryCode)

                    If Len(objHI.HealthCareCodeInformation7.DateTimePeriodFormatQualifier) > 0 Then
                        cHIStr(7) = cHIStr(7) & ":" & CStr(objHI.HealthCareCodeInformation7.DateTimePeriodFormatQualifier)

                        If Len(objHI.HealthCareCodeInformation7.DateTimePeriod) > 0 Then
                            cHIStr(7) = cHIStr(7) & ":" & CStr(objHI.HealthCareCodeInformation7.DateTimePeriod)
                        End If
                    End If
                End If

                If Len(objHI.HealthCareCodeInformation8.IndustryCode) > 0 Then
                    cHIStr(8) = CStr(objHI.HealthCareCodeInformation8.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation8.IndustryCode)

                    If Len(objHI.HealthCareCodeInformation8.DateTimePeriodFormatQualifier) > 0 Then
                        cHIStr(8) = cHIStr(8) & ":" & CStr(objHI.HealthCareCodeInformation8.DateTimePeriodFormatQualifier)

                        If Len(objHI.HealthCareCodeInformation8.DateTimePeriod) > 0 Then
                            cHIStr(8) = cHIStr(8) & ":" & CStr(objHI.HealthCareCodeInformation8.DateTimePeriod)
                        End If
                    End If
                End If

                If Len(objHI.HealthCareCodeInformation9.IndustryCode) > 0 Then
                    cHIStr(9) = CStr(objHI.HealthCareCodeInformation9.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation9.IndustryCode)

                    If Len(objHI.HealthCareCodeInformation9.DateTimePeriodFormatQualifier) > 0 Then
                        cHIStr(9) = cHIStr(9) & ":" & CStr(objHI.HealthCareCodeInformation9.DateTimePeriodFormatQualifier)

                        If Len(objHI.HealthCareCodeInformation9.DateTimePeriod) > 0 Then
                            cHIStr(9) = cHIStr(9) & ":" & CStr(objHI.HealthCareCodeInformation9.DateTimePeriod)
                        End If
                    End If
                End If

                If Len(objHI.HealthCareCodeInformation10.IndustryCode) > 0 Then
                    cHIStr(10) = CStr(objHI.HealthCareCodeInformation10.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation10.IndustryCode)

                    If Len(objHI.HealthCareCodeInformation10.DateTimePeriodFormatQualifier) > 0 Then
                        cHIStr(10) = cHIStr(10) & ":" & CStr(objHI.HealthCareCodeInformation10.DateTimePeriodFormatQualifier)

                        If Len(objHI.HealthCareCodeInformation10.DateTimePeriod) > 0 Then
                            cHIStr(10) = cHIStr(10) & ":" & CStr(objHI.HealthCareCodeInformation10.DateTimePeriod)
                        End If
                    End If
                End If

                If Len(objHI.HealthCareCodeInformation11.IndustryCode) > 0 Then
                    cHIStr(11) = CStr(objHI.HealthCareCodeInformation11.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation11.IndustryCode)

                    If Len(objHI.HealthCareCodeInformation11.DateTimePeriodFormatQualifier) > 0 Then
                        cHIStr(11) = cHIStr(11) & ":" & CStr(objHI.HealthCareCodeInformation11.DateTimePeriodFormatQualifier)

                        If Len(objHI.HealthCareCodeInformation11.DateTimePeriod) > 0 Then
                            cHIStr(11) = cHIStr(11) & ":" & CStr(objHI.HealthCareCodeInformation11.DateTimePeriod)
                        End If
                    End If
                End If

                If Len(objHI.HealthCareCodeInformation12.IndustryCode) > 0 Then
                    cHIStr(12) = CStr(objHI.HealthCareCodeInformation12.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation12.IndustryCode)

                    If Len(objHI.HealthCareCodeInformation12.DateTimePeriodFormatQualifier) > 0 Then
                        cHIStr(12) = cHIStr(12) & ":" & CStr(objHI.HealthCareCodeInformation12.DateTimePeriodFormatQualifier)

                        If Len(objHI.HealthCareCodeInformation12.DateTimePeriod) > 0 Then
                            cHIStr(12) = cHIStr(12) & ":" & CStr(objHI.HealthCareCodeInformation12.DateTimePeriod)
                        End If
                    End If
                End If
				' Released before leaving the Select, as in the other branches.
				objHI = Nothing
			' The deepest loop handled: this 2000G entry is read from the 2000F entry at mi2000F,
			' which is read from the 2000E entry at mi2000E under the 2000C entry at mi2000C. All
			' four indices, mi2000C, mi2000E, mi2000F and mi2000G, must point at the wanted chain.
			Case eCurrentLoop.e2000G
				' The chain is walked left to right, so an index outside its collection at any
				' level raises an error there and the later levels are never reached.
				objHI = CType(Me.mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2000G.Item(mi2000G).HI
				
				' Same gate as the other branches: an element without a code leaves its slot
				' empty.
				If Len(objHI.HealthCareCodeInformation1.IndustryCode) > 0 Then
                    cHIStr(1) = CStr(objHI.HealthCareCodeInformation1.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation1.IndustryCode)

                    If Len(objHI.HealthCareCodeInformation1.DateTimePeriodFormatQualifier) > 0 Then
                        cHIStr(1) = cHIStr(1) & ":" & CStr(objHI.HealthCareCodeInformation1.DateTimePeriodFormatQualifier)

                        If Len(objHI.HealthCareCodeInformation1.DateTimePeriod) > 0 Then
                            cHIStr(1) = cHIStr(1) & ":" & CStr(objHI.HealthCareCodeInformation1.DateTimePeriod)
                        End If
                    End If
                End If

                If Len(objHI.HealthCareCodeInformation2.IndustryCode) > 0 Then
                    cHIStr(2) = CStr(objHI.HealthCareCodeInformation2.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation2.IndustryCode)

                    If Len(objHI.HealthCareCodeInformation2.DateTimePeriodFormatQualifier) > 0 Then
                        cHIStr(2) = cHIStr(2) & ":" & CStr(objHI.HealthCareCodeInformation2.DateTimePeriodFormatQualifier)

                        If Len(objHI.HealthCareCodeInformation2.DateTimePeriod) > 0 Then
                            cHIStr(2) = cHIStr(2) & ":" & CStr(objHI.HealthCareCodeInformation2.DateTimePeriod)
                        End If
                    End If
                End If

                If Len(objHI.HealthCareCodeInformation3.IndustryCode) > 0 Then
                    cHIStr(3) = CStr(objHI.HealthCareCodeInformation3.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation3.IndustryCode)

                    If Len(objHI.HealthCareCodeInformation3.DateTimePeriodFormatQualifier) > 0 Then
                        cHIStr(3) = cHIStr(3) & ":" & CStr(objHI.HealthCareCodeInformation3.DateTimePeriodFormatQualifier)

                        If Len(objHI.HealthCareCodeInformation3.DateTimePeriod) > 0 Then
                            cHIStr(3) = cHIStr(3) & ":" & CStr(objHI.HealthCareCodeInformation3.DateTimePeriod)
                        End If
                    End If
                End If

                If Len(objHI.HealthCareCodeInformation4.IndustryCode) > 0 Then
                    cHIStr(4) = CStr(objHI.HealthCareCodeInformation4.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation4.IndustryCode)

                    If Len(objHI.HealthCareCodeInformation4.DateTimePeriodFormatQualifier) > 0 Then
                        cHIStr(4) = cHIStr(4) & ":" & CStr(objHI.HealthCareCodeInformation4.DateTimePeriodFormatQualifier)

                        If Len(objHI.HealthCareCodeInformation4.DateTimePeriod) > 0 Then
                            cHIStr(4) = cHIStr(4) & ":" & CStr(objHI.HealthCareCodeInformation4.DateTimePeriod)
                        End If
                    End If
                End If

                If Len(objHI.HealthCareCodeInformation5.IndustryCode) > 0 Then
                    cHIStr(5) = CStr(objHI.HealthCareCodeInformation5.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation5.IndustryCode)

                    If Len(objHI.HealthCareCodeInformation5.DateTimePeriodFormatQualifier) > 0 Then
                        cHIStr(5) = cHIStr(5) & ":" & CStr(objHI.HealthCareCodeInformation5.DateTimePeriodFormatQualifier)

                        If Len(objHI.HealthCareCodeInformation5.DateTimePeriod) > 0 Then
                            cHIStr(5) = cHIStr(5) & ":" & CStr(objHI.HealthCareCodeInformation5.DateTimePeriod)
                        End If
                    End If
                End If

                If Len(objHI.HealthCareCodeInformation6.IndustryCode) > 0 Then
                    cHIStr(6) = CStr(objHI.HealthCareCodeInformation6.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation6.IndustryCode)

                    If Len(objHI.HealthCareCodeInformation6.DateTimePeriodFormatQualifier) > 0 Then
                        cHIStr(6) = cHIStr(6) & ":" & CStr(objHI.HealthCareCodeInformation6.DateTimePeriodFormatQualifier)

                        If Len(objHI.HealthCareCodeInformation6.DateTimePeriod) > 0 Then
                            cHIStr(6) = cHIStr(6) & ":" & CStr(objHI.HealthCareCodeInformation6.DateTimePeriod)
                        End If
                    End If
                End If

                If Len(objHI.HealthCareCodeInformation7.IndustryCode) > 0 Then
                    cHIStr(7) = CStr(objHI.HealthCareCodeInformation7.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation7.IndustryCode)

                    If Len(objHI.HealthCareCodeInformation7.DateTimePeriodFormatQualifier) > 0 Then
                        cHIStr(7) = cHIStr(7) & ":" & CStr(objHI.HealthCareCodeInformation7.DateTimePeriodFormatQualifier)

                        If Len(objHI.HealthCareCodeInformation7.DateTimePeriod) > 0 Then
                            cHIStr(7) = cHIStr(7) & ":" & CStr(objHI.HealthCareCodeInformation7.DateTimePeriod)
                        End If
                    End If
                End If

                If Len(objHI.HealthCareCodeInformation8.IndustryCode) > 0 Then
                    cHIStr(8) = CStr(objHI.HealthCareCodeInformation8.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation8.IndustryCode)

                    If Len(objHI.HealthCareCodeInformation8.DateTimePeriodFormatQualifier) > 0 Then
                        cHIStr(8) = cHIStr(8) & ":" & CStr(objHI.HealthCareCodeInformation8.DateTimePeriodFormatQualifier)

                        If Len(objHI.HealthCareCodeInformation8.DateTimePeriod) > 0 Then
                            cHIStr(8) = cHIStr(8) & ":" & CStr(objHI.HealthCareCodeInformation8.DateTimePeriod)
                        End If
                    End If
                End If

                If Len(objHI.HealthCareCodeInformation9.IndustryCode) > 0 Then
                    cHIStr(9) = CStr(objHI.HealthCareCodeInformation9.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation9.IndustryCode)

                    If Len(objHI.HealthCareCodeInformation9.DateTimePeriodFormatQualifier) > 0 Then
                        cHIStr(9) = cHIStr(9) & ":" & CStr(objHI.HealthCareCodeInformation9.DateTimePeriodFormatQualifier)

                        If Len(objHI.HealthCareCodeInformation9.DateTimePeriod) > 0 Then
                            cHIStr(9) = cHIStr(9) & ":" & CStr(objHI.HealthCareCodeInformation9.DateTimePeriod)
                        End If
                    End If
                End If

                If Len(objHI.HealthCareCodeInformation10.IndustryCode) > 0 Then
                    cHIStr(10) = CStr(objHI.HealthCareCodeInformation10.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation10.IndustryCode)

                    If Len(objHI.HealthCareCodeInformation10.DateTimePeriodFormatQualifier) > 0 Then
                        cHIStr(10) = cHIStr(10) & ":" & CStr(objHI.HealthCareCodeInformation10.DateTimePeriodFormatQualifier)

                        If Len(objHI.HealthCareCodeInformation10.DateTimePeriod) > 0 Then
                            cHIStr(10) = cHIStr(10) & ":" & CStr(objHI.HealthCareCodeInformation10.DateTimePeriod)
                        End If
                    End If
                End If

                If Len(objHI.HealthCareCodeInformation11.IndustryCode) > 0 Then
                    cHIStr(11) = CStr(objHI.HealthCareCodeInformation11.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation11.IndustryCode)

                    If Len(objHI.HealthCareCodeInformation11.DateTimePeriodFormatQualifier) > 0 Then
                        cHIStr(11) = cHIStr(11) & ":" & CStr(objHI.HealthCareCodeInformation11.DateTimePeriodFormatQualifier)

                        If Len(objHI.HealthCareCodeInformation11.DateTimePeriod) > 0 Then
                            cHIStr(11) = cHIStr(11) & ":" & CStr(objHI.HealthCareCodeInformation11.DateTimePeriod)
                        End If
                    End If
                End If

                If Len(objHI.HealthCareCodeInformation12.IndustryCode) > 0 Then
                    cHIStr(12) = CStr(objHI.HealthCareCodeInformation12.CodeListQualifierCode) & ":" & CStr(objHI.HealthCareCodeInformation12.IndustryCode)

                    If Len(objHI.HealthCareCodeInformation12.DateTimePeriodFormatQualifier) > 0 Then
                        cHIStr(12) = cHIStr(12) & ":" & CStr(objHI.HealthCareCodeInformation12.DateTimePeriodFormatQualifier)

                        If Len(objHI.HealthCareCodeInformation12.DateTimePeriod) > 0 Then
                            cHIStr(12) = cHIStr(12) & ":" & CStr(objHI.HealthCareCodeInformation12.DateTimePeriod)
                        End If
                    End If
                End If
				' Released before the scan, which works only on the strings already copied into
				' cHIStr.
				objHI = Nothing
        End Select

        ' mIndx is a class field rather than a local, so this scan overwrites whatever it held.
        ' Afterwards it holds the number of the first filled slot, or 13 when all twelve are
        ' empty. Starting at 1 skips index 0, which no branch fills.
        mIndx = 1
        ' The bound of 12 matches the highest slot any branch fills.
        Do While mIndx <= 12
            ' Worked example: slots 1 to 4 are empty and slot 5 holds "Q1:C100". The tests at 1 to
            ' 4 fail, the test at 5 passes, and the array is sent. Slots 6 to 12 are not looked
            ' at, since the whole array goes out in one call anyway.
            If Len(cHIStr(mIndx)) > 0 Then
                ' Passes the whole array, including index 0 and any gaps, not just the filled
                ' slot, together with the segment tag "HI". How the slots are laid out in the
                ' output is decided by CreateResponseString.
                CreateResponseString(cHIStr, "HI")
                ' Leaving at the first hit gives exactly one call per HI segment, however many
                ' slots are filled. Without it, the same array would be sent once for each filled
                ' slot.
                Exit Do
            End If
            ' Reached only while slots are empty. If all twelve are empty, the loop ends at 13 and
            ' nothing is sent, so an HI segment with no codes adds nothing to the response.
            mIndx = mIndx + 1
        Loop
		
' Reached by falling through after a normal finish and through the GoTo below after an error, so
' the clean-up here runs on both paths.
ExitRoutine: 
		' Resets all 13 elements to Nothing. It comes before ReRaiseError, so the built strings
		' are cleared even if that call throws.
		Array.Clear(cHIStr, 0, cHIStr.Length)
		' Runs on the success path too; whether it raises anything is decided inside mcMisc, not
		' by this method.
		mcMisc.ReRaiseError()
		' Stops the normal path from running on into ErrorRoutine.
		Exit Sub
		
' Entered through On Error when any statement after the trap fails, including a failure inside
' CreateResponseString.
ErrorRoutine: 
		' Passes the current Err together with the class's type name and this method's name.
		mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadHISegment")
		' Returns to the shared exit so the array is cleared and ReRaiseError runs, the same as
		' after success.
		GoTo ExitRoutine
		
	End Sub
End Class
