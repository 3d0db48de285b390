Imports System.Drawing.Printing

''' <summary>Printer helpers.</summary>
Public NotInheritable Class PrintHelper

    Private Sub New()
    End Sub

    ''' <summary>The number (RawKind) of the printer's paper size of that name; 0 where it has none.</summary>
    Public Shared Function GetPaperSizeNumberFromName(ByVal sPrinterName As String, ByVal sPaperSizeName As String) As Integer
        Dim oSettings As New PrinterSettings()
        oSettings.PrinterName = sPrinterName
        For Each oSize As PaperSize In oSettings.PaperSizes
            If String.Equals(oSize.PaperName, sPaperSizeName, StringComparison.OrdinalIgnoreCase) Then Return oSize.RawKind
        Next
        Return 0
    End Function

    ''' <summary>The number (RawKind) of the printer's paper source (tray) of that name; 0 where it has none.</summary>
    Public Shared Function GetPaperSourceNumberFromName(ByVal sPrinterName As String, ByVal sPaperSourceName As String) As Integer
        Dim oSettings As New PrinterSettings()
        oSettings.PrinterName = sPrinterName
        For Each oSource As PaperSource In oSettings.PaperSources
            If String.Equals(oSource.SourceName, sPaperSourceName, StringComparison.OrdinalIgnoreCase) Then Return oSource.RawKind
        Next
        Return 0
    End Function

End Class
