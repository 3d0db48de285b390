Imports GalraNo.Epm.Components.ListBox

Public Class ListBoxFindAndInsertTests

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

    ' An item inserted in the middle of a flat list returns its own position, where callers write
    ' its further cells.
    <Fact>
    Public Sub InsertItemReturnsTheInsertedPosition()
        Dim oList = Filled("a" & vbTab & "1", "c" & vbTab & "3")
        Dim iIndex As Integer = oList.InsertItem(1, "b" & vbTab & "2")
        Assert.Equal(1, iIndex)
        Assert.Equal("b", oList.TextMatrix(iIndex, 0))
    End Sub

    ' A search text that no row holds gives -1, which callers take as "not found".
    <Fact>
    Public Sub FindStringWithoutMatchGivesMinusOne()
        Dim oList = Filled("Medicare" & vbTab & "1", "Aetna" & vbTab & "2")
        Assert.Equal(-1, oList.FindString(0, 0, "Cigna"))
    End Sub

    ' The exact flag passed as 1, as documented, asks for the row whose text equals the search.
    <Fact>
    Public Sub SearchListWithExactFlagOneMatchesWholeText()
        Dim oList = Filled("abc" & vbTab & "1", "ab" & vbTab & "2")
        Assert.Equal(1, oList.SearchList(0, 0, "ab", 1))
    End Sub

End Class
