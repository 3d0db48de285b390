Imports GalraNo.Epm.Shared
Imports DocumentFormat.OpenXml.Packaging
Imports X = DocumentFormat.OpenXml.Spreadsheet

' The designer (010) on the code table report (043) that 129's listing runs: the Excel export writes every cell of the
' report's last row (the filter line goes under the rows, the header's rows counted).
Public Class ReportDesignerExportAndFormatTests
    Implements IDisposable

    Private Const Practice As String = "9476"
    Private Const Enterprise As String = "94706"

    Public Sub New()
        Clean()
        Exec("INSERT INTO code_tables (code_type, code, description, delete_ind) VALUES ('t046_run', 'B1', 'Alpha', 'N'), ('t046_run', 'A1', 'Beta', 'Y')")
        Session(Practice, Enterprise)
    End Sub

    Private Sub Clean()
        Exec("DELETE FROM code_tables WHERE code_type = 't046_run'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, Enterprise)
    End Sub

    Private Shared Sub Tool(ByVal designer As Form, ByVal index As Integer)
        Dim button As Control = CallByName(CallByName(designer, "cmdSmallTool", CallType.Get), "Item", CallType.Get, index)
        button.GetType().GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(button, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub ExcelExportKeepsTheLastRowsFirstCell()
        Dim sFile = IO.Path.Combine(IO.Path.GetTempPath(), "report-" & Guid.NewGuid().ToString("N") & ".xlsx")
        Try
            Dim report = RunReport(Sub() modReportListings.MMRptCodeTables("Occurrence Codes", "t046_run"), Sub(filter) Return,
                                   Sub(designer) Tool(designer, 12), sFile)
            Assert.Empty(report.Messages)
            Assert.Equal({"Alpha", "Beta"}, report.Column("Occurrence Codes"))
            Using oDoc = SpreadsheetDocument.Open(sFile, False)
                Dim rows = oDoc.WorkbookPart.WorksheetParts.Single().Worksheet.Descendants(Of X.Row)().
                    Select(Function(r) r.Elements(Of X.Cell)().ToDictionary(Function(c) New String(c.CellReference.Value.TakeWhile(AddressOf Char.IsLetter).ToArray()), Function(c) c.InnerText)).ToList()
                Assert.Equal("Hid", rows(0)("A"))
                Assert.Equal({"Y", "Beta", "A1"}, {rows(2)("A"), rows(2)("B"), rows(2)("C")})
            End Using
        Finally
            IO.File.Delete(sFile)
        End Try
    End Sub

    ' The cell formats of the date-time (39), check box (45) and time-zone date-time (101) columns, as the EPM database
    ' object formats a value read for view: a date as mm/dd/yy, Y kept and anything else empty, a date and its time.
    <Fact>
    Public Sub DateTimeCheckBoxAndZonedFormatsFormatTheirValues()
        Dim db = GalraNo.Epm.MainApplication.Common.modCommon.gcODBC
        Assert.Equal("05/01/26", db.DBFormat("2026/05/01 08:00:00.000", GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatDateTimeMMDDYY, True))
        Assert.Equal("Y", db.DBFormat("Y", GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatNotYBlank, True))
        Assert.Null(db.DBFormat("N", GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatNotYBlank, True))
        Assert.Equal("05/01/2026 2:30 P", db.DBFormat("2026/05/01 14:30:00.000", GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatDateTimeDateTimeTZ, True))
    End Sub

End Class
