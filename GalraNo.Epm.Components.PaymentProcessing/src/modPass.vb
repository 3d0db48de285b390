' Module-wide MITAREXMisc and NGEPMCDB references are checked for readiness, passed onto other
' objects through late binding, and cleared from them again.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc

Module modPass
#Region "Module Passed Variables/Property Members"
#Region "Object References"
    Friend gcMisc As MITAREXMisc
    Friend gcODBC As NGEPMCDB
#End Region

#End Region

#Region "Module Public Methods"
    Public Function MMDllSet() As Boolean
        ' The result is True only when both references are assigned.
        If gcMisc Is Nothing Or gcODBC Is Nothing Then
            MMDllSet = False
        Else
            MMDllSet = True
        End If
    End Function
    Public Sub MMInitPass(ByVal oTmp As Object)
        ' Properties are set late-bound with errors ignored, so a target missing one property
        ' still receives the other.
        On Error Resume Next
        With oTmp
            .MMMisc = gcMisc
            .MMODBC = gcODBC
        End With
        On Error GoTo 0
    End Sub
    Public Sub MMKillPass(ByVal oTmp As Object)
        ' Clears two more references than MMInitPass sets; any property the target lacks is
        ' skipped.
        On Error Resume Next
        With oTmp
            .MMMisc = Nothing
            .MMODBC = Nothing
            .MMPlayBook = Nothing
            .MMEventsSettings = Nothing
        End With
        On Error GoTo 0
    End Sub
#End Region

End Module
