' Partial form code for practice preferences covering several unrelated areas: RHIO list check
' marks, loading the EMPI URL, validating the flu season, patient notification methods, and a bad
' debt option that can move encounters to history status. Handlers record edits by calling
' SetTabDirty, setting mbDirty or setting mabTabDirty entries, and most of them skip this while
' mbLoading is True so that populating the form does not count as an edit.
' ShowPrefRHIOListCheckMark turns "Y"/"N" text columns in mclstMultipleRHIOs into pCheck pictures,
' then reads those pictures back to enforce pairing rules between columns. UpdateEncounterStatus
' runs two SQL updates in one call and, when the result is -1, calls MMLogSigEvents to record the
' bill status change as a significant event.
Option Strict Off
Option Explicit On

Imports GalraNo.Shared

Partial Friend Class frmPracticePrefs

	Inherits GalraNo.Epm.Base.NGEPMBaseForm

    ''' <summary>
    ''' Zero-based positions for the appointment scheduling check boxes, running 0 through 12 in
    ''' declaration order; inserting a member shifts every later index.
    ''' </summary>
    Private Enum ApptSchedCheckBox
        mmASNoFutureAppts = 0
        mmASNoUnlinkedPatAppts
        mmASDefRefPhys2RendPhys
        mmASConflictAppts
        mmASConflictCats
        mmASTrackRetainedAppts
        mmASTrackCancelReason
        mmASTrackReschdReason
        mmASPullEventDetails
        mmASPrtMultiFeeTickets
        mmASNoFreeTxtRefPhys
        mmASLockApptSlot
        mmASMedNecCheck
    End Enum


    '******************************************************************
    '* static array indexes for mast

    Private Enum AlertCheckBox
        mmPAccount = 0
        mmPChart
        mmPEncounter
        mmPTask
        mmPSysExpired
        mmPSysCoMan
        mmVUnappPmts
        mmPSysRefSchedulingSystem
        mmPSysAfterCare
        mmPSysPendingCharges
        mmAAccount         ' these option are aged alert  id
        mmARespChart
        mmARespEncounter
        mmATask
        mmASysBadDebt
        mmAUnappPmts
        mmMCScheduling
        mmMCChargeEntry    ' End of marketing program group
        mmShowAlertsCont
        mmPayerAlertCheckin = 20
        mmPayerAlertCheckout
        mmOutsource
        mmAppointment
        mmPatientBalance
        mmOpenCases
    End Enum

    ''' <summary>
    ''' Column positions start at 1 here, so the description column is 1 and the checked column is
    ''' 2.
    ''' </summary>
    Private Enum ASRequireColumns
        mmASRequireColDesc = 1
        mmASRequireColChecked
    End Enum

    ''' <summary>
    ''' Redraws the flag columns of mclstMultipleRHIOs from their text columns, then enforces the
    ''' pairings between them. Column 10 is paired with 11 and column 12 with 13. Any pass that
    ''' finds the list empty exits at once, so an empty list is left untouched.
    ''' </summary>
    Private Sub ShowPrefRHIOListCheckMark()

        Dim mbPreferredSystems As Boolean = False
        Dim mbClinicalVisibility As Boolean = False
        Dim mbSystemMessageExchange As Boolean = False
        Dim mbAdvanceDirective As Boolean = False
        Dim mbWhitelist As Boolean = False


        Dim llListCount As Integer
        Dim llRowCount As Integer

        Dim llListCount1 As Integer
        Dim llRowCount1 As Integer

        Dim llListCount2 As Integer
        Dim llRowCount2 As Integer

        Dim llListCount3 As Integer
        Dim llRowCount3 As Integer

        Dim llListCount4 As Integer
        Dim llRowCount4 As Integer

        Dim llListCount5 As Integer
        Dim llRowCount5 As Integer

        ' Pass 1 only looks for a row whose column 2 parses to 4100; it decides how column 10 is
        ' filled below.
        With mclstMultipleRHIOs

            llListCount = (.ListCount)
            If llListCount = 0 Then
                Exit Sub
            End If
            For llRowCount = 0 To llListCount - 1
                If CInt(mclstMultipleRHIOs.CellText(llRowCount, 2).ToString) = 4100 Then
                    mbPreferredSystems = True
                End If
            Next
        End With

        With mclstMultipleRHIOs

            llListCount1 = (.ListCount)
            If llListCount1 = 0 Then
                Exit Sub

            End If

            ' Column 4 pictures are blanked inside a BulkUpdate block, then column 9 shows pCheck
            ' for each row whose column 3 reads "Y" in any case.
            .BulkUpdate = True
            For llRowCount1 = 0 To llListCount1 - 1
                .CellPicture(llRowCount1, 4, Nothing) = Nothing
            Next llRowCount1
            .BulkUpdate = False

            For llRowCount1 = 0 To .ListCount - 1

                If .CellText(llRowCount1, 3).ToString.ToUpper = "Y" Then
                    .CellPicture(llRowCount1, 9, Nothing) = pCheck
                    .CellPictureAlign(llRowCount1, 9, Nothing) = GalraNo.Epm.Components.ListBox.PictureHAlignments.mmCenter
                Else

                    .CellPicture(llRowCount1, 9, Nothing) = Nothing
                End If

            Next llRowCount1



        End With
        With mclstMultipleRHIOs
            llListCount2 = (.ListCount)
            If llListCount2 = 0 Then
                Exit Sub
            End If
            .BulkUpdate = True

            ' If any row holds 4100, only those rows get the column 10 check and column 4 is
            ' ignored. For example, with column 2 values 4100 and 200, only the first row is
            ' checked and mgExternal_id becomes "4100". Otherwise column 10 follows column 4's
            ' "Y".
            If mbPreferredSystems = True Then
                For llRowCount2 = 0 To .ListCount - 1
                    If CInt(mclstMultipleRHIOs.CellText(llRowCount2, 2).ToString) = 4100 Then
                        .CellPicture(llRowCount2, 10, Nothing) = pCheck
                        .CellPictureAlign(llRowCount2, 10, Nothing) = GalraNo.Epm.Components.ListBox.PictureHAlignments.mmCenter
                        ' mgExternal_id is overwritten on each matching row, so it ends up holding
                        ' the last checked row's column 2 value.
                        mgExternal_id = .CellText(llRowCount2, 2).ToString
                    Else
                        .CellPicture(llRowCount2, 10, Nothing) = Nothing
                    End If
                Next llRowCount2
            Else
                For llRowCount2 = 0 To .ListCount - 1

                    If .CellText(llRowCount2, 4).ToString.ToUpper = "Y" Then
                        .CellPicture(llRowCount2, 10, Nothing) = pCheck
                        .CellPictureAlign(llRowCount2, 10, Nothing) = GalraNo.Epm.Components.ListBox.PictureHAlignments.mmCenter
                        mgExternal_id = .CellText(llRowCount2, 2).ToString
                    Else
                        .CellPicture(llRowCount2, 10, Nothing) = Nothing
                    End If
                Next llRowCount2
            End If
            .BulkUpdate = False


        End With
        ' The next three passes follow the same pattern: they clear a picture column, then set
        ' pCheck where the matching text column is "Y" (column 5 drives 11, 6 drives 12 and 7
        ' drives 13).
        With mclstMultipleRHIOs
            llListCount3 = (.ListCount)
            If llListCount3 = 0 Then
                Exit Sub
            End If
            .BulkUpdate = True
            For llRowCount3 = 0 To llListCount3 - 1
                .CellPicture(llRowCount3, 11, Nothing) = Nothing
            Next llRowCount3
            .BulkUpdate = False

            For llRowCount3 = 0 To .ListCount - 1
                If .CellText(llRowCount3, 5).ToString.ToUpper = "Y" Then
                    .CellPicture(llRowCount3, 11, Nothing) = pCheck
                    .CellPictureAlign(llRowCount3, 11, Nothing) = GalraNo.Epm.Components.ListBox.PictureHAlignments.mmCenter
                Else

                    .CellPicture(llRowCount3, 11, Nothing) = Nothing
                End If

            Next llRowCount3

        End With
        With mclstMultipleRHIOs
            llListCount4 = (.ListCount)
            If llListCount4 = 0 Then
                Exit Sub
            End If
            .BulkUpdate = True
            For llRowCount4 = 0 To llListCount4 - 1
                .CellPicture(llRowCount4, 12, Nothing) = Nothing
            Next llRowCount4
            .BulkUpdate = False

            For llRowCount4 = 0 To .ListCount - 1

                If .CellText(llRowCount4, 6).ToString.ToUpper = "Y" Then
                    .CellPicture(llRowCount4, 12, Nothing) = pCheck
                    .CellPictureAlign(llRowCount4, 12, Nothing) = GalraNo.Epm.Components.ListBox.PictureHAlignments.mmCenter
                Else

                    .CellPicture(llRowCount4, 12, Nothing) = Nothing
                End If

            Next llRowCount4

        End With
        With mclstMultipleRHIOs
            llListCount5 = (.ListCount)
            If llListCount5 = 0 Then
                Exit Sub
            End If
            .BulkUpdate = True
            For llRowCount5 = 0 To llListCount5 - 1
                .CellPicture(llRowCount5, 13, Nothing) = Nothing
            Next llRowCount5
            .BulkUpdate = False

            For llRowCount5 = 0 To .ListCount - 1

                If .CellText(llRowCount5, 7).ToString.ToUpper = "Y" Then
                    .CellPicture(llRowCount5, 13, Nothing) = pCheck
                    .CellPictureAlign(llRowCount5, 13, Nothing) = GalraNo.Epm.Components.ListBox.PictureHAlignments.mmCenter
                Else

                    .CellPicture(llRowCount5, 13, Nothing) = Nothing
                End If

            Next llRowCount5

        End With

        ' Column 14 is driven by column 8 in the same way; it takes no part in the pairing checks
        ' below.
        With mclstMultipleRHIOs
            llListCount5 = (.ListCount)
            If llListCount5 = 0 Then
                Exit Sub
            End If

            .BulkUpdate = True
            For llRowCount5 = 0 To llListCount5 - 1
                .CellPicture(llRowCount5, 14, Nothing) = Nothing
            Next llRowCount5
            .BulkUpdate = False

            For llRowCount5 = 0 To .ListCount - 1

                If .CellText(llRowCount5, 8).ToString.ToUpper = "Y" Then
                    .CellPicture(llRowCount5, 14, Nothing) = pCheck
                    .CellPictureAlign(llRowCount5, 14, Nothing) = GalraNo.Epm.Components.ListBox.PictureHAlignments.mmCenter
                Else

                    .CellPicture(llRowCount5, 14, Nothing) = Nothing
                End If

            Next llRowCount5

        End With
        'check only preferred system exists in db we need to clear out RHIO details if no Preferred system is selected 
        With mclstMultipleRHIOs


            ' Each of the four flags becomes True if at least one row has a non-null picture in
            ' its column, so the flags describe the whole list, not a single row.
            llListCount5 = (.ListCount)
            If llListCount5 = 0 Then
                Exit Sub
            End If

            For llRowCount5 = 0 To llListCount5 - 1


                ' A cell counts as checked unless it holds MITAREXNullImage. This pass must run
                ' after the flag columns have been redrawn above.
                If Not TypeOf .CellPicture(llRowCount5, 10, Nothing) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage Then
                    mbSystemMessageExchange = True
                End If
                If Not TypeOf .CellPicture(llRowCount5, 11, Nothing) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage Then
                    mbAdvanceDirective = True
                End If
                If Not TypeOf .CellPicture(llRowCount5, 12, Nothing) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage Then
                    mbWhitelist = True
                End If
                If Not TypeOf .CellPicture(llRowCount5, 13, Nothing) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage Then
                    mbClinicalVisibility = True
                End If
            Next llRowCount5
        End With
        ' With no column 10 check anywhere, every checked column 11 cell is cleared and its text
        ' column 5 is set to "N". The picture and the text must stay in step because column 5 is
        ' what later redraws column 11.
        If mbSystemMessageExchange = False And mbAdvanceDirective = True Then
            mclstMultipleRHIOs.BulkUpdate = True
            With mclstMultipleRHIOs


                llListCount5 = (.ListCount)
                If llListCount5 = 0 Then
                    Exit Sub
                End If
                For llRowCount5 = 0 To llListCount5 - 1
                    If Not TypeOf .CellPicture(llRowCount5, 11, Nothing) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage Then

                        .CellPicture(llRowCount5, 11, Nothing) = Nothing
                        .CellText(llRowCount5, 5) = "N"
                    End If
                Next llRowCount5


            End With
        End If
        ' Same rule for the second pair: without any column 12 check, column 13 checks are removed
        ' and column 7 is reset to "N".
        If mbWhitelist = False And mbClinicalVisibility = True Then
            With mclstMultipleRHIOs


                llListCount5 = (.ListCount)
                If llListCount5 = 0 Then
                    Exit Sub
                End If
                For llRowCount5 = 0 To llListCount5 - 1
                    If Not TypeOf .CellPicture(llRowCount5, 13, Nothing) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage Then

                        .CellPicture(llRowCount5, 13, Nothing) = Nothing
                        .CellText(llRowCount5, 7) = "N"
                    End If
                Next llRowCount5


            End With
        End If

        ' BulkUpdate is switched off here whichever of the two branches ran.
        mclstMultipleRHIOs.BulkUpdate = False

        ' The warning uses the flags as they were before clearing, so it appears whenever either
        ' pair was out of step. The corrected cells are already visible when it shows.
        If (mbSystemMessageExchange = False And mbAdvanceDirective = True) Or (mbWhitelist = False And mbClinicalVisibility = True) Then
            gcMisc.ShowMessageBox("At least one Preferred System must exist if an additional system is selected.", MsgBoxStyle.Exclamation, "")

        End If

    End Sub
    ''' <summary>
    ''' Reads this practice's EMPI_url from practice_misc into mgEMPIUrl and shows it in txtEMPIUrl.
    ''' </summary>
    Public Sub GetEMPI_url()
        Dim tTrans As GalraNo.Epm.Components.Odbc.MITAREXTransType = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim iStatus As Short
        Dim liInd As Short = 0
        Dim iCount As Integer = 0
        Dim asEMPI_url(0, 0) As String
        With tTrans
            .Init()
            .Trans = "SELECT"
            .Columns = " EMPI_url "
            ' Single quotes in the practice ID are doubled so that the value stays inside the SQL
            ' string literal.
            .Where = " WHERE practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'"
            .Table = " practice_misc "


        End With
        'Populating data into arraie from database
        iStatus = gcMisc.Process(gcOdbc.DBLoadArray(tTrans, asEMPI_url, liInd, iCount, Nothing))

        ' The URL is taken from element (1,1) of the array that DBLoadArray filled. The array is
        ' then erased once its value has been copied.
        mgEMPIUrl = asEMPI_url(1, 1).ToString
        txtEMPIUrl.Text = mgEMPIUrl
        Erase asEMPI_url

    End Sub

    ''' <summary>
    ''' Returns True when the start and end months have the same index, after warning the user. True
    ''' therefore means the pair was rejected. Two empty selections (-1 and -1) also count as the
    ''' same.
    ''' </summary>
    Private Function ValidateFluSeason() As Boolean

        If Me.cboOMFluSeasonStart.SelectedIndex = Me.cboOMFluSeasonEnd.SelectedIndex Then
            MessageBox.Show("Start Month and End Month can not be the same", "GalraNo")
            ValidateFluSeason = True
        Else
            ValidateFluSeason = False
        End If


    End Function

    Private Sub chkOMIgnorePediatricRecommendationInd_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkOMIgnorePediatricRecommendationInd.CheckedChanged
        If (mbLoading = False) Then
            SetTabDirty(True)
        End If
    End Sub

    ''' <summary>
    ''' Marks the tab dirty outside loading, then clears the start month if it now equals the end
    ''' month, so the user must pick a different one.
    ''' </summary>
    Private Sub cboOMFluSeasonStart_Change(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboOMFluSeasonStart.Change

        If mbLoading = False Then
            SetTabDirty(True)
        End If
        If Me.cboOMFluSeasonStart.SelectedIndex = Me.cboOMFluSeasonEnd.SelectedIndex Then
            If Me.ValidateFluSeason() = True Then
                Me.cboOMFluSeasonStart.SelectedIndex = -1
            End If

        End If

    End Sub

    ''' <summary>
    ''' Mirror of the start handler: it clears the end month instead when the two collide.
    ''' </summary>
    Private Sub cboOMFluSeasonEnd_Change(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboOMFluSeasonEnd.Change

        If mbLoading = False Then
            SetTabDirty(True)
        End If
        If Me.cboOMFluSeasonStart.SelectedIndex = Me.cboOMFluSeasonEnd.SelectedIndex Then
            If Me.ValidateFluSeason() = True Then
                Me.cboOMFluSeasonEnd.SelectedIndex = -1
            End If
        End If


    End Sub

    ''' <summary>
    ''' Unlike the neighbouring handlers, this one marks the tab dirty even while the form is
    ''' loading.
    ''' </summary>
    Private Sub cboOMAutoReleaseOption_Change(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboOMAutoReleaseOption.Change
        SetTabDirty(True)
    End Sub

    ''' <summary>
    ''' Unchecking asks for confirmation, because the change sends zero-balance bad debt encounters
    ''' to history and cannot be reversed. Answering No re-checks the box. When the box is being
    ''' checked, no prompt is shown and reply stays 0, so nothing is reverted.
    ''' </summary>
    Private Sub chkBadDebtEncounter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBadDebtEncounter.CheckedChanged
        If Not mbLoading Then
            Dim reply As Short

            mbDirty = True
            mbPreventBadDebtIndDirty = True

            If Me.chkBadDebtEncounter.CheckState = System.Windows.Forms.CheckState.Unchecked Then
                reply = gcMisc.ShowMessageBox("Disabling this option will revert all previous bad debt" & Environment.NewLine & "encounters with a zero balance into a history status. This" & Environment.NewLine & "is not reversible. Do you want to continue? ", MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question, "")
            End If

            If (reply = MsgBoxResult.No) Then
                ' Setting CheckState back to Checked raises CheckedChanged again. That nested call
                ' takes the checked path and sets mbPreventBadDebtInd to True.
                Me.chkBadDebtEncounter.CheckState = System.Windows.Forms.CheckState.Checked
            End If
        End If
        ' mbPreventBadDebtInd is synced to the box on every change, including during loading,
        ' whereas the dirty flags are set only outside loading.
        If Me.chkBadDebtEncounter.Checked Then
            mbPreventBadDebtInd = True
        Else
            mbPreventBadDebtInd = False
        End If
    End Sub

    ''' <summary>
    ''' Cancels every column resize and keeps the current width, so the notification list's columns
    ''' cannot be resized.
    ''' </summary>
    Private Sub lvPatientNotification_ColumnWidthChanging(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangingEventArgs) Handles lvPatientNotification.ColumnWidthChanging
        e.Cancel = True
        e.NewWidth = lvPatientNotification.Columns(e.ColumnIndex).Width
    End Sub
    ''' <summary>
    ''' Maps a notification row's text to its slot in the cboInput/cmbInput arrays: Email 0, Phone
    ''' Call 1, Portal 2, SMS (Text) 3, Voice Reminders 4. Any other text leaves the function's
    ''' default of 0, which is the Email slot.
    ''' </summary>
    Private Function SetNotprefIndex(ByVal i As Integer) As Integer

        Select Case lvPatientNotification.Items(i).Text
            Case "Email"
                SetNotprefIndex = 0
            Case "Phone Call"
                SetNotprefIndex = 1
            Case "Portal"
                SetNotprefIndex = 2
            Case "SMS (Text)"
                SetNotprefIndex = 3
            Case "Voice Reminders"
                SetNotprefIndex = 4
        End Select

    End Function
    ''' <summary>
    ''' Brings each row's input controls into line with its check box. Checked rows get their combo
    ''' filled once, if it is empty, and are enabled. Unchecked rows have both controls disabled and
    ''' emptied. Any error is reported under the name MMLoadPatientNotificationData.
    ''' </summary>
    Private Sub LoadPatNotificationData()
        On Error GoTo ErrHandler
        Dim intCtr As Integer

        For intCtr = 0 To lvPatientNotification.Items.Count - 1
            If lvPatientNotification.Items.Item(intCtr).Checked = True Then
                ' Only an empty combo is loaded, so re-checking a row keeps whatever entries it
                ' already holds. Email and Portal have their own loaders and preselect the first
                ' entry when mlNumRows is above zero. The other methods share LoadContactMethod
                ' and get no preselection.
                If cboInput(SetNotprefIndex(intCtr)).Items.Count = 0 Then 'A/C
                    If SetNotprefIndex(intCtr) = 0 Then
                        LoadEmail(SetNotprefIndex(intCtr))
                        If mlNumRows > 0 Then
                            cboInput(SetNotprefIndex(intCtr)).Items.Item(0).Selected = True
                        End If
                    ElseIf SetNotprefIndex(intCtr) = 2 Then
                        LoadPortal(SetNotprefIndex(intCtr))
                        If mlNumRows > 0 Then
                            cboInput(SetNotprefIndex(intCtr)).Items.Item(0).Selected = True
                        End If
                    Else
                        LoadContactMethod(SetNotprefIndex(intCtr))
                    End If
                End If 'A/C
                cboInput(SetNotprefIndex(intCtr)).Enabled = True
                cmbInput(SetNotprefIndex(intCtr)).Enabled = True
                ' The row is deselected after enabling, so a checked row is shown only by its
                ' check box.
                lvPatientNotification.Items.Item(intCtr).Selected = False
            Else
                cboInput(SetNotprefIndex(intCtr)).Enabled = False
                cboInput(SetNotprefIndex(intCtr)).Clear()
                cmbInput(SetNotprefIndex(intCtr)).Enabled = False
                cmbInput(SetNotprefIndex(intCtr)).Clear()
            End If
        Next
        mbDirty = True
        Exit Sub

ErrHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "MMLoadPatientNotificationData")
    End Sub

    ''' <summary>
    ''' Each check or uncheck marks the notification tab dirty and re-syncs all rows through
    ''' LoadPatNotificationData, not just the row that changed.
    ''' </summary>
    Private Sub lvPatientNotification_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lvPatientNotification.ItemChecked
        mabTabDirty(mmTabPatientNotification) = True 'r3735
        Call LoadPatNotificationData() 'R3735
        mbDirty = True 'R3735

    End Sub

    ''' <summary>
    ''' Deselects the focused row whenever the selection changes, so rows are in effect never left
    ''' selected.
    ''' </summary>
    Private Sub lvPatientNotification_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lvPatientNotification.ItemSelectionChanged
        Dim intCtr As Integer
        For intCtr = 0 To lvPatientNotification.Items.Count - 1
            If lvPatientNotification.Items.Item(intCtr).Focused = True Then
                If lvPatientNotification.Items.Item(intCtr).Selected Then
                    lvPatientNotification.Items.Item(intCtr).Selected = False
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' The default-notification box can be used only while patient notification is enabled.
    ''' Disabling notification also unchecks it, so it cannot stay set.
    ''' </summary>
    Private Sub chkEnablePatient_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnablePatient.CheckedChanged
        mbDirty = True
        If Me.chkEnablePatient.Checked = True Then
            Me.chkDefaultNotification.Enabled = True
        Else
            Me.chkDefaultNotification.Enabled = False
            Me.chkDefaultNotification.Checked = False

        End If
    End Sub

    Private Sub chkDefaultNotification_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDefaultNotification.CheckedChanged
        mbDirty = True
    End Sub

    ''' <summary>
    ''' Records a bill status change for one encounter as a significant event. Nothing is logged
    ''' when old and new status compare equal with StrComp. Any error is reported, appended to
    ''' sDebug, and control resumes at the cleanup block.
    ''' </summary>
    Private Sub MMLogSigEvents(ByVal sEncounterID As String, ByVal sOldBillStatus As String, ByVal sNewBillStatus As String)
        '9/23/2004    Errors created when enc level charges not process.

		On Error GoTo ErrHandler

        Dim tEvent As GalraNo.Epm.Components.SignificantEvents.MITAREXEvent
        Dim tEvents As GalraNo.Epm.Components.SignificantEvents.MITAREXEvents
        Dim tLayer As GalraNo.Epm.Components.SignificantEvents.MITAREXLayer
        Dim iStatus As Short
        Dim sDebug As String
        Dim asPerson_ID(,) As String
        Dim liInd As Short
        Dim iCount As Integer
        Dim tTrans As GalraNo.Epm.Components.Odbc.MITAREXTransType

        'If old status doesn't equal the new status then log a significant event
        If StrComp(sOldBillStatus, sNewBillStatus) <> 0 Then

            tTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
            'Fetching person_id for particular practice id and encounter id value
            With tTrans
                .Init()
                .Trans = "Select"
                .Table = "patient_encounter"
                .Columns = "person_id"
                ' Looks up the encounter's person_id, with both the practice and encounter IDs
                ' quote-escaped.
                .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' AND enc_id = '" & Replace(sEncounterID, "'", "''") & "'"
            End With

            iStatus = gcMisc.Process(gcOdbc.DBLoadArray(tTrans, asPerson_ID, liInd, iCount, Nothing))

            ' If the lookup returns no rows, no event is written at all.
            If iCount > 0 Then
                'Create a new Significant event object
                gcSigEvents = New GalraNo.Epm.Components.SignificantEvents.MITAREXSigEvents

                'set odbc and misc objects for significant events
                gcSigEvents.MMODBC = gcOdbc
                gcSigEvents.MMMisc = gcMisc

                'add layer to the layers collection
                tLayer = gcSigEvents.MMLayers.Add(Nothing)

                'get a reference to the events collection
                tEvents = tLayer.MMEvents

                ' The person source ID is set only when exactly one row came back; the encounter
                ' source ID is always set.
                With tEvents.MMSourceIDs
                    'set the source id values
                    If iCount = 1 Then .Item(GalraNo.Epm.Components.SignificantEvents.SourceIDConstants.mmPersonID).ID = asPerson_ID(1, 1)
                    .Item(GalraNo.Epm.Components.SignificantEvents.SourceIDConstants.mmEncounterID).ID = sEncounterID
                End With

                'add an event to the events collection
                tEvent = tEvents.Add(Nothing)

                'set the event values
                With tEvent
                    .PracticeID = gcMisc.PracticeID
                    .ID = GalraNo.Epm.Components.SignificantEvents.EventIDConstants.Encounters_Bill_Status
                    .OldData = sOldBillStatus
                    .NewData = sNewBillStatus
                End With

                'save the events
                With tEvents
                    ' Save writes the events and Clear empties the collection. The layer is then
                    ' removed by its index so that the shared gcSigEvents object does not keep it.
                    .Save()
                    .Clear()
                End With

                gcSigEvents.MMLayers.Remove(tLayer.Index)
            End If

        End If
' The cleanup block runs on both the normal and the error path and releases the transaction and
' event objects.
Exit_Dialog:
        tTrans = Nothing
        tEvent = Nothing
        tEvents = Nothing
        tLayer = Nothing

        Exit Sub

ErrHandler:
        Call gcMisc.MMErrorMsg(Err, "NGEPMPracticePrefs", "MMLogSigEvents")
        sDebug = sDebug & vbCrLf & Err.Description & ":  NGEPMPracticePrefs.MMLogSigEvents"
        Resume Exit_Dialog

    End Sub
    ''' <summary>
    ''' Moves one encounter and its visit charges to status 'H'. The encounter also gets its
    ''' pre-list and zero balance flags reset to 'N' and its pre-list date cleared.
    ''' </summary>
    Private Sub UpdateEncounterStatus(Optional ByRef sEncID As String = "")
        '****************************************************************
        '*  Update the Encounter status - only once
        '*  Change indicator - needs to be moved to audit.xx cf
        '****************************************************************
        Dim iStatus As Short
        ' The array declared with (2) has slots 0 to 2; only slots 1 and 2 are filled, and slot 0
        ' stays Nothing when the array is passed to DBExecManyTS.
        Dim lTrans(2) As GalraNo.Epm.Components.Odbc.MITAREXTransTSType

        lTrans(1) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
        lTrans(2) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType

        With lTrans(1)
            .Sql = "Update patient_encounter set enc_status = 'H',pre_list_ind = 'N',pre_list_eff_date = '' ,zero_bal_ind = 'N' where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and enc_id = '" & Replace(sEncID, "'", "''") & "'"
            .Signature = GalraNo.Epm.Components.Odbc.SignatureFormat.mmSigNone
        End With

        With lTrans(2)
            ' Limits the update to charges whose source_type is 'V' and whose source_id is this
            ' encounter.
            .Sql = "UPDATE charges SET status = 'H' WHERE charges.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' AND charges.source_id = '" & Replace(sEncID, "'", "''") & "' AND charges.source_type = 'V' "
            .Signature = GalraNo.Epm.Components.Odbc.SignatureFormat.mmSigNone
        End With

        iStatus = gcMisc.Process(gcOdbc.DBExecManyTS(lTrans, False, False))
        ' The A to H status change is logged only when Process returns -1; any other result skips
        ' the significant event.
        If iStatus = -1 Then
            Call MMLogSigEvents(sEncID, "A", "H")
        End If

    End Sub


End Class
