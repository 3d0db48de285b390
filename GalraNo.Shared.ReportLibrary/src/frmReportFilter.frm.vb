' Partial form class that edits a report's filters: it clears and searches per-tab filter
' criteria, reorders sort and display columns, and then either commits the filters (OK) or
' memorizes the report (Save, SaveReport). The methods share the global current report gcReport,
' which is taken from gcTopReport.Reports, and the module column arrays macColumns, gacColumns and
' macReorderedColumns. They also share the flags mbLoading, mbDirty and mbCancelled. Form controls
' and gcReport are kept in step through SetDataToGlobalReport and GetDataFromGlobalReport, so each
' method pushes or pulls form data before switching reports or rebuilding lists. OK and Save both
' rebuild the column list before they persist anything.
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Epm
Imports System.Data.OleDb
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Epm.FilterFields
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Bbp.BbpSupport.BBPHelper
Imports GalraNo.Epm.Components.Images

Partial Friend Class frmReportFilter
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "Menu Items"

	''' <summary>
	''' Picks the current report, copies its columns into the global and module arrays, refills the
	''' form, and rebuilds the available-column list and custom filter fields. Errors are logged and
	''' execution resumes at the next statement, so one failing step does not stop the later ones.
	''' </summary>
	Private Sub ReloadDenominatorReport()

		On Error GoTo ErrorHandler

		UnloadSearchControls()

		' With a single report, CurrentReportIndex is not consulted and item 0 is used.
		If gcTopReport.Reports.Count > 1 Then
			gcReport = gcTopReport.Reports.Item(gcTopReport.Reports.CurrentReportIndex)
		Else
			gcReport = gcTopReport.Reports.Item(0)
		End If
		' gacColumns must be filled from the report before it is copied into macColumns and
		' macReorderedColumns; reversing these calls would copy stale columns.
		CopyColumns(gcReport.Columns, gacColumns)
		CopyColumns(gacColumns, macColumns)
		CopyColumns(gacColumns, macReorderedColumns)
		' mbLoading is held True only while the form controls are refilled from gcReport.
		mbLoading = True
		GetDataFromGlobalReport()
		mbLoading = False

		' miColumns keeps the upper bound of macColumns, which the column-list setup below works
		' from.
		miColumns = mobjUtility.GetUpper(macColumns)
		MMSetupAvailColumnList()
		MMSetupCustomFilterFields()


		mbLoading = False

		Exit Sub
' Resume Next continues with the statement after the one that failed, once the error is logged.
ErrorHandler:
		Err.Source = "frmReportFilter.ReloadDenominatorReport"
		WriteErrorLog(Err, "")
		Resume Next

	End Sub


#End Region

#Region "LabTest Tab"

	Private Sub cmdLabClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLabClear.Click
		ClearLaboratoryTest()
	End Sub

	''' <summary>
	''' Clearing the lab name also clears the order location name.
	''' </summary>
	Private Sub cmdLClearLabName_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLClearLabName.Click
		ClearLaboratoryName()
		ClearOrderLocationName()
	End Sub

	''' <summary>
	''' The search runs first, and the combo is then reloaded from msLabProviderSql, so it reflects
	''' whatever the search left in that string.
	''' </summary>
	Private Sub cmdLProvider_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLProvider.Click
		SearchColumnXML(gcReport.Tabs("Laboratory").Columns("ordering_provider"), msLabProviderXML, msLabProviderSql, msLabProviderRestoreSQL, ColumnSearch.ProviderSearch)
		LoadSearchCombo(True, cboLProvider, msLabProviderSql, DESCRIPTION, True)
	End Sub

	''' <summary>
	''' Same pattern as the provider search, but keyed on LAB_ID, and the combo shows the DATA field
	''' rather than DESCRIPTION.
	''' </summary>
	Private Sub cmdLLab_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLLab.Click
		SearchColumnXML(gcReport.Tabs("Laboratory").Columns(LAB_ID), msLabIDXML, msLabIDSql, msLabIDRestoreSQL, ColumnSearch.LabID)
		LoadSearchCombo(True, cboLLab, msLabIDSql, DATA, True)
	End Sub

	Private Sub cmdLProviderClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLProviderClear.Click
		ClearLaboratoryProvider()
	End Sub

#End Region

