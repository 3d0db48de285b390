' Reads segments from the parsed referral response held in mcRTCResp, always starting from the
' first batch item's transaction. Each segment becomes a string array of element values, which is
' handed to CreateResponseString together with its segment ID. Each loader picks one nested loop
' by its cLoop argument. Occurrences below 2000C are chosen by shared fields such as mi2000E,
' mi2000F, mi2010E, mi2010EA, mi2010EB, mi2010EC and mi2010FA, so the caller must set those
' positions before calling. Every loader sends errors to PROC_ERR for logging, then resumes at
' PROC_EXIT, which clears the array and calls mcMisc.ReRaiseError.
#Region "Imports"
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.Images
Imports GalraNo.ErrorManager
Imports GalraNo.RT.Client
Imports GalraNo.RT.TransactionsObject
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Shared
Imports GalraNo.Shared.Licensing.License


#End Region

Partial Friend Class NGEPMCNReferralRead5010
	Inherits NGEPMBase


#Region " Global Public Variables"

#End Region

#Region " Module Specific Variables (Private)"
	'**************************************************************************************
	'*  Declarations
	'**************************************************************************************

#End Region

#Region "Segment Load Functions"

    ''' <summary>
    ''' Emits one AAA response string for each AAA occurrence in the loop chosen by cLoop. In every
    ''' branch the Count path and the Item path must stay identical, because the count bounds the
    ''' 1-based loop. An empty AAA collection writes nothing. eNone (the default), or any value
    ''' without a case such as e2010EB, falls through the Select and writes nothing.
    ''' </summary>
    Private Sub LoadAAASegment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.eNone)
        ' Elements are stored at their 1-based element positions 1 to 4, and index 0 is never
        ' filled. The same array is reused for every occurrence in every branch.
        Dim mSegString(4) As String
        On Error GoTo PROC_ERR
        ' Both counters are Short, so a Count above 32767 would overflow on assignment and go to
        ' PROC_ERR before any AAA of that loop is written.
        Dim iAAACnt As Short
        Dim i As Short
        Dim mTmpAAA As AAA
        Dim mstrSegID As String
        ' cLoop is passed ByRef, but it is only read here and never changed.
        Select Case cLoop
            ' The 2000A loop is read from the first transaction of the first batch item, and every
            ' other branch descends from that same root.
            Case eCurrentLoop.e2000A
                iAAACnt = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.AAA.Count
                For i = 1 To iAAACnt
                    mTmpAAA = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.AAA.Item(i)
                    mSegString(1) = mTmpAAA.YesNoConditionOrResponseCode
                    mSegString(2) = mTmpAAA.AgencyQualifierCode
                    mSegString(3) = mTmpAAA.RejectReasonCode
                    mSegString(4) = mTmpAAA.FollowUpActionCode
                    ' After the reference is dropped, CreateResponseString works only from the
                    ' values already placed in mSegString.
                    mTmpAAA = Nothing
                    mstrSegID = "AAA"
                    CreateResponseString(mSegString, mstrSegID)
                    ' Resets all five slots to Nothing, so the next occurrence starts from an
                    ' empty array and the array is empty once the loop ends.
                    Array.Clear(mSegString, 0, mSegString.Length)
                Next
            Case eCurrentLoop.e2010A
                iAAACnt = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2010A.AAA.Count
                For i = 1 To iAAACnt
                    mTmpAAA = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2010A.AAA.Item(i)
                    mSegString(1) = mTmpAAA.YesNoConditionOrResponseCode
                    mSegString(2) = mTmpAAA.AgencyQualifierCode
                    mSegString(3) = mTmpAAA.RejectReasonCode
                    mSegString(4) = mTmpAAA.FollowUpActionCode
                    mTmpAAA = Nothing
                    mstrSegID = "AAA"
                    CreateResponseString(mSegString, mstrSegID)
                    Array.Clear(mSegString, 0, mSegString.Length)
                Next
            ' 2010B is reached through 2000B, not directly from 2000A as 2010A is.
            Case eCurrentLoop.e2010B
                iAAACnt = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2010B.AAA.Count
                For i = 1 To iAAACnt
                    mTmpAAA = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2010B.AAA.Item(i)
                    mSegString(1) = mTmpAAA.YesNoConditionOrResponseCode
                    mSegString(2) = mTmpAAA.AgencyQualifierCode
                    mSegString(3) = mTmpAAA.RejectReasonCode
                    mSegString(4) = mTmpAAA.FollowUpActionCode
                    mTmpAAA = Nothing
                    mstrSegID = "AAA"
                    CreateResponseString(mSegString, mstrSegID)
                    Array.Clear(mSegString, 0, mSegString.Length)
                Next
            ' This branch and the 2010C, 2000D and 2010D branches read only the first 2000C
            ' occurrence, and the 2000D ones only the first 2000D occurrence. Other occurrences of
            ' those loops are never visited here.
            Case eCurrentLoop.e2000C
                iAAACnt = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).AAA.Count
                For i = 1 To iAAACnt
                    mTmpAAA = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).AAA.Item(i)
                    mSegString(1) = mTmpAAA.YesNoConditionOrResponseCode
                    mSegString(2) = mTmpAAA.AgencyQualifierCode
                    mSegString(3) = mTmpAAA.RejectReasonCode
                    mSegString(4) = mTmpAAA.FollowUpActionCode
                    mTmpAAA = Nothing
                    mstrSegID = "AAA"
                    CreateResponseString(mSegString, mstrSegID)
                    Array.Clear(mSegString, 0, mSegString.Length)
                Next
            Case eCurrentLoop.e2010C
                iAAACnt = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2010C.AAA.Count
                For i = 1 To iAAACnt
                    mTmpAAA = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2010C.AAA.Item(i)
                    mSegString(1) = mTmpAAA.YesNoConditionOrResponseCode
                    mSegString(2) = mTmpAAA.AgencyQualifierCode
                    mSegString(3) = mTmpAAA.RejectReasonCode
                    mSegString(4) = mTmpAAA.FollowUpActionCode
                    mTmpAAA = Nothing
                    mstrSegID = "AAA"
                    CreateResponseString(mSegString, mstrSegID)
                    Array.Clear(mSegString, 0, mSegString.Length)
                Next
            Case eCurrentLoop.e2000D
                iAAACnt = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).AAA.Count
                For i = 1 To iAAACnt
                    mTmpAAA = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).AAA.Item(i)
                    mSegString(1) = mTmpAAA.YesNoConditionOrResponseCode
                    mSegString(2) = mTmpAAA.AgencyQualifierCode
                    mSegString(3) = mTmpAAA.RejectReasonCode
                    mSegString(4) = mTmpAAA.FollowUpActionCode
                    mTmpAAA = Nothing
                    mstrSegID = "AAA"
                    CreateResponseString(mSegString, mstrSegID)
                    Array.Clear(mSegString, 0, mSegString.Length)
                Next
            Case eCurrentLoop.e2010D
                iAAACnt = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2010D.AAA.Count
                For i = 1 To iAAACnt
                    mTmpAAA = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2010D.AAA.Item(i)
                    mSegString(1) = mTmpAAA.YesNoConditionOrResponseCode
                    mSegString(2) = mTmpAAA.AgencyQualifierCode
                    mSegString(3) = mTmpAAA.RejectReasonCode
                    mSegString(4) = mTmpAAA.FollowUpActionCode
                    mTmpAAA = Nothing
                    mstrSegID = "AAA"
                    CreateResponseString(mSegString, mstrSegID)
                    Array.Clear(mSegString, 0, mSegString.Length)
                Next
            ' From this branch down, the path follows mi2000E, and deeper branches also follow
            ' mi2010E, mi2000F or mi2010EA. Those fields must hold the 1-based position of the
            ' wanted occurrence when this method is called.
            Case eCurrentLoop.e2000E
                iAAACnt = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).AAA.Count
                For i = 1 To iAAACnt
                    mTmpAAA = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).AAA.Item(i)
                    mSegString(1) = mTmpAAA.YesNoConditionOrResponseCode
                    mSegString(2) = mTmpAAA.AgencyQualifierCode
                    mSegString(3) = mTmpAAA.RejectReasonCode
                    mSegString(4) = mTmpAAA.FollowUpActionCode
                    mTmpAAA = Nothing
                    mstrSegID = "AAA"
                    CreateResponseString(mSegString, mstrSegID)
                    Array.Clear(mSegString, 0, mSegString.Length)
                Next
            Case eCurrentLoop.e2010E
                iAAACnt = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).AAA.Count
                For i = 1 To iAAACnt
                    mTmpAAA = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).AAA.Item(i)
                    mSegString(1) = mTmpAAA.YesNoConditionOrResponseCode
                    mSegString(2) = mTmpAAA.AgencyQualifierCode
                    mSegString(3) = mTmpAAA.RejectReasonCode
                    mSegString(4) = mTmpAAA.FollowUpActionCode
                    mTmpAAA = Nothing
                    mstrSegID = "AAA"
                    CreateResponseString(mSegString, mstrSegID)
                    Array.Clear(mSegString, 0, mSegString.Length)
                Next
            ' The 2000F occurrence is selected by both mi2000E and mi2000F, the same pair
            ' LoadSV1Segment uses for its SV1.
            Case eCurrentLoop.e2000F
                iAAACnt = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).AAA.Count
                For i = 1 To iAAACnt
                    mTmpAAA = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).AAA.Item(i)
                    mSegString(1) = mTmpAAA.YesNoConditionOrResponseCode
                    mSegString(2) = mTmpAAA.AgencyQualifierCode
                    mSegString(3) = mTmpAAA.RejectReasonCode
                    mSegString(4) = mTmpAAA.FollowUpActionCode
                    mTmpAAA = Nothing
                    mstrSegID = "AAA"
                    CreateResponseString(mSegString, mstrSegID)
                    Array.Clear(mSegString, 0, mSegString.Length)
                Next
            Case eCurrentLoop.e2010EA
                ' The 2010E occurrence comes from mi2010E and the 2010EA occurrence from mi2010EA.
                iAAACnt = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EA.Item(mi2010EA).AAA.Count
                For i = 1 To iAAACnt
                    mTmpAAA = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EA.Item(mi2010EA).AAA.Item(i)
                    mSegString(1) = mTmpAAA.YesNoConditionOrResponseCode
                    mSegString(2) = mTmpAAA.AgencyQualifierCode
                    mSegString(3) = mTmpAAA.RejectReasonCode
                    mSegString(4) = mTmpAAA.FollowUpActionCode
                    mTmpAAA = Nothing
                    mstrSegID = "AAA"
                    CreateResponseString(mSegString, mstrSegID)
                    Array.Clear(mSegString, 0, mSegString.Length)
                Next
            ' Here the 2010EC occurrence is always the first one. LoadNM1Segment instead selects
            ' it with mi2010EC and takes the first 2010E.
            Case eCurrentLoop.e2010EC
                iAAACnt = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EC.Item(1).AAA.Count
                For i = 1 To iAAACnt
                    mTmpAAA = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EC.Item(1).AAA.Item(i)
                    mSegString(1) = mTmpAAA.YesNoConditionOrResponseCode
                    mSegString(2) = mTmpAAA.AgencyQualifierCode
                    mSegString(3) = mTmpAAA.RejectReasonCode
                    mSegString(4) = mTmpAAA.FollowUpActionCode
                    mTmpAAA = Nothing
                    mstrSegID = "AAA"
                    CreateResponseString(mSegString, mstrSegID)
                    Array.Clear(mSegString, 0, mSegString.Length)
                Next
            ' Both the 2010F and the 2010FA occurrences are fixed at the first one, and only the
            ' 2000E and 2000F levels follow the shared indexes. LoadNM1Segment picks the 2010FA
            ' occurrence with mi2010FA instead.
            Case eCurrentLoop.e2010FA
                iAAACnt = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2010F.Item(1).LOOP_2010FA.Item(1).AAA.Count
                For i = 1 To iAAACnt
                    mTmpAAA = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2010F.Item(1).LOOP_2010FA.Item(1).AAA.Item(i)
                    mSegString(1) = mTmpAAA.YesNoConditionOrResponseCode
                    mSegString(2) = mTmpAAA.AgencyQualifierCode
                    mSegString(3) = mTmpAAA.RejectReasonCode
                    mSegString(4) = mTmpAAA.FollowUpActionCode
                    mTmpAAA = Nothing
                    mstrSegID = "AAA"
                    CreateResponseString(mSegString, mstrSegID)
                    Array.Clear(mSegString, 0, mSegString.Length)
                Next
        End Select

