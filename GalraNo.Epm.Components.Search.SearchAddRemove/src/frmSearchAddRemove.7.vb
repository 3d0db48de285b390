' Sets up and runs an add/remove picker form: an available list filled by a search object and a
' members list filled from a passed-in list. InitForm prepares buttons, images, the form icon and
' the search-method panel for the current meMode. InitMembers copies the column layout from
' mcSearch, fills the members list from mclstPass, and removes existing members from the search
' list. ProcessSearchMethod replaces mcSearch and reloads the available list from the checked
' search-method option. The shared mode (meMode) and search object (mcSearch) tie these steps
' together, so mcSearch must be configured before InitMembers reads its columns.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBCompatibility = Microsoft.VisualBasic.Compatibility
Imports System.Drawing
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Search
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Search.Search
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.SignificantEvents

Partial Friend Class frmSearchAddRemove
    Inherits NGEPMBaseForm

    ''' <summary>
    ''' When the available list comes up empty, the form switches Mode to lab performing entities
    ''' and runs InitSearch again, so the user gets a fallback list instead of an empty one.
    ''' </summary>
    Private Sub CheckForEmptyPerformingEntityList()
        If lstAvailable.ListCount < 1 Then
            Mode = AddRemoveSearchMode.ngLabPerformingEntities
            InitSearch()
        End If
    End Sub

    ''' <summary>
    ''' When the search object loads its whole list up front, the search checkbox is hidden. If the
    ''' search-method panel is showing, it moves up into the checkbox's position so no gap is left.
    ''' </summary>
    Private Sub FormatSearchCheckBox()
        If mcSearch.LoadEntireList Then
            chkSearch.Visible = False
            If pnlSearchMethod.Visible Then pnlSearchMethod.Top = chkSearch.Top
        End If
    End Sub

