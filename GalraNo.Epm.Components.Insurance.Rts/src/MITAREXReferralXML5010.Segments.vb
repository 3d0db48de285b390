Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc

''' <summary>
''' The ST, AAA and TA1 parsers of the 5010 278 report, which TakeApartRecord calls, and the
''' level numbers TakeApartHLRecord gives the entries of mcolViewReferral.
''' </summary>
Partial Public Class MITAREXReferralXML5010

    ''' <summary>miHierarchicalLevelMode as TakeApartHLRecord sets it from HL03.</summary>
    Private Enum EpmLevels
        Payer = 1             ' HL 20
        Requester = 2         ' HL 21
        Subscriber = 3        ' HL 22
        Dependent = 4         ' HL 23
        ServicesCertInfo = 6  ' HL SS
        ReviewCertInfo = 7    ' HL PA, EV
    End Enum

    Private Function LevelNameOf(ByVal iLevel As Short) As String
        Select Case iLevel
            Case EpmLevels.Payer : Return "PAYER"
            Case EpmLevels.Requester : Return "REQUESTER"
            Case EpmLevels.Subscriber : Return "SUBSCRIBER"
            Case EpmLevels.Dependent : Return "DEPENDENT"
            Case EpmLevels.ServicesCertInfo : Return "SERVICE"
            Case EpmLevels.ReviewCertInfo : Return "PATIENT EVENT"
            Case Else : Return "TRANSACTION"
        End Select
    End Function

    ''' <summary>ST01 is the transaction set (278) the response carries.</summary>
    Private Function TakeApartSTRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        Dim asSplit() As String
        On Error GoTo ErrHandler
        asSplit = Split(Replace(sRecord, "~", ""), Chr(42))
        If UBound(asSplit) >= 1 Then msTransactionType = asSplit(1)
        TakeApartSTRecord = True
CleanUp:
        mcMisc.ReRaiseError()
        Exit Function
ErrHandler:
        TakeApartSTRecord = False
        mcMisc.MMErrorMsg(Err, TypeName(Me), "TakeApartSTRecord")
        GoTo CleanUp
    End Function

    ''' <summary>
    ''' An AAA segment rejects the request at the current HL level. It goes to the rejection list
    ''' (tagged with the level) and, at a level that has an entry of its own (subscriber,
    ''' dependent, patient event, service), also to that entry.
    ''' </summary>
    Private Function TakeApartAAARecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        Dim asSplit() As String
        On Error GoTo ErrHandler
        asSplit = Split(Replace(sRecord, "~", ""), Chr(42))

        AddAAAEntry(RequestErrorEntry(mcolRequestErrors, LevelNameOf(miHierarchicalLevelMode), miHierarchicalLevelMode), asSplit)
        Select Case miHierarchicalLevelMode
            Case EpmLevels.Subscriber, EpmLevels.Dependent, EpmLevels.ServicesCertInfo, EpmLevels.ReviewCertInfo
                If Not mcolViewReferral Is Nothing AndAlso mcolViewReferral.Count > 0 Then
                    AddAAAEntry(CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXEntitySegments), asSplit)
                End If
        End Select
        TakeApartAAARecord = True
CleanUp:
        mcMisc.ReRaiseError()
        Exit Function
ErrHandler:
        TakeApartAAARecord = False
        mcMisc.MMErrorMsg(Err, TypeName(Me), "TakeApartAAARecord")
        GoTo CleanUp
    End Function

    ''' <summary>
    ''' TA1 (interchange acknowledgment): an acknowledgment code other than A means the interchange
    ''' was not accepted, so the request failed; the codes go to the note.
    ''' </summary>
    Private Function TakeApartTA1Record(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        Dim asSplit() As String
        On Error GoTo ErrHandler
        asSplit = Split(Replace(sRecord, "~", ""), Chr(42))
        If UBound(asSplit) >= 5 AndAlso asSplit(4) <> "A" Then
            mbErrorProcessingRequest = True
            msNote = "Interchange " & asSplit(1) & " acknowledgment " & asSplit(4) & ", note code " & asSplit(5)
        End If
        TakeApartTA1Record = True
CleanUp:
        mcMisc.ReRaiseError()
        Exit Function
ErrHandler:
        TakeApartTA1Record = False
        mcMisc.MMErrorMsg(Err, TypeName(Me), "TakeApartTA1Record")
        GoTo CleanUp
    End Function
End Class
