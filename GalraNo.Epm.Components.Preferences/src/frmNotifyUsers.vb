' Lets the user pick one notification workgroup for the practice chosen in a combo, and writes
' that group's name and id back to the form that opened it. On load, practices fill the combo and
' the current one is selected. PopulateAvailList then builds a tree of that practice's workgroups,
' and LoadLstMembers preloads any group that was passed in. Buttons, double-clicks and drops move
' groups between the tree and the members list. The members list holds at most one group, because
' adding is refused once it has an entry. mbDirty records edits, and cmdOK_Click and the closing
' prompt both rely on it.
#Region "Imports"
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Images

#End Region 

''' <summary>
''' Set GroupID, GroupName, Flag and Caller before calling Go, because the Load handler reads them
''' when the dialog first shows.
''' </summary>
Friend Class frmNotifyUsers
    Inherits Epm.Base.NGEPMBaseForm

#Region "Private Constants"
    ''' <summary>
    ''' These select which tab-separated field GetItemValue returns from a tree item's data string:
    ''' field 1 is the workgroup id and field 2 is the member type.
    ''' </summary>
    Private Const ngIDPosition As Short = 1
    Private Const ngMemberType As Short = 2
    ''' <summary>
    ''' Tag stored after the tab in every tree item's data string, including the root's.
    ''' </summary>
    Private Const ngGroupMember As String = "GROUP"
#End Region 

#Region "Private Fields"
    ''' <summary>
    ''' Shared query description, rebuilt with New before each query and set to Nothing on each
    ''' method's exit path.
    ''' </summary>
    Private mobjTrans As New MITAREXTransType
    Private miNumCols As Short
    ''' <summary>
    ''' Output of each DBLoadArray call, indexed (column, row) from 1, with the column and row
    ''' counts in miNumCols and mlNumRows. Every query overwrites it.
    ''' </summary>
    Private masSQLData(,) As String
    Private mlNumRows As Integer

    ''' <summary>
    ''' True once the user changes the practice or the members list. cmdOK_Click writes back only
    ''' when it is set, and FormClosing prompts only when it is set.
    ''' </summary>
    Private mbDirty As Boolean
    ''' <summary>
    ''' Set during the Load handler so that practice-combo events raised while the form fills are
    ''' ignored.
    ''' </summary>
    Private mbLoading As Boolean

    ''' <summary>
    ''' Group passed in by the caller and preloaded into the members list by LoadLstMembers, if a
    ''' name was given.
    ''' </summary>
    Private GrpID As Integer
    Private GrpName As String
    ''' <summary>
    ''' Held as Object so that cmdOK_Click can reach the caller's txtGroupToNotify through late
    ''' binding, which Option Strict Off allows.
    ''' </summary>
    Private mfrmCaller As Object
    Private mclstAddress As New MITAREXListBox
    Private mclstMembers As New MITAREXListBox
    ''' <summary>
    ''' 1x1 placeholders that FormUseObjects sets up with real images before the list boxes and the
    ''' tree use them.
    ''' </summary>
    Private pDrag As Image = New Bitmap(1, 1)
    Private pNoDrag As Image = New Bitmap(1, 1)
    Private pUser As Image = New Bitmap(1, 1)
    Private pHat As Image = New Bitmap(1, 1)
    ''' <summary>
    ''' When True, LoadNotifyList disables the practice combo, locking the dialog to the current
    ''' practice.
    ''' </summary>
    Private bFlag As Boolean = False
#End Region 

#Region "Class Interface to Public Properties and Methods"
    ''' <summary>
    ''' Write-only, like GroupName and Flag: these values are consumed only while the form loads.
    ''' </summary>
    Public WriteOnly Property GroupID() As Integer
        Set(ByVal Value As Integer)
            GrpID = Value
        End Set
    End Property

    Public WriteOnly Property GroupName() As String
        Set(ByVal Value As String)
            GrpName = Value
        End Set
    End Property

    Public WriteOnly Property Flag As Boolean
        Set(ByVal Value As Boolean)
            bFlag = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter accepts any Form, but cmdOK_Click needs it to expose txtGroupToNotify.
    ''' </summary>
    Public Property Caller() As System.Windows.Forms.Form
        Get
            Caller = mfrmCaller
        End Get
        Set(ByVal Value As System.Windows.Forms.Form)
            mfrmCaller = Value
        End Set
    End Property
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Rebuilds the tree for one practice. It has a single "Groups" root at level 0, with one child
    ''' for each workgroup in that enterprise and practice whose delete_ind is 'N', sorted by name.
    ''' </summary>
    Private Sub PopulateAvailList(sPracticeID As String)
        On Error GoTo ErrHandler

        ' An empty practice id returns before Clear, so the current tree stays as it is.
        If sPracticeID = vbNullString Then Exit Sub

        Dim iCounter As Integer
        Dim iTotalCounter As Int16
        Dim iParent As Integer
        Dim i As Short
        Dim sItemData As String

        With mclstAddress
            ' Clearing first makes a practice switch replace the tree instead of appending to it.
            .Clear()
            mobjTrans = New MITAREXTransType
            iParent = .AddTreeItem("Groups", 0, 0)
            ' The root's data starts with a tab, so it has no id text; AddNotificationMembers
            ' skips items with an empty id.
            sItemData = vbTab + ngGroupMember
            .ItemDataString(iParent) = sItemData
            .ItemLevel(iParent) = 0
            .CellPicture(iParent, 0) = pHat

            With mobjTrans
                .Init()
                .Trans = "select"
                .Table = "task_workgroup_mstr twm"
                .Columns = "workgroup_id, workgroup_name "
                ' Single quotes in the ids are doubled so that each value stays inside its SQL
                ' string literal.
                .Where = "where twm.enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "'" &
                        " and twm.practice_id = '" & Replace(sPracticeID, "'", "''") & "'" &
                        " and delete_ind = 'N'"
                .OrderBy = "order by workgroup_name"
            End With

            'Retrieve data from DB
            iTotalCounter = gcMisc.Process( _
                            gcOdbc.DBLoadArray(mobjTrans, masSQLData, miNumCols, mlNumRows))
            ' Column 1 of each result row is workgroup_id and column 2 is workgroup_name, matching
            ' the Columns list above. With no rows, only the root is shown.
            For i = 1 To mlNumRows
                iCounter = .AddTreeItem(Trim(masSQLData(2, i)), iParent, 1)
                ' For example, id 42 gives the data string "42", a tab, then "GROUP".
                sItemData = Trim(masSQLData(1, i)) & vbTab & ngGroupMember
                .ItemDataString(iCounter) = sItemData
                .CellPicture(iCounter, 0) = pHat
            Next i
        End With

ErrHandler_Exit:
        ' Also reached after an error, so the query object is released on both paths.
        mobjTrans = Nothing
        Exit Sub

ErrHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "PopulateAvailList")
        GoTo ErrHandler_Exit

    End Sub

    Private Sub SetupListBoxes()
        ' Replaces the instances created in the field declarations with the designer's controls,
        ' so all later calls act on what is on screen.
        mclstMembers = lstMembers
        With mclstMembers
            .MMMisc = gcMisc
            .MMODBC = gcOdbc

            .Columns = 2
            ' Column 0 has zero width, hiding the workgroup id. Column 1 shows the name, and
            ' cmdOK_Click reads both columns.
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 7
            .SetHeader()
            .RecalcHorizontalExtent()
            .AutoRespond = False
            .ColHeaderAppearance = ListBoxHeaderAppearance.HDR_Flat
        End With

        mclstAddress = lstAddress
        With mclstAddress
            .MMMisc = gcMisc
            .MMODBC = gcOdbc

            .Columns = 1
            .ColumnWidth(0) = 7
            .SetHeader()
            .RecalcHorizontalExtent()
            .AutoRespond = False
            .ColHeaderAppearance = ListBoxHeaderAppearance.HDR_Flat
            .TreeLineStyle = ListboxTreeLineStyle.TREE_LINE_OS
            .MultiBand = True
        End With
        ' pDrag must already hold its image, so FormUseObjects has to run before this method.
        lstAddress.DragIcon = pDrag
        lstMembers.DragIcon = pDrag
    End Sub

    ''' <summary>
    ''' Sets up the button images and the four drag and tree images; the Load handler calls it
    ''' before SetupListBoxes for that reason.
    ''' </summary>
    Private Sub FormUseObjects()
        With gcMisc
            Call MITAREXImages.SetupCommandButton(cmdCancel, "")
            Call MITAREXImages.SetupCommandButton(cmdOK, "")
            Call MITAREXImages.SetupCommandButton(cmdAddMembers, "RIGHT")
            Call MITAREXImages.SetupCommandButton(cmdDeleteMembers, "LEFT")
            Call MITAREXImages.SetupCommandButton(cmdMenu, "Menu")
            Call MITAREXImages.SetupImage(pDrag, "DRAG")
            Call MITAREXImages.SetupImage(pNoDrag, "NODRAG")
            Call MITAREXImages.SetupImage(pUser, "PATNAME")
            Call MITAREXImages.SetupImage(pHat, "HAT")
            Call MITAREXImages.SetupImage(imgForm, "AddressBook")
        End With
    End Sub

    Private Sub SetTabOrder()
        SetToTopTabIndex(cboPractice)
        SetToTopTabIndex(lstAddress)
        SetToTopTabIndex(lstMembers)
        SetToTopTabIndex(cmdOK)
        SetToTopTabIndex(cmdCancel)
    End Sub

    ''' <summary>
    ''' Removes every selected entry from the members list and marks the form dirty. With nothing
    ''' selected it returns without changes.
    ''' </summary>
    Private Sub RemoveNotifyMembers()
        On Error GoTo ErrHandler

        Dim lCounter As Short

        With mclstMembers
            If .SelectCount < 1 Then
                Exit Sub
            End If

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            ' Walking backwards keeps the indexes of items not yet visited valid. For example,
            ' with items 0 to 2 and items 0 and 2 selected, item 2 is removed first, then item 0.
            For lCounter = .ListCount - 1 To 0 Step -1
                If .Selected(lCounter) Then
                    'Remove from this list box
                    .RemoveItem(lCounter)
                End If
            Next lCounter
            If mclstMembers.ListCount > 0 Then
                .ListIndex = 0
            End If

            ' Clearing the list this way leads cmdOK_Click to blank the caller's group fields.
            mbDirty = True

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End With

ErrHandler_Exit:
        Exit Sub

ErrHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "RemoveNotifyMembers")
        GoTo ErrHandler_Exit
    End Sub

    ''' <summary>
    ''' Copies the selected workgroup from the tree into the members list. Each selected item's id
    ''' is looked up again in the current practice, and the returned id and name rows are added as
    ''' "id", tab, "name".
    ''' </summary>
    Private Sub AddNotificationMembers()

        On Error GoTo ErrHandler

        Dim bAddThis As Boolean
        Dim i As Short
        Dim iCol As Short
        Dim iRows As Short
        Dim j As Short

        With mclstAddress
            If .SelectCount < 1 Then Exit Sub
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            iRows = CShort(.ListCount)
            ' The members list holds one group at most: if it already has an entry nothing is
            ' added, and the loop stops once the first selected group's rows are in.
            If mclstMembers.ListCount > 0 Then Exit Sub
            For i = 0 To iRows - 1
                If mclstMembers.ListCount > 0 Then Exit For
                bAddThis = True
                If .Selected(i) Then
                    ' Items with no id, such as the Groups root, are skipped.
                    If GetItemValue(ngIDPosition, i) <> vbNullString Then
                        mobjTrans = New MITAREXTransType
                        With mobjTrans
                            .Init()
                            .Trans = "select"
                            .Table = "task_workgroup_mstr twm"
                            .Columns = "twm.workgroup_id,twm.workgroup_name "
                            ' The practice comes from column 1 of the combo's current row, the
                            ' same value that PopulateAvailList used to build the tree.
                            .Where = "where twm.enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "'" &
                                    " and twm.practice_id = '" & Replace(gcMisc.MMGetCurrentComboValue(cboPractice, 1, cboPractice.ListIndex), "'", "''") & "'" &
                                    " and twm.workgroup_id = '" & Replace(GetItemValue(ngIDPosition, i), "'", "''") & "'"
                        End With

                        'Retrieve data from DB
                        iCol = gcMisc.Process( _
                               gcOdbc.DBLoadArray(mobjTrans, masSQLData, miNumCols, mlNumRows))
                        For j = 1 To mlNumRows
                            bAddThis = True
                            ' iCol is reused here as a row index. A row whose id already matches
                            ' column 0 of a member is not added again.
                            For iCol = 0 To mclstMembers.ListCount - 1
                                If mclstMembers.TextMatrix(iCol, 0) = Trim(masSQLData(1, j)) Then
                                    bAddThis = False
                                    Exit For
                                End If
                            Next iCol
                            If bAddThis Then
                                ' The id goes in the hidden column 0 and the name in column 1, the
                                ' layout that cmdOK_Click reads.
                                mclstMembers.AddItem((Trim(masSQLData(1, j)) & vbTab & Trim(masSQLData(2, j))))
                            End If
                        Next j
                    End If
                End If
            Next i
            If mclstMembers.ListCount > 0 Then
                mclstMembers.ListIndex = 0
            End If
            ' Set even when no row was added, such as when only the root was selected.
            mbDirty = True

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End With