#Region "Medication Tab"

	''' <summary>
	''' Index 0 clears the included medications and 1 the excluded ones; any other index does
	''' nothing.
	''' </summary>
	Private Sub cmdMedicationClear_Click(ByRef Index As Short)
		If Index = 0 Then
			ClearMedication(IncludeExclude.Include)
		ElseIf Index = 1 Then
			ClearMedication(IncludeExclude.Exclude)
		End If

		Exit Sub

	End Sub

	Private Sub cmdMClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMClear.Click
		Dim Index As Short = cmdMClear.GetIndex(eventSender)
		ClearMedications(Index)
	End Sub

	''' <summary>
	''' Runs only when the Medication tab already has selected SQL entries. The entry at the
	''' button's index supplies the ndc_id list for the query. Each row's description joins the
	''' right-trimmed brand name with the id; for example, brand "ABC  " and ndc_id 123 give "ABC(
	''' ndc_id: 123)".
	''' </summary>
	Private Sub cmdMSearch_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMSearch.Click
		Dim strMedSQL As String
		Dim strSQL As String
		Dim index As Short = cmdMSearch.GetIndex(eventSender)


		If gcReport.Tabs("Medication").SelectedSQLs.Count() > 0 Then
			SearchItemsSelectedMedication(index)
			' Appending "" turns a Nothing SQL into an empty string, so the length check below
			' cannot fail on it and an empty selection skips the load.
			strMedSQL = gcReport.Tabs("Medication").SelectedSQLs.Item(index).SQL & ""
			If strMedSQL.Length > 0 Then
				strSQL = "select {fn Concat( {fn Rtrim( brand_name)},{fn Concat ('( ndc_id: ', {fn Concat(ndc_id,')')} )})} description "
				strSQL = strSQL & " From fdb_medication where ndc_id in ( " & strMedSQL & ")"
				LoadSearchList(True, cboMedication(index), strSQL, DESCRIPTION, "")
			End If
		End If
	End Sub

	''' <summary>
	''' Commits the filter form along one of two paths. When the StorProc tab is dirty, report
	''' properties are updated and stored-procedure columns handled. Otherwise the logical groups,
	''' practice, columns and task settings are validated, and the filter choices and properties are
	''' processed. Any early exit leaves the form open; on success the SQL log is written, the
	''' column arrays are released and the form closes.
	''' </summary>
	Private Sub OK(ByVal blnCompareReports As Boolean)
		Dim objXmlSerializer As New ZENREROXmlSerializer
		Dim sFilterXML As String
		Dim bEXCompare As Boolean

		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

		mbReorderedColumns = True

		mbCancelled = False
		mblnOKClick = True

		' Multi-practice reporting follows the global enterprise-level flag.
		gcReport.RptProperties.ReportMultiPractice = gbEnterpriseLevel

		' The first OK with no original name records the current name as the original.
		If String.IsNullOrEmpty(gcReport.RptProperties.ReportOrigName) Then
			gcReport.RptProperties.ReportOrigName = gcReport.RptProperties.ReportName
		End If

		' SPReport records the StorProc tab's Dirty flag, while the branch below tests TabDirty.
		gcTopReport.SPReport = gcReport.Tabs("StorProc").Dirty
		'If Records exists on filter page Alone not Saving the Practice level detail in Sp report

		If gcReport.Tabs("StorProc").TabDirty Then

			VisitedSPTab(True)

			MMUpdateReportProperties()


			If blnCompareReports Then
				' bEXCompare starts False and is set only by the sync check; when the check
				' returns True and sets it, OK stops before closing.
				If CheckSummaryReportSync(bEXCompare) Then
					If (bEXCompare) Then Exit Sub
				End If
			End If

			' Demographic columns are hidden only when the person-id flag is set and the first
			' database object is a stored procedure.
			If gcTopReport.SPReportPersonID AndAlso gcReport.DbObjects(0).ReportDbObjectType = ZALRONIXDbObject.DbObjectType.StoredProcedure Then

				DemographicsHiddenColumns(gcReport.Tabs("StorProc").TempTableName, macColumns, True)
				UpdateGlobalColumns(macColumns)

				mbCancelled = False
				gobjMisc.WriteToDebugLogFile("   In frmNGEMRReportFilter::OK: gcReport.MakeXMLOutput = " & CStr(gcReport.MakeXMLOutput))

				' Cancelled takes the value True here, then the StorProc tab's temp table is
				' passed to ExecuteTransTS.
				If (gcReport.MakeXMLOutput = True) Then
					Cancelled = gcReport.MakeXMLOutput
					Dim sTempTableName As String = gcReport.Tabs("StorProc").TempTableName
					ExecuteTransTS(sTempTableName)
				End If
			Else
				' Any other stored-procedure report gets its drill column reset to 0.
				gcReport.RptProperties.DrillColumn = 0
			End If
		Else

			'If Records exists on filter page Alone not Saving the Practice level detail

			If CheckLogicalGroupWhereClause() Then
				Exit Sub
			End If

			' The form is hidden and moved to tab 0 before CheckCurrentTab; exits after this point
			' leave the form hidden but not closed.
			Me.Visible = False
			tabFilter.CurrTab = 0
			CheckCurrentTab()

			If blnCompareReports Then
				If CheckSummaryReportSync(bEXCompare) Then
					If (bEXCompare) Then
						CheckCurrentTab()
						Exit Sub
					End If
				End If
			End If

			' With no practice selected, tab 11 is made current before the message, and OK stops.
			If Not UpdateGlobalPractice() Then
				tabFilter.CurrTab = 11
				MsgBox("No Practice is selected!" & vbCrLf & "Please, select a practice.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Practice")
				Exit Sub
			End If

			'**moved this up here, so it won't hide the columns when the task is 
			'auto create and the task is auto-complete and the report is a saved report (package).
			MMSetupAvailColumnList()

			UpdateGlobalColumns(macColumns)

			SyncListAndColumns()

			SetGlobalObjects(True)

			If Not MMValidateForm() Then
				System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
				Exit Sub
			End If
			' In task mode the checkboxes only ever set the auto-create and auto-complete flags to
			' True here. If neither flag ends up True, OK stops.
			If gbTaskMode Then

				If (chkTaskType(0).CheckState = System.Windows.Forms.CheckState.Checked) Then
					gbTaskAutoCreate = True
				End If

				If (chkTaskType(1).CheckState = System.Windows.Forms.CheckState.Checked) Then
					gbTaskAutoComplete = True
				End If


				If (gbTaskAutoCreate = False And gbTaskAutoComplete = False) Then
					MsgBox("Please select this task action as either an auto create or auto complete action", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
					Exit Sub
				End If


				'****If we're in Auto Task Mode, we need to return clean filter
				'xml in that we will need to execute the SP and send these results
				'up to the caller.  The only way we have of doing this is to
				'return the Filter XML string in the gsReportResultsXML global
				'variable.

				objXmlSerializer.XMLString = String.Empty
				' The whole gcReport is serialized into gsTaskFilterXML, giTaskStatus is set to 1,
				' and the two task text boxes give the short and long action descriptions.
				sFilterXML = objXmlSerializer.SerializeObject(gcReport, 0, "")
				gsTaskFilterXML = sFilterXML

				giTaskStatus = 1
				gsTaskActionDesc = txtTask(0).Text
				gsTaskActionLongDesc = txtTask(1).Text
			End If

			' mbDirty is cleared before the filter choices are processed.
			mbDirty = False

			MMProcessFilterChoices()

			MMUpdateReportProperties()

			' SPReportPersonID is reset first and set True only for Detail or NoType reports,
			' after their Patients temp table columns are hidden with False, whereas the
			' stored-procedure path passes True.
			gcTopReport.SPReportPersonID = False
			If gcTopReport.Reports.ReportType = ZALRONIXReports.GlobalReportType.Detail Or gcTopReport.Reports.ReportType = ZALRONIXReports.GlobalReportType.NoType Then
				DemographicsHiddenColumns(gcReport.Tabs("Patients").TempTableName, macColumns, False)
				gcTopReport.SPReportPersonID = True
			End If
			UpdateGlobalColumns(macColumns)

			mbCancelled = False

			gobjMisc.WriteToDebugLogFile("   In frmNGEMRReportFilter::OK: gcReport.MakeXMLOutput = " & CStr(gcReport.MakeXMLOutput))

			If (gcReport.MakeXMLOutput = True) Then

				Cancelled = gcReport.MakeXMLOutput

				Dim sTempTableName As String = gcReport.Tabs("Patients").TempTableName
				ExecuteTransTS(sTempTableName)

			End If


			' For filter-only XML output, Cancelled is set and the report's filters are extracted.
			If gcReport.MakeXMLFilterOutput = True Then

				Cancelled = gcReport.MakeXMLFilterOutput

				gcReport.ExtractReportFilters()

			End If

		End If

		WriteSQLLog()

		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

		objXmlSerializer = Nothing
		' The column arrays are set to Nothing here, so they must be refilled, for example by
		' ReloadDenominatorReport, before the form works with columns again.
		gacColumns = Nothing

		macColumns = Nothing

		Me.Close()

		Exit Sub


	End Sub

	''' <summary>
	''' Only index 0, which clears the patient payer, does anything.
	''' </summary>
	Private Sub cmdPatientTabClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPatientTabClear.Click
		Dim Index As Short = cmdPatientTabClear.GetIndex(eventSender)

		Select Case Index
			Case 0
				ClearPersonPayer()
			Case Else

		End Select
	End Sub

	Private Sub cmdPrClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrClear.Click
		Dim Index As Short = cmdPrClear.GetIndex(eventSender)
		ClearProvider(Index)
	End Sub

