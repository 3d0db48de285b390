' Reads the PRV (provider), INS and DTP (date) segments out of the first referral response
' transaction and passes each one to CreateResponseString with its segment tag. Each loader takes
' a loop selector and walks Loop_2000A and Loop_2000B, then indexes into deeper loops with the
' class-level counters mi2000C, mi2000D, mi2000E, mi2000F, mi2000G, mi2010E, mi2010EA and mi2010F.
' The caller must set those counters to the current repetition before calling. Values go into a
' String array whose index is the element's position in the segment; index 0 is never used. A
' segment is emitted only when its key element is not empty, and every loader, on success or
' error, leaves through the same cleanup that clears the array and calls mcMisc.ReRaiseError.
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.RT.TransactionsObject

Partial Friend Class NGEPMCVReferralRead
    Inherits NGEPMBase

#Region "Internal Variables"
#End Region

#Region "Private/Friend Methods"
    ''' <summary>
    ''' Only e2010B, e2010E, e2010EA and e2010F pick a PRV. Any other value, including the default
    ''' 0, matches no case, so Data(1) stays Nothing, Trim turns it into an empty string, and
    ''' nothing is emitted. cLoop is never assigned, so passing it ByRef has no effect on the
    ''' caller.
    ''' </summary>
    Private Sub LoadPRVSegment(Optional ByRef cLoop As eCurrentLoop = 0)
        ' *****************************************************************************
        ' Subroutine: LoadPRVSegment
        'Level: Private
        'Requisite:  
        'Purpose:    Set Response for PRV Segment
        '
        ' *****************************************************************************
        Dim Data(6) As String

        ' Any runtime error below, such as the CType to ReferralTransaction failing, jumps to
        ' ErrorTrap. ErrorTrap logs under this method's name and then joins the common cleanup at
        ' ErrorHandler.
        On Error GoTo ErrorTrap

        Dim prvSegment As PRV

        ' In every case the same three elements land at positions 1 to 3: provider code, reference
        ' qualifier and reference ID. Positions 4 to 6 of Data stay Nothing.
        Select Case cLoop
            ' The 2010B PRV sits directly under 2000B, so this path needs no repetition counter.
            Case eCurrentLoop.e2010B
                prvSegment = CType(mcRTCResp.ViewReferralResponseBatch _
                               .Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2010B.PRV
                Data(1) = prvSegment.ProviderCode
                Data(2) = prvSegment.ReferenceIdentificationQualifier
                Data(3) = prvSegment.ReferenceIdentification

            Case eCurrentLoop.e2010E
                ' This path depends on mi2000C, mi2000E and mi2010E all pointing at the current
                ' repetitions.
                prvSegment = CType(mcRTCResp.ViewReferralResponseBatch _
                               .Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).Loop_2000E(mi2000E).Loop_2010E(mi2010E).PRV
                Data(1) = prvSegment.ProviderCode
                Data(2) = prvSegment.ReferenceIdentificationQualifier
                Data(3) = prvSegment.ReferenceIdentification

            Case eCurrentLoop.e2010EA
                ' This is the same path as e2010E plus one more level, so mi2010EA must also be
                ' current.
                prvSegment = CType(mcRTCResp.ViewReferralResponseBatch _
                               .Item(1).Transaction, ReferralTransaction) _
                           .Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).Loop_2000E(mi2000E).Loop_2010E(mi2010E).LOOP_2010EA(mi2010EA).PRV
                Data(1) = prvSegment.ProviderCode
                Data(2) = prvSegment.ReferenceIdentificationQualifier
                Data(3) = prvSegment.ReferenceIdentification


            Case eCurrentLoop.e2010F
                ' The 2010F PRV hangs under 2000F instead of 2010E, so this path uses mi2000F and
                ' mi2010F in place of mi2010E.
                prvSegment = CType(mcRTCResp.ViewReferralResponseBatch _
                                   .Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).Loop_2000E(mi2000E).Loop_2000F(mi2000F).Loop_2010F(mi2010F).PRV
                Data(1) = prvSegment.ProviderCode
                Data(2) = prvSegment.ReferenceIdentificationQualifier
                Data(3) = prvSegment.ReferenceIdentification
        End Select

        ' The provider code decides emission. If ProviderCode is "  ", Trim gives "" and Len is 0,
        ' so the segment is dropped even when the reference fields hold values.
        If Len(Trim(Data(1))) > 0 Then CreateResponseString(Data, "PRV")

