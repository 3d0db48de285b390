Imports System.Reflection
Imports GalraNo.Shared.ReportDesigner
Imports GalraNo.Epm.Components.Reports.Columns

' The designer (010) closes the gaps that the filter screen leaves in the report's sort order when sorts are taken
' off: the sorted columns keep their order and are numbered 1, 2, 3...; a column without a sort (0 or less) keeps
' its value. The grouping query puts each column at its sort order's place, so a gap would leave an empty place.
Public Class ReportDesignerSortGapTests

    ' The sort orders after the designer compacted columns with the given ones.
    Private Shared Function Compacted(ParamArray ByVal aiOrders() As Short) As Short()
        Return UiDriver.Run(Function()
                                Dim misc As New GalraNo.Epm.Components.Misc.MITAREXMisc() With {.SilentMode = True}
                                Using designer As New frmRptDesigner(misc, New GalraNo.Epm.Components.Odbc.NGEPMCDB())
                                    Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
                                    Dim acColumns(aiOrders.Length) As MITAREXReportColumns
                                    For i As Integer = 1 To aiOrders.Length
                                        acColumns(i) = New MITAREXReportColumns With {.ColumnName = "Column " & i, .SortOrder = aiOrders(i - 1)}
                                    Next
                                    GetType(frmRptDesigner).GetField("macColumns", flags).SetValue(designer, acColumns)
                                    GetType(frmRptDesigner).GetField("miColumns", flags).SetValue(designer, CShort(aiOrders.Length))
                                    GetType(frmRptDesigner).GetMethod("MMCompactSortOrder", flags).Invoke(designer, {False})
                                    Return acColumns.Skip(1).Select(Function(c) c.SortOrder).ToArray()
                                End Using
                            End Function,
                            Sub(form) form.Close())
    End Function

    <Fact>
    Public Sub TwoGapsAreClosed()
        Assert.Equal(New Short() {1, 2, 3}, Compacted(1, 3, 5))
    End Sub

    <Fact>
    Public Sub AGapOfTwoIsClosed()
        Assert.Equal(New Short() {1, 0, 2}, Compacted(1, 0, 4))
    End Sub

    <Fact>
    Public Sub TheOrderOfTheSortedColumnsIsKept()
        Assert.Equal(New Short() {3, -1, 1, 2}, Compacted(5, -1, 2, 4))
    End Sub

End Class
