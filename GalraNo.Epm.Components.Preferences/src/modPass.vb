' Keeps the shared Misc and ODBC component references as module globals and copies them into, or
' clears them from, other objects through late binding. MMDllSet reports whether both are
' assigned. MMInitPass hands the two references to an object, and MMKillPass clears them along
' with that object's playbook and event-settings references.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.CcowMisc
Imports GalraNo.Epm.Components.Printer
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.WhoWhen
Imports GalraNo.Epm.Components.Search.Cpt4Icd9
Imports GalraNo.Epm.Components.Search.SearchAddRemove
Module modPass

    ' - When variables are read in and used throughout the EPM Headquarters
	Public gcMisc As GalraNo.Epm.Components.Misc.MITAREXMisc
	Public gcOdbc As GalraNo.Epm.Components.Odbc.NGEPMCDB
    
	'**** PUBLIC Functions ****
    Public Function MMDllSet() As Boolean
        ' Or evaluates both tests, which does no harm here since each is a plain Nothing check.
        If (gcMisc Is Nothing Or gcOdbc Is Nothing) Then
            MMDllSet = False
            Exit Function
        End If

        MMDllSet = True
    End Function

    Public Sub MMInitPass(ByRef oTmp As Object)
        ' Properties are resolved at run time on an untyped Object, so Resume Next skips any the
        ' object lacks instead of raising an error.
        On Error Resume Next
        With oTmp
            .MMMisc = gcMisc
            .MMODBC = gcOdbc
        End With

        On Error GoTo 0
    End Sub

    Public Sub MMKillPass(ByRef oTmp As Object)
        On Error Resume Next
        With oTmp
            .MMMisc = Nothing
            .MMODBC = Nothing
            ' These two are cleared here although MMInitPass never sets them.
            .MMPlayBook = Nothing
            .MMEventsSettings = Nothing
        End With
        On Error GoTo 0
    End Sub
End Module