' Successful runs fall through into this label as well. Clearing Data and calling ReRaiseError
' therefore happen on every exit, not only after an error.
ErrorHandler:
        Array.Clear(Data, 0, Data.Length)
        mcMisc.ReRaiseError()
        Exit Sub

ErrorTrap:
        ' Err, the runtime type name and the method name go to MMErrorMsg before cleanup, so the
        ' log shows which loader failed.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadPRVSegment")
        GoTo ErrorHandler

    End Sub

#Region "INS Segment"
    ''' <summary>
    ''' INS comes from the 2010C of the current 2000C when cLoop is e2010C, and otherwise from the
    ''' 2010D of the current 2000D repetition under the current 2000C.
    ''' </summary>
    Private Sub LoadINSSegment(Optional ByRef cLoop As eCurrentLoop = 0)

        ' Data(17) gives indices 0 to 17, so BirthSequenceNumber can sit at position 17. Positions
        ' 3 to 16 are never filled and stay Nothing.
        Dim Data(17) As String

        On Error GoTo ErrorTrap

        Dim insSegment As INS
        ' The 2010D branch reads mi2000D as well as mi2000C, so both must point at the current
        ' subscriber and dependent repetitions.
        If cLoop = eCurrentLoop.e2010C Then
            insSegment = CType(mcRTCResp.ViewReferralResponseBatch _
                           .Item(1).Transaction, ReferralTransaction) _
                    .Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).Loop_2010C.INS
        Else
            insSegment = CType(mcRTCResp.ViewReferralResponseBatch _
                           .Item(1).Transaction, ReferralTransaction) _
                    .Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).Loop_2000D(mi2000D).Loop_2010D.INS
        End If

        ' Only three INS elements are copied: positions 1, 2 and 17.
        Data(1) = insSegment.InsuredIsSubscriber
        Data(2) = insSegment.IndividualRelationshipCode
        Data(17) = insSegment.BirthSequenceNumber

        ' Unlike the PRV and DTP checks, this test does not Trim. A relationship code of " " has
        ' length 1 and still emits, while a Nothing code gives Len 0 and skips the segment.
        If Len(Data(2)) > 0 Then _
          CreateResponseString(Data, "INS")

' Reached on both the success path and the error path; clears Data and calls ReRaiseError before
' leaving.
ErrorHandler:
        Array.Clear(Data, 0, Data.Length)
        mcMisc.ReRaiseError()
        Exit Sub

ErrorTrap:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadINSSegment")
        GoTo ErrorHandler
    End Sub