#End Region

#Region "Procedure Tab"

	Private Sub cmdProcedureClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProcedureClear.Click
		Dim Index As Short = cmdProcedureClear.GetIndex(eventSender)
		ClearProcedure(Index)
	End Sub

	''' <summary>
	''' Runs only when the Procedure tab has selected SQL entries; the entry at the button's index
	''' reloads the matching procedure list with DATA.
	''' </summary>
	Private Sub cmdProcedureSearch_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProcedureSearch.Click
		Dim Index As Short = cmdProcedureSearch.GetIndex(eventSender)
		If gcReport.Tabs("Procedure").SelectedSQLs.Count() > 0 Then
			SearchItemsSelected(Index, "Procedure")
			LoadSearchList(True, cboProcedure(Index), gcReport.Tabs("Procedure").SelectedSQLs.Item(Index).SQL, DATA, "")
		End If
	End Sub

	''' <summary>
	''' Index 0 clears the modifier, 1 the diagnosis, 2 the provider and 3 the payer; other indexes
	''' do nothing.
	''' </summary>
	Private Sub cmdProcedureTabClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProcedureTabClear.Click
		Dim index As Short = cmdProcedureTabClear.GetIndex(eventSender)

		Select Case index
			Case 0
				ClearProcedureModifier()
			Case 1
				ClearProcedureDiagnosis()
			Case 2
				ClearProcedureProvider()
			Case 3
				ClearProcedurePayer()
			Case Else
		End Select
	End Sub

