' Shows the memorized reports saved for the current practice, grouped by report type, and lets the
' user recall or rename one. On Load, SQL("LOAD") fills cboType with report types, the first type
' is selected, and SQL("REPORTS") fills the mclstSelect grid with the reports the current user may
' run; later combo clicks and renames call SQL("REPORTS") again. Every query is built on the
' shared mcTrans object and sent to mcODBCRS when running inside the report server executable
' (mbReportServerEXE, set during Load), otherwise to mcODBC. meRDMode selects the EMR query and
' display branches, and mbLoading stops the combo click handler from requerying while Load is
' still filling the form.
Imports System.Drawing
Imports System.Windows.Forms
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.FloatingStatus
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.UI
Imports GalraNo.[Shared].Licensing.License

#Region " Report List Form class "

Partial Friend Class frmRptList
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

	''' <summary>
	''' Fills the caller's array with the distinct practice ids the current user reaches through
	''' security groups in the current enterprise, skipping practices marked deleted; practice_id
	''' lands in column 1, which UserAccessToPractice scans.
	''' </summary>
	Private Sub GetUserPracticeAccess(ByRef asUserPractices(,) As String)
        Dim iNumCols As Integer
        Dim i As Integer
        Dim lNumRows As Long

        With mcTrans
            .Init()
            .Trans = "Select distinct"
            .Table = "security_groups sg, user_group_xref ugx, practice pr"
            .Columns = "pr.practice_id"
            .Where = "where sg.group_id = ugx.group_id and ugx.user_id = " & gcMisc.User & " and sg.practice_id = pr.practice_id and sg.enterprise_id = '" & gcMisc.EnterpriseID & "' and pr.delete_ind = 'N'"
        End With
        i = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, asUserPractices, iNumCols, lNumRows))
	End Sub

    ''' <summary>
    ''' Returns True at once when the temp table's type is not 6 or the user is -98. Otherwise it
    ''' scans rows 1 to UBound of dimension 2 for a trimmed id equal to sCurrentItem. For example,
    ''' rows "0001" and "0002" with sCurrentItem "0002" match at i = 2. sCurrentItem itself is not
    ''' trimmed, and the match is exact and case-sensitive.
    ''' </summary>
    Private Function UserAccessToPractice(ByVal asUserPractices(,) As String, ByVal iTempTable As Integer, ByVal sCurrentItem As String) As Boolean
        Dim i As Integer
        Dim bAllowed As Boolean

        bAllowed = False

        If (macTempTbls(iTempTable).TempTblType <> 6) Or (gcMisc.User = -98) Then
            bAllowed = True
        Else
            For i = 1 To UBound(asUserPractices, 2)
                If Trim(asUserPractices(1, i)) = sCurrentItem Then
                    bAllowed = True
                    Exit For
                End If
            Next i
        End If

        UserAccessToPractice = bAllowed
    End Function

	''' <summary>
	''' sMode picks which permission tables are read. Any value other than RUN, MODIFY or SAVE exits
	''' before querying. The user ids, then the group ids, are joined into comma-separated strings
	''' in sUsers and sSecGroups. Both queries reuse asResults and mcTrans, so the second call
	''' overwrites the first result set.
	''' </summary>
	Private Sub GetUsersAndGroups(ByVal sMode As String, ByVal sReportID As String, ByVal sUsers As String, ByVal sSecGroups As String)
		Dim iNumCols As Integer
		Dim lNumRows As Long
		Dim asResults(,) As String
		Dim i As Integer
		Dim iCounter As Integer
		Dim sUser As String
		Dim sTable As String

		ReDim asResults(0, 0)

        On Error GoTo ErrorHandler

        If sMode = "RUN" Then
            sTable = "report_usrs_allwd_run"
        ElseIf sMode = "MODIFY" Then
            sTable = "report_usrs_allwd_modify"
        ElseIf sMode = "SAVE" Then
            sTable = "report_usrs_allwd_save"
        Else
            Exit Sub
        End If

        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Table = sTable
            .Columns = "user_id"
            ' Single quotes in the report id are doubled so the id stays inside its SQL string
            ' literal.
            .Where = "where practice_id = '" & gcMisc.PracticeID & "' and report_id = '" & Replace(sReportID, "'", "''") & "'"
        End With
        iCounter = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, asResults, iNumCols, lNumRows))
        For i = 1 To CInt(lNumRows)
			sUser = Trim(asResults(1, i))
			' Blank ids are skipped. For example, rows "12", "" and "15" build "12,15," before the
			' trailing comma is trimmed.
			If Len(sUser) > 0 Then
				sUsers = sUsers & sUser & ","
			End If
		Next i
		' Only a non-empty list is trimmed, so Left never receives a negative length.
		If sUsers <> vbNullString Then sUsers = Strings.Left(sUsers, Len(sUsers) - 1)

        If sMode = "RUN" Then
            sTable = "report_sec_grp_allwd_run"
        ElseIf sMode = "MODIFY" Then
            sTable = "report_sec_grp_allwd_modify"
        ElseIf sMode = "SAVE" Then
            sTable = "report_sec_grp_allwd_save"
        Else
            Exit Sub
        End If

        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Table = sTable
            .Columns = "group_id"
            .Where = "where practice_id = '" & gcMisc.PracticeID & "' and report_id = '" & Replace(sReportID, "'", "''") & "'"
        End With
        iCounter = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, asResults, iNumCols, lNumRows))
        For i = 1 To CInt(lNumRows)
			sUser = Trim(asResults(1, i))
			If Len(sUser) > 0 Then
				sSecGroups = sSecGroups & sUser & ","
			End If
		Next i
		If sSecGroups <> vbNullString Then sSecGroups = Strings.Left(sSecGroups, Len(sSecGroups) - 1)
		Exit Sub

' Any runtime error from either query lands here and is reported with the form's type name and
' this method's name; nothing is retried.
ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "GetUsersAndGroups")
    End Sub

    ''' <summary>
    ''' Both a report row and a report type must be selected. Grid column 0 holds the report id and
    ''' column 1 the report type, matching the column order in SQL("REPORTS"). Combo column 1 holds
    ''' the report_type_id.
    ''' </summary>
    Private Sub MMRecallReport()


        If mclstSelect.ListIndex = -1 Or cboType.ListIndex = -1 Then
            mcMisc.ShowMessageBox("Please select a memorized report.", vbExclamation)
            Exit Sub
        End If
        If meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRFromEPMServer Then
            LoadMemorizedReportEMR(gcMisc.MMGetCurrentComboValue(cboType, 1, cboType.ListIndex), mclstSelect.TextMatrix(mclstSelect.ListIndex, 0))
        ElseIf meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Then
            ' The XML mode uses the same EMR loader but passes False as the fourth argument.
            LoadMemorizedReportEMR(gcMisc.MMGetCurrentComboValue(cboType, 1, cboType.ListIndex), mclstSelect.TextMatrix(mclstSelect.ListIndex, 0), , False)
        Else
            ' Reports of type 42 are refused here. CDbl raises an error if column 1 is not
            ' numeric.
            If (CDbl(mclstSelect.TextMatrix(mclstSelect.ListIndex, 1).Trim) = 42) Then
                mcMisc.ShowMessageBox("This report must be launched from the Anesthesia Concurrency Audit process.", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            MMLoadMemorizedReport(gcMisc.MMGetCurrentComboValue(cboType, 1, cboType.ListIndex), mclstSelect.TextMatrix(mclstSelect.ListIndex, 0))
        End If
    End Sub

    ''' <summary>
    ''' Renames the selected report's description and refreshes the grid. A duplicate-key failure
    ''' shows a message and leaves the list as it was.
    ''' </summary>
    Private Sub MMRenameReport()

        Dim sNew As String
        Dim frmUserInput As frmDescription
        Dim iStatus As Short

        If mclstSelect.ListIndex = -1 Or cboType.ListIndex = -1 Then
            mcMisc.ShowMessageBox("Please select a memorized report.", vbExclamation)
            Exit Sub
        End If

        sNew = Nothing
        ' When running as, or inside, the report server, no prompt appears. sNew stays Nothing,
        ' and the method returns at the next check.
        If Not mcMisc.IsReportServer And Not mbReportServerEXE Then
            frmUserInput = New frmDescription()
            With frmUserInput
                .LabelCaption = "Enter new report name:"
                .FormCaption = "Rename Report"
                .InputValue = mclstSelect.TextMatrix(mclstSelect.ListIndex, 2)
                .Go()
                ' Only status 3011 from the input form takes the typed value. Any other status
                ' leaves sNew as Nothing.
                If .Status = 3011 Then
                    sNew = .InputValue
                End If
            End With
        End If
        ' In VB a string compared with Nothing is treated as "", so an empty entry also cancels
        ' the rename.
        If sNew = Nothing Then
            Exit Sub
        End If


        With mcTrans
            .Init()
            .Trans = "update"
            .Table = "report_properties"
            .VarColumns = "description"
            ' The update is keyed by report type, practice and report id. The new name goes
            ' through Vars(1), matching the single VarColumns entry, so it is not spliced into the
            ' WHERE text.
            .Where = "where report_type_id = '" & Replace(mcMisc.MMGetCurrentComboValue(cboType, 1, cboType.ListIndex), "'", "''") & "' and practice_id = '" & mcMisc.PracticeID & "' and report_id = '" & Replace(mclstSelect.TextMatrix(mclstSelect.ListIndex, 0), "'", "''") & "'"
            .Vars(1) = sNew
            .Signature = SignatureFormat.ngSignatureFormatUserLastFI
        End With
        ' The report server connection is used only when both flags are set; in every other case
        ' mcODBC runs the update.
        If mcMisc.IsReportServer And mbReportServerEXE Then
            iStatus = mcMisc.Process(mcODBCRS.DBTransSingle(moTrans, mcTrans))
        Else
            iStatus = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
        End If

        If iStatus = mcODBC.mmErrorDupeKey Then
            mcMisc.ShowMessageBox(sNew & " already exists in this list.", vbInformation)
            Exit Sub
        End If

        ' Reloads the current type's list so the grid shows the new description.
        SQL("REPORTS")

    End Sub
	''' <summary>
	''' Entry point for showing the list. It queries report ids for the practice and shows the form
	''' only if at least one row comes back. Memorized EMR modes open modally unless running in the
	''' report server executable; every other case opens modelessly.
	''' </summary>
	Public Sub Go()

        Dim asResults(,) As String
        Dim lStatus As Short

		' Outside the EMR modes only one instance is allowed. Load sets Tag to "Report List",
		' which this lookup matches.
		If Not (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) Then
			'If the form is already loaded then return it
			If gcPlayBook.DLLFormLoaded("Report List") Then Exit Sub

		End If

        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "report_properties rp"
            .Columns = "report_id"
            .Where = "where practice_id = '" & mcMisc.PracticeID & "'"

            If miMemReportType = 28 Then
                .Where = .Where & " and rp.report_type = " & 28
            End If
            .MaxRecords = -50
        End With
        ' AndAlso skips the report server connection when it has not been created.
        If mcMisc.IsReportServer And mbReportServerEXE AndAlso Not mcODBCRS Is Nothing Then
            lStatus = mcMisc.Process(mcODBCRS.DBLoadArray(mcTrans, asResults, miNumCols, mlNumRows))
        Else
            lStatus = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, asResults, miNumCols, mlNumRows))
        End If
        ' Only the row count in mlNumRows is needed, so the loaded ids are discarded.
        asResults = Nothing


        If mlNumRows < 1 Then
			mcMisc.ShowMessageBox("There are no saved reports in this practice.", vbInformation)
		Else
			If meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Then
				If mcMisc.IsReportServer And mbReportServerEXE Then
					Me.Show()
				Else
					Me.ShowDialog()
				End If

			Else
				Me.Show()
			End If

        End If
	End Sub
	''' <summary>
	''' "LOAD" fills cboType with report types. "REPORTS" fills mclstSelect with the reports of the
	''' selected type. Any other value only toggles the wait cursor.
	''' </summary>
	Private Sub SQL(ByVal sType As String)
        Dim sAccess As String
        Dim lAccess_Renamed As Short
        Dim lStatus_Renamed As Short
        Dim i_Renamed As Short
		Dim sAppName As String
		sAppName = AppDomain.CurrentDomain.FriendlyName
		System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Dim sCurrentType As String
		Select Case sType
		Case "LOAD"
			With mcTrans
				.Init()
				.Trans = "select"
				.Table = "report_type_mstr"
				.Columns = "description, report_type_id"
				' Types flagged with delete_ind 'Y' are hidden, while a NULL flag counts as not
				' deleted. Description is the first column, so it is what the combo displays;
				' report_type_id is column 1, which MMGetCurrentComboValue reads back.
				.Where = "where practice_id = '" & mcMisc.PracticeID & "' and (delete_ind IS NULL or delete_ind <> 'Y')"
				' When the form is limited to report type 28, only types that own at least one
				' such report are offered.
				If miMemReportType = 28 Then
                    .Where = .Where & " and report_type_id in (select report_type_id from report_properties where report_type = " & 28 & ")"
                End If
                .OrderBy = "order by description"
				moTrans(1) = cboType
				.FormatCol(0) = TransTypeFormat.ngTransFormatNone
            End With
            If mcMisc.IsReportServer And mbReportServerEXE Then
                lStatus_Renamed = mcMisc.Process(mcODBCRS.DBTransMulti(cboType, mcTrans, miNumCols, mlNumRows))
            Else
                lStatus_Renamed = mcMisc.Process(mcODBC.DBTransMulti(cboType, mcTrans, miNumCols, mlNumRows))
            End If

		Case "REPORTS"

			sCurrentType = mcMisc.MMGetCurrentComboValue(cboType, 1, cboType.ListIndex)
			With mcTrans
                .Init()
                .Trans = "select"
                ' The left join keeps reports whose creator has no user_mstr row; their name
                ' columns are simply empty.
                .Table = "report_properties rp left join user_mstr um on rp.created_by = um.user_id "
                .Columns = "rp.report_id, rp.report_type, rp.description, rp.report_name, um.first_name, um.mi, um.last_name, rp.create_timestamp, rp.report_version, rp.last_run_by_timestamp, rp.last_run_by_user_id"


                ' EMR modes add an inner join to reports_emr, so only EMR reports appear, and only
                ' top-level ones whose parent_report_id is NULL.
                If meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRFromEPMServer Then

                    .Table = "report_properties rp left join user_mstr um on (rp.created_by = um.user_id)  Inner Join reports_emr ON(rp.report_id = reports_emr.report_id) "

                    ' A report is visible when it has no run-user rows and no run-group rows,
                    ' which means unrestricted. It is also visible when the current user is listed
                    ' directly or belongs to a listed group.
                    .Where = "where (reports_emr.parent_report_id is NULL) " _
                        & "AND (rp.report_type_id = '" & Replace(sCurrentType, "'", "''") & "' and rp.practice_id = '" &
                        gcMisc.PracticeID & "') and ( ( (select count(*) from report_usrs_allwd_run ru " &
                        "where rp.practice_id = ru.practice_id and rp.report_id = ru.report_id) = 0 " &
                         "and (select count(*) from report_sec_grp_allwd_run rs where rp.practice_id = rs.practice_id and " &
                         "rp.report_id = rs.report_id) = 0 ) or ((select count(*) from report_usrs_allwd_run ru " &
                         "where rp.practice_id = ru.practice_id and rp.report_id = ru.report_id and ru.user_id = '" &
                         gcMisc.User & "') > 0   or (select count(*) from report_sec_grp_allwd_run rs, user_group_xref ugx " &
                         "where rp.practice_id = rs.practice_id and rp.report_id = rs.report_id and " &
                         "rs.group_id = ugx.group_id and ugx.user_id = '" & gcMisc.User & "') > 0 ) ) "
                Else

                    ' Users holding the memorized-report permission see every report of the type.
                    ' Everyone else gets the same run-permission filter used by the EMR branch.
                    If gcSecurity.CheckOperation(PermPosOperation.ngPermPosOpReportMemorized) Then
                        .Where = "where (rp.report_type_id = '" & Replace(sCurrentType, "'", "''") & "' and rp.practice_id = '" &
                            gcMisc.PracticeID & "')"
                        If miMemReportType = 28 Then
                            .Where = .Where & " and rp.report_type = " & 28
                        End If
                    Else
                        .Where = "where (rp.report_type_id = '" & Replace(sCurrentType, "'", "''") & "' and rp.practice_id = '" &
                        gcMisc.PracticeID & "') and ( ( (select count(*) from report_usrs_allwd_run ru " &
                        "where rp.practice_id = ru.practice_id and rp.report_id = ru.report_id) = 0 " &
                         "and (select count(*) from report_sec_grp_allwd_run rs where rp.practice_id = rs.practice_id and " &
                         "rp.report_id = rs.report_id) = 0 ) or ((select count(*) from report_usrs_allwd_run ru " &
                         "where rp.practice_id = ru.practice_id and rp.report_id = ru.report_id and ru.user_id = '" &
                         gcMisc.User & "') > 0   or (select count(*) from report_sec_grp_allwd_run rs, user_group_xref ugx " &
                         "where rp.practice_id = rs.practice_id and rp.report_id = rs.report_id and " &
                         "rs.group_id = ugx.group_id and ugx.user_id = '" & gcMisc.User & "') > 0 ) ) "

                        If miMemReportType = 28 Then
                            .Where = .Where & " and rp.report_type = " & 28
                        End If
                    End If
                    ' Non-EMR modes drop any report that also exists in reports_emr, so the two
                    ' lists never overlap.
                    .Where = .Where & " AND rp.report_id NOT IN ( Select report_id from reports_emr )"

                End If
                .OrderBy = "order by rp.description, rp.report_name"
                ' No more than 500 reports are loaded for one type.
                .MaxRecords = 500
                .FormatCol(5) = TransTypeFormat.ngTransFormatUserFirstLastFI
                .FormatCol(6) = TransTypeFormat.ngTransFormatDateTOD
                .FormatCol(8) = TransTypeFormat.ngTransFormatDateTOD
                .CodeListFile(9) = "mf_user_mstr,first_name,mi,last_name,user_id"
                .CodeListFileFormat(9) = TransTypeFormat.ngTransFormatUserFirstLastFI 'last run by name
            End With
            If mcMisc.IsReportServer And mbReportServerEXE Then
                lStatus_Renamed = mcMisc.Process(mcODBCRS.DBTransMulti(mclstSelect, mcTrans, miNumCols, mlNumRows))
            Else
                lStatus_Renamed = mcMisc.Process(mcODBC.DBTransMulti(mclstSelect, mcTrans, miNumCols, mlNumRows))
            End If
            ' Unless the practice preference disables it, rows whose report type fails
            ' MMCheckReportSecurity are removed. CByte raises an error for a type outside 0 to
            ' 255.
            If Not gcODBC.GetPracticePref(PreferenceKeyID.ngPrefRptShowNoSecurity) Then
                With mclstSelect
                    .BulkUpdate = True
                    i_Renamed = .ListCount - 1
                    ' The loop runs from last row to first so that RemoveItem never shifts a row
                    ' still to be visited. For example, with rows 0 to 2, removing row 1 leaves
                    ' row 0 at the same index for the next pass.
                    For lAccess_Renamed = i_Renamed To 0 Step -1

                        sAccess = .TextMatrix(lAccess_Renamed, 6)
                        If Not MMCheckReportSecurity(CByte(.TextMatrix(lAccess_Renamed, 1))) Then
                            .RemoveItem(lAccess_Renamed)
                        End If
                    Next lAccess_Renamed
                    .BulkUpdate = False
                End With

            End If
            ' Sorting happens after filtering, so removed rows do not affect the order.
            MMSortListing()

        End Select
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub


    Private Sub SetTabOrder()
        cboType.TabIndex = 0
        lstSelect.TabIndex = 1
        cmdClose.TabIndex = 2
    End Sub

    ''' <summary>
    ''' Requeries the grid for the newly chosen type. It is ignored while mbLoading is True, because
    ''' Load sets ListIndex itself and then calls SQL("REPORTS") explicitly.
    ''' </summary>
    Private Sub cboType_ClickEvent(eventSender As Object, eventArgs As EventArgs) Handles cboType.ClickEvent
        If mbLoading = True Then Exit Sub

        SQL("REPORTS")

    End Sub
	''' <summary>
	''' Without a memorized-report parent, the form simply closes. With a parent in the EMR modes,
	''' the button does nothing. Otherwise a Close message carrying the parent's window handle is
	''' posted through the playbook.
	''' </summary>
	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click


        If moRptMemorizedParent Is Nothing Then
            Me.Close()
        Else
            If meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Then
                Return
            End If

            gcPlayBook.MMPostMessage(QBCalls.Close, Me, New Object() {moRptMemorizedParent.Handle.ToInt32})
        End If
    End Sub

	Private Sub frmRptList_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim asAppPath As String


        With Me
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            SetTabOrder()
            .Tag = "Report List"
            ' Stays True until the end of Load so that setting cboType.ListIndex below does not
            ' fire a second report query.
            mbLoading = True
            msFilterColumnChanges = vbNullString
            msTempTableChanges = vbNullString
            msColumnChanges = vbNullString

			asAppPath = AppDomain.CurrentDomain.FriendlyName
			' Running under the report server process switches every later query to mcODBCRS,
			' provided the report server flag on mcMisc is also set.
			If asAppPath.IndexOf("galranoepmrptSvr", StringComparison.OrdinalIgnoreCase) >= 0 Then
				mbReportServerEXE = True
			End If


            ' Silent mode skips the status message, form defaults and centering, but the combo and
            ' grid are still filled.
            If Not mcMisc.SilentMode Then
                If Not (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) AndAlso Not mcPlaybook Is Nothing Then
                    mcPlaybook.MMStatusMsg(StatusMsgCalls.SetStatus, "Generating Report...")
                End If

                mcMisc.SetFormDefaults(Me)
                .CenterToScreen()
            End If

            ' These set up the list and transaction objects that SQL relies on, so they must run
            ' before SQL("LOAD").
            MMFormUseObjects()
            MMSetupListBoxes()
            SQL("LOAD") 'populate the report type combo
            If cboType.ListCount > 0 Then ' Don't try to list combo box list if it's empty.
                cboType.ListIndex = 0


                SQL("REPORTS") 'for the current report type, populate the report listing
            End If
            If Not moRptMemorizedParent Is Nothing Then
                moRptMemorizedParent.Visible = True
            End If
            ' This mode list omits the BBP mode, so a BBP list does become an MDI child of the
            ' first open form.
            If Not (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) Then
                If Application.OpenForms.Count > 0 Then
                    Me.MdiParent = Application.OpenForms(0)
                End If
            End If
            ' Registration here is paired with MMUnRegReportObject in FormClosed, which uses the
            ' same four-mode test.
            If Not (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) Then
                gcPlayBook.MMStatusMsg(StatusMsgCalls.Kill)
                gcPlayBook.MMRegObject(Me)
            End If

            ' From here on, combo clicks requery the grid.
            mbLoading = False

            System.Windows.Forms.Cursor.Current = Cursors.Default
        End With
		
	End Sub
	''' <summary>
	''' Cleanup runs before unregistering, and the form disposes itself once it is closed.
	''' </summary>
	Private Sub frmRptList_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        CleanUpVariables()

        If Not (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) Then
            gcPlayBook.MMUnRegReportObject(Me)
        End If

		Me.Dispose()
	End Sub
    ''' <summary>
    ''' Releases the form's object references so they can be collected. moTrans is cleared in place
    ''' rather than set to Nothing, so the array itself remains. Each child control is then
    ''' disposed.
    ''' </summary>
    Public Sub CleanUpVariables()

        mclstSelect = Nothing
        mcTrans = Nothing
        pSortAsc = Nothing
        pSortDesc = Nothing
        Array.Clear(moTrans, 0, moTrans.Length)
        macTransTS = Nothing
        macTempTbls = Nothing
        macColumns = Nothing
        macFilterFields = Nothing
        mayFilterSQLType = Nothing
        mcRptProps = Nothing
        mcOrigTrans = Nothing
        macReorderedColumns = Nothing
        macFilterFields = Nothing

        For Each item As System.Windows.Forms.Control In Me.Controls
            item.Dispose()
        Next
    End Sub
End Class
#End Region
