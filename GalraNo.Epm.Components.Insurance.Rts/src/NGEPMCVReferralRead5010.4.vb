' Builds response strings from the DTP slots of one loop level of a referral response.
' LoadDTPSegment picks the level from its cLoop argument. It then walks from the first batch
' entry's ReferralTransaction through Loop_2000A and Loop_2000B into the nested 2000C to 2000G
' items chosen by the class fields mi2000C through mi2000G, and reads each numbered DTP slot in
' ascending order. A slot goes to CreateResponseString only when its trimmed Value is non-empty,
' so one call can emit anywhere from none to all of that level's slots. The position fields are
' only read here, so the caller must point them at the current item of every enclosing loop before
' calling. Failures are reported through mcMisc.MMErrorMsg, and both the normal path and the error
' path finish at ExitHandler.
#Region "Option Definitions"

Option Strict Off
Option Explicit On

#End Region


Imports VB = Microsoft.VisualBasic
Imports GalraNo.Epm.Base.NGEPMBase
Imports Transactions = GalraNo.RT.TransactionsObject

Partial Friend Class NGEPMCVReferralRead5010
    Inherits GalraNo.Epm.Base.NGEPMBase

#Region "DTP Segment"

    ''' <summary>
    ''' Emits the DTP slots of the single loop level named by cLoop. Any value that matches none of
    ''' the five Case labels reads nothing and goes straight to ExitHandler. Although cLoop is
    ''' passed ByRef, it is only read here and never assigned.
    ''' </summary>
    Private Sub LoadDTPSegment(Optional ByRef cLoop As eCurrentLoop = 0)

        ' Upper bound 3 gives indices 0 to 3. Index 0 is never filled. Positions 1, 2 and 3 hold
        ' Qualifier, FormatQualifier and Value in that order, and this layout is what
        ' CreateResponseString receives for a "DTP" segment.
        Dim DTP_arr(3) As String
        ' Set after the declaration, so any later failure, such as a failing collection lookup or
        ' a DirectCast that does not fit, jumps to ErrHandler. Slots emitted before the failure
        ' stay emitted.
        On Error GoTo ErrHandler

        ' Exactly one branch runs per call, and each branch reads only its own level. Emitting the
        ' DTPs of an item and of its parent therefore takes separate calls with different cLoop
        ' values.
        Select Case cLoop
            ' 2000C level has four slots, DTP1 through DTP4, all taken from the 2000C item at
            ' position mi2000C.
            Case eCurrentLoop.e2000C
                ' Every access in this method starts at batch entry Item(1), so only the first
                ' response in ViewReferralResponseBatch is read. The outer DirectCast requires
                ' Transaction to really be a ReferralTransaction.
                With DirectCast((DirectCast(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, Transactions.ReferralTransaction)).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).DTP1, Transactions.DTP)
                    DTP_arr(1) = .Qualifier
                    DTP_arr(2) = .FormatQualifier
                    DTP_arr(3) = .Value
                End With
                ' Only Value decides emission, so a slot with a Qualifier but a blank Value is
                ' skipped. The VB Trim strips surrounding spaces and turns Nothing into an empty
                ' string. For example, a Value of three spaces gives Len 0 and is skipped, while "
                ' 20" trims to "20", gives length 2 and is emitted.
                If Len(Trim(DTP_arr(3))) > 0 Then
                    CreateResponseString(DTP_arr, "DTP")
                End If
                ' Empties positions 0 to 3 before the next slot is read, so the next array passed
                ' on holds only that slot's fields.
                Array.Clear(DTP_arr, 0, DTP_arr.Length)
                With DirectCast((DirectCast(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, Transactions.ReferralTransaction)).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).DTP2, Transactions.DTP)
                    DTP_arr(1) = .Qualifier
                    DTP_arr(2) = .FormatQualifier
                    DTP_arr(3) = .Value
                End With
                If Len(Trim(DTP_arr(3))) > 0 Then
                    CreateResponseString(DTP_arr, "DTP")
                End If
                Array.Clear(DTP_arr, 0, DTP_arr.Length)
                With DirectCast((DirectCast(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, Transactions.ReferralTransaction)).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).DTP3, Transactions.DTP)
                    DTP_arr(1) = .Qualifier
                    DTP_arr(2) = .FormatQualifier
                    DTP_arr(3) = .Value
                End With
                If Len(Trim(DTP_arr(3))) > 0 Then
                    CreateResponseString(DTP_arr, "DTP")
                End If
                Array.Clear(DTP_arr, 0, DTP_arr.Length)
                With DirectCast((DirectCast(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, Transactions.ReferralTransaction)).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).DTP4, Transactions.DTP)
                    DTP_arr(1) = .Qualifier
                    DTP_arr(2) = .FormatQualifier
                    DTP_arr(3) = .Value
                End With
                If Len(Trim(DTP_arr(3))) > 0 Then
                    CreateResponseString(DTP_arr, "DTP")
                End If
                Array.Clear(DTP_arr, 0, DTP_arr.Length)


            ' 2000D level has four slots from the 2000D item at mi2000D inside the 2000C item at
            ' mi2000C, so both indices must be current.
            Case eCurrentLoop.e2000D
                With DirectCast((DirectCast(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, Transactions.ReferralTransaction)).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000D.Item(mi2000D).DTP1, Transactions.DTP)
                    DTP_arr(1) = .Qualifier
                    DTP_arr(2) = .FormatQualifier
                    DTP_arr(3) = .Value
                End With
                If Len(Trim(DTP_arr(3))) > 0 Then
                    CreateResponseString(DTP_arr, "DTP")
                End If
                Array.Clear(DTP_arr, 0, DTP_arr.Length)
                With DirectCast((DirectCast(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, Transactions.ReferralTransaction)).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000D.Item(mi2000D).DTP2, Transactions.DTP)
                    DTP_arr(1) = .Qualifier
                    DTP_arr(2) = .FormatQualifier
                    DTP_arr(3) = .Value
                End With
                If Len(Trim(DTP_arr(3))) > 0 Then
                    CreateResponseString(DTP_arr, "DTP")
                End If
                Array.Clear(DTP_arr, 0, DTP_arr.Length)
                With DirectCast((DirectCast(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, Transactions.ReferralTransaction)).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000D.Item(mi2000D).DTP3, Transactions.DTP)
                    DTP_arr(1) = .Qualifier
                    DTP_arr(2) = .FormatQualifier
                    DTP_arr(3) = .Value
                End With
                If Len(Trim(DTP_arr(3))) > 0 Then
                    CreateResponseString(DTP_arr, "DTP")
                End If
                Array.Clear(DTP_arr, 0, DTP_arr.Length)
                With DirectCast((DirectCast(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, Transactions.ReferralTransaction)).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000D.Item(mi2000D).DTP4, Transactions.DTP)
                    DTP_arr(1) = .Qualifier
                    DTP_arr(2) = .FormatQualifier
                    DTP_arr(3) = .Value
                End With
                If Len(Trim(DTP_arr(3))) > 0 Then
                    CreateResponseString(DTP_arr, "DTP")
                End If
                Array.Clear(DTP_arr, 0, DTP_arr.Length)

            ' 2000E level has the most slots, ten. The item is reached through mi2000C and then
            ' mi2000E, and the 2000D position plays no part.
            Case eCurrentLoop.e2000E
                With DirectCast((DirectCast(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, Transactions.ReferralTransaction)).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).DTP1, Transactions.DTP)
                    DTP_arr(1) = .Qualifier
                    DTP_arr(2) = .FormatQualifier
                    DTP_arr(3) = .Value
                End With
                If Len(Trim(DTP_arr(3))) > 0 Then
                    CreateResponseString(DTP_arr, "DTP")
                End If
                Array.Clear(DTP_arr, 0, DTP_arr.Length)
                With DirectCast((DirectCast(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, Transactions.ReferralTransaction)).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).DTP2, Transactions.DTP)
                    DTP_arr(1) = .Qualifier
                    DTP_arr(2) = .FormatQualifier
                    DTP_arr(3) = .Value
                End With
                If Len(Trim(DTP_arr(3))) > 0 Then
                    CreateResponseString(DTP_arr, "DTP")
                End If
                Array.Clear(DTP_arr, 0, DTP_arr.Length)
                With DirectCast((DirectCast(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, Transactions.ReferralTransaction)).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).DTP3, Transactions.DTP)
                    DTP_arr(1) = .Qualifier
                    DTP_arr(2) = .FormatQualifier
                    DTP_arr(3) = .Value
                End With
                If Len(Trim(DTP_arr(3))) > 0 Then
                    CreateResponseString(DTP_arr, "DTP")
                End If
                Array.Clear(DTP_arr, 0, DTP_arr.Length)
                With DirectCast((DirectCast(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, Transactions.ReferralTransaction)).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).DTP4, Transactions.DTP)
                    DTP_arr(1) = .Qualifier
                    DTP_arr(2) = .FormatQualifier
                    DTP_arr(3) = .Value
                End With
                If Len(Trim(DTP_arr(3))) > 0 Then
                    CreateResponseString(DTP_arr, "DTP")
                End If
                Array.Clear(DTP_arr, 0, DTP_arr.Length)
                ' DTP5 through DTP10 exist only in the 2000E branch; the 2000C, 2000D and 2000F
                ' branches stop at DTP4.
                With DirectCast((DirectCast(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, Transactions.ReferralTransaction)).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).DTP5, Transactions.DTP)
                    DTP_arr(1) = .Qualifier
                    DTP_arr(2) = .FormatQualifier
                    DTP_arr(3) = .Value
                End With
                If Len(Trim(DTP_arr(3))) > 0 Then
                    CreateResponseString(DTP_arr, "DTP")
                End If
                Array.Clear(DTP_arr, 0, DTP_arr.Length)
                With DirectCast((DirectCast(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, Transactions.ReferralTransaction)).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).DTP6, Transactions.DTP)
                    DTP_arr(1) = .Qualifier
                    DTP_arr(2) = .FormatQualifier
                    DTP_arr(3) = .Value
                End With
                If Len(Trim(DTP_arr(3))) > 0 Then
                    CreateResponseString(DTP_arr, "DTP")
                End If
                Array.Clear(DTP_arr, 0, DTP_arr.Length)
                With DirectCast((DirectCast(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, Transactions.ReferralTransaction)).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).DTP7, Transactions.DTP)
                    DTP_arr(1) = .Qualifier
                    DTP_arr(2) = .FormatQualifier
                    DTP_arr(3) = .Value
                End With
                If Len(Trim(DTP_arr(3))) > 0 Then
                    CreateResponseString(DTP_arr, "DTP")
                End If
                ' No Array.Clear precedes this read, but the With block overwrites positions 1 to
                ' 3. Nothing from DTP7 therefore carries into the check below.
                With DirectCast((DirectCast(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, Transactions.ReferralTransaction)).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).DTP8, Transactions.DTP)
                    DTP_arr(1) = .Qualifier
                    DTP_arr(2) = .FormatQualifier
                    DTP_arr(3) = .Value
                End With
                If Len(Trim(DTP_arr(3))) > 0 Then
                    CreateResponseString(DTP_arr, "DTP")
                End If
                ' Same pattern as DTP8: positions 1 to 3 are fully replaced before the Value test,
                ' so only DTP9's own fields are checked and sent.
                With DirectCast((DirectCast(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, Transactions.ReferralTransaction)).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).DTP9, Transactions.DTP)
                    DTP_arr(1) = .Qualifier
                    DTP_arr(2) = .FormatQualifier
                    DTP_arr(3) = .Value
                End With
                If Len(Trim(DTP_arr(3))) > 0 Then
                    CreateResponseString(DTP_arr, "DTP")
                End If
                With DirectCast((DirectCast(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, Transactions.ReferralTransaction)).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).DTP10, Transactions.DTP)
                    DTP_arr(1) = .Qualifier
                    DTP_arr(2) = .FormatQualifier
                    DTP_arr(3) = .Value
                End With
                If Len(Trim(DTP_arr(3))) > 0 Then
                    CreateResponseString(DTP_arr, "DTP")
                End If


            ' 2000F level has four slots, reached through mi2000C, mi2000E and mi2000F. Here 2000F
            ' items sit under a 2000E item, not under 2000D.
            Case eCurrentLoop.e2000F
                ' The index chain follows the nesting order C, E, F. If mi2000E or mi2000F still
                ' points at an earlier parent's position, this reads the wrong item or fails the
                ' lookup.
                With DirectCast((DirectCast(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, Transactions.ReferralTransaction)).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).DTP1, Transactions.DTP)
                    DTP_arr(1) = .Qualifier
                    DTP_arr(2) = .FormatQualifier
                    DTP_arr(3) = .Value
                End With
                If Len(Trim(DTP_arr(3))) > 0 Then
                    CreateResponseString(DTP_arr, "DTP")
                End If
                Array.Clear(DTP_arr, 0, DTP_arr.Length)
                With DirectCast((DirectCast(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, Transactions.ReferralTransaction)).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).DTP2, Transactions.DTP)
                    DTP_arr(1) = .Qualifier
                    DTP_arr(2) = .FormatQualifier
                    DTP_arr(3) = .Value
                End With
                If Len(Trim(DTP_arr(3))) > 0 Then
                    CreateResponseString(DTP_arr, "DTP")
                End If
                Array.Clear(DTP_arr, 0, DTP_arr.Length)
                With DirectCast((DirectCast(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, Transactions.ReferralTransaction)).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).DTP3, Transactions.DTP)
                    DTP_arr(1) = .Qualifier
                    DTP_arr(2) = .FormatQualifier
                    DTP_arr(3) = .Value
                End With
                If Len(Trim(DTP_arr(3))) > 0 Then
                    CreateResponseString(DTP_arr, "DTP")
                End If
                Array.Clear(DTP_arr, 0, DTP_arr.Length)
                With DirectCast((DirectCast(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, Transactions.ReferralTransaction)).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).DTP4, Transactions.DTP)
                    DTP_arr(1) = .Qualifier
                    DTP_arr(2) = .FormatQualifier
                    DTP_arr(3) = .Value
                End With
                If Len(Trim(DTP_arr(3))) > 0 Then
                    CreateResponseString(DTP_arr, "DTP")
                End If
                Array.Clear(DTP_arr, 0, DTP_arr.Length)


            ' 2000G level has seven slots, DTP1 through DTP7. It is the deepest path and needs all
            ' of mi2000C, mi2000E, mi2000F and mi2000G to be current.
            Case eCurrentLoop.e2000G
                With DirectCast((DirectCast(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, Transactions.ReferralTransaction)).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2000G.Item(mi2000G).DTP1, Transactions.DTP)
                    DTP_arr(1) = .Qualifier
                    DTP_arr(2) = .FormatQualifier
                    DTP_arr(3) = .Value
                End With
                If Len(Trim(DTP_arr(3))) > 0 Then
                    CreateResponseString(DTP_arr, "DTP")
                End If
                Array.Clear(DTP_arr, 0, DTP_arr.Length)
                With DirectCast((DirectCast(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, Transactions.ReferralTransaction)).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2000G.Item(mi2000G).DTP2, Transactions.DTP)
                    DTP_arr(1) = .Qualifier
                    DTP_arr(2) = .FormatQualifier
                    DTP_arr(3) = .Value
                End With
                If Len(Trim(DTP_arr(3))) > 0 Then
                    CreateResponseString(DTP_arr, "DTP")
                End If
                Array.Clear(DTP_arr, 0, DTP_arr.Length)
                With DirectCast((DirectCast(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, Transactions.ReferralTransaction)).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2000G.Item(mi2000G).DTP3, Transactions.DTP)
                    DTP_arr(1) = .Qualifier
                    DTP_arr(2) = .FormatQualifier
                    DTP_arr(3) = .Value
                End With
                If Len(Trim(DTP_arr(3))) > 0 Then
                    CreateResponseString(DTP_arr, "DTP")
                End If
                Array.Clear(DTP_arr, 0, DTP_arr.Length)
                With DirectCast((DirectCast(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, Transactions.ReferralTransaction)).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2000G.Item(mi2000G).DTP4, Transactions.DTP)
                    DTP_arr(1) = .Qualifier
                    DTP_arr(2) = .FormatQualifier
                    DTP_arr(3) = .Value
                End With
                If Len(Trim(DTP_arr(3))) > 0 Then
                    CreateResponseString(DTP_arr, "DTP")
                End If
                Array.Clear(DTP_arr, 0, DTP_arr.Length)
                With DirectCast((DirectCast(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, Transactions.ReferralTransaction)).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2000G.Item(mi2000G).DTP5, Transactions.DTP)
                    DTP_arr(1) = .Qualifier
                    DTP_arr(2) = .FormatQualifier
                    DTP_arr(3) = .Value
                End With
                If Len(Trim(DTP_arr(3))) > 0 Then
                    CreateResponseString(DTP_arr, "DTP")
                End If
                Array.Clear(DTP_arr, 0, DTP_arr.Length)
                With DirectCast((DirectCast(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, Transactions.ReferralTransaction)).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2000G.Item(mi2000G).DTP6, Transactions.DTP)
                    DTP_arr(1) = .Qualifier
                    DTP_arr(2) = .FormatQualifier
                    DTP_arr(3) = .Value
                End With
                If Len(Trim(DTP_arr(3))) > 0 Then
                    CreateResponseString(DTP_arr, "DTP")
                End If
                Array.Clear(DTP_arr, 0, DTP_arr.Length)
                With DirectCast((DirectCast(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, Transactions.ReferralTransaction)).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2000G.Item(mi2000G).DTP7, Transactions.DTP)
                    DTP_arr(1) = .Qualifier
                    DTP_arr(2) = .FormatQualifier
                    DTP_arr(3) = .Value
                End With
                ' The last slot of this branch is not cleared inside the Select. The clear in
                ' ExitHandler covers it.
                If Len(Trim(DTP_arr(3))) > 0 Then
                    CreateResponseString(DTP_arr, "DTP")
                End If

        End Select

' The normal path falls through here after End Select, and the error path reaches it by GoTo from
' ErrHandler. The clear and the ReRaiseError call therefore run on every call.
ExitHandler:

        ' Leaves the array empty whichever branch ran, including the 2000E and 2000G branches,
        ' whose last slot is not cleared inside the Select.
        Array.Clear(DTP_arr, 0, DTP_arr.Length)
        ' Runs on both paths. After a failure it follows the MMErrorMsg call in ErrHandler. On
        ' success it runs with no MMErrorMsg call made in this method.
        mcMisc.ReRaiseError()
        ' Keeps control from falling into ErrHandler below. Without it, a successful run would
        ' call MMErrorMsg, jump back here, and cycle between the two labels endlessly.
        Exit Sub

ErrHandler:
        ' Passes the live Err object, the runtime class name from TypeName(Me), and this method's
        ' name, so the report identifies where the failure happened.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadDTPSegment")
        ' Goes to the shared exit instead of leaving directly, so the array clear and ReRaiseError
        ' also run after a failure.
        GoTo ExitHandler
    End Sub

#End Region 'DTP

End Class