#End Region

#Region "All Tabs"

	''' <summary>
	''' Index 0 moves the selected sort entry up one place; any other index moves the selected
	''' display column. Nothing happens with no selection, and the top item gets a message. For
	''' example, item 3 moves to 2 and the selection follows it. Moving a column also sets mbFilter
	''' and mbReorderedColumns, and any move sets mbDirty.
	''' </summary>
	Private Sub cmdPromote_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPromote.ClickEvent
		Dim Index As Short = cmdPromote.GetIndex(eventSender)
		Dim iCurrentItem As Short

		If Index = 0 Then
			iCurrentItem = mclstSort.ListIndex
		Else
			iCurrentItem = mclstColumns.ListIndex
		End If

		If iCurrentItem < 0 Then
			Exit Sub
		ElseIf iCurrentItem = 0 Then
			MsgBox("The selected item cannot be promoted further", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "GalraNo Report Server")
		Else
			If Index = 0 Then
				With mclstSort
					.MoveItem(iCurrentItem, iCurrentItem - 1, False)
					.Selected(iCurrentItem - 1) = True
				End With
			Else
				With mclstColumns
					.MoveItem(iCurrentItem, iCurrentItem - 1, False)
					.Selected(iCurrentItem - 1) = True
				End With
				mbFilter = True
				mbReorderedColumns = True
			End If

			mbDirty = True
		End If
	End Sub

#End Region

