' Turns the HI composites of one loop in the first referral response batch into an HI response
' line and a colon-joined list of industry codes. LoadHISegment picks the loop from its cLoop
' argument. It then walks from the first 2000C item down to the matching 2000D, 2000E or 2000F
' entry and copies up to twelve composites into a 1-based string array. The class fields mi2000E
' and mi2000F choose which 2000E and 2000F entries are read, so they must point at the current
' entries before those cases run. Results leave through the class field msProcedureCodes and
' through CreateResponseString, which gets the whole array only when at least one slot is filled;
' errors go through mcMisc.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components

Partial Friend Class NGEPMCNReferralRead5010
    Inherits NGEPMBase

	''' <summary>
	''' Reads one HI segment for the loop named by cLoop. Each of the twelve
	''' HealthCareCodeInformation composites is kept only when its CodeListQualifierCode is
	''' non-empty. A kept composite becomes qualifier:code:format:period in the slot with its
	''' number, and its IndustryCode is added to msProcedureCodes. cLoop is declared ByRef but is
	''' only read here. A value that matches none of the four cases leaves every slot empty, so no
	''' response line is produced and msProcedureCodes is not touched.
	''' </summary>
	Private Sub LoadHISegment(Optional ByRef cLoop As eCurrentLoop = 0)

        ' Any failure while walking the loops or casting the transaction jumps to PROC_ERR. The
        ' emit loop below has not run at that point, so no HI line is produced for that call, even
        ' if some slots were already filled.
        On Error GoTo PROC_ERR

        ' An upper bound of 12 gives slots 0 through 12. Slot 0 is never written, so slot n always
        ' holds composite n, and the scan below starts at 1.
        Dim sSegment(12) As String

        ' Holds the HI object for the 2000C case only; the other cases declare their own local of
        ' the same type inside their branches.
        Dim oHI As RT.TransactionsObject.HI

        ' The four cases differ only in the path to the HI object; the per-composite handling and
        ' the msProcedureCodes rule are the same in each.
        Select Case cLoop
            ' 2000C reads the HI of the first 2000C item directly, with no index field involved.
            Case eCurrentLoop.e2000C
                ' Always reads batch 1 and the first 2000C item. The transaction is converted with
                ' CType to ReferralTransaction, so a batch holding another transaction type fails
                ' here and goes to PROC_ERR.
                oHI = CType(mcRTCResp.NewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI

                ' An empty qualifier marks the composite as absent, so its slot stays empty and
                ' its code is not added to the list.
                If Len(oHI.HealthCareCodeInformation1.CodeListQualifierCode) > 0 Then
                    ' Example: qualifier Q1, industry code C1 and an empty date format and period
                    ' give Q1:C1:: in slot 1. Empty fields keep their separators, so every kept
                    ' slot has exactly three colons.
                    sSegment(1) = oHI.HealthCareCodeInformation1.CodeListQualifierCode & ":" & oHI.HealthCareCodeInformation1.IndustryCode & ":" & oHI.HealthCareCodeInformation1.DateTimePeriodFormatQualifier & ":" & oHI.HealthCareCodeInformation1.DateTimePeriod
                    ' Composite 1 starts the list by assigning msProcedureCodes outright, which
                    ' replaces any value left from an earlier call.
                    msProcedureCodes = oHI.HealthCareCodeInformation1.IndustryCode
                End If

                ' Each composite is tested on its own, so gaps are allowed. For example, composite
                ' 2 can be kept while composite 1 is absent, which leaves slot 1 empty and fills
                ' slot 2.
                If Len(oHI.HealthCareCodeInformation2.CodeListQualifierCode) > 0 Then
                    sSegment(2) = oHI.HealthCareCodeInformation2.CodeListQualifierCode & ":" & oHI.HealthCareCodeInformation2.IndustryCode & ":" & oHI.HealthCareCodeInformation2.DateTimePeriodFormatQualifier & ":" & oHI.HealthCareCodeInformation2.DateTimePeriod
                    ' Later composites append with a colon in front. For example, codes C1 and C2
                    ' in composites 1 and 2 give C1:C2, and a third code C3 gives C1:C2:C3.
                    msProcedureCodes = msProcedureCodes & ":" & oHI.HealthCareCodeInformation2.IndustryCode
                End If

                If Len(oHI.HealthCareCodeInformation3.CodeListQualifierCode) > 0 Then
                    sSegment(3) = oHI.HealthCareCodeInformation3.CodeListQualifierCode & ":" & oHI.HealthCareCodeInformation3.IndustryCode & ":" & oHI.HealthCareCodeInformation3.DateTimePeriodFormatQualifier & ":" & oHI.HealthCareCodeInformation3.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI.HealthCareCodeInformation3.IndustryCode
                End If

                If Len(oHI.HealthCareCodeInformation4.CodeListQualifierCode) > 0 Then
                    sSegment(4) = oHI.HealthCareCodeInformation4.CodeListQualifierCode & ":" & oHI.HealthCareCodeInformation4.IndustryCode & ":" & oHI.HealthCareCodeInformation4.DateTimePeriodFormatQualifier & ":" & oHI.HealthCareCodeInformation4.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI.HealthCareCodeInformation4.IndustryCode
                End If

                If Len(oHI.HealthCareCodeInformation5.CodeListQualifierCode) > 0 Then
                    sSegment(5) = oHI.HealthCareCodeInformation5.CodeListQualifierCode & ":" & oHI.HealthCareCodeInformation5.IndustryCode & ":" & oHI.HealthCareCodeInformation5.DateTimePeriodFormatQualifier & ":" & oHI.HealthCareCodeInformation5.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI.HealthCareCodeInformation5.IndustryCode
                End If

                If Len(oHI.HealthCareCodeInformation6.CodeListQualifierCode) > 0 Then
                    sSegment(6) = oHI.HealthCareCodeInformation6.CodeListQualifierCode & ":" & oHI.HealthCareCodeInformation6.IndustryCode & ":" & oHI.HealthCareCodeInformation6.DateTimePeriodFormatQualifier & ":" & oHI.HealthCareCodeInformation6.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI.HealthCareCodeInformation6.IndustryCode
                End If

                If Len(oHI.HealthCareCodeInformation7.CodeListQualifierCode) > 0 Then
                    sSegment(7) = oHI.HealthCareCodeInformation7.CodeListQualifierCode & ":" & oHI.HealthCareCodeInformation7.IndustryCode & ":" & oHI.HealthCareCodeInformation7.DateTimePeriodFormatQualifier & ":" & oHI.HealthCareCodeInformation7.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI.HealthCareCodeInformation7.IndustryCode
                End If

                If Len(oHI.HealthCareCodeInformation8.CodeListQualifierCode) > 0 Then
                    sSegment(8) = oHI.HealthCareCodeInformation8.CodeListQualifierCode & ":" & oHI.HealthCareCodeInformation8.IndustryCode & ":" & oHI.HealthCareCodeInformation8.DateTimePeriodFormatQualifier & ":" & oHI.HealthCareCodeInformation8.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI.HealthCareCodeInformation8.IndustryCode
                End If

                If Len(oHI.HealthCareCodeInformation9.CodeListQualifierCode) > 0 Then
                    sSegment(9) = oHI.HealthCareCodeInformation9.CodeListQualifierCode & ":" & oHI.HealthCareCodeInformation9.IndustryCode & ":" & oHI.HealthCareCodeInformation9.DateTimePeriodFormatQualifier & ":" & oHI.HealthCareCodeInformation9.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI.HealthCareCodeInformation9.IndustryCode
                End If

                If Len(oHI.HealthCareCodeInformation10.CodeListQualifierCode) > 0 Then
                    sSegment(10) = oHI.HealthCareCodeInformation10.CodeListQualifierCode & ":" & oHI.HealthCareCodeInformation10.IndustryCode & ":" & oHI.HealthCareCodeInformation10.DateTimePeriodFormatQualifier & ":" & oHI.HealthCareCodeInformation10.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI.HealthCareCodeInformation10.IndustryCode
                End If

                If Len(oHI.HealthCareCodeInformation11.CodeListQualifierCode) > 0 Then
                    sSegment(11) = oHI.HealthCareCodeInformation11.CodeListQualifierCode & ":" & oHI.HealthCareCodeInformation11.IndustryCode & ":" & oHI.HealthCareCodeInformation11.DateTimePeriodFormatQualifier & ":" & oHI.HealthCareCodeInformation11.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI.HealthCareCodeInformation11.IndustryCode
                End If

                If Len(oHI.HealthCareCodeInformation12.CodeListQualifierCode) > 0 Then
                    ' Composite 12 fills slot 12, the upper bound of sSegment, which is also where
                    ' the scan below stops.
                    sSegment(12) = oHI.HealthCareCodeInformation12.CodeListQualifierCode & ":" & oHI.HealthCareCodeInformation12.IndustryCode & ":" & oHI.HealthCareCodeInformation12.DateTimePeriodFormatQualifier & ":" & oHI.HealthCareCodeInformation12.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI.HealthCareCodeInformation12.IndustryCode
                End If
                ' Releases the local reference; the slots and msProcedureCodes already hold the
                ' strings that were read.
                oHI = Nothing

            ' 2000D uses the first 2000D item under the first 2000C item; no index field chooses
            ' among 2000D entries.
            Case eCurrentLoop.e2000D

                Dim oHII As RT.TransactionsObject.HI
                oHII = CType(mcRTCResp.NewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI

                ' Same rule as in 2000C: an empty qualifier skips the composite, and a filled one
                ' fills slot 1 with the four colon-joined fields.
                If Len(oHII.HealthCareCodeInformation1.CodeListQualifierCode) > 0 Then
                    sSegment(1) = oHII.HealthCareCodeInformation1.CodeListQualifierCode & ":" & oHII.HealthCareCodeInformation1.IndustryCode & ":" & oHII.HealthCareCodeInformation1.DateTimePeriodFormatQualifier & ":" & oHII.HealthCareCodeInformation1.DateTimePeriod
                    ' As in the 2000C case, composite 1 replaces msProcedureCodes and composites 2
                    ' to 12 append to it.
                    msProcedureCodes = oHII.HealthCareCodeInformation1.IndustryCode
                End If

                If Len(oHII.HealthCareCodeInformation2.CodeListQualifierCode) > 0 Then
                    sSegment(2) = oHII.HealthCareCodeInformation2.CodeListQualifierCode & ":" & oHII.HealthCareCodeInformation2.IndustryCode & ":" & oHII.HealthCareCodeInformation2.DateTimePeriodFormatQualifier & ":" & oHII.HealthCareCodeInformation2.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHII.HealthCareCodeInformation2.IndustryCode
                End If

                If Len(oHII.HealthCareCodeInformation3.CodeListQualifierCode) > 0 Then
                    sSegment(3) = oHII.HealthCareCodeInformation3.CodeListQualifierCode & ":" & oHII.HealthCareCodeInformation3.IndustryCode & ":" & oHII.HealthCareCodeInformation3.DateTimePeriodFormatQualifier & ":" & oHII.HealthCareCodeInformation3.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHII.HealthCareCodeInformation3.IndustryCode
                End If

                If Len(oHII.HealthCareCodeInformation4.CodeListQualifierCode) > 0 Then
                    sSegment(4) = oHII.HealthCareCodeInformation4.CodeListQualifierCode & ":" & oHII.HealthCareCodeInformation4.IndustryCode & ":" & oHII.HealthCareCodeInformation4.DateTimePeriodFormatQualifier & ":" & oHII.HealthCareCodeInformation4.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHII.HealthCareCodeInformation4.IndustryCode
                End If

                If Len(oHII.HealthCareCodeInformation5.CodeListQualifierCode) > 0 Then
                    sSegment(5) = oHII.HealthCareCodeInformation5.CodeListQualifierCode & ":" & oHII.HealthCareCodeInformation5.IndustryCode & ":" & oHII.HealthCareCodeInformation5.DateTimePeriodFormatQualifier & ":" & oHII.HealthCareCodeInformation5.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHII.HealthCareCodeInformation5.IndustryCode
                End If

                If Len(oHII.HealthCareCodeInformation6.CodeListQualifierCode) > 0 Then
                    sSegment(6) = oHII.HealthCareCodeInformation6.CodeListQualifierCode & ":" & oHII.HealthCareCodeInformation6.IndustryCode & ":" & oHII.HealthCareCodeInformation6.DateTimePeriodFormatQualifier & ":" & oHII.HealthCareCodeInformation6.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHII.HealthCareCodeInformation6.IndustryCode
                End If

                If Len(oHII.HealthCareCodeInformation7.CodeListQualifierCode) > 0 Then
                    sSegment(7) = oHII.HealthCareCodeInformation7.CodeListQualifierCode & ":" & oHII.HealthCareCodeInformation7.IndustryCode & ":" & oHII.HealthCareCodeInformation7.DateTimePeriodFormatQualifier & ":" & oHII.HealthCareCodeInformation7.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHII.HealthCareCodeInformation7.IndustryCode
                End If

                If Len(oHII.HealthCareCodeInformation8.CodeListQualifierCode) > 0 Then
                    sSegment(8) = oHII.HealthCareCodeInformation8.CodeListQualifierCode & ":" & oHII.HealthCareCodeInformation8.IndustryCode & ":" & oHII.HealthCareCodeInformation8.DateTimePeriodFormatQualifier & ":" & oHII.HealthCareCodeInformation8.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHII.HealthCareCodeInformation8.IndustryCode
                End If

                If Len(oHII.HealthCareCodeInformation9.CodeListQualifierCode) > 0 Then
                    sSegment(9) = oHII.HealthCareCodeInformation9.CodeListQualifierCode & ":" & oHII.HealthCareCodeInformation9.IndustryCode & ":" & oHII.HealthCareCodeInformation9.DateTimePeriodFormatQualifier & ":" & oHII.HealthCareCodeInformation9.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHII.HealthCareCodeInformation9.IndustryCode
                End If

                If Len(oHII.HealthCareCodeInformation10.CodeListQualifierCode) > 0 Then
                    sSegment(10) = oHII.HealthCareCodeInformation10.CodeListQualifierCode & ":" & oHII.HealthCareCodeInformation10.IndustryCode & ":" & oHII.HealthCareCodeInformation10.DateTimePeriodFormatQualifier & ":" & oHII.HealthCareCodeInformation10.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHII.HealthCareCodeInformation10.IndustryCode
                End If

                If Len(oHII.HealthCareCodeInformation11.CodeListQualifierCode) > 0 Then
                    sSegment(11) = oHII.HealthCareCodeInformation11.CodeListQualifierCode & ":" & oHII.HealthCareCodeInformation11.IndustryCode & ":" & oHII.HealthCareCodeInformation11.DateTimePeriodFormatQualifier & ":" & oHII.HealthCareCodeInformation11.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHII.HealthCareCodeInformation11.IndustryCode
                End If

                If Len(oHII.HealthCareCodeInformation12.CodeListQualifierCode) > 0 Then
                    sSegment(12) = oHII.HealthCareCodeInformation12.CodeListQualifierCode & ":" & oHII.HealthCareCodeInformation12.IndustryCode & ":" & oHII.HealthCareCodeInformation12.DateTimePeriodFormatQualifier & ":" & oHII.HealthCareCodeInformation12.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHII.HealthCareCodeInformation12.IndustryCode
                End If
                oHII = Nothing
            ' 2000E reads the entry at mi2000E under the first 2000C item, so the caller must set
            ' mi2000E to the current 2000E entry before calling with this loop.
            Case eCurrentLoop.e2000E

                Dim oHIII As RT.TransactionsObject.HI
                ' The 2000F case below uses the same mi2000E index to find its parent entry, so
                ' both cases read under the same 2000E entry while the field is unchanged.
                oHIII = CType(mcRTCResp.NewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(Me.mi2000E).HI

                ' The composite handling is the same as in the earlier cases, so slot numbers and
                ' the list order match whichever loop supplied them.
                If Len(oHIII.HealthCareCodeInformation1.CodeListQualifierCode) > 0 Then
                    sSegment(1) = oHIII.HealthCareCodeInformation1.CodeListQualifierCode & ":" & oHIII.HealthCareCodeInformation1.IndustryCode & ":" & oHIII.HealthCareCodeInformation1.DateTimePeriodFormatQualifier & ":" & oHIII.HealthCareCodeInformation1.DateTimePeriod
                    msProcedureCodes = oHIII.HealthCareCodeInformation1.IndustryCode
                End If

                If Len(oHIII.HealthCareCodeInformation2.CodeListQualifierCode) > 0 Then
                    sSegment(2) = oHIII.HealthCareCodeInformation2.CodeListQualifierCode & ":" & oHIII.HealthCareCodeInformation2.IndustryCode & ":" & oHIII.HealthCareCodeInformation2.DateTimePeriodFormatQualifier & ":" & oHIII.HealthCareCodeInformation2.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHIII.HealthCareCodeInformation2.IndustryCode
                End If

                If Len(oHIII.HealthCareCodeInformation3.CodeListQualifierCode) > 0 Then
                    sSegment(3) = oHIII.HealthCareCodeInformation3.CodeListQualifierCode & ":" & oHIII.HealthCareCodeInformation3.IndustryCode & ":" & oHIII.HealthCareCodeInformation3.DateTimePeriodFormatQualifier & ":" & oHIII.HealthCareCodeInformation3.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHIII.HealthCareCodeInformation3.IndustryCode
                End If

                If Len(oHIII.HealthCareCodeInformation4.CodeListQualifierCode) > 0 Then
                    sSegment(4) = oHIII.HealthCareCodeInformation4.CodeListQualifierCode & ":" & oHIII.HealthCareCodeInformation4.IndustryCode & ":" & oHIII.HealthCareCodeInformation4.DateTimePeriodFormatQualifier & ":" & oHIII.HealthCareCodeInformation4.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHIII.HealthCareCodeInformation4.IndustryCode
                End If

                If Len(oHIII.HealthCareCodeInformation5.CodeListQualifierCode) > 0 Then
                    sSegment(5) = oHIII.HealthCareCodeInformation5.CodeListQualifierCode & ":" & oHIII.HealthCareCodeInformation5.IndustryCode & ":" & oHIII.HealthCareCodeInformation5.DateTimePeriodFormatQualifier & ":" & oHIII.HealthCareCodeInformation5.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHIII.HealthCareCodeInformation5.IndustryCode
                End If

                If Len(oHIII.HealthCareCodeInformation6.CodeListQualifierCode) > 0 Then
                    sSegment(6) = oHIII.HealthCareCodeInformation6.CodeListQualifierCode & ":" & oHIII.HealthCareCodeInformation6.IndustryCode & ":" & oHIII.HealthCareCodeInformation6.DateTimePeriodFormatQualifier & ":" & oHIII.HealthCareCodeInformation6.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHIII.HealthCareCodeInformation6.IndustryCode
                End If

                If Len(oHIII.HealthCareCodeInformation7.CodeListQualifierCode) > 0 Then
                    sSegment(7) = oHIII.HealthCareCodeInformation7.CodeListQualifierCode & ":" & oHIII.HealthCareCodeInformation7.IndustryCode & ":" & oHIII.HealthCareCodeInformation7.DateTimePeriodFormatQualifier & ":" & oHIII.HealthCareCodeInformation7.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHIII.HealthCareCodeInformation7.IndustryCode
                End If

                If Len(oHIII.HealthCareCodeInformation8.CodeListQualifierCode) > 0 Then
                    sSegment(8) = oHIII.HealthCareCodeInformation8.CodeListQualifierCode & ":" & oHIII.HealthCareCodeInformation8.IndustryCode & ":" & oHIII.HealthCareCodeInformation8.DateTimePeriodFormatQualifier & ":" & oHIII.HealthCareCodeInformation8.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHIII.HealthCareCodeInformation8.IndustryCode
                End If

                If Len(oHIII.HealthCareCodeInformation9.CodeListQualifierCode) > 0 Then
                    sSegment(9) = oHIII.HealthCareCodeInformation9.CodeListQualifierCode & ":" & oHIII.HealthCareCodeInformation9.IndustryCode & ":" & oHIII.HealthCareCodeInformation9.DateTimePeriodFormatQualifier & ":" & oHIII.HealthCareCodeInformation9.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHIII.HealthCareCodeInformation9.IndustryCode
                End If

                If Len(oHIII.HealthCareCodeInformation10.CodeListQualifierCode) > 0 Then
                    sSegment(10) = oHIII.HealthCareCodeInformation10.CodeListQualifierCode & ":" & oHIII.HealthCareCodeInformation10.IndustryCode & ":" & oHIII.HealthCareCodeInformation10.DateTimePeriodFormatQualifier & ":" & oHIII.HealthCareCodeInformation10.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHIII.HealthCareCodeInformation10.IndustryCode
                End If

                If Len(oHIII.HealthCareCodeInformation11.CodeListQualifierCode) > 0 Then
                    sSegment(11) = oHIII.HealthCareCodeInformation11.CodeListQualifierCode & ":" & oHIII.HealthCareCodeInformation11.IndustryCode & ":" & oHIII.HealthCareCodeInformation11.DateTimePeriodFormatQualifier & ":" & oHIII.HealthCareCodeInformation11.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHIII.HealthCareCodeInformation11.IndustryCode
                End If

                If Len(oHIII.HealthCareCodeInformation12.CodeListQualifierCode) > 0 Then
                    sSegment(12) = oHIII.HealthCareCodeInformation12.CodeListQualifierCode & ":" & oHIII.HealthCareCodeInformation12.IndustryCode & ":" & oHIII.HealthCareCodeInformation12.DateTimePeriodFormatQualifier & ":" & oHIII.HealthCareCodeInformation12.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHIII.HealthCareCodeInformation12.IndustryCode
                End If
                oHIII = Nothing

            ' 2000F goes one level deeper. It uses mi2000E for the parent 2000E entry and mi2000F
            ' for the 2000F entry under it, so both fields must describe the current position.
            Case eCurrentLoop.e2000F

                ' Declaring oHIII again is legal because each Case block is its own scope; this
                ' variable is separate from the one in the 2000E branch.
                Dim oHIII As RT.TransactionsObject.HI
                oHIII = CType(mcRTCResp.NewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(Me.mi2000E).Loop_2000F.Item(Me.mi2000F).HI

                ' Composite 1 here also resets msProcedureCodes, so a 2000F call replaces the list
                ' built by an earlier 2000E call when its first composite is present.
                If Len(oHIII.HealthCareCodeInformation1.CodeListQualifierCode) > 0 Then
                    sSegment(1) = oHIII.HealthCareCodeInformation1.CodeListQualifierCode & ":" & oHIII.HealthCareCodeInformation1.IndustryCode & ":" & oHIII.HealthCareCodeInformation1.DateTimePeriodFormatQualifier & ":" & oHIII.HealthCareCodeInformation1.DateTimePeriod
                    msProcedureCodes = oHIII.HealthCareCodeInformation1.IndustryCode
                End If

                If Len(oHIII.HealthCareCodeInformation2.CodeListQualifierCode) > 0 Then
                    sSegment(2) = oHIII.HealthCareCodeInformation2.CodeListQualifierCode & ":" & oHIII.HealthCareCodeInformation2.IndustryCode & ":" & oHIII.HealthCareCodeInformation2.DateTimePeriodFormatQualifier & ":" & oHIII.HealthCareCodeInformation2.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHIII.HealthCareCodeInformation2.IndustryCode
                End If

                If Len(oHIII.HealthCareCodeInformation3.CodeListQualifierCode) > 0 Then
                    sSegment(3) = oHIII.HealthCareCodeInformation3.CodeListQualifierCode & ":" & oHIII.HealthCareCodeInformation3.IndustryCode & ":" & oHIII.HealthCareCodeInformation3.DateTimePeriodFormatQualifier & ":" & oHIII.HealthCareCodeInformation3.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHIII.HealthCareCodeInformation3.IndustryCode
                End If

                If Len(oHIII.HealthCareCodeInformation4.CodeListQualifierCode) > 0 Then
                    sSegment(4) = oHIII.HealthCareCodeInformation4.CodeListQualifierCode & ":" & oHIII.HealthCareCodeInformation4.IndustryCode & ":" & oHIII.HealthCareCodeInformation4.DateTimePeriodFormatQualifier & ":" & oHIII.HealthCareCodeInformation4.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHIII.HealthCareCodeInformation4.IndustryCode
                End If

                If Len(oHIII.HealthCareCodeInformation5.CodeListQualifierCode) > 0 Then
                    sSegment(5) = oHIII.HealthCareCodeInformation5.CodeListQualifierCode & ":" & oHIII.HealthCareCodeInformation5.IndustryCode & ":" & oHIII.HealthCareCodeInformation5.DateTimePeriodFormatQualifier & ":" & oHIII.HealthCareCodeInformation5.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHIII.HealthCareCodeInformation5.IndustryCode
                End If

                If Len(oHIII.HealthCareCodeInformation6.CodeListQualifierCode) > 0 Then
                    sSegment(6) = oHIII.HealthCareCodeInformation6.CodeListQualifierCode & ":" & oHIII.HealthCareCodeInformation6.IndustryCode & ":" & oHIII.HealthCareCodeInformation6.DateTimePeriodFormatQualifier & ":" & oHIII.HealthCareCodeInformation6.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHIII.HealthCareCodeInformation6.IndustryCode
                End If

                If Len(oHIII.HealthCareCodeInformation7.CodeListQualifierCode) > 0 Then
                    sSegment(7) = oHIII.HealthCareCodeInformation7.CodeListQualifierCode & ":" & oHIII.HealthCareCodeInformation7.IndustryCode & ":" & oHIII.HealthCareCodeInformation7.DateTimePeriodFormatQualifier & ":" & oHIII.HealthCareCodeInformation7.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHIII.HealthCareCodeInformation7.IndustryCode
                End If

                If Len(oHIII.HealthCareCodeInformation8.CodeListQualifierCode) > 0 Then
                    sSegment(8) = oHIII.HealthCareCodeInformation8.CodeListQualifierCode & ":" & oHIII.HealthCareCodeInformation8.IndustryCode & ":" & oHIII.HealthCareCodeInformation8.DateTimePeriodFormatQualifier & ":" & oHIII.HealthCareCodeInformation8.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHIII.HealthCareCodeInformation8.IndustryCode
                End If

                If Len(oHIII.HealthCareCodeInformation9.CodeListQualifierCode) > 0 Then
                    sSegment(9) = oHIII.HealthCareCodeInformation9.CodeListQualifierCode & ":" & oHIII.HealthCareCodeInformation9.IndustryCode & ":" & oHIII.HealthCareCodeInformation9.DateTimePeriodFormatQualifier & ":" & oHIII.HealthCareCodeInformation9.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHIII.HealthCareCodeInformation9.IndustryCode
                End If

                If Len(oHIII.HealthCareCodeInformation10.CodeListQualifierCode) > 0 Then
                    sSegment(10) = oHIII.HealthCareCodeInformation10.CodeListQualifierCode & ":" & oHIII.HealthCareCodeInformation10.IndustryCode & ":" & oHIII.HealthCareCodeInformation10.DateTimePeriodFormatQualifier & ":" & oHIII.HealthCareCodeInformation10.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHIII.HealthCareCodeInformation10.IndustryCode
                End If

                If Len(oHIII.HealthCareCodeInformation11.CodeListQualifierCode) > 0 Then
                    sSegment(11) = oHIII.HealthCareCodeInformation11.CodeListQualifierCode & ":" & oHIII.HealthCareCodeInformation11.IndustryCode & ":" & oHIII.HealthCareCodeInformation11.DateTimePeriodFormatQualifier & ":" & oHIII.HealthCareCodeInformation11.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHIII.HealthCareCodeInformation11.IndustryCode
                End If

                If Len(oHIII.HealthCareCodeInformation12.CodeListQualifierCode) > 0 Then
                    sSegment(12) = oHIII.HealthCareCodeInformation12.CodeListQualifierCode & ":" & oHIII.HealthCareCodeInformation12.IndustryCode & ":" & oHIII.HealthCareCodeInformation12.DateTimePeriodFormatQualifier & ":" & oHIII.HealthCareCodeInformation12.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHIII.HealthCareCodeInformation12.IndustryCode
                End If
                oHIII = Nothing
        End Select


		' miIndx is a class field, not a local. After this scan it holds the slot that triggered
		' the line, or 13 when every slot was empty, and other members of the class see that
		' value.
		miIndx = 1
		Do While miIndx <= 12
			' Only the first filled slot is looked for. For example, with composites 3 and 7
			' present, slots 1 and 2 are passed over, slot 3 triggers the call, and the loop ends
			' with miIndx at 3.
			If Len(sSegment(miIndx)) > 0 Then
				' The full array is passed, not just the slot that was found, so
				' CreateResponseString gets every composite, including any empty slots between
				' filled ones.
				CreateResponseString(sSegment, "HI")
				' Leaving at once means the HI line is created at most once per call, however many
				' slots are filled.
				Exit Do
			End If
			miIndx = (miIndx + 1)
		Loop
' Both the normal path and the error path end here, so the cleanup below runs on every exit.
PROC_EXIT:
		' Empties all thirteen slots before leaving; the array is local, so this has no effect
		' outside this call.
		Array.Clear(sSegment, 0, sSegment.Length)
		' ReRaiseError runs after a success as well as after an error, so whatever it does with
		' the error state happens on every exit from this method.
		mcMisc.ReRaiseError()
		Exit Sub
PROC_ERR:
		' Reports the error with the runtime class name and this method's name. It then continues
		' to PROC_EXIT, so the array is still cleared and ReRaiseError still runs.
		mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadHISegment")
		GoTo PROC_EXIT

    End Sub

End Class
