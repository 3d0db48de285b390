' Covers part of the add/remove search dialog: sorting the members list, passing search-box keys
' to the search helper, rerunning the search when an option button changes, bolding rows flagged
' "W", and moving items within the members list. The mode field meMode picks the sort column, the
' explicit search column and which rows get bolded. Enter in the search box goes to the Add button
' handler instead of to the search. After each keypress the helper handles the key and then the
' bolding is applied again. Option-button clicks do nothing while mbLoading is set.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.UI

Partial Friend Class frmSearchAddRemove
    Inherits NGEPMBaseForm

    '-- Mode options
    '-- The mode indicates which field this form is updating

    '-- Local or form-level variables used to retrieve
    '-- values passed from the parent


    Private Sub SortMembersList()

        ' Each mode maps to the column index passed as the second argument of SortDependents: 0
        ' for code-sorted modes, 1 for description-sorted modes, 3 for approval profile users and
        ' 2 for linked vaccines.
        Select Case meMode
            Case AddRemoveSearchMode.ngMasterLists, AddRemoveSearchMode.ngRptMasterLists, AddRemoveSearchMode.ngICD9, AddRemoveSearchMode.ngPractices, AddRemoveSearchMode.ngRptPrimaryPhys, AddRemoveSearchMode.ngDiag, AddRemoveSearchMode.ngCPT4, AddRemoveSearchMode.ngICD9Category, AddRemoveSearchMode.ngUserPractices, AddRemoveSearchMode.ngUserEnterprises, AddRemoveSearchMode.ngICD9ProcCodes, AddRemoveSearchMode.ngRevenueCodes, AddRemoveSearchMode.ngOrderTestSIM, AddRemoveSearchMode.ngRentalSims, AddRemoveSearchMode.ngDiagSubGrp1, AddRemoveSearchMode.ngDiagSubGrp2, AddRemoveSearchMode.ngDiagCat, AddRemoveSearchMode.ngVaccineOrderSIM, AddRemoveSearchMode.ngSIMGroups, AddRemoveSearchMode.ngCPT4ForVaccineBilling, AddRemoveSearchMode.ngSIMListForVaccineBilling, AddRemoveSearchMode.ngOrdersModuleAdminSIMSelection
                ' -- sort alphabetically by Code
                lstMembers.SortDependents(-1, 0, CType(0, ListBoxSort), False, "")

            Case AddRemoveSearchMode.ngServiceItems, AddRemoveSearchMode.ngServiceItemsForLib, AddRemoveSearchMode.ngCategories, AddRemoveSearchMode.ngSIM, AddRemoveSearchMode.ngValidLocations, AddRemoveSearchMode.ngUserName, AddRemoveSearchMode.ngSigEventsMsg, AddRemoveSearchMode.ngSIMExceptions, AddRemoveSearchMode.ngContractExceptions, AddRemoveSearchMode.ngTaskType, AddRemoveSearchMode.ngTaskStatus, AddRemoveSearchMode.ngTaskPriority, AddRemoveSearchMode.ngTaskSourceType, AddRemoveSearchMode.ngSlidingFee, AddRemoveSearchMode.ngAllergyTypes, AddRemoveSearchMode.ngClaimFormCode, AddRemoveSearchMode.ngClaimTypeCode, AddRemoveSearchMode.ngClaimTemplateCode, AddRemoveSearchMode.ngEmployerCode, AddRemoveSearchMode.ngEmpStatusCode, AddRemoveSearchMode.ngOccupationCode, AddRemoveSearchMode.ngDepartment, AddRemoveSearchMode.ngClaimStatusCode, AddRemoveSearchMode.ngProviderSpecialty, AddRemoveSearchMode.ngClaimCategoryCode, AddRemoveSearchMode.ngClaimStatusMsg, AddRemoveSearchMode.ngNoteTemplates, AddRemoveSearchMode.ngServiceItemsRpt, AddRemoveSearchMode.ngRelatedCases, AddRemoveSearchMode.ngPracticeUsers, AddRemoveSearchMode.ngTaskTypeNotHidden, AddRemoveSearchMode.ngCaseContacts, AddRemoveSearchMode.ngServiceItemsWithSIMGroups, AddRemoveSearchMode.ngRptUDSSchoolBasedHealthCenter, AddRemoveSearchMode.ngRptUDSTribalAffiliation, AddRemoveSearchMode.ngRptUDSMigrantWorkerStatus, AddRemoveSearchMode.ngRptUDSRace, AddRemoveSearchMode.ngRptUDSHomelessStatus, AddRemoveSearchMode.ngRptUDSBloodQuantum, AddRemoveSearchMode.ngRptUDSLanguageBarrier, AddRemoveSearchMode.ngRptUDSEthnicity, AddRemoveSearchMode.ngRptUDSIHSEligStatus, AddRemoveSearchMode.ngRptUDSPublicHousePriCare, AddRemoveSearchMode.ngRptUDSVeteranStatus, AddRemoveSearchMode.ngRptUDSTribalClassification, AddRemoveSearchMode.ngRptUDSDescendancy, AddRemoveSearchMode.ngTaskApprovalSourceType, AddRemoveSearchMode.ngRecalculateMessageResult, AddRemoveSearchMode.ngLabPerformingEntities, AddRemoveSearchMode.ngTaskApprovers, AddRemoveSearchMode.ngTaskApproverActionStatus, AddRemoveSearchMode.ngLabLocPerformingEntities, AddRemoveSearchMode.ngOnlineForms
                ' -- sort alphabetically by Description
                lstMembers.SortDependents(-1, 1, CType(0, ListBoxSort), False, "")


            Case AddRemoveSearchMode.ngTaskApprovalProfileUsers
                ' -- sort by sort number
                lstMembers.SortDependents(-1, 3, CType(0, ListBoxSort), False, "")

            Case AddRemoveSearchMode.ngLinkedVaccines
                ' -- sort by CVX Code
                lstMembers.SortDependents(-1, 2, CType(0, ListBoxSort), False, "")

            ' Any mode not listed falls back on the column count of mclstMembers: with two or more
            ' columns lstMembers sorts on column 2, otherwise on column 0.
            Case Else
                ' -- sort by colum if it has more than one column value.
                If mclstMembers.Columns >= 2 Then
                    lstMembers.SortDependents(-1, 2, CType(0, ListBoxSort), False, "")
                Else
                    lstMembers.SortDependents(-1, 0, CType(0, ListBoxSort), False, "")
                End If
        End Select

    End Sub

    Private Sub txtSearch_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyDown

        ' Enter runs the Add button's click handler directly and skips the search helper, so
        ' pressing Enter adds the current match.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Enter Then
            cmdAdd_ClickEvent(cmdAdd, New System.EventArgs())
        Else
            ' The two vaccine modes set ExplicitSearchCol from SearchColumn before each key goes
            ' to the helper. For example, favorites with SearchColumn 5 search "CPT". Any other
            ' column sets it back to empty.
            If meMode = AddRemoveSearchMode.ngPracticeImmVacFavorites Then
                If mcSearch.SearchColumn = 4 Then
                    mcSearch.ExplicitSearchCol = "cvx_vaccine_name"
                ElseIf mcSearch.SearchColumn = 5 Then
                    mcSearch.ExplicitSearchCol = "CPT"
                Else
                    mcSearch.ExplicitSearchCol = ""
                End If
            ElseIf meMode = AddRemoveSearchMode.ngLinkedVaccines Then
                If mcSearch.SearchColumn = 2 Then
                    mcSearch.ExplicitSearchCol = "cvx_vaccine_name"
                Else
                    mcSearch.ExplicitSearchCol = ""
                End If
            End If
            ' The Shift state from the key event is passed along with the event itself.
            mcSearch.TextBoxKeyDown(eventArgs, eventArgs.Shift)
        End If

    End Sub

    Private Sub txtSearch_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyPressEvent

        ' mcSearch.KeyPress is called before the character is handled only when the helper's list
        ' count is zero.
        If mcSearch.ListCount(True) = 0 Then
            mcSearch.KeyPress()
        End If

        mcSearch.TextBoxKeyPress(eventArgs)
        ' Marking the event handled stops the text box from also processing the key after the
        ' helper has dealt with it.
        eventArgs.Handled = True

        ' Bolding is applied again after every keypress, so rows listed after the search is
        ' updated also get their "W" rows bolded.
        HighlightItems()
    End Sub

    ''' <summary>
    ''' Write-only: the parent can set the person ID, but it cannot be read back through this form.
    ''' </summary>
    Public WriteOnly Property SearchPersonID() As String
        Set(ByVal Value As String)
            msSearchPersonID = Value
        End Set
    End Property

    Public WriteOnly Property SearchCaseID() As String
        Set(ByVal Value As String)
            msSearchCaseID = Value
        End Set
    End Property

    ''' <summary>
    ''' While mbLoading is set, setting an option button in code does not start ProcessSearchMethod.
    ''' </summary>
    Private Sub optByType_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optByType.Click


        If mbLoading Then Exit Sub

        ProcessSearchMethod()

    End Sub

    Private Sub optListAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optListAll.Click


        If mbLoading Then Exit Sub

        ProcessSearchMethod()

    End Sub

    Private Sub optPracticeRelated_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optPracticeRelated.Click

        If mbLoading Then Exit Sub

        ProcessSearchMethod()

    End Sub

    Private Sub lstAvailable_LBCaretChange(ByVal sender As System.Object, ByVal Index As Integer) Handles lstAvailable.LBCaretChange

    End Sub

    Private Sub lstAvailable_LBKeyDownEvent(ByVal sender As System.Object, ByRef KeyCode As Short, ByRef Shift As Short) Handles lstAvailable.LBKeyDownEvent

    End Sub

    Private Sub lstAvailable_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles lstAvailable.KeyDown

    End Sub

    Private Sub lstAvailable_KeyDownEvent(ByRef KeyCode As Short, ByRef Shift As Short) Handles lstAvailable.KeyDownEvent

    End Sub

    ''' <summary>
    ''' Only two modes get bolding: approval profile users are checked on column 4 and approvers on
    ''' column 1, in both lists. UCase makes "w" match as well. Rows are only ever set bold here and
    ''' never cleared, and any other mode leaves both lists unchanged.
    ''' </summary>
    Private Sub HighlightItems()
        Dim liCtr As Integer

        If meMode = AddRemoveSearchMode.ngTaskApprovalProfileUsers Then
            For liCtr = 0 To lstAvailable.ListCount - 1
                If UCase(lstAvailable.TextMatrix(liCtr, 4, Nothing)) = "W" Then
                    lstAvailable.SetRowFontBold(liCtr, True)
                End If
            Next

            For liCtr = 0 To lstMembers.ListCount - 1
                If UCase(lstMembers.TextMatrix(liCtr, 4, Nothing)) = "W" Then
                    lstMembers.SetRowFontBold(liCtr, True)
                End If
            Next
        ElseIf meMode = AddRemoveSearchMode.ngTaskApprovers Then
            For liCtr = 0 To lstAvailable.ListCount - 1
                If UCase(lstAvailable.TextMatrix(liCtr, 1, Nothing)) = "W" Then
                    lstAvailable.SetRowFontBold(liCtr, True)
                End If
            Next

            For liCtr = 0 To lstMembers.ListCount - 1
                If UCase(lstMembers.TextMatrix(liCtr, 1, Nothing)) = "W" Then
                    lstMembers.SetRowFontBold(liCtr, True)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Changing the ICD type rebuilds the search with InitSearch and then runs the helper's timer
    ''' step at once.
    ''' </summary>
    Private Sub cboIcdType_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboIcdType.Change

        InitSearch()
        mcSearch.TimerEvent()

    End Sub

    ''' <summary>
    ''' Moves the selected item in mclstMembers by one place, or to either end when bMoveFirstLast
    ''' is True, with bMoveUp choosing the direction. The static demovePosition flag makes a nested
    ''' call return at once until the current call reaches ExitProc.
    ''' </summary>
    Private Sub MoveRaceOrder(ByRef bMoveUp As Boolean, ByRef bMoveFirstLast As Boolean)
        On Error GoTo ModuleError

        Static demovePosition As Boolean

        Dim liItemToMovePosition As Integer
        Dim lsText As String
        Dim lsItemDataString As String
        Dim lbValidMove As Boolean
        Dim lsMsgText As String
        Dim lcMisc As New Misc.MITAREXMisc

        If demovePosition Then Exit Sub
        demovePosition = True

        With mclstMembers
            If bMoveUp = False Then
                ' Moving down needs a selection that is not the last row: with ListCount 5 and
                ' ListIndex 4, 4+1 equals 5, so the move is refused. Moving up only needs a
                ' non-empty list and ListIndex other than 0, so ListIndex -1 passes this check.
                ' The ListIndex > -1 test below then skips the move.
                lbValidMove = (.ListIndex > -1 And (.ListIndex + 1) <> .ListCount)
                lsMsgText = "The selected item cannot be demoted further."
            Else
                lbValidMove = (.ListCount > 0 And .ListIndex <> 0)
                lsMsgText = "The selected item cannot be promoted further."
            End If

            If lbValidMove Then
                If bMoveUp = False Then
                    If bMoveFirstLast = False Then
                        ' The target is the next row, or the last index for a move to the end;
                        ' moving up uses the previous row or index 0.
                        liItemToMovePosition = .ListIndex + 1
                    Else
                        liItemToMovePosition = .ListCount - 1
                    End If
                Else
                    If bMoveFirstLast = False Then
                        liItemToMovePosition = .ListIndex - 1
                    Else
                        liItemToMovePosition = 0
                    End If
                End If
                If .ListIndex > -1 Then
                    ' The item is moved by removing it and inserting its text at the target index.
                    ' Its ItemDataString is copied across so the hidden data stays with the text,
                    ' and the moved row is then selected. Example: moving index 1 down removes it
                    ' and inserts it at 2.
                    lsText = .list(.ListIndex)
                    lsItemDataString = .ItemDataString(.ListIndex)
                    .RemoveItem(.ListIndex)
                    .AddItem(lsText, liItemToMovePosition)
                    .ItemDataString(liItemToMovePosition) = lsItemDataString
                    .Selected(liItemToMovePosition) = True
                End If
            Else
                ' A refused move only shows the message for its direction and leaves the list as
                ' it was.
                lcMisc.ShowMessageBox(lsMsgText, MsgBoxStyle.Exclamation, "")
            End If
        End With
ExitProc:
        demovePosition = False
        Exit Sub

ModuleError:
        ' The error is reported under the name "RaceOrder", then control jumps to ExitProc so
        ' demovePosition is cleared even after a failure.
        lcMisc.MMErrorMsg(Err(), TypeName(Me), "RaceOrder")
        GoTo ExitProc

    End Sub

End Class