' Normal completion and the error path both land here. The array is therefore cleared, and
' mcMisc.ReRaiseError is called once per call, whichever way the method ends.
PROC_EXIT:
        Array.Clear(mSegString, 0, mSegString.Length)
        mcMisc.ReRaiseError()
        Exit Sub

PROC_ERR:
        ' Passes the Err object, the runtime class name and the method name, so the logged message
        ' records where the error happened.
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "LoadAAASegment")
        ' Resume ends the error-handling state and continues at the shared cleanup label, rather
        ' than running the cleanup from inside the handler.
        Resume PROC_EXIT

    End Sub
    ''' <summary>
    ''' Builds one NM1 response string from the single NM1 object of the loop chosen by cLoop.
    ''' Unlike AAA, each loop here holds one NM1, not a collection. The segment is written only when
    ''' at least one of elements 3 to 9 has text. Loops without a case, such as e2000A, e2000C or
    ''' eNone, write nothing.
    ''' </summary>
    Private Sub LoadNM1Segment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.eNone)
        ' Indices 1 to 11 hold the NM1 elements in element order, and index 0 stays empty.
        Dim mSegString(11) As String
        On Error GoTo PROC_ERR
        Dim mTmpNM1 As NM1

        Select Case cLoop
            Case eCurrentLoop.e2010A
                ' The 2010A NM1 hangs directly off 2000A. The 2010C and 2010D branches below use
                ' only the first 2000C and 2000D occurrences.
                mTmpNM1 = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2010A.NM1
                mSegString(1) = mTmpNM1.EntityIdentifierCode
                mSegString(2) = mTmpNM1.EntityTypeQualifier
                mSegString(3) = mTmpNM1.Name
                mSegString(4) = mTmpNM1.FirstName
                mSegString(5) = mTmpNM1.MiddleName
                mSegString(6) = mTmpNM1.NamePrefix
                mSegString(7) = mTmpNM1.NameSuffix
                mSegString(8) = mTmpNM1.IdentificationCodeQualifier
                mSegString(9) = mTmpNM1.IdentificationCode
                mSegString(10) = mTmpNM1.EntityRelationshipCode
                mSegString(11) = mTmpNM1.EntityIdentifierCode2
                ' Once the object reference is dropped, only the strings in mSegString remain for
                ' the emptiness test and the write below.
                mTmpNM1 = Nothing
            Case eCurrentLoop.e2010B
                mTmpNM1 = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2010B.NM1
                mSegString(1) = mTmpNM1.EntityIdentifierCode
                mSegString(2) = mTmpNM1.EntityTypeQualifier
                mSegString(3) = mTmpNM1.Name
                mSegString(4) = mTmpNM1.FirstName
                mSegString(5) = mTmpNM1.MiddleName
                mSegString(6) = mTmpNM1.NamePrefix
                mSegString(7) = mTmpNM1.NameSuffix
                mSegString(8) = mTmpNM1.IdentificationCodeQualifier
                mSegString(9) = mTmpNM1.IdentificationCode
                mSegString(10) = mTmpNM1.EntityRelationshipCode
                mSegString(11) = mTmpNM1.EntityIdentifierCode2
                mTmpNM1 = Nothing
            Case eCurrentLoop.e2010C
                mTmpNM1 = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2010C.NM1
                mSegString(1) = mTmpNM1.EntityIdentifierCode
                mSegString(2) = mTmpNM1.EntityTypeQualifier
                mSegString(3) = mTmpNM1.Name
                mSegString(4) = mTmpNM1.FirstName
                mSegString(5) = mTmpNM1.MiddleName
                mSegString(6) = mTmpNM1.NamePrefix
                mSegString(7) = mTmpNM1.NameSuffix
                mSegString(8) = mTmpNM1.IdentificationCodeQualifier
                mSegString(9) = mTmpNM1.IdentificationCode
                mSegString(10) = mTmpNM1.EntityRelationshipCode
                mSegString(11) = mTmpNM1.EntityIdentifierCode2
                mTmpNM1 = Nothing
            Case eCurrentLoop.e2010D
                mTmpNM1 = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2010D.NM1
                mSegString(1) = mTmpNM1.EntityIdentifierCode
                mSegString(2) = mTmpNM1.EntityTypeQualifier
                mSegString(3) = mTmpNM1.Name
                mSegString(4) = mTmpNM1.FirstName
                mSegString(5) = mTmpNM1.MiddleName
                mSegString(6) = mTmpNM1.NamePrefix
                mSegString(7) = mTmpNM1.NameSuffix
                mSegString(8) = mTmpNM1.IdentificationCodeQualifier
                mSegString(9) = mTmpNM1.IdentificationCode
                mSegString(10) = mTmpNM1.EntityRelationshipCode
                mSegString(11) = mTmpNM1.EntityIdentifierCode2
                mTmpNM1 = Nothing
            ' The 2010E occurrence here follows mi2010E, within the 2000E occurrence chosen by
            ' mi2000E.
            Case eCurrentLoop.e2010E
                mTmpNM1 = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).NM1
                mSegString(1) = mTmpNM1.EntityIdentifierCode
                mSegString(2) = mTmpNM1.EntityTypeQualifier
                mSegString(3) = mTmpNM1.Name
                mSegString(4) = mTmpNM1.FirstName
                mSegString(5) = mTmpNM1.MiddleName
                mSegString(6) = mTmpNM1.NamePrefix
                mSegString(7) = mTmpNM1.NameSuffix
                mSegString(8) = mTmpNM1.IdentificationCodeQualifier
                mSegString(9) = mTmpNM1.IdentificationCode
                mSegString(10) = mTmpNM1.EntityRelationshipCode
                mSegString(11) = mTmpNM1.EntityIdentifierCode2
                mTmpNM1 = Nothing
            ' In this branch and the 2010EB and 2010EC branches, the 2010E occurrence is fixed at
            ' the first one. Only the innermost occurrence follows mi2010EA, mi2010EB or mi2010EC,
            ' while the 2010E branch above uses mi2010E.
            Case eCurrentLoop.e2010EA
                mTmpNM1 = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(1).LOOP_2010EA.Item(mi2010EA).NM1
                mSegString(1) = mTmpNM1.EntityIdentifierCode
                mSegString(2) = mTmpNM1.EntityTypeQualifier
                mSegString(3) = mTmpNM1.Name
                mSegString(4) = mTmpNM1.FirstName
                mSegString(5) = mTmpNM1.MiddleName
                mSegString(6) = mTmpNM1.NamePrefix
                mSegString(7) = mTmpNM1.NameSuffix
                mSegString(8) = mTmpNM1.IdentificationCodeQualifier
                mSegString(9) = mTmpNM1.IdentificationCode
                mSegString(10) = mTmpNM1.EntityRelationshipCode
                mSegString(11) = mTmpNM1.EntityIdentifierCode2
                mTmpNM1 = Nothing
            Case eCurrentLoop.e2010EB
                mTmpNM1 = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(1).LOOP_2010EB.Item(mi2010EB).NM1
                mSegString(1) = mTmpNM1.EntityIdentifierCode
                mSegString(2) = mTmpNM1.EntityTypeQualifier
                mSegString(3) = mTmpNM1.Name
                mSegString(4) = mTmpNM1.FirstName
                mSegString(5) = mTmpNM1.MiddleName
                mSegString(6) = mTmpNM1.NamePrefix
                mSegString(7) = mTmpNM1.NameSuffix
                mSegString(8) = mTmpNM1.IdentificationCodeQualifier
                mSegString(9) = mTmpNM1.IdentificationCode
                mSegString(10) = mTmpNM1.EntityRelationshipCode
                mSegString(11) = mTmpNM1.EntityIdentifierCode2
                mTmpNM1 = Nothing
            Case eCurrentLoop.e2010EC
                mTmpNM1 = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(1).LOOP_2010EC.Item(mi2010EC).NM1
                mSegString(1) = mTmpNM1.EntityIdentifierCode
                mSegString(2) = mTmpNM1.EntityTypeQualifier
                mSegString(3) = mTmpNM1.Name
                mSegString(4) = mTmpNM1.FirstName
                mSegString(5) = mTmpNM1.MiddleName
                mSegString(6) = mTmpNM1.NamePrefix
                mSegString(7) = mTmpNM1.NameSuffix
                mSegString(8) = mTmpNM1.IdentificationCodeQualifier
                mSegString(9) = mTmpNM1.IdentificationCode
                mSegString(10) = mTmpNM1.EntityRelationshipCode
                mSegString(11) = mTmpNM1.EntityIdentifierCode2
                mTmpNM1 = Nothing
            ' The 2010F occurrence is always the first, and the 2010FA occurrence follows
            ' mi2010FA. The 2010FB branch below reads a single LOOP_2010FB with no occurrence
            ' index.
            Case eCurrentLoop.e2010FA
                mTmpNM1 = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2010F.Item(1).LOOP_2010FA.Item(mi2010FA).NM1
                mSegString(1) = mTmpNM1.EntityIdentifierCode
                mSegString(2) = mTmpNM1.EntityTypeQualifier
                mSegString(3) = mTmpNM1.Name
                mSegString(4) = mTmpNM1.FirstName
                mSegString(5) = mTmpNM1.MiddleName
                mSegString(6) = mTmpNM1.NamePrefix
                mSegString(7) = mTmpNM1.NameSuffix
                mSegString(8) = mTmpNM1.IdentificationCodeQualifier
                mSegString(9) = mTmpNM1.IdentificationCode
                mSegString(10) = mTmpNM1.EntityRelationshipCode
                mSegString(11) = mTmpNM1.EntityIdentifierCode2
                mTmpNM1 = Nothing
            Case eCurrentLoop.e2010FB
                mTmpNM1 = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2010F.Item(1).LOOP_2010FB.NM1
                mSegString(1) = mTmpNM1.EntityIdentifierCode
                mSegString(2) = mTmpNM1.EntityTypeQualifier
                mSegString(3) = mTmpNM1.Name
                mSegString(4) = mTmpNM1.FirstName
                mSegString(5) = mTmpNM1.MiddleName
                mSegString(6) = mTmpNM1.NamePrefix
                mSegString(7) = mTmpNM1.NameSuffix
                mSegString(8) = mTmpNM1.IdentificationCodeQualifier
                mSegString(9) = mTmpNM1.IdentificationCode
                mSegString(10) = mTmpNM1.EntityRelationshipCode
                mSegString(11) = mTmpNM1.EntityIdentifierCode2
                mTmpNM1 = Nothing
        End Select
        ' miIndx is not declared in this method, so the loop changes a variable declared
        ' elsewhere. Afterwards it holds the matching index, or 10 if nothing matched. Elements 1,
        ' 2, 10 and 11 are not tested, so an NM1 with only an entity identifier code and type
        ' qualifier produces no NM1 line. One with only an identification code at element 9 is
        ' written on the last pass.
        For miIndx = 3 To 9
            ' Len returns 0 for Nothing as well as for an empty string, so unset and cleared
            ' elements both count as empty.
            If Len(mSegString(miIndx)) > 0 Then
                ' Exit For stops at the first non-empty element, so the segment is written at most
                ' once per call.
                CreateResponseString(mSegString, "NM1")
                Exit For
            End If
        Next miIndx

