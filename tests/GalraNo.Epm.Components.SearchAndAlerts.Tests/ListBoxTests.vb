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

    ' A click reaches the list as its grid's click at the point the mouse went down.
    Private Shared Sub ClickRow(ByVal oList As MITAREXListBox, ByVal row As Infragistics.Win.UltraWinGrid.UltraGridRow)
        Dim r As Rectangle = row.GetUIElement().Rect
        Dim flags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
        GetType(MITAREXListBox).GetField("mptClick", flags).SetValue(oList, New Point(r.X + r.Width \ 2, r.Y + r.Height \ 2))
        GetType(MITAREXListBox).GetMethod("grd_Clicked", flags).Invoke(oList, Nothing)
    End Sub

    ' In a tree list a row with an empty key (a header row) raises no item click, and the list
    ' still takes the next click: the keyed row clicked after it is reported.
    <Fact>
    Public Sub ClickOnATreeRowWithoutAKeyLeavesTheListTakingClicks()
        Dim oList As New MITAREXListBox()
        Dim frm As New Form()
        frm.Controls.Add(oList)
        frm.Show()
        oList.Columns = 2
        oList.AutoRespond = True
        oList.AddTreeItem("Visits" & vbTab & "", -1, 0)
        oList.AddTreeItem("99213" & vbTab & "Office visit", -1, 0)
        Dim grid = CType(GetType(MITAREXListBox).GetProperty("AsGrid", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(oList), Infragistics.Win.UltraWinGrid.UltraGrid)
        grid.Rows(0).Cells("__key").Value = ""
        Dim clicked As New List(Of Integer)
        AddHandler oList.ItemClick, Sub(iRow, iCol, iArea, iButton, iShift) clicked.Add(iRow)

        ClickRow(oList, grid.Rows(0))
        Assert.Empty(clicked)
        Assert.False(oList.IgnoreEvent)

        ClickRow(oList, grid.Rows(1))
        Dim iKey As Integer = CInt(grid.Rows(1).Cells("__key").Value)
        Assert.Equal({iKey, iKey}, clicked)
        Assert.Equal(iKey, oList.ListIndex)

        ' A double click on the header row raises no item double click either; one on the keyed
        ' row is reported with its key.
        Dim dblClicked As New List(Of Integer)
        AddHandler oList.ItemDblClick, Sub(iRow, iCol, iArea, iButton, iShift) dblClicked.Add(iRow)
        Dim dblClick = GetType(MITAREXListBox).GetMethod("grd_DoubleClickRow", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        dblClick.Invoke(oList, {grid, New Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs(grid.Rows(0))})
        Assert.Empty(dblClicked)
        dblClick.Invoke(oList, {grid, New Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs(grid.Rows(1))})
        Assert.Equal({iKey, iKey}, dblClicked)

        ' Moving onto the header row (the grid activates it) keeps the list index of the keyed row.
        grid.ActiveRow = grid.Rows(0)
        grid.ActiveRow = grid.Rows(1)
        grid.ActiveRow = grid.Rows(0)
        Assert.Equal(iKey, oList.ListIndex)
        frm.Close()
    End Sub

End Class
