' Holds the component's shared misc, database and support objects, and hands them to other
' objects, or clears them, through late binding.
Imports System.Reflection
Imports System.xml
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Bbp.BbpSupport

Module modPass
    Public gcBBPSupport As NGCBBPSupport
    Public gcMisc As MITAREXMisc
    Public gcODBC As NGEPMCDB

    Public Function MMDllSet() As Boolean
        If gcMisc Is Nothing Or gcODBC Is Nothing Then
            MMDllSet = False
        Else
            MMDllSet = True
        End If
    End Function

    Public Sub MMInitPass(ByRef oTmp As Object)
        ' Resume Next lets any object be passed; a property it lacks is skipped without error.
        On Error Resume Next

        With oTmp
            .MMMisc = gcMisc
            .MMODBC = gcODBC
        End With

        On Error GoTo 0
    End Sub

    Public Sub MMKillPass(ByRef oTmp As Object)
        On Error Resume Next
        With oTmp
            .MMMisc = Nothing
            .MMODBC = Nothing
            .MMPlayBook = Nothing
            .MMEventsSettings = Nothing
        End With

        gcBBPSupport = Nothing
        On Error GoTo 0
    End Sub

End Module
