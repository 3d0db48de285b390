' Builds "DTP" response output from the date fields of the first referral transaction in the
' response batch held in mcRTCResp. The cLoop argument picks one level of that transaction's
' nested loops. For each numbered DTP slot at that level, the code copies the qualifier, format
' qualifier and value into one shared array, and passes the array to CreateResponseString when the
' value is not blank. At the 2000E and 2000F levels the same array also goes to
' CreateCertificationDates. Those two levels are reached through the instance fields mi2000E and
' mi2000F, so the caller must set them before calling; 2000C and 2000D always read the first
' entry. Errors are reported and then passed to mcMisc.ReRaiseError.
Partial Friend Class NGEPMCNReferralRead5010
    Inherits Epm.Base.NGEPMBase
    '**********************************************************************************
    '* LoadDTPSegment
    '*    This function handles creating the response from the DTP segment
    '**********************************************************************************
    Private Sub LoadDTPSegment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.e2000C)
        ' Declaring the array with upper bound 3 gives slots 0 to 3. Only 1 to 3 are filled
        ' (qualifier, format qualifier, value), and slot 0 stays Nothing. CreateResponseString
        ' therefore receives the fields at their 1-based element positions. The same array is
        ' reused for every DTP slot read below, so it is wiped between slots.
        Dim elements(3) As String
        'do the bit where we actually handle the individual elements

        On Error GoTo ErrHandler
        ' cLoop is ByRef but is never assigned here, so the caller's variable is left unchanged. A
        ' value other than the four handled cases matches no branch, emits nothing and goes
        ' straight to the exit code.
        Select Case cLoop
            Case eCurrentLoop.e2000C
                ' The 2000C and 2000D paths are fixed to Item(1) both of the batch and of their
                ' own collections. Only the first subscriber-level entry is ever read, whatever
                ' the collections hold.
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).DTP1
                    ' All three fields are copied raw without trimming, so any padding in
                    ' Qualifier or Value reaches the output as stored.
                    elements(1) = .Qualifier
                    elements(2) = .FormatQualifier
                    elements(3) = .Value
                End With
                ' Only Value decides whether a segment is written. Len(Trim(x)) is 0 when Value is
                ' Nothing, empty or spaces only. For example, Qualifier "A", FormatQualifier "B"
                ' and Value "   " give Len(Trim("   ")) = 0, so nothing is written even though
                ' both qualifiers are set. A blank Qualifier with a non-blank Value is still
                ' written.
                If Len(Trim(elements(3))) > 0 Then
                    ' The "DTP" tag tells CreateResponseString which segment to build from
                    ' elements(1) to elements(3). One call is made per non-blank slot, in slot
                    ' order DTP1, DTP2, and so on, so the output keeps that order.
                    CreateResponseString(elements, "DTP")
                End If
                ' Array.Clear resets all four slots to Nothing before the next DTP is read. This
                ' way no field from one slot is left over for the next.
                Array.Clear(elements, 0, elements.Length)
                'DTP2
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).DTP2
                    elements(1) = .Qualifier
                    elements(2) = .FormatQualifier
                    elements(3) = .Value
                End With
                If Len(Trim(elements(3))) > 0 Then
                    CreateResponseString(elements, "DTP")
                End If
                Array.Clear(elements, 0, elements.Length)
                'DTP3
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).DTP3
                    elements(1) = .Qualifier
                    elements(2) = .FormatQualifier
                    elements(3) = .Value
                End With
                If Len(Trim(elements(3))) > 0 Then
                    CreateResponseString(elements, "DTP")
                End If
                Array.Clear(elements, 0, elements.Length)
                'DTP4
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).DTP4
                    elements(1) = .Qualifier
                    elements(2) = .FormatQualifier
                    elements(3) = .Value
                End With
                If Len(Trim(elements(3))) > 0 Then
                    CreateResponseString(elements, "DTP")
                End If
                Array.Clear(elements, 0, elements.Length)
            ' The 2000D level sits under the first 2000C entry and reads its own first entry. It
            ' has the same four slots and the same blank-value rule as 2000C, and it does not
            ' create certification dates.
            Case eCurrentLoop.e2000D
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).DTP1
                    elements(1) = .Qualifier
                    elements(2) = .FormatQualifier
                    elements(3) = .Value
                End With
                If Len(Trim(elements(3))) > 0 Then
                    CreateResponseString(elements, "DTP")
                End If
                Array.Clear(elements, 0, elements.Length)
                'DTP2
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).DTP2
                    elements(1) = .Qualifier
                    elements(2) = .FormatQualifier
                    elements(3) = .Value
                End With
                If Len(Trim(elements(3))) > 0 Then
                    CreateResponseString(elements, "DTP")
                End If
                Array.Clear(elements, 0, elements.Length)
                'DTP3
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).DTP3
                    elements(1) = .Qualifier
                    elements(2) = .FormatQualifier
                    elements(3) = .Value
                End With
                If Len(Trim(elements(3))) > 0 Then
                    CreateResponseString(elements, "DTP")
                End If
                Array.Clear(elements, 0, elements.Length)
                'DTP4
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).DTP4
                    elements(1) = .Qualifier
                    elements(2) = .FormatQualifier
                    elements(3) = .Value
                End With
                If Len(Trim(elements(3))) > 0 Then
                    CreateResponseString(elements, "DTP")
                End If
                Array.Clear(elements, 0, elements.Length)
            ' The 2000E level has ten DTP slots. The entry read is chosen by mi2000E, which must
            ' be a valid index into Loop_2000E when this branch runs, or the error path is taken.
            Case eCurrentLoop.e2000E
                ' Me.mi2000E is read again for each slot, so it must not change while this branch
                ' runs.
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(Me.mi2000E).DTP1
                    elements(1) = .Qualifier
                    elements(2) = .FormatQualifier
                    elements(3) = .Value
                End With
                If Len(Trim(elements(3))) > 0 Then
                    ' Here the response string is written first and the certification dates
                    ' second, for the same elements. Both calls see the untrimmed fields.
                    CreateResponseString(elements, "DTP")
                    ' CreateCertificationDates is called only at the 2000E and 2000F levels, and
                    ' only for slots whose Value is not blank. It is given the same three fields
                    ' that were just written.
                    CreateCertificationDates(elements)
                End If
                Array.Clear(elements, 0, elements.Length)
                'DTP2
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(Me.mi2000E).DTP2
                    elements(1) = .Qualifier
                    elements(2) = .FormatQualifier
                    elements(3) = .Value
                End With
                If Len(Trim(elements(3))) > 0 Then
                    CreateResponseString(elements, "DTP")
                    CreateCertificationDates(elements)
                End If
                Array.Clear(elements, 0, elements.Length)
                'DTP3
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(Me.mi2000E).DTP3
                    elements(1) = .Qualifier
                    elements(2) = .FormatQualifier
                    elements(3) = .Value
                End With
                If Len(Trim(elements(3))) > 0 Then
                    CreateResponseString(elements, "DTP")
                    CreateCertificationDates(elements)
                End If
                Array.Clear(elements, 0, elements.Length)
                'DTP4
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(Me.mi2000E).DTP4
                    elements(1) = .Qualifier
                    elements(2) = .FormatQualifier
                    elements(3) = .Value
                End With
                If Len(Trim(elements(3))) > 0 Then
                    CreateResponseString(elements, "DTP")
                    CreateCertificationDates(elements)
                End If
                Array.Clear(elements, 0, elements.Length)
                'DTP5
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(Me.mi2000E).DTP5
                    elements(1) = .Qualifier
                    elements(2) = .FormatQualifier
                    elements(3) = .Value
                End With
                If Len(Trim(elements(3))) > 0 Then
                    CreateResponseString(elements, "DTP")
                    CreateCertificationDates(elements)
                End If
                Array.Clear(elements, 0, elements.Length)
                'DTP6
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(Me.mi2000E).DTP6
                    elements(1) = .Qualifier
                    elements(2) = .FormatQualifier
                    elements(3) = .Value
                End With
                If Len(Trim(elements(3))) > 0 Then
                    CreateResponseString(elements, "DTP")
                    CreateCertificationDates(elements)
                End If
                Array.Clear(elements, 0, elements.Length)
                'DTP7
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(Me.mi2000E).DTP7
                    elements(1) = .Qualifier
                    elements(2) = .FormatQualifier
                    elements(3) = .Value
                End With
                If Len(Trim(elements(3))) > 0 Then
                    ' After DTP7 the array is not cleared before DTP8 to DTP10 are read. Each of
                    ' those reads overwrites elements(1) to elements(3) in full, so the blank test
                    ' still sees only the current slot's Value.
                    CreateResponseString(elements, "DTP")
                    CreateCertificationDates(elements)
                End If
                'DTP8
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(Me.mi2000E).DTP8
                    elements(1) = .Qualifier
                    elements(2) = .FormatQualifier
                    elements(3) = .Value
                End With
                If Len(Trim(elements(3))) > 0 Then
                    CreateResponseString(elements, "DTP")
                    CreateCertificationDates(elements)
                End If
                'DTP9
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(Me.mi2000E).DTP9
                    elements(1) = .Qualifier
                    elements(2) = .FormatQualifier
                    elements(3) = .Value
                End With
                If Len(Trim(elements(3))) > 0 Then
                    CreateResponseString(elements, "DTP")
                    CreateCertificationDates(elements)
                End If
                'DTP10
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(Me.mi2000E).DTP10
                    elements(1) = .Qualifier
                    elements(2) = .FormatQualifier
                    elements(3) = .Value
                End With
                If Len(Trim(elements(3))) > 0 Then
                    CreateResponseString(elements, "DTP")
                    CreateCertificationDates(elements)
                End If
            ' The 2000F level is nested in the 2000E entry chosen by mi2000E and uses mi2000F as
            ' its own index, so both fields must point at existing entries. It has seven DTP slots
            ' and treats each like 2000E, writing both the response string and the certification
            ' dates.
            Case eCurrentLoop.e2000F
                ' If either index is out of range, or an intermediate collection is Nothing, the
                ' error handler runs before any 2000F slot is written.
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(Me.mi2000E).Loop_2000F.Item(Me.mi2000F).DTP1
                    elements(1) = .Qualifier
                    elements(2) = .FormatQualifier
                    elements(3) = .Value
                End With
                If Len(Trim(elements(3))) > 0 Then
                    CreateResponseString(elements, "DTP")
                    CreateCertificationDates(elements)
                End If
                Array.Clear(elements, 0, elements.Length)
                'DTP2
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(Me.mi2000E).Loop_2000F.Item(Me.mi2000F).DTP2
                    elements(1) = .Qualifier
                    elements(2) = .FormatQualifier
                    elements(3) = .Value
                End With
                If Len(Trim(elements(3))) > 0 Then
                    CreateResponseString(elements, "DTP")
                    CreateCertificationDates(elements)
                End If
                Array.Clear(elements, 0, elements.Length)
                'DTP3
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(Me.mi2000E).Loop_2000F.Item(Me.mi2000F).DTP3
                    elements(1) = .Qualifier
                    elements(2) = .FormatQualifier
                    elements(3) = .Value
                End With
                If Len(Trim(elements(3))) > 0 Then
                    CreateResponseString(elements, "DTP")
                    CreateCertificationDates(elements)
                End If
                Array.Clear(elements, 0, elements.Length)
                'DTP4
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(Me.mi2000E).Loop_2000F.Item(Me.mi2000F).DTP4
                    elements(1) = .Qualifier
                    elements(2) = .FormatQualifier
                    elements(3) = .Value
                End With
                If Len(Trim(elements(3))) > 0 Then
                    CreateResponseString(elements, "DTP")
                    CreateCertificationDates(elements)
                End If
                Array.Clear(elements, 0, elements.Length)
                'DTP5
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(Me.mi2000E).Loop_2000F.Item(Me.mi2000F).DTP5
                    elements(1) = .Qualifier
                    elements(2) = .FormatQualifier
                    elements(3) = .Value
                End With
                If Len(Trim(elements(3))) > 0 Then
                    CreateResponseString(elements, "DTP")
                    CreateCertificationDates(elements)
                End If
                Array.Clear(elements, 0, elements.Length)
                'DTP6
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(Me.mi2000E).Loop_2000F.Item(Me.mi2000F).DTP6
                    elements(1) = .Qualifier
                    elements(2) = .FormatQualifier
                    elements(3) = .Value
                End With
                If Len(Trim(elements(3))) > 0 Then
                    CreateResponseString(elements, "DTP")
                    CreateCertificationDates(elements)
                End If
                Array.Clear(elements, 0, elements.Length)
                'DTP7
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(Me.mi2000E).Loop_2000F.Item(Me.mi2000F).DTP7
                    elements(1) = .Qualifier
                    elements(2) = .FormatQualifier
                    elements(3) = .Value
                End With
                If Len(Trim(elements(3))) > 0 Then
                    CreateResponseString(elements, "DTP")
                    CreateCertificationDates(elements)
                End If
        End Select
' Both the normal path and the error path end here. Normal completion falls through into this
' label, and ErrHandler returns here with GoTo.
Leave:
        ' The array is cleared again on exit so that it holds no field values after the call,
        ' whichever path led here.
        Array.Clear(elements, 0, elements.Length)
        ' ReRaiseError runs after every call, including ones that completed without error. It is
        ' called after MMErrorMsg has already handled any error from this method.
        mcMisc.ReRaiseError()
        Exit Sub
ErrHandler:
        ' The message includes the runtime class name from TypeName(Me) and the literal method
        ' name, so the report names where the error came from.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadDTPSegment")
        ' Control returns to Leave instead of exiting here, so the cleanup and ReRaiseError run on
        ' the error path too.
        GoTo Leave
    End Sub

End Class
