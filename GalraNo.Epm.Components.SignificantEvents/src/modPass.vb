' Holds the component's shared misc and database helpers. MMDllSet reports whether both are set.
' MMInitPass copies them onto a subcomponent through late-bound properties, and MMKillPass clears
' those and two more. On Error Resume Next makes a target without a property skip it silently.
Option Strict Off
Option Explicit On

Imports GalraNo.Core.CoreHelper
Module modPass

    Public gcMisc As Misc.MITAREXMisc
    Public gcODBC As Odbc.NGEPMCDB

    Public Function MMDllSet() As Boolean
        Dim bTmp As Boolean

        If gcMisc Is Nothing Or gcODBC Is Nothing Then
            bTmp = False

        Else
            bTmp = True

        End If

        MMDllSet = bTmp

    End Function

    Public Sub MMInitPass(ByRef oTmp As Object)         'Passes the Global Vars to a sub component

        On Error Resume Next

        With oTmp
            .MMMisc = gcMisc

            .MMODBC = gcODBC

        End With

        On Error GoTo 0

    End Sub

    Public Sub MMKillPass(ByRef oTmp As Object)         'KILLS!!!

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
