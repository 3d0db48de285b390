''' <summary>
''' Hosts the ContextMenuStrip that MITAREXPopupMenuList fills. ShowPopup blocks until the strip
''' closes, and MenuChoice then holds the picked item's ID.
''' </summary>
Public Class TALBETRAPopupMenuCtl
    ''' <summary>
    ''' Screen position handed to ContextMenuStrip.Show; PopupMenu sets both before ShowPopup.
    ''' </summary>
    Public X As Integer
    Public Y As Integer
    Private mbIsLoading As Boolean = True
    ''' <summary>
    ''' -1 means no item was chosen; ShowPopup resets it on each call.
    ''' </summary>
    Private miMenuChoice As Integer = -1
    Private msMenuText As String = String.Empty

    Public ReadOnly Property MenuChoice() As Integer
        Get
            Return miMenuChoice
        End Get
    End Property

    Public ReadOnly Property MenuText() As String
        Get
            Return msMenuText
        End Get
    End Property

    Public ReadOnly Property GetMenu() As ContextMenuStrip
        Get
            Return Me.mnuContextMenuStrip
        End Get
    End Property

    ''' <summary>
    ''' Clears the previous choice and shows the strip at X, Y. It then polls every 20 ms while the
    ''' strip is visible, calling Application.DoEvents so clicks and closing get processed before it
    ''' returns.
    ''' </summary>
    Public Sub ShowPopup()
        miMenuChoice = -1
        msMenuText = String.Empty
        ' A wait cursor is replaced by the default arrow while the menu is up.
        If System.Windows.Forms.Cursor.Current = Cursors.WaitCursor Then
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End If
        Me.mnuContextMenuStrip.Show(X, Y)
        Me.Focus()
        Me.Capture = True
        Me.mnuContextMenuStrip.Focus()
        Me.mnuContextMenuStrip.Capture = True
        Do While Me.mnuContextMenuStrip.Visible
            Threading.Thread.Sleep(20)
            Application.DoEvents()
        Loop
    End Sub

    Private Sub Menu_ItemClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim mnuItem As MenuItem

        mnuItem = DirectCast(sender, MenuItem)
        msMenuText = mnuItem.Text
        miMenuChoice = Convert.ToInt32(mnuItem.Tag)
    End Sub


    ''' <summary>
    ''' AddItem attaches this to every item. Items that open a submenu are ignored, so only a leaf
    ''' click records its text and the ID that MakeMenu stored in Tag.
    ''' </summary>
    Public Sub DropDown_ItemClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim mnuItem As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)

        If mnuItem.DropDownItems Is Nothing OrElse mnuItem.DropDownItems.Count = 0 Then
            msMenuText = mnuItem.Text
            miMenuChoice = Convert.ToInt32(mnuItem.Tag)
        End If
    End Sub

    ''' <summary>
    ''' Text after the first tab becomes the shortcut shown at the right. Example: "Copy" &amp;
    ''' vbTab &amp; "Ctrl+C" gives label Copy with Ctrl+C displayed.
    ''' </summary>
    Public Function AddItem(ByVal mnuRoot As ContextMenuStrip, ByVal mnuIn As ToolStripMenuItem, ByVal strText As String) As ToolStripItem
        Dim mnu As ToolStripItem = Nothing
        Dim iPos As Integer
        Dim strAccelerator As String = String.Empty

        iPos = strText.IndexOf(vbTab)
        If iPos > -1 Then
            strAccelerator = strText.Substring(iPos + 1)
            strText = strText.Substring(0, iPos)
        End If

        ' Nothing means a top-level item on the strip; otherwise the item goes into mnuIn's
        ' submenu.
        If mnuIn Is Nothing Then
            mnu = mnuRoot.Items.Add(strText, Nothing, AddressOf DropDown_ItemClicked)
        Else
            mnu = mnuIn.DropDownItems.Add(strText, Nothing, AddressOf DropDown_ItemClicked)
        End If

        If iPos > -1 Then
            Dim toolMenu As System.Windows.Forms.ToolStripMenuItem = mnu
            toolMenu.ShortcutKeyDisplayString = strAccelerator
            toolMenu.ShowShortcutKeys = True
        End If
        Return mnu
    End Function


End Class
