' Turns segments of a referral response into delimited output strings, one segment type per
' method. Each Load…Segment method takes a loop selector and walks from the first batch item's
' transaction, cast to ReferralTransaction, down the loop chain. That walk uses the shared
' position indices mi2000C, mi2000E, mi2000F, mi2000G, mi2000D, mi2010E, mi2010EA and mi2010F, so
' the caller must set them to the current loop entry before calling. The fields go into a string
' array whose index 0 is never used, and the array and segment name are passed to
' CreateResponseString. Errors are logged at ErrorHandler1 and then jump to ErrorHandler. A normal
' finish also falls through ErrorHandler, so on every exit the array is cleared and
' mcMisc.ReRaiseError is called.
#Region "Imports"

Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Base
Imports GalraNo.RT.Client
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Epm.Components.Images
Imports GalraNo.RT.TransactionsObject
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.App
Imports System.Xml.XPath
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.SignificantEvents


#End Region

Partial Friend Class NGEPMCVReferralRead5010
    Inherits GalraNo.Epm.Base.NGEPMBase

#Region "Member Variables"
#End Region


#Region "273 SV3"
    ''' <summary>
    ''' Builds at most one SV3 string, and only for the 2000F loop; any other cLoop value writes
    ''' nothing. Because cLoop is an Optional enum defaulting to Nothing, omitting it passes the
    ''' enum's zero value, which is handled by no Case here.
    ''' </summary>
    Private Sub LoadSV3Segment(Optional ByRef cLoop As eCurrentLoop = Nothing)
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Procedure   : LoadSV3Segment
        'Purpose     : This procedure will build the SV3 segment string from the
        '              response object to save into Significant Events table
        'Inputs      : 
        'Outputs     : SV3 string
        'Return      : SV3 string

        'Dependencies: 
        '
        'Revisions   : 
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim bDelim As Boolean
        ' Positions 1 to 6 are used and 0 is left empty. Position 3 is never assigned, so it
        ' reaches CreateResponseString as Nothing and comes out empty between the amount and the
        ' oral cavity field.
        Dim sArray(6) As String
        Dim sTemp As String = String.Empty
        Dim oSV3 As GalraNo.RT.TransactionsObject.SV3

        ' Any failure in the chain below, such as an index out of range in a loop collection or a
        ' failed cast, jumps to ErrorHandler1 for logging.
        On Error GoTo ErrorHandler1

        Select Case cLoop
        Case eCurrentLoop.e2000F
            ' Only batch item 1 is read. If its Transaction is not a ReferralTransaction, CType
            ' throws and control goes to ErrorHandler1.
            oSV3 = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).SV3
            ' The procedure identifier decides whether the segment exists at all. With an empty
            ' ProductServiceId, bDelim stays False and nothing is written, even if the amount or
            ' quantity hold values.
            If Len(oSV3.CompositeMedicalProcedureIdentifier.ProductServiceId) > 0 Then
                bDelim = True
                ' Eight sub-fields are joined with ":" in fixed order, and empty ones keep their
                ' place. For example, qualifier "XX" and id "12345" with every other part empty
                ' gives "XX:12345::::::" (six trailing colons), so readers can split by position.
                sTemp = oSV3.CompositeMedicalProcedureIdentifier.ProductServiceIdQualifier
                sTemp = sTemp & ":" & oSV3.CompositeMedicalProcedureIdentifier.ProductServiceId
                sTemp = sTemp & ":" & oSV3.CompositeMedicalProcedureIdentifier.ProcedureModifier1
                sTemp = sTemp & ":" & oSV3.CompositeMedicalProcedureIdentifier.ProcedureModifier2
                sTemp = sTemp & ":" & oSV3.CompositeMedicalProcedureIdentifier.ProcedureModifier3
                sTemp = sTemp & ":" & oSV3.CompositeMedicalProcedureIdentifier.ProcedureModifier4
                sTemp = sTemp & ":" & oSV3.CompositeMedicalProcedureIdentifier.Description
                sTemp = sTemp & ":" & oSV3.CompositeMedicalProcedureIdentifier.ProductServiceId2
                sArray(1) = sTemp
                sArray(2) = oSV3.MonetaryAmount
                ' The five oral cavity codes are joined the same way. With all five empty the
                ' result is "::::", which is still stored in position 4.
                sTemp = oSV3.OralCavityDesignation.OralCavityDesignationCode
                sTemp = sTemp & ":" & oSV3.OralCavityDesignation.OralCavityDesignationCode2
                sTemp = sTemp & ":" & oSV3.OralCavityDesignation.OralCavityDesignationCode3
                sTemp = sTemp & ":" & oSV3.OralCavityDesignation.OralCavityDesignationCode4
                sTemp = sTemp & ":" & oSV3.OralCavityDesignation.OralCavityDesignationCode5
                sArray(4) = sTemp
                sArray(5) = oSV3.ProsthesisCrownOrInlayCode
                sArray(6) = oSV3.Quantity
            End If
            ' The SV3 reference is dropped once its fields are copied, since only the strings are
            ' needed afterwards.
            oSV3 = Nothing
        End Select
        ' bDelim is set only inside the 2000F branch. It is therefore the single gate for writing
        ' the segment.
        If bDelim = True Then
            CreateResponseString(sArray, "SV3")
        End If
' Reached by falling through after a normal finish and by the jump from ErrorHandler1, so clearing
' and ReRaiseError run on both paths.
ErrorHandler:
        Array.Clear(sArray, 0, sArray.Length)
        mcMisc.ReRaiseError()
        Exit Sub

' Logs the error under this class's type name and the procedure name, then returns to the shared
' cleanup above.
ErrorHandler1:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadSV3Segment")
        GoTo ErrorHandler
    End Sub
#End Region

#Region "589 TRN"

    ''' <summary>
    ''' Writes one TRN string per TRN entry in the selected loop (2000C, 2000D, 2000E, 2000F or
    ''' 2000G). Unlike the other segments, nothing is checked for emptiness here, so every entry in
    ''' the collection is written.
    ''' </summary>
    Private Sub LoadTRNSegment(Optional ByRef cLoop As eCurrentLoop = Nothing)
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Procedure   : LoadTRNSegment
        'Purpose     : This procedure will build the TRN segment string from the
        '              response object to save into Significant Events table
        'Inputs      : cLoop AS eCurrentLoop
        'Outputs     : TRN string
        'Return      : TRN string

        'Dependencies: 
        '
        'Revisions   : 
        '   05/25/2012  64511   (QNXT SE) Readjusting Significant Events
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '
        ' AN's are up to 80 characters
        Dim sArray(4) As String
        ' The loop index and the counts are Int16, so each TRN collection is walked as a 1-based
        ' range from 1 to Count.
        Dim iInt As Int16
        Dim oTRN As GalraNo.RT.TransactionsObject.TRN
        Dim iCnt1 As Int16
        Dim iCnt2 As Int16
        Dim iCnt3 As Int16
        Dim iCnt4 As Int16
        Dim iCnt5 As Int16

        ' A failure while walking the chain or reading an entry stops the whole loop, so TRN
        ' entries already written stay written.
        On Error GoTo ErrorHandler1

        Select Case cLoop
        Case eCurrentLoop.e2000C
            ' The count is read once before the loop. With a count of zero the For body never runs
            ' and no TRN string is produced for this loop.
            iCnt1 = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).TRN.Count
            For iInt = 1 To iCnt1
                ' The same navigation path is re-walked for each item, so mi2000C must not change
                ' while this loop runs.
                oTRN = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).TRN.Item(iInt)
                sArray(1) = oTRN.TraceTypeCode
                sArray(2) = oTRN.ReferenceIdentification1
                sArray(3) = oTRN.OriginatingCompanyIdentifier
                sArray(4) = oTRN.ReferenceIdentification2
                oTRN = Nothing
                ' CreateResponseString is called inside the loop, once per trace entry, rather
                ' than once after the Select.
                CreateResponseString(sArray, "TRN")
                ' Empties the array before the next entry so each output reflects only the current
                ' TRN's four fields.
                Array.Clear(sArray, 0, sArray.Length)
            Next iInt

        Case eCurrentLoop.e2000D
            iCnt2 = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000D.Item(mi2000D).TRN.Count
            For iInt = 1 To iCnt2
                oTRN = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000D.Item(mi2000D).TRN.Item(iInt)
                sArray(1) = oTRN.TraceTypeCode
                sArray(2) = oTRN.ReferenceIdentification1
                sArray(3) = oTRN.OriginatingCompanyIdentifier
                sArray(4) = oTRN.ReferenceIdentification2
                oTRN = Nothing
                CreateResponseString(sArray, "TRN")
                Array.Clear(sArray, 0, sArray.Length)
            Next iInt

        Case eCurrentLoop.e2000E
            iCnt3 = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).TRN.Count
            For iInt = 1 To iCnt3
                oTRN = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).TRN.Item(iInt)
                sArray(1) = oTRN.TraceTypeCode
                sArray(2) = oTRN.ReferenceIdentification1
                sArray(3) = oTRN.OriginatingCompanyIdentifier
                sArray(4) = oTRN.ReferenceIdentification2
                oTRN = Nothing
                CreateResponseString(sArray, "TRN")
                Array.Clear(sArray, 0, sArray.Length)
            Next iInt

        Case eCurrentLoop.e2000F
            iCnt4 = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).TRN.Count
            For iInt = 1 To iCnt4
                oTRN = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).TRN.Item(iInt)
                sArray(1) = oTRN.TraceTypeCode
                sArray(2) = oTRN.ReferenceIdentification1
                sArray(3) = oTRN.OriginatingCompanyIdentifier
                sArray(4) = oTRN.ReferenceIdentification2
                oTRN = Nothing
                CreateResponseString(sArray, "TRN")
                Array.Clear(sArray, 0, sArray.Length)
            Next iInt

        Case eCurrentLoop.e2000G
            iCnt5 = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2000G.Item(mi2000G).TRN.Count
            For iInt = 1 To iCnt5
                oTRN = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2000G.Item(mi2000G).TRN.Item(iInt)
                sArray(1) = oTRN.TraceTypeCode
                sArray(2) = oTRN.ReferenceIdentification1
                sArray(3) = oTRN.OriginatingCompanyIdentifier
                sArray(4) = oTRN.ReferenceIdentification2
                oTRN = Nothing
                CreateResponseString(sArray, "TRN")
                Array.Clear(sArray, 0, sArray.Length)
            Next iInt
        End Select

