' Reads the HI segment of the first referral response transaction from one of four nested loops,
' chosen by the cLoop argument, and turns its twelve health care code composites into colon-joined
' strings. Each present composite fills one slot of a 1-based string array and adds its industry
' code to the class field msProcedureCodes, so that field ends up holding the codes of the segment
' just read. The array is handed once to CreateResponseString with the tag "HI", and only when at
' least one slot is filled. The 2000E and 2000F paths read the class fields mi2000E and mi2000F to
' pick a repetition, so callers must set those before calling. Any run-time error is passed to
' mcMisc.MMErrorMsg and then to the shared exit, which clears the array and calls
' mcMisc.ReRaiseError.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.RT.TransactionsObject
Imports GalraNo.Epm.Components.Odbc
Imports CoreDt
Imports GalraNo.Epm.Components.SignificantEvents
Partial Friend Class NGEPMCNReferralRead
    Inherits NGEPMBase
    ''' <summary>
    ''' cLoop is taken ByRef but is never written here. When it is omitted it is 0, and only the
    ''' four listed loop values select a segment, so any value that matches none of the cases leaves
    ''' every slot empty and no HI string is produced. Only batch entry 1 is read, and the 2000C and
    ''' 2000D paths always use the first repetition of their loops.
    ''' </summary>
    Private Sub LoadHISegment(Optional ByRef cLoop As eCurrentLoop = 0)
        '   Object Created: 4/30/2008 10:43:15 AM

        ' # of HI loops for Health diagnosis codes;and NG codes
        Dim vData(12) As String
        ' All three variables hold the same HI type. The separate names only mark which loop the
        ' segment came from, and each one is set to Nothing at the end of its own case.
        Dim oHI, oHI2000E, oHI2000F As RT.TransactionsObject.HI

        ' From here on, any run-time error jumps to ProcError. This covers a DirectCast of a
        ' transaction that is not a ReferralTransaction, a failure while walking the loop chain,
        ' and an error raised inside CreateResponseString.
        On Error GoTo ProcError
        ' Each case repeats the same twelve checks against a different HI instance. A change to
        ' the string layout or to how msProcedureCodes is built has to be made in all four cases,
        ' or the output will differ by loop.
        Select Case cLoop
            Case eCurrentLoop.e2000C

                ' Walks batch entry 1, then 2000A, then 2000B, then the first 2000C repetition.
                ' The DirectCast is needed because Transaction is not typed as
                ' ReferralTransaction, and the Loop_ properties exist only on that type.
                oHI = DirectCast(mcRTCResp.NewReferralResponseBatch(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(1).HI

                ' A composite counts as present only when its code list qualifier is non-empty.
                ' The industry code, format qualifier and period are not tested, so a composite
                ' that has a qualifier but blank other parts still fills its slot.
                If Len(oHI.HealthCareCodeInformation1.CodeListQualifierCode) > 0 Then
                    ' Joins the four elements with colons in fixed order and keeps empty elements
                    ' as empty fields, so each part always sits in the same position. For example,
                    ' qualifier AA, code 111 and a blank format qualifier and period give
                    ' "AA:111::".
                    vData(1) = oHI.HealthCareCodeInformation1.CodeListQualifierCode & ":" & _
                        oHI.HealthCareCodeInformation1.IndustryCode & ":" & _
                        oHI.HealthCareCodeInformation1.DateTimePeriodFormatQualifier & ":" & _
                        oHI.HealthCareCodeInformation1.DateTimePeriod
                    ' Composite 1 assigns msProcedureCodes instead of appending to it, so it
                    ' replaces whatever the field held from an earlier call or an earlier loop.
                    msProcedureCodes = oHI.HealthCareCodeInformation1.IndustryCode
                End If

                If Len(oHI.HealthCareCodeInformation2.CodeListQualifierCode) > 0 Then
                    vData(2) = oHI.HealthCareCodeInformation2.CodeListQualifierCode & ":" & _
                        oHI.HealthCareCodeInformation2.IndustryCode & ":" & _
                        oHI.HealthCareCodeInformation2.DateTimePeriodFormatQualifier & ":" & _
                        oHI.HealthCareCodeInformation2.DateTimePeriod
                    ' Composites 2 to 12 append with a colon separator. If composite 1 set the
                    ' field to 111, a composite 2 with code 222 makes it "111:222". The append
                    ' always uses the field's current value, whether or not composite 1 set it
                    ' during this call.
                    msProcedureCodes = msProcedureCodes & ":" & oHI.HealthCareCodeInformation2.IndustryCode
                End If

                If Len(oHI.HealthCareCodeInformation3.CodeListQualifierCode) > 0 Then
                    vData(3) = oHI.HealthCareCodeInformation3.CodeListQualifierCode & ":" & _
                        oHI.HealthCareCodeInformation3.IndustryCode & ":" & _
                        oHI.HealthCareCodeInformation3.DateTimePeriodFormatQualifier & ":" & _
                        oHI.HealthCareCodeInformation3.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI.HealthCareCodeInformation3.IndustryCode
                End If

                If Len(oHI.HealthCareCodeInformation4.CodeListQualifierCode) > 0 Then
                    vData(4) = oHI.HealthCareCodeInformation4.CodeListQualifierCode & ":" & _
                        oHI.HealthCareCodeInformation4.IndustryCode & ":" & _
                        oHI.HealthCareCodeInformation4.DateTimePeriodFormatQualifier & ":" & _
                        oHI.HealthCareCodeInformation4.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI.HealthCareCodeInformation4.IndustryCode
                End If

                If Len(oHI.HealthCareCodeInformation5.CodeListQualifierCode) > 0 Then
                    vData(5) = oHI.HealthCareCodeInformation5.CodeListQualifierCode & ":" & _
                        oHI.HealthCareCodeInformation5.IndustryCode & ":" & _
                        oHI.HealthCareCodeInformation5.DateTimePeriodFormatQualifier & ":" & _
                        oHI.HealthCareCodeInformation5.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI.HealthCareCodeInformation5.IndustryCode
                End If

                If Len(oHI.HealthCareCodeInformation6.CodeListQualifierCode) > 0 Then
                    vData(6) = oHI.HealthCareCodeInformation6.CodeListQualifierCode & ":" & _
                        oHI.HealthCareCodeInformation6.IndustryCode & ":" & _
                        oHI.HealthCareCodeInformation6.DateTimePeriodFormatQualifier & ":" & _
                        oHI.HealthCareCodeInformation6.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI.HealthCareCodeInformation6.IndustryCode
                End If

                If Len(oHI.HealthCareCodeInformation7.CodeListQualifierCode) > 0 Then
                    vData(7) = oHI.HealthCareCodeInformation7.CodeListQualifierCode & ":" & _
                        oHI.HealthCareCodeInformation7.IndustryCode & ":" & _
                        oHI.HealthCareCodeInformation7.DateTimePeriodFormatQualifier & ":" & _
                        oHI.HealthCareCodeInformation7.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI.HealthCareCodeInformation7.IndustryCode
                End If

                If Len(oHI.HealthCareCodeInformation8.CodeListQualifierCode) > 0 Then
                    vData(8) = oHI.HealthCareCodeInformation8.CodeListQualifierCode & ":" & _
                        oHI.HealthCareCodeInformation8.IndustryCode & ":" & _
                        oHI.HealthCareCodeInformation8.DateTimePeriodFormatQualifier & ":" & _
                        oHI.HealthCareCodeInformation8.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI.HealthCareCodeInformation8.IndustryCode
                End If

                If Len(oHI.HealthCareCodeInformation9.CodeListQualifierCode) > 0 Then
                    vData(9) = oHI.HealthCareCodeInformation9.CodeListQualifierCode & ":" & _
                        oHI.HealthCareCodeInformation9.IndustryCode & ":" & _
                        oHI.HealthCareCodeInformation9.DateTimePeriodFormatQualifier & ":" & _
                        oHI.HealthCareCodeInformation9.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI.HealthCareCodeInformation9.IndustryCode
                End If

                If Len(oHI.HealthCareCodeInformation10.CodeListQualifierCode) > 0 Then
                    vData(10) = oHI.HealthCareCodeInformation10.CodeListQualifierCode & ":" & _
                        oHI.HealthCareCodeInformation10.IndustryCode & ":" & _
                        oHI.HealthCareCodeInformation10.DateTimePeriodFormatQualifier & ":" & _
                        oHI.HealthCareCodeInformation10.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI.HealthCareCodeInformation10.IndustryCode
                End If

                If Len(oHI.HealthCareCodeInformation11.CodeListQualifierCode) > 0 Then
                    vData(11) = oHI.HealthCareCodeInformation11.CodeListQualifierCode & ":" & _
                        oHI.HealthCareCodeInformation11.IndustryCode & ":" & _
                        oHI.HealthCareCodeInformation11.DateTimePeriodFormatQualifier & ":" & _
                        oHI.HealthCareCodeInformation11.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI.HealthCareCodeInformation11.IndustryCode
                End If
                ' Composite 12 fills the top slot of vData, whose upper bound is 12. Reading a
                ' thirteenth composite would also need that bound raised.
                If Len(oHI.HealthCareCodeInformation12.CodeListQualifierCode) > 0 Then
                    vData(12) = oHI.HealthCareCodeInformation12.CodeListQualifierCode & ":" & _
                        oHI.HealthCareCodeInformation12.IndustryCode & ":" & _
                        oHI.HealthCareCodeInformation12.DateTimePeriodFormatQualifier & ":" & _
                        oHI.HealthCareCodeInformation12.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI.HealthCareCodeInformation12.IndustryCode
                End If

                ' Drops the local reference once its values have been copied into strings. Neither
                ' vData nor msProcedureCodes depends on the HI object after this point.
                oHI = Nothing

            ' The 2000D case differs from 2000C only in where the segment is taken from. Slot
            ' layout, presence test and msProcedureCodes format are the same.
            Case eCurrentLoop.e2000D

                ' Same chain as 2000C, one level deeper: the first 2000D repetition under the
                ' first 2000C repetition.
                oHI = DirectCast(mcRTCResp.NewReferralResponseBatch(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000D(1).HI

                If Len(oHI.HealthCareCodeInformation1.CodeListQualifierCode) > 0 Then
                    vData(1) = oHI.HealthCareCodeInformation1.CodeListQualifierCode & ":" & _
                        oHI.HealthCareCodeInformation1.IndustryCode & ":" & _
                        oHI.HealthCareCodeInformation1.DateTimePeriodFormatQualifier & ":" & _
                        oHI.HealthCareCodeInformation1.DateTimePeriod
                    msProcedureCodes = oHI.HealthCareCodeInformation1.IndustryCode
                End If

                If Len(oHI.HealthCareCodeInformation2.CodeListQualifierCode) > 0 Then
                    vData(2) = oHI.HealthCareCodeInformation2.CodeListQualifierCode & ":" & _
                        oHI.HealthCareCodeInformation2.IndustryCode & ":" & _
                        oHI.HealthCareCodeInformation2.DateTimePeriodFormatQualifier & ":" & _
                        oHI.HealthCareCodeInformation2.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI.HealthCareCodeInformation2.IndustryCode
                End If

                If Len(oHI.HealthCareCodeInformation3.CodeListQualifierCode) > 0 Then
                    vData(3) = oHI.HealthCareCodeInformation3.CodeListQualifierCode & ":" & _
                        oHI.HealthCareCodeInformation3.IndustryCode & ":" & _
                        oHI.HealthCareCodeInformation3.DateTimePeriodFormatQualifier & ":" & _
                        oHI.HealthCareCodeInformation3.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI.HealthCareCodeInformation3.IndustryCode
                End If

                If Len(oHI.HealthCareCodeInformation4.CodeListQualifierCode) > 0 Then
                    vData(4) = oHI.HealthCareCodeInformation4.CodeListQualifierCode & ":" & _
                        oHI.HealthCareCodeInformation4.IndustryCode & ":" & _
                        oHI.HealthCareCodeInformation4.DateTimePeriodFormatQualifier & ":" & _
                        oHI.HealthCareCodeInformation4.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI.HealthCareCodeInformation4.IndustryCode
                End If

                If Len(oHI.HealthCareCodeInformation5.CodeListQualifierCode) > 0 Then
                    vData(5) = oHI.HealthCareCodeInformation5.CodeListQualifierCode & ":" & _
                        oHI.HealthCareCodeInformation5.IndustryCode & ":" & _
                        oHI.HealthCareCodeInformation5.DateTimePeriodFormatQualifier & ":" & _
                        oHI.HealthCareCodeInformation5.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI.HealthCareCodeInformation5.IndustryCode
                End If

                If Len(oHI.HealthCareCodeInformation6.CodeListQualifierCode) > 0 Then
                    vData(6) = oHI.HealthCareCodeInformation6.CodeListQualifierCode & ":" & _
                        oHI.HealthCareCodeInformation6.IndustryCode & ":" & _
                        oHI.HealthCareCodeInformation6.DateTimePeriodFormatQualifier & ":" & _
                        oHI.HealthCareCodeInformation6.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI.HealthCareCodeInformation6.IndustryCode
                End If

                If Len(oHI.HealthCareCodeInformation7.CodeListQualifierCode) > 0 Then
                    vData(7) = oHI.HealthCareCodeInformation7.CodeListQualifierCode & ":" & _
                        oHI.HealthCareCodeInformation7.IndustryCode & ":" & _
                        oHI.HealthCareCodeInformation7.DateTimePeriodFormatQualifier & ":" & _
                        oHI.HealthCareCodeInformation7.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI.HealthCareCodeInformation7.IndustryCode
                End If

                If Len(oHI.HealthCareCodeInformation8.CodeListQualifierCode) > 0 Then
                    vData(8) = oHI.HealthCareCodeInformation8.CodeListQualifierCode & ":" & _
                        oHI.HealthCareCodeInformation8.IndustryCode & ":" & _
                        oHI.HealthCareCodeInformation8.DateTimePeriodFormatQualifier & ":" & _
                        oHI.HealthCareCodeInformation8.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI.HealthCareCodeInformation8.IndustryCode
                End If

                If Len(oHI.HealthCareCodeInformation9.CodeListQualifierCode) > 0 Then
                    vData(9) = oHI.HealthCareCodeInformation9.CodeListQualifierCode & ":" & _
                        oHI.HealthCareCodeInformation9.IndustryCode & ":" & _
                        oHI.HealthCareCodeInformation9.DateTimePeriodFormatQualifier & ":" & _
                        oHI.HealthCareCodeInformation9.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI.HealthCareCodeInformation9.IndustryCode
                End If

                If Len(oHI.HealthCareCodeInformation10.CodeListQualifierCode) > 0 Then
                    vData(10) = oHI.HealthCareCodeInformation10.CodeListQualifierCode & ":" & _
                        oHI.HealthCareCodeInformation10.IndustryCode & ":" & _
                        oHI.HealthCareCodeInformation10.DateTimePeriodFormatQualifier & ":" & _
                        oHI.HealthCareCodeInformation10.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI.HealthCareCodeInformation10.IndustryCode
                End If

                If Len(oHI.HealthCareCodeInformation11.CodeListQualifierCode) > 0 Then
                    vData(11) = oHI.HealthCareCodeInformation11.CodeListQualifierCode & ":" & _
                        oHI.HealthCareCodeInformation11.IndustryCode & ":" & _
                        oHI.HealthCareCodeInformation11.DateTimePeriodFormatQualifier & ":" & _
                        oHI.HealthCareCodeInformation11.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI.HealthCareCodeInformation11.IndustryCode
                End If
                If Len(oHI.HealthCareCodeInformation12.CodeListQualifierCode) > 0 Then
                    vData(12) = oHI.HealthCareCodeInformation12.CodeListQualifierCode & ":" & _
                        oHI.HealthCareCodeInformation12.IndustryCode & ":" & _
                        oHI.HealthCareCodeInformation12.DateTimePeriodFormatQualifier & ":" & _
                        oHI.HealthCareCodeInformation12.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI.HealthCareCodeInformation12.IndustryCode
                End If

                oHI = Nothing
            ' Unlike 2000C and 2000D, which are fixed at repetition 1, this case indexes 2000E by
            ' the class field mi2000E. The result therefore depends on whatever that field holds
            ' when the method is called.
            Case eCurrentLoop.e2000E
                ' mi2000E must be a valid repetition index under the first 2000C. If indexing
                ' fails, control goes to ProcError and no HI string is produced for this call.
                oHI2000E = DirectCast(mcRTCResp.NewReferralResponseBatch(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(mi2000E).HI
                If Len(oHI2000E.HealthCareCodeInformation1.CodeListQualifierCode) > 0 Then
                    vData(1) = oHI2000E.HealthCareCodeInformation1.CodeListQualifierCode & ":" & _
                        oHI2000E.HealthCareCodeInformation1.IndustryCode & ":" & _
                        oHI2000E.HealthCareCodeInformation1.DateTimePeriodFormatQualifier & ":" & _
                        oHI2000E.HealthCareCodeInformation1.DateTimePeriod
                    ' Because this case also resets msProcedureCodes from composite 1, calling it
                    ' for several 2000E repetitions in turn leaves the field with the codes of the
                    ' last repetition read, as long as that repetition's composite 1 is present.
                    msProcedureCodes = oHI2000E.HealthCareCodeInformation1.IndustryCode
                End If

                If Len(oHI2000E.HealthCareCodeInformation2.CodeListQualifierCode) > 0 Then
                    vData(2) = oHI2000E.HealthCareCodeInformation2.CodeListQualifierCode & ":" & _
                        oHI2000E.HealthCareCodeInformation2.IndustryCode & ":" & _
                        oHI2000E.HealthCareCodeInformation2.DateTimePeriodFormatQualifier & ":" & _
                        oHI2000E.HealthCareCodeInformation2.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI2000E.HealthCareCodeInformation2.IndustryCode
                End If

                If Len(oHI2000E.HealthCareCodeInformation3.CodeListQualifierCode) > 0 Then
                    vData(3) = oHI2000E.HealthCareCodeInformation3.CodeListQualifierCode & ":" & _
                        oHI2000E.HealthCareCodeInformation3.IndustryCode & ":" & _
                        oHI2000E.HealthCareCodeInformation3.DateTimePeriodFormatQualifier & ":" & _
                        oHI2000E.HealthCareCodeInformation3.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI2000E.HealthCareCodeInformation3.IndustryCode
                End If

                If Len(oHI2000E.HealthCareCodeInformation4.CodeListQualifierCode) > 0 Then
                    vData(4) = oHI2000E.HealthCareCodeInformation4.CodeListQualifierCode & ":" & _
                        oHI2000E.HealthCareCodeInformation4.IndustryCode & ":" & _
                        oHI2000E.HealthCareCodeInformation4.DateTimePeriodFormatQualifier & ":" & _
                        oHI2000E.HealthCareCodeInformation4.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI2000E.HealthCareCodeInformation4.IndustryCode
                End If

                If Len(oHI2000E.HealthCareCodeInformation5.CodeListQualifierCode) > 0 Then
                    vData(5) = oHI2000E.HealthCareCodeInformation5.CodeListQualifierCode & ":" & _
                        oHI2000E.HealthCareCodeInformation5.IndustryCode & ":" & _
                        oHI2000E.HealthCareCodeInformation5.DateTimePeriodFormatQualifier & ":" & _
                        oHI2000E.HealthCareCodeInformation5.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI2000E.HealthCareCodeInformation5.IndustryCode
                End If

                If Len(oHI2000E.HealthCareCodeInformation6.CodeListQualifierCode) > 0 Then
                    vData(6) = oHI2000E.HealthCareCodeInformation6.CodeListQualifierCode & ":" & _
                        oHI2000E.HealthCareCodeInformation6.IndustryCode & ":" & _
                        oHI2000E.HealthCareCodeInformation6.DateTimePeriodFormatQualifier & ":" & _
                        oHI2000E.HealthCareCodeInformation6.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI2000E.HealthCareCodeInformation6.IndustryCode
                End If

                If Len(oHI2000E.HealthCareCodeInformation7.CodeListQualifierCode) > 0 Then
                    vData(7) = oHI2000E.HealthCareCodeInformation7.CodeListQualifierCode & ":" & _
                        oHI2000E.HealthCareCodeInformation7.IndustryCode & ":" & _
                        oHI2000E.HealthCareCodeInformation7.DateTimePeriodFormatQualifier & ":" & _
                        oHI2000E.HealthCareCodeInformation7.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI2000E.HealthCareCodeInformation7.IndustryCode
                End If

                If Len(oHI2000E.HealthCareCodeInformation8.CodeListQualifierCode) > 0 Then
                    vData(8) = oHI2000E.HealthCareCodeInformation8.CodeListQualifierCode & ":" & _
                        oHI2000E.HealthCareCodeInformation8.IndustryCode & ":" & _
                        oHI2000E.HealthCareCodeInformation8.DateTimePeriodFormatQualifier & ":" & _
                        oHI2000E.HealthCareCodeInformation8.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI2000E.HealthCareCodeInformation8.IndustryCode
                End If

                If Len(oHI2000E.HealthCareCodeInformation9.CodeListQualifierCode) > 0 Then
                    vData(9) = oHI2000E.HealthCareCodeInformation9.CodeListQualifierCode & ":" & _
                        oHI2000E.HealthCareCodeInformation9.IndustryCode & ":" & _
                        oHI2000E.HealthCareCodeInformation9.DateTimePeriodFormatQualifier & ":" & _
                        oHI2000E.HealthCareCodeInformation9.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI2000E.HealthCareCodeInformation9.IndustryCode
                End If

                If Len(oHI2000E.HealthCareCodeInformation10.CodeListQualifierCode) > 0 Then
                    vData(10) = oHI2000E.HealthCareCodeInformation10.CodeListQualifierCode & ":" & _
                        oHI2000E.HealthCareCodeInformation10.IndustryCode & ":" & _
                        oHI2000E.HealthCareCodeInformation10.DateTimePeriodFormatQualifier & ":" & _
                        oHI2000E.HealthCareCodeInformation10.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI2000E.HealthCareCodeInformation10.IndustryCode
                End If

                If Len(oHI2000E.HealthCareCodeInformation11.CodeListQualifierCode) > 0 Then
                    vData(11) = oHI2000E.HealthCareCodeInformation11.CodeListQualifierCode & ":" & _
                        oHI2000E.HealthCareCodeInformation11.IndustryCode & ":" & _
                        oHI2000E.HealthCareCodeInformation11.DateTimePeriodFormatQualifier & ":" & _
                        oHI2000E.HealthCareCodeInformation11.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI2000E.HealthCareCodeInformation11.IndustryCode
                End If
                ' Composite 12 again takes the last slot. With vData cleared at every exit, slots
                ' from one call never leak into the next.
                If Len(oHI2000E.HealthCareCodeInformation12.CodeListQualifierCode) > 0 Then
                    vData(12) = oHI2000E.HealthCareCodeInformation12.CodeListQualifierCode & ":" & _
                        oHI2000E.HealthCareCodeInformation12.IndustryCode & ":" & _
                        oHI2000E.HealthCareCodeInformation12.DateTimePeriodFormatQualifier & ":" & _
                        oHI2000E.HealthCareCodeInformation12.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI2000E.HealthCareCodeInformation12.IndustryCode
                End If
                ' Releases the 2000E reference. vData already holds copies of the joined strings.
                oHI2000E = Nothing
            ' The 2000F case needs both mi2000E and mi2000F. The 2000F repetition is taken under
            ' the chosen 2000E repetition, not directly under 2000C.
            Case eCurrentLoop.e2000F
                ' Two class-field indexes are applied in sequence. For example, with mi2000E = 2
                ' and mi2000F = 1, the segment read is the first 2000F inside the second 2000E of
                ' the first 2000C.
                oHI2000F = DirectCast(mcRTCResp.NewReferralResponseBatch(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(mi2000E).Loop_2000F(mi2000F).HI

                ' Same presence test as the other cases, so a 2000F HI whose first qualifier is
                ' blank leaves slot 1 empty but can still fill later slots.
                If Len(oHI2000F.HealthCareCodeInformation1.CodeListQualifierCode) > 0 Then
                    vData(1) = oHI2000F.HealthCareCodeInformation1.CodeListQualifierCode & ":" & _
                        oHI2000F.HealthCareCodeInformation1.IndustryCode & ":" & _
                        oHI2000F.HealthCareCodeInformation1.DateTimePeriodFormatQualifier & ":" & _
                        oHI2000F.HealthCareCodeInformation1.DateTimePeriod
                    ' As in every case, composite 1 replaces msProcedureCodes, so after a 2000F
                    ' read the field reflects the 2000F segment rather than its parent 2000E.
                    msProcedureCodes = oHI2000F.HealthCareCodeInformation1.IndustryCode
                End If

                If Len(oHI2000F.HealthCareCodeInformation2.CodeListQualifierCode) > 0 Then
                    vData(2) = oHI2000F.HealthCareCodeInformation2.CodeListQualifierCode & ":" & _
                        oHI2000F.HealthCareCodeInformation2.IndustryCode & ":" & _
                        oHI2000F.HealthCareCodeInformation2.DateTimePeriodFormatQualifier & ":" & _
                        oHI2000F.HealthCareCodeInformation2.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI2000F.HealthCareCodeInformation2.IndustryCode
                End If

                If Len(oHI2000F.HealthCareCodeInformation3.CodeListQualifierCode) > 0 Then
                    vData(3) = oHI2000F.HealthCareCodeInformation3.CodeListQualifierCode & ":" & _
                        oHI2000F.HealthCareCodeInformation3.IndustryCode & ":" & _
                        oHI2000F.HealthCareCodeInformation3.DateTimePeriodFormatQualifier & ":" & _
                        oHI2000F.HealthCareCodeInformation3.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI2000F.HealthCareCodeInformation3.IndustryCode
                End If

                If Len(oHI2000F.HealthCareCodeInformation4.CodeListQualifierCode) > 0 Then
                    vData(4) = oHI2000F.HealthCareCodeInformation4.CodeListQualifierCode & ":" & _
                        oHI2000F.HealthCareCodeInformation4.IndustryCode & ":" & _
                        oHI2000F.HealthCareCodeInformation4.DateTimePeriodFormatQualifier & ":" & _
                        oHI2000F.HealthCareCodeInformation4.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI2000F.HealthCareCodeInformation4.IndustryCode
                End If

                If Len(oHI2000F.HealthCareCodeInformation5.CodeListQualifierCode) > 0 Then
                    vData(5) = oHI2000F.HealthCareCodeInformation5.CodeListQualifierCode & ":" & _
                        oHI2000F.HealthCareCodeInformation5.IndustryCode & ":" & _
                        oHI2000F.HealthCareCodeInformation5.DateTimePeriodFormatQualifier & ":" & _
                        oHI2000F.HealthCareCodeInformation5.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI2000F.HealthCareCodeInformation5.IndustryCode
                End If

                If Len(oHI2000F.HealthCareCodeInformation6.CodeListQualifierCode) > 0 Then
                    vData(6) = oHI2000F.HealthCareCodeInformation6.CodeListQualifierCode & ":" & _
                        oHI2000F.HealthCareCodeInformation6.IndustryCode & ":" & _
                        oHI2000F.HealthCareCodeInformation6.DateTimePeriodFormatQualifier & ":" & _
                        oHI2000F.HealthCareCodeInformation6.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI2000F.HealthCareCodeInformation6.IndustryCode
                End If

                If Len(oHI2000F.HealthCareCodeInformation7.CodeListQualifierCode) > 0 Then
                    vData(7) = oHI2000F.HealthCareCodeInformation7.CodeListQualifierCode & ":" & _
                        oHI2000F.HealthCareCodeInformation7.IndustryCode & ":" & _
                        oHI2000F.HealthCareCodeInformation7.DateTimePeriodFormatQualifier & ":" & _
                        oHI2000F.HealthCareCodeInformation7.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI2000F.HealthCareCodeInformation7.IndustryCode
                End If

                If Len(oHI2000F.HealthCareCodeInformation8.CodeListQualifierCode) > 0 Then
                    vData(8) = oHI2000F.HealthCareCodeInformation8.CodeListQualifierCode & ":" & _
                        oHI2000F.HealthCareCodeInformation8.IndustryCode & ":" & _
                        oHI2000F.HealthCareCodeInformation8.DateTimePeriodFormatQualifier & ":" & _
                        oHI2000F.HealthCareCodeInformation8.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI2000F.HealthCareCodeInformation8.IndustryCode
                End If

                If Len(oHI2000F.HealthCareCodeInformation9.CodeListQualifierCode) > 0 Then
                    vData(9) = oHI2000F.HealthCareCodeInformation9.CodeListQualifierCode & ":" & _
                        oHI2000F.HealthCareCodeInformation9.IndustryCode & ":" & _
                        oHI2000F.HealthCareCodeInformation9.DateTimePeriodFormatQualifier & ":" & _
                        oHI2000F.HealthCareCodeInformation9.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI2000F.HealthCareCodeInformation9.IndustryCode
                End If

                If Len(oHI2000F.HealthCareCodeInformation10.CodeListQualifierCode) > 0 Then
                    vData(10) = oHI2000F.HealthCareCodeInformation10.CodeListQualifierCode & ":" & _
                        oHI2000F.HealthCareCodeInformation10.IndustryCode & ":" & _
                        oHI2000F.HealthCareCodeInformation10.DateTimePeriodFormatQualifier & ":" & _
                        oHI2000F.HealthCareCodeInformation10.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI2000F.HealthCareCodeInformation10.IndustryCode
                End If

                If Len(oHI2000F.HealthCareCodeInformation11.CodeListQualifierCode) > 0 Then
                    vData(11) = oHI2000F.HealthCareCodeInformation11.CodeListQualifierCode & ":" & _
                        oHI2000F.HealthCareCodeInformation11.IndustryCode & ":" & _
                        oHI2000F.HealthCareCodeInformation11.DateTimePeriodFormatQualifier & ":" & _
                        oHI2000F.HealthCareCodeInformation11.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI2000F.HealthCareCodeInformation11.IndustryCode
                End If
                ' Last composite for this loop. The array bound and the number of checks must stay
                ' in step across all four cases.
                If Len(oHI2000F.HealthCareCodeInformation12.CodeListQualifierCode) > 0 Then
                    vData(12) = oHI2000F.HealthCareCodeInformation12.CodeListQualifierCode & ":" & _
                        oHI2000F.HealthCareCodeInformation12.IndustryCode & ":" & _
                        oHI2000F.HealthCareCodeInformation12.DateTimePeriodFormatQualifier & ":" & _
                        oHI2000F.HealthCareCodeInformation12.DateTimePeriod
                    msProcedureCodes = msProcedureCodes & ":" & oHI2000F.HealthCareCodeInformation12.IndustryCode
                End If

                ' Releases the 2000F reference before the scan below, which uses only the strings
                ' already copied.
                oHI2000F = Nothing
        End Select
        'Loop through data and add the data to the
        'workfile.
        For miIndx = 1 To 12
            ' miIndx is a class field, not a local, so the loop leaves it changed. It stops at the
            ' index of the first filled slot, or at 13 when all twelve are empty. The scan only
            ' asks whether any slot is filled, so empty slots between filled ones are passed along
            ' unchanged.
            If Len(vData(miIndx)) > 0 Then
                ' Sends the whole array, empty slots included, tagged "HI". For example, if slots
                ' 1 and 3 are filled and slot 2 is empty, the call happens at miIndx = 1 and
                ' carries all three positions. Anything that keeps a reference to this array
                ' afterward will find it emptied by ProcExit.
                CreateResponseString(vData, "HI")
                ' Stops after the first call, so one HI segment produces at most one
                ' CreateResponseString call per invocation.
                Exit For
            End If
        Next
        'clean memory
ProcExit:
        ' Reached on the normal path and after the error handler alike. Array.Clear resets every
        ' element, slot 0 included, to Nothing.
        System.Array.Clear(vData, 0, vData.Length)
        ' Called on every exit, normal or not. The handling of an error reported through
        ' MMErrorMsg is therefore left to mcMisc rather than done here.
        mcMisc.ReRaiseError()
        Exit Sub
        'Error Handler
ProcError:
        ' Reports the current Err object together with the runtime type name of this instance and
        ' the method name. Control then goes to ProcExit, so any composites not yet read and the
        ' HI write are skipped after an error.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadHISegment")
        ' Jumping back to ProcExit means the array cleanup and ReRaiseError also run after an
        ' error. Values already set before the failure, such as a partly built msProcedureCodes,
        ' are left as they were.
        GoTo ProcExit
    End Sub
End Class