ErrHandler_Exit:
        mobjTrans = Nothing
        Exit Sub

ErrHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "AddNotificationMembers")
        GoTo ErrHandler_Exit

    End Sub

    ''' <summary>
    ''' Reads field iPos of a tree item's tab-separated data string, using gcMisc.StringParse. For
    ''' any other iPos it returns Nothing.
    ''' </summary>
    Private Function GetItemValue(ByVal iPos As Short, ByVal iIndex As Short) As String
        Dim sTmp As String = Nothing
        Dim sTmp2 As String = mclstAddress.ItemDataString(iIndex)

        Select Case iPos
            Case ngIDPosition
                sTmp = gcMisc.StringParse(sTmp2, vbTab)
            Case ngMemberType
                ' For the member type, everything up to and including the first tab is dropped
                ' first; for example, "42", tab, "GROUP" becomes "GROUP" before parsing.
                sTmp2 = Mid(sTmp2, InStr(sTmp2, vbTab) + 1)
                sTmp = gcMisc.StringParse(sTmp2, vbTab)
        End Select
        GetItemValue = sTmp
    End Function

    ''' <summary>
    ''' Fills the practice combo with practice names and ids, selects the current practice, then
    ''' builds its tree and preloads the passed-in group.
    ''' </summary>
    Private Sub LoadNotifyList()

        On Error GoTo ErrHandler

        Dim iPractice As Short

        mobjTrans = New MITAREXTransType
        With mobjTrans
            .Init()
            .Trans = "Select"
            .Table = "practice pm"
            .Columns = "pm.practice_name, pm.practice_id"
            .Where = "Where (pm.delete_ind IS NULL or pm.delete_ind <> 'Y')" & _
                     " and pm.enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "'"
            .OrderBy = "order by practice_name"
            .FormatCol(0) = CType(10000, TransTypeFormat)
        End With

        iPractice = gcMisc.Process(gcOdbc.DBTransMulti(cboPractice, mobjTrans, miNumCols, mlNumRows))
        ' The combo is disabled only after it is filled, so it still shows the selected practice.
        If bFlag Then
            cboPractice.Enabled = False
        End If
        ' Matches gcMisc.PracticeID against column 1 (practice_id) to choose the starting row.
        gcMisc.ComboFindString(cboPractice, gcMisc.PracticeID, 1)
        ' With no practices, neither the tree nor the preloaded member is set up.
        If cboPractice.ListCount = 0 Then Exit Sub
        Call PopulateAvailList(gcMisc.MMGetCurrentComboValue(cboPractice, 1, cboPractice.ListIndex))
        ' Runs after the tree is built and while mbLoading is set; the Load handler then clears
        ' mbDirty, so this preload does not count as a change.
        LoadLstMembers()