ErrorHandler:
        Array.Clear(sArray, 0, sArray.Length)
        mcMisc.ReRaiseError()
        Exit Sub

ErrorHandler1:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadTRNSegment")
        GoTo ErrorHandler
    End Sub
#End Region

#Region "457 PER"
    ''' <summary>
    ''' Reads the single PER segment of the 2010A, 2010E, 2010EA or 2010F loop into nine positions.
    ''' It writes at most one PER string, and only when some contact detail beyond the function code
    ''' is present.
    ''' </summary>
    Private Sub LoadPERSegment(Optional ByRef cLoop As eCurrentLoop = Nothing)

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Procedure   : LoadPERSegment
        'Purpose     : This procedure will build the PER segment string from the
        '              response object to save into Significant Events table
        'Inputs      : cLoop as eCurrentLoop
        'Outputs     : PER string
        'Return      : PER string

        'Dependencies: 
        '
        'Revisions   : 
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        Dim sArray(9) As String
        ' The 2010E, 2010EA and 2010F paths depend on mi2010E, mi2010EA and mi2010F as well as the
        ' 2000-level indices. 2010A needs no index because it sits directly under 2000A.
        Dim oPER As GalraNo.RT.TransactionsObject.PER

        On Error GoTo ErrorHandler1

        ' For a cLoop outside these four cases the array stays empty, and the check below finds
        ' nothing to write.
        Select Case cLoop
        Case eCurrentLoop.e2010A
            oPER = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2010A.PER
            sArray(1) = oPER.ContactFunctionCode
            sArray(2) = oPER.ContactName
            sArray(3) = oPER.CommunicationNumberQualifier
            sArray(4) = oPER.CommunicationNumber
            sArray(5) = oPER.CommunicationNumber2Qualifier
            sArray(6) = oPER.CommunicationNumber2
            sArray(7) = oPER.CommunicationNumber3Qualifier
            sArray(8) = oPER.CommunicationNumber3
            sArray(9) = oPER.ContactInquiryReference
            oPER = Nothing
        Case eCurrentLoop.e2010E
            oPER = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).PER
            sArray(1) = oPER.ContactFunctionCode
            sArray(2) = oPER.ContactName
            sArray(3) = oPER.CommunicationNumberQualifier
            sArray(4) = oPER.CommunicationNumber
            sArray(5) = oPER.CommunicationNumber2Qualifier
            sArray(6) = oPER.CommunicationNumber2
            sArray(7) = oPER.CommunicationNumber3Qualifier
            sArray(8) = oPER.CommunicationNumber3
            sArray(9) = oPER.ContactInquiryReference
            oPER = Nothing
        Case eCurrentLoop.e2010EA
            oPER = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EA.Item(mi2010EA).PER
            sArray(1) = oPER.ContactFunctionCode
            sArray(2) = oPER.ContactName
            sArray(3) = oPER.CommunicationNumberQualifier
            sArray(4) = oPER.CommunicationNumber
            sArray(5) = oPER.CommunicationNumber2Qualifier
            sArray(6) = oPER.CommunicationNumber2
            sArray(7) = oPER.CommunicationNumber3Qualifier
            sArray(8) = oPER.CommunicationNumber3
            sArray(9) = oPER.ContactInquiryReference
            oPER = Nothing
        Case eCurrentLoop.e2010F
            oPER = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2010F.Item(mi2010F).PER
            sArray(1) = oPER.ContactFunctionCode
            sArray(2) = oPER.ContactName
            sArray(3) = oPER.CommunicationNumberQualifier
            sArray(4) = oPER.CommunicationNumber
            sArray(5) = oPER.CommunicationNumber2Qualifier
            sArray(6) = oPER.CommunicationNumber2
            sArray(7) = oPER.CommunicationNumber3Qualifier
            sArray(8) = oPER.CommunicationNumber3
            sArray(9) = oPER.ContactInquiryReference
            oPER = Nothing
        End Select

        ' mIndx is not declared in this procedure, so this loop reuses a class-level variable and
        ' leaves it changed for other code. Position 1 is skipped on purpose. A PER with only a
        ' ContactFunctionCode, and name and numbers empty, produces no output.
        For mIndx = 2 To 9
            If Len(sArray(mIndx)) > 0 Then
                ' Exit For stops after the first non-empty position, so the segment is written
                ' exactly once. For example, if positions 4 and 6 both hold numbers, the write
                ' happens at position 4 and position 6 is never tested.
                CreateResponseString(sArray, "PER")
                Exit For
            End If
        Next mIndx

ErrorHandler:
        Array.Clear(sArray, 0, sArray.Length)
        mcMisc.ReRaiseError()
        Exit Sub

ErrorHandler1:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadPERSegment")
        GoTo ErrorHandler
    End Sub

#End Region

#Region "128 REF"
    ''' <summary>
    ''' Writes REF strings for eight loop kinds. Some loops hold a REF collection, walked with a
    ''' 1-based index; 2000E and 2000F hold two fixed REFs; 2000G holds one. A REF is written only
    ''' when its Value is non-blank after trimming, and the Qualifier alone never causes output.
    ''' </summary>
    Private Sub LoadREFSegment(Optional ByRef cLoop As eCurrentLoop = Nothing)
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Procedure   : LoadREFSegment
        'Purpose     : This procedure will build the REF segment string from the
        '              response object to save into Significant Events table
        'Inputs      : 
        '            cLoop as eCurrentLoop
        'Outputs     : REF string
        'Return      : REF string

        'Dependencies: 
        '
        'Revisions   : 
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' AN's are up to 80 characters
        Dim sArray(4) As String
        ' As in the TRN procedure, Int16 counters walk each REF collection from 1 to Count, and a
        ' count of zero writes nothing.
        Dim iIndx As Int16
        Dim iCnt1 As Int16
        Dim iCnt2 As Int16
        Dim iCnt3 As Int16
        Dim iCnt4 As Int16
        Dim iCnt5 As Int16
        Dim oREF As GalraNo.RT.TransactionsObject.REF

        On Error GoTo ErrorHandler1

        Select Case cLoop
        Case eCurrentLoop.e2010B
            iCnt1 = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2010B.REF.Count
            For iIndx = 1 To iCnt1
                oREF = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2010B.REF.Item(iIndx)
                ' These collection loops fill only positions 1 and 2, so positions 3 and 4 stay
                ' empty in their output.
                sArray(1) = oREF.Qualifier
                sArray(2) = oREF.Value
                oREF = Nothing
                ' Trim$ means a Value of spaces only counts as empty, so "   " is skipped while "
                ' 7 " is written untrimmed.
                If Len(Trim$(sArray(2))) > 0 Then
                    CreateResponseString(sArray, "REF")
                End If

                ' Cleared on every pass, whether or not the REF was written, so the next entry
                ' starts from an all-empty array.
                Array.Clear(sArray, 0, sArray.Length)
            Next iIndx

        Case eCurrentLoop.e2010C
            iCnt2 = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2010C.REF.Count
            For iIndx = 1 To iCnt2
                oREF = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2010C.REF.Item(iIndx)
                sArray(1) = oREF.Qualifier
                sArray(2) = oREF.Value
                oREF = Nothing
                If Len(Trim$(sArray(2))) > 0 Then
                    CreateResponseString(sArray, "REF")
                End If
                Array.Clear(sArray, 0, sArray.Length)
            Next iIndx

        Case eCurrentLoop.e2010D
            iCnt3 = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000D.Item(mi2000D).Loop_2010D.REF.Count
            For iIndx = 1 To iCnt3
                oREF = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000D.Item(mi2000D).Loop_2010D.REF.Item(iIndx)
                sArray(1) = oREF.Qualifier
                sArray(2) = oREF.Value
                oREF = Nothing
                If Len(Trim$(sArray(2))) > 0 Then
                    CreateResponseString(sArray, "REF")
                End If

                Array.Clear(sArray, 0, sArray.Length)
            Next iIndx
        Case eCurrentLoop.e2000E
            ' 2000E carries two separate REF properties instead of a collection. Each is handled
            ' in turn, with its own emptiness check and its own output string.
            oREF = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).REF1
            sArray(1) = oREF.Qualifier
            sArray(2) = oREF.Value
            sArray(3) = oREF.Description
            sArray(4) = oREF.ReferenceIdentifier
            oREF = Nothing
            If Len(Trim$(sArray(2))) > 0 Then
                CreateResponseString(sArray, "REF")
            End If
            ' This clear keeps REF1's values from being seen when REF2 is read. It also ensures an
            ' empty REF1 does not suppress REF2.
            Array.Clear(sArray, 0, sArray.Length)

            oREF = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).REF2
            sArray(1) = oREF.Qualifier
            sArray(2) = oREF.Value
            sArray(3) = oREF.Description
            sArray(4) = oREF.ReferenceIdentifier
            oREF = Nothing
            If Len(Trim$(sArray(2))) > 0 Then
                CreateResponseString(sArray, "REF")
            End If
            Array.Clear(sArray, 0, sArray.Length)
        Case eCurrentLoop.e2010EA
            ' The 2010EA path needs mi2010E and mi2010EA in addition to mi2000C and mi2000E. All
            ' four fields are copied for each entry.
            iCnt4 = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EA.Item(mi2010EA).REF.Count
            For iIndx = 1 To iCnt4
                oREF = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EA.Item(mi2010EA).REF.Item(iIndx)
                sArray(1) = oREF.Qualifier
                sArray(2) = oREF.Value
                sArray(3) = oREF.Description
                sArray(4) = oREF.ReferenceIdentifier
                oREF = Nothing
                If Len(Trim$(sArray(2))) > 0 Then
                    CreateResponseString(sArray, "REF")
                End If
                Array.Clear(sArray, 0, sArray.Length)

            Next iIndx

        Case eCurrentLoop.e2000F
            ' The first 2000F REF copies only three fields, so position 4 is left empty for it.
            ' REF2 below copies all four.
            oREF = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).REF
            sArray(1) = oREF.Qualifier
            sArray(2) = oREF.Value
            sArray(3) = oREF.Description
            oREF = Nothing
            If Len(Trim$(sArray(2))) > 0 Then
                CreateResponseString(sArray, "REF")
            End If
            Array.Clear(sArray, 0, sArray.Length)

            oREF = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).REF2
            sArray(1) = oREF.Qualifier
            sArray(2) = oREF.Value
            sArray(3) = oREF.Description
            sArray(4) = oREF.ReferenceIdentifier
            oREF = Nothing
            If Len(Trim$(sArray(2))) > 0 Then
                CreateResponseString(sArray, "REF")
            End If
            Array.Clear(sArray, 0, sArray.Length)
        Case eCurrentLoop.e2010F
            ' The 2010F collection is reached through mi2000F and mi2010F, and each entry copies
            ' all four fields.
            iCnt5 = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2010F.Item(mi2010F).REF.Count
            For iIndx = 1 To iCnt5
                oREF = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2010F.Item(mi2010F).REF.Item(iIndx)
                sArray(1) = oREF.Qualifier
                sArray(2) = oREF.Value
                sArray(3) = oREF.Description
                sArray(4) = oREF.ReferenceIdentifier
                oREF = Nothing
                If Len(Trim$(sArray(2))) > 0 Then
                    CreateResponseString(sArray, "REF")
                End If
                Array.Clear(sArray, 0, sArray.Length)
            Next iIndx

        Case eCurrentLoop.e2000G
            ' The 2000G REF fills only the qualifier and value. It uses mi2000G on top of the
            ' 2000C, 2000E and 2000F indices.
            oREF = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2000G.Item(mi2000G).REF
            sArray(1) = oREF.Qualifier
            sArray(2) = oREF.Value
            oREF = Nothing
            If Len(Trim$(sArray(2))) > 0 Then
                CreateResponseString(sArray, "REF")
            End If
            Array.Clear(sArray, 0, sArray.Length)

        End Select

