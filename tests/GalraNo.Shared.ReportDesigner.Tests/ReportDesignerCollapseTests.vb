Imports System.Reflection
Imports GalraNo.Shared.ReportDesigner
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports.Properties

' The designer's (010) totals-only view of a report above 60000 rows: the detail rows are deleted, the subtotal,
' total and addendum rows stay, and the addendum lines are written again on the rows that now hold them.
Public Class ReportDesignerCollapseTests

    Private Const DetailRows As Integer = 60000

    ' One subtotaled column over 60000 detail rows, then the report total, the addendum spacing, two addendum lines
    ' and the end of the report, as the run lays them out; returns each row's text after Totals Only, one string a
    ' row (the cells of the row joined by "|").
    Private Shared Function CollapsedRows() As List(Of String)
        Return UiDriver.Run(Function()
                                Dim misc As New GalraNo.Epm.Components.Misc.MITAREXMisc() With {.SilentMode = True}
                                Using designer As New frmRptDesigner(misc, New GalraNo.Epm.Components.Odbc.NGEPMCDB())
                                    Dim t As Type = GetType(frmRptDesigner)
                                    Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
                                    t.GetField("mcRptProps", flags).SetValue(designer, New MITAREXRptProperties With {.ReportName = "Collapse"})
                                    t.GetField("macColumns", flags).SetValue(designer, New MITAREXReportColumns() {Nothing, New MITAREXReportColumns With {.ColumnName = "Amount", .SubTotal = True, .SubTotalType = 1, .ColumnWidth = 1000}})
                                    t.GetField("miColumns", flags).SetValue(designer, CShort(1))
                                    t.GetField("macAddendum", flags).SetValue(designer, New MITAREXRptAddendum() {Nothing, New MITAREXRptAddendum With {.TextInfo = "First line"}, New MITAREXRptAddendum With {.TextInfo = "Second line"}})
                                    Dim spread = designer.sprReport
                                    Dim iMarkerCol As Integer = 3
                                    spread.MaxCols = iMarkerCol
                                    Dim lRow As Integer = DetailRows + 2
                                    spread.MaxRows = lRow + 8
                                    spread.SetText(2, lRow, "TOTAL")
                                    spread.SetText(iMarkerCol, lRow, "RPT_TOTAL_ROW")
                                    ' Rows lRow + 1 to lRow + 5 are the addendum spacing.
                                    spread.SetText(2, lRow + 6, "First line")
                                    spread.SetText(iMarkerCol, lRow + 6, "ADDENDUM_ROW")
                                    spread.SetText(2, lRow + 7, "Second line")
                                    spread.SetText(iMarkerCol, lRow + 7, "ADDENDUM_ROW")
                                    spread.SetText(iMarkerCol, lRow + 8, "END_OF_REPORT")
                                    t.GetMethod("MMCollapseRows", flags).Invoke(designer, Nothing)
                                    Dim rows As New List(Of String)
                                    For lRow = 2 To spread.MaxRows
                                        Dim cells As New List(Of String)
                                        For iCol As Integer = 1 To iMarkerCol
                                            Dim vText As Object = Nothing
                                            spread.GetText(iCol, lRow, vText)
                                            If Not String.IsNullOrEmpty(CStr(vText)) Then cells.Add(CStr(vText))
                                        Next
                                        rows.Add(String.Join("|", cells))
                                    Next
                                    Return rows
                                End Using
                            End Function,
                            Sub(form) form.Close(), 240000)
    End Function

    ' The report total stays, and the two addendum lines follow it on the last rows of the sheet.
    <Fact>
    Public Sub TotalsOnlyAboveTheRowLimitWritesTheAddendumOnItsOwnRows()
        Dim rows = CollapsedRows()
        Assert.Equal({"TOTAL|RPT_TOTAL_ROW", "First line|ADDENDUM_ROW", "Second line|ADDENDUM_ROW"}, rows)
    End Sub

End Class
