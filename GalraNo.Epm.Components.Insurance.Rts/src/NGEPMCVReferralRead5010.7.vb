' Turns the TOO segments of one 2000F loop into response lines. The segments come from the
' transaction of the first referral response batch. The shared indices mi2000C, mi2000E and
' mi2000F pick the loop, so they must be set before the call. Errors are logged, then raised again
' to the caller.
Option Strict Off
Option Explicit On

Imports System
Imports GalraNo.RT.TransactionsObject
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.RT.Client
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Images

Partial Friend Class NGEPMCVReferralRead5010
    Inherits NGEPMBase

    ''' <summary>
    ''' Only the e2000F value does any work; the default of 0 or any other value skips straight to
    ''' the exit block.
    ''' </summary>
    Private Sub LoadTOOSegment(Optional ByRef cLoop As eCurrentLoop = 0)
        Dim sMsg(3) As String
        Dim i As Integer
        Dim sMultSurface As String = ""

        On Error GoTo Error_Handler
        Select Case cLoop
            Case eCurrentLoop.e2000F
                For i = 1 To CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).TOO.Count
                    With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).TOO.Item(i)
                        sMsg(1) = .CodeListQualifierCode
                        sMsg(2) = .IndustryCode
                        ' Resetting here stops one tooth's surfaces from carrying over to a later
                        ' tooth that has none.
                        sMsg(3) = ""
                        ' All five surface codes are joined whenever the first is non-empty, so
                        ' "M", "O" and three empty codes give "M:O:::".
                        If Len(.ToothSurface.ToothSurfaceCode) > 0 Then
                            sMultSurface = .ToothSurface.ToothSurfaceCode
                            sMultSurface = sMultSurface & ":" & .ToothSurface.ToothSurfaceCode2
                            sMultSurface = sMultSurface & ":" & .ToothSurface.ToothSurfaceCode3
                            sMultSurface = sMultSurface & ":" & .ToothSurface.ToothSurfaceCode4
                            sMultSurface = sMultSurface & ":" & .ToothSurface.ToothSurfaceCode5
                            sMsg(3) = sMultSurface
                        End If
                    End With
                    ' Entries whose industry code is blank or only spaces produce no response
                    ' line.
                    If Len(Trim(sMsg(2))) > 0 Then
                        CreateResponseString(sMsg, "TOO")
                    End If
                Next
        End Select
' Normal completion and the error path both reach this block.
Error_:
        System.Array.Clear(sMsg, 0, sMsg.Length)
        mcMisc.ReRaiseError()
        Exit Sub
Error_Handler:
        ' Logs the error with the class name and method name before control jumps back to the
        ' shared exit.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadTOOSegment")
        GoTo Error_
    End Sub

End Class
