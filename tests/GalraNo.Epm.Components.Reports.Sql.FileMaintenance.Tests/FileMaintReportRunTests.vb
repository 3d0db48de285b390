Imports GalraNo.Epm.Shared

' The file maintenance reports (043) as the report listings (129) offer them: the listing builds the definition, the
' designer (010) opens its filter screen (229), and on OK runs the statements on the EPM database and shows the rows
' under the report's columns and header.
Public Class FileMaintReportRunTests
    Implements IDisposable

    Public Sub New()
        Clean()
        Exec("INSERT INTO code_tables (code_type, code, description, delete_ind) VALUES ('t043_run', 'B1', 'Alpha', 'N'), ('t043_run', 'A1', 'Beta', 'Y'), ('t043_other', 'C1', 'Aardvark', 'N')")
        Session("9375", "93705")
    End Sub

    Private Sub Clean()
        Exec("DELETE FROM code_tables WHERE code_type IN ('t043_run', 't043_other')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession("9375", "93705")
    End Sub

    ' Code table: the listing hands the report its code type and caption (no filter screen); the type's codes come
    ' back by description, hidden ones marked, under the caption.
    <Fact>
    Public Sub CodeTableListsTheCodesOfItsType()
        Dim report = RunReport(Sub() modReportListings.MMRptCodeTables("Occurrence Codes", "t043_run"), Sub(filter) Return)
        Assert.Empty(report.Messages)
        Assert.False(report.FilterShown)
        Assert.Contains("Occurrence Codes", report.Header)
        Assert.Equal({"Hid", "Occurrence Codes", "Code"}, report.Columns.ToArray())
        Assert.Equal({"|Alpha|B1", "Y|Beta|A1"}, report.Rows.Select(Function(r) String.Join("|", r)).ToArray())
    End Sub

End Class