' Same cleanup as LoadAAASegment: the array is cleared and mcMisc.ReRaiseError is called on both
' the normal and the error path.
PROC_EXIT:
        Array.Clear(mSegString, 0, mSegString.Length)
        mcMisc.ReRaiseError()
        Exit Sub

PROC_ERR:
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "LoadNM1Segment")
        Resume PROC_EXIT

    End Sub

    ''' <summary>
    ''' Builds an SV1 response string from the single SV1 of the 2000F occurrence picked by mi2000E
    ''' and mi2000F. e2000F is the only loop handled, so any other cLoop writes nothing. The segment
    ''' is written only when the composite procedure identifier's ProductServiceId is non-empty.
    ''' </summary>
    Private Sub LoadSV1Segment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.eNone)
        ' Stays False unless the ProductServiceId test passes, and this flag alone decides whether
        ' CreateResponseString is called.
        Dim mWriteSeg As Boolean
        ' Only positions 1, 2, 3, 4, 11 and 20 are filled. Every other position up to 21 reaches
        ' CreateResponseString empty.
        Dim mSegString(21) As String
        Dim mstrTmp As String = String.Empty
        On Error GoTo PROC_ERR
        Dim mTmpSV1 As SV1

        Select Case cLoop
            Case eCurrentLoop.e2000F
                mTmpSV1 = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).SV1
                ' An SV1 that has a qualifier, modifiers or amounts but no ProductServiceId is
                ' skipped entirely.
                If Len(mTmpSV1.CompositeMedicalProcedureIdentifier.ProductServiceId) > 0 Then
                    mWriteSeg = True
                    ' The composite is joined with ":" in fixed order: qualifier, ID, four
                    ' modifiers, description and second ID. Each part is appended even when empty,
                    ' so qualifier "Q" and ID "P" with nothing else give "Q:P::::::", with all
                    ' seven separators kept.
                    mstrTmp = mTmpSV1.CompositeMedicalProcedureIdentifier.ProductServiceIdQualifier
                    mstrTmp = mstrTmp & ":" & mTmpSV1.CompositeMedicalProcedureIdentifier.ProductServiceId
                    mstrTmp = mstrTmp & ":" & mTmpSV1.CompositeMedicalProcedureIdentifier.ProcedureModifier1
                    mstrTmp = mstrTmp & ":" & mTmpSV1.CompositeMedicalProcedureIdentifier.ProcedureModifier2
                    mstrTmp = mstrTmp & ":" & mTmpSV1.CompositeMedicalProcedureIdentifier.ProcedureModifier3
                    mstrTmp = mstrTmp & ":" & mTmpSV1.CompositeMedicalProcedureIdentifier.ProcedureModifier4
                    mstrTmp = mstrTmp & ":" & mTmpSV1.CompositeMedicalProcedureIdentifier.Description
                    mstrTmp = mstrTmp & ":" & mTmpSV1.CompositeMedicalProcedureIdentifier.ProductServiceId2
                    mSegString(1) = mstrTmp
                    ' Amount, unit code and quantity go into elements 2 to 4 exactly as the SV1
                    ' object supplies them, with no formatting or validation here.
                    mSegString(2) = mTmpSV1.MonetaryAmount
                    mSegString(3) = mTmpSV1.UnitOrBasisForMeasurementCode
                    mSegString(4) = mTmpSV1.Quantity
                    ' Element 11 takes YesNoConditionOrResponseCode2 and element 20 takes
                    ' LevelOfCareCode, so elements 5 to 10 and 12 to 19 stay empty.
                    mSegString(11) = mTmpSV1.YesNoConditionOrResponseCode2
                    mSegString(20) = mTmpSV1.LevelOfCareCode
                End If
                mTmpSV1 = Nothing
        End Select
        ' The write happens after the Select, so it happens in one place. When no case matched,
        ' mWriteSeg keeps its default False.
        If mWriteSeg Then
            CreateResponseString(mSegString, "SV1")
        End If

' Same exit path as the other loaders: the array is cleared, then mcMisc.ReRaiseError is called.
PROC_EXIT:
        Array.Clear(mSegString, 0, mSegString.Length)
        mcMisc.ReRaiseError()
        Exit Sub

PROC_ERR:
        ' The error is logged under this method's name before Resume moves control to PROC_EXIT.
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "LoadSV1Segment")
        Resume PROC_EXIT

    End Sub

#End Region

End Class
