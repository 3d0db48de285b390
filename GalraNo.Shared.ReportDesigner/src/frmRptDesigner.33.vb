' Drives the report designer form through its toolbar actions, its load, resize and close
' sequence, and the release of its state. Many branches test meRDMode against a group of EMR
' modes, and in those modes playbook registration, status messages, MDI parenting and follow-up
' posting are skipped. Toolbar clicks are dispatched by button index to preview, save, filter,
' export, print and task routines, and snapshot reports are blocked from the editing actions.
' Closing runs in two stages: FormClosing may prompt to save and can cancel, then Closed posts
' follow-up flow messages, drops work tables and clears fields. miNextFlow and mbAutoFlow carry
' the requested next step from the button handlers to PostMessages at close.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.[Shared].ReportLibrary
Imports GalraNo.[Shared].ReportSnapshot

Partial Class frmRptDesigner
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
	
	''' <summary>
	''' Acts only outside the four EMR modes and only when not running as a report server. It posts
	''' QBCmdLast and then closes the form only if miNextFlow is positive after the post.
	''' </summary>
	Private Sub cmdArrow_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdArrow.ClickEvent
		If meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Then
			If Not mcMisc.IsReportServer Then
				mcPlaybook.MMPostMessage(QBCalls.QBCmdLast, Me, cmdArrow)
				If miNextFlow > 0 Then
					Me.Close()
				End If
			End If
		End If
	End Sub
	
	Private Sub cmdFlow_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFlow.ClickEvent
		' 99 is one of the two values that PostMessages sends as QBCmdNextPrevBtnClick instead of
		' QBCmdFlow, and it is acted on only if mbAutoFlow is set when the form closes.
		miNextFlow = 99
		Me.Close()
	End Sub
	
	Private Sub cmdSmallTool_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSmallTool.ClickEvent
		' Static, so it keeps its value between calls and works as a re-entry guard: a click that
		' arrives while an earlier action is still running exits at once.
		Static Loading As Boolean
		Dim Index As Short
		
		Index = cmdSmallTool.GetIndex(eventSender)
		
		' Index is read before this guard, but nothing else runs for a re-entrant click.
		If Loading = True Then
			Exit Sub
		End If
		Loading = True
		
		Try
			' Resets the button's pressed state first, so each toolbar button behaves as a
			' momentary push whatever the action does next.
			cmdSmallTool(Index).Value = False
			'UPGRADE_WARNING (#2CD9D03F-D736-4918-AD39-7CB7ADC3E41A): Select Case has new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2CD9D03F-D736-4918-AD39-7CB7ADC3E41A"'
			Select Case Index
				Case 0
					MMPreviewReport(False, 2)
				Case 2
					MMPreviewReport(True, 2)
				Case 3
					If Not mbIsReportSnapshot Then
						' Same rule as in FormClosing: the two EMR modes and the two FromEPMServer
						' modes save through SaveEMRReport, and every other mode saves through
						' SaveReport.
						If meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportFromEPMServer Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRFromEPMServer Then
							SaveEMRReport()
						Else
							SaveReport()
						End If
					Else
						mcMisc.ShowMessageBox("Option not available in a Snapshot. ", MsgBoxStyle.Information, "")
					End If
				Case 4
					If Not mbIsReportSnapshot Then
						MMLoadFilterDialog((True))
					Else
						mcMisc.ShowMessageBox("Option not available in a Snapshot. ", MsgBoxStyle.Information, "")
					End If
				Case 5
					If Not mbIsReportSnapshot Then
						MMLoadOptionsDialog()
					Else
						mcMisc.ShowMessageBox("Option not available in a Snapshot. ", MsgBoxStyle.Information, "")
					End If
				Case 6
					MMLoadHeaderFooterDialog()
				Case 7
					MMAutoSizeReportColumns()
				Case 8
					MMFindText()
				Case 9
					If Not mbIsReportSnapshot Then
						' EMR summary reports skip the column reduction and refresh, since their
						' grid is built by SetSummaryReportGrid rather than from loaded columns.
						If gcEMRReportGlobal.TopReport.Reports.ReportType <> ZALRONIXReports.GlobalReportType.ngEMRSummaryRpt Then
							MMCopyReportColumnsBack()
							MMReduceReportColumns()
							MMRefreshReport(False)
						End If
					Else
						mcMisc.ShowMessageBox("Option not available in a Snapshot. ", MsgBoxStyle.Information, "")
					End If
					' Runs after the snapshot check, so in these two EMR modes the columns are
					' auto-sized even when the snapshot message was shown.
					If meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Then
						MMAutoSizeReportColumns()
					End If
				Case 11
					MMChartReport() 'issue 35158   7/17/07
				Case 12
					' Each export sets its own flag before the export routine is called with
					' Nothing.
					mbExportExcel = True
					MMExportExcel(Nothing)
				Case 13
					mbExportHTML = True
					MMExportHTML(Nothing)
				Case 14
					mbExportASCII = True
					MMExportASCII(Nothing)
				Case 16
					PrintLabelAndFormTemplates(True)
				Case 17
					PrintLabelAndFormTemplates(False)
				Case 18
					PrintLetters()
				Case 19
					' Without a parent form the normal close path runs. With one, the form is closed
					' the same way, then focus is handed back to the parent outside the EMR modes.
					If moRptDesignerParent Is Nothing Then
						Me.Close()
					Else
						Me.Close()
						' Same four-mode exclusion as cmdArrow: in those EMR modes focus is not
						' handed back through the playbook.
						If meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Then
							'UPGRADE_WARNING (#2F712F5B-8FAA-4DAE-B2C6-0E26FBE9195D): Message queue constant QBCmdSelectForm was changed from 5073 to 5113. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2F712F5B-8FAA-4DAE-B2C6-0E26FBE9195D"'
							mcPlaybook.MMPostMessage(QBCalls.QBCmdSelectForm, Me, moRptDesignerParent.hwnd)
						End If
					End If
				Case 10
					MMAssignTasks()
				Case 15
					If Not mbIsReportSnapshot Then
						'UPGRADE_WARNING (#2F712F5B-8FAA-4DAE-B2C6-0E26FBE9195D): Constant OwnerSaveReportSnapShot was changed from 832 to 964. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2F712F5B-8FAA-4DAE-B2C6-0E26FBE9195D"'
						If gcSecurity.CheckOperation(PermPosOperation.OwnerSaveReportSnapShot) Then
							SaveReportSnapshot()
						Else
							mcMisc.ShowMessageBox("User does not have access rights. ", MsgBoxStyle.Information, "")
						End If
					Else
						mcMisc.ShowMessageBox("Snapshot is already saved. ", MsgBoxStyle.Information, "")
					End If
				Case 1
					MMAnesAuditDocPrefs()
			End Select
		Finally
			Loading = False
		End Try
		
		' Reached only when no exception escapes the Try. If an action throws, the Finally still
		' clears Loading, but these cursor resets are skipped.
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Arrow
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
	End Sub
	
	''' <summary>
	''' Shows frmGCPrintPref for the current report ID and leaves if GenerateRpt is False. A
	''' memorized choice needs both IDs non-empty and reruns through RunAuditMemorizedRpt, which
	''' closes this form. A Gantt choice fills the options from the dialog and posts a preview.
	''' </summary>
	Private Sub MMAnesAuditDocPrefs()
		Dim frm As frmGCPrintPref
		Dim GChartOpts As GanttChartPrintOpts
		
		'Set the Gantt Chart Options to Nothing so if the user
		'Cancels the form, they're set to nothing/empty string.
		GChartOpts = Nothing
		
		frm = New frmGCPrintPref(gcMisc, gcODBC)
		With frm
			.FromRptId = mcRptProps.ReportID
			.Go()
			If .GenerateRpt = False Then
				Exit Sub
			End If
			If .RptType = frmGCPrintPref.ReportType.MemorizedRpt Then
				If .RptId.Length > 0 And .RptTypeId.Length > 0 Then
					RunAuditMemorizedRpt(.RptId, .RptTypeId)
				End If
			ElseIf .RptType = frmGCPrintPref.ReportType.GanttChartRpt Then
				GChartOpts.ReportType = CInt(.GC_RptType)
				GChartOpts.MainTitle = .RptHeader_MainTitle
				GChartOpts.HeaderOpts = .RptHeaderOpts
				LaunchAnesAuditDoc(GChartOpts)
			End If
			
		End With
		
	End Sub
	
	Private Sub RunAuditMemorizedRpt(ByVal ReportId As String, ByVal ReportTypeId As String)
		' Set before closing so FormClosing skips posting QBCmdAuditMemorizedRptNew for this
		' close. FormClosing then resets the flag.
		mbReRunAuditRpt = True
		mcPlaybook.MMPostMessage(QBCalls.QBCmdAuditMemorizedRpt, Me, ReportId, ReportTypeId)
		Me.Close()
	End Sub
	
	Private Sub LaunchAnesAuditDoc(ByVal GChartOpts As GanttChartPrintOpts)
		mcPlaybook.MMPostMessage(QBCalls.QBCmdPreviewAnesAuditDoc, Me, GChartOpts)
	End Sub
	
	Private Sub SaveReportSnapshot()
		Dim frmSaveReportSnap As NGReportLSnapshotMain
		
		' The snapshot SQL data is copied into moReportSnapshot before the save form receives it.
		moReportSnapshot.SQLData = masSQLDataSnapshot
		
		'UPGRADE_NOTE: Object frmSaveReportSnap may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		frmSaveReportSnap = New NGReportLSnapshotMain(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventsSettings, gcSecurity)
		frmSaveReportSnap.SaveSnapshot(moReportSnapshot, mcRptProps.ReportName, msBBPSnapshotDescription)
		
	End Sub
	
	Private Sub MMAssignTasks()
		Dim TBillableProvider As Short
		Dim TTask As Short
		Dim TAccount As Short
		Dim TBillAccount As Short
		Dim TTransactionId As Short
		
		' Records y * 2 for the last column of each recognised ColumnType: 1 account, 2
		' transaction ID, 6 task, 7 bill account, 8 billable provider. A type with no column stays
		' 0. For example, if only column 3 has type 6, TTask = 6 and the others stay 0. Element 0
		' of macColumns is never read.
		For y As Short = 1 To UBound(macColumns)
			If macColumns(y).ColumnType = 1 Then
				TAccount = y * 2
			End If
			If macColumns(y).ColumnType = 2 Then
				TTransactionId = y * 2
			End If
			If macColumns(y).ColumnType = 6 Then
				TTask = y * 2
			End If
			If macColumns(y).ColumnType = 7 Then
				TBillAccount = y * 2
			End If
			If macColumns(y).ColumnType = 8 Then
				TBillableProvider = y * 2
			End If
		Next 
		
		' These four EMR modes force transaction-level detail before tasks are assigned.
		If meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRFromEPMServer Then
			mcRptProps.ReportLevel = ReportLevelOfDetail.ngReportLevelTransaction
		End If
		
		' The three EMR display modes use AssignEMRReportTasks unless running silently. All other
		' modes, including MemorizedEMRFromEPMServer, post QBCmdAssignTask with the column
		' positions found above.
		If (Not (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML)) Or gcMisc.SilentMode Then
			' The grid is handed to the playbook before the message is posted.
			mcPlaybook.SpreadControl = sprReport
			mcPlaybook.MMPostMessage(QBCalls.QBCmdAssignTask, Me, mcRptProps.ReportLevel, mcRptProps.ReportType, mcRptProps.DrillType, TAccount, TTransactionId, TTask, TBillAccount, TBillableProvider)
		Else
			AssignEMRReportTasks()
		End If
		
		
	End Sub
	
	Private Sub frmRptDesigner_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		' Works on a local copy of Cancel and writes it back to eventArgs near the end, so later
		' steps can override the prompt's choice.
		Dim Cancel As Boolean = eventArgs.Cancel
		Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
		'don't ask to save a memorized report from evaluation from body system
		If mcRptProps.ReportMemorized And mbReSaveReport And mbDisplayFilter Then
			' The permission type must be set to SAVE before UserModifyMemReportSecurity is asked.
			mcReportMisc.MemReportSecurityAllowedType = "SAVE"
			If mcReportMisc.UserModifyMemReportSecurity(mcRptProps.ReportID) Or mcReportMisc.AccessAllMemReports Then
				Select Case mcMisc.ShowMessageBox("Do you want to save your changes?", _
				MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, "")
					Case MsgBoxResult.Yes
						If meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportFromEPMServer Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRFromEPMServer Then
							SaveEMRReport()
						Else
							SaveReport()
						End If
					Case MsgBoxResult.No
					' Cancel keeps the form open, No closes without saving, and Yes saves with the
					' same mode rule as the toolbar save button.
					Case MsgBoxResult.Cancel
						Cancel = True
				End Select
			End If
		End If

        ' Runs whatever the prompt returned, so it also runs when the close is about to be
        ' canceled.
        If mcODBC.SourceApp = SourceApplication.ngnspire Then
            Call CompleteReport(bDMrptCancel, sStartTime)
        End If

        ' Audit document reports post QBCmdAuditMemorizedRptNew on a normal close and take the
        ' cancel decision from ReportCloseCanceled. This is skipped when the user canceled or a
        ' memorized audit rerun is in progress.
        If Cancel = False And mbReRunAuditRpt = False Then
			If mcRptProps.ReportType = ReportTypeID.ngAuditDoc Then
				mcPlaybook.MMPostMessage(QBCalls.QBCmdAuditMemorizedRptNew, Me, mcRptProps.ReportParam)
				Cancel = ReportCloseCanceled
			End If
		End If
		' Cleared on every close attempt so the rerun flag affects only the close it was set for.
		mbReRunAuditRpt = False
		
		eventArgs.Cancel = Cancel
		' Called even when the close is canceled.
		If (Not cSysForms Is Nothing) Then
			cSysForms.OnEscClicked()
		End If
	End Sub
	
	Private Sub frmRptDesigner_Deactivate(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Deactivate
		' Leaves the wait cursor in place while a long operation runs elsewhere, and resets any
		' other non-default cursor.
		If Not (Cursor.Current.Equals(Cursors.Default)) And (Not Cursor.Current.Equals(Cursors.WaitCursor)) Then Cursor.Current = Cursors.Default
	End Sub
	
	Private Sub frmRptDesigner_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' Any error is reported through MMErrorMsg and then jumps to ByPassErrorHandler, so
		' mbLoading and mbEscapeKey are reset on both the success and the failure path.
		On Error GoTo ErrorHandler
		' While mbLoading is True, the Resize handler exits at once, so layout is not recalculated
		' during setup.
		mbLoading = True
		mbPracNameExistsOnReport = False
		
		' Clearing mbDisplayFilter for snapshots is what stops the save prompt in FormClosing.
		If mbIsReportSnapshot Then
			mbDisplayFilter = False
		End If
		
		
		If mcMisc.SilentMode = False Then
			Me.ResumeLayout()
			' The form is parked off-screen and hidden while the report is generated. The EMR
			' branch below makes it visible again.
			Me.Left = -9999
			Me.Visible = False
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
			If meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRTypeIDReportID Then
				If (Not (mcPlaybook Is Nothing)) Then mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusUser, "Generating Report...")
			End If
			mcMisc.SetFormDefaults(Me, True)
		End If
		
		If mcMisc.SilentMode = False Then
			If (Not (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRTypeIDReportID)) Then
				If System.Windows.Forms.Application.OpenForms.Count > 0 Then
					' The form is attached only when the first open form is an MDI container.
					If System.Windows.Forms.Application.OpenForms(0).IsMdiContainer = True Then Me.MdiParent = System.Windows.Forms.Application.OpenForms(0)
					Me.MaximizeBox = True
				End If
			End If
		End If
		If (Not (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRTypeIDReportID)) Then
			' Sort order is renumbered unless the report is pre-filtered. Because Or is used,
			' MMValidSortOrder is still evaluated for memorized reports, and AndAlso skips it when
			' pre-filtered.
			If (Not mcRptProps.ReportPreFilter) AndAlso (mcRptProps.ReportMemorized Or (Not MMValidSortOrder())) Then
				MMSetSortOrder()
			End If
		End If
		mcMisc.WriteToDebugLogFile("      In frmReportDesigner::Go -- CALLING Call MMSetupReportForm")
		' Runs before the toolbar, popup menu and data load, and in silent mode as well.
		MMSetupReportForm()
		mcMisc.WriteToDebugLogFile("      In frmReportDesigner::Go -- BACK FROM Call MMSetupReportForm")
		If ((Not (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRTypeIDReportID))) Then
			Call mcPlaybook.MMRegObject(Me)
		End If
		If mcMisc.IsReportServer Then
			If Not goMDIParent Is Nothing Then
				If mcMisc.SilentMode = False Then
					moStatusInfo.MenuEnabled = False
					mcMisc.SendStatusInfo(Me, moStatusInfo)
				End If
				moStatusInfo.IsReporting = False
			End If
			Me.Cursor = Cursors.Default
		End If
		If mcMisc.SilentMode = False Then
			MMCreateReportToolbar()
			MMBuildPopUpMenu()
		End If
		gcMisc.WriteToDebugLogFile("      In frmReportDesigner::Go -- CALLING Call MMLoadReportData")
		' EMR summary reports load no data here. They get their grid from SetSummaryReportGrid
		' below.
		If gcEMRReportGlobal.TopReport.Reports.ReportType <> ZALRONIXReports.GlobalReportType.ngEMRSummaryRpt Then
			MMLoadReportData()
		End If
		gcMisc.WriteToDebugLogFile("      In frmReportDesigner::Go -- BACK FROM Call MMLoadReportData")
		
		If (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or _
			meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRTypeIDReportID Or _
			meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportFromEPMServer Or _
			meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRFromEPMServer) _
			And mcMisc.SilentMode = False Then
			
			' The window is maximized only while the summary grid is built. After this If, both
			' branches set WindowState to Normal.
			If gcEMRReportGlobal.TopReport.Reports.ReportType = ZALRONIXReports.GlobalReportType.ngEMRSummaryRpt Then
				Me.Visible = True
				mbLoading = False
                Me.WindowState = FormWindowState.Maximized
                SetSummaryReportGrid()
				' No SQL load ran for the summary, so the final count is set to 1 directly.
				mlFinalSQLCount = 1
			Else
				MMAutoSizeReportColumns()
				mbLoading = False
			End If
			
			Me.MaximizeBox = True
			Me.WindowState = FormWindowState.Normal
			Me.Visible = True
		End If
		
		If mcMisc.SilentMode = False Then
			If (Not (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRTypeIDReportID)) Then
				If (Not (mcPlaybook Is Nothing)) Then mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusReady)
			End If
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		End If
		
' Reached both after a normal load and from ErrorHandler.
ByPassErrorHandler: 
		mbLoading = False
		mbEscapeKey = False
		
		
		Exit Sub
ErrorHandler: 
		mcMisc.MMErrorMsg(Err, TypeName(Me), "Form_Load")
		GoTo ByPassErrorHandler
	End Sub

	
	''' <summary>
	''' Hidden columns (ColumnWidth -1) lose their sort, group-by and page break. The remaining
	''' positive sort orders are renumbered 1..n by column position, not by their old rank. For
	''' example, orders 3, 0, 1 in columns 1–3 become 1, 0, 2.
	''' </summary>
	Private Sub MMSetSortOrder()
		Dim y As Integer
		Dim lSortcount As Integer
		lSortcount = 0
		
		For y = 1 To UBound(macColumns)
			If macColumns(y).ColumnWidth = -1 Then
				macColumns(y).SortOrder = -1
				macColumns(y).ColumnGroupBy = False
				macColumns(y).PageBreak = False
			End If
			If macColumns(y).SortOrder > 0 Then
				lSortcount = lSortcount + 1
				macColumns(y).SortOrder = lSortcount
			End If
		Next 
	End Sub
	
	''' <summary>
	''' Scans up to the first group-by column and returns False if a hidden column with a positive
	''' sort order comes before it. It returns True when there is no group-by column. For example,
	''' column 1 hidden with sort 2 and column 2 grouped gives False.
	''' </summary>
	Private Function MMValidSortOrder() As Boolean
        Dim i As Integer
        Dim bReturn As Boolean
        Dim lSortCount As Integer

		bReturn = True
		lSortCount = 0
		For i = 1 To UBound(macColumns)
			If macColumns(i).ColumnGroupBy Then
				If lSortCount > 0 Then
					bReturn = False
				Else
					bReturn = True
				End If
				Exit For
			End If
			
			If macColumns(i).ColumnWidth = -1 Then
				If macColumns(i).SortOrder > 0 Then
					lSortCount = lSortCount + 1
				End If
			End If
		Next i
		
		MMValidSortOrder = bReturn

    End Function
	
	Private Sub frmRptDesigner_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
		If mbLoading Then Exit Sub
		
		' Hidden or (in other modes) maximized or minimized forms skip layout. The two EMR modes
		' still lay out when maximized and skip only when minimized. Jumping to ErrorHandler just
		' ends the method.
		If Me.Visible = False Then GoTo ErrorHandler
		If meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Then
			If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then GoTo ErrorHandler
		Else
			If Me.WindowState = FormWindowState.Minimized Or Me.WindowState = System.Windows.Forms.FormWindowState.Maximized Then Exit Sub
		End If
		
		' Enforces a minimum size of 4500 twips high and 6000 twips wide before the children are
		' laid out.
		If VB6.PixelsToTwipsY(Me.Height) < 4500 Then
			Me.Height = VB6.TwipsToPixelsY(4500)
		End If
		
		If VB6.PixelsToTwipsX(Me.Width) < 6000 Then
			Me.Width = VB6.TwipsToPixelsX(6000)
		End If
		
		' The report panel starts 450 twips down. The header grid takes its top 1270 twips, and
		' the report grid fills the rest.
		pnlReport.SetBounds(0, VB6.TwipsToPixelsY(450), Me.ClientRectangle.Width, Me.ClientRectangle.Height - pnlSmallTool.Height)
		
		sprHeader.SetBounds(0, 0, Me.ClientRectangle.Width, VB6.TwipsToPixelsY(1270))
		sprReport.SetBounds(0, VB6.TwipsToPixelsY(1270), Me.ClientRectangle.Width, pnlReport.Height - sprHeader.Height)
		With picResize
			' Dividing by 15 treats 15 twips as one pixel, so 200 twips becomes about 13 pixels
			' here.
			.Height = sprReport.Height - 200 / 15
			.Top = sprReport.Top + 500 / 15
		End With
ErrorHandler: 
	End Sub
	
	Private Sub PostMessages()
		' Nothing is posted in the four EMR modes. The report type picks one follow-up action,
		' then any pending auto-flow step is posted.
		If meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Then
			Select Case mcRptProps.ReportType
				Case ReportTypeID.ngTransStatsUserDefined
					mcPlaybook.MMPostMessage(QBCalls.QBCmdEnableTransShowSuperbills, Nothing, mlFinalSQLCount)
				Case ReportTypeID.ngCreatingTransStatusDoc
					mcPlaybook.MMPostMessage(QBCalls.QBCmdOpenCDRWizFromTransStats, Nothing, mcRptProps.ReportParam)
				Case ReportTypeID.ngTempChargeAudit
					DropTempTable("Temp_state")
			End Select
			
			If Not mcMisc.IsReportServer Then
				' Each flag is cleared after use, so a flow step is posted at most once per close.
				' 99 and 999 go out as QBCmdNextPrevBtnClick, and any other positive value as
				' QBCmdFlow.
				If mbAutoFlow Then
					mbAutoFlow = False
					If miNextFlow > 0 Then
						If miNextFlow = 99 Or miNextFlow = 999 Then
							mcPlaybook.MMPostMessage(QBCalls.QBCmdNextPrevBtnClick, Me, miNextFlow)
						Else
							mcPlaybook.MMPostMessage(QBCalls.QBCmdFlow, Me, miNextFlow)
						End If
					End If
					miNextFlow = 0
				End If
			End If
		End If
	End Sub
	
	Private Sub CleanupTempTables()
		Dim y As Short
		
		' Element 0 is skipped. Entries of type 1 or with an empty name are not dropped.
		For y = 1 To UBound(macTempTbls)
			If (Not (macTempTbls(y).TempTblType = 1)) And (Not macTempTbls(y).TempTblName = "") Then
				DropTempTable(macTempTbls(y).TempTblName)
			End If
		Next y
		If Not (mcRptProps Is Nothing) Then
			' The pre-processing table is dropped through mcODBC, and only when mcRptProps is
			' still set and the name is not blank.
			If Len(Trim(mcRptProps.PreProcessingTempTable)) > 0 Then
				mcODBC.DBDropTempTable(mcRptProps.PreProcessingTempTable)
			End If
		End If
	End Sub
	
	''' <summary>
	''' Releases the arrays, menus and helper objects held by the form. The popup and font menus are
	''' destroyed before their references are cleared. maiSpreadCols is left as a new two-element
	''' array rather than Nothing.
	''' </summary>
	Public Sub CleanUpVariables()
		masSQLData = Nothing
		masCalcData = Nothing
		masFilterWhere = Nothing
		mayFilterSQLType = Nothing
		macFilterSQL = Nothing
		macFilterFields = Nothing
		macColumns = Nothing
		macTempTbls = Nothing
		masOldNames = Nothing
		masNewNames = Nothing
		macTransRptTS = Nothing
		macAddendum = Nothing
		macReorderedColumns = Nothing
		msButtonType = Nothing
		' Playbook unregistration is skipped in these three EMR modes.
		If meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Then
			gcPlayBook.MMUnRegReportObject(Me)
		End If
		mnuPopup.Destroy()
		mnuPopup = Nothing
		mnuFont.Destroy()
		mnuFont = Nothing
		mcOrigTrans = Nothing
		mcReportMisc = Nothing
		mcRptProps = Nothing
		mcReportFunctions = Nothing
		mcHeader = Nothing
		mcFooter = Nothing
		mcReportFilter = Nothing
		mcTrans = Nothing
        'UPGRADE_NOTE: Object pDrill may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        pDrill = Nothing
        'UPGRADE_NOTE: Object pSplit may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        pSplit = Nothing
        'UPGRADE_NOTE: Object pPoint may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        pPoint = Nothing
        mbUncommitted = False
        msAppName = String.Empty
        maiSpreadCols = New Short(1) {}
	End Sub
	
	' Handles Closed: Mono disposes a closed MDI child from its Closed event, which drops the FormClosed handlers
	' unrun, and the designer stayed registered (the listing then refused a second run) with its work tables left.
	Private Sub frmRptDesigner_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed
		If Not Cursor.Current.Equals(Cursors.Default) Then
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		End If
		' Must run before CleanUpVariables, since PostMessages reads mcRptProps. Snapshots post no
		' follow-up or flow messages.
		If Not mbIsReportSnapshot Then PostMessages()
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		' Runs before CleanUpVariables, which sets macTempTbls and mcRptProps to Nothing that this
		' cleanup reads.
		CleanupTempTables()
		
		' Also runs before the fields are cleared.
		MMUpdateLastRunInfo()
		If mcMisc.IsReportServer Then
			If Not goMDIParent Is Nothing Then
				If mcMisc.SilentMode = False Then
					moStatusInfo.MenuEnabled = True
					mcMisc.SendStatusInfo(Me, moStatusInfo)
				End If
				moStatusInfo.IsReporting = False
			End If
		End If
		CleanUpVariables()
		DestroyToolbar()
		mbEnableMDIExtender = False
		' Detaches the background worker handlers so the closed form no longer receives its
		' events.
		RemoveHandler Me.bgWorker.DoWork, AddressOf Me.bgWorker_DoWork
		RemoveHandler Me.bgWorker.RunWorkerCompleted, AddressOf Me.bgworker_RunWorkerCompleted
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
	End Sub
End Class
