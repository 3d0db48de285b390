' Holds the two shared objects used across the component and hands them to, or clears them from,
' other late-bound objects.
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc


Module modPass

    ' make these available by reference to the application that called in
    Friend gcMisc As MITAREXMisc
    Friend gcODBC As NGEPMCDB

    Public Function MMDllSet() As Boolean
        ' Both objects must be set; if either one is Nothing, the result is False.
        If gcMisc Is Nothing Or gcODBC Is Nothing Then
            MMDllSet = False
        Else
            MMDllSet = True
        End If
    End Function

    Public Sub MMInitPass(ByVal oTmp As Object)
        ' Errors are ignored, so an object lacking either property is left unchanged instead of
        ' failing.
        On Error Resume Next
        With oTmp
            .MMMisc = gcMisc
            .MMODBC = gcODBC
        End With
        On Error GoTo 0
    End Sub

    Public Sub MMKillPass(ByVal oTmp As Object)
        On Error Resume Next
        With oTmp
            .MMMisc = Nothing
            .MMODBC = Nothing
            .MMPlayBook = Nothing
            .MMEventsSettings = Nothing
        End With
        On Error GoTo 0
    End Sub

End Module