#End Region

    ''' <summary>
    ''' data(3) gives indices 0 to 3. Positions 1 to 3 hold qualifier, format qualifier and value,
    ''' matching the DTP*qualifier*format*value layout shown in the sample lines below.
    ''' </summary>
    Private Sub LoadDTPSegment(Optional ByRef cLoop As eCurrentLoop = 0)
        ' *****************************************************************************
        ' Subroutine: LoadDTPSegment
        'Level: Private
        'Requisite:  
        'Purpose:    Set Response for DTP Segment
        '
        ' *****************************************************************************
        Dim data(3) As String
        ' A single DTP variable is reused for every slot read in the chosen loop.
        Dim dtp1 As DTP

        ' A runtime error partway through a case stops the remaining DTP slots of that loop from
        ' being read, but any segments already emitted stay emitted.
        On Error GoTo ErrorTrap

        ' The number of DTP slots read depends on the loop: 4 for 2000C, 2000D and 2000F, 10 for
        ' 2000E and 7 for 2000G. Any other selector, including the default 0, emits nothing.
        Select Case cLoop
            Case eCurrentLoop.e2000C
                ' *****************************************************************************
                'DTP*096*D8*20130730~
                'DTP*472*D8*20140805~
                'DTP*484*D8*20140805~
                'DTP*B15*D8*20140805~
                '***
                dtp1 = CType(mcRTCResp.ViewReferralResponseBatch _
                    .Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).DTP1
                ' Worked example: DTP*096*D8*20130730 gives data(1)="096", data(2)="D8",
                ' data(3)="20130730". The value is non-blank, so one DTP response is created.
                data(1) = dtp1.Qualifier
                data(2) = dtp1.FormatQualifier
                data(3) = dtp1.Value

                ' The date value, not the qualifier, decides emission. A slot with qualifier 472
                ' but a blank value is skipped.
                If Len(Trim(data(3))) > 0 Then CreateResponseString(data, "DTP")

                ' Clearing between slots keeps each slot's values separate from the previous one.
                Array.Clear(data, 0, data.Length)
                dtp1 = CType(mcRTCResp.ViewReferralResponseBatch _
                    .Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).DTP2
                data(1) = dtp1.Qualifier
                data(2) = dtp1.FormatQualifier
                data(3) = dtp1.Value

                If Len(Trim(data(3))) > 0 Then CreateResponseString(data, "DTP")

                Array.Clear(data, 0, data.Length)
                dtp1 = CType(mcRTCResp.ViewReferralResponseBatch _
                    .Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).DTP3
                data(1) = dtp1.Qualifier
                data(2) = dtp1.FormatQualifier
                data(3) = dtp1.Value

                If Len(Trim(data(3))) > 0 Then CreateResponseString(data, "DTP")

                Array.Clear(data, 0, data.Length)
                dtp1 = CType(mcRTCResp.ViewReferralResponseBatch _
                    .Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).DTP4
                data(1) = dtp1.Qualifier
                data(2) = dtp1.FormatQualifier
                data(3) = dtp1.Value

                If Len(Trim(data(3))) > 0 Then CreateResponseString(data, "DTP")

                Array.Clear(data, 0, data.Length)

            Case eCurrentLoop.e2000D
                '*** DTP*290*D8*20140805~
                'DTP*435*D8*20140805~
                'DTP*devDate*D8*20140805~
                'DTP*431*D8*20140805~

                dtp1 = CType(mcRTCResp.ViewReferralResponseBatch _
                    .Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).Loop_2000D(mi2000D).DTP1
                ' The 2000D dates come from the mi2000D repetition under the current mi2000C.
                data(1) = dtp1.Qualifier
                data(2) = dtp1.FormatQualifier
                data(3) = dtp1.Value
                ' The test is the same as in the 2000C case: the trimmed value must be non-empty.
                If Len(Trim(data(3))) > 0 Then CreateResponseString(data, "DTP")

                Array.Clear(data, 0, data.Length)
                dtp1 = CType(mcRTCResp.ViewReferralResponseBatch _
                    .Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).Loop_2000D(mi2000D).DTP2
                data(1) = dtp1.Qualifier
                data(2) = dtp1.FormatQualifier
                data(3) = dtp1.Value
                If Len(Trim(data(3))) > 0 Then CreateResponseString(data, "DTP")

                Array.Clear(data, 0, data.Length)
                dtp1 = CType(mcRTCResp.ViewReferralResponseBatch _
                    .Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).Loop_2000D(mi2000D).DTP3
                data(1) = dtp1.Qualifier
                data(2) = dtp1.FormatQualifier
                data(3) = dtp1.Value
                If Len(Trim(data(3))) > 0 Then CreateResponseString(data, "DTP")

                Array.Clear(data, 0, data.Length)
                dtp1 = CType(mcRTCResp.ViewReferralResponseBatch _
                    .Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).Loop_2000D(mi2000D).DTP4
                data(1) = dtp1.Qualifier
                data(2) = dtp1.FormatQualifier
                data(3) = dtp1.Value
                If Len(Trim(data(3))) > 0 Then CreateResponseString(data, "DTP")

                Array.Clear(data, 0, data.Length)

            Case eCurrentLoop.e2000E
                '*** DTP*431*D8*20150617~ 'mi2000E

                dtp1 = CType(mcRTCResp.ViewReferralResponseBatch _
                    .Item(1).Transaction, ReferralTransaction) _
                    .Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).Loop_2000E(mi2000E).DTP1
                ' The 2000E loop carries ten DTP slots, DTP1 through DTP10, read in order.
                data(1) = dtp1.Qualifier
                data(2) = dtp1.FormatQualifier
                data(3) = dtp1.Value
                ' Emission order follows the slot order, DTP1 before DTP2 and so on, whatever the
                ' qualifiers are.
                If Len(Trim(data(3))) > 0 Then CreateResponseString(data, "DTP")

                Array.Clear(data, 0, data.Length)
                dtp1 = CType(mcRTCResp.ViewReferralResponseBatch _
                    .Item(1).Transaction, ReferralTransaction) _
                    .Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).Loop_2000E(mi2000E).DTP2
                data(1) = dtp1.Qualifier
                data(2) = dtp1.FormatQualifier
                data(3) = dtp1.Value
                If Len(Trim(data(3))) > 0 Then CreateResponseString(data, "DTP")

                Array.Clear(data, 0, data.Length)
                dtp1 = CType(mcRTCResp.ViewReferralResponseBatch _
                    .Item(1).Transaction, ReferralTransaction) _
                    .Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).Loop_2000E(mi2000E).DTP3
                data(1) = dtp1.Qualifier
                data(2) = dtp1.FormatQualifier
                data(3) = dtp1.Value
                If Len(Trim(data(3))) > 0 Then CreateResponseString(data, "DTP")

                Array.Clear(data, 0, data.Length)
                dtp1 = CType(mcRTCResp.ViewReferralResponseBatch _
                    .Item(1).Transaction, ReferralTransaction) _
                    .Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).Loop_2000E(mi2000E).DTP4
                data(1) = dtp1.Qualifier
                data(2) = dtp1.FormatQualifier
                data(3) = dtp1.Value
                If Len(Trim(data(3))) > 0 Then CreateResponseString(data, "DTP")

                Array.Clear(data, 0, data.Length)
                dtp1 = CType(mcRTCResp.ViewReferralResponseBatch _
                    .Item(1).Transaction, ReferralTransaction) _
                    .Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).Loop_2000E(mi2000E).DTP5
                data(1) = dtp1.Qualifier
                data(2) = dtp1.FormatQualifier
                data(3) = dtp1.Value
                If Len(Trim(data(3))) > 0 Then CreateResponseString(data, "DTP")

                Array.Clear(data, 0, data.Length)
                dtp1 = CType(mcRTCResp.ViewReferralResponseBatch _
                    .Item(1).Transaction, ReferralTransaction) _
                    .Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).Loop_2000E(mi2000E).DTP6
                data(1) = dtp1.Qualifier
                data(2) = dtp1.FormatQualifier
                data(3) = dtp1.Value
                If Len(Trim(data(3))) > 0 Then CreateResponseString(data, "DTP")

                Array.Clear(data, 0, data.Length)
                dtp1 = CType(mcRTCResp.ViewReferralResponseBatch _
                    .Item(1).Transaction, ReferralTransaction) _
                    .Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).Loop_2000E(mi2000E).DTP7
                data(1) = dtp1.Qualifier
                data(2) = dtp1.FormatQualifier
                data(3) = dtp1.Value
                If Len(Trim(data(3))) > 0 Then CreateResponseString(data, "DTP")

                ' No Array.Clear comes before DTP8, DTP9 or DTP10. Each read still overwrites
                ' positions 1 to 3, so no value from the previous slot carries over.
                dtp1 = CType(mcRTCResp.ViewReferralResponseBatch _
                    .Item(1).Transaction, ReferralTransaction) _
                    .Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).Loop_2000E(mi2000E).DTP8
                data(1) = dtp1.Qualifier
                data(2) = dtp1.FormatQualifier
                data(3) = dtp1.Value
                If Len(Trim(data(3))) > 0 Then CreateResponseString(data, "DTP")

                dtp1 = CType(mcRTCResp.ViewReferralResponseBatch _
                    .Item(1).Transaction, ReferralTransaction) _
                    .Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).Loop_2000E(mi2000E).DTP9
                data(1) = dtp1.Qualifier
                data(2) = dtp1.FormatQualifier
                data(3) = dtp1.Value
                If Len(Trim(data(3))) > 0 Then CreateResponseString(data, "DTP")

                dtp1 = CType(mcRTCResp.ViewReferralResponseBatch _
                    .Item(1).Transaction, ReferralTransaction) _
                    .Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).Loop_2000E(mi2000E).DTP10
                data(1) = dtp1.Qualifier
                data(2) = dtp1.FormatQualifier
                data(3) = dtp1.Value
                If Len(Trim(data(3))) > 0 Then CreateResponseString(data, "DTP")

            ' The 2000F path adds mi2000F under the current 2000E, and reads four slots.
            Case eCurrentLoop.e2000F
                '*** DTP*431*D8*20150617~ ' 2000F
                ' DTP*472*RD8*20150529-20151231~
                dtp1 = CType(mcRTCResp.ViewReferralResponseBatch _
                    .Item(1).Transaction, ReferralTransaction) _
                    .Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).Loop_2000E(mi2000E).Loop_2000F(mi2000F).DTP1
                ' The value may be a range, as in the sample DTP*472*RD8*20150529-20151231. It is
                ' copied as one string, and the format qualifier travels with it at position 2.
                data(1) = dtp1.Qualifier
                data(2) = dtp1.FormatQualifier
                data(3) = dtp1.Value
                If Len(Trim(data(3))) > 0 Then CreateResponseString(data, "DTP")

                Array.Clear(data, 0, data.Length)
                dtp1 = CType(mcRTCResp.ViewReferralResponseBatch _
                        .Item(1).Transaction, ReferralTransaction) _
                    .Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).Loop_2000E(mi2000E).Loop_2000F(mi2000F).DTP2
                data(1) = dtp1.Qualifier
                data(2) = dtp1.FormatQualifier
                data(3) = dtp1.Value
                If Len(Trim(data(3))) > 0 Then CreateResponseString(data, "DTP")

                Array.Clear(data, 0, data.Length)
                dtp1 = CType(mcRTCResp.ViewReferralResponseBatch _
                    .Item(1).Transaction, ReferralTransaction) _
                    .Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).Loop_2000E(mi2000E).Loop_2000F(mi2000F).DTP3
                data(1) = dtp1.Qualifier
                data(2) = dtp1.FormatQualifier
                data(3) = dtp1.Value
                If Len(Trim(data(3))) > 0 Then CreateResponseString(data, "DTP")

                Array.Clear(data, 0, data.Length)
                dtp1 = CType(mcRTCResp.ViewReferralResponseBatch _
                    .Item(1).Transaction, ReferralTransaction) _
                    .Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).Loop_2000E(mi2000E).Loop_2000F(mi2000F).DTP4
                data(1) = dtp1.Qualifier
                data(2) = dtp1.FormatQualifier
                data(3) = dtp1.Value
                If Len(Trim(data(3))) > 0 Then CreateResponseString(data, "DTP")

                Array.Clear(data, 0, data.Length)

            ' The 2000G path needs mi2000C, mi2000E, mi2000F and mi2000G all current, and reads
            ' seven slots.
            Case eCurrentLoop.e2000G
                '*** DTP*431*D8*20150617~
                '2000G

                dtp1 = CType(mcRTCResp.ViewReferralResponseBatch _
                        .Item(1).Transaction, ReferralTransaction) _
                    .Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).Loop_2000E(mi2000E).Loop_2000F(mi2000F).Loop_2000G(mi2000G).DTP1
                ' Reading and emitting work exactly as in the shallower loops; only the path into
                ' the response tree differs.
                data(1) = dtp1.Qualifier
                data(2) = dtp1.FormatQualifier
                data(3) = dtp1.Value

                If Len(Trim(data(3))) > 0 Then CreateResponseString(data, "DTP")

                Array.Clear(data, 0, data.Length)

                dtp1 = CType(mcRTCResp.ViewReferralResponseBatch _
                        .Item(1).Transaction, ReferralTransaction) _
                    .Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).Loop_2000E(mi2000E).Loop_2000F(mi2000F).Loop_2000G(mi2000G).DTP2
                data(1) = dtp1.Qualifier
                data(2) = dtp1.FormatQualifier
                data(3) = dtp1.Value
                If Len(Trim(data(3))) > 0 Then CreateResponseString(data, "DTP")

                Array.Clear(data, 0, data.Length)

                dtp1 = CType(mcRTCResp.ViewReferralResponseBatch _
                        .Item(1).Transaction, ReferralTransaction) _
                    .Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).Loop_2000E(mi2000E).Loop_2000F(mi2000F).Loop_2000G(mi2000G).DTP3
                data(1) = dtp1.Qualifier
                data(2) = dtp1.FormatQualifier
                data(3) = dtp1.Value
                If Len(Trim(data(3))) > 0 Then CreateResponseString(data, "DTP")

                Array.Clear(data, 0, data.Length)

                dtp1 = CType(mcRTCResp.ViewReferralResponseBatch _
                        .Item(1).Transaction, ReferralTransaction) _
                    .Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).Loop_2000E(mi2000E).Loop_2000F(mi2000F).Loop_2000G(mi2000G).DTP4
                data(1) = dtp1.Qualifier
                data(2) = dtp1.FormatQualifier
                data(3) = dtp1.Value
                If Len(Trim(data(3))) > 0 Then CreateResponseString(data, "DTP")

                Array.Clear(data, 0, data.Length)

                dtp1 = CType(mcRTCResp.ViewReferralResponseBatch _
                        .Item(1).Transaction, ReferralTransaction) _
                    .Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).Loop_2000E(mi2000E).Loop_2000F(mi2000F).Loop_2000G(mi2000G).DTP5
                data(1) = dtp1.Qualifier
                data(2) = dtp1.FormatQualifier
                data(3) = dtp1.Value
                If Len(Trim(data(3))) > 0 Then CreateResponseString(data, "DTP")

                Array.Clear(data, 0, data.Length)

                dtp1 = CType(mcRTCResp.ViewReferralResponseBatch _
                        .Item(1).Transaction, ReferralTransaction) _
                    .Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).Loop_2000E(mi2000E).Loop_2000F(mi2000F).Loop_2000G(mi2000G).DTP6
                data(1) = dtp1.Qualifier
                data(2) = dtp1.FormatQualifier
                data(3) = dtp1.Value
                If Len(Trim(data(3))) > 0 Then CreateResponseString(data, "DTP")

                Array.Clear(data, 0, data.Length)

                dtp1 = CType(mcRTCResp.ViewReferralResponseBatch _
                        .Item(1).Transaction, ReferralTransaction) _
                    .Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).Loop_2000E(mi2000E).Loop_2000F(mi2000F).Loop_2000G(mi2000G).DTP7
                data(1) = dtp1.Qualifier
                data(2) = dtp1.FormatQualifier
                data(3) = dtp1.Value
                If Len(Trim(data(3))) > 0 Then CreateResponseString(data, "DTP")

        End Select

' Every case falls through to here. The data array is cleared and ReRaiseError runs on both normal
' and error exits.
ErrorHandler:
        Array.Clear(data, 0, data.Length)
        mcMisc.ReRaiseError()
        Exit Sub

ErrorTrap:
        ' The error is logged with this method's name, then control joins the shared cleanup at
        ' ErrorHandler.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadDTPSegment")
        GoTo ErrorHandler

    End Sub
#End Region

End Class
