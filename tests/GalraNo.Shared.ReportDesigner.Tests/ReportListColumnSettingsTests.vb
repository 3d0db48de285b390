Imports GalraNo.Shared.ReportDesigner
Imports GalraNo.Epm.Components.Reports.Columns

' The report list (010's frmRptList) as it loads a memorized report: the stored report_columns rows, one array column
' each (row 1 the name, 2 the width, 3 the alignment, 19 the sort order, 26 the sequence number, 27 the original name,
' 28 the alias), are laid onto the column objects of the report's template. Both steps read and write only the
' arrays and the form's column objects, so the form is made without its window.
Public Class ReportListColumnSettingsTests

    Private Shared ReadOnly ListType As Type = GetType(SydeNia).Assembly.GetType("GalraNo.Shared.ReportDesigner.frmRptList", True)

    Private Shared Function Call_(ByVal list As Object, ByVal name As String, ParamArray ByVal args() As Object) As Object
        Return ListType.GetMethod(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(list, args)
    End Function

    Private Shared Function NewList() As Object
        Dim list = Runtime.Serialization.FormatterServices.GetUninitializedObject(ListType)
        GC.SuppressFinalize(list)
        Return list
    End Function

    ' Stored rows: one array column a row, the numeric fields that the conversion reads given.
    Private Shared Function StoredColumns(ParamArray ByVal rows()() As String) As String(,)
        Dim asColumns(30, rows.Length) As String
        For i As Integer = 1 To rows.Length
            For Each f In {2, 3, 7, 9, 14, 16, 18, 19, 26, 29}
                asColumns(f, i) = "0"
            Next
            asColumns(1, i) = rows(i - 1)(0)
            asColumns(2, i) = rows(i - 1)(1)
            asColumns(3, i) = rows(i - 1)(2)
            asColumns(19, i) = rows(i - 1)(3)
            asColumns(26, i) = rows(i - 1)(4)
        Next
        Return asColumns
    End Function

    Private Shared Function Template(ParamArray ByVal names() As String) As MITAREXReportColumns()
        Dim acColumns(names.Length) As MITAREXReportColumns
        For i As Integer = 1 To names.Length
            acColumns(i) = New MITAREXReportColumns With {.ColumnName = names(i - 1)}
        Next
        Return acColumns
    End Function

    ' Each template column takes the alignment of its own stored row, not that of the last one.
    <Fact>
    Public Sub EachColumnTakesItsOwnAlignment()
        Dim acColumns = Template("Patient", "Phone")
        Call_(NewList(), "PopulateColumns", StoredColumns({"Patient", "100", "1", "0", "1"}, {"Phone", "100", "2", "0", "2"}), acColumns)
        Assert.Equal(CByte(1), acColumns(1).ColumnAlign)
        Assert.Equal(CByte(2), acColumns(2).ColumnAlign)
    End Sub

    ' A stored row without an alias updates the template column of its own name: with the rows in another order than
    ' the template's columns, each column gets its own sort order and sequence number.
    <Fact>
    Public Sub StoredRowUpdatesTheColumnOfItsName()
        Dim list = NewList()
        ListType.GetField("macColumns", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(list, Template("Patient", "Phone"))
        Call_(list, "ConvertColumns", StoredColumns({"Phone", "100", "0", "2", "2"}, {"Patient", "100", "0", "1", "1"}), "report-1")
        Dim acColumns = CType(ListType.GetField("macColumns", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(list), MITAREXReportColumns())
        Assert.Equal({"Patient", "Phone"}, {acColumns(1).ColumnName, acColumns(2).ColumnName})
        Assert.Equal({1S, 2S}, {acColumns(1).SortOrder, acColumns(2).SortOrder})
        Assert.Equal({1S, 2S}, {acColumns(1).SequenceNumber, acColumns(2).SequenceNumber})
    End Sub

End Class
