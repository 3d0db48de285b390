' Turns the TOO entries of one nested 2000F loop in a referral view response into "TOO" response
' strings. The entry is picked by the shared indexes mi2000C, mi2000E and mi2000F, which must be
' set before the call.
Option Explicit On
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.Images
Imports GalraNo.RT.TransactionsObject
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.App
Imports GalraNo.RT.Client
Imports GalraNo.RT.ErrorManager

Partial Friend Class NGEPMCVReferralRead
	Inherits NGEPMBase
	
    Private Sub LoadTOOSegment(Optional ByRef cLoop As eCurrentLoop = Nothing)
        ' Slots 1 to 3 are filled and slot 0 stays unused.
        Dim sString(3) As String
        Dim i As Integer
        Dim tSurface As String = String.Empty


        On Error GoTo ErrHandler

        ' Any other cLoop value, including the omitted default, emits nothing.
        Select Case cLoop

            Case eCurrentLoop.e2000F
                For i = 1 To mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).TOO.Count
                    With mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).TOO.Item(i)
                        sString(1) = .CodeListQualifierCode
                        sString(2) = .IndustryCode
                        ' When the first surface code is present, all five are joined with colons,
                        ' so M, O and three empty codes give M:O:::. Otherwise slot 3 is cleared
                        ' so the previous tooth's surface does not carry over.
                        If Len(.ToothSurface.ToothSurfaceCode) > 0 Then
                            tSurface = .ToothSurface.ToothSurfaceCode
                            tSurface = tSurface & ":" & .ToothSurface.ToothSurfaceCode2
                            tSurface = tSurface & ":" & .ToothSurface.ToothSurfaceCode3
                            tSurface = tSurface & ":" & .ToothSurface.ToothSurfaceCode4
                            tSurface = tSurface & ":" & .ToothSurface.ToothSurfaceCode5
                            sString(3) = tSurface
                        Else
                            sString(3) = Nothing
                        End If

                        ' Entries whose industry code is blank or only spaces are skipped.
                        If Len(Trim$(sString(2))) > 0 Then
                            CreateResponseString(sString, "TOO")
                        End If
                    End With
                Next i
        End Select

' Reached on both success and error, so the array is cleared and ReRaiseError is called either
' way.
ExitHandler:
        Array.Clear(sString, 0, sString.Length)
        mcMisc.ReRaiseError()
        Exit Sub

ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadTOOSegment")
        GoTo ExitHandler
    End Sub

End Class
