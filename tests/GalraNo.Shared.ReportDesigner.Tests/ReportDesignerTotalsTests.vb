Imports System.Reflection
Imports GalraNo.Shared.ReportDesigner
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Properties

' The designer's (010) subtotals and report totals read the values that the detail rows stored in its calc array:
' one array row for every column with a subtotal, a report total, a count or a calculation, in column order. A
' total must read its own column's row however the columns before it are totalled.
Public Class ReportDesignerTotalsTests

    ' Two report columns over two data rows: column 1 holds 1 and 1, column 2 holds 10 and 10 (their calc rows 1
    ' and 2); the call gets the form with these columns and returns the total it computes.
    Private Shared Function Total(ByVal first As MITAREXReportColumns, ByVal second As MITAREXReportColumns,
                                  ByVal compute As Func(Of frmRptDesigner, Object)) As String
        Return UiDriver.Run(Function()
                                Dim misc As New GalraNo.Epm.Components.Misc.MITAREXMisc() With {.SilentMode = True}
                                Using designer As New frmRptDesigner(misc, New GalraNo.Epm.Components.Odbc.NGEPMCDB())
                                    Dim t As Type = GetType(frmRptDesigner)
                                    Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
                                    t.GetField("mcRptProps", flags).SetValue(designer, New MITAREXRptProperties With {.ReportName = "Totals"})
                                    t.GetField("macColumns", flags).SetValue(designer, New MITAREXReportColumns() {Nothing, first, second})
                                    t.GetField("miColumns", flags).SetValue(designer, CShort(2))
                                    Dim calc(2, 2) As String
                                    calc(1, 1) = "1" : calc(1, 2) = "1"
                                    calc(2, 1) = "10" : calc(2, 2) = "10"
                                    t.GetField("masCalcData", flags).SetValue(designer, calc)
                                    t.GetField("mlFinalSQLCount", flags).SetValue(designer, 2)
                                    Return CStr(compute(designer))
                                End Using
                            End Function,
                            Sub(form) form.Close())
    End Function

    Private Shared Function Method(ByVal name As String) As MethodInfo
        Return GetType(frmRptDesigner).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic)
    End Function

    ' The report total (a sum) of column 2, when column 1 has a subtotal only: 10 + 10.
    <Fact>
    Public Sub ReportTotalAfterASubtotalOnlyColumnSumsItsOwnColumn()
        Dim sTotal = Total(New MITAREXReportColumns With {.ColumnName = "Count", .SubTotal = True, .SubTotalType = 1, .ColumnWidth = 1000},
                           New MITAREXReportColumns With {.ColumnName = "Amount", .ReportTotal = True, .ReportTotalType = 1, .ColumnWidth = 1000},
                           Function(designer) Method("MMGetReportColumnTotal").Invoke(designer, {CShort(2), CByte(0), False, 0}))
        Assert.Equal("20", sTotal)
    End Sub

    ' The subtotal (a sum) of column 2, when column 1 has a report total only: 10 + 10.
    <Fact>
    Public Sub SubtotalAfterAReportTotalOnlyColumnSumsItsOwnColumn()
        Dim sTotal = Total(New MITAREXReportColumns With {.ColumnName = "Count", .ReportTotal = True, .ReportTotalType = 1, .ColumnWidth = 1000},
                           New MITAREXReportColumns With {.ColumnName = "Amount", .SubTotal = True, .SubTotalType = 1, .ColumnWidth = 1000},
                           Function(designer) Method("MMGetSubTotalValue").Invoke(designer, {CShort(2), 1, 2, CByte(0), False, 0}))
        Assert.Equal("20", sTotal)
    End Sub

    ' The sum-total type (4) adds up the totalled calculated columns: column 2 is one, column 1 (a plain subtotal
    ' before it) is not, so the sum is 10 + 10.
    <Fact>
    Public Sub SumTotalAfterAPlainSubtotalColumnSumsTheCalculatedColumn()
        Dim sTotal = Total(New MITAREXReportColumns With {.ColumnName = "Count", .SubTotal = True, .SubTotalType = 1, .ColumnWidth = 1000},
                           New MITAREXReportColumns With {.ColumnName = "Amount", .SubTotal = True, .SubTotalType = 1, .CalcColumn = True, .ColumnWidth = 1000},
                           Function(designer) Method("MMGetSubTotalValue").Invoke(designer, {CShort(2), 1, 2, CByte(4), False, 0}))
        Assert.Equal("20", sTotal)
    End Sub

End Class
