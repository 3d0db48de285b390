' Reads the N4, PRV and INS segments from the first transaction of the referral response in
' mcRTCResp and passes each filled set of fields to CreateResponseString with its segment tag.
' Each loader follows a path through the nested loop objects, chosen by cLoop and by the shared
' indexes mi2000C, mi2000D, mi2000E, mi2010E, mi2010EA, mi2010EB, mi2000F and mi2010F, so the
' caller must set those indexes first. Fields are stored from index 1 of a local array, and index
' 0 is never filled. Each loader ends by clearing its array and calling mcMisc.ReRaiseError, and
' it logs any error through mcMisc.MMErrorMsg first.
#Region "Imports"

Imports Microsoft.VisualBasic.Compatibility

#End Region

Partial Friend Class NGEPMCVReferralRead5010
    Inherits GalraNo.Epm.Base.NGEPMBase

#Region "Enumerators"

#End Region

#Region "Objects"

#End Region

#Region "Structures"

#End Region

#Region "Variables"

#End Region

#Region "Loading Segments"

    ''' <summary>
    ''' cLoop picks which of six address loops is read. If it matches none of them, the array stays
    ''' empty and no N4 string is built.
    ''' </summary>
    Private Sub LoadN4Segment(Optional ByRef cLoop As eCurrentLoop = Nothing)
        ' There are seven slots (0 to 6), but only 1 to 4 get city, state, zip and country, so
        ' slots 5 and 6 are passed along as Nothing.
        Dim mRefInput(6) As String
        On Error GoTo ErrHandler
        If cLoop = eCurrentLoop.e2010C Then
            ' The transaction is cast to ReferralTransaction. A failed cast or an out-of-range
            ' item index raises an error that ErrHandler catches.
            With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, GalraNo.RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2010C.N4
                mRefInput(1) = .CityName
                mRefInput(2) = .StateOrProvinceCode
                mRefInput(3) = .ZipOrPostalCode
                mRefInput(4) = .CountryCode
            End With
        ElseIf cLoop = eCurrentLoop.e2010D Then
            With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, GalraNo.RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000D.Item(mi2000D).Loop_2010D.N4
                mRefInput(1) = .CityName
                mRefInput(2) = .StateOrProvinceCode
                mRefInput(3) = .ZipOrPostalCode
                mRefInput(4) = .CountryCode
            End With
        ElseIf cLoop = eCurrentLoop.e2010E Then
            With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, GalraNo.RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).N4
                mRefInput(1) = .CityName
                mRefInput(2) = .StateOrProvinceCode
                mRefInput(3) = .ZipOrPostalCode
                mRefInput(4) = .CountryCode
            End With
        ElseIf cLoop = eCurrentLoop.e2010EA Then
            With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, GalraNo.RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EA.Item(mi2010EA).N4
                mRefInput(1) = .CityName
                mRefInput(2) = .StateOrProvinceCode
                mRefInput(3) = .ZipOrPostalCode
                mRefInput(4) = .CountryCode
            End With
        ElseIf cLoop = eCurrentLoop.e2010EB Then
            With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, GalraNo.RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EB.Item(mi2010EB).N4
                mRefInput(1) = .CityName
                mRefInput(2) = .StateOrProvinceCode
                mRefInput(3) = .ZipOrPostalCode
                mRefInput(4) = .CountryCode
            End With
        ElseIf cLoop = eCurrentLoop.e2010F Then
            With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, GalraNo.RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2010F.Item(mi2010F).N4
                mRefInput(1) = .CityName
                mRefInput(2) = .StateOrProvinceCode
                mRefInput(3) = .ZipOrPostalCode
                mRefInput(4) = .CountryCode
            End With
        End If

        ' mIndx is a class-level field, not a local. The scan stops at the first non-empty field
        ' and builds the string once. For example, with an empty city and state "TX", it fires at
        ' mIndx 2. If all four fields are empty, nothing is emitted.
        mIndx = 1
        Do
            If Len(mRefInput(mIndx)) > 0 Then
                CreateResponseString(mRefInput, "N4")
                Exit Do
            End If
            mIndx = mIndx + 1
        Loop While mIndx <= 4

