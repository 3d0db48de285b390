' Lets the user move items out of the member list back into the available list, drives the form's
' load and close lifecycle, and routes drag-and-drop, double-click and Enter between lstAvailable
' and lstMembers to the add and remove handlers. Go prepares the temp-table name collection and
' shows the dialog modally. Load then runs InitForm, InitSearch and InitMembers with mbLoading
' raised, and FormClosed drops every temp table recorded in that collection. The many Search*
' routines each point the single shared mcSearch object at one query shape (tables, columns, where
' clauses, row cap, search column) and run it, with miSearchCols set alongside. All handlers share
' meMode, mbDirty, mcSearch and mclstMembers.
#Region " Imports "

Imports System.Data.Sql
Imports System.Data.SqlClient
Imports GalraNo.Epm.Components.Images.ImageManager
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Search.Search
Imports GalraNo.Epm.Components.App
Imports System.Windows.Forms
Imports System.Drawing

#End Region

Partial Friend Class frmSearchAddRemove
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region " Module Declarations "


#Region " Variables "

    ' State variables

    'Stores temp tables names

#End Region

#Region " Controls "

#End Region

#End Region


#Region " Bind Events "

    ''' <summary>
    ''' Removes every selected member in one pass. When the search has its entire list loaded, each
    ''' removed item is also handed back to the available side. Selected indexes are collected first
    ''' and removed only after the scan, so the list does not shift while it is being read.
    ''' </summary>
    Private Sub cmdRemove_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemove.Click
        Dim iIndex As Integer
        Dim lIndex As Integer
        Dim lnextIndex As Integer
        Dim bHideImg As Boolean
        Dim bCheckEHRImg As Boolean
        Dim alDeleteArray As ArrayList
        Dim bFlagRemoveItems As Boolean

        ' With nothing selected there is nothing to move, and no flag or image is touched.
        If mclstMembers.SelectCount < 1 Then Exit Sub

        ' This is only a starting value. The loop overwrites lnextIndex with each selected index
        ' it meets while walking downward, so it ends as the lowest selected index. With 2, 5 and
        ' 7 selected, the loop visits 7, 5, 2 and leaves 2, which is later passed to
        ' SelectNextItem.
        lnextIndex = lstMembers.SelectionGroupStart(0)
        ' These flags are set once, before the loop. After one item changes them, later items in
        ' the same pass see the changed value.
        bHideImg = True
        bCheckEHRImg = False
        bFlagRemoveItems = False
        alDeleteArray = New ArrayList

        ' Walking from the last index to the first puts the indexes into alDeleteArray in
        ' descending order. Removing 7, then 5, then 2 leaves each remaining index valid. Removing
        ' 2 first would shift 5 down to 4.
        For iIndex = mclstMembers.ListCount - 1 To 0 Step -1
            'Create an array list and add all selected indexes to arraylist
            'Then loop thru the arraylist and remove all indexes from lstMember list
            'Avoids an issue where clicking on remove button made some items in list box disappear.
            If mclstMembers.Selected(iIndex) = True Then
                lnextIndex = iIndex
                Dim sSrchStr As String = mclstMembers.List(iIndex)

                ' Picture and text columns are read only for a multi-column member list. A
                ' single-column list goes straight to the add-back step.
                If mclstMembers.Columns > 1 Then
                    ' A null image in column 1 of the member row clears bHideImg, so the hide
                    ' picture is not copied onto the available row below.
                    If TypeOf mclstMembers.CellPicture(iIndex, 1, Nothing) Is MITAREXListBox.MITAREXNullImage Then
                        'Image not visible in "Members" list, so set list ind to "N"
                        bHideImg = False
                    End If
                    If meMode = AddRemoveSearchMode.ngAllLocations Then
                        ' UCase makes the check case-insensitive, so both "y" and "Y" in column 3
                        ' request the check picture on the available side.
                        If UCase(mclstMembers.TextMatrix(iIndex, 3, Nothing)) = "Y" Then
                            bCheckEHRImg = True
                        End If
                    End If

                    ' In these three modes, unless the enterprise preference to ignore the library
                    ' lock is on, a member with no picture in column 4 aborts the whole click. The
                    ' Exit Sub comes before the removal loop, so no member is removed in that
                    ' pass.
                    If (meMode = AddRemoveSearchMode.ngCPT4Category) Or (meMode = AddRemoveSearchMode.ngModifier) Or (meMode = AddRemoveSearchMode.ngCaseCategory) Then
                        If Not CBool(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ngeIGNORE_LIBRARY_SECURITY_PRACTICE_LOCK_ID, False)) Then
                            If TypeOf mclstMembers.CellPicture(iIndex, 4, Nothing) Is MITAREXListBox.MITAREXNullImage Then
                                mcMisc.ShowMessageBox("You cannot remove items which are not a part of your library.", MsgBoxStyle.Exclamation, "")
                                Exit Sub
                            End If
                        End If
                    ElseIf meMode = AddRemoveSearchMode.ngICD9Category Then
                        If Not CBool(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ngeIGNORE_LIBRARY_SECURITY_PRACTICE_LOCK_ID, False)) Then
                            If TypeOf mclstMembers.CellPicture(iIndex, 5, Nothing) Is MITAREXListBox.MITAREXNullImage Then
                                mcMisc.ShowMessageBox("You cannot remove items which are not a part of your library.", MsgBoxStyle.Exclamation, "")
                                Exit Sub
                            End If
                        End If
                    End If
                End If
                ' The available list is refilled only when the search holds its entire list. In
                ' the service-items-for-library mode the AddItem call is skipped, but the picture
                ' steps below still address the last row of lstAvailable.
                If mcSearch.LoadEntireList Then
                    If meMode <> AddRemoveSearchMode.ngServiceItemsForLib Then
                        mcSearch.AddItem(sSrchStr)
                    End If

                    If bHideImg = True Then
                        ' The hide picture goes on the last row of lstAvailable (ListCount - 1).
                        lstAvailable.CellPicture(lstAvailable.ListCount - 1, 1, Nothing) = imgHide
                    End If
                    If bCheckEHRImg = True Then
                        ' The column matches the one the library checks above read: 5 for ICD9
                        ' categories, 4 otherwise.
                        Dim iColEHRIndex As Short
                        If meMode = AddRemoveSearchMode.ngICD9Category Then
                            iColEHRIndex = 5
                        Else
                            iColEHRIndex = 4
                        End If
                        lstAvailable.CellPicture(lstAvailable.ListCount - 1, iColEHRIndex, Nothing) = imgCheck
                        Dim iInx As Integer
                        ' Alignment is reapplied to every row in the column, not only the newly
                        ' pictured one.
                        For iInx = 0 To lstAvailable.ListCount - 1
                            lstAvailable.CellPictureAlign(iInx, iColEHRIndex, Nothing) = PictureHAlignments.Center
                        Next
                    End If
                End If
                ' Only the index is stored. The actual removal waits until after HighlightItems.
                alDeleteArray.Add(iIndex)
                bFlagRemoveItems = True
            End If
        Next

        ' HighlightItems runs while the member list still holds every selected row.
        Call HighlightItems()

        If bFlagRemoveItems Then
            ' lIndex is an Integer filled from the boxed Integers in the ArrayList. Because the
            ' scan ran downward, the removals also go from the highest index to the lowest.
            For Each lIndex In alDeleteArray
                mclstMembers.RemoveItem(lIndex, Nothing, False)
            Next
            ' Marks the form as changed so the caller can tell the membership was edited.
            mbDirty = True
            ' SortDependents runs only when items were added back to the full list in this pass.
            If (mcSearch.LoadEntireList = True) Then
                mcSearch.SortDependents(0)
            End If
            ' In the all-locations mode, column 4 alignment is reset on every available row after
            ' the move.
            If (meMode = AddRemoveSearchMode.ngAllLocations) Then
                'Clear cellpictures set when location in both available and member locations are moved to member
                'and vice versa. Will reset images as required
                For iIndex = 0 To lstAvailable.ListCount - 1
                    lstAvailable.CellPictureAlign(iIndex, 4, Nothing) = PictureHAlignments.Center
                Next
            End If
            ' Moves the selection to the lowest index that was removed. With rows 2, 5 and 7
            ' removed, the new row 2 is selected.
            SelectNextItem(lstMembers, lnextIndex)
        End If

    End Sub

#End Region


#Region " GUI Events "

    ''' <summary>
    ''' Sets up the form. The order is fixed: InitForm, then InitSearch, then InitMembers.
    ''' </summary>
    Private Sub frmSearchAddRemove_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Cursor.Current = Cursors.WaitCursor
        ' mbLoading stays True for the whole initialisation, so handlers run during it can tell
        ' setup apart from user action.
        mbLoading = True

        Call InitForm()
        Call InitSearch()
        Call InitMembers()

        ' Cleared after initialisation, so filling the lists during setup is not treated as an
        ' edit by the user.
        mbDirty = False
        mbLoading = False

        Cursor.Current = Cursors.Default

        Call mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusUser, Nothing)

    End Sub

    ''' <summary>
    ''' Drops each temp table whose name was registered during the dialog's life, then releases the
    ''' form's object references.
    ''' </summary>
    Private Sub frmSearchAddRemove_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Form is torn down, so release objects.
        On Error Resume Next
        Dim iIndex As Integer

        If mcolTempTableNameCollection IsNot Nothing Then
            ' A VB Collection is 1-based, so the loop runs from 1 to Count. It is skipped when Go
            ' was never called and the collection is Nothing.
            For iIndex = 1 To mcolTempTableNameCollection.Count
                mcODBC.DBDropTempTable(mcolTempTableNameCollection.Item(iIndex))
            Next
        End If

        mcolTempTableNameCollection = Nothing
        mcSearch = Nothing
        mclstMembers = Nothing
        mclstPass = Nothing
        mclstAvailable = Nothing
        mclstPass = Nothing
        imgDrag = Nothing
        imgNoDrag = Nothing
        imgHide = Nothing
        imgCheck = Nothing

    End Sub

    Private Sub lstAvailable_CaretChange(ByVal Index As Integer) Handles lstAvailable.CaretChange

        ' Forwards caret moves to the search object. The False argument is fixed here for the
        ' available list.
        Call mcSearch.ListBoxItemChange(Index, False)

    End Sub

    Private Sub lstAvailable_ColumnSize() Handles lstAvailable.ColumnSize

        Call mcSearch.ListBoxColumnSize()

    End Sub

    Private Sub lstAvailable_DragStarting(ByVal Button As Short, ByVal Shift As Short) Handles lstAvailable.DragStarting

        ' Starts a drag from the available list. It is picked up by lstMembers_DragDrop.
        Call lstAvailable.Drag(1)

    End Sub

    Private Sub lstAvailable_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstAvailable.ItemClick

        Call mcSearch.ListBoxItemClick(Index, ColNum, AreaType, Button, Shift)

    End Sub

    Private Sub lstAvailable_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstAvailable.ItemDblClick

        ' Only a double-click in area type 5 triggers an add. Double-clicks in other areas are
        ' ignored.
        If AreaType = 5 Then
            Call cmdAdd_ClickEvent(cmdAdd, New System.EventArgs)
        End If

    End Sub

    Private Sub lstAvailable_KeyPress(ByRef KeyAscii As Short) Handles lstAvailable.KeyPress
        ' Enter in the available list acts like clicking the add button.
        If KeyAscii = Keys.Enter Then
            Call cmdAdd_ClickEvent(cmdAdd, New System.EventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Dropping onto the available list counts as a remove, but only when the drag came from
    ''' lstMembers. The controls are compared by window handle.
    ''' </summary>
    Private Sub lstAvailable_DragDrop(ByRef Source As Control, ByRef x As Single, ByRef y As Single) Handles lstAvailable.DragDropEvent
        Dim oIntPtr As System.IntPtr
        oIntPtr = Source.Handle
        ' A drop from any other control exits without changing either list.
        If oIntPtr.ToInt32 <> lstMembers.Handle.ToInt32 Then
            Exit Sub
        End If

        Call cmdRemove_ClickEvent(cmdRemove, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' The mirror of lstAvailable_DragDrop: a drop from lstAvailable onto the members list runs the
    ''' add handler.
    ''' </summary>
    Private Sub lstMembers_DragDrop(ByRef Source As Control, ByRef x As Single, ByRef y As Single) Handles lstMembers.DragDropEvent
        Dim oIntPtr As System.IntPtr
        oIntPtr = Source.Handle
        If oIntPtr.ToInt32 <> lstAvailable.Handle.ToInt32 Then
            Exit Sub
        End If

        Call cmdAdd_ClickEvent(cmdAdd, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' The calls run in the order listed. Changing that order changes the resulting tab sequence.
    ''' </summary>
    Private Sub SetTabOrder()
        SetToTopTabIndex(cmdCancel)
        SetToTopTabIndex(cmdOK)
        SetToTopTabIndex(lstMembers)
        SetToTopTabIndex(optPracticeRelated)
        SetToTopTabIndex(optByType)
        SetToTopTabIndex(optListAll)
        SetToTopTabIndex(chkSearch)
        SetToTopTabIndex(lstAvailable)
        SetToTopTabIndex(txtSearch)
    End Sub

#End Region

#Region " Methods/ Functions "

    ''' <summary>
    ''' Entry point for callers. It must run before the dialog opens, so that temp tables created
    ''' while the form is shown have a collection to be recorded in and dropped from on close.
    ''' </summary>
    Public Overloads Sub Go()

        mcolTempTableNameCollection = New Collection
        ' Resets the status before each showing. ShowDialog is modal, so Go returns only after the
        ' form closes.
        meStatus = AddRemoveStatus.ngSearchUndefined

        ' Show dialog.
        Me.ShowDialog()

    End Sub

    ''' <summary>
    ''' Each Search* routine below sets miSearchCols, configures mcSearch and then calls Go.
    ''' Properties a routine does not assign are left as they already stand on the shared mcSearch.
    ''' Here, rendering providers are those with an attending flag in any practice. Distinct
    ''' selection keeps one row per provider across the provider_practice_mstr join.
    ''' </summary>
    Private Sub SearchRenderingProviders()

        Dim lcSearch As MITAREXSearch
        lcSearch = Me.mcSearch
        miSearchCols = 1
        lcSearch.TransSelectDistinct = True
        lcSearch.TransTables = "provider_mstr pm,provider_practice_mstr ppm"
        lcSearch.TransColumns = "pm.provider_id, pm.delete_ind, pm.last_name, pm.first_name, pm.middle_name"
        lcSearch.TransWhereBase = "Where pm.provider_id = ppm.provider_id AND ppm.attending_ind = 'Y' "
        ' Column 1 is delete_ind in the column list. SearchColumn 2 points at last_name:
        ' provider_id is 0, delete_ind is 1, last_name is 2.
        lcSearch.ColumnDeleteInd(1) = True
        lcSearch.TransMaxRecords = 30
        lcSearch.SearchColumn = 2
        lcSearch.Go()
        lcSearch = Nothing

    End Sub

    ''' <summary>
    ''' Searches provider_mstr with no where clause assigned here, so any filter already on mcSearch
    ''' still applies.
    ''' </summary>
    Private Sub SearchMidLevelProviders()

        Dim lcSearch As MITAREXSearch
        lcSearch = mcSearch
        miSearchCols = 1
        lcSearch.TransTables = "provider_mstr PM"
        lcSearch.TransColumns = "PM.provider_id, PM.delete_ind, PM.last_name, PM.first_name, PM.middle_name"
        lcSearch.TransMaxRecords = 30
        lcSearch.ColumnDeleteInd(1) = True
        lcSearch.SearchColumn = 2
        lcSearch.Go()
        lcSearch = Nothing

    End Sub

    ''' <summary>
    ''' Same layout as the other provider searches, with national_provider_id appended as a sixth
    ''' column. Only rows flagged as referring are returned.
    ''' </summary>
    Private Sub SearchReferringProviders()

        Dim lcSearch As MITAREXSearch
        lcSearch = mcSearch
        miSearchCols = 1
        lcSearch.TransTables = "provider_mstr PM"
        lcSearch.TransColumns = "PM.provider_id, PM.delete_ind, PM.last_name, PM.first_name, PM.middle_name, PM.national_provider_id"
        lcSearch.TransWhereBase = "where provider_type_referring_ind = 'Y' "
        lcSearch.TransMaxRecords = 30
        lcSearch.ColumnDeleteInd(1) = True
        lcSearch.SearchColumn = 2
        lcSearch.Go()
        lcSearch = Nothing

    End Sub

    ''' <summary>
    ''' Limits providers to the current practice, the supervising flag, and rows whose delete_ind is
    ''' null or not 'Y'.
    ''' </summary>
    Private Sub SearchSupervisingProviders()

        Dim lcSearch As MITAREXSearch
        lcSearch = mcSearch
        miSearchCols = 1
        lcSearch.TransTables = "provider_mstr pm, provider_practice_mstr ppm"
        lcSearch.TransColumns = "PM.provider_id, PM.delete_ind, PM.last_name, PM.first_name, PM.middle_name"
        ' Replace doubles single quotes so the practice ID stays inside its SQL string literal. A
        ' value a'b becomes 'a''b'. The same quoting is used in every routine below that embeds
        ' PracticeID.
        lcSearch.TransWhereBase = "where pm.provider_id = ppm.provider_id AND ppm.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' AND ppm.provider_type_supervising_ind = 'Y' and (pm.delete_ind is null or pm.delete_ind <> 'Y') "
        lcSearch.TransMaxRecords = 30
        lcSearch.ColumnDeleteInd(1) = True
        lcSearch.SearchColumn = 2
        lcSearch.Go()
        lcSearch = Nothing

    End Sub

    ''' <summary>
    ''' Lists providers who appear as medical director on charges of the current practice.
    ''' Duplicates are removed by the distinct keyword written into TransColumns, not by
    ''' TransSelectDistinct.
    ''' </summary>
    Private Sub SearchMDAProvider()

        Dim lcSearch As MITAREXSearch
        lcSearch = mcSearch
        miSearchCols = 1
        lcSearch.TransTables = "provider_mstr pm, charges c"
        lcSearch.TransColumns = "distinct pm.provider_id, pm.delete_ind, pm.last_name, pm.first_name, pm.middle_name"
        lcSearch.TransWhereBase = "where pm.provider_id = c.medical_director_id AND c.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' AND  (pm.delete_ind is null or pm.delete_ind <> 'Y') "
        lcSearch.TransMaxRecords = 30
        lcSearch.ColumnDeleteInd(1) = True
        lcSearch.SearchColumn = 2
        lcSearch.Go()
        lcSearch = Nothing

    End Sub

    ''' <summary>
    ''' Same as SearchMDAProvider, but the medical director comes from patient_encounter rows of the
    ''' current practice.
    ''' </summary>
    Private Sub SearchEncMDAProvider()

        Dim lcSearch As MITAREXSearch
        lcSearch = mcSearch
        miSearchCols = 1
        lcSearch.TransTables = "provider_mstr pm, patient_encounter pe"
        lcSearch.TransColumns = "distinct pm.provider_id, pm.delete_ind, pm.last_name, pm.first_name, pm.middle_name"
        lcSearch.TransWhereBase = "where pm.provider_id = pe.medical_director_id AND pe.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' AND  (pm.delete_ind is null or pm.delete_ind <> 'Y') "
        lcSearch.TransMaxRecords = 30
        lcSearch.ColumnDeleteInd(1) = True
        lcSearch.SearchColumn = 2
        lcSearch.Go()
        lcSearch = Nothing

    End Sub

    ''' <summary>
    ''' Providers linked to the current practice, excluding deleted ones. The key column is
    ''' provider_id.
    ''' </summary>
    Private Sub SearchPracticeAccessProviders()

        Dim lcSearch As MITAREXSearch
        lcSearch = mcSearch
        miSearchCols = 1
        lcSearch.TransTables = "provider_mstr PM,provider_practice_mstr PPM"
        lcSearch.TransColumns = "PM.provider_id, PM.delete_ind, PM.last_name, PM.first_name, PM.middle_name"
        lcSearch.TransWhereBase = "Where PM.provider_id = PPM.provider_id and PPM.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and (PM.delete_ind IS NULL OR PM.delete_ind <> 'Y')"
        lcSearch.ColumnDeleteInd(1) = True
        lcSearch.TransMaxRecords = 30
        lcSearch.SearchColumn = 2
        lcSearch.Go()
        lcSearch = Nothing

    End Sub

    ''' <summary>
    ''' Same filter as SearchPracticeAccessProviders, but column 0 holds PM.description instead of
    ''' provider_id.
    ''' </summary>
    Private Sub SearchPracticeAccessProvidersFromPrimPhys()

        Dim lcSearch As MITAREXSearch
        lcSearch = mcSearch
        miSearchCols = 1
        lcSearch.TransTables = "provider_mstr PM,provider_practice_mstr PPM"
        lcSearch.TransColumns = "PM.description, PM.delete_ind, PM.last_name, PM.first_name, PM.middle_name"
        lcSearch.TransWhereBase = "Where PM.provider_id = PPM.provider_id and PPM.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and (PM.delete_ind IS NULL OR PM.delete_ind <> 'Y')"
        lcSearch.ColumnDeleteInd(1) = True
        lcSearch.TransMaxRecords = 30
        lcSearch.SearchColumn = 2
        lcSearch.Go()
        lcSearch = Nothing

    End Sub
    ''' <summary>
    ''' Union of two sources with five columns each. The first is providers flagged as primary care.
    ''' The second is free-text primary care names on person rows that have no provider id. In the
    ''' second branch, '' fills delete_ind and the name columns so the columns line up.
    ''' </summary>
    Public Sub SearchPrimaryCarePhys()

        Dim lcSearch As MITAREXSearch
        lcSearch = mcSearch
        miSearchCols = 1
        lcSearch.TransUnion = True
        lcSearch.TransTables = "provider_mstr PM"
        lcSearch.TransColumns = "PM.description, PM.delete_ind, PM.description, PM.national_provider_id, ''"
        lcSearch.TransWhereBase = "where provider_type_pcp_ind = 'Y' "
        lcSearch.TransTables2 = "person"
        lcSearch.TransColumns2 = "primarycare_prov_name,'', primarycare_prov_name, '', ''"
        lcSearch.TransWhereBase2 = "where primarycare_prov_id is null and isnull(primarycare_prov_name, '') <> '' "
        lcSearch.TransMaxRecords = 30
        lcSearch.ColumnDeleteInd(1) = True
        lcSearch.SearchColumn = 2
        lcSearch.Go()
        lcSearch = Nothing

    End Sub

    ''' <summary>
    ''' TransWhereBase is set to Nothing, which clears any filter left on mcSearch, so every
    ''' provider_mstr row is eligible.
    ''' </summary>
    Public Sub SearchPrimaryCarePhysAllProviders()

        Dim lcSearch As MITAREXSearch
        lcSearch = mcSearch
        miSearchCols = 1
        lcSearch.TransTables = "provider_mstr PM"
        lcSearch.TransColumns = "PM.description, PM.delete_ind, PM.last_name, PM.first_name, PM.middle_name"
        lcSearch.TransWhereBase = Nothing
        lcSearch.TransMaxRecords = 30
        lcSearch.ColumnDeleteInd(1) = True
        lcSearch.SearchColumn = 2
        lcSearch.Go()
        lcSearch = Nothing

    End Sub

    ''' <summary>
    ''' Three columns: library id, item id, description. SearchColumn 1 is service_item_id.
    ''' MultiSelect 0 is set only in the OrderTestSIM routines.
    ''' </summary>
    Public Sub SearchPracticeAccessOrderTestSIM()

        Dim lcSearch As MITAREXSearch
        lcSearch = Me.mcSearch
        miSearchCols = 3
        lcSearch.TransTables = "service_item_mstr s join practice_libraries pl on pl.library_type = 'SI'"
        lcSearch.TransSelectDistinct = True
        lcSearch.TransColumns = "s.service_item_lib_id, s.service_item_id, s.description "
        lcSearch.TransWhereBase = "where pl.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "'"
        lcSearch.TransMaxRecords = 50
        lcSearch.SearchColumn = 1
        lcSearch.MultiSelect = 0
        lcSearch.Go()
        lcSearch = Nothing

    End Sub

    ''' <summary>
    ''' Limits service items to the library recorded for the current practice in practice_misc.
    ''' </summary>
    Public Sub SearchDefaultSimLibOrderTestSIM()

        Dim lcSearch As MITAREXSearch
        lcSearch = Me.mcSearch
        miSearchCols = 3
        lcSearch.TransTables = "service_item_mstr s join practice_misc pm on s.service_item_lib_id = pm.service_item_lib_id"
        lcSearch.TransSelectDistinct = True
        lcSearch.TransColumns = "s.service_item_lib_id, s.service_item_id, s.description "
        lcSearch.TransWhereBase = "where pm.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "'"
        lcSearch.TransMaxRecords = 50
        lcSearch.SearchColumn = 1
        lcSearch.MultiSelect = 0
        lcSearch.Go()
        lcSearch = Nothing

    End Sub

    ''' <summary>
    ''' No where clause is assigned, and the cap is 50 rows.
    ''' </summary>
    Public Sub SearchAllServiceItemsOrderTestSIM()

        Dim lcSearch As MITAREXSearch
        lcSearch = Me.mcSearch
        miSearchCols = 3
        lcSearch.TransTables = "service_item_mstr "
        lcSearch.TransSelectDistinct = True
        lcSearch.TransColumns = "service_item_lib_id, service_item_id, description "
        lcSearch.TransMaxRecords = 50
        lcSearch.SearchColumn = 1
        lcSearch.MultiSelect = 0
        lcSearch.Go()
        lcSearch = Nothing

    End Sub

    ''' <summary>
    ''' For rental items, the search runs on column 0 (service_item_id), and cpt4_code_id sits in
    ''' column 1.
    ''' </summary>
    Public Sub SearchPracticeAccessRentalSims()

        Dim lcSearch As MITAREXSearch
        lcSearch = Me.mcSearch
        miSearchCols = 3
        lcSearch.TransTables = "service_item_mstr s join practice_libraries pl on pl.library_type = 'SI'"
        lcSearch.TransSelectDistinct = True
        lcSearch.TransColumns = " s.service_item_id, s.cpt4_code_id, s.description "
        lcSearch.TransWhereBase = "where pl.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "'"
        lcSearch.TransMaxRecords = 50
        lcSearch.SearchColumn = 0
        lcSearch.Go()
        lcSearch = Nothing

    End Sub

    ''' <summary>
    ''' Rental layout, limited to the practice's library in practice_misc.
    ''' </summary>
    Public Sub SearchDefaultSimLibRentalSims()

        Dim lcSearch As MITAREXSearch
        lcSearch = Me.mcSearch
        miSearchCols = 3
        lcSearch.TransTables = "service_item_mstr s join practice_misc pm on s.service_item_lib_id = pm.service_item_lib_id"
        lcSearch.TransSelectDistinct = True
        lcSearch.TransColumns = " s.service_item_id, s.cpt4_code_id, s.description "
        lcSearch.TransWhereBase = "where pm.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "'"
        lcSearch.TransMaxRecords = 50
        lcSearch.SearchColumn = 0
        lcSearch.Go()
        lcSearch = Nothing

    End Sub

    ''' <summary>
    ''' Rental layout over all service items, with no where clause assigned.
    ''' </summary>
    Public Sub SearchAllServiceItemsRentalSims()

        Dim lcSearch As MITAREXSearch
        lcSearch = Me.mcSearch
        miSearchCols = 3
        lcSearch.TransTables = "service_item_mstr "
        lcSearch.TransSelectDistinct = True
        lcSearch.TransColumns = " service_item_id, cpt4_code_id, description "
        lcSearch.TransMaxRecords = 50
        lcSearch.SearchColumn = 0
        lcSearch.Go()
        lcSearch = Nothing

    End Sub

    ''' <summary>
    ''' Union of service items and item groups, four columns each. Both branches use the same
    ''' constant in column 0 and '' in column 2, so the rows line up. The search runs on column 1:
    ''' service_item_id or service_item_group_name.
    ''' </summary>
    Public Sub SearchPracticeAccessWithSIMGroups()

        Dim lcSearch As MITAREXSearch
        lcSearch = Me.mcSearch
        miSearchCols = 4
        lcSearch.TransUnion = True
        lcSearch.TransSelectDistinct = True
        lcSearch.TransTables = "service_item_mstr s join practice_libraries pl on pl.library_type = 'SI'"
        lcSearch.TransColumns = "'00000000-0000-0000-0000-000000000000', s.service_item_id, '', s.description"
        lcSearch.TransWhereBase = "where pl.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "'"
        lcSearch.TransTables2 = "sim_groups, practice_misc pm"
        lcSearch.TransColumns2 = "'00000000-0000-0000-0000-000000000000', service_item_group_name, '', description"
        ' The group branch keeps groups that are not deleted and joins practice_misc only to the
        ' current practice's row.
        lcSearch.TransWhereBase2 = "WHERE (sim_groups.delete_ind IS NULL OR sim_groups.delete_ind <> 'Y') and (pm.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' )"
        lcSearch.TransMaxRecords = 50
        lcSearch.SearchColumn = 1
        lcSearch.Go()
        lcSearch = Nothing

    End Sub

    ''' <summary>
    ''' Grouped layout, with the item branch limited to the library recorded in practice_misc for
    ''' the current practice.
    ''' </summary>
    Public Sub SearchDefaultSimLibWithSIMGroups()

        Dim lcSearch As MITAREXSearch
        lcSearch = Me.mcSearch
        miSearchCols = 4
        lcSearch.TransUnion = True
        lcSearch.TransSelectDistinct = True
        lcSearch.TransTables = "service_item_mstr s join practice_misc pm on s.service_item_lib_id = pm.service_item_lib_id"
        lcSearch.TransColumns = "'00000000-0000-0000-0000-000000000000', service_item_id, '', description"
        lcSearch.TransWhereBase = "where pm.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "'"
        lcSearch.TransTables2 = "sim_groups, practice_misc pm"
        lcSearch.TransColumns2 = "'00000000-0000-0000-0000-000000000000', service_item_group_name, '', description"
        lcSearch.TransWhereBase2 = "WHERE (sim_groups.delete_ind IS NULL OR sim_groups.delete_ind <> 'Y') and (pm.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' )"
        lcSearch.TransMaxRecords = 50
        lcSearch.SearchColumn = 1
        lcSearch.Go()
        lcSearch = Nothing

    End Sub

    ''' <summary>
    ''' Grouped layout. The item branch has no where clause assigned here, and the group branch
    ''' keeps its practice filter.
    ''' </summary>
    Public Sub SearchAllServiceItemsWithSIMGroups()

        Dim lcSearch As MITAREXSearch
        lcSearch = Me.mcSearch
        miSearchCols = 4
        lcSearch.TransUnion = True
        lcSearch.TransSelectDistinct = True
        lcSearch.TransTables = "service_item_mstr "
        lcSearch.TransColumns = "'00000000-0000-0000-0000-000000000000', service_item_id, '', description"
        lcSearch.TransTables2 = "sim_groups, practice_misc pm"
        lcSearch.TransColumns2 = "'00000000-0000-0000-0000-000000000000', service_item_group_name, '', description"
        lcSearch.TransWhereBase2 = "WHERE (sim_groups.delete_ind IS NULL OR sim_groups.delete_ind <> 'Y') and (pm.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' )"
        lcSearch.TransMaxRecords = 50
        lcSearch.SearchColumn = 1
        lcSearch.Go()
        lcSearch = Nothing

    End Sub

    ''' <summary>
    ''' Payers linked to the current practice through practice_mstr_files rows of type 'PY',
    ''' excluding deleted payers. The cap is 300 rows. SearchColumn 2 is payer_name.
    ''' </summary>
    Public Sub SearchPracticeAccessPayers()

        Dim lcSearch As MITAREXSearch
        lcSearch = Me.mcSearch
        miSearchCols = 1
        lcSearch.TransTables = "payer_mstr p, practice_mstr_files pmf"
        lcSearch.TransColumns = "payer_id, delete_ind, payer_name, address_line_1,address_line_2,city,state,zip,country_id"
        lcSearch.TransWhereBase = "where pmf.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and pmf.mstr_file_type = 'PY' and pmf.mstr_file_id = p.payer_id and (delete_ind IS NULL or delete_ind <> 'Y')"
        lcSearch.TransMaxRecords = 300
        lcSearch.TransFormat(4) = 63
        lcSearch.ColumnDeleteInd(1) = True
        lcSearch.SearchColumn = 2
        lcSearch.Go()
        lcSearch = Nothing

    End Sub

    ''' <summary>
    ''' Union of users and the current practice's task workgroups, seven columns each. Column 2 tags
    ''' each row with 'U' or 'R'. SearchColumn 4 hits last_name for users and workgroup_name for
    ''' workgroups.
    ''' </summary>
    Public Sub SearchPracticeWorkgroups()

        Dim lcSearch As MITAREXSearch
        lcSearch = Me.mcSearch
        miSearchCols = 1
        lcSearch.TransUnion = True
        lcSearch.TransTables = "user_mstr um"
        lcSearch.TransColumns = "'', um.user_id, 'U', '', um.last_name, um.first_name, um.mi"
        ' The user branch is cleared of any earlier filter, so every user_mstr row is eligible.
        lcSearch.TransWhereBase = Nothing
        lcSearch.TransTables2 = "task_workgroup_mstr t, practice p"
        lcSearch.TransColumns2 = "t.practice_id, workgroup_id, 'R', p.practice_name, workgroup_name, '', ''"
        lcSearch.TransWhereBase2 = "WHERE t.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and t.practice_id = p.practice_id"
        lcSearch.TransMaxRecords = 30
        lcSearch.SearchColumn = 4
        lcSearch.Go()
        lcSearch = Nothing

    End Sub

    ''' <summary>
    ''' Same payer layout as SearchPracticeAccessPayers, without the practice or delete filters.
    ''' </summary>
    Public Sub SearchAllPayers()

        Dim lcSearch As MITAREXSearch
        lcSearch = Me.mcSearch
        miSearchCols = 1
        lcSearch.TransTables = "payer_mstr"
        lcSearch.TransColumns = "payer_id, delete_ind, payer_name, address_line_1,address_line_2,city,state,zip,country_id"
        lcSearch.TransWhereBase = Nothing
        lcSearch.TransMaxRecords = 300
        lcSearch.TransFormat(4) = 63
        lcSearch.ColumnDeleteInd(1) = True
        lcSearch.SearchColumn = 2
        lcSearch.Go()
        lcSearch = Nothing

    End Sub

    ''' <summary>
    ''' Five columns. The id sits in column 0, which is hidden by width 0, and again in column 2 for
    ''' searching. Column 4 is a constant 'Y' flagged with ColumnWithCheckInd and sized to the
    ''' picture width. cmdRemove, in CPT4 category mode, checks column 4 for a picture.
    ''' </summary>
    Public Sub SearchPracticeAccessCPT4Category()

        Dim lcSearch As MITAREXSearch
        lcSearch = Me.mcSearch
        miSearchCols = 3
        lcSearch.TransTables = "service_item_mstr s join practice_libraries pl on pl.library_type = 'SI'"
        lcSearch.TransSelectDistinct = True
        lcSearch.TransColumns = " service_item_id, s.delete_ind, service_item_id, s.description, 'Y'"
        lcSearch.TransWhereBase = "WHERE pl.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "'"
        ' The delete_ind = 'N' condition is appended with &= after the practice filter, so both
        ' must hold.
        lcSearch.TransWhereBase &= " AND s.delete_ind = 'N'"
        lcSearch.TransMaxRecords = 300
        lcSearch.SearchColumn = 2
        lcSearch.ColumnDeleteInd(1) = True
        lcSearch.ColumnWithCheckInd(4) = True
        lcSearch.ColumnWidth(0) = 0
        lcSearch.ColumnWidth(4) = CShort(mcMisc.mmGrouchoPictureWidth)
        lcSearch.Go()
        lcSearch = Nothing

    End Sub

    ''' <summary>
    ''' CPT4 category layout for the practice's library in practice_misc. No delete_ind condition is
    ''' added in this variant.
    ''' </summary>
    Public Sub SearchDefaultSimLibCPT4Category()

        Dim lcSearch As MITAREXSearch
        lcSearch = Me.mcSearch
        miSearchCols = 3
        lcSearch.TransTables = "service_item_mstr s join practice_misc pm on s.service_item_lib_id = pm.service_item_lib_id"
        lcSearch.TransSelectDistinct = True
        lcSearch.TransColumns = " service_item_id, s.delete_ind, service_item_id, s.description, 'Y'"
        lcSearch.TransWhereBase = "where pm.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "'"
        lcSearch.TransMaxRecords = 300
        lcSearch.SearchColumn = 2
        lcSearch.ColumnDeleteInd(1) = True
        lcSearch.ColumnWithCheckInd(4) = True
        lcSearch.ColumnWidth(0) = 0
        lcSearch.ColumnWidth(4) = CShort(mcMisc.mmGrouchoPictureWidth)
        lcSearch.Go()
        lcSearch = Nothing

    End Sub

    ''' <summary>
    ''' CPT4 category layout over all service items whose delete_ind is 'N'.
    ''' </summary>
    Public Sub SearchAllServiceItemsCPT4Category()

        Dim lcSearch As MITAREXSearch
        lcSearch = Me.mcSearch
        miSearchCols = 3
        lcSearch.TransTables = "service_item_mstr"
        lcSearch.TransSelectDistinct = True
        lcSearch.TransColumns = " service_item_id, delete_ind, service_item_id, description, 'Y'"
        lcSearch.TransWhereBase = "WHERE delete_ind = 'N'"
        lcSearch.TransMaxRecords = 300
        lcSearch.SearchColumn = 2
        lcSearch.ColumnDeleteInd(1) = True
        lcSearch.ColumnWithCheckInd(4) = True
        lcSearch.ColumnWidth(0) = 0
        lcSearch.ColumnWidth(4) = CShort(mcMisc.mmGrouchoPictureWidth)
        lcSearch.Go()
        lcSearch = Nothing

    End Sub

    ''' <summary>
    ''' Two searchable columns, with '' in column 0. Items are joined to practice_libraries by
    ''' library id and limited to the current practice.
    ''' </summary>
    Public Sub SearchPracticeAccessSIM()

        Dim lcSearch As MITAREXSearch
        lcSearch = Me.mcSearch
        miSearchCols = 2

        lcSearch.TransSelectDistinct = True
        lcSearch.TransTables = "service_item_mstr sg join practice_libraries pl on sg.service_item_lib_id = pl.library_id AND pl.library_type = 'SI'"
        lcSearch.TransColumns = "'', sg.service_item_id, sg.description "
        lcSearch.TransWhereBase = "WHERE pl.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "'"
        lcSearch.TransMaxRecords = 50
        lcSearch.SearchColumn = 1
        lcSearch.Go()
        lcSearch = Nothing

    End Sub

    ''' <summary>
    ''' Same two-column layout, limited to the library recorded in practice_misc for the current
    ''' practice.
    ''' </summary>
    Public Sub SearchDefaultSimLibSIM()

        Dim lcSearch As MITAREXSearch
        lcSearch = Me.mcSearch
        miSearchCols = 2

        lcSearch.TransSelectDistinct = True
        lcSearch.TransTables = "service_item_mstr sg join practice_misc pm on sg.service_item_lib_id = pm.service_item_lib_id"
        lcSearch.TransColumns = "'', sg.service_item_id, sg.description "
        lcSearch.TransWhereBase = "WHERE pm.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "'"
        lcSearch.TransMaxRecords = 50
        lcSearch.SearchColumn = 1
        lcSearch.Go()
        lcSearch = Nothing

    End Sub

    ''' <summary>
    ''' Two-column layout over all service items. The id fills both columns 0 and 1, and the search
    ''' runs on column 1.
    ''' </summary>
    Public Sub SearchAllServiceItemsSIM()

        Dim lcSearch As MITAREXSearch
        lcSearch = Me.mcSearch
        miSearchCols = 2

        lcSearch.TransSelectDistinct = True
        lcSearch.TransTables = "service_item_mstr "
        lcSearch.TransColumns = "service_item_id, service_item_id, service_item_mstr.description "
        lcSearch.TransMaxRecords = 50
        lcSearch.SearchColumn = 1
        lcSearch.Go()
        lcSearch = Nothing

    End Sub

    ''' <summary>
    ''' One searchable column. The id appears in columns 0 and 1, and the search runs on column 0.
    ''' Items are limited to libraries of the current practice.
    ''' </summary>
    Public Sub SearchPracticeAccess()

        Dim lcSearch As MITAREXSearch
        lcSearch = Me.mcSearch
        miSearchCols = 1
        lcSearch.TransSelectDistinct = True
        lcSearch.TransTables = "service_item_mstr sg join practice_libraries pl on sg.service_item_lib_id = pl.library_id AND pl.library_type = 'SI'"
        lcSearch.TransColumns = "sg.service_item_id, sg.service_item_id, sg.description "
        lcSearch.TransWhereBase = "WHERE pl.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "'"
        lcSearch.TransMaxRecords = 50
        lcSearch.SearchColumn = 0
        lcSearch.Go()
        lcSearch = Nothing

    End Sub

    ''' <summary>
    ''' One-column layout, limited to the practice's library in practice_misc.
    ''' </summary>
    Public Sub SearchDefaultSimLib()

        Dim lcSearch As MITAREXSearch

        lcSearch = Me.mcSearch
        miSearchCols = 1

        lcSearch.TransSelectDistinct = True
        lcSearch.TransTables = "service_item_mstr sg join practice_misc pm on sg.service_item_lib_id = pm.service_item_lib_id"
        lcSearch.TransColumns = "sg.service_item_id, sg.service_item_id, sg.description "
        lcSearch.TransWhereBase = "WHERE pm.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "'"
        lcSearch.TransMaxRecords = 50
        lcSearch.SearchColumn = 0
        lcSearch.Go()
        lcSearch = Nothing

    End Sub
    ''' <summary>
    ''' One-column layout over all service items, with no where clause assigned.
    ''' </summary>
    Public Sub SearchAllServiceItems()

        Dim lcSearch As MITAREXSearch
        lcSearch = Me.mcSearch
        miSearchCols = 1

        lcSearch.TransSelectDistinct = True
        lcSearch.TransTables = "service_item_mstr "
        lcSearch.TransColumns = "service_item_id, service_item_id, service_item_mstr.description "
        lcSearch.TransMaxRecords = 50
        lcSearch.SearchColumn = 0
        lcSearch.Go()
        lcSearch = Nothing

    End Sub


#End Region

End Class