#Region "Providers Tab"

	''' <summary>
	''' Index 0 searches rendering providers, 1 referring providers and 2 primary care providers;
	''' each reloads its own combo with DESCRIPTION.
	''' </summary>
	Private Sub cmdPrProvider_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrProvider.Click
		Dim Index As Short = cmdPrProvider.GetIndex(eventSender)
		If Index = 0 Then
			SearchColumnXML(gcReport.Tabs("Providers").Columns("rendering_provider_id"), msPrRenderingXML, msPrRenderingSql, msPrRenderingRestoreSQL, ColumnSearch.ProviderSearch)
			LoadSearchCombo(True, cboPrProvider(0), msPrRenderingSql, DESCRIPTION, True)
		ElseIf Index = 1 Then
			SearchColumnXML(gcReport.Tabs("Providers").Columns("refer_provider_id"), msPrReferralXML, msPrReferralSql, msPrReferralRestoreSQL, ColumnSearch.ProviderSearch)
			LoadSearchCombo(True, cboPrProvider(1), msPrReferralSql, DESCRIPTION, True)
		ElseIf Index = 2 Then
			SearchColumnXML(gcReport.Tabs("Providers").Columns("primarycare_prov_id"), msPrPCPXML, msPrPCPSql, msPrPCPRestoreSQL, ColumnSearch.ProviderSearch)
			LoadSearchCombo(True, cboPrProvider(2), msPrPCPSql, DESCRIPTION, True)
		End If
	End Sub

#End Region

