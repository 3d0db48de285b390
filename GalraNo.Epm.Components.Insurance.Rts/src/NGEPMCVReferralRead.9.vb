' Turns a CR6 segment of a referral response into one line of delimited text and appends it to the
' shared msFileText buffer. LoadCR6Segment takes the CR6 record from either the 2000E or the 2000G
' loop of the first response transaction. It reaches that record through the index fields mi2000C,
' mi2000E, mi2000F and mi2000G, which are set elsewhere in the class, and copies its fields into a
' string array. CreateResponseString then joins that array into segment text. Both routines report
' errors through the mcMisc helper that the constructor stores.
Partial Friend Class NGEPMCVReferralRead
	Inherits GalraNo.Epm.Base.NGEPMBase
	
	Private Enum eCurrentLoop
		' No loop: the default of the loaders, which take 0 when no loop is passed.
		None = 0
		e2000A = 1
		''' <summary>
		''' Members after e2000A take the next value in order, so e2000B is 2 and e2000G is 13.
		''' </summary>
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
	Private Sub LoadCR6Segment(Optional ByRef cLoop As eCurrentLoop = 0)
        ' Slots 1 to 21 hold the CR6 fields in segment order. Slot 0 stays unused because
        ' CreateResponseString stops at index 1.
        Dim casCR6(21) As String

        On Error GoTo ErrHand

        Dim lCurrentLoop As eCurrentLoop
        lCurrentLoop = cLoop


        ' For any loop other than e2000E or e2000G the array stays blank, so nothing is written.
        If lCurrentLoop = eCurrentLoop.e2000E Then
            With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, GalraNo.RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).CR6
                casCR6(1) = .PrognosisCode
                casCR6(2) = .Date1
                casCR6(3) = .DateTimePeriodFormatQualifier1
                casCR6(4) = .DateTimePeriod1
                casCR6(5) = .Date2
                casCR6(6) = .YesNoConditionOrResponseCode1
                casCR6(7) = .YesNoConditionOrResponseCode2
                casCR6(8) = .CertificationTypeCode
                casCR6(9) = .Date3
                casCR6(10) = .ProductServiceIdQualifier
                casCR6(11) = .MedicalCodeValue
                casCR6(12) = .Date4
                casCR6(13) = .Date5
                casCR6(14) = .Date6
                casCR6(15) = .DateTimePeriodFormatQualifier2
                casCR6(16) = .DateTimePeriod2
                casCR6(17) = .PatientLocationCode
                casCR6(18) = .Date7
                casCR6(19) = .Date8
                casCR6(20) = .Date9
                casCR6(21) = .Date10
            End With
        ElseIf lCurrentLoop = eCurrentLoop.e2000G Then
            With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, GalraNo.RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2000G.Item(mi2000G).CR6
                casCR6(1) = .PrognosisCode
                casCR6(2) = .Date1
                casCR6(3) = .DateTimePeriodFormatQualifier1
                casCR6(4) = .DateTimePeriod1
                casCR6(5) = .Date2
                casCR6(6) = .YesNoConditionOrResponseCode1
                casCR6(7) = .YesNoConditionOrResponseCode2
                casCR6(8) = .CertificationTypeCode
                casCR6(9) = .Date3
                casCR6(10) = .ProductServiceIdQualifier
                casCR6(11) = .MedicalCodeValue
                casCR6(12) = .Date4
                casCR6(13) = .Date5
                casCR6(14) = .Date6
                casCR6(15) = .DateTimePeriodFormatQualifier2
                casCR6(16) = .DateTimePeriod2
                casCR6(17) = .PatientLocationCode
                casCR6(18) = .Date7
                casCR6(19) = .Date8
                casCR6(20) = .Date9
                casCR6(21) = .Date10
            End With
        End If
        ' Only the first two fields, the prognosis code and the first date, decide whether the
        ' segment is emitted. If both are blank, the later fields are dropped even when they are
        ' filled.
        mIndx = 1
        Do Until mIndx > 2
            If Len(Trim(casCR6(mIndx))) > 0 Then
                CreateResponseString(casCR6, "CR6")
                Exit Do
            End If
            mIndx = mIndx + 1
        Loop

' Both the normal path and the error path reach this point, so the array is cleared and any
' recorded error is re-raised.
ErrHandExit:
        Array.Clear(casCR6, 0, casCR6.Length)
        mcMisc.ReRaiseError()
        Exit Sub

ErrHand:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadCR6Segment")
        GoTo ErrHandExit
    End Sub
	
	Private Sub CreateResponseString(ByRef asArray() As String, ByRef sSegment As String)
        On Error GoTo ErrHand

        Dim bTermFound As Boolean
        Dim i As Short
        Dim sTemp As String = String.Empty

        bTermFound = False
        ' Walking backward drops trailing blank fields but keeps blank ones that lie between
        ' filled fields. Example: 1='A', 2='', 3='B' and the rest blank gives '*A**B', then
        ' 'CR6*A**B~'.
        For i = UBound(asArray) To 1 Step -1
            If (bTermFound = True) Or (Trim(asArray(i)) <> vbNullString) Then
                sTemp = "*" & asArray(i) & sTemp
                bTermFound = True
            End If
        Next i


        ' An all-blank array leaves sTemp empty, so nothing is appended.
        If Len(sTemp) > 0 Then
            sTemp = sSegment & sTemp & "~"
            msFileText = msFileText & sTemp
        End If

ErrHandExit:
        mcMisc.ReRaiseError()
        Exit Sub

ErrHand:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "CreateResponseString")
        GoTo ErrHandExit
    End Sub
	
	Public Property TransID() As String
		Get
			TransID = msTransID
		End Get
		Set(ByVal Value As String)
			msTransID = Value
		End Set
	End Property
	
    Public Sub New(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc)
        ' The base receives Nothing for all eight arguments. Only the misc helper is kept, and it
        ' is used for error reporting and re-raising.
        MyBase.New(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)

        mcMisc = oMisc

    End Sub
	
	
	
End Class