ErrHandler_Exit:
        mobjTrans = Nothing
        Exit Sub

ErrHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "LoadNotifyList")
        GoTo ErrHandler_Exit

    End Sub
#End Region 

#Region " Public Methods"
    ''' <summary>
    ''' Shows the dialog modally; the caller's fields are updated only if OK is accepted.
    ''' </summary>
    Public Sub Go()
        Me.ShowDialog()
    End Sub
#End Region 

#Region "Status Control Workaround"
    ''' <summary>
    ''' Change, CloseUp and Leave all route here, so each one rebuilds the tree and marks the form
    ''' dirty, even when the practice is unchanged.
    ''' </summary>
    Private Sub cboPractice_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPractice.Change
        Call cboPractice_ClickEvent(cboPractice, New System.EventArgs())
    End Sub

    Private Sub cboPractice_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPractice.ClickEvent
        ' Skips the selection changes made by DBTransMulti and ComboFindString while the form
        ' loads.
        If mbLoading Then Exit Sub

        Call PopulateAvailList(gcMisc.MMGetCurrentComboValue(cboPractice, 1, cboPractice.ListIndex))
        If Not mbLoading Then
            mbDirty = True
        End If
    End Sub
    Private Sub cboPractice_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPractice.CloseUp
        Call cboPractice_ClickEvent(cboPractice, New System.EventArgs())
    End Sub
    Private Sub cboPractice_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPractice.Leave
        Call cboPractice_ClickEvent(cboPractice, New System.EventArgs())
    End Sub


#End Region

#Region "Commands"
    Private Sub cmdAddMembers_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddMembers.ClickEvent
        Call AddNotificationMembers()
    End Sub
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
    Private Sub cmdDeleteMembers_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDeleteMembers.ClickEvent
        Call RemoveNotifyMembers()
    End Sub
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click


        ' With no changes, the dialog closes without touching the caller.
        If Not mbDirty Then
            'Do not save
            Call cmdCancel_Click(cmdCancel, New System.EventArgs())
            Exit Sub
        End If
        ' The name from column 1 goes to the caller's text and the id from column 0 goes to its
        ' tag. An empty list clears both.
        If mclstMembers.ListCount > 0 Then
            mfrmCaller.txtGroupToNotify.text = mclstMembers.TextMatrix(0, 1)
            mfrmCaller.txtGroupToNotify.tag = mclstMembers.TextMatrix(0, 0)
        Else
            mfrmCaller.txtGroupToNotify.text = vbNullString
            mfrmCaller.txtGroupToNotify.tag = vbNullString
        End If
        ' Cleared before Close so that the FormClosing this triggers does not ask to save again.
        mbDirty = False
        Me.Close()
    End Sub
#End Region

#Region "Form"
    Private Sub frmNotifyUsers_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cancel is kept in a local variable and copied back in Finally, so every exit path,
        ' including the Exit Sub branches, still applies it.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As CloseReason = eventArgs.CloseReason
        Dim iMsg As Short
        Try

            If mbDirty Then
                iMsg = gcMisc.ShowMessageBox("Do you want to save your changes?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question Or MsgBoxStyle.AbortRetryIgnore, "")
                Select Case iMsg
                    Case MsgBoxResult.Cancel
                        Cancel = True
                        Exit Sub

                    Case MsgBoxResult.No
                        Exit Sub

                    Case Else
                        ' Saves through cmdOK_Click. If mbDirty is still set afterwards, the save
                        ' did not complete and the close is cancelled.
                        Call cmdOK_Click(cmdOK, New System.EventArgs())
                        If mbDirty Then Cancel = True

                End Select
            End If

        Catch ex As Exception
            Throw ex
        Finally
            eventArgs.Cancel = Cancel
        End Try

    End Sub

    Private Sub frmNotifyUsers_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load


        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        gcMisc.SetFormDefaults(Me)
        Call SetTabOrder()
        ' Set before the controls fill, so combo events raised during LoadNotifyList are ignored.
        mbLoading = True
        Call FormUseObjects()
        Call SetupListBoxes()
        Call LoadNotifyList()
        ' Discards the dirty state left by loading, so a later close only prompts after a real
        ' edit.
        mbDirty = False
        mbLoading = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
#End Region

#Region "ListBox DragAndDrop"

    ''' <summary>
    ''' A drop onto the members list adds whatever is selected in the tree, the same as the add
    ''' button.
    ''' </summary>
    Private Sub lstMembers_DragDropEvent(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef y As Single) Handles lstMembers.DragDropEvent
        Call AddNotificationMembers()
    End Sub

    Private Sub lstAddress_DragStarting(ByVal Button As Short, ByVal Shift As Short) Handles lstAddress.DragStarting
        lstAddress.Drag()
    End Sub

    Private Sub lstAddress_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstAddress.ItemDblClick
        ' Only left-button double-clicks on a real item are handled.
        If Index < 0 Then Exit Sub
        If Button <> 1 Then Exit Sub
        ' On the level-0 root, a double-click toggles expansion. On a deeper item it adds the
        ' group, but only for area types 5 and 2.
        If lstAddress.ItemLevel(Index) < 1 Then
            lstAddress.ItemExpand(Index) = Not lstAddress.ItemExpand(Index)
        ElseIf AreaType = 5 Or AreaType = 2 Then
            Call AddNotificationMembers()
        End If
    End Sub

    Private Sub lstAddress_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstAddress.KeyUp
        On Error GoTo ErrHandler
        ' With Shift held, letter keys are not used for jumping.
        If e.Shift Then Exit Sub
        Dim lIndex As Short
        Dim iLastSelected As Short
        With mclstAddress
            Select Case e.KeyCode
                Case Asc("A") To Asc("Z")
                    iLastSelected = .ListIndex
                    ' Searches forward from the current index for an item whose text starts with
                    ' the pressed letter. Letter key codes equal the uppercase ASCII codes, so Chr
                    ' gives the letter. For example, with ListIndex 3 and B pressed, items 4 to
                    ' the end are searched, then items 0 to 3.
                    For lIndex = iLastSelected + 1 To .ListCount() - 1
                        If UCase(Chr(e.KeyCode)) = UCase(Strings.Left(.List(lIndex), 1)) Then
                            ' Clears all selections first, so only the matched item ends up
                            ' selected.
                            lstAddress.SelectRange(0, .ListCount - 1, False)
                            .ListIndex = lIndex
                            .Selected(lIndex) = True
                            Exit Sub
                        End If
                    Next lIndex

                    ' Wraps around to the start, up to and including the current item.
                    For lIndex = 0 To iLastSelected
                        If UCase(Chr(e.KeyCode)) = UCase(Strings.Left(.List(lIndex), 1)) Then
                            lstAddress.SelectRange(0, .ListCount - 1, False)
                            .ListIndex = lIndex
                            .Selected(lIndex) = True
                            Exit Sub
                        End If
                    Next lIndex
            End Select
        End With
ErrHandler_Exit:
        mobjTrans = Nothing
        Exit Sub

ErrHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "lstAddress_KeyUp")
        GoTo ErrHandler_Exit

    End Sub

    Private Sub lstMembers_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstAddress.DragDrop
        Call AddNotificationMembers()
    End Sub

    Private Sub lstMembers_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstMembers.DragOver

    End Sub


    ''' <summary>
    ''' Removes the selected members on a left-button double-click of any item.
    ''' </summary>
    Private Sub lstMembers_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstMembers.ItemDblClick
        If Index < 0 Then Exit Sub
        If Button <> 1 Then Exit Sub
        Call RemoveNotifyMembers()
    End Sub
#End Region

#Region "Private Subs Available"

    ''' <summary>
    ''' Adds the group passed in through GroupID and GroupName as "id", tab, "name". If GroupName is
    ''' empty it does nothing, and GrpID is added as given.
    ''' </summary>
    Private Sub LoadLstMembers()
        Dim oException As Exception


        If GrpName = vbNullString Then Exit Sub
        Try
            mclstMembers.AddItem(GrpID & vbTab & GrpName)
        Catch oException
            MsgBox(oException.Message)
        End Try

    End Sub

#End Region



End Class
