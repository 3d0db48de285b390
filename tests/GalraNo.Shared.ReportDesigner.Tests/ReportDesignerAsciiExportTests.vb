Imports GalraNo.Epm.Shared

' The designer's (010) ASCII export on the code table report (043) that 129's listing runs: the tool bar's ASCII
' button writes the text file named in the save dialog, one line for each header row and each report row, every
' non-blank cell's text followed by two tabs.
Public Class ReportDesignerAsciiExportTests
    Implements IDisposable

    Private Const Practice As String = "9382"
    Private Const Enterprise As String = "93820"

    Public Sub New()
        Clean()
        Exec("INSERT INTO code_tables (code_type, code, description, delete_ind) VALUES ('t010_asc', 'B1', 'Alpha', 'N'), ('t010_asc', 'A1', 'Beta', 'Y'), ('t010_asc', 'C1', 'Gamma', 'N')")
        Session(Practice, Enterprise)
    End Sub

    Private Sub Clean()
        Exec("DELETE FROM code_tables WHERE code_type = 't010_asc'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, Enterprise)
    End Sub

    Private Shared Sub Tool(ByVal designer As Form, ByVal index As Integer)
        Dim button As Control = CallByName(CallByName(designer, "cmdSmallTool", CallType.Get), "Item", CallType.Get, index)
        button.GetType().GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(button, {EventArgs.Empty})
    End Sub

    ' Every report row reaches the file, the last as well as the first.
    <Fact>
    Public Sub AsciiExportWritesEveryReportRow()
        Dim sFile = IO.Path.Combine(IO.Path.GetTempPath(), "report-" & Guid.NewGuid().ToString("N") & ".txt")
        Try
            Dim report = RunReport(Sub() modReportListings.MMRptCodeTables("Occurrence Codes", "t010_asc"), Sub(filter) Return,
                                   Sub(designer) Tool(designer, 14), sFile)
            Assert.Empty(report.Messages)
            Dim lines = IO.File.ReadAllLines(sFile).Select(Function(l) l.Split({vbTab}, StringSplitOptions.RemoveEmptyEntries)).ToList()
            Assert.Contains(lines, Function(l) l.Contains("Alpha") AndAlso l.Contains("B1"))
            Assert.Contains(lines, Function(l) l.Contains("Beta") AndAlso l.Contains("A1"))
            Assert.Contains(lines, Function(l) l.Contains("Gamma") AndAlso l.Contains("C1"))
        Finally
            IO.File.Delete(sFile)
        End Try
    End Sub

End Class
