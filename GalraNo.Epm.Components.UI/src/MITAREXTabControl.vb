' Wraps an Infragistics UltraTabControl (mTabControl) in a container that offers a
' TabControl-style API over MITAREXTabPage children. Pages added through TabPages or Controls go
' into the base control collection, where ControlAdded creates one UltraTab per page. Outside the
' designer, each page is detached and held in mhshTabPages until its tab is selected. The
' SelectedTabChanging handler moves the incoming page into its Ultra page and pushes the outgoing
' one off-screen. SelectedTabChanged then raises Switch with the old and new indices, using a
' queue shared by all instances, and starts a timer that focuses the new page's first control.
' EndInit must run after the pages are added, because it shrinks the Ultra pages by the header
' space and places the detached pages.
Imports System.ComponentModel

<System.ComponentModel.Designer(GetType(MITAREXTabControlDesigner))> _
Public Class MITAREXTabControl
    Inherits MITAREXReleaserControl
    Implements System.ComponentModel.ISupportInitialize

    ''' <summary>
    ''' Shared by every instance of this control. Each entry belongs to one control through moTab,
    ''' so a handler acts only on entries whose moTab equals Me. SelectedTabChanging adds an entry
    ''' with Nothing args at runtime. SelectedTabChanged or tmrFireTabSwitchTick removes it, and the
    ''' Processing path also removes it.
    ''' </summary>
    Private Shared galFireTabSwitch As New System.Collections.Generic.List(Of TabSwitchEvents)


    ''' <summary>
    ''' Argument passed to Switch. newTab and oldTab are UltraTab indices. The constructor takes the
    ''' new index before the old one, which is the reverse of the field order, so callers must pass
    ''' (new, old, cancel).
    ''' </summary>
    Public Class TabSwitchEventArgs
        Public oldTab As Integer
        Public newTab As Integer
        Public cancel As Boolean

        Sub New(ByVal iNewTab As Integer, ByVal iOldTab As Integer, ByVal bCancel As Boolean)
            newTab = iNewTab
            oldTab = iOldTab
            cancel = bCancel
        End Sub
    End Class

    ''' <summary>
    ''' One pending switch in the shared queue. moTab is the owning control and is compared with
    ''' Equals, not by type. moArgs stays Nothing for entries queued by SelectedTabChanging.
    ''' </summary>
    Private Class TabSwitchEvents
        Public moTab As Object
        Public moArgs As TabSwitchEventArgs = Nothing

        Sub New(ByVal oTab As Object, ByVal oArgs As TabSwitchEventArgs)
            moTab = oTab
            moArgs = oArgs
        End Sub
    End Class

    ''' <summary>
    ''' Signature of the Switch event. The sender is the MITAREXTabControl whose selection changed.
    ''' </summary>
    Public Delegate Sub TabSwitchDel(ByVal sender As Object, ByVal eventArgs As TabSwitchEventArgs)

    ''' <summary>
    ''' A page list that also pushes each added page into the owner's base control collection, which
    ''' is what creates the UltraTab. The Controls and TabPages properties both return this same
    ''' instance. List position and UltraTab index match only because both are appended in the same
    ''' order.
    ''' </summary>
    <Serializable()> Public Class MITAREXTabPageColl
        Inherits Generic.List(Of MITAREXTabPage)

        Public mtc As MITAREXTabControl

        ''' <summary>
        ''' Controls that are not MITAREXTabPage are ignored without an error. The steps are
        ''' ordered: the base collection add fires ControlAdded and creates the tab, then the page
        ''' is listed, then TCParent is set.
        ''' </summary>
        Overloads Sub Add(ByVal tp As Control)
            If TypeOf tp Is MITAREXTabPage Then
                mtc.InternalControls.Add(tp)
                MyBase.Add(CType(tp, MITAREXTabPage))
                CType(tp, MITAREXTabPage).TCParent = mtc
            End If
        End Sub

        Overloads Sub Add(ByVal tp As MITAREXTabPage)
            If TypeOf tp Is MITAREXTabPage Then
                mtc.InternalControls.Add(tp)
                MyBase.Add(tp)
                CType(tp, MITAREXTabPage).TCParent = mtc
            End If
        End Sub

        ''' <summary>
        ''' Removes the UltraTab at the same index before the list entry. This relies on list
        ''' positions and tab indices still lining up, and an out-of-range index throws from the tab
        ''' collection first.
        ''' </summary>
        Public Shadows Sub RemoveAt(ByVal iTab As Integer)
            mtc.mTabControl.Tabs.RemoveAt(iTab)
            MyBase.RemoveAt(iTab)
        End Sub


        ''' <summary>
        ''' The owning control is required, because every Add and RemoveAt goes through mtc.
        ''' </summary>
        Sub New(ByVal tc As MITAREXTabControl)
            MyBase.New()
            mtc = tc
        End Sub
    End Class

    ''' <summary>
    ''' UltraTabControl subclass whose only addition is installing MainDrawFilter when it is
    ''' constructed.
    ''' </summary>
    Public Class MITAREXTabControlBase
        Inherits Infragistics.Win.UltraWinTabControl.UltraTabControl
        Sub New()
            MyBase.New()
            Me.DrawFilter = New MainDrawFilter
        End Sub

    End Class

    ''' <summary>
    ''' Creation filter attached to the tab strip by the outer constructor. It reads the owner's
    ''' MultiRow flag and changes nothing unless multi-row mode is on.
    ''' </summary>
    Public Class NGCreationFilter
        Implements Infragistics.Win.IUIElementCreationFilter
        Private miTab As MITAREXTabControl = Nothing

        Private Const ExpansionIndicatorSize As Integer = 15

        ''' <summary>
        ''' The body is empty, so it returns False and the library creates child elements as usual.
        ''' All adjustments happen afterwards, in AfterCreateChildElements.
        ''' </summary>
        Public Function BeforeCreateChildElements(ByVal parent As Infragistics.Win.UIElement) As Boolean Implements Infragistics.Win.IUIElementCreationFilter.BeforeCreateChildElements

        End Function

        ' GOAL: Change the scroll buttons location. Calculates the the thickenss increament based on
        '       the number of rows currently displayed minus one. Then translate that value asending.
        '       If multirow tabs become not visible then the left scroll buttons will be moved back until
        '       our tab heading labels are visible again.
        Public Sub AfterCreateChildElements(ByVal parent As Infragistics.Win.UIElement) Implements Infragistics.Win.IUIElementCreationFilter.AfterCreateChildElements
            ' Single-row layouts are left exactly as the library built them.
            If Not miTab.MultiRow Then Return
            Dim oTabRow As Infragistics.Win.UltraWinTabs.TabRowUIElement
            Dim oTab As Infragistics.Win.UltraWinTabControl.UltraTab
            Dim oEl As Infragistics.Win.UIElement
            Dim i As Integer
            Dim iTotalThickness As Integer
            Dim iRowWidth As Integer
            Dim r As Rectangle
            Dim oTabEl As Infragistics.Win.UltraWinTabs.TabItemUIElement
            Dim oTab2 As Infragistics.Win.UltraWinTabControl.UltraTab

            ' A row starting at or left of x = 0 is moved right by 5 pixels for each row above the
            ' first. For example, a row whose first tab is on row 3 moves 10 pixels right while
            ' keeping its width, so stacked rows appear staggered.
            If TypeOf parent Is Infragistics.Win.UltraWinTabs.TabRowUIElement Then
                oTabRow = parent
                If oTabRow.Rect.X <= 0 Then
                    oTab = oTabRow.FirstDisplayedTabItem
                    oTabRow.Rect = New Rectangle(oTabRow.Rect.Left + ((oTab.RowNumber - 1) * 5), oTabRow.Rect.Top, oTabRow.Rect.Width, oTabRow.Rect.Height)
                End If

                For Each oEl In oTabRow.ChildElements

                Next
            End If

            ' Item pass. The first time an unselected tab is laid out, its rectangle is cached in
            ' Tag, and later passes measure against that cached width. Tag is only written while
            ' it is Nothing, so the first cached value stays the reference.
            If TypeOf parent Is Infragistics.Win.UltraWinTabs.TabItemUIElement Then
                oTabEl = parent
                oTab = oTabEl.TabItem
                iTotalThickness = 0
                iRowWidth = 0

                If Not oTab.Selected AndAlso oTab.Tag Is Nothing Then
                    oTab.Tag = oTabEl.Rect
                End If

                If oTab.Selected Then
                    r = oTabEl.Rect
                Else
                    r = CType(oTab.Tag, Rectangle)
                End If

                ' Uses floating division, and the result is rounded into the Integer. A TabsPerRow
                ' of 0 makes the result infinite or NaN, and the conversion then throws
                ' OverflowException.
                iRowWidth = oTabEl.Parent.Rect.Width / oTab.TabControl.TabsPerRow
                ' Per-tab shrink amount, based on the number of rows. With 4 rows and 3 tabs per
                ' row this is (3*7)/3 = 7. A tab whose offset from the row start is two cached
                ' widths gets i = 7*2 = 14, so it moves 14 pixels left and loses 7 pixels of
                ' width.
                iTotalThickness = ((oTabEl.TabManager.TabRowCount - 1) * 7) / oTab.TabControl.TabsPerRow
                i = iTotalThickness * CInt((oTabEl.Rect.X - oTabEl.Parent.Rect.X) / r.Width)
                ' Adjusts a tab only when it is selected or its width still equals the cached
                ' width, so an unselected tab already narrowed in an earlier pass is not narrowed
                ' again. The text element is given the same rectangle as the tab.
                If oTab.Selected OrElse oTabEl.Rect.Width = r.Width Then
                    oTabEl.Rect = New Rectangle(oTabEl.Rect.Left - i, oTabEl.Rect.Top, oTabEl.Rect.Width - iTotalThickness, oTabEl.Rect.Height)
                    oTabEl.TextElement.Rect = oTabEl.Rect
                End If
            End If

        End Sub

        Public Sub New(ByVal iTab As MITAREXTabControl)
            MyBase.New()
            miTab = iTab
        End Sub


    End Class


    ''' <summary>
    ''' Draw filter installed by MITAREXTabControlBase. It outlines tab buttons in gray and draws
    ''' vertical separators in the header area.
    ''' </summary>
    Protected Class MainDrawFilter
        Implements Infragistics.Win.IUIElementDrawFilter
        ''' <summary>
        ''' A selected tab button gets gray top and bottom lines and returns True, so the library's
        ''' own foreground drawing is skipped. An unselected button gets a gray outline and returns
        ''' False, so default drawing continues on top. When drawing the last tab, it also draws a
        ''' vertical line from the bottom-left of the parent's last child button down to the
        ''' control's height.
        ''' </summary>
        Public Function DrawElement(ByVal drawPhase As Infragistics.Win.DrawPhase, ByRef drawParams As Infragistics.Win.UIElementDrawParams) As Boolean Implements Infragistics.Win.IUIElementDrawFilter.DrawElement
            Dim oTab As Infragistics.Win.UltraWinTabControl.UltraTab
            Dim iTabX As Integer
            Dim bRet As Boolean
            If drawPhase = Infragistics.Win.DrawPhase.BeforeDrawForeground Then

                If TypeOf drawParams.Element Is Infragistics.Win.UltraWinTabs.TabItemButtonUIElement Then
                    oTab = CType(CType(drawParams.Element, Infragistics.Win.UltraWinTabs.TabItemButtonUIElement).TabItem, Infragistics.Win.UltraWinTabControl.UltraTab)

                    If oTab.Selected Then
                        drawParams.Graphics.DrawLine(Pens.Gray, drawParams.Element.ClipRect.Left, drawParams.Element.ClipRect.Top, drawParams.Element.ClipRect.Right, drawParams.Element.ClipRect.Top)
                        drawParams.Graphics.DrawLine(Pens.Gray, drawParams.Element.ClipRect.Left, drawParams.Element.ClipRect.Bottom, drawParams.Element.ClipRect.Right, drawParams.Element.ClipRect.Bottom)

                        bRet = True
                    Else
                        drawParams.Graphics.DrawRectangle(Pens.Gray, drawParams.Element.ClipRect)
                        bRet = False
                    End If

                    Dim oButton As Infragistics.Win.UltraWinTabs.TabItemButtonUIElement = CType(drawParams.Element.Parent.ChildElements(drawParams.Element.Parent.ChildElements.Count - 1), Infragistics.Win.UltraWinTabs.TabItemButtonUIElement)
                    iTabX = 1
                    If oTab.Index = oTab.TabControl.Tabs.Count - 1 Then
                        drawParams.Graphics.DrawLine(Pens.Gray, oButton.ClipRect.Left, oButton.ClipRect.Bottom, oButton.ClipRect.Left, oTab.TabControl.Height)
                    End If

                    Return bRet
                End If

                ' Only when the header area has more than one child: for each child with content,
                ' a gray vertical line runs from the right edge of its first child (minus 1 pixel)
                ' to the bottom of the header's clip area. Returning True skips the default
                ' foreground.
                If TypeOf drawParams.Element Is Infragistics.Win.UltraWinTabControl.TabHeaderAreaUIElement Then
                    Dim oEl As Infragistics.Win.UltraWinTabControl.TabHeaderAreaUIElement = CType(drawParams.Element, Infragistics.Win.UltraWinTabControl.TabHeaderAreaUIElement)

                    If oEl.ChildElements.Count > 1 Then
                        Dim r As Rectangle = drawParams.Element.Rect

                        For i As Int32 = 0 To oEl.ChildElements.Count - 1
                            If oEl.ChildElements(i).ChildElements.Count > 0 Then
                                Dim r1 As Rectangle = oEl.ChildElements(i).ChildElements(0).Rect
                                drawParams.Graphics.DrawLine(Pens.Gray, r1.Right - 1, r1.Bottom, r1.Right - 1, drawParams.Element.ClipRect.Bottom)
                            End If
                        Next
                        Return True
                    End If
                End If

            End If

            ' Every element is reported as handled in AfterDrawElement. Other phases and element
            ' types fall through to False.
            If drawPhase = Infragistics.Win.DrawPhase.AfterDrawElement Then
                Return True
            End If

            Return False
        End Function

        ''' <summary>
        ''' Declares the two phases that DrawElement handles. The library calls DrawElement only for
        ''' these.
        ''' </summary>
        Public Function GetPhasesToFilter(ByRef drawParams As Infragistics.Win.UIElementDrawParams) As Infragistics.Win.DrawPhase Implements Infragistics.Win.IUIElementDrawFilter.GetPhasesToFilter
            Return Infragistics.Win.DrawPhase.AfterDrawElement Or Infragistics.Win.DrawPhase.BeforeDrawForeground
        End Function

    End Class


    Private mfntOrig As System.Drawing.Font
    ''' <summary>
    ''' True when the hosting process is named devenv. Nearly every handler branches on it, and at
    ''' runtime pages are detached and swapped in, while in the designer they stay attached.
    ''' </summary>
    Private mbInDesigner As Boolean = False

    ''' <summary>
    ''' InitializeComponent must run first, because it creates mTabControl, which every later line
    ''' configures. SetTabColors has no tabs to colour at this point. The creation filter is given
    ''' Me so that it can read MultiRow.
    ''' </summary>
    Public Sub New()
        mbInDesigner = Process.GetCurrentProcess().ProcessName.Equals("devenv")

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Added through the base collection because the public Controls property is shadowed.
        ' ControlAdded fires for this add but ignores it, because the control is not a
        ' MITAREXTabPage.
        Me.InternalControls.Add(mTabControl)

        AsTab.MaxVisibleTabRows = 9
        AsTab.TabLayoutStyle = CType(2, Infragistics.Win.UltraWinTabs.TabLayoutStyle)
        AsTab.ViewStyle = CType(2, Infragistics.Win.UltraWinTabControl.ViewStyle)
        AsTab.Style = CType(1, Infragistics.Win.UltraWinTabControl.UltraTabControlStyle)

        SetTabColors()

        AsTab.NavigationStyle = CType(2, Infragistics.Win.UltraWinTabControl.NavigationStyle)
        AsTab.CreationFilter = New NGCreationFilter(Me)
        Me.TabStop = True

        ' Lets the container itself take focus, which the Enter handler and the focus timer depend
        ' on.
        Me.SetStyle(ControlStyles.Selectable, True)
    End Sub

    Private miAlign As Integer
    Private mbShowTabButton As Boolean

    Private mbFlatMode As Boolean = False

    Private malignment As TabAlignment = TabAlignment.Top

    Private mstrTabControlText As String
    ''' <summary>
    ''' Initial tabs per row. SetMultiRowView divides the control width by this value.
    ''' </summary>
    Private miTabsPerPage As Integer = 3
    Private mbMultiRow As Boolean = False

    Public Event MouseMoveEvent As EventHandler
    Public Event ClickEvent As EventHandler
    Public Event SelectedIndexChanged As EventHandler

    ''' <summary>
    ''' Raised from SelectedTabChanged, or from tmrFireTabSwitchTick for a queued entry owned by
    ''' this control.
    ''' </summary>
    Public Event Switch As TabSwitchDel

    ''' <summary>
    ''' Keys are the Ultra page controls and values are the detached MITAREXTabPage instances. Filled
    ''' only outside the designer.
    ''' </summary>
    Private mhshTabPages As New Hashtable
    ''' <summary>
    ''' Index of the tab shown before the current change, or -1 before the first selection. While it
    ''' is negative, both selection handlers only record the current index and exit, so no Switch is
    ''' raised.
    ''' </summary>
    Private miLastTab As Integer = -1

    Private miTabWidth, miTabHeight As Integer

    Private mbIgnoreEvent As Boolean = False


    ''' <summary>
    ''' The single page list that Controls and TabPages both return.
    ''' </summary>
    Private mcollTP As MITAREXTabPageColl = New MITAREXTabPageColl(Me)


    ''' <summary>
    ''' While True, SelectedTabChanged drops this control's queued entry and exits without raising
    ''' Switch or updating miLastTab.
    ''' </summary>
    Private mbProcessing As Boolean = False
    ''' <summary>
    ''' One-shot timer. Its tick raises Switch for the head of the shared queue only if this control
    ''' owns that entry; otherwise it re-enables itself to check again later.
    ''' </summary>
    Friend WithEvents tmrFireTabSwitch As System.Windows.Forms.Timer = New System.Windows.Forms.Timer
    ''' <summary>
    ''' Last entry this control queued, kept so the Processing path can remove exactly that entry.
    ''' </summary>
    Private moTabEventArgs As TabSwitchEvents = Nothing
    ''' <summary>
    ''' One-shot timer started after a runtime switch, so that focus moves to the new page after the
    ''' selection handlers have finished.
    ''' </summary>
    Private WithEvents mtmrSetFirstControlFocus As Timer = New Timer
    ''' <summary>
    ''' Result field written by the recursive GetFirstControlFromChildren search.
    ''' </summary>
    Private moRetFirstControl As Control = Nothing


    ''' <summary>
    ''' False from BeginInit until the end of EndInit. It is exposed through CanSize.
    ''' </summary>
    Private mbCanSize As Boolean = False

    ''' <summary>
    ''' Set True by MouseDown and False by Enter and shift-focus. When the focus timer ticks with
    ''' this True, it does nothing, so a mouse click on the strip does not move focus into the page.
    ''' </summary>
    Private mbTakeFocus As Boolean = False
    ''' <summary>
    ''' Set by a Shift-held GotFocus. It makes the focus timer send focus backwards out of this
    ''' control instead of into the page.
    ''' </summary>
    Private mbMoveBack As Boolean = False
    ''' <summary>
    ''' True while the focus timer moves focus. It stops the GotFocus that this causes from arming
    ''' the timer again.
    ''' </summary>
    Private mbProcessingFocus As Boolean = False
    Private mbDoNotFocusFirstControl As Boolean


    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property ImageList() As System.Windows.Forms.ImageList
        Get
            Return Nothing
        End Get
        Set(ByVal Value As System.Windows.Forms.ImageList)

        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property Align() As Integer
        Get
            Return miAlign
        End Get
        Set(ByVal Value As Integer)
            miAlign = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter resets the button style on every assignment. True switches to one tab per row
    ''' with a different layout and style. Both branches hide the tab list button.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property ShowTabButton() As Boolean
        Get
            Return mbShowTabButton
        End Get
        Set(ByVal Value As Boolean)
            mbShowTabButton = Value
            AsTab.TabButtonStyle = CType(0, Infragistics.Win.UIElementButtonStyle)
            If Value Then
                AsTab.ShowTabListButton = Infragistics.Win.DefaultableBoolean.False
                AsTab.TabLayoutStyle = CType(5, Infragistics.Win.UltraWinTabs.TabLayoutStyle)
                AsTab.Style = CType(8, Infragistics.Win.UltraWinTabControl.UltraTabControlStyle)
                AsTab.TabsPerRow = 1
            Else
                AsTab.ShowTabListButton = Infragistics.Win.DefaultableBoolean.False
            End If
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property ItemSize() As System.Drawing.Size
        Get

        End Get
        Set(ByVal Value As System.Drawing.Size)

        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property MultiLine() As Boolean
        Get

        End Get
        Set(ByVal Value As Boolean)
            If Value Then

            Else
                AsTab.TabLayoutStyle = CType(2, Infragistics.Win.UltraWinTabs.TabLayoutStyle)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hit-tests in mTabControl coordinates and ignores points that are not over a tab. It selects
    ''' through CurrTab, so hidden tabs are not selected and the designer page clearing still
    ''' applies.
    ''' </summary>
    Public Sub SetTabForPos(ByVal x As Integer, ByVal y As Integer)
        Dim oTab As Infragistics.Win.UltraWinTabControl.UltraTab
        oTab = mTabControl.TabFromPoint(New Point(x, y))
        If Not oTab Is Nothing Then
            CurrTab = oTab.Index
        End If
    End Sub

    ''' <summary>
    ''' Shorthand for mTabControl. Both names refer to the same object throughout the class.
    ''' </summary>
    Private ReadOnly Property AsTab() As Infragistics.Win.UltraWinTabControl.UltraTabControl
        Get
            Return Me.mTabControl
        End Get
    End Property

    ''' <summary>
    ''' Only True changes styling; setting False leaves the current styles in place. While flat mode
    ''' is on, SetTabColors and SetViewStyle do nothing and TabsPerPage skips its default styling.
    ''' AsTab and mTabControl are the same object, so the second Style assignment is the one that
    ''' remains.
    ''' </summary>
    Public Property FlatMode() As Boolean
        Get
            Return mbFlatMode
        End Get
        Set(ByVal Value As Boolean)
            mbFlatMode = Value
            If Value Then
                AsTab.ViewStyle = CType(3, Infragistics.Win.UltraWinTabControl.ViewStyle)
                AsTab.Style = CType(0, Infragistics.Win.UltraWinTabControl.UltraTabControlStyle)
                mTabControl.Style = CType(5, Infragistics.Win.UltraWinTabControl.UltraTabControlStyle)
                mTabControl.TabButtonStyle = CType(5, Infragistics.Win.UIElementButtonStyle)
                mTabControl.UseAppStyling = False
                mTabControl.UseFlatMode = Infragistics.Win.DefaultableBoolean.True

            End If
        End Set
    End Property

    ''' <summary>
    ''' Copies the name and size into the Ultra appearance as well, and ControlAdded copies them
    ''' into each new tab. A Nothing value fails at Value.Name after the base font has already been
    ''' assigned.
    ''' </summary>
    Public Overloads Property Font() As System.Drawing.Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal Value As System.Drawing.Font)
            MyBase.Font = Value
            AsTab.Font = Value
            With AsTab.Appearance.FontData
                .Name = Value.Name
                .SizeInPoints = Value.SizeInPoints
            End With
        End Set
    End Property


    ''' <summary>
    ''' Right also sets a 40-pixel minimum width and a 22-pixel tab height, which the VisibleChanged
    ''' handler later overrides to 20. Left falls into the Else branch, so it is shown the same way
    ''' as Bottom.
    ''' </summary>
    Public Property Alignment() As System.Windows.Forms.TabAlignment
        Get
            Return malignment
        End Get
        Set(ByVal Value As System.Windows.Forms.TabAlignment)
            malignment = Value
            If Value = System.Windows.Forms.TabAlignment.Top Then
                AsTab.TabOrientation = Infragistics.Win.UltraWinTabs.TabOrientation.TopLeft
            ElseIf Value = System.Windows.Forms.TabAlignment.Right Then
                AsTab.TabOrientation = Infragistics.Win.UltraWinTabs.TabOrientation.RightTop
                AsTab.MinTabWidth = 40
                AsTab.TabSize = New System.Drawing.Size(0, 22)
            Else
                AsTab.TabOrientation = Infragistics.Win.UltraWinTabs.TabOrientation.BottomLeft
            End If

        End Set
    End Property

    ''' <summary>
    ''' Reapplies the non-flat view and multi-row selection style, then the colours. It is called
    ''' from SetMultiRowView.
    ''' </summary>
    Private Sub SetViewStyle()
        If Not FlatMode Then
            AsTab.ViewStyle = CType(2, Infragistics.Win.UltraWinTabControl.ViewStyle)
            AsTab.MultiRowSelectionStyle = CType(1, Infragistics.Win.UltraWinTabs.MultiRowSelectionStyle)
            SetTabColors()
        End If
    End Sub

    ''' <summary>
    ''' Writes the same colours to every existing tab. The tab-list button settings are written
    ''' inside the loop, so with no tabs they are left untouched. It runs again after each page is
    ''' added.
    ''' </summary>
    Private Sub SetTabColors()
        If FlatMode Then Exit Sub
        Dim oTab As Infragistics.Win.UltraWinTabControl.UltraTab

        For Each oTab In Me.AsTab.Tabs
            oTab.Appearance.BackColor = Color.FromKnownColor(KnownColor.Control)
            oTab.Appearance.BackColor2 = Color.FromKnownColor(KnownColor.Control)
            oTab.Appearance.BorderColor = Color.Black
            AsTab.TabListButtonAppearance.BackColor = oTab.Appearance.BackColor
            AsTab.TabListButtonAppearance.BackColor2 = oTab.Appearance.BackColor2
            AsTab.ShowTabListButton = Infragistics.Win.DefaultableBoolean.False
        Next
    End Sub

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        mbCanSize = False
    End Sub

    ''' <summary>
    ''' On Error Resume Next skips any failing statement and continues, so mbCanSize still becomes
    ''' True. The header space is taken from the last tab's row number. For example, row 2 with a
    ''' tab height of 20 and padding of 3 gives iTotal = 46, so in a top or bottom layout every page
    ''' loses 52 pixels of height and 4 of width.
    ''' </summary>
    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        ' Resume layout changes that get paused during initialization.
        On Error Resume Next
        Me.ResumeLayout()

        If AsTab.Tabs.Count <= 0 Then
            mbCanSize = True
            Exit Sub
        End If

        ' Assumes the last tab sits on the highest row.
        Dim iNumRows As Integer = AsTab.Tabs(AsTab.Tabs.Count - 1).RowNumber

        Dim iTotal As Integer

        iTotal = iNumRows * (AsTab.TabSize.Height + AsTab.TabPadding.Height)

        Dim oTab As Infragistics.Win.UltraWinTabControl.UltraTab
        Dim oTabSort As Infragistics.Win.UltraWinTabControl.UltraTab
        Dim oTabKeys As Infragistics.Win.UltraWinTabControl.UltraTab
        Dim oCurr As Infragistics.Win.UltraWinTabControl.UltraTabPageControl

        ' Headers above or below the pages use vertical space, so the height shrinks.
        If mTabControl.TabOrientation = Infragistics.Win.UltraWinTabs.TabOrientation.TopLeft OrElse _
           mTabControl.TabOrientation = Infragistics.Win.UltraWinTabs.TabOrientation.TopRight OrElse _
           mTabControl.TabOrientation = Infragistics.Win.UltraWinTabs.TabOrientation.BottomLeft OrElse _
           mTabControl.TabOrientation = Infragistics.Win.UltraWinTabs.TabOrientation.BottomRight Then

            For Each oTab In Me.AsTab.Tabs
                oCurr = oTab.TabPage
                oCurr.Height -= iTotal
                oCurr.Height -= 6
                oCurr.Width -= 4
            Next
        Else
            ' Side headers use horizontal space instead. In the designer the same amounts are
            ' added rather than subtracted.
            If mbInDesigner Then
                For Each oTabSort In AsTab.Tabs
                    oCurr = oTabSort.TabPage
                    oCurr.Width += iTotal
                    oCurr.Width += 6
                    oCurr.Height += 4
                Next
            Else
                For Each oTabKeys In AsTab.Tabs
                    oCurr = oTabKeys.TabPage
                    oCurr.Width -= iTotal
                    oCurr.Width -= 6
                    oCurr.Height -= 4
                Next
            End If
        End If

        ' Sizes each detached page to its Ultra page. In the designer, every page is inserted and
        ' docked. At runtime, only the active tab's page is inserted and docked; the others keep
        ' their layout suspended and sit at Left -9999 until SelectedTabChanging attaches them.
        Dim oTabPage As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Dim e As System.Collections.IEnumerator = mhshTabPages.Keys.GetEnumerator

        While e.MoveNext                ' Enumerate elements.
            oTabPage = e.Current

            mhshTabPages(oTabPage).SuspendLayout()
            mhshTabPages(oTabPage).Dock = DockStyle.None
            mhshTabPages(oTabPage).Size = oTabPage.Size
            If mbInDesigner Then Me.TopLevelControl.Controls.Add(mhshTabPages(oTabPage))
            If mbInDesigner OrElse (Not AsTab.ActiveTab Is Nothing AndAlso AsTab.ActiveTab.TabPage.Equals(oTabPage)) Then
                oTabPage.Controls.Add(mhshTabPages(oTabPage))
                mhshTabPages(oTabPage).Dock = DockStyle.Fill
                mhshTabPages(oTabPage).ResumeLayout()
            Else
                mhshTabPages(oTabPage).Left = -9999
            End If
        End While

        ' The Keys enumerator is disposed only when it supports IDisposable.
        If TypeOf e Is IDisposable Then
            TryCast(e, IDisposable).Dispose()
        End If
        mbCanSize = True
    End Sub

    ''' <summary>
    ''' These index setters address UltraTabs directly, so an out-of-range index throws from the tab
    ''' collection.
    ''' </summary>
    Public Sub set_TabVisible(ByVal iTab As Integer, ByVal bVisible As Boolean)
        AsTab.Tabs(iTab).Visible = bVisible
    End Sub

    Public Sub set_TabEnabled(ByVal iTab As Integer, ByVal bEnabled As Boolean)
        AsTab.Tabs(iTab).Enabled = bEnabled
    End Sub

    Default Public Property IsTabEnabled(ByVal iTab As Integer) As Boolean
        Get
            Return True
        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property

    Public Sub set_TabCaption(ByVal iTab As Integer, ByVal sCaption As String)
        AsTab.Tabs(iTab).Text = sCaption
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property TabCount() As Integer
        Get
            Return AsTab.Tabs.Count
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property UseVisualStyleBackColor() As Boolean

        Get

        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property



    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property SelectedIndex() As Integer
        Get
            If AsTab.SelectedTab IsNot Nothing Then
                Return AsTab.SelectedTab.Index
            Else
                Return -1
            End If
        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property

    ''' <summary>
    ''' The real child collection, reachable only here because Controls is shadowed.
    ''' </summary>
    Protected ReadOnly Property InternalControls() As Control.ControlCollection
        Get
            Return MyBase.Controls
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Controls() As MITAREXTabPageColl
        Get
            Return mcollTP
        End Get
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property TabPages() As MITAREXTabPageColl
        Get
            Return mcollTP
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overloads Property Text() As String
        Get
            mstrTabControlText = String.Empty

            Dim oTab As Infragistics.Win.UltraWinTabControl.UltraTab

            For Each oTab In Me.AsTab.Tabs
                If mstrTabControlText.Length > 0 Then mstrTabControlText &= "|"
                mstrTabControlText &= oTab.Text
            Next
            Return mstrTabControlText
        End Get
        Set(ByVal Value As String)
            mstrTabControlText = Value
            Dim vArray() As String = Value.Split(New Char() {"|"c})
            Dim oTab As Infragistics.Win.UltraWinTabControl.UltraTab
            For Each oTab In Me.AsTab.Tabs
                oTab.Visible = Array.IndexOf(vArray, oTab.Text) > -1
                oTab = Nothing
            Next
        End Set
    End Property


    ''' <summary>
    ''' The value is stored even when it is 0 or negative. A positive value sets TabsPerRow, and
    ''' then outside multi-row and flat mode TabsPerRow is widened to the page count so every tab
    ''' fits on one row. For example, 3 with 5 pages ends at 5. A non-positive value only changes
    ''' the layout style.
    ''' </summary>
    Public Property TabsPerPage() As Integer
        Get
            Return miTabsPerPage
        End Get
        Set(ByVal Value As Integer)
            miTabsPerPage = Value
            If Value > 0 Then
                If Value > 0 Then
                    miTabsPerPage = Value
                    AsTab.TabsPerRow = Value
                End If
                If MultiRow Then
                    SetMultiRowView()
                Else
                    'If not flat mode we need to make sure to display all tabs.
                    If Not FlatMode Then
                        If TabPages.Count <> 0 Then
                            AsTab.TabsPerRow = TabPages.Count
                        End If
                        AsTab.TabLayoutStyle = CType(2, Infragistics.Win.UltraWinTabs.TabLayoutStyle)
                        AsTab.ViewStyle = CType(2, Infragistics.Win.UltraWinTabControl.ViewStyle)
                        AsTab.Style = CType(1, Infragistics.Win.UltraWinTabControl.UltraTabControlStyle)
                        SetTabColors()
                    End If
                End If
            Else
                AsTab.TabLayoutStyle = CType(3, Infragistics.Win.UltraWinTabs.TabLayoutStyle)
            End If
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property SizeMode() As System.Windows.Forms.TabSizeMode
        Get

        End Get
        Set(ByVal Value As System.Windows.Forms.TabSizeMode)

        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property NumTabs() As Integer
        Get
            Return AsTab.Tabs.Count
        End Get
    End Property

    Public Property MinTabWidth() As Integer
        Get
            Return AsTab.MinTabWidth
        End Get
        Set(ByVal Value As Integer)
            AsTab.MinTabWidth = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting False only stores the flag. The multi-row layout already applied stays until other
    ''' properties change it.
    ''' </summary>
    Public Property MultiRow() As Boolean
        Get
            Return mbMultiRow
        End Get
        Set(ByVal Value As Boolean)
            mbMultiRow = Value
            If Value Then
                SetMultiRowView()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Applies only when tabs are oriented TopLeft. The minimum tab width is the control width
    ''' divided by TabsPerPage, so 600 pixels with 3 per page gives 200. A TabsPerPage of 0 makes
    ''' the Integer conversion throw OverflowException.
    ''' </summary>
    Private Sub SetMultiRowView()
        If AsTab.TabOrientation = Infragistics.Win.UltraWinTabs.TabOrientation.TopLeft Then
            SetViewStyle()
            AsTab.TabLayoutStyle = CType(9, Infragistics.Win.UltraWinTabs.TabLayoutStyle)
            AsTab.MaxVisibleTabRows = 9
            Dim iW As Integer = AsTab.Width / TabsPerPage
            AsTab.MinTabWidth = iW
            AsTab.TabHeaderAreaAppearance.BorderColor = Color.Black
        End If
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property TabHeight() As Integer
        Get
            Return AsTab.TabSize.Height
        End Get
        Set(ByVal Value As Integer)
            AsTab.TabSize = New Size(AsTab.TabSize.Width, Value)
        End Set
    End Property
    ''' <summary>
    ''' Values 5 to 9 all map to the same library style, and values outside 0 to 9 leave the layout
    ''' unchanged.
    ''' </summary>
    Public WriteOnly Property TabLayoutStyle() As Integer
        Set(ByVal Value As Integer)
            Select Case Value
                Case 0 'clipped...
                    AsTab.TabLayoutStyle = CType(0, Infragistics.Win.UltraWinTabs.TabLayoutStyle)
                Case 1 'compressed...
                    AsTab.TabLayoutStyle = CType(1, Infragistics.Win.UltraWinTabs.TabLayoutStyle)
                Case 2 'fixed...
                    AsTab.TabLayoutStyle = CType(2, Infragistics.Win.UltraWinTabs.TabLayoutStyle)
                Case 3 'fit...
                    AsTab.TabLayoutStyle = CType(3, Infragistics.Win.UltraWinTabs.TabLayoutStyle)
                Case 4 'fixed...
                    AsTab.TabLayoutStyle = CType(4, Infragistics.Win.UltraWinTabs.TabLayoutStyle)
                Case 5 'multi-row fixed...
                    AsTab.TabLayoutStyle = CType(5, Infragistics.Win.UltraWinTabs.TabLayoutStyle)
                Case 6 'multi-row compressed...
                    AsTab.TabLayoutStyle = CType(5, Infragistics.Win.UltraWinTabs.TabLayoutStyle)
                Case 7 'multi-row fit...
                    AsTab.TabLayoutStyle = CType(5, Infragistics.Win.UltraWinTabs.TabLayoutStyle)
                Case 8 'multi-row fixed...
                    AsTab.TabLayoutStyle = CType(5, Infragistics.Win.UltraWinTabs.TabLayoutStyle)
                Case 9
                    AsTab.TabLayoutStyle = CType(5, Infragistics.Win.UltraWinTabs.TabLayoutStyle)
            End Select

        End Set
    End Property

    ''' <summary>
    ''' The getter has a side effect: if the selected tab reports a negative index, the first tab
    ''' gets selected. The setter ignores out-of-range indices and hidden tabs. Clearing every Ultra
    ''' page in the designer leaves them empty, so the selection handlers put the matching TabPages
    ''' entry back.
    ''' </summary>
    Public Property CurrTab() As Integer
        Get
            If AsTab.SelectedTab Is Nothing Then Return -1
            If AsTab.SelectedTab.Index < 0 AndAlso AsTab.Tabs.Count > 0 Then
                AsTab.Tabs(0).Selected = True
            End If
            If Not AsTab.SelectedTab Is Nothing Then
                Return AsTab.SelectedTab.Index
            Else
                Return -1
            End If
        End Get
        Set(ByVal Value As Integer)
            If Value > -1 AndAlso AsTab.Tabs.Count > Value Then

                'Clear tab contents if ever a tab is selected.
                If mbInDesigner Then
                    Dim oTab As Infragistics.Win.UltraWinTabControl.UltraTab
                    For Each oTab In AsTab.Tabs
                        If Not oTab.TabPage Is Nothing Then
                            oTab.TabPage.Controls.Clear()
                            oTab = Nothing
                        End If
                    Next

                End If

                If Not AsTab.Tabs(Value) Is Nothing AndAlso AsTab.Tabs(Value).Visible Then
                    AsTab.Tabs(Value).Selected = True
                End If
            End If
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property FirstTab() As Integer
        Get
            Return 0
        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property


    ''' <summary>
    ''' Indexes UltraTabs directly and stores the image on the tab's appearance. The getter casts it
    ''' back to an Image.
    ''' </summary>
    Public Property TabPicture(ByVal iTab As Integer) As System.Drawing.Image
        Get
            Return CType(AsTab.Tabs(iTab).Appearance.Image, System.Drawing.Image)
        End Get
        Set(ByVal Value As System.Drawing.Image)
            AsTab.Tabs(iTab).Appearance.Image = Value
        End Set
    End Property

    ''' <summary>
    ''' Fires for every control added through InternalControls, including mTabControl, but only
    ''' MITAREXTabPage adds create a tab. The collection's Add calls InternalControls.Add first, so
    ''' this runs before the page is in TabPages and before TCParent is set.
    ''' </summary>
    Private Sub MITAREXTabControl_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles MyBase.ControlAdded
        Try
            If TypeOf e.Control Is MITAREXTabPage Then
                ' The page's Name becomes the tab key and its Text the caption.
                Dim oTab As Infragistics.Win.UltraWinTabControl.UltraTab = AsTab.Tabs.Add(e.Control.Name, e.Control.Text)
                With oTab.Appearance.FontData
                    .Name = Font.Name
                    .SizeInPoints = Font.SizeInPoints
                End With
                ' IsLoading is held True only while the Ultra page is assigned to the page.
                CType(e.Control, MITAREXTabPage).IsLoading = True
                CType(e.Control, MITAREXTabPage).TabPage = oTab.TabPage
                If FlatMode Then
                    oTab.Appearance.BorderColor = Color.Black
                End If
                ' Provisional size only; EndInit resizes each page later.
                oTab.TabPage.Size = New System.Drawing.Size(100, 100)

                ' At runtime the page leaves the control tree and is stored under its Ultra page,
                ' to be inserted again on selection. The caption is assigned again after the page
                ' is detached.
                If Not mbInDesigner Then
                    mhshTabPages(oTab.TabPage) = e.Control
                    e.Control.Parent = Nothing
                    oTab.Text = e.Control.Text
                End If
                CType(e.Control, MITAREXTabPage).IsLoading = False


                ' Recolours all tabs so the new tab matches the others.
                SetTabColors()

                If MultiRow Then
                    AsTab.Refresh()
                End If

            End If
        Catch
            Throw
        End Try
    End Sub

    Public Property Processing() As Boolean
        Get
            Return mbProcessing
        End Get
        Set(ByVal Value As Boolean)
            mbProcessing = Value
        End Set
    End Property

    Private Sub tmrFireTabSwitchTick(ByVal sender As Object, ByVal args As EventArgs) Handles tmrFireTabSwitch.Tick
        ' The timer is disabled first, so each tick handles at most one entry. When another
        ' control's entry is at the head of the queue, this timer keeps re-arming until that entry
        ' is removed.
        tmrFireTabSwitch.Enabled = False
        If galFireTabSwitch.Count > 0 Then
            If galFireTabSwitch(0).moTab.Equals(Me) Then
                RaiseEvent Switch(Me, galFireTabSwitch(0).moArgs)
                galFireTabSwitch.RemoveAt(0)
                moTabEventArgs = Nothing
            Else
                tmrFireTabSwitch.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Three paths. With no selection yet, it records the incoming index, so the first Switch
    ''' reports the same tab as old and new. On the first change after that, it records the current
    ''' index and exits, loading the designer page if it is empty. At runtime, it queues an entry
    ''' and swaps the page contents. Exceptions are swallowed, but Finally still runs.
    ''' </summary>
    Private Sub mTabControl_SelectedTabChanging(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinTabControl.SelectedTabChangingEventArgs) Handles mTabControl.SelectedTabChanging
        Try

            If AsTab.SelectedTab Is Nothing Then
                miLastTab = e.Tab.Index
            Else
                'Needed to add this code to load shared controls when first loaded.
                If miLastTab < 0 Then
                    miLastTab = AsTab.SelectedTab.Index
                    If mbInDesigner AndAlso e.Tab.TabPage.Controls.Count <= 0 Then
                        e.Tab.TabPage.Controls.Add(Me.TabPages(e.Tab.Index))
                        e.Tab.Text = TabPages(e.Tab.Index).Text
                        TabPages(e.Tab.Index).Dock = DockStyle.Fill
                    End If
                    Exit Sub
                End If

                If Not mbInDesigner Then
                    moTabEventArgs = New TabSwitchEvents(Me, Nothing)
                    galFireTabSwitch.Add(moTabEventArgs)
                    If Not e.Tab Is Nothing Then

                        ' Attaches the stored page for the incoming tab and resumes the layout
                        ' suspended in EndInit.
                        e.Tab.TabPage.Controls.Add(mhshTabPages(e.Tab.TabPage))
                        mhshTabPages(e.Tab.TabPage).Dock = DockStyle.Fill
                        mhshTabPages(e.Tab.TabPage).ResumeLayout()

                        'Move the previous tab's contents out of the window.
                        With AsTab.Tabs(miLastTab).TabPage.Controls(0)
                            .Dock = DockStyle.None
                            .Left = -9999
                        End With

                    End If
                End If
            End If
        Catch
        Finally
            ' Passes the top-level window handle to Utilities.LockWindowUpdateSafe. The Finally
            ' block of SelectedTabChanged later passes 0 to Utilities.LockWindowUpdate.
            If Not Me.TopLevelControl Is Nothing Then
                Utilities.LockWindowUpdateSafe(Me.TopLevelControl.Handle.ToInt32)
            End If


        End Try

    End Sub


    ''' <summary>
    ''' The outer Try only supplies the Finally block, while the inner Try swallows exceptions, so
    ''' the new page's first control is shown again and the update lock is released even on an early
    ''' Exit Sub. At runtime it removes this control's first queued entry and raises Switch once,
    ''' then arms the focus timer. In the designer it raises Switch without arming the timer.
    ''' </summary>
    Private Sub mTabControl_SelectedTabChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTabControl.SelectedTabChangedEventArgs) Handles mTabControl.SelectedTabChanged
        Try
            Dim args As TabSwitchEventArgs
            Dim i As Integer
        Try
            If AsTab.SelectedTab Is Nothing Then
                Exit Sub
            Else
                If mbProcessing Then
                    ' moTabEventArgs may already be Nothing here, in which case Remove finds
                    ' nothing and the queue is unchanged.
                    galFireTabSwitch.Remove(moTabEventArgs)
                    moTabEventArgs = Nothing
                    Exit Sub
                End If

                'Needed to add this code to load shared controls when first loaded.
                If miLastTab < 0 Then
                    miLastTab = AsTab.SelectedTab.Index
                    If mbInDesigner AndAlso e.Tab.TabPage.Controls.Count <= 0 Then
                        e.Tab.TabPage.Controls.Add(Me.TabPages(e.Tab.Index))
                        e.Tab.Text = TabPages(e.Tab.Index).Text
                        TabPages(e.Tab.Index).Dock = DockStyle.Fill
                    End If
                    Exit Sub
                End If

                If mbInDesigner AndAlso e.Tab.TabPage.Controls.Count <= 0 Then
                    e.Tab.TabPage.Controls.Add(Me.TabPages(e.Tab.Index))
                    e.Tab.Text = TabPages(e.Tab.Index).Text
                    TabPages(e.Tab.Index).Dock = DockStyle.Fill
                End If
                ' Going from tab 1 to tab 3 gives newTab 3 and oldTab 1. miLastTab then becomes 3
                ' for the next change.
                args = New TabSwitchEventArgs(AsTab.SelectedTab.Index, miLastTab, False)
                miLastTab = AsTab.SelectedTab.Index

                ' The new page's first control is hidden while Switch handlers run, and the
                ' Finally block shows it again.
                If Not e.Tab.TabPage Is Nothing AndAlso e.Tab.TabPage.Controls.Count > 0 Then
                    e.Tab.TabPage.Controls.Item(0).Visible = False
                End If

                If Not mbInDesigner AndAlso galFireTabSwitch.Count > 0 Then

                    Dim bRaised As Boolean = False
                    For i = 0 To galFireTabSwitch.Count - 1

                        If galFireTabSwitch(i).moTab.Equals(Me) Then

                            galFireTabSwitch.RemoveAt(i)
                            bRaised = True
                            RaiseEvent Switch(Me, args)

                            Exit For
                        End If
                    Next
                    ' Raises Switch even when no queued entry belonged to this control, so
                    ' listeners are notified exactly once either way.
                    If Not bRaised Then RaiseEvent Switch(Me, args)

                    ' A 1 ms one-shot interval defers focusing until queued messages have been
                    ' processed.
                    mtmrSetFirstControlFocus.Interval = 1
                    mtmrSetFirstControlFocus.Enabled = True
                Else
                    RaiseEvent Switch(Me, args)
                End If
            End If
        Catch ex As Exception

        End Try
        Finally
            If Not e.Tab Is Nothing AndAlso Not e.Tab.TabPage Is Nothing AndAlso e.Tab.TabPage.Controls.Count > 0 Then
                e.Tab.TabPage.Controls.Item(0).Visible = True
            End If

            'Turn lock window update off.
            Utilities.LockWindowUpdate(0)

        End Try

    End Sub

    ''' <summary>
    ''' Returns the visible, tab-stoppable descendant with the lowest TabIndex, or Nothing if there
    ''' is none. TabIndex values are compared across different parents, and on a tie the first
    ''' control found wins.
    ''' </summary>
    Private Function GetFirstControl(ByVal oTabPage As MITAREXTabPage) As Control
        Dim oCtl As Control
        moRetFirstControl = Nothing

        For Each oCtl In oTabPage.Controls
            GetFirstControlFromChildren(moRetFirstControl, oCtl)
        Next

        Return moRetFirstControl
    End Function

    ''' <summary>
    ''' Split containers, MITAREXTabControl, MITAREXTabControlBase and any type whose full name
    ''' contains "infragistics" (any case) are never chosen, but their children are still searched.
    ''' The result accumulates in moRetFirstControl; oRet is only passed down the recursion.
    ''' </summary>
    Private Sub GetFirstControlFromChildren(ByVal oRet As Control, ByVal oCtl As Control)
        Dim oFirstControl As Control = oRet

        If Not TypeOf oCtl Is SplitContainer AndAlso _
                    Not TypeOf oCtl Is MITAREXTabControl AndAlso _
                    Not TypeOf oCtl Is MITAREXTabControl.MITAREXTabControlBase AndAlso _
                    oCtl.GetType.FullName.ToLower.IndexOf("infragistics") < 0 AndAlso _
                    oCtl.Visible AndAlso oCtl.TabStop Then
            If moRetFirstControl Is Nothing OrElse moRetFirstControl.TabIndex > oCtl.TabIndex Then
                moRetFirstControl = oCtl
            End If
        End If
        Dim oSubCtl As Control
        For Each oSubCtl In oCtl.Controls
            GetFirstControlFromChildren(oRet, oSubCtl)
        Next


    End Sub

    Private Sub mTabControl_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mTabControl.VisibleChanged
        'Can jump to a tab before controls added...Not good...
        On Error Resume Next

        ' Runs the CurrTab setter again for the current index when its Ultra page holds no
        ' controls. With no selection, Tabs(-1) fails and On Error Resume Next skips the
        ' statement.
        If AsTab.Tabs(CurrTab).TabPage.Controls.Count <= 0 Then
            CurrTab = CurrTab
        End If
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property CanSize() As Boolean
        Get
            Return mbCanSize
        End Get
    End Property

    Private Sub mTabControl_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles mTabControl.GotFocus
        ' When Shift is held, for example on a Shift+Tab that lands on the strip, it arms a
        ' backward focus move. It does nothing while a focus move is running or already pending.
        If My.Computer.Keyboard.ShiftKeyDown AndAlso Not mbProcessingFocus AndAlso Not mtmrFocus.Enabled Then
            mbMoveBack = True
            mbTakeFocus = False
            mtmrFocus.Enabled = True
        End If
    End Sub

    Private Sub mTabControl_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles mTabControl.MouseDown
        'Keep focus from being set if someone clicks on lower portion of tab control
        mbTakeFocus = True
    End Sub

    Private Sub mTabControl_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles mTabControl.MouseUp
    End Sub

    ''' <summary>
    ''' One-shot. It does nothing when a mouse down set mbTakeFocus. For a backward move, it takes
    ''' the previous control before this one in the form's tab order. Otherwise, only while the
    ''' strip itself has focus, it takes the control after the selected page's first child. Hidden
    ''' controls are skipped by walking the form's tab order in the same direction.
    ''' </summary>
    Private Sub mtmrFocus_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtmrFocus.Tick
        'Disable timer.
        mtmrFocus.Enabled = False
        Dim bfwd As Boolean
        Dim oCtl As Control
        Dim bProcessed As Boolean = False

        Dim oFirstControl As Control

        mbProcessingFocus = True

        Try
            If Not mbTakeFocus Then
                oFirstControl = Nothing
                mbTakeFocus = False
                bfwd = False
                If mbMoveBack Then
                    mbMoveBack = False
                    If Not TopLevelControl Is Nothing Then
                        oCtl = TopLevelControl.GetNextControl(Me, bfwd)
                    End If
                Else
                    'Focus should return to last control visited
                    If Not Me.AsTab.Focused Then Return
                    'Find first control on current active tab
                    If Not Me.AsTab.SelectedTab Is Nothing Then
                        bfwd = True

                        oCtl = AsTab.SelectedTab.TabPage.GetNextControl(AsTab.SelectedTab.TabPage.Controls(0), bfwd)
                    Else
                        Exit Sub
                    End If
                End If

                If Not oCtl Is Nothing Then

                    ' Walks the form's tab order from the candidate until it finds a visible
                    ' control. Reaching the end of the order gives up without moving focus.
                    While Not oCtl.Visible
                        oCtl = TopLevelControl.GetNextControl(oCtl, bfwd)
                        If oCtl Is Nothing Then Exit Sub
                    End While
                    oCtl.Focus()
                End If
            End If
        Finally
            ' Also runs after the early Return and Exit Sub, so GotFocus can arm the timer again.
            mbProcessingFocus = False
        End Try

    End Sub

    Private Sub MITAREXTabControl_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        ' At runtime, entering the control arms the focus timer. A MouseDown handled before the
        ' tick sets mbTakeFocus and cancels the move.
        If Not mbInDesigner Then
            mbTakeFocus = False
            mtmrFocus.Enabled = True
        End If
    End Sub

    Private Sub MITAREXTabControl_TabStopChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.TabStopChanged
        ' Any attempt to clear TabStop is undone. The repeated change event then finds the value
        ' already True.
        Me.TabStop = True
    End Sub

    Private Sub MITAREXTabControl_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        ' Tabs aligned to the right get a 20-pixel height each time the control becomes visible.
        ' Invalidate followed by Refresh repaints the control immediately.
        If Me.Visible Then
            If Alignment = TabAlignment.Right Then
                AsTab.TabSize = New System.Drawing.Size(0, 20)
            End If

            Me.Invalidate()

            Me.Refresh()

        End If
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property DoNotFocusFirstControl() As Boolean
        Get
            Return mbDoNotFocusFirstControl
        End Get
        Set(ByVal Value As Boolean)
            mbDoNotFocusFirstControl = Value
        End Set
    End Property

    ''' <summary>
    ''' One-shot, armed by SelectedTabChanged at runtime. It looks up the TabPages entry at the
    ''' selected UltraTab index, so list and tab indices must match. On Error Resume Next keeps a
    ''' missing selection or page from raising errors out of the tick.
    ''' </summary>
    Private Sub mtmrSetFirstControlFocus_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtmrSetFirstControlFocus.Tick
        Dim oCurrControl As Control

        On Error Resume Next
        mtmrSetFirstControlFocus.Enabled = False

        If AsTab.SelectedTab.Index > -1 AndAlso Not Me.TabPages(AsTab.SelectedTab.Index) Is Nothing AndAlso Me.TabPages(AsTab.SelectedTab.Index).Controls.Count > 0 Then
            oCurrControl = Me.GetFirstControl(Me.TabPages(AsTab.SelectedTab.Index))
            If Not oCurrControl Is Nothing Then
                Me.TabPages(AsTab.SelectedTab.Index).Focus()
                If Not mbDoNotFocusFirstControl Then
                    oCurrControl.Focus()
                End If
            End If
        End If
    End Sub

    Public Sub RemoveTab(ByVal index As Integer)

    End Sub


End Class
