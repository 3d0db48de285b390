''' <summary>
''' Builds a tree of popup menu entries in memory and turns it into a WinForms context menu that is
''' shown modally and returns the chosen entry's ID. Each MITAREXPopupMenuItem holds one entry's
''' text, ID and flags. An entry marked Popup owns a nested MITAREXPopupMenuList whose Parent points
''' back, so every list created through AddMenu shares its root's item counter. Callers fill the
''' tree with AddItem and AddMenu, then call PopupMenu. PopupMenu creates a fresh
''' TALBETRAPopupMenuCtl, MakeMenu walks the tree recursively to fill that control's strip, and
''' ShowPopup blocks until the strip closes. FindID searches the same tree by ID.
''' </summary>
<System.Runtime.InteropServices.Guid("111B1C62-8ED6-4D06-8F79-F76B194A6C90")> _
Public Class MITAREXPopupMenuItem
    Private msText As String = String.Empty
    Private msTag As String = String.Empty
    ''' <summary>
    ''' Visible and Enabled start False here; AddItem and AddMenu set them from their arguments,
    ''' which default to True.
    ''' </summary>
    Private mbVisible As Boolean
    Private mbChecked As Boolean
    Private mbEnabled As Boolean
    Private miID As Integer
    ''' <summary>
    ''' MakeMenu and FindID dereference this whenever Popup is True, so Popup and Child must be set
    ''' together, as AddMenu does.
    ''' </summary>
    Private mobjChild As MITAREXPopupMenuList = Nothing
    Private mbPopup As Boolean
    Public Property Text() As String
        Get
            Return Me.msText
        End Get
        Set(ByVal Value As String)
            msText = Value
        End Set
    End Property
    Public Property Visible() As Boolean
        Get
            Return Me.mbVisible
        End Get
        Set(ByVal Value As Boolean)
            mbVisible = Value
        End Set
    End Property
    Public Property Checked() As Boolean
        Get
            Return Me.mbChecked
        End Get
        Set(ByVal Value As Boolean)
            mbChecked = Value
        End Set
    End Property
    Public Property Enabled() As Boolean
        Get
            Return Me.mbEnabled
        End Get
        Set(ByVal Value As Boolean)
            mbEnabled = Value
        End Set
    End Property
    Public Property ID() As Integer
        Get
            Return Me.miID
        End Get
        Set(ByVal Value As Integer)
            miID = Value
        End Set
    End Property
    Public Property Child() As MITAREXPopupMenuList
        Get
            Return Me.mobjChild
        End Get
        Set(ByVal Value As MITAREXPopupMenuList)
            mobjChild = Value
        End Set
    End Property
    Public Property Popup() As Boolean
        Get
            Return Me.mbPopup
        End Get
        Set(ByVal Value As Boolean)
            mbPopup = Value
        End Set
    End Property
    Public Property Tag() As String
        Get
            Return Me.msTag
        End Get
        Set(ByVal Value As String)
            msTag = Value
        End Set
    End Property

End Class

Public Class MITAREXPopupMenuList
    ''' <summary>
    ''' Created anew on each PopupMenu call and kept after the menu closes.
    ''' </summary>
    Private mmnuPopup As TALBETRAPopupMenuCtl
    ''' <summary>
    ''' Only the root list's counter is used; while Parent is set, Count reads and writes the
    ''' parent's instead.
    ''' </summary>
    Private miCnt As Integer
    ''' <summary>
    ''' VB Collection of MITAREXPopupMenuItem in insertion order, which is also menu order; its
    ''' indexes are 1-based.
    ''' </summary>
    Private mcolItems As New Collection
    Private miPopup As Integer
    ''' <summary>
    ''' Set by AddMenu on the child list; Nothing marks the root of a tree.
    ''' </summary>
    Public Parent As MITAREXPopupMenuList

    ' The ID the payer lookup (060 Insurance) gives its Select item.
    Public Const MenuItemSelect As Integer = 9801
    ''' <summary>
    ''' Win32 menu flag values (MF_), system command IDs (SC_) and TrackPopupMenu flags (TPM_),
    ''' matching the user32 declarations below.
    ''' </summary>
    Private Const MF_SEPARATOR As Short = &H800
    Private Const MF_ENABLED As Short = &H0&
    Private Const MF_GRAYED As Short = &H1&
    Private Const MF_DISABLED As Short = &H2

    Private Const MF_UNCHECKED As Short = &H0&
    Private Const MF_CHECKED As Short = &H8&
    Private Const MF_USECHECKBITMAPS As Short = &H200&

    Private Const MF_STRING As Short = &H0&
    Private Const MF_BITMAP As Short = &H4&
    Private Const MF_OWNERDRAW As Short = &H100&

    Private Const MF_POPUP As Short = &H10&
    Private Const MF_MENUBARBREAK As Short = &H20&
    Private Const MF_MENUBREAK As Short = &H40&

    Private Const MF_UNHILITE As Short = &H0&
    Private Const MF_HILITE As Short = &H80&

    Private Const MF_SYSMENU As Short = &H2000
    Private Const MF_RIGHTJUSTIFY As Integer = &H4000&
    Private Const MF_HELP As Short = &H4000&
    Private Const MF_MOUSESELECT As Short = &H8000S


    Private Const MF_END As Short = &H80


    Private Const MF_BYCOMMAND As Short = &H0&
    Private Const MF_BYPOSITION As Short = &H400&


    Private Const SC_SIZE As Short = &HF000S
    Private Const SC_MOVE As Short = &HF010S
    Private Const SC_CLOSE As Short = &HF060S
    Private Const SC_TASKLIST As Short = &HF130S

    Private Const WM_MENUBASE As Short = &H2000

    'Track Popup flags
    Private Const TPM_LEFTALIGN As Short = &H0
    Private Const TPM_LEFTBUTTON As Short = &H0&
    Private Const TPM_RIGHTBUTTON As Short = &H2&

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Bound to the ANSI entry point, so lpNewItem is marshalled as an ANSI string.
    ''' </summary>
    Private Declare Function AppendMenu Lib "user32" _
                          Alias "AppendMenuA" _
                          (ByVal hMenu As Integer, _
                           ByVal wFlags As Integer, _
                           ByVal wIDNewItem As Integer, _
                           ByVal lpNewItem As String) As Integer

    Private Declare Function DestroyMenu Lib "user32" _
                          (ByVal hMenu As Integer) As Integer

    Private Declare Function SetMenuDefaultItem Lib "user32" _
                          (ByVal hMenu As Integer, _
                           ByVal uItem As Integer, _
                           ByVal fByPos As Integer) As Integer

    Private Declare Function GetCursorPos Lib "user32" _
                           (ByRef lpPoint As POINTAPI) As Integer

    ''' <summary>
    ''' Two overloads let both an Integer handle and the IntPtr from Control.Handle be passed;
    ''' PopupMenu uses the IntPtr one.
    ''' </summary>
    Private Declare Function GetWindowRect Lib "user32" _
                (ByVal hwnd As Integer, _
                          ByRef lpRect As RECT) As Integer

    Private Declare Function GetWindowRect Lib "user32" _
                (ByVal hWnd As IntPtr, _
                          ByRef lpRect As RECT) As Integer

    ''' <summary>
    ''' lprc is declared as Integer so that 0 can be passed where the API takes an optional
    ''' rectangle pointer.
    ''' </summary>
    Private Declare Function TrackPopupMenuBynum Lib "user32" _
                          Alias "TrackPopupMenu" _
                          (ByVal hMenu As Integer, _
                           ByVal wFlags As Integer, _
                           ByVal x As Integer, _
                           ByVal y As Integer, _
                           ByVal nReserved As Integer, _
                           ByVal hwnd As Integer, _
                           ByVal lprc As Integer) As Integer

    Private Declare Function CreatePopupMenu Lib "user32" () As Integer

    ''' <summary>
    ''' An entry whose Text equals this string is rendered as a separator by MakeMenu.
    ''' </summary>
    Public ReadOnly Property mmSeparator() As String
        Get
            Return "-"
        End Get
    End Property
    ''' <summary>
    ''' Reads and writes walk up Parent to the root, so the whole tree shares one counter. Example:
    ''' root AddItem gets ID 1, AddMenu gets ID 2 and returns a child, then child.AddItem reads
    ''' Count 2, gets ID 3 and raises the root counter to 3.
    ''' </summary>
    Public Property Count() As Integer
        Get
            If Parent Is Nothing Then
                Return miCnt
            Else
                Return Parent.Count
            End If
        End Get
        Set(ByVal Value As Integer)
            If Parent Is Nothing Then
                miCnt = Value
            Else
                Parent.Count = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' iID is passed to Collection.Item as a 1-based position in this list, not matched against
    ''' entry IDs; FindID looks entries up by ID.
    ''' </summary>
    Public ReadOnly Default Property Item(ByVal iID As Integer) As MITAREXPopupMenuItem
        Get
            Return DirectCast(mcolItems.Item(iID), MITAREXPopupMenuItem)
        End Get
    End Property

    Public Sub DestroyMenus()
    End Sub
    ''' <summary>
    ''' An ID of 0 means auto-assign Count + 1 from the shared counter. Count is incremented even
    ''' when an explicit ID is given, so later auto IDs still advance with the number of entries in
    ''' the tree.
    ''' </summary>
    Public Sub AddItem(ByVal sText As String, Optional ByVal ID As Integer = 0, Optional ByVal Visible As Boolean = True, Optional ByVal Enabled As Boolean = True, Optional ByVal Checked As Boolean = False)
        Dim oItem As New MITAREXPopupMenuItem
        If ID = 0 Then
            ID = Count + 1
        End If
        With oItem
            .Text = sText
            .ID = ID
            .Visible = Visible
            .Enabled = Enabled
            .Checked = Checked
        End With
        mcolItems.Add(oItem)
        Count += 1
        oItem = Nothing
    End Sub
    ''' <summary>
    ''' Adds a Popup entry linked to a new empty child list and returns that child so the caller can
    ''' fill the submenu; ID handling matches AddItem.
    ''' </summary>
    Public Function AddMenu(ByVal sText As String, Optional ByVal iID As Integer = 0, Optional ByVal bVisible As Boolean = True, Optional ByVal Enabled As Boolean = True, Optional ByVal bChecked As Boolean = False) As MITAREXPopupMenuList
        Dim oItem As New MITAREXPopupMenuItem
        Dim oChild As New MITAREXPopupMenuList

        If iID = 0 Then
            iID = Count + 1
        End If
        With oItem
            .Text = sText
            .ID = iID
            .Visible = bVisible
            .Enabled = Enabled
            .Checked = bChecked
            .Popup = True
            ' Linking the child makes its Count use the root counter, so IDs assigned inside the
            ' submenu continue the tree's sequence.
            oChild.Parent = Me
            .Child = oChild
        End With

        mcolItems.Add(oItem)
        Count += 1
        AddMenu = oChild
        oItem = Nothing
        oChild = Nothing
    End Function
    Public Sub Walk()
    End Sub
    ''' <summary>
    ''' True while a menu from this list is being shown; a PopupMenu call in that time returns -1 at
    ''' once instead of showing another.
    ''' </summary>
    Dim mbPopup As Boolean
    ''' <summary>
    ''' Returns the ID of the chosen entry, or -1 when nothing was picked or a menu is already open.
    ''' iBoldItem bolds the top-level entry with that ID if it is enabled. When oControl is given,
    ''' the menu appears at that control's lower-left corner on screen; otherwise it appears at the
    ''' mouse cursor.
    ''' </summary>
    Public Function PopupMenu(Optional ByVal iBoldItem As Integer = -1, Optional ByVal oControl As Control = Nothing) As Short
        Dim bR As Integer
        Dim objPos As POINTAPI
        Dim rctMe As RECT = Nothing
        Dim X As Integer
        Dim Y As Integer

        PopupMenu = -1
        If mbPopup Then
            PopupMenu = -1
            Exit Function
        End If

        mmnuPopup = New TALBETRAPopupMenuCtl
        mmnuPopup.Focus()

        ' Passing Nothing as the parent item puts this list's entries directly on the strip's top
        ' level.
        MakeMenu(mmnuPopup, mmnuPopup.GetMenu, Nothing, iBoldItem)
        mbPopup = True
        If oControl Is Nothing Then
            bR = GetCursorPos(objPos)
            X = objPos.x
            Y = objPos.y
        Else
            bR = GetWindowRect(oControl.Handle, rctMe)
            X = rctMe.Left
            Y = rctMe.Bottom
        End If
        mmnuPopup.X = X
        mmnuPopup.Y = Y
        Try
            mmnuPopup.ShowPopup()
            ' ShowPopup resets MenuChoice to -1 and only a leaf click sets it; converting to Short
            ' needs the ID within -32768 to 32767.
            PopupMenu = CType(mmnuPopup.MenuChoice, Short)
        Finally
            ' Clears the flag even if ShowPopup or the conversion throws, so later calls are not
            ' locked out.
            mbPopup = False
        End Try
    End Function

    ''' <summary>
    ''' Adds each visible entry of this list to mnuIn's dropdown, or to mnuRoot when mnuIn is
    ''' Nothing, and recurses into Popup entries with the new item as parent. Returns the last item
    ''' added at this level, or Nothing when no entry is visible.
    ''' </summary>
    Public Function MakeMenu(ByRef mnuCtl As TALBETRAPopupMenuCtl, ByVal mnuRoot As ContextMenuStrip, ByVal mnuIn As ToolStripMenuItem, Optional ByVal iBoldItem As Integer = -1) As ToolStripItem
        Dim mnu As ToolStripItem = Nothing
        Dim mnuNew As ToolStripItem
        Dim item As MITAREXPopupMenuItem
        Dim newItemSub As System.Windows.Forms.ToolStripMenuItem

        For Each item In mcolItems
            With item
                ' An invisible entry is skipped together with its whole submenu.
                If .Visible Then
                    If .Popup Then
                        mnu = mnuCtl.AddItem(mnuRoot, mnuIn, .Text)
                        mnu.Tag = item.ID
                        newItemSub = mnu
                        ' iBoldItem is not passed on, so nested levels run with -1 and none of
                        ' their entries is bolded.
                        mnuNew = .Child.MakeMenu(mnuCtl, mnuRoot, newItemSub)
                    Else
                        If .Text = mmSeparator Then
                            ' Adding the text "-" to a ToolStrip item collection creates a
                            ' ToolStripSeparator rather than a menu item.
                            mnu = mnuCtl.AddItem(mnuRoot, mnuIn, "-")
                        Else
                            mnu = mnuCtl.AddItem(mnuRoot, mnuIn, .Text)
                        End If
                    End If
                    ' The ID stored in Tag is what DropDown_ItemClicked reports as MenuChoice.
                    mnu.Tag = item.ID
                    mnu.Enabled = .Enabled
                    ' Only an enabled entry whose ID matches is bolded.
                    If iBoldItem > -1 AndAlso iBoldItem = item.ID Then
                        If mnu.Enabled Then
                            mnu.Font = New Font(mnu.Font, FontStyle.Bold)
                        End If
                    End If
                    ' Separators are not ToolStripMenuItem, so only real menu items take the check
                    ' state.
                    If TypeOf mnu Is ToolStripMenuItem Then
                        Dim menuItem As ToolStripMenuItem = DirectCast(mnu, ToolStripMenuItem)
                        menuItem.Checked = .Checked
                    End If
                End If
            End With
        Next
        MakeMenu = mnu
    End Function

    Public Sub Destroy()
        If miPopup <> 0 Then
            DestroyMenu(miPopup)
        End If
        DestroyMenus()
        ' Once detached, this list's Count falls back to its own counter.
        Parent = Nothing
    End Sub
    Public Sub Refresh()
        If miPopup <> 0 Then
            DestroyMenu(miPopup)
        End If
        miPopup = 0
    End Sub
    ''' <summary>
    ''' Depth-first search in menu order: each entry's own ID is checked before its submenu, and the
    ''' first match wins. Invisible entries are searched too, and the result is Nothing when no
    ''' entry matches. Example: with root entries 1 and 2, where 2 holds 3, FindID(3) passes 1,
    ''' checks 2 itself, then finds 3 in the child.
    ''' </summary>
    Public Function FindID(ByVal iID As Integer) As MITAREXPopupMenuItem
        Dim oItem As MITAREXPopupMenuItem
        Dim oFind As MITAREXPopupMenuItem
        For Each oItem In mcolItems
            If oItem.ID = iID Then
                FindID = oItem
                Exit For
            Else
                If oItem.Popup Then
                    oFind = oItem.Child.FindID(iID)
                    If Not oFind Is Nothing Then
                        FindID = oFind
                        Exit For
                    End If
                End If
            End If
        Next
        oItem = Nothing
        oFind = Nothing
    End Function
    ''' <summary>
    ''' Layout matches the Win32 POINT and RECT structures that GetCursorPos and GetWindowRect fill
    ''' ByRef in screen coordinates.
    ''' </summary>
    Public Structure POINTAPI
        Dim x As Integer
        Dim y As Integer
    End Structure
    Public Structure RECT
        Dim Left As Integer
        Dim Top As Integer
        Dim Right As Integer
        Dim Bottom As Integer
    End Structure
End Class
