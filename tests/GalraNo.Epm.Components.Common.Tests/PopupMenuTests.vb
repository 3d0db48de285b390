Imports GalraNo.Epm.Components.PopupMenu

' WinForms: run under xvfb-run -a.
Public Class PopupMenuTests

    <Fact>
    Public Sub MenuTreeBuildsTheContextStripAndALeafClickGivesItsID()
        Dim oList As New MITAREXPopupMenuList
        oList.AddItem("Open")
        oList.AddItem(oList.mmSeparator)
        oList.AddItem("Hidden", Visible:=False)
        Dim oSub As MITAREXPopupMenuList = oList.AddMenu("Send to")
        oSub.AddItem("Printer" & vbTab & "Ctrl+P", Checked:=True)
        oSub.AddItem("Fax", 50, Enabled:=False)
        oList.AddItem("Close")

        Dim oCtl As New TALBETRAPopupMenuCtl
        oList.MakeMenu(oCtl, oCtl.GetMenu, Nothing, 1)
        Dim oItems As ToolStripItemCollection = oCtl.GetMenu.Items

        ' Hidden items are left out; IDs count across the submenu through the root list.
        Assert.Equal({"Open", "", "Send to", "Close"}, oItems.Cast(Of ToolStripItem).Select(Function(m) m.Text))
        Assert.IsType(Of ToolStripSeparator)(oItems(1))
        Assert.True(oItems(0).Font.Bold)
        Assert.False(oItems(3).Font.Bold)
        Assert.Equal(7, CInt(oItems(3).Tag))

        Dim oSend As ToolStripMenuItem = DirectCast(oItems(2), ToolStripMenuItem)
        Dim oPrinter As ToolStripMenuItem = DirectCast(oSend.DropDownItems(0), ToolStripMenuItem)
        Assert.Equal("Printer", oPrinter.Text)
        Assert.Equal("Ctrl+P", oPrinter.ShortcutKeyDisplayString)
        Assert.True(oPrinter.Checked)
        Assert.Equal(5, CInt(oPrinter.Tag))
        Assert.False(oSend.DropDownItems(1).Enabled)
        Assert.Equal(50, CInt(oSend.DropDownItems(1).Tag))
        Assert.Same(oList.FindID(50), oSub(2))

        ' A submenu header is no choice; a leaf is.
        oSend.PerformClick()
        Assert.Equal(-1, oCtl.MenuChoice)
        oPrinter.PerformClick()
        Assert.Equal(5, oCtl.MenuChoice)
        Assert.Equal("Printer", oCtl.MenuText)
    End Sub
End Class
