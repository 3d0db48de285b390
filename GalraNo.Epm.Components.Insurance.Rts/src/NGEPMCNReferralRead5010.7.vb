' Reads REF and MSG segments from the first referral transaction in the response batch held in
' mcRTCResp, and passes each one with a non-blank value to CreateResponseString along with its
' segment tag. The caller picks the loop with an eCurrentLoop value. For the nested E and F loops,
' the exact item comes from the class fields mi2000E, mi2010E, mi2010EA, mi2000F, mi2010F and
' mi2010FA, so these must be set before the call. Both methods fill a small 1-based String array
' and clear it after each use. Errors are trapped only when Verbose is 10 or more; both methods
' then end on a shared exit path that clears the array and calls mcMisc.ReRaiseError.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.RT.Client
Imports GalraNo.RT.TransactionsObject
Imports GalraNo.Shared.Licensing.License

Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class NGEPMCNReferralRead5010
    Inherits NGEPMBase
    ''' <summary>
    ''' Collection-based loops are walked from 1 to Count, so an empty REF collection emits nothing.
    ''' The 2000E and 2000F loops instead read two fixed REF members. Each REF is emitted
    ''' separately, in order.
    ''' </summary>
    Private Sub LoadREFSegment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.e2000A)

        ' Bounds 0 to 4 give slots 1 to 4: qualifier, value, description and reference identifier.
        ' Slot 0 is never written.
        Dim sData(4) As String
        'UPGRADE_WARNING: Couldn't resolve default property of object fVerbose. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If Verbose >= 10 Then
            ' With Verbose below 10, On Error GoTo 0 is used, so a runtime error goes straight to
            ' the caller without being logged here.
            On Error GoTo lREF_JallafenError
        Else
            On Error GoTo 0
        End If
        'UPGRADE_WARNING: Dim has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEDAF088CC7"'
        Dim x As Short
        ' Any loop not listed, including the default e2000A, matches no case and emits no REF.
        Select Case cLoop
            Case eCurrentLoop.e2010B
                ' Only batch item 1 is read. The whole object path is re-evaluated for the loop
                ' bound and for each item.
                For x = 1 To CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2010B.REF.Count

                    With (CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2010B.REF.Item(x))
                        sData(1) = .Qualifier
                        sData(2) = .Value
                        ' Description is filled only for the "5010" version. For any other
                        ' version, slot 3 stays Nothing when CreateResponseString is called.
                        If msVersion = "5010" Then sData(3) = .Description
                    End With

                    ' A REF whose value is blank after Trim is skipped even if it has a qualifier.
                    ' For example, a value of "  " has length 0, so nothing is emitted.
                    If Len(Trim(sData(2))) > 0 Then CreateResponseString(sData, "REF")

                    ' Clearing here stops a description or identifier left from one REF from being
                    ' sent with the next one.
                    Array.Clear(sData, 0, sData.Length)

                Next

            Case eCurrentLoop.e2010C
                ' Only the first 2000C item's 2010C REFs are read. Other 2000C items are not
                ' visited.
                For x = 1 To CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2010C.REF.Count

                    With (CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2010C.REF.Item(x))
                        sData(1) = .Qualifier
                        sData(2) = .Value
                        If msVersion = "5010" Then sData(3) = .Description
                    End With

                    If Len(Trim(sData(2))) > 0 Then CreateResponseString(sData, "REF")

                    Array.Clear(sData, 0, sData.Length)

                Next

            Case eCurrentLoop.e2010D
                ' The path is fixed to the first 2000C item and the first 2000D item under it.
                For x = 1 To CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2010D.REF.Count

                    With (CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2010D.REF.Item(x))
                        sData(1) = .Qualifier
                        sData(2) = .Value
                        If msVersion = "5010" Then sData(3) = .Description
                    End With

                    If Len(Trim(sData(2))) > 0 Then CreateResponseString(sData, "REF")

                    Array.Clear(sData, 0, sData.Length)

                Next

            Case eCurrentLoop.e2000E
                ' mi2000E selects the 2000E item. REF1 and REF2 are single members, each checked
                ' and emitted on its own, REF1 first.
                With (CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).REF1)
                    sData(1) = .Qualifier
                    sData(2) = .Value
                    sData(3) = .Description
                    sData(4) = .ReferenceIdentifier
                End With

                If Len(Trim(sData(2))) > 0 Then CreateResponseString(sData, "REF")

                Array.Clear(sData, 0, sData.Length)

                With (CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).REF2)
                    sData(1) = .Qualifier
                    sData(2) = .Value
                    sData(3) = .Description
                    sData(4) = .ReferenceIdentifier
                End With

                If Len(Trim(sData(2))) > 0 Then CreateResponseString(sData, "REF")

                Array.Clear(sData, 0, sData.Length)

            Case eCurrentLoop.e2010E
                ' Only qualifier and value are copied for 2010E, so slots 3 and 4 stay cleared
                ' when passed on.
                For x = 1 To CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).REF.Count

                    With (CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).REF.Item(x))
                        sData(1) = .Qualifier
                        sData(2) = .Value
                    End With

                    If Len(Trim(sData(2))) > 0 Then CreateResponseString(sData, "REF")

                    Array.Clear(sData, 0, sData.Length)

                Next

            Case eCurrentLoop.e2010EA
                ' Three indexes (mi2000E, mi2010E and mi2010EA) must all point to existing items,
                ' or the Item lookup fails.
                For x = 1 To CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EA.Item(mi2010EA).REF.Count

                    With (CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EA.Item(mi2010EA).REF.Item(x))
                        sData(1) = .Qualifier
                        sData(2) = .Value
                        sData(3) = .Description
                        sData(4) = .ReferenceIdentifier
                    End With

                    If Len(Trim(sData(2))) > 0 Then CreateResponseString(sData, "REF")

                    Array.Clear(sData, 0, sData.Length)

                Next

            Case eCurrentLoop.e2000F
                ' The 2000F item is chosen by mi2000E and mi2000F. Its REF and REF2 members are
                ' handled the same way as the 2000E pair.
                With (CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).REF)
                    sData(1) = .Qualifier
                    sData(2) = .Value
                    sData(3) = .Description
                    sData(4) = .ReferenceIdentifier
                End With

                If Len(Trim(sData(2))) > 0 Then CreateResponseString(sData, "REF")

                Array.Clear(sData, 0, sData.Length)

                With (CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).REF2)
                    sData(1) = .Qualifier
                    sData(2) = .Value
                    sData(3) = .Description
                    sData(4) = .ReferenceIdentifier
                End With

                If Len(Trim(sData(2))) > 0 Then CreateResponseString(sData, "REF")

                Array.Clear(sData, 0, sData.Length)

            Case eCurrentLoop.e2010FA
                ' This is the deepest path, indexed by mi2000E, mi2000F, mi2010F and mi2010FA.
                For x = 1 To CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2010F.Item(mi2010F).LOOP_2010FA.Item(mi2010FA).REF.Count
                    With (CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2010F.Item(mi2010F).LOOP_2010FA.Item(mi2010FA).REF.Item(x))
                        sData(1) = .Qualifier
                        sData(2) = .Value
                        sData(3) = .Description
                        sData(4) = .ReferenceIdentifier
                    End With

                    If Len(Trim(sData(2))) > 0 Then CreateResponseString(sData, "REF")

                    Array.Clear(sData, 0, sData.Length)

                Next

        End Select

        If Len(Trim(sData(2))) > 0 Then CreateResponseString(sData, "REF")

' Normal completion also falls through to this label. The array is cleared and ReRaiseError is
' called on every exit, not only after an error.
lREF_TRAP:
        Array.Clear(sData, 0, sData.Length)

        mcMisc.ReRaiseError()
        ' Exit Sub keeps normal flow from running into the error handler below.
        Exit Sub

lREF_JallafenError:
        ' Logs the error with this object's runtime type name and the method name. Resume then
        ' sends control back through the shared exit path.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadREFSegment")
        Resume lREF_TRAP
    End Sub
    ''' <summary>
    ''' Emits at most one MSG: the free-form text of the selected 2000E or 2000F item. Only slot 1
    ''' of the array is used.
    ''' </summary>
    Private Sub LoadMSGSegment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.e2000A)

        Dim sData(3) As String
        'UPGRADE_WARNING: Couldn't resolve default property of object fVerbose. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If Verbose >= 10 Then
            On Error GoTo lMSG_JallafenError
        Else
            On Error GoTo 0
        End If

        Select Case cLoop
            Case eCurrentLoop.e2000E
                ' The 2000E item is chosen by mi2000E under the first 2000C item.
                sData(1) = (CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).MSG.FreeFormMessageText)

            Case eCurrentLoop.e2000F
                ' The 2000F item is chosen by mi2000E and then mi2000F.
                sData(1) = (CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).MSG.FreeFormMessageText)

        End Select

        ' Blank or whitespace-only text is not emitted. For loops other than the two listed, slot
        ' 1 is never set, so nothing is sent.
        If Len(Trim(sData(1))) > 0 Then CreateResponseString(sData, "MSG")

' Shared by normal completion and the error handler, as in LoadREFSegment.
lMSG_TRAP:
        Array.Clear(sData, 0, sData.Length)

        mcMisc.ReRaiseError()
        Exit Sub

lMSG_JallafenError:
        ' The log is tagged with "LoadMSGSegment" so it can be told apart from REF failures in the
        ' same class.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadMSGSegment")
        Resume lMSG_TRAP
    End Sub
End Class
