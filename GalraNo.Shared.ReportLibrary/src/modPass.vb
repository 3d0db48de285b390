Option Strict Off
Option Explicit On
Imports GalraNo.Shared.ReportLibrary.modMain

Module modPass

    ''' <summary>
    ''' Returns True only once both gobjMisc and gobjODBC have been set.
    ''' </summary>
    Public Function MMDllSet() As Boolean

        'Called to see if we have alrealy destributed the private DLL
        ' references.
        If gobjMisc Is Nothing Or _
           gobjODBC Is Nothing Then
            MMDllSet = False
        Else
            MMDllSet = True
        End If

    End Function

    Public Sub MMInitPass(ByRef oTmp As Object)

        'Called to set the private references for the MM DLL.

        On Error Resume Next
        Dim o As Object

        o = oTmp
        o.MMMisc = gobjMisc
        o.MMODBC = gobjODBC

        o = Nothing
        On Error GoTo 0

    End Sub
End Module