#Region "Search"


	''' <summary>
	''' Removes the last search block: index 0 for diagnosis, 1 for procedure and 2 for medication.
	''' Form data is pushed to gcReport first and pulled back at the end. A SelectedSQLs entry is
	''' deleted only when more than one exists, so the first is kept; for example, with 3 frames and
	''' 3 entries, frame 2 and entry 2 are removed.
	''' </summary>
	Private Sub cmdRemoveSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemoveSearch.Click
		Dim Index As Short = cmdRemoveSearch.GetIndex(eventSender)
		Dim iRemove As Short

		ClearLogicalGroup()
		SetDataToGlobalReport()
		Select Case Index
			Case 0
				iRemove = fraDiagnosisSearchCode.Count - 1
				UnloadSelectedSearch(iRemove, Index)
				If gcReport.Tabs("Diagnosis").SelectedSQLs.Count() > 1 Then gcReport.Tabs("Diagnosis").SelectedSQLs.Delete(gcReport.Tabs("Diagnosis").SelectedSQLs.Count() - 1)
			Case 1
				iRemove = fraProcedureSearchCode.Count - 1
				UnloadSelectedSearch(iRemove, Index)
				If gcReport.Tabs("Procedure").SelectedSQLs.Count() > 1 Then gcReport.Tabs("Procedure").SelectedSQLs.Delete(gcReport.Tabs("Procedure").SelectedSQLs.Count() - 1)
			Case 2
				iRemove = fraMSearchCode.Count - 1
				UnloadSelectedSearch(iRemove, Index)
				If gcReport.Tabs("Medication").SelectedSQLs.Count() > 1 Then gcReport.Tabs("Medication").SelectedSQLs.Delete(gcReport.Tabs("Medication").SelectedSQLs.Count() - 1)
			Case Else

		End Select
		SetScrollBarSearch(Index)
		vscrSearch(Index).Value = 0
		GetDataFromGlobalReport()

	End Sub

	''' <summary>
	''' Memorizes the report after the logical-group, current-tab and summary-sync checks. With
	''' several reports, each is loaded into gcReport in turn, its columns and filter fields are
	''' rebuilt, and it is saved under its parent. The loop stops at the first failed save, and
	''' report 0 is reloaded afterwards. A report whose patient data fails to save is removed with
	''' KillReport.
	''' </summary>
	Private Sub Save()
		Dim cReport As ZALRONIXReport
		Dim iReports As Short

		Dim lblnCmpSummaryReports As Boolean


		If CheckLogicalGroupWhereClause() Then Exit Sub
		CheckCurrentTab()

		If CheckSummaryReportSync(lblnCmpSummaryReports) Then
			If lblnCmpSummaryReports Then
				Exit Sub
			End If
		End If
		If gcTopReport.Reports.Count > 1 Then
			GetSelectedFields()
			UpdateGlobalColumns(macColumns)
			SetDataToGlobalReport()
			For iReports = 0 To gcTopReport.Reports.Count - 1
				If gcTopReport.Reports.Count > 1 Then
					cReport = gcTopReport.Reports.Item(iReports)
					gcReport = cReport
					mbLoading = True
					GetDataFromGlobalReport()
					mbLoading = False

					gcTopReport.Reports.Item(iReports).GetColumns(macColumns)
					miColumns = mobjUtility.GetUpper(macColumns)

					gcReport.RptHeader = mcHeader
					gcReport.RptFooter = mcFooter
					MMSetupAvailColumnList()
					MMProcessColumnList()
					MMSetupCustomFilterFields()
					mcReportProperties.ReportName = "Patient"
					mcReportProperties.ReportDesc = gcTopReport.TopReportName

					' Report 0 is saved in the first pass, so its ReportID exists by the time
					' later reports copy it as their parent.
					If iReports > 0 Then
						gcTopReport.Reports.Item(iReports).ParentReportID = gcTopReport.Reports.Item(0).ReportID
					End If
					If SaveReport(gcTopReport.Reports.Item(iReports).ParentIndex, gcTopReport.Reports.Item(iReports).ParentReportID) Then
						gcTopReport.Reports.Item(iReports).ReportID = mcReportProperties.ReportID
						' The report IDs are stored in the globals gsReportID and gsReportTypeID
						' before KillReport deletes the report that was just saved.
						If SavePatientReport(mcReportProperties.ReportID) = False Then
							mcReportMisc = New GalraNo.Epm.Components.Reports.Misc.MITAREXReportMisc(mcMisc, mcODBC, mcODBCRS, mcPlaybook, mcEventSettings, mcSecurity)
							gsReportTypeID = mcReportProperties.ReportTypeID
							gsReportID = mcReportProperties.ReportID
							mcReportMisc.KillReport(gsReportID, gsReportTypeID, mcMisc.PracticeID)
						End If
					Else
						Exit For
					End If
				End If
			Next iReports
			' Report 0 is made current again so the form shows the first report after saving.
			cReport = gcTopReport.Reports.Item(0)
			gcReport = cReport
			mbLoading = True
			GetDataFromGlobalReport()
			mbLoading = False

			gcTopReport.Reports.Item(0).GetColumns(macColumns)
			miColumns = mobjUtility.GetUpper(macColumns)

			gcReport.RptHeader = mcHeader
			gcReport.RptFooter = mcFooter
			MMSetupAvailColumnList()
			MMProcessColumnList()
			MMSetupCustomFilterFields()
		Else
			UpdateGlobalColumns(macColumns)
			mcReportProperties.ReportName = "Patient"
			mcReportProperties.ReportDesc = gcTopReport.TopReportName

			If SaveReport() Then
				If SavePatientReport(mcReportProperties.ReportID) = False Then
					mcReportMisc = New GalraNo.Epm.Components.Reports.Misc.MITAREXReportMisc(mcMisc, mcODBC, mcODBCRS, mcPlaybook, mcEventSettings, mcSecurity)
					gsReportTypeID = mcReportProperties.ReportTypeID
					gsReportID = mcReportProperties.ReportID
					mcReportMisc.KillReport(gsReportID, gsReportTypeID, mcMisc.PracticeID)
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Returns False, with a message, when the user lacks the memorize-report permission. Otherwise
	''' the report parts are handed to a new MITAREXReportMisc and the user is prompted to save. On
	''' success the top report name and notification come back from that prompt, and the report is
	''' marked memorized.
	''' </summary>
	Private Function SaveReport(Optional ByRef ParentReportIndex As Short = 0, Optional ByRef ParentReportID As String = "") As Boolean
		Dim bSaved As Boolean


		bSaved = False

		If Not gobjSecurity.CheckOperation(GalraNo.Epm.Components.Security.PermPosOperation.RPTMEM) Then
			gobjMisc.ShowMessageBox("You do not have the appropriate security level to memorize reports.", MsgBoxStyle.Information, "")
		Else

			' ** the user may have come back from column, sort or filter fields tab
			If Not mbDirty Then
				MMProcessFilterOptions()
			End If

			MMUpdateReportProperties()

			mcReportMisc = New GalraNo.Epm.Components.Reports.Misc.MITAREXReportMisc(mcMisc, mcODBC, mcODBCRS, mcPlaybook, mcEventSettings, mcSecurity)

			With mcReportMisc
				.EHRReport = True
				.ReportProperties = mcReportProperties
				.ReportTempTables(macTempTbls)
				.ReportColumns(macColumns)
				.ReportFilterFields(macFilterFields)
				.ReportAddendum(macAddendum)
				.ReportHeader = mcHeader
				.ReportFooter = mcFooter
				.ParentReportID = ParentReportID
				.ParentReportIndex = ParentReportIndex
				.ReportDefinitions = mbReportDefinitions

				' A non-empty top report name replaces the default name offered in the save
				' prompt.
				If Not gcTopReport.TopReportName Is Nothing Then
					If gcTopReport.TopReportName.Length > 0 Then
						.ReportName = gcTopReport.TopReportName
					End If
				End If

				If .PromptSaveReport Then
					bSaved = True
					gcTopReport.TopReportName = .ReportName
					gcReport.NotificationReport = .Notification
					mbReSaveReport = False
					'Column and sort filters were saved, so we can set these to true
					mcReportProperties.ReportMemorized = True

				End If

			End With
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		End If

		SaveReport = bSaved
	End Function
	''' <summary>
	''' Copies the print, total and content settings from mcReportProperties into the module-level
	''' fields; it never writes them back.
	''' </summary>
	Private Sub InitReportProps()
		With mcReportProperties
			mbSelfPay = .ReportSelfPay
			mbEncounters = .ReportEncounters
			mbInvoices = .ReportInvoices
			mbAccounts = .ReportAccounts
			mbBudgets = .ReportBudgets
			mbUnpostedTrans = .ReportUnpostedTrans
			mbUnappliedTrans = .ReportUnappliedTrans
			mbTotalsOnly = .ReportTotalsOnly
			msSubTotal = .SubTotalText
			msReportTotal = .ReportTotalText
			mbLandscape = .ReportPrintLandscape
			miReportAlign = .ReportPrintAlignment
			miNegNumbers = .ReportNegNumbersFormat
			mbNumbersNoCents = .ReportNumbersNoCents
			mbNumbersNoZeros = .ReportNumbersNoZeros
			mbUpdateKBMReminders = .ReportUpdateKBMReminders
			mbTextWrapping = .ReportTextWrapping
			mbAlwaysPrintHdr = .ReportAlwaysPrintHeader
			mbAlwaysPrintFoot = .ReportAlwaysPrintFooter
			mbSubTotalSum = .SubTotalSum
			mbSubTotalCount = .SubTotalCount
			mbReportDoubleSpace = .ReportDoubleSpace
		End With
	End Sub

	''' <summary>
	''' Index 0 searches allergies, 1 procedures, 2 diagnoses, 3 included medications, 4 lab tests
	''' or vaccines, and 5 excluded medications. Errors are logged and the handler exits.
	''' </summary>
	Private Sub cmdSearch_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSearch.Click
		Dim index As Short = cmdSearch.GetIndex(eventSender)
		Dim sSql As String

		On Error GoTo ErrorHandler

		Select Case index
			Case 1
				SearchProcedure()
				sSql = msProcedureSQL
			Case 2
				SearchDiagnosis()
				sSql = msDiagnosisSQL
			Case 0
				SearchAllergy()
				sSql = msAllergyTabSQL

				LoadSearchCombo(True, cboAllergy, gcReport.Tabs("Allergy").TabSQL, DESCRIPTION, True)

			Case 3
				SearchMedication(IncludeExclude.Include)
				' The brand-name query is built only when the medication search produced an ndc_id
				' list.
				If Len(msMedTabSQL) > 0 Then
					sSql = "select brand_name from fdb_med_single where ndc_id in ( " & msMedTabSQL & ")"
				End If



			Case 5
				SearchMedication(IncludeExclude.Exclude)
				If Len(msMedTabSQL_Exclude) > 0 Then
					sSql = "select brand_name from fdb_med_single where ndc_id in ( " & msMedTabSQL_Exclude & ")"
				End If

			Case 4

				' Immunization orders search the vaccine column. Other orders load the lab tests
				' and then load the same combo again from the cross-reference query, with the
				' final argument False.
				If gcReport.Tabs("Laboratory").OrderTypeSelect = ZALRONIXTab.OrderType.Immunization Then
					SearchColumnXML(gcReport.Tabs("Laboratory").Columns("vaccine_desc"), msLVaccineXML, msLVaccineSql, msLVaccineRestoreSQL, ColumnSearch.Vaccine)
					LoadSearchCombo(True, cboLLabTest, msLVaccineSql, DATA, True)
				Else
					Call SearchLabTest()

					LoadSearchCombo(True, cboLLabTest, msLabTestSql, DATA, True)

					'When Lab test is changed we require to load LOINC

					LoadSearchCombo(True, cboLLabTest, msLabTestSql_XREF, DATA, False)

				End If

		End Select

ExitHandler:
		Exit Sub

ErrorHandler:
		Err.Source = "frmReportFilter.cmdSearch_Click"
		WriteErrorLog(Err, "")
		Resume ExitHandler

	End Sub


#End Region

End Class
