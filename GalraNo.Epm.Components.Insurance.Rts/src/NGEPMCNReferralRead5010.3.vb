' Adds N4, PRV and INS segments to a referral response, building each from the matching loop of
' the first referral transaction in the response batch. Each method picks one loop by the cLoop
' selector, copies that segment's fields into a one-based string array and passes it to
' CreateResponseString only when a key field is filled. Some loops are reached through the
' class-level indexes mi2000E, mi2010E, mi2010EA, mi2010EB, mi2010EC and mi2000F, so callers must
' set them first. All three methods share the same error path: log, clear the array, then call
' ReRaiseError.
imports GalraNo.Epm.Components.Misc
imports GalraNo.Epm.Components.Odbc
imports GalraNo.Epm.Components.SignificantEvents
imports GalraNo.Epm.Components.Bbp.BbpSupport
imports GalraNo.Epm.Base

Partial Friend Class NGEPMCNReferralRead5010
    Inherits NGEPMBase


#Region " Module Variables"



#End Region 'Local Variables

    ''' <summary>
    ''' Builds the N4 address segment for the selected loop. A cLoop that matches no case, including
    ''' the default 0, falls to Case Else, which reads 2010E at fixed index 1 for both 2000E and
    ''' 2010E.
    ''' </summary>
    Private Sub LoadN4Segment(Optional ByRef cLoop As eCurrentLoop = 0)
        ' Slots 1 to 4 hold city, state, zip and country, and slot 0 is unused. Slots 5 and 6 are
        ' never filled here, so they stay Nothing when the array is passed on.
        Dim sa(6) As String

        On Error GoTo ErrHandler

        With CType(mcrtcResp.NewReferralResponseBatch(1).Transaction, GalraNo.RT.TransactionsObject.ReferralTransaction)
            Select Case cLoop
                Case eCurrentLoop.e2010C
                    With .Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2010C.N4
                        sa(1) = .CityName
                        sa(2) = .StateOrProvinceCode
                        sa(3) = .ZipOrPostalCode
                        sa(4) = .CountryCode

                    End With
                Case eCurrentLoop.e2010D
                    With .Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000D(1).Loop_2010D.N4
                        sa(1) = .CityName
                        sa(2) = .StateOrProvinceCode
                        sa(3) = .ZipOrPostalCode
                        sa(4) = .CountryCode

                    End With

                Case eCurrentLoop.e2010EA
                    ' Reads the 2010E sublevel at the current mi2000E, mi2010E and mi2010EA
                    ' positions.
                    With .Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(mi2000E).Loop_2010E(mi2010E).LOOP_2010EA(mi2010EA).N4
                        sa(1) = .CityName
                        sa(2) = .StateOrProvinceCode
                        sa(3) = .ZipOrPostalCode
                        sa(4) = .CountryCode

                    End With
                Case eCurrentLoop.e2010EB
                    With .Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(mi2000E).Loop_2010E(mi2010E).LOOP_2010EB(mi2010EB).N4
                        sa(1) = .CityName
                        sa(2) = .StateOrProvinceCode
                        sa(3) = .ZipOrPostalCode
                        sa(4) = .CountryCode

                    End With
                Case eCurrentLoop.e2010EC
                    With .Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(mi2000E).Loop_2010E(mi2010E).LOOP_2010EC(mi2010EC).N4
                        sa(1) = .CityName
                        sa(2) = .StateOrProvinceCode
                        sa(3) = .ZipOrPostalCode
                        sa(4) = .CountryCode

                    End With


                Case eCurrentLoop.e2010FA
                    ' Only 2000F is indexed here, by mi2000F. The 2010F and 2010FA levels are
                    ' always taken at occurrence 1.
                    With .Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(mi2000E).Loop_2000F(mi2000F).Loop_2010F(1).LOOP_2010FA(1).N4
                        sa(1) = .CityName
                        sa(2) = .StateOrProvinceCode
                        sa(3) = .ZipOrPostalCode
                        sa(4) = .CountryCode

                    End With
                Case eCurrentLoop.e2010FB
                    ' 2010FB has no index and is read as a single occurrence under the first
                    ' 2010F.
                    With .Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(mi2000E).Loop_2000F(mi2000F).Loop_2010F(1).LOOP_2010FB.N4
                        sa(1) = .CityName
                        sa(2) = .StateOrProvinceCode
                        sa(3) = .ZipOrPostalCode
                        sa(4) = .CountryCode

                    End With

                Case Else
                    With .Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(1).Loop_2010E(1).N4
                        sa(1) = .CityName
                        sa(2) = .StateOrProvinceCode
                        sa(3) = .ZipOrPostalCode
                        sa(4) = .CountryCode

                    End With

            End Select
        End With

        ' The segment is emitted if any of the four fields is non-empty. For example, with an
        ' empty city and a state of "XX", the first pass skips, the second pass sends the segment,
        ' and Exit For keeps it from being sent twice. miIndx is not declared locally, so this
        ' loop overwrites that shared value.
        For miIndx = 1 To 4
            If Len(sa(miIndx)) > 0 Then
                CreateResponseString(sa, "N4")
                Exit For
            End If
        Next miIndx

' Both normal completion and the error path reach this label, so the array is cleared on every
' exit.
ExitHandler:
        System.Array.Clear(sa, 0, sa.Length)
        mcMisc.ReRaiseError()
        Exit Sub
ErrHandler:

        ' The error is logged with the method name, then control jumps back to ExitHandler so
        ' cleanup and the re-raise still run.
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "LoadN4Segment")
        GoTo ExitHandler
    End Sub
    ''' <summary>
    ''' Builds the PRV segment. There is no Case Else, so an unmatched cLoop leaves every slot
    ''' Nothing and no segment is produced.
    ''' </summary>
    Private Sub LoadPRVSegment(Optional ByRef cLoop As eCurrentLoop = 0)

        Dim sa(6) As String

        On Error GoTo ErrHandler

        With CType(mcrtcResp.NewReferralResponseBatch(1).Transaction, GalraNo.RT.TransactionsObject.ReferralTransaction)
            Select Case cLoop
                Case eCurrentLoop.e2010B
                    With .Loop_2000A.Loop_2000B.Loop_2010B.PRV
                        sa(1) = .ProviderCode
                        sa(2) = .ReferenceIdentificationQualifier
                        sa(3) = .ReferenceIdentification
                    End With

                Case eCurrentLoop.e2010E
                    With .Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(mi2000E).Loop_2010E(mi2010E).PRV
                        sa(1) = .ProviderCode
                        sa(2) = .ReferenceIdentificationQualifier
                        sa(3) = .ReferenceIdentification
                    End With
                Case eCurrentLoop.e2010EA
                    ' This reads the 2010EA occurrence at mi2010EA.
                    With .Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(mi2000E).Loop_2010E(mi2010E).LOOP_2010EA(mi2010EA).PRV
                        sa(1) = .ProviderCode
                        sa(2) = .ReferenceIdentificationQualifier
                        sa(3) = .ReferenceIdentification
                    End With
                Case eCurrentLoop.e2010FA
                    With .Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(mi2000E).Loop_2000F(mi2000F).Loop_2010F(1).LOOP_2010FA(1).PRV
                        sa(1) = .ProviderCode
                        sa(2) = .ReferenceIdentificationQualifier
                        sa(3) = .ReferenceIdentification
                    End With
            End Select
        End With

        ' Trim makes a whitespace-only provider code count as blank. Trim of Nothing yields an
        ' empty string, so this test also handles loops that filled nothing.
        If Len(Trim(sa(1))) > 0 Then
            CreateResponseString(sa, "PRV")
        End If

ExitHandler:
        System.Array.Clear(sa, 0, sa.Length)
        mcMisc.ReRaiseError()
        Exit Sub
ErrHandler:

        mcMisc.MMErrorMsg(Err(), TypeName(Me), "LoadPRVSegment")
        GoTo ExitHandler
    End Sub

    ''' <summary>
    ''' Builds the INS segment for the subscriber (2010C) or dependent (2010D) loop only. Any other
    ''' cLoop produces no output.
    ''' </summary>
    Private Sub LoadINSSegment(Optional ByRef cLoop As eCurrentLoop = 0)

        ' Indexes line up with element positions in the segment. The 2010C loop fills slots 1, 2
        ' and 8, while 2010D fills slots 1, 2 and 17, and all other slots stay Nothing.
        Dim sa(17) As String

        On Error GoTo ErrHandler

        Select Case cLoop

            Case eCurrentLoop.e2010C
                With CType(mcRTCResp.NewReferralResponseBatch(1).Transaction, GalraNo.RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B. _
                     Loop_2000C(1).Loop_2010C.INS
                    sa(1) = .InsuredIsSubscriber
                    sa(2) = .IndividualRelationshipCode
                    sa(8) = .EmploymentStatusCode
                End With
            Case eCurrentLoop.e2010D
                With CType(mcRTCResp.NewReferralResponseBatch(1).Transaction, GalraNo.RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B. _
                     Loop_2000C(1).Loop_2000D(1).Loop_2010D.INS
                    sa(1) = .InsuredIsSubscriber
                    sa(2) = .IndividualRelationshipCode
                    sa(17) = .BirthSequenceNumber
                End With
        End Select

        ' The relationship code alone decides emission. If only InsuredIsSubscriber is set, no INS
        ' segment is written.
        If Len(sa(2)) > 0 Then
            CreateResponseString(sa, "INS")
        End If

ExitHandler:
        System.Array.Clear(sa, 0, sa.Length)
        mcMisc.ReRaiseError()
        Exit Sub
ErrHandler:

        mcMisc.MMErrorMsg(Err(), TypeName(Me), "LoadINSSegment")
        GoTo ExitHandler
    End Sub

End Class
