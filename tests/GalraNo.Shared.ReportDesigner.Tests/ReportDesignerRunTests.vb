Imports GalraNo.Epm.Shared
Imports DocumentFormat.OpenXml.Packaging
Imports X = DocumentFormat.OpenXml.Spreadsheet

' The report designer (010) on a report that a listing (129) ran on the EPM database: its Excel export (161 staging
' the cells, the spreadsheet program that CreateObject("Excel.Application") makes writing the workbook).
Public Class ReportDesignerRunTests
    Implements IDisposable

    Public Sub New()
        Clean()
        Exec("INSERT INTO code_tables (code_type, code, description, delete_ind) VALUES ('t010_run', 'B1', 'Alpha', 'N'), ('t010_run', 'A1', 'Beta', 'Y')")
        Exec("INSERT INTO report_type_mstr (practice_id, report_type_id, description, delete_ind) VALUES ('9379', 'f1111111-0000-0000-0000-000000009379', 'Master Files', 'N')")
        Session("9379", "93709")
    End Sub

    Private Sub Clean()
        Exec("DELETE FROM code_tables WHERE code_type = 't010_run'")
        For Each t In {"report_type_mstr", "report_properties", "report_columns", "report_filter_columns", "report_temp_tables", "report_addendum_lines"}
            Exec("DELETE FROM " & t & " WHERE practice_id = '9379'")
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession("9379", "93709")
    End Sub

    ' A button of the designer's tool bar (its control array cmdSmallTool) pressed.
    Private Shared Sub Tool(ByVal designer As Form, ByVal index As Integer)
        Dim button As Control = CallByName(CallByName(designer, "cmdSmallTool", CallType.Get), "Item", CallType.Get, index)
        button.GetType().GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(button, {EventArgs.Empty})
    End Sub

    ' Excel export: the tool bar's export writes the report's column titles and rows into the workbook named in the
    ' save dialog.
    <Fact>
    Public Sub ExcelExportWritesTheReportsRows()
        Dim sFile = IO.Path.Combine(IO.Path.GetTempPath(), "report-" & Guid.NewGuid().ToString("N") & ".xlsx")
        Try
            Dim report = RunReport(Sub() modReportListings.MMRptCodeTables("Occurrence Codes", "t010_run"), Sub(filter) Return,
                                   Sub(designer) Tool(designer, 12), sFile)
            Assert.Empty(report.Messages)
            Using oDoc = SpreadsheetDocument.Open(sFile, False)
                Dim rows = oDoc.WorkbookPart.WorksheetParts.Single().Worksheet.Descendants(Of X.Row)().
                    Select(Function(r) r.Elements(Of X.Cell)().ToDictionary(Function(c) New String(c.CellReference.Value.TakeWhile(AddressOf Char.IsLetter).ToArray()), Function(c) c.InnerText)).ToList()
                Assert.Equal(3, rows.Count)
                Assert.Equal({"Occurrence Codes", "Code"}, {rows(0)("B"), rows(0)("C")})
                Assert.Equal({"Alpha", "B1"}, {rows(1)("B"), rows(1)("C")})
                Assert.Equal({"Beta", "A1"}, {rows(2)("B"), rows(2)("C")})
            End Using
        Finally
            IO.File.Delete(sFile)
        End Try
    End Sub

    ' A report changed and memorized: the code table report opened from its listing, its Code column taken off on the
    ' filter screen the designer opens, and the report saved under a name and report type in the memorize dialog; the
    ' saved definition holds the report's columns, the one taken off hidden.
    <Fact>
    Public Sub ChangedDefinitionIsSaved()
        Dim report = RunReport(Sub() modReportListings.MMRptCodeTables("Occurrence Codes", "t010_run"),
                               Sub(filter)
                                   Dim columns As Object = UiDriver.Find(Of Control)(filter, "lstColumns")
                                   For i As Integer = 0 To CInt(columns.ListCount) - 1
                                       If CStr(columns.TextMatrix(i, 3)) = "Code" Then columns.Checked(i) = False
                                   Next
                               End Sub,
                               Sub(designer)
                                   Tool(designer, 4)
                                   Tool(designer, 3)
                               End Sub,
                               dialog:=Sub(form)
                                           If form.Name <> "frmReportSave" Then Return
                                           UiDriver.Find(Of Control)(form, "txtReportDesc").Text = "Codes only"
                                           CObj(UiDriver.Find(Of Control)(form, "cboType")).ListIndex = 1
                                           UiDriver.Find(Of Button)(form, "cmdOK").PerformClick()
                                       End Sub)
        Assert.Empty(report.Messages)
        Assert.Equal({"Hid", "Occurrence Codes"}, report.Columns.ToArray())
        Dim saved = Rows("SELECT report_id, report_type_id, report_name FROM report_properties WHERE practice_id = '9379' AND description = 'Codes Only'")
        Assert.Equal({"f1111111-0000-0000-0000-000000009379", "Occurrence Codes"}, {saved.Single()(1), saved.Single()(2)})
        Dim savedColumns = Rows("SELECT column_name, column_width FROM report_columns WHERE report_id = @p0 ORDER BY sequence_nbr", New Guid(saved.Single()(0)))
        Assert.Equal({"Hid", "Occurrence Codes", "Code"}, savedColumns.Select(Function(c) c(0)).ToArray())
        Assert.Equal("0", savedColumns(2)(1))
        Assert.NotEqual("0", savedColumns(1)(1))
    End Sub

End Class
