' Turns the date segments of a parsed referral response into output lines, handling one loop level
' per call. The caller passes which loop to read; the same method serves the 2000C, 2000D, 2000E
' and 2000F loops of the first transaction in NewReferralResponseBatch. For each date segment it
' copies the qualifier, format qualifier and value into a shared message array. It passes that
' array to CreateResponseString only when the value holds non-blank text. In the 2000E and 2000F
' loops it also passes the array to CreateCertificationDates. The fields mi2000E and mi2000F pick
' which repetition of those two loops is read, so the caller must set them before the call.
Partial Friend Class NGEPMCNReferralRead
    Inherits GalraNo.Epm.Base.NGEPMBase

    ''' <summary>
    ''' When cLoop is omitted it takes the value zero. Any value that matches none of the four cases
    ''' reads nothing and falls straight through to ExitHandler. The parameter is ByRef, but it is
    ''' only read here.
    ''' </summary>
    Private Sub LoadDTPSegment(Optional ByRef cLoop As eCurrentLoop = CInt(Nothing))
        ' The array has slots 0 to 3, but only slots 1 to 3 are filled: 1 holds the qualifier, 2
        ' the format qualifier and 3 the date value. Slot 0 stays Nothing, so the receiving
        ' methods get a four-slot array with an empty first slot.
        Dim sMsg(3) As String
        ' Any failure stops reading at that point, and segments after the failing one in the same
        ' loop are not emitted. Examples are a missing loop repetition at index 1, mi2000E or
        ' mi2000F, or a failed cast of Transaction.
        On Error GoTo ErrHandler
        Dim dtp99 As RT.TransactionsObject.DTP
        Dim dtp99a As RT.TransactionsObject.DTP
        Dim dtp99b As RT.TransactionsObject.DTP

        ' Every case starts from the same path, the first batch entry cast to ReferralTransaction
        ' and then Loop_2000A.Loop_2000B.Loop_2000C(1). The cases differ only in how deep they go
        ' and how many DTP properties they read: 4 for 2000C, 4 for 2000D, 10 for 2000E and 7 for
        ' 2000F.
        Select Case cLoop
            Case NGEPMCNReferralRead.eCurrentLoop.e2000C
                ' For 2000C only the first Loop_2000C entry is read, whatever other entries the
                ' transaction holds.
                dtp99a = DirectCast(Me.mcRTCResp.NewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(1).DTP1
                sMsg(1) = dtp99a.Qualifier
                sMsg(2) = dtp99a.FormatQualifier
                sMsg(3) = dtp99a.Value
                dtp99a = Nothing
                ' The value slot decides whether a line is written. Trim and Len treat Nothing as
                ' an empty string, so a missing value gives length 0. A value of "   " trims to ""
                ' and is skipped, and any visible character gives a length of at least 1. The
                ' qualifier slots are not checked.
                If Len(Trim(sMsg(3))) > 0 Then CreateResponseString(sMsg, "DTP")
                ' Clearing resets all four slots to Nothing before the next segment is copied in.
                ' Any leftover value therefore comes only from the segment just read.
                Array.Clear(sMsg, 0, sMsg.Length)
                dtp99b = DirectCast(Me.mcRTCResp.NewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(1).DTP2
                sMsg(1) = dtp99b.Qualifier
                sMsg(2) = dtp99b.FormatQualifier
                sMsg(3) = dtp99b.Value
                dtp99b = Nothing
                If Len(Trim(sMsg(3))) > 0 Then CreateResponseString(sMsg, "DTP")
                Array.Clear(sMsg, 0, sMsg.Length)
                dtp99 = DirectCast(Me.mcRTCResp.NewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(1).DTP3
                sMsg(1) = dtp99.Qualifier
                sMsg(2) = dtp99.FormatQualifier
                sMsg(3) = dtp99.Value
                dtp99 = Nothing
                If Len(Trim(sMsg(3))) > 0 Then CreateResponseString(sMsg, "DTP")
                Array.Clear(sMsg, 0, sMsg.Length)
                dtp99 = DirectCast(Me.mcRTCResp.NewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(1).DTP4
                sMsg(1) = dtp99.Qualifier
                sMsg(2) = dtp99.FormatQualifier
                sMsg(3) = dtp99.Value
                dtp99 = Nothing
                If Len(Trim(sMsg(3))) > 0 Then CreateResponseString(sMsg, "DTP")
                Array.Clear(sMsg, 0, sMsg.Length)
            ' The 2000D branch always reads the first 2000D repetition under the first 2000C
            ' entry. It does not use a counter field, unlike 2000E and 2000F.
            Case NGEPMCNReferralRead.eCurrentLoop.e2000D
                ' Only the first Loop_2000D entry is read, so a caller that must walk several
                ' 2000D repetitions cannot do so through this method.
                dtp99 = DirectCast(Me.mcRTCResp.NewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000D(1).DTP1
                sMsg(1) = dtp99.Qualifier
                sMsg(2) = dtp99.FormatQualifier
                sMsg(3) = dtp99.Value
                dtp99 = Nothing
                If Len(Trim(sMsg(3))) > 0 Then CreateResponseString(sMsg, "DTP")
                Array.Clear(sMsg, 0, sMsg.Length)
                dtp99 = DirectCast(Me.mcRTCResp.NewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000D(1).DTP2
                sMsg(1) = dtp99.Qualifier
                sMsg(2) = dtp99.FormatQualifier
                sMsg(3) = dtp99.Value
                dtp99 = Nothing
                If Len(Trim(sMsg(3))) > 0 Then CreateResponseString(sMsg, "DTP")
                Array.Clear(sMsg, 0, sMsg.Length)
                dtp99 = DirectCast(Me.mcRTCResp.NewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000D(1).DTP3
                sMsg(1) = dtp99.Qualifier
                sMsg(2) = dtp99.FormatQualifier
                sMsg(3) = dtp99.Value
                dtp99 = Nothing
                If Len(Trim(sMsg(3))) > 0 Then CreateResponseString(sMsg, "DTP")
                Array.Clear(sMsg, 0, sMsg.Length)
                dtp99 = DirectCast(Me.mcRTCResp.NewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000D(1).DTP4
                sMsg(1) = dtp99.Qualifier
                sMsg(2) = dtp99.FormatQualifier
                sMsg(3) = dtp99.Value
                dtp99 = Nothing
                If Len(Trim(sMsg(3))) > 0 Then CreateResponseString(sMsg, "DTP")
                Array.Clear(sMsg, 0, sMsg.Length)
            ' The 2000E branch reads ten date segments from the repetition chosen by mi2000E. It
            ' is the first branch where a non-blank date also feeds CreateCertificationDates.
            Case NGEPMCNReferralRead.eCurrentLoop.e2000E
                ' mi2000E must be a valid index into Loop_2000E before this call. Otherwise the
                ' lookup fails and control jumps to ErrHandler before any 2000E date is emitted.
                dtp99 = DirectCast(Me.mcRTCResp.NewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(Me.mi2000E).DTP1
                sMsg(1) = dtp99.Qualifier
                sMsg(2) = dtp99.FormatQualifier
                sMsg(3) = dtp99.Value
                dtp99 = Nothing
                ' The output line and the certification dates are produced together. Both see the
                ' same sMsg contents, and both are skipped when the value is blank.
                If Len(Trim(sMsg(3))) > 0 Then
                    CreateResponseString(sMsg, "DTP")
                    ' CreateResponseString is always called before CreateCertificationDates on the
                    ' same array. If either one changes sMsg, the other sees that change.
                    CreateCertificationDates(sMsg)
                End If
                Array.Clear(sMsg, 0, sMsg.Length)
                dtp99 = DirectCast(Me.mcRTCResp.NewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(Me.mi2000E).DTP2
                sMsg(1) = dtp99.Qualifier
                sMsg(2) = dtp99.FormatQualifier
                sMsg(3) = dtp99.Value
                dtp99 = Nothing
                If Len(Trim(sMsg(3))) > 0 Then
                    CreateResponseString(sMsg, "DTP")
                    CreateCertificationDates(sMsg)
                End If
                Array.Clear(sMsg, 0, sMsg.Length)
                dtp99 = DirectCast(Me.mcRTCResp.NewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(Me.mi2000E).DTP3
                sMsg(1) = dtp99.Qualifier
                sMsg(2) = dtp99.FormatQualifier
                sMsg(3) = dtp99.Value
                dtp99 = Nothing
                If Len(Trim(sMsg(3))) > 0 Then
                    CreateResponseString(sMsg, "DTP")
                    CreateCertificationDates(sMsg)
                End If
                Array.Clear(sMsg, 0, sMsg.Length)
                dtp99 = DirectCast(Me.mcRTCResp.NewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(Me.mi2000E).DTP4
                sMsg(1) = dtp99.Qualifier
                sMsg(2) = dtp99.FormatQualifier
                sMsg(3) = dtp99.Value
                dtp99 = Nothing
                If Len(Trim(sMsg(3))) > 0 Then
                    CreateResponseString(sMsg, "DTP")
                    CreateCertificationDates(sMsg)
                End If
                Array.Clear(sMsg, 0, sMsg.Length)
                dtp99 = DirectCast(Me.mcRTCResp.NewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(Me.mi2000E).DTP5
                sMsg(1) = dtp99.Qualifier
                sMsg(2) = dtp99.FormatQualifier
                sMsg(3) = dtp99.Value
                dtp99 = Nothing
                If Len(Trim(sMsg(3))) > 0 Then
                    CreateResponseString(sMsg, "DTP")
                    CreateCertificationDates(sMsg)
                End If
                Array.Clear(sMsg, 0, sMsg.Length)
                dtp99 = DirectCast(Me.mcRTCResp.NewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(Me.mi2000E).DTP6
                sMsg(1) = dtp99.Qualifier
                sMsg(2) = dtp99.FormatQualifier
                sMsg(3) = dtp99.Value
                dtp99 = Nothing
                If Len(Trim(sMsg(3))) > 0 Then
                    CreateResponseString(sMsg, "DTP")
                    CreateCertificationDates(sMsg)
                End If
                Array.Clear(sMsg, 0, sMsg.Length)
                dtp99 = DirectCast(Me.mcRTCResp.NewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(Me.mi2000E).DTP7
                sMsg(1) = dtp99.Qualifier
                sMsg(2) = dtp99.FormatQualifier
                sMsg(3) = dtp99.Value
                dtp99 = Nothing
                If Len(Trim(sMsg(3))) > 0 Then
                    CreateResponseString(sMsg, "DTP")
                    CreateCertificationDates(sMsg)
                End If
                ' Segments DTP8 to DTP10 are read without clearing the array between them. Each
                ' read still overwrites slots 1 to 3 before the blank check, so the check always
                ' looks at the value just read.
                dtp99 = DirectCast(Me.mcRTCResp.NewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(Me.mi2000E).DTP8
                sMsg(1) = dtp99.Qualifier
                sMsg(2) = dtp99.FormatQualifier
                sMsg(3) = dtp99.Value
                dtp99 = Nothing
                If Len(Trim(sMsg(3))) > 0 Then
                    CreateResponseString(sMsg, "DTP")
                    CreateCertificationDates(sMsg)
                End If
                dtp99 = DirectCast(Me.mcRTCResp.NewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(Me.mi2000E).DTP9
                sMsg(1) = dtp99.Qualifier
                sMsg(2) = dtp99.FormatQualifier
                sMsg(3) = dtp99.Value
                dtp99 = Nothing
                If Len(Trim(sMsg(3))) > 0 Then
                    CreateResponseString(sMsg, "DTP")
                    CreateCertificationDates(sMsg)
                End If
                dtp99 = DirectCast(Me.mcRTCResp.NewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(Me.mi2000E).DTP10
                sMsg(1) = dtp99.Qualifier
                sMsg(2) = dtp99.FormatQualifier
                sMsg(3) = dtp99.Value
                dtp99 = Nothing
                If Len(Trim(sMsg(3))) > 0 Then
                    CreateResponseString(sMsg, "DTP")
                    CreateCertificationDates(sMsg)
                End If
            ' The 2000F branch reads seven date segments from repetition mi2000F inside the 2000E
            ' repetition mi2000E. Both counters must be set, and mi2000F is an index within that
            ' one 2000E entry.
            Case NGEPMCNReferralRead.eCurrentLoop.e2000F
                ' This lookup resolves the 2000E index before the 2000F index. An out-of-range
                ' value in either one sends control to ErrHandler.
                dtp99 = DirectCast(Me.mcRTCResp.NewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(Me.mi2000E).Loop_2000F(Me.mi2000F).DTP1
                sMsg(1) = dtp99.Qualifier
                sMsg(2) = dtp99.FormatQualifier
                sMsg(3) = dtp99.Value
                dtp99 = Nothing
                If Len(Trim(sMsg(3))) > 0 Then
                    CreateResponseString(sMsg, "DTP")
                    CreateCertificationDates(sMsg)
                End If
                Array.Clear(sMsg, 0, sMsg.Length)
                dtp99 = DirectCast(Me.mcRTCResp.NewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(Me.mi2000E).Loop_2000F(Me.mi2000F).DTP2
                sMsg(1) = dtp99.Qualifier
                sMsg(2) = dtp99.FormatQualifier
                sMsg(3) = dtp99.Value
                dtp99 = Nothing
                If Len(Trim(sMsg(3))) > 0 Then
                    CreateResponseString(sMsg, "DTP")
                    CreateCertificationDates(sMsg)
                End If
                Array.Clear(sMsg, 0, sMsg.Length)
                dtp99 = DirectCast(Me.mcRTCResp.NewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(Me.mi2000E).Loop_2000F(Me.mi2000F).DTP3
                sMsg(1) = dtp99.Qualifier
                sMsg(2) = dtp99.FormatQualifier
                sMsg(3) = dtp99.Value
                dtp99 = Nothing
                If Len(Trim(sMsg(3))) > 0 Then
                    CreateResponseString(sMsg, "DTP")
                    CreateCertificationDates(sMsg)
                End If
                Array.Clear(sMsg, 0, sMsg.Length)
                dtp99 = DirectCast(Me.mcRTCResp.NewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(Me.mi2000E).Loop_2000F(Me.mi2000F).DTP4
                sMsg(1) = dtp99.Qualifier
                sMsg(2) = dtp99.FormatQualifier
                sMsg(3) = dtp99.Value
                dtp99 = Nothing
                If Len(Trim(sMsg(3))) > 0 Then
                    CreateResponseString(sMsg, "DTP")
                    CreateCertificationDates(sMsg)
                End If
                Array.Clear(sMsg, 0, sMsg.Length)
                dtp99 = DirectCast(Me.mcRTCResp.NewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(Me.mi2000E).Loop_2000F(Me.mi2000F).DTP5
                sMsg(1) = dtp99.Qualifier
                sMsg(2) = dtp99.FormatQualifier
                sMsg(3) = dtp99.Value
                dtp99 = Nothing
                If Len(Trim(sMsg(3))) > 0 Then
                    CreateResponseString(sMsg, "DTP")
                    CreateCertificationDates(sMsg)
                End If
                Array.Clear(sMsg, 0, sMsg.Length)
                dtp99 = DirectCast(Me.mcRTCResp.NewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(Me.mi2000E).Loop_2000F(Me.mi2000F).DTP6
                sMsg(1) = dtp99.Qualifier
                sMsg(2) = dtp99.FormatQualifier
                sMsg(3) = dtp99.Value
                dtp99 = Nothing
                If Len(Trim(sMsg(3))) > 0 Then
                    CreateResponseString(sMsg, "DTP")
                    CreateCertificationDates(sMsg)
                End If
                Array.Clear(sMsg, 0, sMsg.Length)
                dtp99 = DirectCast(Me.mcRTCResp.NewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(Me.mi2000E).Loop_2000F(Me.mi2000F).DTP7
                sMsg(1) = dtp99.Qualifier
                sMsg(2) = dtp99.FormatQualifier
                sMsg(3) = dtp99.Value
                dtp99 = Nothing
                If Len(Trim(sMsg(3))) > 0 Then
                    CreateResponseString(sMsg, "DTP")
                    CreateCertificationDates(sMsg)
                End If
        End Select

' Both the normal path and the error path reach this label. After any case finishes, or when no
' case matches, execution falls through to here, and ErrHandler jumps here with GoTo.
ExitHandler:
        ' The array is cleared once more on exit, so it holds no segment data after the method
        ' returns or after an error is reported.
        Array.Clear(sMsg, 0, sMsg.Length)
        ' ReRaiseError runs on every exit, not only after an error. What it does with no pending
        ' error depends on mcMisc.
        mcMisc.ReRaiseError()
        ' Without this Exit Sub, execution would run on into ErrHandler and report an error that
        ' never happened.
        Exit Sub

ErrHandler:
        ' The error is reported with the class name, from TypeName(Me), and this method's name.
        ' Control then goes to ExitHandler, where ReRaiseError is called.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadDTPSegment")
        GoTo ExitHandler
    End Sub

End Class