' Shared exit for both the normal path and the error path, as in the other procedures.
ErrorHandler:
        Array.Clear(sArray, 0, sArray.Length)
        mcMisc.ReRaiseError()
        Exit Sub

ErrorHandler1:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadREFSegment")
        GoTo ErrorHandler
    End Sub

#End Region

#Region "933 MSG"

    ''' <summary>
    ''' Reads the single MSG free-text segment of the 2000F or 2000E loop into position 1 and writes
    ''' it when it has non-blank text. Positions 2 and 3 are never filled.
    ''' </summary>
    Private Sub LoadMSGSegment(Optional ByRef cLoop As eCurrentLoop = Nothing)
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Procedure   : LoadMSGSegment
        'Purpose     : This procedure will build the MSG segment string from the
        '              response object to save into Significant Events table
        'Inputs      : cLoop AS eCurrentLoop
        'Outputs     : MSG string
        'Return      : MSG string

        'Dependencies: 
        '
        'Revisions   : 
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim sArray(3) As String
        Dim oMSG As GalraNo.RT.TransactionsObject.MSG

        On Error GoTo ErrorHandler1

        ' For a cLoop other than these two, sArray(1) stays Nothing. Trim$ and Len then yield 0,
        ' so nothing is written.
        Select Case cLoop
        Case eCurrentLoop.e2000F
            oMSG = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).MSG
            sArray(1) = oMSG.FreeFormMessageText
            oMSG = Nothing
        Case eCurrentLoop.e2000E
            oMSG = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).MSG
            sArray(1) = oMSG.FreeFormMessageText
            oMSG = Nothing
        End Select

        ' Whitespace-only message text is treated as absent. Text that is kept is passed with its
        ' original spacing, since only the test uses the trimmed value.
        If Len(Trim$(sArray(1))) > 0 Then
            CreateResponseString(sArray, "MSG")
        End If

ErrorHandler:
        Array.Clear(sArray, 0, sArray.Length)
        mcMisc.ReRaiseError()
        Exit Sub

' Logs under the name LoadMSGSegment and then runs the shared cleanup and re-raise.
ErrorHandler1:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadMSGSegment")
        GoTo ErrorHandler
    End Sub

#End Region
End Class
