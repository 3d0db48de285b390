' Moves the rows a user selects in the available list into the members list of an add/remove
' search dialog, then hands the final members back through mclstPass. Before each row is added,
' cmdAdd_ClickEvent applies limits and duplicate-key tests that depend on meMode, copies the
' marker pictures that belong to the row, and removes added rows from lstAvailable in most modes.
' It then sets mbDirty, sorts, and reselects a nearby row through SelectNextItem. cmdOK_Click
' reads mbDirty: when nothing was added it acts like cmdCancel_Click, except in race selection
' mode. Otherwise it merges or copies the members into mclstPass, sorts them by mode and closes
' the form.
#Region "Imports"

Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.UI
Imports System.Drawing
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Search.Search
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Base


#End Region

Partial Friend Class frmSearchAddRemove
    Inherits NGEPMBaseForm

#Region " Properties "

#Region " Private Variables "

    '------------------------------------------------------------------------------------------------------------------------------------
    'APPLICATION FIELDS
    '------------------------------------------------------------------------------------------------------------------------------------

    'PREFERENCE VARIABLES
    'DIALOG VARIABLES

#End Region

#End Region

#Region " Events "

#Region " Control Events "

    ''' <summary>
    ''' Handles each selected row separately. One row can be refused by a limit or duplicate test
    ''' while the other selected rows are still added, because bErrorFound is reset after every row.
    ''' </summary>
    Private Sub cmdAdd_ClickEvent(eventSender As Object, eventArgs As EventArgs) Handles cmdAdd.Click
        Dim iCount As Integer, iStart As Integer
        Dim bAddedItem As Boolean, bErrorFound As Boolean, bAddAllowed As Boolean
        Dim iCtr As Integer, iCtr2 As Integer, iInsertAt As Integer

        If mcSearch.SelectCount < 1 Then Exit Sub

        ' Checks the whole selection against the hot key limit before anything is added. For
        ' example, 20 members plus 6 selected rows gives 26, so nothing is added at all.
        If meMode = AddRemoveSearchMode.ngHotKeys Then
            'only allow 25 Hot Keys per block
            If mcSearch.SelectCount > 25 Or mcSearch.SelectCount + mclstMembers.ListCount > 25 Then
                mcMisc.ShowMessageBox("You can't have more than 25 active Hot Keys per configuration!", MsgBoxStyle.Exclamation, "")
                Exit Sub
            End If
        End If

        ' Intialize some values
        bAddedItem = False
        bErrorFound = False
        ' bAddAllowed is only read by the two Select Case branches that can refuse a row after it
        ' passes the checks in the inner loop.
        bAddAllowed = False

        'Start with the first item to select the most item the user had selected in the original list
        'This will probably have to be modified if multiple item selections is allowed
        '---------------------------------------------------------------------------------
        iStart = lstAvailable.SelectionGroupStart(0)
        '-------------------------------------------------------------------------------
        iCount = mcSearch.ListCount(True) - 1

        ' Walks from the last row to the first. Removing row iCtr then only shifts rows that were
        ' already visited, so the lower indexes still to be checked stay valid. iCtr is used both
        ' to read mcSearch and to remove from lstAvailable.
        For iCtr = iCount To 0 Step -1

            If mcSearch.Selected(iCtr) Then
                ' Reads the member count again for each selected row, so rows added earlier in
                ' this same click count toward the one-item and ten-user limits.
                iCtr2 = mclstMembers.ListCount

                ' Because the loop runs downward, iStart ends up holding the lowest selected
                ' index. This overwrites the SelectionGroupStart value and is later passed to
                ' SelectNextItem.
                iStart = iCtr

                ' Compares the candidate row with each current member in turn. When the members
                ' list is empty this loop does not run, so no limit or duplicate test applies and
                ' the row goes straight to the add step.
                For iInsertAt = 0 To iCtr2 - 1
                    ' The single-item modes only reach this test while at least one member exists.
                    ' With exactly one member the row is refused on the first pass, whatever the
                    ' member contains.
                    If meMode = AddRemoveSearchMode.ngCompendiumTestKey AndAlso iCtr2 = 1 Then
                        mcMisc.ShowMessageBox("Only one Test Key is allowed in the list.", MsgBoxStyle.Exclamation, "")
                        bErrorFound = True
                        Exit For
                    ElseIf meMode = AddRemoveSearchMode.ngComponentLoincCodes AndAlso iCtr2 = 1 Then
                        mcMisc.ShowMessageBox("Only one Loinc Code is allowed in the list.", MsgBoxStyle.Exclamation, "")
                        bErrorFound = True
                        Exit For

                    ElseIf meMode = AddRemoveSearchMode.ngOrderTestSIM AndAlso iCtr2 = 1 AndAlso Not AllowMultipleItems() Then
                        mcMisc.ShowMessageBox("Only one SIM Code is allowed in the list.", MsgBoxStyle.Exclamation, "")
                        bErrorFound = True
                        Exit For
                    ElseIf meMode = AddRemoveSearchMode.ngServiceItemsSpecimenSIMs AndAlso iCtr2 = 1 Then
                        mcMisc.ShowMessageBox("Only one Specimen charge is allowed in the list.", MsgBoxStyle.Exclamation, "")
                        bErrorFound = True
                        Exit For

                    ElseIf meMode = AddRemoveSearchMode.ngCPT4Category Or meMode = AddRemoveSearchMode.ngICD9Category Or meMode = AddRemoveSearchMode.ngModifier Or meMode = AddRemoveSearchMode.ngCaseCategory Then
                        ' A key match only counts as a duplicate when the member's column 4 holds
                        ' a picture that is not the null image, such as the check picture the Case
                        ' Else branch sets for these modes.
                        If mcMisc.StringParse(mcSearch.List(iCtr), vbTab, 1, miSearchCols) = mcMisc.StringParse(mclstMembers.List(iInsertAt), vbTab, 1, miSearchCols) And TypeOf mclstMembers.CellPicture(iInsertAt, 4, Nothing) IsNot MITAREXListBox.MITAREXNullImage Then
                            bErrorFound = True
                            mcMisc.ShowMessageBox("Duplicate entries are not allowed!", MsgBoxStyle.Exclamation, "")
                            Exit For
                        End If
                    ElseIf meMode = AddRemoveSearchMode.ngLabTestMstr Then
                        ' Two keys must both match for a duplicate: the StringParse result for (1,
                        ' miSearchCols) and the one for (3, 2).
                        If mcMisc.StringParse(mcSearch.List(iCtr), vbTab, 1, miSearchCols) = mcMisc.StringParse(mclstMembers.List(iInsertAt), vbTab, 1, miSearchCols) And mcMisc.StringParse(mcSearch.List(iCtr), vbTab, 3, 2) = mcMisc.StringParse(mclstMembers.List(iInsertAt), vbTab, 3, 2) Then
                            bErrorFound = True
                            mcMisc.ShowMessageBox("Duplicate entries are not allowed!", MsgBoxStyle.Exclamation, "")
                            Exit For
                        End If
                    ElseIf meMode = AddRemoveSearchMode.ngLabTestFavorites Then
                        ' The member row is read with start 3 where the search row is read with
                        ' start 1. The two rows are therefore compared at different positions,
                        ' together with a second (3, 2) key.
                        If mcMisc.StringParse(mcSearch.List(iCtr), vbTab, 1, miSearchCols) = mcMisc.StringParse(mclstMembers.List(iInsertAt), vbTab, 3, miSearchCols) And mcMisc.StringParse(mcSearch.List(iCtr), vbTab, 3, 2) = mcMisc.StringParse(mclstMembers.List(iInsertAt), vbTab, 3, 2) Then
                            bErrorFound = True
                            mcMisc.ShowMessageBox("Duplicate entries are not allowed!", MsgBoxStyle.Exclamation, "")
                            Exit For
                        End If
                    ElseIf meMode = AddRemoveSearchMode.ngTaskAssignedTo Then
                        ' Duplicates shouldn't be allowed in this list
                        If mcMisc.StringParse(mcSearch.List(iCtr), vbTab, 1, miSearchCols) = mcMisc.StringParse(mclstMembers.List(iInsertAt), vbTab, 1, miSearchCols) And mcMisc.StringParse(mcSearch.List(iCtr), vbTab, 2, 2) = mcMisc.StringParse(mclstMembers.List(iInsertAt), vbTab, 2, 2) Then
                            bErrorFound = True
                            mcMisc.ShowMessageBox("Duplicate entries are not allowed!", MsgBoxStyle.Exclamation, "")
                            Exit For
                        End If
                    ElseIf meMode = AddRemoveSearchMode.ngTaskApprovalProfileUsers Then
                        ' Limit the users to 10
                        If iCtr2 = 10 Then
                            ' A tenth member blocks any further users; a list that already has ten
                            ' members refuses every new row.
                            mcMisc.ShowMessageBox("Only ten users are allowed in the list.", MsgBoxStyle.Exclamation, "")
                            bErrorFound = True
                            Exit For
                        End If
                    ElseIf meMode = AddRemoveSearchMode.ngTaskApprovers Then
                        ' Duplicates shouldn't be allowed in this list
                        If mcMisc.StringParse(mcSearch.List(iCtr), vbTab, 1, miSearchCols) = mcMisc.StringParse(mclstMembers.List(iInsertAt), vbTab, 1, miSearchCols) And mcMisc.StringParse(mcSearch.List(iCtr), vbTab, 2, 2) = mcMisc.StringParse(mclstMembers.List(iInsertAt), vbTab, 2, 2) Then
                            bErrorFound = True
                            mcMisc.ShowMessageBox("Duplicate entries are not allowed!", MsgBoxStyle.Exclamation, "")
                            Exit For
                        End If
                    ElseIf meMode = AddRemoveSearchMode.ngRaceOrderSelection Then
                        'Duplicates are not allowed

                        If mcMisc.StringParse(mcSearch.List(iCtr), vbTab, 1, miSearchCols) = mcMisc.StringParse(mclstMembers.List(iInsertAt), vbTab, 1, miSearchCols) And mcMisc.StringParse(mcSearch.List(iCtr), vbTab, 2, 2) = mcMisc.StringParse(mclstMembers.List(iInsertAt), vbTab, 2, 2) Then
                            bErrorFound = True
                            mcMisc.ShowMessageBox("Duplicate entries are not allowed!", MsgBoxStyle.Exclamation, "")
                            Exit For
                        End If
                    ElseIf meMode = AddRemoveSearchMode.ngProcedureCodes Then
                        'Duplicates are not allowed

                        If mcMisc.StringParse(mcSearch.List(iCtr), vbTab, 1, miSearchCols) = mcMisc.StringParse(mclstMembers.List(iInsertAt), vbTab, 1, miSearchCols) And mcMisc.StringParse(mcSearch.List(iCtr), vbTab, 2, 2) = mcMisc.StringParse(mclstMembers.List(iInsertAt), vbTab, 2, 2) Then
                            bErrorFound = True
                            mcMisc.ShowMessageBox("Duplicate entries are not allowed!", MsgBoxStyle.Exclamation, "")
                            Exit For
                        End If
                    ElseIf meMode = AddRemoveSearchMode.ngServiceItemsRpt Then
                        'Duplicates are not allowed

                        If mcMisc.StringParse(mcSearch.List(iCtr), vbTab, 1, 1) = mcMisc.StringParse(mclstMembers.List(iInsertAt), vbTab, 1, 1) Then
                            bErrorFound = True
                            mcMisc.ShowMessageBox("Duplicate entries are not allowed!", MsgBoxStyle.Exclamation, "")
                            Exit For
                        End If
                    ElseIf meMode = AddRemoveSearchMode.ngPracticeImmVacFavorites Then
                        'Duplicates are not allowed
                        If mcMisc.StringParse(mcSearch.List(iCtr), vbTab, 4, 4) = mcMisc.StringParse(mclstMembers.List(iInsertAt), vbTab, 4, 4) And mcMisc.StringParse(mcSearch.List(iCtr), vbTab, 6, 6) = mcMisc.StringParse(mclstMembers.List(iInsertAt), vbTab, 6, 6) Then
                            bErrorFound = True
                            mcMisc.ShowMessageBox("Duplicate entries are not allowed!", MsgBoxStyle.Exclamation, "")
                            Exit For
                        End If
                    ElseIf meMode = AddRemoveSearchMode.ngVaccineOrderSIM Then
                        ' Unlike the order test SIM mode, this limit ignores AllowMultipleItems.
                        If iCtr2 = 1 Then
                            mcMisc.ShowMessageBox("Only one SIM Code is allowed in the list.", MsgBoxStyle.Exclamation, "")
                            bErrorFound = True
                            Exit For
                        End If

                    ElseIf meMode = AddRemoveSearchMode.ngSIMListForVaccineBilling Then
                        'Duplicates are not allowed
                        'previously used to check column 4 > wacked when an extra column was added
                        '2 columns for billing and not billing, changed to the last column
                        If mcMisc.StringParse(mcSearch.List(iCtr), vbTab, miSearchCols, miSearchCols) = mcMisc.StringParse(mclstMembers.List(iInsertAt), vbTab, miSearchCols, miSearchCols) Then
                            bErrorFound = True
                            mcMisc.ShowMessageBox("Duplicate entries are not allowed!", MsgBoxStyle.Exclamation, "")
                            Exit For
                        End If
                    ElseIf meMode = AddRemoveSearchMode.ngOrdersModuleAdminSIMSelection Then
                        ' Duplicates shouldn't be allowed in this list
                        'previously used to check column 4 > wacked when an extra column was added
                        '2 columns for billing and not billing, changed to the last column
                        If mcMisc.StringParse(mcSearch.List(iCtr), vbTab, miSearchCols, miSearchCols) = mcMisc.StringParse(mclstMembers.List(iInsertAt), vbTab, miSearchCols, miSearchCols) Then
                            bErrorFound = True
                            mcMisc.ShowMessageBox("Duplicate entries are not allowed!", MsgBoxStyle.Exclamation, "")
                            Exit For
                        End If
                    ElseIf meMode = AddRemoveSearchMode.ngSIMGroups Then
                        'Duplicates are not allowed
                        'previously used to check column 4 > wacked when an extra column was added
                        'changed to the last index
                        If mcMisc.StringParse(mcSearch.List(iCtr), vbTab, miSearchCols, miSearchCols) = mcMisc.StringParse(mclstMembers.List(iInsertAt), vbTab, miSearchCols, miSearchCols) Then
                            bErrorFound = True
                            mcMisc.ShowMessageBox("Duplicate entries are not allowed!", MsgBoxStyle.Exclamation, "")
                            Exit For
                        End If
                    ElseIf meMode = AddRemoveSearchMode.ngServiceItemsForLib Then
                        'Exceptional Case:Allow duplicates, if not allow the user to select it instead of "Y\r\r\r" auto-populated - Remaining (N,R,R) values
                        Continue For
                    Else
                        ' Default test for modes not named above: rows are duplicates when the
                        ' StringParse results for (1, miSearchCols) match.
                        If mcMisc.StringParse(mcSearch.List(iCtr), vbTab, 1, miSearchCols) = mcMisc.StringParse(mclstMembers.List(iInsertAt), vbTab, 1, miSearchCols) Then
                            bErrorFound = True
                            mcMisc.ShowMessageBox("Duplicate entries are not allowed!", MsgBoxStyle.Exclamation, "")
                            Exit For
                        End If
                    End If
                Next iInsertAt

                ' Only rows that passed the inner loop get here. The branch chosen decides whether
                ' the row is also removed from lstAvailable.
                If Not bErrorFound Then
                    ' Add opposite value in the other box by default
                    Select Case meMode
                        ' In this mode the inner loop skips every test through Continue For. The
                        ' source row is also never removed, so the same row can be added more than
                        ' once.
                        Case AddRemoveSearchMode.ngServiceItemsForLib
                            If mclstMembers.ListCount = 0 Then
                                bAddAllowed = True
                            ElseIf Me.lstAvailable.CellText(Me.lstAvailable.ListIndex, 4) = "ADA" And Me.mclstMembers.TextMatrix(0, 4, Nothing) <> "ADA" Then
                                mcMisc.ShowMessageBox("Only ADA SIMs can belong to ADA SIM Groups", MsgBoxStyle.Exclamation, "")
                                bAddAllowed = False
                            Else
                                bAddAllowed = True
                            End If
                            If bAddAllowed Then
                                mclstMembers.AddItem(mcSearch.List(iCtr), -333)
                                ' Carries the picture in column 1 over as imgHide on the newly
                                ' appended last member row.
                                If TypeOf lstAvailable.CellPicture(iCtr, 1, Nothing) IsNot MITAREXListBox.MITAREXNullImage Then
                                    mclstMembers.CellPicture(mclstMembers.ListCount - 1, 1, Nothing) = imgHide
                                End If
                                bAddedItem = True
                            End If
                        Case AddRemoveSearchMode.ngRaceOrderSelection
                            ' ngDeclineToSpecify must stand alone. Nothing joins once it is the
                            ' first member, and it cannot join a list that already has members.
                            ' Both refusals happen without a message.
                            If mclstMembers.ListCount = 0 Then
                                bAddAllowed = True
                            ElseIf mclstMembers.TextMatrix(0, 0, Nothing) = ngDeclineToSpecify Then
                                bAddAllowed = False
                            ElseIf mclstMembers.ListCount > 0 And (mcMisc.StringParse(mclstAvailable.List(mclstAvailable.ListIndex), vbTab, 1, 0) = ngDeclineToSpecify) Then
                                bAddAllowed = False
                            Else
                                bAddAllowed = True
                            End If

                            If bAddAllowed Then
                                mclstMembers.AddItem(mcSearch.List(iCtr), -333)
                                lstAvailable.RemoveItem(iCtr, Nothing, False)
                                bAddedItem = True
                            End If
                        Case AddRemoveSearchMode.ngAutoFlowItems
                            'Append autoflow items to last
                            Dim iAddPosition As Integer
                            ' Finds the position just after the last member whose first key is one
                            ' of the listed values. For example, member keys 12, 5, 14, 7 give
                            ' iAddPosition 3; 0 means no such member was found.
                            For iCount1 As Integer = 0 To mclstMembers.ListCount - 1
                                Dim sSearchID As String = mcMisc.StringParse(mclstMembers.List(iCount1), vbTab, 1, miSearchCols)

                                If (sSearchID = "12" OrElse sSearchID = "13" OrElse sSearchID = "14" OrElse sSearchID = "15" OrElse sSearchID = "16" OrElse sSearchID = "17" OrElse sSearchID = "18" OrElse sSearchID = "19" OrElse sSearchID = "20" OrElse sSearchID = "21") Then
                                    iAddPosition = iCount1 + 1
                                End If
                            Next
                            mclstMembers.AddItem(mcSearch.List(iCtr), -333)
                            If lstAvailable.Columns > 1 AndAlso (TypeOf lstAvailable.CellPicture(iCtr, 1, Nothing) IsNot MITAREXListBox.MITAREXNullImage) Then
                                mclstMembers.CellPicture(mclstMembers.ListCount - 1, 1, Nothing) = imgHide
                            End If

                            ' A new row with one of those keys is moved from the end to
                            ' iAddPosition, which keeps that group together. Continuing the
                            ' example, key 13 is appended at index 4 and moved to 3.
                            If iAddPosition > 0 Then
                                Dim sID As String = mcMisc.StringParse(mcSearch.List(iCtr), vbTab, 1, miSearchCols)
                                If (sID = "12" OrElse sID = "13" OrElse sID = "14" OrElse sID = "15" OrElse sID = "16" OrElse sID = "17" OrElse sID = "18" OrElse sID = "19" OrElse sID = "20" OrElse sID = "21") Then
                                    mclstMembers.MoveItem(mclstMembers.ListCount - 1, iAddPosition, False)
                                End If

                            End If

                            ' In this mode the row is removed with no duplicate-key rule of its
                            ' own beyond the default test above.
                            lstAvailable.RemoveItem(iCtr, Nothing, False)
                            bAddedItem = True
                        Case AddRemoveSearchMode.ngCompendiumTestKey
                            'Add case selected only one testkey can be there
                            If Not bErrorFound Then
                                ' Reaches this point only when the members list was empty, since
                                ' the inner loop refuses the row once one test key exists.
                                mclstMembers.AddItem(mcSearch.List(iCtr), -333)
                                lstAvailable.RemoveItem(iCtr, Nothing, False)
                                bAddedItem = True
                            End If
                        Case Else
                            ' General path: append the row, copy its column pictures, then remove
                            ' it from the source list.
                            mclstMembers.AddItem(mcSearch.List(iCtr), -333)

                            If lstAvailable.Columns > 1 Then
                                'tick mark in Data_Entry col should be aligned with other tick marks
                                If TypeOf lstAvailable.CellPicture(iCtr, 1, Nothing) IsNot MITAREXListBox.MITAREXNullImage Then
                                    mclstMembers.CellPicture(mclstMembers.ListCount - 1, 1, Nothing) = imgHide
                                End If

                                If meMode = AddRemoveSearchMode.ngAllLocations Then
                                    ' For all-locations mode, a "Y" in text column 3 of the source
                                    ' row becomes a centred check picture in column 4. Any other
                                    ' value clears that picture.
                                    If UCase(lstAvailable.CellText(iCtr, 3)) = "Y" Then
                                        mclstMembers.CellPicture(lstMembers.ListCount - 1, 4, Nothing) = imgCheck
                                        mclstMembers.CellPictureAlign(lstMembers.ListCount - 1, 4, Nothing) = PictureHAlignments.Center
                                    Else
                                        mclstMembers.CellPicture(lstMembers.ListCount - 1, 4, Nothing) = Nothing
                                    End If
                                End If
                            End If

                            ' These category modes mark every added row with a check in column 4,
                            ' or in column 5 for ICD9. The duplicate test above and cmdOK_Click
                            ' both read these pictures later.
                            If meMode = AddRemoveSearchMode.ngCPT4Category Or meMode = AddRemoveSearchMode.ngModifier Or meMode = AddRemoveSearchMode.ngCaseCategory Then
                                mclstMembers.CellPicture(lstMembers.ListCount - 1, 4, Nothing) = imgCheck
                                mclstMembers.CellPictureAlign(lstMembers.ListCount - 1, 4, Nothing) = PictureHAlignments.Center
                            ElseIf meMode = AddRemoveSearchMode.ngICD9Category Then
                                mclstMembers.CellPicture(lstMembers.ListCount - 1, 5, Nothing) = imgCheck
                                mclstMembers.CellPictureAlign(lstMembers.ListCount - 1, 5, Nothing) = PictureHAlignments.Center
                            End If

                            lstAvailable.RemoveItem(iCtr, Nothing, False)
                            bAddedItem = True
                    End Select
                End If
            End If
            ' Clears the error state so one refused row does not block the rows still to be
            ' visited.
            bErrorFound = False
        Next iCtr

        '============================================================================================
        ' Method Manually Added to Highlight items in the Members Box
        '============================================================================================
        HighlightItems()

        ' Sorting and reselection only happen when at least one row was added; a fully refused
        ' click leaves both lists as they were.
        If bAddedItem Then
            mbDirty = True
            If mcSearch.LoadEntireList Then
                'Force a sort to put all dependents in correct order
                mcSearch.SortDependents(0)
            End If
            ' Auto-flow and test key members are not re-sorted, which keeps the placement done by
            ' MoveItem above.
            If mclstMembers.ListCount > 0 And meMode <> AddRemoveSearchMode.ngAutoFlowItems And meMode <> AddRemoveSearchMode.ngCompendiumTestKey Then SortMembersList()

            ' After removals, the row now at iStart is the one that followed the first removed
            ' row. SelectNextItem falls back to the row before it when iStart is past the end.
            SelectNextItem(lstAvailable, iStart)
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when ExtendedParameters exists, has the key, and its value converts to
    ''' True. Convert.ToBoolean reads a null value as False and throws FormatException for text
    ''' other than true or false.
    ''' </summary>
    Public Function AllowMultipleItems() As Boolean
        If ExtendedParameters Is Nothing Then
            Return False
        ElseIf ExtendedParameters.ContainsKey("Allow_Multiple_Items") AndAlso Convert.ToBoolean(ExtendedParameters("Allow_Multiple_Items")) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The race flag is set after Close, which still runs because Close does not leave the handler.
    ''' cmdOK_Click clears the same flag in race mode.
    ''' </summary>
    Private Sub cmdCancel_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdCancel.Click

        Me.Close()

        '---- New Race Addition
        ' Set the global variable
        If meMode = AddRemoveSearchMode.ngRaceOrderSelection Then
            bIsCancelClickForm = True
        End If

    End Sub

    ''' <summary>
    ''' Publishes the members into mclstPass and marks the search completed. Race selection mode
    ''' does this even when nothing was added.
    ''' </summary>
    Private Sub cmdOK_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdOK.Click
        Dim nEntry As Integer
        Dim iEntry As Integer
        Dim sAllListData As String = ""
        Dim sAllFirstData As String = ""
        Dim sFirstColData As String = ""
        Dim sEntry As String = ""
        Dim lstTemp As MITAREXListBox

        ''---- New Race Addition
        'Set the global variable
        If meMode = AddRemoveSearchMode.ngRaceOrderSelection Then
            ' Clears the cancel flag before the dirty check, so a race mode OK is never reported
            ' as a cancel.
            bIsCancelClickForm = False
        End If

        ' With no changes, OK behaves exactly like Cancel, and mclstPass is left untouched.
        If Not mbDirty And meMode <> AddRemoveSearchMode.ngRaceOrderSelection Then
            cmdCancel_Click(cmdCancel, New System.EventArgs())
            Exit Sub
        End If


        'update or remove fovorites
        Cursor.Current = Cursors.WaitCursor

        meStatus = AddRemoveStatus.ngSearchCompleted

        ' Field mode merges instead of rebuilding. Members missing from mclstPass are appended,
        ' then mclstPass entries no longer found among the members are removed.
        If meMode = AddRemoveSearchMode.ngFields Then
            lstTemp = mclstMembers
            ' Joins every existing entry into one string, so the test below is a substring search
            ' over the whole list, not a comparison row by row.
            For iEntry = 0 To mclstPass.ListCount - 1
                sAllListData = sAllListData & mclstPass.List(iEntry)
            Next iEntry

            For nEntry = 0 To lstTemp.ListCount - 1
                If Not sAllListData.Contains(lstTemp.List(nEntry)) Then
                    mclstPass.AddItem(lstTemp.List(nEntry), -333)
                End If
            Next
            ' Joins every member into one string, which the removal pass below searches.
            For iEntry = 0 To lstTemp.ListCount - 1
                sAllFirstData = sAllFirstData & lstTemp.List(iEntry)
            Next iEntry

            ' Runs backwards so that RemoveItem does not shift entries that are still to be
            ' checked.
            For nEntry = mclstPass.ListCount - 1 To 0 Step -1
                sEntry = mclstPass.List(nEntry).ToString
                ' Drops the first 38 and the last 50 characters before the search. For example, a
                ' 100-character entry leaves the 12 characters starting at index 38; an entry
                ' shorter than 88 characters makes Remove throw.
                sEntry = sEntry.Remove(0, 38)
                sEntry = sEntry.Remove(sEntry.Length - 50, 50)
                If Not sAllFirstData.Contains(sEntry) Then
                    mclstPass.RemoveItem(nEntry, Nothing, False)
                End If
            Next
            lstTemp = Nothing
        Else
            lstTemp = mclstMembers
            ' Every other mode rebuilds mclstPass from scratch in member order before sorting.
            mclstPass.Clear()
            For nEntry = 0 To lstTemp.ListCount - 1
                sFirstColData = lstTemp.List(nEntry)
                ' Each carriage return in a member row becomes "Y" in the copy passed out; the
                ' members list itself keeps the original text.
                If lstTemp.List(nEntry).Contains(vbCr) Then
                    sFirstColData = lstTemp.List(nEntry).Replace(vbCr, "Y")
                End If
                mclstPass.AddItem(sFirstColData, -333)
                ' Pictures are copied only for multi-column lists: column 1 as imgHide, and the
                ' category check columns 4 or 5 as imgCheck.
                If mclstMembers.Columns > 1 Then
                    If TypeOf mclstMembers.CellPicture(nEntry, 1, Nothing) IsNot MITAREXListBox.MITAREXNullImage Then
                        mclstPass.CellPicture(mclstPass.ListCount - 1, 1, Nothing) = imgHide
                    End If

                    If meMode = AddRemoveSearchMode.ngCPT4Category Or meMode = AddRemoveSearchMode.ngModifier Or meMode = AddRemoveSearchMode.ngCaseCategory Then
                        If TypeOf mclstMembers.CellPicture(nEntry, 4, Nothing) IsNot MITAREXListBox.MITAREXNullImage Then
                            mclstPass.CellPicture(mclstPass.ListCount - 1, 4, Nothing) = imgCheck
                        End If
                    ElseIf meMode = AddRemoveSearchMode.ngICD9Category Then
                        If TypeOf mclstMembers.CellPicture(nEntry, 5, Nothing) IsNot MITAREXListBox.MITAREXNullImage Then
                            mclstPass.CellPicture(mclstPass.ListCount - 1, 5, Nothing) = imgCheck
                        End If
                    End If
                    'this moves a 0 off if an item was moved to the right and was on the left
                    If meMode = AddRemoveSearchMode.ngLinkedVaccines Then
                        ' In linked vaccines mode, a picture in column 0 becomes imgHide on the
                        ' copied row.
                        If TypeOf mclstMembers.CellPicture(nEntry, 0, Nothing) IsNot MITAREXListBox.MITAREXNullImage Then
                            mclstPass.CellPicture(nEntry, 0, Nothing) = imgHide
                        End If
                    End If
                End If
            Next

            ' Sort choice depends on mode. Payers sort on column 2; the listed lab, auto-flow and
            ' race modes keep their current order; all others sort on the last column.
            If meMode = AddRemoveSearchMode.ngServiceItemsForLib Then
                'This should sort in the order of Yes's , No's , then Remaining
                lstTemp.SortDependents(-1, 0, ListBoxSort.sortAscending)
            ElseIf meMode = AddRemoveSearchMode.ngPayers Then
                mclstPass.SortDependents(-1, 2, ListBoxSort.sortAscending)
            ElseIf meMode = AddRemoveSearchMode.ngAutoFlowItems OrElse meMode = AddRemoveSearchMode.ngLabTestFavorites OrElse meMode = AddRemoveSearchMode.ngLabAOEQuestions OrElse meMode = AddRemoveSearchMode.ngLabComponents OrElse meMode = AddRemoveSearchMode.ngRaceOrderSelection Then
                'AddRemoveSearchMode.ngLabTestFavorites already sorted
            Else
                'For the others Sort Name field
                mclstPass.SortDependents(-1, mclstPass.Columns - 1, ListBoxSort.sortAscending)
            End If

            lstTemp = Nothing
        End If

        ' Clears the dirty flag before closing so the form is not left holding changes it has
        ' already passed out.
        mbDirty = False
        Me.Close()
        Cursor.Current = Cursors.Default
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Selects and scrolls to row iStart, or to row iStart minus 1 when iStart is past the end.
    ''' After cmdAdd_ClickEvent the rows below the lowest selected index remain, so iStart is never
    ''' more than the count. For example, with 5 rows and rows 3 and 4 added, 3 rows remain and row
    ''' 2 is selected. Neither ByRef argument is changed.
    ''' </summary>
    Private Sub SelectNextItem(ByRef oList As MITAREXListBox, ByRef iStart As Integer)

        If oList.ListCount > 0 Then

            If iStart >= oList.ListCount Then
                oList.MakeRowVisible(iStart - 1)
                oList.Selected(iStart - 1) = True
            Else
                oList.MakeRowVisible(iStart)
                oList.Selected(iStart) = True
            End If

        End If

    End Sub
End Class