#Region "Event Handlers"
    ''' <summary>
    ''' Each drag that starts on the members list is passed on to the control's own Drag call with
    ''' argument 1.
    ''' </summary>
    Private Sub lstMembers_DragStarting(ByVal Button As Short, ByVal Shift As Short) Handles lstMembers.DragStarting
        lstMembers.Drag(1)
    End Sub


    Private Sub lstMembers_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstMembers.ItemClick
        If AreaType = 6 Then
        End If
    End Sub


    ''' <summary>
    ''' For an AreaType other than 5 or 6, a double-click either refreshes the column layout (area
    ''' 11) or acts exactly as if the Remove button were clicked.
    ''' </summary>
    Private Sub lstMembers_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstMembers.ItemDblClick
        If AreaType = 5 Then
        ElseIf AreaType = 6 Then

        Else
            ' AreaType 11 re-copies width, header text and style for every search column into the
            ' members list, then recalculates the horizontal extent so the scroll range matches
            ' the new widths.
            If AreaType = 11 Then
                'Sets the column data for dynamic columns
                For liColIndex As Integer = 0 To mcSearch.Columns - 1
                    mclstMembers.ColumnWidth(liColIndex) = mcSearch.ColumnWidth(liColIndex)
                    mclstMembers.ColumnText(liColIndex) = mcSearch.ColumnText(liColIndex)
                    mclstMembers.ColumnStyle(liColIndex) = mcSearch.ColumnStyle(liColIndex)
                Next
                lstMembers.RecalcHorizontalExtent()
            Else
                'No column resize is needed
                cmdRemove_ClickEvent(cmdRemove, New System.EventArgs())
            End If
        End If
    End Sub
    ''' <summary>
    ''' The search object gets its timer tick first, then the highlight is reapplied, because the
    ''' tick may change the available list's contents.
    ''' </summary>
    Private Sub tmrSearch_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrSearch.Tick
        mcSearch.TimerEvent()
        HighlightItems()
    End Sub


    ''' <summary>
    ''' Entering the search text box notifies the search object, so it can react to the focus
    ''' change.
    ''' </summary>
    Private Sub txtSearch_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSearch.Enter
        mcSearch.TextBoxGotFocus()
    End Sub
#End Region


#Region "Initialization"
    ''' <summary>
    ''' Win32 DestroyIcon, used by InitForm to release the unmanaged icon handle created from a
    ''' bitmap.
    ''' </summary>
    Private Declare Function DestroyIconHandle Lib "user32" Alias "DestroyIcon" (ByVal hIcon As IntPtr) As Boolean

    ''' <summary>
    ''' Prepares the form's controls for the current meMode: button and image assets, which extra
    ''' controls are visible, the window icon and the caption.
    ''' </summary>
    Private Sub InitForm()
        SetTabOrder() 'needed to set cmdOK and cmdCancel's tabstop false

        mcMisc.SetFormDefaults(Me, True)

        'SETUP COMMAND BUTTONS
        SetupCommandButton(cmdAdd, "Right")
        SetupCommandButton(cmdCancel, "")
        SetupCommandButton(cmdOK, "")
        SetupCommandButton(cmdRemove, "Left")

        'SETUP IMAGES
        SetupImage(imgDrag, "DRAG")
        SetupImage(imgNoDrag, "NODRAG")
        SetupImage(imgCheck, "CHECK")

        SetupCommandButton(cmdPromoteRace1, "UPALL")
        SetupCommandButton(cmdPromoteRace0, "UP")
        SetupCommandButton(cmdDemoteRace0, "DOWN")
        SetupCommandButton(cmdDemoteRace1, "DOWNALL")

        ' Most modes here get the "LISTHIDE-16" hide image; all other modes get "ListHidden". The
        ' image chosen here is the one InitMembers later places in cells of hidden items.
        Select Case meMode
            Case AddRemoveSearchMode.ngLabResultSequencing, AddRemoveSearchMode.ngMedication, AddRemoveSearchMode.ngCategories, AddRemoveSearchMode.ngFields, AddRemoveSearchMode.ngModifier, AddRemoveSearchMode.ngICD9Category, AddRemoveSearchMode.ngCPT4Category, AddRemoveSearchMode.ngAllLocations, AddRemoveSearchMode.ngCaseCategory
                Call SetupImage(imgHide, "LISTHIDE-16")
            Case Else
                Call SetupImage(imgHide, "ListHidden")
        End Select
        SetupImage(imgDiag, "Library")

        'MM-10047 Set focus on radiobutton option search is not searching list
        If meMode = AddRemoveSearchMode.ngRptMidLevelPhys Or meMode = AddRemoveSearchMode.ngRptPayers Or meMode = AddRemoveSearchMode.ngRptPrimaryPhys Or meMode = AddRemoveSearchMode.ngRptReferPhys Or meMode = AddRemoveSearchMode.ngRptRendering Or meMode = AddRemoveSearchMode.ngRptSupervisingPhys Or meMode = AddRemoveSearchMode.ngTaskAssignedTo Or meMode = AddRemoveSearchMode.ngServiceItemsRpt Or meMode = AddRemoveSearchMode.ngCPT4Category Or meMode = AddRemoveSearchMode.ngRentalSims Or meMode = AddRemoveSearchMode.ngSIM Or meMode = AddRemoveSearchMode.ngServiceItemsWithSIMGroups Then
            pnlSearchMethod.Visible = True
            Label1.Visible = False
            cboIcdType.Visible = False
            cmdPromoteRace0.Visible = False
            cmdPromoteRace1.Visible = False
            cmdDemoteRace0.Visible = False
            cmdDemoteRace1.Visible = False
            FormatSearchMethod()
        ElseIf meMode = AddRemoveSearchMode.ngICD9Category Then
            Label1.Visible = True
            cboIcdType.AddItem("09", 0)
            cboIcdType.AddItem("10", 1)
            cboIcdType.SelectedIndex = -1
            pnlSearchMethod.Visible = False
            cmdPromoteRace0.Visible = False
            cmdPromoteRace1.Visible = False
            cmdDemoteRace0.Visible = False
            cmdDemoteRace1.Visible = False
        ElseIf meMode = AddRemoveSearchMode.ngRaceOrderSelection Then
            cmdPromoteRace0.Visible = True
            cmdPromoteRace1.Visible = True
            cmdDemoteRace0.Visible = True
            cmdDemoteRace1.Visible = True
            Label1.Visible = False
            cboIcdType.Visible = False
            pnlSearchMethod.Visible = False
        Else
            Label1.Visible = False
            cboIcdType.Visible = False
            pnlSearchMethod.Visible = False
            cmdPromoteRace0.Visible = False
            cmdPromoteRace1.Visible = False
            cmdDemoteRace0.Visible = False
            cmdDemoteRace1.Visible = False
        End If


        ' GetHicon creates an unmanaged icon handle. Icon.FromHandle does not own that handle, so
        ' the icon is cloned into a managed copy first and then the handle is destroyed. Without
        ' DestroyIcon, each form load would leak a GDI handle.
        Dim lhIcon As IntPtr = CType(imgDiag.Image, Bitmap).GetHicon()
        Icon = CType(Icon.FromHandle(lhIcon).Clone(), Icon)
        DestroyIconHandle(lhIcon)
        Text = msCaption
    End Sub
    ''' <summary>
    ''' Sets the search-method radio labels, visibility and default choice for each mode. These
    ''' defaults decide which search routine ProcessSearchMethod runs first.
    ''' </summary>
    Private Sub FormatSearchMethod()
        ' For the provider report modes, the practice-related option stays visible (unchecked)
        ' only when the practice-providers enterprise preference is on; otherwise it is hidden.
        ' Mid-level and rendering modes default to List All; primary care, referring and
        ' supervising modes default to the by-type option.
        If meMode = AddRemoveSearchMode.ngRptMidLevelPhys Then
            optListAll.Checked = True
            optByType.Text = "Rendering"
            optByType.Checked = False
            If mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.mmEntPracticeProvidersInd, False) Then optPracticeRelated.Checked = False Else optPracticeRelated.Visible = False 'MM-10047 Set focus on radiobutton option search is not searching list
        ElseIf meMode = AddRemoveSearchMode.ngRptRendering Then
            optListAll.Checked = True
            optByType.Text = "Rendering"
            optByType.Checked = False
            If mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.mmEntPracticeProvidersInd, False) Then optPracticeRelated.Checked = False Else optPracticeRelated.Visible = False 'MM-10047 Set focus on radiobutton option search is not searching list
        ElseIf meMode = AddRemoveSearchMode.ngRptPrimaryPhys Then
            optListAll.Checked = False
            optByType.Text = "Primary Care"
            optByType.Checked = True
            If mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.mmEntPracticeProvidersInd, False) Then optPracticeRelated.Checked = False Else optPracticeRelated.Visible = False 'MM-10047 Set focus on radiobutton option search is not searching list
        ElseIf meMode = AddRemoveSearchMode.ngRptReferPhys Then
            optListAll.Checked = False
            optByType.Text = "Referring"
            optByType.Checked = True
            If mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.mmEntPracticeProvidersInd, False) Then optPracticeRelated.Checked = False Else optPracticeRelated.Visible = False 'MM-10047 Set focus on radiobutton option search is not searching list
        ElseIf meMode = AddRemoveSearchMode.ngRptSupervisingPhys Then
            optListAll.Checked = False
            optByType.Text = "Supervising"
            optByType.Checked = True
            If mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.mmEntPracticeProvidersInd, False) Then optPracticeRelated.Checked = False Else optPracticeRelated.Visible = False 'MM-10047 Set focus on radiobutton option search is not searching list
        ElseIf meMode = AddRemoveSearchMode.ngRptPayers Then
            optListAll.Text = "All Payers"
            optListAll.Checked = True
            optByType.Visible = False
            optByType.Checked = False
            If mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.mmEntPracticePayersInd, False) Then
                optPracticeRelated.Left = optByType.Left
                optPracticeRelated.Checked = False
            Else
                optPracticeRelated.Visible = False
                pnlSearchMethod.Visible = False
            End If
        ElseIf meMode = AddRemoveSearchMode.ngTaskAssignedTo Then
            pnlSearchMethod.Text = "Task Workgroup Search Method"
            optListAll.Text = "All Practices"
            optByType.Visible = False
            optByType.Checked = False
            optPracticeRelated.Text = "Current Practice"
            optPracticeRelated.Checked = True
            optPracticeRelated.Visible = True
            optPracticeRelated.Left = optByType.Left
        ElseIf meMode = AddRemoveSearchMode.ngServiceItemsRpt Or meMode = AddRemoveSearchMode.ngCPT4Category Or meMode = AddRemoveSearchMode.ngOrderTestSIM Or meMode = AddRemoveSearchMode.ngRentalSims Or meMode = AddRemoveSearchMode.ngSIM Or meMode = AddRemoveSearchMode.ngServiceItemsWithSIMGroups Then
            optListAll.Text = "All Items"
            optListAll.Checked = True
            optByType.Visible = True
            optByType.Text = "Def SIM Lib"
            optByType.Checked = False
            ' The practice-access option is cleared and relabelled. The preference check below
            ' then picks which of the other two options starts checked.
            optPracticeRelated.Checked = False
            optPracticeRelated.Text = "Practice Access"
            optPracticeRelated.Visible = True
            ' These are radio buttons, so checking one clears the others. With the preference
            ' on, the default is Def SIM Lib; with it off, the default is All Items.
            If mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ServiceItemsSearchDefaultSimLibrary, False) Then
                optByType.Checked = True
            Else
                optListAll.Checked = True
            End If
        End If
    End Sub


    Private Sub ClearSearchColumnPic()
        'Need to clear the Search box because when mulit-selecting the images
        'remain
        For liIndex As Integer = 0 To mclstAvailable.Columns - 1
            mclstAvailable.ColumnPicture(liIndex) = Nothing
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds the available list for the checked search-method option. A fresh MITAREXSearch is
    ''' created on each call, so no search state carries over from the previous option.
    ''' </summary>
    Private Sub ProcessSearchMethod()
        mcSearch = Nothing
        mcSearch = New MITAREXSearch(mcMisc, mcODBC)
        ' Every mode branch repeats the same sequence: clear the available list, clear its column
        ' pictures, call SetupSearch, run the search routine for whichever option is checked, then
        ' adjust the search checkbox. SetupSearch must run on the new search object before any
        ' search routine uses it.
        If meMode = AddRemoveSearchMode.ngRptMidLevelPhys Then
            mclstAvailable.Clear()
            ClearSearchColumnPic()
            SetupSearch()
            If optPracticeRelated.Checked Then
                SearchPracticeAccessProviders()
            End If
            If optByType.Checked Then
                SearchRenderingProviders()
            End If
            If optListAll.Checked Then
                SearchAllProviders()
            End If
            FormatSearchCheckBox()
        ElseIf meMode = AddRemoveSearchMode.ngRptRendering Then
            mclstAvailable.Clear()
            ClearSearchColumnPic()
            SetupSearch()
            If optPracticeRelated.Checked Then
                SearchPracticeAccessProviders()
            End If
            If optByType.Checked Then
                SearchRenderingProviders()
            End If
            If optListAll.Checked Then
                SearchAllProviders()
            End If
            FormatSearchCheckBox()
        ElseIf meMode = AddRemoveSearchMode.ngRptPrimaryPhys Then
            mclstAvailable.Clear()
            ClearSearchColumnPic()
            SetupSearch()
            If optPracticeRelated.Checked Then
                SearchPracticeAccessProvidersFromPrimPhys()
            End If
            If optByType.Checked Then
                SearchPrimaryCarePhys()
            End If
            If optListAll.Checked Then
                SearchPrimaryCarePhysAllProviders()
            End If
            FormatSearchCheckBox()
        ElseIf meMode = AddRemoveSearchMode.ngRptReferPhys Then
            mclstAvailable.Clear()
            ClearSearchColumnPic()
            SetupSearch()
            If optPracticeRelated.Checked Then
                SearchPracticeAccessProviders()
            End If
            If optByType.Checked Then
                SearchReferringProviders()
            End If
            If optListAll.Checked Then
                SearchAllProviders()
            End If
            FormatSearchCheckBox()
        ElseIf meMode = AddRemoveSearchMode.ngRptSupervisingPhys Then
            mclstAvailable.Clear()
            ClearSearchColumnPic()
            SetupSearch()
            If optPracticeRelated.Checked Then
                SearchPracticeAccessProviders()
            End If
            If optByType.Checked Then
                SearchSupervisingProviders()
            End If
            If optListAll.Checked Then
                SearchAllProviders()
            End If
            FormatSearchCheckBox()
        ElseIf meMode = AddRemoveSearchMode.ngRptPayers Then
            mclstAvailable.Clear()
            ClearSearchColumnPic()
            SetupSearch()
            If optPracticeRelated.Checked Then
                SearchPracticeAccessPayers()
            End If
            If optListAll.Checked Then
                SearchAllPayers()
            End If
            FormatSearchCheckBox()
        ElseIf meMode = AddRemoveSearchMode.ngTaskAssignedTo Then
            mclstAvailable.Clear()
            ClearSearchColumnPic()
            SetupSearch()
            If optPracticeRelated.Checked Then
                SearchPracticeWorkgroups()
            End If
            If optListAll.Checked Then
                SearchAllWorkgroups()
            End If
            FormatSearchCheckBox()
        ElseIf meMode = AddRemoveSearchMode.ngServiceItemsRpt Then
            mclstAvailable.Clear()
            ClearSearchColumnPic()
            SetupSearch()
            If optPracticeRelated.Checked Then
                SearchPracticeAccess()
            End If
            If optListAll.Checked Then
                SearchAllServiceItems()
            End If
            If optByType.Checked Then
                SearchDefaultSimLib()
            End If
            FormatSearchCheckBox()
        ElseIf meMode = AddRemoveSearchMode.ngSIM Then
            mclstAvailable.Clear()
            ClearSearchColumnPic()
            SetupSearch()
            If optPracticeRelated.Checked Then
                SearchPracticeAccessSIM()
            End If
            If optListAll.Checked Then
                SearchAllServiceItemsSIM()
            End If
            If optByType.Checked Then
                SearchDefaultSimLibSIM()
            End If
            FormatSearchCheckBox()
        ElseIf meMode = AddRemoveSearchMode.ngCPT4Category Then
            mclstAvailable.Clear()
            ClearSearchColumnPic()
            SetupSearch()
            If optPracticeRelated.Checked Then
                SearchPracticeAccessCPT4Category()
            End If
            If optListAll.Checked Then
                SearchAllServiceItemsCPT4Category()
            End If
            If optByType.Checked Then
                SearchDefaultSimLibCPT4Category()
            End If
            FormatSearchCheckBox()
        ElseIf meMode = AddRemoveSearchMode.ngOrderTestSIM Then
            mclstAvailable.Clear()
            ClearSearchColumnPic()
            SetupSearch()
            If optPracticeRelated.Checked Then
                SearchPracticeAccessOrderTestSIM()
            End If
            If optListAll.Checked Then
                SearchAllServiceItemsOrderTestSIM()
            End If
            If optByType.Checked Then
                SearchDefaultSimLibOrderTestSIM()
            End If
            FormatSearchCheckBox()
        ElseIf meMode = AddRemoveSearchMode.ngRentalSims Then
            mclstAvailable.Clear()
            ClearSearchColumnPic()
            SetupSearch()
            If optPracticeRelated.Checked Then
                SearchPracticeAccessRentalSims()
            End If
            If optListAll.Checked Then
                SearchAllServiceItemsRentalSims()
            End If
            If optByType.Checked Then
                SearchDefaultSimLibRentalSims()
            End If
            FormatSearchCheckBox()
        ElseIf meMode = AddRemoveSearchMode.ngServiceItemsWithSIMGroups Then
            mclstAvailable.Clear()
            ClearSearchColumnPic()
            SetupSearch()

            If optPracticeRelated.Checked Then
                SearchPracticeAccessWithSIMGroups()
            End If

            If optListAll.Checked Then
                SearchAllServiceItemsWithSIMGroups()
            End If

            If optByType.Checked Then
                SearchDefaultSimLibWithSIMGroups()
            End If
            FormatSearchCheckBox()
        End If
    End Sub

    ''' <summary>
    ''' Fills the members list from mclstPass. Column layout is copied from mcSearch, so mcSearch
    ''' must already be set up. When the search loads its whole list, every existing member is
    ''' removed from the available list so it cannot be added twice.
    ''' </summary>
    Private Sub InitMembers()
        Dim ii As Integer
        Dim liItemIndex As Integer
        Dim liColIndex As Integer
        Dim liListCount As Integer

        '************************************************************************************
        '*SETUP MEMBER LIST
        '************************************************************************************

        'Initialize the member list columns
        mclstMembers.Columns = mcSearch.Columns
        mclstMembers.ColHeaderAppearance = ListBoxHeaderAppearance.headerButton
        lstMembers.MultiSelect = True

        'Sets the column data
        For liColIndex = 0 To mcSearch.Columns - 1
            mclstMembers.ColumnWidth(liColIndex) = mcSearch.ColumnWidth(liColIndex)
            mclstMembers.ColumnText(liColIndex) = mcSearch.ColumnText(liColIndex)
            mclstMembers.ColumnStyle(liColIndex) = mcSearch.ColumnStyle(liColIndex)
        Next

        mclstMembers.SetHeader()
        mclstMembers.ResizeHeader = True
        ' The members list's width in pixels is converted to twips for HorizontalExtent.
        lstMembers.HorizontalExtent = VBCompatibility.VB6.PixelsToTwipsX(lstMembers.Width)


        With mclstPass
            ' Each row is appended to mclstMembers, so the new row's index is ListCount - 1. That
            ' index is used when setting the row's cell pictures.
            mclstMembers.Clear()
            For liItemIndex = 0 To .ListCount - 1

                'Add the list to the member array
                mclstMembers.AddItem(.List(liItemIndex), -333)

                ' Per-cell images are copied only when the passed list has more than one column.
                If .Columns > 1 Then
                    'Hide Items
                    If Not (TypeOf .CellPicture(liItemIndex, 1, Nothing) Is MITAREXListBox.MITAREXNullImage) Then
                        lstMembers.CellPicture(lstMembers.ListCount - 1, 1, Nothing) = imgHide
                    End If
                    Select Case meMode
                        Case AddRemoveSearchMode.ngAllLocations
                            ' For all locations, a "Y" in column 3 (either case) becomes a centred
                            ' check image in column 4 with its text removed. Any other value
                            ' clears the picture.
                            If UCase(mclstMembers.TextMatrix(liItemIndex, 3, Nothing)) = "Y" Then
                                lstMembers.CellPicture(lstMembers.ListCount - 1, 4, Nothing) = imgCheck
                                lstMembers.CellText(lstMembers.ListCount - 1, 4) = Nothing
                                lstMembers.CellPictureAlign(lstMembers.ListCount - 1, 4, Nothing) = PictureHAlignments.Center
                            Else
                                lstMembers.CellPicture(lstMembers.ListCount - 1, 4, Nothing) = Nothing
                            End If
                        Case Else

                    End Select
                    ' For these category/modifier modes, the check flag is the presence of a real
                    ' image in source column 4. ICD category uses column 5 instead. The check
                    ' image replaces the cell text.
                    If meMode = AddRemoveSearchMode.ngCPT4Category Or meMode = AddRemoveSearchMode.ngModifier Or meMode = AddRemoveSearchMode.ngCaseCategory Then
                        If Not (TypeOf .CellPicture(liItemIndex, 4, Nothing) Is MITAREXListBox.MITAREXNullImage) Then
                            lstMembers.CellPicture(lstMembers.ListCount - 1, 4, Nothing) = imgCheck
                            lstMembers.CellText(lstMembers.ListCount - 1, 4) = Nothing
                            lstMembers.CellPictureAlign(lstMembers.ListCount - 1, 4, Nothing) = PictureHAlignments.Center
                        Else
                            lstMembers.CellPicture(lstMembers.ListCount - 1, 4, Nothing) = Nothing
                        End If
                    ElseIf meMode = AddRemoveSearchMode.ngICD9Category Then
                        If Not (TypeOf .CellPicture(liItemIndex, 5, Nothing) Is MITAREXListBox.MITAREXNullImage) Then
                            lstMembers.CellPicture(lstMembers.ListCount - 1, 5, Nothing) = imgCheck
                            lstMembers.CellText(lstMembers.ListCount - 1, 5) = Nothing
                            lstMembers.CellPictureAlign(lstMembers.ListCount - 1, 5, Nothing) = PictureHAlignments.Center
                        Else
                            lstMembers.CellPicture(lstMembers.ListCount - 1, 5, Nothing) = Nothing
                        End If
                    End If
                    ' For linked vaccines, a real image in source column 0 becomes the centred
                    ' hide image in column 0, and the cell text is cleared.
                    If meMode = AddRemoveSearchMode.ngLinkedVaccines Then
                        If Not (TypeOf .CellPicture(liItemIndex, 0, Nothing) Is MITAREXListBox.MITAREXNullImage) Then
                            lstMembers.CellPicture(lstMembers.ListCount - 1, 0, Nothing) = imgHide
                            lstMembers.CellText(lstMembers.ListCount - 1, 0) = Nothing
                            lstMembers.CellPictureAlign(lstMembers.ListCount - 1, 0, Nothing) = PictureHAlignments.Center
                        End If

                    End If
                End If
            Next
        End With

        'Prepare search list based on members list
        liListCount = mclstMembers.ListCount
        ' With at least one member, the first member is selected and the list is sorted. Auto-flow
        ' items and compendium test key modes skip the sort so their incoming order is kept.
        If liListCount > 0 Then
            mclstMembers.Selected(0) = True
            If Not (meMode = AddRemoveSearchMode.ngAutoFlowItems) And Not (meMode = AddRemoveSearchMode.ngCompendiumTestKey) Then
                SortMembersList()
            End If

            If mcSearch.LoadEntireList Then
                ' With a single search column, each member is looked up by one key. Lab test
                ' favorites (lab system other than 215) use member column 2; practice immunization
                ' favorites use member column 3 against search column 3. Lab system 215 favorites
                ' use the multi-column match. Every other mode uses member column 0.
                If miSearchCols = 1 Then
                    For ii = 0 To liListCount - 1
                        If meMode = AddRemoveSearchMode.ngLabTestFavorites And Not (mlLabSystemID = 215) Then
                            liItemIndex = mcSearch.SearchList(0, 0, mclstMembers.TextMatrix(ii, 2, Nothing))
                        ElseIf meMode = AddRemoveSearchMode.ngPracticeImmVacFavorites Then
                            liItemIndex = mcSearch.SearchList(0, 3, mclstMembers.TextMatrix(ii, 3, Nothing))
                        ElseIf meMode = AddRemoveSearchMode.ngLabTestFavorites Then
                            liItemIndex = mcSearch.SearchListMulti(0, 0, miSearchCols - 1, mcMisc.StringParse(mclstMembers.List(ii), vbTab, 1, miSearchCols))
                        Else
                            liItemIndex = mcSearch.SearchList(0, 0, mclstMembers.TextMatrix(ii, 0, Nothing))
                        End If
                        ' A negative index means the member was not found in the search list, so
                        ' there is nothing to remove.
                        If liItemIndex >= 0 Then mcSearch.RemoveItem(liItemIndex)
                    Next
                Else
                    ' With several search columns, the first miSearchCols tab-separated fields of
                    ' each member row are matched together against search columns 0 through
                    ' miSearchCols - 1.
                    For ii = 0 To liListCount - 1
                        liItemIndex = mcSearch.SearchListMulti(0, 0, miSearchCols - 1, mcMisc.StringParse(mclstMembers.List(ii), vbTab, 1, miSearchCols))
                        If liItemIndex >= 0 Then mcSearch.RemoveItem(liItemIndex)
                    Next
                End If
            End If
        End If

        'Maintains the Highlight Text
        HighlightItems()

        'Selects and displays the members list
        If mcSearch.ListCount > 0 Then
            ' The first remaining available item is selected, if any are left after members were
            ' removed.
            mcSearch.Selected(0) = True
        End If

        'Scroll Bars
        If meMode = AddRemoveSearchMode.ngPracticeUsers Or meMode = AddRemoveSearchMode.ngTaskApprovalProfileUsers Or meMode = AddRemoveSearchMode.ngResources Or meMode = AddRemoveSearchMode.ngPracticeImmVacFavorites Or meMode = AddRemoveSearchMode.ngLinkedVaccines Then
            lstMembers.ScrollBars = ListBoxScrollBarConstants.scrollBoth
        End If
    End Sub

#End Region

#Region "Process"
    ''' <summary>
    ''' Creates a temp table of significant-event messages once and returns its name. The Static
    ''' msCurMsg keeps the name between calls on the same form, so later calls skip the database
    ''' work and return the cached name.
    ''' </summary>
    Private Function SetupSigEventsMsgTempTbl() As String
        Dim mcTrans() As MITAREXTransTSType
        Dim mcSigEvents As MITAREXSigEvents
        Dim iIndex As Integer
        Dim liReturn As Integer
        Dim lsSQL As String = String.Empty
        Static msCurMsg As String = String.Empty
        Dim ii As Integer

        If msCurMsg.Length = 0 Then
            mcSigEvents = New MITAREXSigEvents()
            mcSigEvents.MMMisc = mcMisc
            mcSigEvents.MMODBC = mcODBC

            ' Slot 0 of mcTrans is never filled, slot 1 holds the CREATE statement, and message at
            ' index i goes in slot i + 2. Example: 3 messages gives ReDim(4), slots 0 to 4, with
            ' inserts in slots 2, 3 and 4 for indexes 0, 1 and 2.
            ReDim mcTrans(1 + mcSigEvents.EventMessages.Count())

            For ii = 1 To UBound(mcTrans)
                mcTrans(ii) = New MITAREXTransTSType
            Next

            msCurMsg = String.Empty
            ' The name left in msCurMsg after this call is used as the table name in the inserts.
            ' It is also added to mcolTempTableNameCollection.
            lsSQL = mcODBC.CreateTempTableConversion(msCurMsg, "SM")
            ' sig_id is char(4), so the message index stored as text must fit in four characters.
            lsSQL = lsSQL & " (sig_id char(4) null, sig_msg varchar(255) null)"
            mcTrans(1).Sql = lsSQL
            mcolTempTableNameCollection.Add(msCurMsg)

            For iIndex = 0 To mcSigEvents.EventMessages.Count() - 1

                ' Empty messages get no INSERT, so their slot in mcTrans keeps no SQL.
                If CStr(mcSigEvents.EventMessages(iIndex)).Length > 0 Then
                    lsSQL = "INSERT into " & msCurMsg & " (sig_id, sig_msg) VALUES ("
                    ' The message text goes through DBCheckSingleQuotes before it is placed
                    ' between single quotes in the VALUES clause.
                    lsSQL = lsSQL & "'" & iIndex & "'" & ", " & "'" & mcODBC.DBCheckSingleQuotes(mcSigEvents.EventMessages(iIndex)) & "')" 'ADD ENDING quote
                    mcTrans(iIndex + 2).Sql = lsSQL
                End If
            Next

            ' The create and all insert statements are sent together in one DBExecManyTS call, and
            ' its result is passed through mcMisc.Process.
            liReturn = mcMisc.Process(mcODBC.DBExecManyTS(mcTrans, False, False))
            mcSigEvents = Nothing
        End If

        mcTrans = Nothing
        SetupSigEventsMsgTempTbl = msCurMsg

    End Function

#End Region

End Class