ExitSub:
        ' ExitSub is reached on both the normal path and the error path, so the array is cleared
        ' and ReRaiseError runs either way.
        Array.Clear(mRefInput, 0, mRefInput.Length)
        mcMisc.ReRaiseError()
        Exit Sub
ErrHandler:
        ' Logs the error with the class name and method name, then jumps back so the shared
        ' cleanup still runs.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadN4Segment")
        GoTo ExitSub
    End Sub

    ''' <summary>
    ''' Only the 2010B branch reads without any loop index. The other three branches depend on the
    ''' current mi index values, and 2010D and 2010EB have no PRV branch here.
    ''' </summary>
    Private Sub LoadPRVSegment(Optional ByRef cLoop As eCurrentLoop = Nothing)
        Dim mRefInput(6) As String
        On Error GoTo ErrHandler
        If cLoop = eCurrentLoop.e2010B Then
            With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, GalraNo.RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2010B.PRV
                mRefInput(1) = .ProviderCode
                mRefInput(2) = .ReferenceIdentificationQualifier
                mRefInput(3) = .ReferenceIdentification
            End With
        ElseIf cLoop = eCurrentLoop.e2010E Then
            With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, GalraNo.RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).PRV
                mRefInput(1) = .ProviderCode
                mRefInput(2) = .ReferenceIdentificationQualifier
                mRefInput(3) = .ReferenceIdentification
            End With
        ElseIf cLoop = eCurrentLoop.e2010EA Then
            With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, GalraNo.RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EA.Item(mi2010EA).PRV
                mRefInput(1) = .ProviderCode
                mRefInput(2) = .ReferenceIdentificationQualifier
                mRefInput(3) = .ReferenceIdentification
            End With
        ElseIf cLoop = eCurrentLoop.e2010F Then
            With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, GalraNo.RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2010F.Item(mi2010F).PRV
                mRefInput(1) = .ProviderCode
                mRefInput(2) = .ReferenceIdentificationQualifier
                mRefInput(3) = .ReferenceIdentification
            End With
        End If
        ' Only the trimmed provider code decides output. A blank or whitespace-only code
        ' suppresses the segment even when a qualifier and identifier are present.
        If Len(Trim(mRefInput(1))) > 0 Then CreateResponseString(mRefInput, "PRV")

ExitSub:
        Array.Clear(mRefInput, 0, mRefInput.Length)
        mcMisc.ReRaiseError()
        Exit Sub
ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadPRVSegment")
        GoTo ExitSub
    End Sub

    ''' <summary>
    ''' cLoop is ignored here. The INS values always come from loop 2010D, located by mi2000C and
    ''' mi2000D.
    ''' </summary>
    Private Sub LoadINSSegment(Optional ByRef cLoop As eCurrentLoop = Nothing)
        ' With 18 slots, BirthSequenceNumber can sit in slot 17 while slots 3 through 16 stay
        ' empty.
        Dim mRefInput(17) As String
        On Error GoTo ErrHandler
        With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, GalraNo.RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000D.Item(mi2000D).Loop_2010D.INS
            mRefInput(1) = .InsuredIsSubscriber
            mRefInput(2) = .IndividualRelationshipCode
            mRefInput(17) = .BirthSequenceNumber
        End With
        ' Output depends only on the relationship code, and it is not trimmed. A value in
        ' InsuredIsSubscriber alone produces no INS segment.
        If Len(mRefInput(2)) > 0 Then CreateResponseString(mRefInput, "INS")
ExitSub:
        Array.Clear(mRefInput, 0, mRefInput.Length)
        mcMisc.ReRaiseError()
        Exit Sub
ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadINSSegment")
        GoTo ExitSub
    End Sub

#End Region

End Class
