' Reads REF and MSG segments from the first batch item of the referral response held in mcRTCResp,
' walking down to the loop picked by the eCurrentLoop argument. Each segment's fields go into a
' small 1-based string array, which is passed to CreateResponseString with the segment tag only
' when the key field holds non-blank text. The loop index fields mi2000E, mi2010E, mi2010EA,
' mi2000F, mi2010F and mi2010FA are read as the current entries, so they must point at valid items
' before a call. Both methods follow the same error pattern: the handler logs through mcMisc and
' then rejoins the normal exit path.
Partial Friend Class NGEPMCNReferralRead
    Inherits GalraNo.Epm.Base.NGEPMBase


#Region "Private variables"

#End Region


    ''' <summary>
    ''' Emits one REF line for each REF in the chosen loop. Every path uses only item 1 of the batch
    ''' and item 1 of Loop_2000C. Any loop value without a Case, including the NA default, sends
    ''' nothing.
    ''' </summary>
    Private Sub LoadREFSegment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.NA)
        ' Bounds 0 to 4. Slots 1 to 3 hold qualifier, value and description. Slots 0 and 4 are
        ' never filled here.
        Dim saTemp(4) As String
        Dim i As Short
        On Error GoTo ErrorHandler

        ' Response header fields:
        ' 1  Segment ID   REF
        ' 2  Qualifier
        ' 3  Value 
        ' 4  Description

        Select Case cLoop
            Case eCurrentLoop.e2010B
                Dim REFI As GalraNo.RT.TransactionsObject.REF
                ' The collection is walked from 1 to Count, so an empty REF list skips the loop
                ' entirely.
                For i = 1 To mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2010B.REF.Count
                    REFI = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2010B.REF.Item(i)
                    saTemp(1) = REFI.Qualifier
                    saTemp(2) = REFI.Value
                    ' Description is copied only for version "5010". Otherwise slot 3 stays empty,
                    ' and the REF line is still sent with qualifier and value.
                    If msVersion = "5010" Then
                        saTemp(3) = REFI.Description
                    End If
                    REFI = Nothing
                    ' A REF is sent only when Value has text after trimming. For example,
                    ' Qualifier "A" with Value "   " trims to length 0 and is dropped.
                    If Len(Trim(saTemp(2))) > 0 Then CreateResponseString(saTemp, "REF")
                    ' Resets every slot before the next REF. This also leaves slot 2 empty after
                    ' the Select, so the check that follows it does not send the last REF a second
                    ' time.
                    System.Array.Clear(saTemp, 0, saTemp.Length)
                Next
            Case eCurrentLoop.e2010C
                Dim REFI As GalraNo.RT.TransactionsObject.REF
                For i = 1 To mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2010C.REF.Count
                    REFI = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2010C.REF.Item(i)
                    saTemp(1) = REFI.Qualifier
                    saTemp(2) = REFI.Value
                    If msVersion = "5010" Then
                        saTemp(3) = REFI.Description
                    End If
                    REFI = Nothing
                    If Len(Trim(saTemp(2))) > 0 Then CreateResponseString(saTemp, "REF")
                    System.Array.Clear(saTemp, 0, saTemp.Length)
                Next
            Case eCurrentLoop.e2010D
                Dim REFI As GalraNo.RT.TransactionsObject.REF
                For i = 1 To mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2010D.REF.Count
                    REFI = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2010D.REF.Item(i)
                    saTemp(1) = REFI.Qualifier
                    saTemp(2) = REFI.Value
                    If msVersion = "5010" Then
                        saTemp(3) = REFI.Description
                    End If
                    REFI = Nothing
                    If Len(Trim(saTemp(2))) > 0 Then CreateResponseString(saTemp, "REF")
                    System.Array.Clear(saTemp, 0, saTemp.Length)
                Next
            ' In 2000E the REFs are two fixed properties, REF1 and REF2, on the entry at mi2000E,
            ' not a collection. Each is checked and sent on its own.
            Case eCurrentLoop.e2000E

                Dim REF1 As GalraNo.RT.TransactionsObject.REF
                REF1 = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).REF1
                saTemp(1) = REF1.Qualifier
                saTemp(2) = REF1.Value
                ' Unlike the 2010B, 2010C and 2010D paths, Description is copied here whatever
                ' msVersion holds.
                saTemp(3) = REF1.Description
                REF1 = Nothing
                If Len(Trim(saTemp(2))) > 0 Then CreateResponseString(saTemp, "REF")
                System.Array.Clear(saTemp, 0, saTemp.Length)

                Dim REF2 As GalraNo.RT.TransactionsObject.REF
                REF2 = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).REF2
                saTemp(1) = REF2.Qualifier
                saTemp(2) = REF2.Value
                saTemp(3) = REF2.Description
                REF2 = Nothing
                If Len(Trim(saTemp(2))) > 0 Then CreateResponseString(saTemp, "REF")
                System.Array.Clear(saTemp, 0, saTemp.Length)

            ' Description is never copied in this path, so slot 3 is always empty for 2010E REF
            ' lines.
            Case eCurrentLoop.e2010E
                Dim REFI As GalraNo.RT.TransactionsObject.REF
                For i = 1 To mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).REF.Count
                    REFI = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).REF.Item(i)
                    saTemp(1) = REFI.Qualifier
                    saTemp(2) = REFI.Value
                    REFI = Nothing
                    If Len(Trim(saTemp(2))) > 0 Then CreateResponseString(saTemp, "REF")
                    System.Array.Clear(saTemp, 0, saTemp.Length)
                Next
            ' Indexed by mi2000E, mi2010E and mi2010EA together. All three must refer to existing
            ' items.
            Case eCurrentLoop.e2010EA
                Dim REFI As GalraNo.RT.TransactionsObject.REF
                For i = 1 To mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EA.Item(mi2010EA).REF.Count
                    REFI = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EA.Item(mi2010EA).REF.Item(i)
                    saTemp(1) = REFI.Qualifier
                    saTemp(2) = REFI.Value
                    saTemp(3) = REFI.Description
                    REFI = Nothing
                    If Len(Trim(saTemp(2))) > 0 Then CreateResponseString(saTemp, "REF")
                    System.Array.Clear(saTemp, 0, saTemp.Length)
                Next
            ' Same two-property layout as 2000E, but read from the 2000F entry at mi2000F, with
            ' Description gated on version "5010".
            Case eCurrentLoop.e2000F
                Dim REF1 As GalraNo.RT.TransactionsObject.REF
                REF1 = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).REF
                saTemp(1) = REF1.Qualifier
                saTemp(2) = REF1.Value
                If msVersion = "5010" Then
                    saTemp(3) = REF1.Description
                End If
                REF1 = Nothing
                If Len(Trim(saTemp(2))) > 0 Then CreateResponseString(saTemp, "REF")
                System.Array.Clear(saTemp, 0, saTemp.Length)

                Dim REF2 As GalraNo.RT.TransactionsObject.REF
                REF2 = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).REF2
                saTemp(1) = REF2.Qualifier
                saTemp(2) = REF2.Value
                If msVersion = "5010" Then
                    saTemp(3) = REF2.Description
                End If
                REF2 = Nothing
                If Len(Trim(saTemp(2))) > 0 Then CreateResponseString(saTemp, "REF")
                System.Array.Clear(saTemp, 0, saTemp.Length)
            ' Deepest path. It depends on mi2000E, mi2000F, mi2010F and mi2010FA, and always
            ' copies Description.
            Case eCurrentLoop.e2010FA
                Dim REFI As GalraNo.RT.TransactionsObject.REF
                For i = 1 To mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2010F.Item(mi2010F).LOOP_2010FA.Item(mi2010FA).REF.Count
                    REFI = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2010F.Item(mi2010F).LOOP_2010FA.Item(mi2010FA).REF.Item(i)
                    saTemp(1) = REFI.Qualifier
                    saTemp(2) = REFI.Value
                    saTemp(3) = REFI.Description
                    REFI = Nothing
                    If Len(Trim(saTemp(2))) > 0 Then CreateResponseString(saTemp, "REF")
                    System.Array.Clear(saTemp, 0, saTemp.Length)
                Next
        End Select

        If Len(Trim(saTemp(2))) > 0 Then CreateResponseString(saTemp, "REF")
ExitHere:
        ' Both the normal path and the error handler arrive here. The array is cleared and
        ' mcMisc.ReRaiseError is called on either path.
        System.Array.Clear(saTemp, 0, saTemp.Length)
        mcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        ' Logs the error with this class's type name and the method name, then jumps to the shared
        ' exit.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadREFSegment")
        GoTo ExitHere
    End Sub

    ''' <summary>
    ''' Sends at most one MSG line: the free-form text of the 2000E entry at mi2000E, or of the
    ''' 2000F entry at mi2000F. Other loop values send nothing.
    ''' </summary>
    Private Sub LoadMSGSegment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.NA)
        ' Bounds 0 to 3. Only slot 1 is filled, with the message text.
        Dim saTemp(3) As String
        On Error GoTo ErrorHandler

        ' Response header fields:
        ' 1  Segment ID   MSG
        ' 2  MSG
        Select Case cLoop
            Case eCurrentLoop.e2000E
                Dim msgI As GalraNo.RT.TransactionsObject.MSG
                msgI = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).MSG
                saTemp(1) = msgI.FreeFormMessageText
                msgI = Nothing
            Case eCurrentLoop.e2000F
                Dim msgI As GalraNo.RT.TransactionsObject.MSG
                msgI = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).MSG
                saTemp(1) = msgI.FreeFormMessageText
                msgI = Nothing

        End Select

        ' Unlike LoadREFSegment, the send happens once, after the Select. If no Case matched, slot
        ' 1 is still Nothing, Trim turns it into an empty string, and nothing is sent.
        If Len(Trim(saTemp(1))) > 0 Then CreateResponseString(saTemp, "MSG")
ExitHere:
        ' Cleared on both the normal and the error path before mcMisc.ReRaiseError is called.
        System.Array.Clear(saTemp, 0, saTemp.Length)
        mcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        ' Reports the error under this method's name, then returns through ExitHere.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadMSGSegment")
        GoTo ExitHere
    End Sub


End Class
