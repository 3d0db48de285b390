' Turns the CR6 fields of a referral response into X12-style segment text and appends it to the
' shared output buffer msFileText. LoadCR6Segment picks the CR6 record from either the 2000E loop
' or the nested 2000G loop. It uses the current positions held in mi2000C, mi2000E, mi2000F and
' mi2000G, so those must already point at the wanted items. It copies the record's 21 fields into
' a 1-based array and hands them to CreateResponseString only when PrognosisCode or Date1 is
' filled. Errors are logged through mcMisc and then re-raised at each procedure's exit.
#Region "Imports"

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.RT.TransactionsObject

#End Region

Friend Partial Class NGEPMCVReferralRead5010
    Inherits NGEPMBase

#Region "Global Variables"

#End Region

#Region "Enums"

    ''' <summary>
    ''' Members start at 1, so an unset value of 0 matches none of them; LoadCR6Segment acts only on
    ''' e2000E and e2000G.
    ''' </summary>
    Private Enum eCurrentLoop
        e2000A = 1
        e2000B
        e2000C
        e2000D
        e2000E
        e2000F
        e2010A
        e2010B
        e2010C
        e2010D
        e2010E
        e2010F
        e2000G
        e2010EA
        e2010EB
        e2010FA
    End Enum

#End Region

#Region "Constructor"

    Public Sub New(ByVal oMisc As MITAREXMisc)
        ' All eight base arguments are Nothing; only the mcMisc helper is kept, and both error
        ' handlers depend on it.
        MyBase.New(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
        mcMisc = oMisc
    End Sub

#End Region

#Region "Private Procedures"

    ''' <summary>
    ''' If cLoop is omitted or is any other member, no Case matches, the array stays empty and
    ''' nothing is written.
    ''' </summary>
    Private Sub LoadCR6Segment(Optional ByRef cLoop As eCurrentLoop = Nothing)

        'Description: Creates the CR6 segment string and adds it to the
        '             current response string.
        'Parameters:  cLoop - Specifies whether this is for the 2000e loop
        '             or the 2000g loop.

        Dim asArray(21) As String

        On Error GoTo ErrorHandler

        With mcRTCResp
            Select Case cLoop
                Case eCurrentLoop.e2000E
                    With CType(.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).CR6
                        asArray(1) = .PrognosisCode
                        asArray(2) = .Date1
                        asArray(3) = .DateTimePeriodFormatQualifier1
                        asArray(4) = .DateTimePeriod1
                        asArray(5) = .Date2
                        asArray(6) = .YesNoConditionOrResponseCode1
                        asArray(7) = .YesNoConditionOrResponseCode2
                        asArray(8) = .CertificationTypeCode
                        asArray(9) = .Date3
                        asArray(10) = .ProductServiceIdQualifier
                        asArray(11) = .MedicalCodeValue
                        asArray(12) = .Date4
                        asArray(13) = .Date5
                        asArray(14) = .Date6
                        asArray(15) = .DateTimePeriodFormatQualifier2
                        asArray(16) = .DateTimePeriod2
                        asArray(17) = .PatientLocationCode
                        asArray(18) = .Date7
                        asArray(19) = .Date8
                        asArray(20) = .Date9
                        asArray(21) = .Date10
                    End With

                Case eCurrentLoop.e2000G
                    With CType(.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2000G.Item(mi2000G).CR6
                        asArray(1) = .PrognosisCode
                        asArray(2) = .Date1
                        asArray(3) = .DateTimePeriodFormatQualifier1
                        asArray(4) = .DateTimePeriod1
                        asArray(5) = .Date2
                        asArray(6) = .YesNoConditionOrResponseCode1
                        asArray(7) = .YesNoConditionOrResponseCode2
                        asArray(8) = .CertificationTypeCode
                        asArray(9) = .Date3
                        asArray(10) = .ProductServiceIdQualifier
                        asArray(11) = .MedicalCodeValue
                        asArray(12) = .Date4
                        asArray(13) = .Date5
                        asArray(14) = .Date6
                        asArray(15) = .DateTimePeriodFormatQualifier2
                        asArray(16) = .DateTimePeriod2
                        asArray(17) = .PatientLocationCode
                        asArray(18) = .Date7
                        asArray(19) = .Date8
                        asArray(20) = .Date9
                        asArray(21) = .Date10
                    End With
            End Select

            ' mIndx is a class field, not a local, so this loop changes its value for any other
            ' code that uses it.
            For mIndx = 1 To 2
                'Pick at least one of PrognosisCode, Date1
                'If that one has a value then the entire prognosis segment must exist 
                If Len(Trim$(asArray(mIndx))) > 0 Then
                    ' Exit For stops the segment from being written a second time when both
                    ' PrognosisCode and Date1 are filled.
                    CreateResponseString(asArray, "CR6")
                    Exit For
                End If
            Next mIndx
        End With

EndProc:
        ' This runs on both the normal and the error path and empties the array before any pending
        ' error is re-raised.
        Array.Clear(asArray, 0, asArray.Length)
        mcMisc.ReRaiseError()
        Exit Sub

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadCR6Segment")
        GoTo EndProc
    End Sub

    Private Sub CreateResponseString(ByRef asArray() As String, ByRef sSegment As String)

        'Description: Creates an individual segment for the response.
        'Parameters:  asArray - Passed in a string array that contains the segment values.
        '             sSegment - Name of the segment

        Dim bValueSpecified As Boolean
        Dim i As Short
        Dim sTemp As String = String.Empty

        On Error GoTo ErrorHandler

        bValueSpecified = False

        ' Walking backward trims trailing blank elements but keeps blanks inside the segment. For
        ' example, if elements 1 to 3 are "A", "" and "B" and the rest are blank, sTemp grows to
        ' "*B", then "**B", then "*A**B".
        For i = UBound(asArray) To 1 Step -1
            If bValueSpecified Or Trim$(asArray(i)) <> vbNullString Then
                sTemp = String.Concat("*", asArray(i), sTemp)
                bValueSpecified = True
            End If
        Next i

        ' With the values above the output is CR6*A**B~. An array that is blank in every slot from
        ' 1 up leaves msFileText unchanged.
        If Len(sTemp) > 0 Then
            sTemp = sSegment & sTemp & "~"
            msFileText = msFileText & sTemp
        End If

EndProc:

        mcMisc.ReRaiseError()
        Exit Sub

ErrorHandler:

        ' The error is recorded under this procedure's name, and control then goes to EndProc,
        ' where ReRaiseError is called.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "CreateResponseString")
        GoTo EndProc

    End Sub

#End Region

End Class
