' Turns segments of a parsed referral response into output records. Each Load routine takes a loop
' selector and starts from the first batch entry's ReferralTransaction. It walks down through
' Loop_2000A, Loop_2000B and the nested loop collections to the chosen segment, copies that
' segment's elements into a 1-based string array, and passes the array with a segment tag to
' CreateResponseString. The item read from each nested collection comes from the class's mi2000C,
' mi2000D, mi2000E, mi2000F, mi2000G, mi2010E, mi2010EA and mi2010F fields, so the caller must set
' those indexes to the current position first. A segment is emitted only when its key elements
' hold data, and every routine ends through the same mcMisc error path.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Misc

Partial Friend Class NGEPMCVReferralRead
    Inherits Epm.Base.NGEPMBase

#Region "Private Variables"

#End Region

#Region "Private Functions"

    ''' <summary>
    ''' Builds an SV3 record only for the 2000F loop, and only when the procedure identifier is
    ''' present. Every other cLoop value, including the default None, leaves bLoadString False, so
    ''' nothing is emitted.
    ''' </summary>
    Private Sub LoadSV3Segment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.None)

        Dim bLoadString As Boolean
        ' Elements sit at indexes 1 to 6 to match their positions in the segment. Index 0 is never
        ' filled, and index 3 is left empty by this routine.
        Dim vArr(6) As String
        Dim strProcedureComposite As String
        Dim lclSV3 As RT.TransactionsObject.SV3
        strProcedureComposite = String.Empty
        On Error GoTo PROC_ERR
        ' cLoop is only read, never reassigned, even though it is passed ByRef.
        Select Case cLoop
            Case eCurrentLoop.e2000F
                lclSV3 = (CType(Me.mcRTCResp.ViewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(Me.mi2000C).Loop_2000E.Item(Me.mi2000E).Loop_2000F.Item(Me.mi2000F).SV3)
                ' A missing ProductServiceId means the whole segment is skipped, even if the
                ' amount, quantity or oral cavity fields carry values.
                If Len(lclSV3.CompositeMedicalProcedureIdentifier.ProductServiceId) > 0 Then
                    bLoadString = True
                    ' The composite is built as eight components joined by seven colons, in a
                    ' fixed order, and empty components keep their place. For example, qualifier
                    ' AD with identifier D0120 and everything else empty gives AD:D0120::::::, so
                    ' positions stay fixed for whatever reads the record.
                    strProcedureComposite = lclSV3.CompositeMedicalProcedureIdentifier.ProductServiceIdQualifier
                    strProcedureComposite = strProcedureComposite & ":" & lclSV3.CompositeMedicalProcedureIdentifier.ProductServiceId
                    strProcedureComposite = strProcedureComposite & ":" & lclSV3.CompositeMedicalProcedureIdentifier.ProcedureModifier1
                    strProcedureComposite = strProcedureComposite & ":" & lclSV3.CompositeMedicalProcedureIdentifier.ProcedureModifier2
                    strProcedureComposite = strProcedureComposite & ":" & lclSV3.CompositeMedicalProcedureIdentifier.ProcedureModifier3
                    strProcedureComposite = strProcedureComposite & ":" & lclSV3.CompositeMedicalProcedureIdentifier.ProcedureModifier4
                    strProcedureComposite = strProcedureComposite & ":" & lclSV3.CompositeMedicalProcedureIdentifier.Description
                    strProcedureComposite = strProcedureComposite & ":" & lclSV3.CompositeMedicalProcedureIdentifier.ProductServiceId2

                    vArr(1) = strProcedureComposite
                    ' Option Strict Off lets MonetaryAmount and Quantity be assigned to string
                    ' elements through implicit conversion.
                    vArr(2) = lclSV3.MonetaryAmount
                    ' strProcedureComposite is reused here. It has already been copied into
                    ' vArr(1), so overwriting it leaves the first element intact.
                    strProcedureComposite = lclSV3.OralCavityDesignation.OralCavityDesignationCode
                    strProcedureComposite = strProcedureComposite & ":" & lclSV3.OralCavityDesignation.OralCavityDesignationCode2
                    strProcedureComposite = strProcedureComposite & ":" & lclSV3.OralCavityDesignation.OralCavityDesignationCode3
                    strProcedureComposite = strProcedureComposite & ":" & lclSV3.OralCavityDesignation.OralCavityDesignationCode4
                    strProcedureComposite = strProcedureComposite & ":" & lclSV3.OralCavityDesignation.OralCavityDesignationCode5
                    vArr(4) = strProcedureComposite
                    vArr(5) = lclSV3.ProsthesisCrownOrInlayCode
                    vArr(6) = lclSV3.Quantity
                End If
                lclSV3 = Nothing
        End Select
        ' The flag is tested outside the Select Case, so emission depends only on whether the
        ' 2000F branch found an identifier.
        If bLoadString Then
            CreateResponseString(vArr, "SV3")
        End If
' The normal path falls through to this label as well, so the array clear and the ReRaiseError
' call run after both success and failure.
PROC_EXIT:
        Array.Clear(vArr, 0, vArr.Length)
        Call mcMisc.ReRaiseError()
        Return
' An error anywhere above jumps here. The failure is handed to mcMisc with the class and routine
' names, and Resume then sends control to PROC_EXIT.
PROC_ERR:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadSV3Segment")
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' Emits one TRN record for each TRN in the selected loop. The loops handled are 2000C, 2000D,
    ''' 2000E, 2000F and 2000G, and any other cLoop produces nothing.
    ''' </summary>
    Private Sub LoadTRNSegment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.None)

        ' Four elements fill indexes 1 to 4, leaving index 0 unused.
        Dim vArr(4) As String
        On Error GoTo ProcErr
        Dim i As Short
        Dim iMax As Short

        Select Case cLoop
            Case eCurrentLoop.e2000C
                Dim lclTRN As RT.TransactionsObject.TRN
                ' The count is read first so the loop runs from 1 to Count over a collection whose
                ' items are numbered from 1. A count of zero skips the loop and emits nothing.
                iMax = CType(Me.mcRTCResp.ViewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(Me.mi2000C).TRN.Count
                For i = 1 To iMax
                    ' The whole path is walked again on each pass, so the current mi indexes must
                    ' not change while the loop runs.
                    lclTRN = CType(Me.mcRTCResp.ViewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(Me.mi2000C).TRN.Item(i)
                    vArr(1) = lclTRN.TraceTypeCode
                    vArr(2) = lclTRN.ReferenceIdentification1
                    vArr(3) = lclTRN.OriginatingCompanyIdentifier
                    vArr(4) = lclTRN.ReferenceIdentification2
                    lclTRN = Nothing
                    ' Unlike the other routines, TRN records are emitted without any check for
                    ' empty elements.
                    CreateResponseString(vArr, "TRN")
                    ' Clearing after each record keeps one TRN's values from appearing in the next
                    ' record if the next one leaves an element unassigned.
                    Array.Clear(vArr, 0, vArr.Length)
                Next i
            ' This branch differs from 2000C only by stepping through Loop_2000D at mi2000D, and
            ' the record it builds is identical.
            Case eCurrentLoop.e2000D
                Dim lclTRN As RT.TransactionsObject.TRN
                iMax = CType(Me.mcRTCResp.ViewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(Me.mi2000C).Loop_2000D.Item(Me.mi2000D).TRN.Count
                For i = 1 To iMax
                    lclTRN = CType(Me.mcRTCResp.ViewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(Me.mi2000C).Loop_2000D.Item(Me.mi2000D).TRN.Item(i)
                    vArr(1) = lclTRN.TraceTypeCode
                    vArr(2) = lclTRN.ReferenceIdentification1
                    vArr(3) = lclTRN.OriginatingCompanyIdentifier
                    vArr(4) = lclTRN.ReferenceIdentification2
                    lclTRN = Nothing
                    CreateResponseString(vArr, "TRN")
                    Array.Clear(vArr, 0, vArr.Length)
                Next i
            Case eCurrentLoop.e2000E
                Dim lclTRN As RT.TransactionsObject.TRN
                iMax = CType(Me.mcRTCResp.ViewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(Me.mi2000C).Loop_2000E.Item(Me.mi2000E).TRN.Count
                For i = 1 To iMax
                    lclTRN = CType(Me.mcRTCResp.ViewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(Me.mi2000C).Loop_2000E.Item(Me.mi2000E).TRN.Item(i)
                    vArr(1) = lclTRN.TraceTypeCode
                    vArr(2) = lclTRN.ReferenceIdentification1
                    vArr(3) = lclTRN.OriginatingCompanyIdentifier
                    vArr(4) = lclTRN.ReferenceIdentification2
                    lclTRN = Nothing
                    CreateResponseString(vArr, "TRN")
                    Array.Clear(vArr, 0, vArr.Length)
                Next i
            ' The 2000F and 2000G paths pass through the 2000E item at mi2000E, so that index must
            ' point to the parent of the current 2000F item.
            Case eCurrentLoop.e2000F
                Dim lclTRN As RT.TransactionsObject.TRN
                iMax = CType(Me.mcRTCResp.ViewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(Me.mi2000C).Loop_2000E.Item(Me.mi2000E).Loop_2000F.Item(Me.mi2000F).TRN.Count
                For i = 1 To iMax
                    lclTRN = CType(Me.mcRTCResp.ViewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(Me.mi2000C).Loop_2000E.Item(Me.mi2000E).Loop_2000F.Item(Me.mi2000F).TRN.Item(i)
                    vArr(1) = lclTRN.TraceTypeCode
                    vArr(2) = lclTRN.ReferenceIdentification1
                    vArr(3) = lclTRN.OriginatingCompanyIdentifier
                    vArr(4) = lclTRN.ReferenceIdentification2
                    lclTRN = Nothing
                    CreateResponseString(vArr, "TRN")
                    Array.Clear(vArr, 0, vArr.Length)
                Next i
            Case eCurrentLoop.e2000G
                Dim lclTRN As RT.TransactionsObject.TRN
                iMax = CType(Me.mcRTCResp.ViewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(Me.mi2000C).Loop_2000E.Item(Me.mi2000E).Loop_2000F.Item(Me.mi2000F).Loop_2000G.Item(Me.mi2000G).TRN.Count
                For i = 1 To iMax
                    lclTRN = CType(Me.mcRTCResp.ViewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(Me.mi2000C).Loop_2000E.Item(Me.mi2000E).Loop_2000F.Item(Me.mi2000F).Loop_2000G.Item(Me.mi2000G).TRN.Item(i)
                    vArr(1) = lclTRN.TraceTypeCode
                    vArr(2) = lclTRN.ReferenceIdentification1
                    vArr(3) = lclTRN.OriginatingCompanyIdentifier
                    vArr(4) = lclTRN.ReferenceIdentification2
                    lclTRN = Nothing
                    CreateResponseString(vArr, "TRN")
                    Array.Clear(vArr, 0, vArr.Length)
                Next i
        End Select
' Clearing here also covers an error raised mid-loop, so a partial record does not stay in the
' array.
PROC_EXIT:
        Array.Clear(vArr, 0, vArr.Length)
        Call mcMisc.ReRaiseError()
        Return
ProcErr:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadTRNSegment")
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' Reads the single PER segment from loop 2010A, 2010E, 2010EA or 2010F into nine elements,
    ''' then emits it once if any contact detail is present. Other cLoop values leave every element
    ''' empty, so the check below finds nothing and nothing is emitted.
    ''' </summary>
    Private Sub LoadPERSegment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.None)

        Dim vArr(9) As String
        On Error GoTo ProcErr
        Dim lclPER As RT.TransactionsObject.PER
        Select Case cLoop
            Case eCurrentLoop.e2010A
                ' Loop 2010A hangs directly under 2000A, so it needs no index. The deeper 2010E,
                ' 2010EA and 2010F paths depend on the mi fields.
                lclPER = CType(Me.mcRTCResp.ViewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2010A.PER
                vArr(1) = lclPER.ContactFunctionCode
                vArr(2) = lclPER.ContactName
                vArr(3) = lclPER.CommunicationNumberQualifier
                vArr(4) = lclPER.CommunicationNumber
                vArr(5) = lclPER.CommunicationNumber2Qualifier
                vArr(6) = lclPER.CommunicationNumber2
                vArr(7) = lclPER.CommunicationNumber3Qualifier
                vArr(8) = lclPER.CommunicationNumber3
                vArr(9) = lclPER.ContactInquiryReference
                lclPER = Nothing
            Case eCurrentLoop.e2010E
                lclPER = CType(Me.mcRTCResp.ViewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(Me.mi2000C).Loop_2000E.Item(Me.mi2000E).Loop_2010E.Item(Me.mi2010E).PER
                vArr(1) = lclPER.ContactFunctionCode
                vArr(2) = lclPER.ContactName
                vArr(3) = lclPER.CommunicationNumberQualifier
                vArr(4) = lclPER.CommunicationNumber
                vArr(5) = lclPER.CommunicationNumber2Qualifier
                vArr(6) = lclPER.CommunicationNumber2
                vArr(7) = lclPER.CommunicationNumber3Qualifier
                vArr(8) = lclPER.CommunicationNumber3
                vArr(9) = lclPER.ContactInquiryReference
                lclPER = Nothing
            Case eCurrentLoop.e2010EA
                lclPER = CType(Me.mcRTCResp.ViewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(Me.mi2000C).Loop_2000E.Item(Me.mi2000E).Loop_2010E.Item(Me.mi2010E).LOOP_2010EA.Item(Me.mi2010EA).PER
                vArr(1) = lclPER.ContactFunctionCode
                vArr(2) = lclPER.ContactName
                vArr(3) = lclPER.CommunicationNumberQualifier
                vArr(4) = lclPER.CommunicationNumber
                vArr(5) = lclPER.CommunicationNumber2Qualifier
                vArr(6) = lclPER.CommunicationNumber2
                vArr(7) = lclPER.CommunicationNumber3Qualifier
                vArr(8) = lclPER.CommunicationNumber3
                vArr(9) = lclPER.ContactInquiryReference
                lclPER = Nothing
            Case eCurrentLoop.e2010F
                lclPER = CType(Me.mcRTCResp.ViewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(Me.mi2000C).Loop_2000E.Item(Me.mi2000E).Loop_2000F.Item(Me.mi2000F).Loop_2010F.Item(Me.mi2010F).PER
                vArr(1) = lclPER.ContactFunctionCode
                vArr(2) = lclPER.ContactName
                vArr(3) = lclPER.CommunicationNumberQualifier
                vArr(4) = lclPER.CommunicationNumber
                vArr(5) = lclPER.CommunicationNumber2Qualifier
                vArr(6) = lclPER.CommunicationNumber2
                vArr(7) = lclPER.CommunicationNumber3Qualifier
                vArr(8) = lclPER.CommunicationNumber3
                vArr(9) = lclPER.ContactInquiryReference
                lclPER = Nothing
        End Select
        ' Element 1, the function code, is left out of the test, so a PER with only a function
        ' code is dropped. One non-empty element, for example ContactName alone, is enough to emit
        ' the whole record.
        For mIndx = 2 To 9
            ' The length is tested without Trim, so an element holding only spaces still counts as
            ' present, unlike the REF and MSG checks.
            If Len(vArr(mIndx)) > 0 Then
                CreateResponseString(vArr, "PER")
                ' Exit For stops after the first non-empty element, so the record is emitted at
                ' most once.
                Exit For
            End If
        Next mIndx
PROC_EXIT:
        Array.Clear(vArr, 0, vArr.Length)
        Call mcMisc.ReRaiseError()
        Return
ProcErr:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadPERSegment")
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' Emits REF records for the selected loop. The 2010B, 2010C, 2010D, 2010EA and 2010F loops
    ''' hold a REF collection that is walked in full. The 2000E and 2000F loops expose two fixed REF
    ''' segments, read in order, and 2000G has one. Any other cLoop produces nothing.
    ''' </summary>
    Private Sub LoadREFSegment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.None)

        ' Indexes 1 to 4 hold qualifier, value, description and reference identifier. Some
        ' branches fill only the first two or three.
        Dim vArr(4) As String
        On Error GoTo ProcErr
        Dim i As Short
        Dim iMax As Short
        Dim lclREF As RT.TransactionsObject.REF
        Select Case cLoop
            Case eCurrentLoop.e2010B
                iMax = CType(Me.mcRTCResp.ViewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2010B.REF.Count
                For i = 1 To iMax
                    lclREF = CType(Me.mcRTCResp.ViewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2010B.REF.Item(i)
                    ' The 2010B, 2010C and 2010D paths copy only qualifier and value, so elements
                    ' 3 and 4 stay empty in their records.
                    vArr(1) = lclREF.Qualifier
                    vArr(2) = lclREF.Value
                    lclREF = Nothing
                    ' A REF is emitted only when its value has non-blank text after trimming. A
                    ' qualifier with an empty or all-space value is skipped.
                    If Len(Trim(vArr(2))) > 0 Then
                        CreateResponseString(vArr, "REF")
                    End If
                    ' Each REF is cleared after it is checked, whether or not it was emitted, so
                    ' the next REF starts from an empty array.
                    Array.Clear(vArr, 0, vArr.Length)
                Next i
            Case eCurrentLoop.e2010C
                iMax = CType(Me.mcRTCResp.ViewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(Me.mi2000C).Loop_2010C.REF.Count
                For i = 1 To iMax
                    lclREF = CType(Me.mcRTCResp.ViewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(Me.mi2000C).Loop_2010C.REF.Item(i)
                    vArr(1) = lclREF.Qualifier
                    vArr(2) = lclREF.Value
                    lclREF = Nothing
                    If Len(Trim(vArr(2))) > 0 Then
                        CreateResponseString(vArr, "REF")
                    End If
                    Array.Clear(vArr, 0, vArr.Length)
                Next i
            Case eCurrentLoop.e2010D
                iMax = CType(Me.mcRTCResp.ViewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(Me.mi2000C).Loop_2000D.Item(Me.mi2000D).Loop_2010D.REF.Count
                For i = 1 To iMax
                    lclREF = CType(Me.mcRTCResp.ViewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(Me.mi2000C).Loop_2000D.Item(Me.mi2000D).Loop_2010D.REF.Item(i)
                    vArr(1) = lclREF.Qualifier
                    vArr(2) = lclREF.Value
                    lclREF = Nothing
                    If Len(Trim(vArr(2))) > 0 Then
                        CreateResponseString(vArr, "REF")
                    End If
                    Array.Clear(vArr, 0, vArr.Length)
                Next i
            ' REF1 and REF2 are separate properties rather than a collection. Each is checked and
            ' emitted on its own, so zero, one or two records can result.
            Case eCurrentLoop.e2000E
                lclREF = CType(Me.mcRTCResp.ViewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(Me.mi2000C).Loop_2000E.Item(Me.mi2000E).REF1
                vArr(1) = lclREF.Qualifier
                vArr(2) = lclREF.Value
                vArr(3) = lclREF.Description
                vArr(4) = lclREF.ReferenceIdentifier
                lclREF = Nothing
                If Len(Trim(vArr(2))) > 0 Then
                    CreateResponseString(vArr, "REF")
                End If
                ' Without this clear, a blank REF2 would still carry REF1's description and
                ' identifier into the next steps.
                Array.Clear(vArr, 0, vArr.Length)
                lclREF = CType(Me.mcRTCResp.ViewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(Me.mi2000C).Loop_2000E.Item(Me.mi2000E).REF2
                vArr(1) = lclREF.Qualifier
                vArr(2) = lclREF.Value
                vArr(3) = lclREF.Description
                vArr(4) = lclREF.ReferenceIdentifier
                lclREF = Nothing
                If Len(Trim(vArr(2))) > 0 Then
                    CreateResponseString(vArr, "REF")
                End If
                Array.Clear(vArr, 0, vArr.Length)
            Case eCurrentLoop.e2010EA
                iMax = CType(Me.mcRTCResp.ViewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(Me.mi2000C).Loop_2000E.Item(Me.mi2000E).Loop_2010E.Item(Me.mi2010E).LOOP_2010EA.Item(Me.mi2010EA).REF.Count
                For i = 1 To iMax
                    lclREF = CType(Me.mcRTCResp.ViewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(Me.mi2000C).Loop_2000E.Item(Me.mi2000E).Loop_2010E.Item(Me.mi2010E).LOOP_2010EA.Item(Me.mi2010EA).REF.Item(i)
                    vArr(1) = lclREF.Qualifier
                    vArr(2) = lclREF.Value
                    vArr(3) = lclREF.Description
                    vArr(4) = lclREF.ReferenceIdentifier
                    lclREF = Nothing
                    If Len(Trim(vArr(2))) > 0 Then
                        CreateResponseString(vArr, "REF")
                    End If
                    Array.Clear(vArr, 0, vArr.Length)
                Next i
            ' The first REF here fills only three elements. The clear before REF2 ensures that
            ' REF2's record does not inherit a stale fourth element.
            Case eCurrentLoop.e2000F
                lclREF = CType(Me.mcRTCResp.ViewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(Me.mi2000C).Loop_2000E.Item(Me.mi2000E).Loop_2000F.Item(Me.mi2000F).REF
                vArr(1) = lclREF.Qualifier
                vArr(2) = lclREF.Value
                vArr(3) = lclREF.Description
                lclREF = Nothing
                If Len(Trim(vArr(2))) > 0 Then
                    CreateResponseString(vArr, "REF")
                End If
                Array.Clear(vArr, 0, vArr.Length)
                lclREF = CType(Me.mcRTCResp.ViewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(Me.mi2000C).Loop_2000E.Item(Me.mi2000E).Loop_2000F.Item(Me.mi2000F).REF2
                vArr(1) = lclREF.Qualifier
                vArr(2) = lclREF.Value
                vArr(3) = lclREF.Description
                vArr(4) = lclREF.ReferenceIdentifier
                lclREF = Nothing
                If Len(Trim(vArr(2))) > 0 Then
                    CreateResponseString(vArr, "REF")
                End If
                Array.Clear(vArr, 0, vArr.Length)
            Case eCurrentLoop.e2010F
                iMax = CType(Me.mcRTCResp.ViewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(Me.mi2000C).Loop_2000E.Item(Me.mi2000E).Loop_2000F.Item(Me.mi2000F).Loop_2010F.Item(Me.mi2010F).REF.Count
                For i = 1 To iMax
                    lclREF = CType(Me.mcRTCResp.ViewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(Me.mi2000C).Loop_2000E.Item(Me.mi2000E).Loop_2000F.Item(Me.mi2000F).Loop_2010F.Item(Me.mi2010F).REF.Item(i)
                    vArr(1) = lclREF.Qualifier
                    vArr(2) = lclREF.Value
                    vArr(3) = lclREF.Description
                    vArr(4) = lclREF.ReferenceIdentifier
                    lclREF = Nothing
                    If Len(Trim(vArr(2))) > 0 Then
                        CreateResponseString(vArr, "REF")
                    End If
                    Array.Clear(vArr, 0, vArr.Length)
                Next i
            ' Only qualifier and value are copied for 2000G, so its record carries two filled
            ' elements.
            Case eCurrentLoop.e2000G
                lclREF = CType(Me.mcRTCResp.ViewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(Me.mi2000C).Loop_2000E.Item(Me.mi2000E).Loop_2000F.Item(Me.mi2000F).Loop_2000G.Item(Me.mi2000G).REF
                vArr(1) = lclREF.Qualifier
                vArr(2) = lclREF.Value
                lclREF = Nothing
                If Len(Trim(vArr(2))) > 0 Then
                    CreateResponseString(vArr, "REF")
                End If
                Array.Clear(vArr, 0, vArr.Length)
        End Select
' A branch that emits nothing still passes through here, so the array is always cleared before the
' routine returns.
PROC_EXIT:
        Array.Clear(vArr, 0, vArr.Length)
        Call mcMisc.ReRaiseError()
        Return
ProcErr:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadREFSegment")
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' Emits the free-form MSG text of the 2000E, 2000F or 2000G loop as a single record when the
    ''' text is not blank. Only element 1 is filled.
    ''' </summary>
    Private Sub LoadMSGSegment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.None)

        Dim vArr(3) As String
        On Error GoTo ProcErr
        Dim lclMSG As RT.TransactionsObject.MSG
        ' Each branch reads a single MSG property, so at most one record results per call.
        Select Case cLoop
            Case eCurrentLoop.e2000F
                lclMSG = (CType(Me.mcRTCResp.ViewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(Me.mi2000C).Loop_2000E.Item(Me.mi2000E).Loop_2000F.Item(Me.mi2000F).MSG)
                vArr(1) = lclMSG.FreeFormMessageText
                lclMSG = Nothing
            Case eCurrentLoop.e2000E
                lclMSG = (CType(Me.mcRTCResp.ViewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(Me.mi2000C).Loop_2000E.Item(Me.mi2000E).MSG)
                vArr(1) = lclMSG.FreeFormMessageText
                lclMSG = Nothing
            Case eCurrentLoop.e2000G
                lclMSG = (CType(Me.mcRTCResp.ViewReferralResponseBatch(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(Me.mi2000C).Loop_2000E.Item(Me.mi2000E).Loop_2000F.Item(Me.mi2000F).Loop_2000G.Item(Me.mi2000G).MSG)
                vArr(1) = lclMSG.FreeFormMessageText
                lclMSG = Nothing
        End Select
        ' Trim makes text made only of spaces count as empty. An unmatched cLoop leaves vArr(1)
        ' unset, and that also fails this test.
        If Len(Trim(vArr(1))) > 0 Then
            CreateResponseString(vArr, "MSG")
        End If
PROC_EXIT:
        Array.Clear(vArr, 0, vArr.Length)
        Call mcMisc.ReRaiseError()
        Return
' Uses the same error path as the other routines. The routine name passed to MMErrorMsg is the
' only part that differs between them.
ProcErr:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadMSGSegment")
        Resume PROC_EXIT
    End Sub

#End Region

End Class
