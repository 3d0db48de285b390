Imports GalraNo.Epm.Components.ListBox

Public Class ListBoxTests

    Private Shared Function Filled(ParamArray asRows() As String) As MITAREXListBox
        Dim oList As New MITAREXListBox()
        Dim frm As New Form()
        frm.Controls.Add(oList)
        oList.Columns = 2
        For Each s As String In asRows
            oList.AddItem(s)
        Next
        Return oList
    End Function

    Private Shared Function Column(ByVal oList As MITAREXListBox, ByVal iCol As Integer) As String()
        Return Enumerable.Range(0, oList.ListCount).Select(Function(i) oList.TextMatrix(i, iCol)).ToArray()
    End Function

    ' Rows go in as tab-separated cells and sort on a column, ascending or descending.
    <Fact>
    Public Sub ListIsFilledAndSortedOnAColumn()
        Dim oList = Filled("99213" & vbTab & "Office visit", "10060" & vbTab & "Drainage", "71045" & vbTab & "Chest x-ray")
        Assert.Equal(3, oList.ListCount)
        Assert.Equal({"99213", "10060", "71045"}, Column(oList, 0))

        oList.SortDependents(-1, 1, ListBoxSort.sortAscending)
        Assert.Equal({"Chest x-ray", "Drainage", "Office visit"}, Column(oList, 1))
        Assert.Equal({"71045", "10060", "99213"}, Column(oList, 0))

        oList.SortDependents(-1, 0, ListBoxSort.sortDescending)
        Assert.Equal({"99213", "71045", "10060"}, Column(oList, 0))
    End Sub

    ' An item added at a position goes there; a new item clears an active sort so it stays put.
    <Fact>
    Public Sub ItemAddedAtAPositionStaysThere()
        Dim oList = Filled("b" & vbTab & "2", "c" & vbTab & "3")
        oList.SortDependents(-1, 0, ListBoxSort.sortDescending)
        oList.AddItem("a" & vbTab & "1", 1)
        Assert.Equal(3, oList.ListCount)
        Assert.Equal("a", oList.TextMatrix(1, 0))
    End Sub

    ' Sorts on item data are refused.
    <Fact>
    Public Sub SortOnItemDataIsRefused()
        Dim oList = Filled("b" & vbTab & "2")
        Assert.Throws(Of NotImplementedException)(Sub() oList.SortDependents(-1, 0, ListBoxSort.sortAscItemData))
    End Sub

End Class
