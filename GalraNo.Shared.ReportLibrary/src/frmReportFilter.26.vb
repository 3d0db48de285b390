' Builds, fills and positions repeating search rows for four control-array groups, plus the
' template list, field list and medication search used by the report filter form. Each row is a
' frame holding a code combo, search and clear buttons, include and exclude options, a checkbox, a
' before/after combo, year, month and day combos, and an AND/OR sub-frame that shows only on rows
' after the first. LoadSelectedSearch creates a row's controls on first use, fills its combos
' through LoadBeforeAfter and LoadYearMonthDay, stacks the row under the previous one and grows
' the hosting picture box to fit. UnloadSearchControls calls UnloadSelectedSearch from the highest
' index down to 1 for three of the groups. The remaining methods run the medication search dialog,
' re-check templates and fields from gcReport, and find templates by prefix, with On Error
' handlers that display and log any failure.
#Region "Imports"
Imports GalraNo.Shared
Imports GalraNo.Shared.CmnDlgs.NGSearchDialogs.RETURN_MODE
Imports GalraNo.Shared.CmnDlgs.NGSearchDialogs
Imports GalraNo.Shared.TLISupport
Imports GalraNo.Shared.TLI_SQL_Builder
Imports GalraNo.Shared.Licensing
Imports GalraNo.Shared.Licensing.License
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
#End Region

Partial Friend Class frmReportFilter
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "Search Code - Load Dynamic"
	''' <summary>
	''' Index picks the control group: 0 diagnosis, 1 procedure, 2 medication and 3 problems arrays.
	''' iCount is the row to show, and row iCount - 1 must already exist because the new row is
	''' positioned from it, so rows have to be added in ascending order.
	''' </summary>
	Private Sub LoadSelectedSearch(ByRef iCount As Short, ByRef Index As Short)

		Select Case Index
			Case 0
				' A row is loaded only when it lies past the end of the array. For example, with
				' Count 2 (rows 0 and 1) and iCount 2, 1 < 2 loads row 2. A row that was loaded
				' earlier skips this block and is only reset below, so its combos are not filled a
				' second time.
				If fraDiagnosisSearchCode.Count() - 1 < iCount Then

					fraDiagnosisSearchCode.Load(iCount)
					Me.cboDiagnosis.Load(iCount)
					' Each new control is reparented into the row's new frame, so it is placed
					' relative to that frame and shown or hidden with it.
					Me.cboDiagnosis(iCount).Parent = fraDiagnosisSearchCode(iCount)
					Me.cmdDiagnosisSearch.Load(iCount)
					Me.cmdDiagnosisSearch(iCount).Parent = fraDiagnosisSearchCode(iCount)
					Me.cmdDClear.Load(iCount)
					Me.cmdDClear(iCount).Parent = fraDiagnosisSearchCode(iCount)
					Me.optDiagnosisInclude.Load(iCount)
					Me.optDiagnosisInclude(iCount).Parent = fraDiagnosisSearchCode(iCount)
					Me.optDiagnosisExclude.Load(iCount)
					Me.optDiagnosisExclude(iCount).Parent = fraDiagnosisSearchCode(iCount)
					Me.chkDHad.Load(iCount)
					Me.chkDHad(iCount).Parent = fraDiagnosisSearchCode(iCount)
					Me.cboDBeforeAfter.Load(iCount)
					Me.cboDBeforeAfter(iCount).Parent = fraDiagnosisSearchCode(iCount)
					Me.lblDYearMonthDay.Load(iCount)
					Me.lblDYearMonthDay(iCount).Parent = fraDiagnosisSearchCode(iCount)
					Me.cboDYear.Load(iCount)
					Me.cboDYear(iCount).Parent = fraDiagnosisSearchCode(iCount)
					Me.cboDMonth.Load(iCount)
					Me.cboDMonth(iCount).Parent = fraDiagnosisSearchCode(iCount)
					Me.cboDDay.Load(iCount)
					Me.cboDDay(iCount).Parent = fraDiagnosisSearchCode(iCount)
					Me.lblDDateFrom.Load(iCount)
					Me.lblDDateFrom(iCount).Parent = fraDiagnosisSearchCode(iCount)
					Me.lblDDateTo.Load(iCount)
					Me.lblDDateTo(iCount).Parent = fraDiagnosisSearchCode(iCount)
					Me.fraDANDOR.Load(iCount)
					Me.fraDANDOR(iCount).Parent = fraDiagnosisSearchCode(iCount)
					Me.optDAnd.Load(iCount)
					' The AND and OR options sit in their own sub-frame, so they form a separate
					' radio group and checking one does not clear the include or exclude option in
					' the same row.
					Me.optDAnd(iCount).Parent = fraDANDOR(iCount)
					Me.optDOr.Load(iCount)
					Me.optDOr(iCount).Parent = fraDANDOR(iCount)

					' The combos are filled only inside the load branch, which keeps the item
					' lists from doubling when a row is reused.
					Me.LoadBeforeAfter(cboDBeforeAfter(iCount)) 'Load cbo Before|After
					Me.LoadYearMonthDay(cboDYear(iCount), cboDMonth(iCount), cboDDay(iCount)) 'Load Y|M|d
				End If

				' Each row is stacked 10 units below the bottom of the one before it. For example,
				' if the previous row has Top 20 and Height 120, this row's Top is 20 + 120 + 10 =
				' 150.
				Me.fraDiagnosisSearchCode(iCount).Top = Me.fraDiagnosisSearchCode(iCount - 1).Top + Me.fraDiagnosisSearchCode(iCount - 1).Height + 10
				Me.fraDiagnosisSearchCode(iCount).Left = Me.fraDiagnosisSearchCode(iCount - 1).Left

				' The caption is always set to "AND", whichever connector option is later chosen.
				Me.fraDiagnosisSearchCode(iCount).Text = "AND"
				Me.fraDiagnosisSearchCode(iCount).Visible = True

				' The connector frame and its options show only for rows after the first.
				Me.fraDANDOR(iCount).Visible = iCount > 0
				Me.optDAnd(iCount).Visible = iCount > 0

				' A shown row is reset to its defaults: AND and include are checked, exclude is
				' cleared, and the date range labels are hidden below.
				Me.optDAnd(iCount).Checked = True
				Me.optDOr(iCount).Visible = iCount > 0
				Me.cboDiagnosis(iCount).Visible = True
				Me.cmdDiagnosisSearch(iCount).Visible = True
				Me.cmdDClear(iCount).Visible = True

				With Me.optDiagnosisInclude(iCount)
					.Visible = True
					.Checked = True
				End With
				With Me.optDiagnosisExclude(iCount)
					.Visible = True
					.Checked = False
				End With
				Me.chkDHad(iCount).Visible = True
				Me.cboDBeforeAfter(iCount).Visible = True
				Me.lblDYearMonthDay(iCount).Visible = True
				Me.cboDYear(iCount).Visible = True
				Me.cboDMonth(iCount).Visible = True
				Me.cboDDay(iCount).Visible = True
				Me.lblDDateFrom(iCount).Visible = False
				Me.lblDDateTo(iCount).Visible = False

				' The picture box is sized to end 10 units below the last row. With Top 150 and
				' Height 120, its Height becomes 280, which makes the new row fully visible.
				picSearch(Index).Height = Me.fraDiagnosisSearchCode(iCount).Top + Me.fraDiagnosisSearchCode(iCount).Height + 10
			Case 1
				If fraProcedureSearchCode.Count() - 1 < iCount Then

					fraProcedureSearchCode.Load(iCount)
					Me.cboProcedure.Load(iCount)
					Me.cboProcedure(iCount).Parent = fraProcedureSearchCode(iCount)
					Me.cmdProcedureSearch.Load(iCount)
					Me.cmdProcedureSearch(iCount).Parent = fraProcedureSearchCode(iCount)
					Me.cmdProcedureClear.Load(iCount)
					Me.cmdProcedureClear(iCount).Parent = fraProcedureSearchCode(iCount)
					Me.optPInclude.Load(iCount)
					Me.optPInclude(iCount).Parent = fraProcedureSearchCode(iCount)
					Me.optPExclude.Load(iCount)
					Me.optPExclude(iCount).Parent = fraProcedureSearchCode(iCount)
					Me.chkPHad.Load(iCount)
					Me.chkPHad(iCount).Parent = fraProcedureSearchCode(iCount)
					Me.cboPBeforeAfter.Load(iCount)
					Me.cboPBeforeAfter(iCount).Parent = fraProcedureSearchCode(iCount)
					Me.lblPYearMonthDay.Load(iCount)
					Me.lblPYearMonthDay(iCount).Parent = fraProcedureSearchCode(iCount)
					Me.cboPYear.Load(iCount)
					Me.cboPYear(iCount).Parent = fraProcedureSearchCode(iCount)
					Me.cboPMonth.Load(iCount)
					Me.cboPMonth(iCount).Parent = fraProcedureSearchCode(iCount)
					Me.cboPDay.Load(iCount)
					Me.cboPDay(iCount).Parent = fraProcedureSearchCode(iCount)
					Me.lblPSrvceDateFrom.Load(iCount)
					Me.lblPSrvceDateFrom(iCount).Parent = fraProcedureSearchCode(iCount)
					Me.lblPSrvceDateTo.Load(iCount)
					Me.lblPSrvceDateTo(iCount).Parent = fraProcedureSearchCode(iCount)
					Me.fraPANDOR.Load(iCount)
					Me.fraPANDOR(iCount).Parent = fraProcedureSearchCode(iCount)
					Me.optPAnd.Load(iCount)
					Me.optPAnd(iCount).Parent = fraPANDOR(iCount)
					Me.optPOr.Load(iCount)
					Me.optPOr(iCount).Parent = fraPANDOR(iCount)

					Me.LoadBeforeAfter(cboPBeforeAfter(iCount)) 'Load cbo Before|After
					Me.LoadYearMonthDay(cboPYear(iCount), cboPMonth(iCount), cboPDay(iCount)) 'Load Y|M|d
				End If

				Me.fraProcedureSearchCode(iCount).Top = Me.fraProcedureSearchCode(iCount - 1).Top + Me.fraProcedureSearchCode(iCount - 1).Height + 10
				Me.fraProcedureSearchCode(iCount).Left = Me.fraProcedureSearchCode(iCount - 1).Left
				Me.fraProcedureSearchCode(iCount).Text = "AND"
				Me.fraProcedureSearchCode(iCount).Visible = True

				Me.fraPANDOR(iCount).Visible = iCount > 0
				Me.optPAnd(iCount).Visible = iCount > 0
				Me.optPAnd(iCount).Checked = True
				Me.optPOr(iCount).Visible = iCount > 0
				Me.cboProcedure(iCount).Visible = True
				Me.cmdProcedureSearch(iCount).Visible = True
				Me.cmdProcedureClear(iCount).Visible = True
				With Me.optPInclude(iCount)
					.Visible = True
					.Checked = True
				End With
				With Me.optPExclude(iCount)
					.Checked = False
					.Visible = True
				End With
				Me.chkPHad(iCount).Visible = True
				Me.cboPBeforeAfter(iCount).Visible = True
				Me.lblPYearMonthDay(iCount).Visible = True
				Me.cboPYear(iCount).Visible = True
				Me.cboPMonth(iCount).Visible = True
				Me.cboPDay(iCount).Visible = True
				Me.lblPSrvceDateFrom(iCount).Visible = False
				Me.lblPSrvceDateTo(iCount).Visible = False

				picSearch(Index).Height = Me.fraProcedureSearchCode(iCount).Top + Me.fraProcedureSearchCode(iCount).Height + 10
			Case 2
				If fraMSearchCode.Count() - 1 < iCount Then

					fraMSearchCode.Load(iCount)
					Me.cboMedication.Load(iCount)
					Me.cboMedication(iCount).Parent = fraMSearchCode(iCount)
					Me.cmdMSearch.Load(iCount)
					Me.cmdMSearch(iCount).Parent = fraMSearchCode(iCount)
					Me.cmdMClear.Load(iCount)
					Me.cmdMClear(iCount).Parent = fraMSearchCode(iCount)
					Me.optMInclude.Load(iCount)
					Me.optMInclude(iCount).Parent = fraMSearchCode(iCount)
					Me.optMExclude.Load(iCount)
					Me.optMExclude(iCount).Parent = fraMSearchCode(iCount)
					Me.chkMHad.Load(iCount)
					Me.chkMHad(iCount).Parent = fraMSearchCode(iCount)
					Me.cboMBeforeAfter.Load(iCount)
					Me.cboMBeforeAfter(iCount).Parent = fraMSearchCode(iCount)
					Me.lblMYearMonthDay.Load(iCount)
					Me.lblMYearMonthDay(iCount).Parent = fraMSearchCode(iCount)
					Me.cboMYear.Load(iCount)
					Me.cboMYear(iCount).Parent = fraMSearchCode(iCount)
					Me.cboMMonth.Load(iCount)
					Me.cboMMonth(iCount).Parent = fraMSearchCode(iCount)
					Me.cboMDay.Load(iCount)
					Me.cboMDay(iCount).Parent = fraMSearchCode(iCount)
					Me.lblMDateFrom.Load(iCount)
					Me.lblMDateFrom(iCount).Parent = fraMSearchCode(iCount)
					Me.lblMDateTo.Load(iCount)
					Me.lblMDateTo(iCount).Parent = fraMSearchCode(iCount)
					Me.fraMANDOR.Load(iCount)
					Me.fraMANDOR(iCount).Parent = fraMSearchCode(iCount)
					Me.optMAnd.Load(iCount)
					Me.optMAnd(iCount).Parent = fraMANDOR(iCount)
					Me.optMOr.Load(iCount)
					Me.optMOr(iCount).Parent = fraMANDOR(iCount)

					Me.LoadBeforeAfter(cboMBeforeAfter(iCount)) 'Load cbo Before|After
					Me.LoadYearMonthDay(cboMYear(iCount), cboMMonth(iCount), cboMDay(iCount)) 'Load Y|M|d
				End If

				Me.fraMSearchCode(iCount).Top = Me.fraMSearchCode(iCount - 1).Top + Me.fraMSearchCode(iCount - 1).Height + 10
				Me.fraMSearchCode(iCount).Left = Me.fraMSearchCode(iCount - 1).Left
				Me.fraMSearchCode(iCount).Text = "AND"
				Me.fraMSearchCode(iCount).Visible = True

				Me.fraMANDOR(iCount).Visible = iCount > 0
				Me.optMAnd(iCount).Visible = iCount > 0
				Me.optMAnd(iCount).Checked = True
				Me.optMOr(iCount).Visible = iCount > 0
				Me.cboMedication(iCount).Visible = True
				Me.cmdMSearch(iCount).Visible = True
				Me.cmdMClear(iCount).Visible = True
				With Me.optMInclude(iCount)
					.Visible = True
					.Checked = True
				End With
				With Me.optMExclude(iCount)
					.Visible = True
					.Checked = False
				End With
				Me.chkMHad(iCount).Visible = True
				Me.cboMBeforeAfter(iCount).Visible = True
				Me.lblMYearMonthDay(iCount).Visible = True
				Me.cboMYear(iCount).Visible = True
				Me.cboMMonth(iCount).Visible = True
				Me.cboMDay(iCount).Visible = True
				Me.lblMDateFrom(iCount).Visible = False
				Me.lblMDateTo(iCount).Visible = False

				picSearch(Index).Height = Me.fraMSearchCode(iCount).Top + Me.fraMSearchCode(iCount).Height + 10
			Case 3
				If fraProbSearchCode.Count() - 1 < iCount Then

					fraProbSearchCode.Load(iCount)
					Me.cboProblems.Load(iCount)
					Me.cboProblems(iCount).Parent = fraProbSearchCode(iCount)
					Me.cmdProblemsSearch.Load(iCount)
					Me.cmdProblemsSearch(iCount).Parent = fraProbSearchCode(iCount)
					Me.cmdProbClear.Load(iCount)
					Me.cmdProbClear(iCount).Parent = fraProbSearchCode(iCount)
					Me.optProblemsInclude.Load(iCount)
					Me.optProblemsInclude(iCount).Parent = fraProbSearchCode(iCount)
					Me.optProblemsExclude.Load(iCount)
					Me.optProblemsExclude(iCount).Parent = fraProbSearchCode(iCount)
					Me.chkProbHad.Load(iCount)
					Me.chkProbHad(iCount).Parent = fraProbSearchCode(iCount)
					Me.cboProbBeforeAfter.Load(iCount)
					Me.cboProbBeforeAfter(iCount).Parent = fraProbSearchCode(iCount)
					Me.lblProbYearMonthDay.Load(iCount)
					Me.lblProbYearMonthDay(iCount).Parent = fraProbSearchCode(iCount)
					Me.cboProbYear.Load(iCount)
					Me.cboProbYear(iCount).Parent = fraProbSearchCode(iCount)
					Me.cboProbMonth.Load(iCount)
					Me.cboProbMonth(iCount).Parent = fraProbSearchCode(iCount)
					Me.cboProbDay.Load(iCount)
					Me.cboProbDay(iCount).Parent = fraProbSearchCode(iCount)
					Me.lblProbDateFrom.Load(iCount)
					Me.lblProbDateFrom(iCount).Parent = fraProbSearchCode(iCount)
					Me.lblProbDateTo.Load(iCount)
					Me.lblProbDateTo(iCount).Parent = fraProbSearchCode(iCount)
					Me.fraProbANDOR.Load(iCount)
					Me.fraProbANDOR(iCount).Parent = fraProbSearchCode(iCount)
					Me.optProbAnd.Load(iCount)
					Me.optProbAnd(iCount).Parent = fraProbANDOR(iCount)
					Me.optProbOr.Load(iCount)
					Me.optProbOr(iCount).Parent = fraProbANDOR(iCount)

					Me.LoadBeforeAfter(cboProbBeforeAfter(iCount)) 'Load cbo Before|After
					Me.LoadYearMonthDay(cboProbYear(iCount), cboProbMonth(iCount), cboProbDay(iCount)) 'Load Y|M|d
				End If

				Me.fraProbSearchCode(iCount).Top = Me.fraProbSearchCode(iCount - 1).Top + Me.fraProbSearchCode(iCount - 1).Height + 10
				Me.fraProbSearchCode(iCount).Left = Me.fraProbSearchCode(iCount - 1).Left
				Me.fraProbSearchCode(iCount).Text = "AND"
				Me.fraProbSearchCode(iCount).Visible = True

				Me.fraProbANDOR(iCount).Visible = iCount > 0
				Me.optProbAnd(iCount).Visible = iCount > 0
				Me.optProbAnd(iCount).Checked = True
				Me.optProbOr(iCount).Visible = iCount > 0
				Me.cboProblems(iCount).Visible = True
				Me.cmdProblemsSearch(iCount).Visible = True
				Me.cmdProbClear(iCount).Visible = True
				With Me.optProblemsInclude(iCount)
					.Visible = True
					.Checked = True
				End With
				With Me.optProblemsExclude(iCount)
					.Visible = True
					.Checked = False
				End With
				Me.chkProbHad(iCount).Visible = True
				Me.cboProbBeforeAfter(iCount).Visible = True
				Me.lblProbYearMonthDay(iCount).Visible = True
				Me.cboProbYear(iCount).Visible = True
				Me.cboProbMonth(iCount).Visible = True
				Me.cboProbDay(iCount).Visible = True
				Me.lblProbDateFrom(iCount).Visible = False
				Me.lblProbDateTo(iCount).Visible = False

				' The problems group sizes picProbSearch, not picSearch(Index) as the other three
				' cases do.
				Me.picProbSearch.Height = Me.fraProbSearchCode(iCount).Top + Me.fraProbSearchCode(iCount).Height + 10
		End Select

	End Sub

	''' <summary>
	''' The items are inserted at fixed positions: 0 blank, 1 "After", 2 "Before" and, when
	''' blnBetween is True, 3 "Between". Any items already in the combo are pushed after them. Every
	''' caller in this code uses the default True.
	''' </summary>
	Private Sub LoadBeforeAfter(ByRef cboBA As System.Windows.Forms.ComboBox, Optional ByVal blnBetween As Boolean = True)
		With cboBA
			.Items.Insert(0, "")
			.Items.Insert(1, "After")
			.Items.Insert(2, "Before")
			If blnBetween Then .Items.Insert(3, "Between")
		End With
	End Sub

#End Region
	
#Region "cmdSearch - Dynamic Controls"	
	''' <summary>
	''' Opens the medication search dialog for one selected-SQL entry of the "Medication" tab and
	''' stores the SQL and RestoreSQL tokens taken from the resulting XML back into that entry.
	''' </summary>
	Private Sub SearchItemsSelectedMedication(ByRef Index As Short)
		On Error GoTo ErrHandler
		Dim frmSrch As GalraNo.Shared.CmnDlgs.NGSearchDialogs = New GalraNo.Shared.CmnDlgs.NGSearchDialogs

		Dim strSql As String
		Dim strXML As String
		
		strXML = String.Empty
		strSql = String.Empty

		frmSrch.Init(gcTopReport.ReportDB.DBClient)

		' The dialog is put in SEARCH return mode before it is shown.
		frmSrch.SearchMedications.SearchReturnMode = SEARCH

		Dim SelectedSQL As ZALRONIXSelectedSQL = gcReport.Tabs("Medication").SelectedSQLs(Index)

		' SQL and XML are cleared first, so if nothing comes back from the dialog, the entry keeps
		' no stale SQL.
		SelectedSQL.SQL = String.Empty
		SelectedSQL.XML = String.Empty

		If SelectedSQL.RestoreSQL.Length > 0 Then
			' A stored RestoreSQL may already be wrapped in RestoreSQL tags. The inner token is
			' taken when present, and the raw text is used otherwise. Either way it is re-wrapped
			' in exactly one pair of tags below.
			strSql = mobjUtility.ExtractXMLToken(SelectedSQL.RestoreSQL, "RestoreSQL", False)
		
			If strSql.Length = 0 Then
				strSql = SelectedSQL.RestoreSQL	
			End If

			strSql = "<RestoreSQL>" + strSql + "</RestoreSQL>"

			' The entry's IncludeGeneric flag is passed to the dialog and read back afterwards, so
			' the user's choice in the dialog is kept on the entry.
			frmSrch.SearchMedications.UseGenerics = SelectedSQL.IncludeGeneric
			frmSrch.SearchMedications.Show(strSql)	
			SelectedSQL.IncludeGeneric = frmSrch.SearchMedications.UseGenerics
			' The string that was passed to Show is then treated as the XML result, and it is
			' parsed below.
			SelectedSQL.XML = strSql
			strXML = SelectedSQL.XML
		Else

			' XML was cleared above, so in this branch the dialog is shown with an empty string,
			' and an empty strXML skips the parsing below.
			strXML = SelectedSQL.XML
			frmSrch.SearchMedications.Show(strXML)

		End If
		If strXML.Length > 0 Then
			' Newlines are removed before the SQL and RestoreSQL tokens are extracted.
			strXML = Replace(strXML, vbNewLine, "")
	
			SelectedSQL.SQL = mobjUtility.ExtractXMLToken(strXML, "SQL", False)
			' RestoreSQL is saved so the next call for this entry can reopen the dialog with the
			' same search.
			SelectedSQL.RestoreSQL = mobjUtility.ExtractXMLToken(strXML, "RestoreSQL", False)
			
		End If
		SelectedSQL = Nothing
		
ErrHandler_Exit:
		frmSrch = Nothing
		Return
' On any error, the source is tagged, and the error is shown and logged before resuming at the
' exit label, where the dialog reference is released.
ErrHandler:
		Err.Source = "frmReportFilter.SearchItemsSelectedMedication"
		DisplayError(Err)
		WriteErrorLog(Err, "")
		Resume ErrHandler_Exit
	End Sub
#End Region
	
#Region "Methods"
	''' <summary>
	''' Rebuilds lstReportFields and re-checks the templates and fields recorded in gcReport. With
	''' no templates, it matches selected tables by name. Otherwise, it matches templates by name
	''' and fields by template id as well.
	''' </summary>
	Private Sub GetDataFromGlobalReportTemplate()

		On Error GoTo ErrHandler

		Dim strTemp As String
		Dim strTableField As String
		Dim strTable As String
		Dim strField As String
		Dim strChange As String
		Dim strExtra As String

		Dim objTable As ZALRONIXTable
		Dim objColumn As ZALRONIXColumn
		Dim lstran As ListViewItem
		Dim objListItem As ListViewItem

		strField = ""
		strChange = ""
		strTableField = ""
		strTable = ""
		strExtra = ""
		strTemp = ""

		'Get field information, set column to be checked
		Me.lstReportFields.Items.Clear()

		If gcReport.Templates.Count = 0 Then

			For Each objTable In gcReport.Tables
				If objTable.Selected Then
					' The last character of the table name is dropped before it is compared with
					' template captions. For example, a table named "Items" is compared as "Item".
					strTemp = Mid(objTable.TableName, 1, (Len(objTable.TableName) - 1 ))

					For Each lstran In Me.lstTemplate.Items
						' Names are compared case-insensitively, and each matching template row is
						' checked before its fields are loaded.
						If lstran.Text.ToUpper() = strTemp.ToUpper() Then
							lstran.Checked = True
							' LoadTableFields runs before lstReportFields is scanned, so any items
							' it adds are included in the matching.
							Call LoadTableFields(lstran)
							For Each objColumn In objTable.Columns
								If objColumn.CheckedTemplateColumn Then
									For Each objListItem In lstReportFields.Items
										strTableField = objListItem.Name
										' Each field item's Name is parsed into change, table,
										' field and extra parts. The table and field parts are
										' compared with the column, ignoring case.
										mobjUtility.ParseString(strTableField, strChange, strTable, strField, strExtra, "")
										If strTable.ToUpper() = objColumn.TableName.ToUpper() And strField.ToUpper() = objColumn.ColumnName.ToUpper() Then
											objListItem.Checked = True
										End If
									Next 'objListItem
								End If
							Next 'objColumn
						End If
					Next 'lstran
				End If
			Next 'objTable
		Else
			For Each objReportTemplate As ZALRONIXTemplate In gcReport.Templates
				For Each lstran In Me.lstTemplate.Items
					If lstran.Text.ToUpper() = objReportTemplate.TemplateName.ToUpper() Then
						lstran.Checked = True
						Call LoadTableFields(lstran)

						For Each objTable In objReportTemplate.Tables
							For Each objColumn In objTable.Columns
								If objColumn.CheckedTemplateColumn Then
									For Each objListItem In lstReportFields.Items
										strTableField = objListItem.Name
										mobjUtility.ParseString(strTableField, strChange, strTable, strField, strExtra, "")
										' Here the change part must also equal the template id.
										' CLng raises an error when that part is not numeric, and
										' the handler then stops all remaining matching.
										If strTable.ToUpper() = objColumn.TableName.ToUpper() And strField.ToUpper() = objColumn.ColumnName.ToUpper() And objReportTemplate.TemplateId = CLng(strChange) Then
											objListItem.Checked = True
										End If
									Next 'objListItem
								End If
							Next 'objColumn
						Next 'objTable
					End If
				Next 'lstran
			Next
		End If
ErrHandler_Exit:
		Exit Sub

ErrHandler:
		Err.Source = "frmReportFilter.GetDataFromGlobalReportTemplate"
		DisplayError(Err)
		WriteErrorLog(Err, "")
		Resume ErrHandler_Exit
	End Sub

	''' <summary>
	''' Unloads the added rows of the diagnosis, procedure and medication groups and keeps row 0 of
	''' each. The problems group is not touched here.
	''' </summary>
	Private Sub UnloadSearchControls()

		On Error GoTo ErrHandler

		Dim iCount As Short

		' The loops run from the highest index downward. For example, Count 3 calls
		' UnloadSelectedSearch for rows 2 and then 1.
		For iCount = fraDiagnosisSearchCode.Count() - 1 To 1 Step -1
			Me.UnloadSelectedSearch(iCount, 0)

		Next
		For iCount = fraProcedureSearchCode.Count() - 1 To 1 Step -1
			Me.UnloadSelectedSearch(iCount, 1)
		Next
		For iCount = fraMSearchCode.Count() - 1 To 1 Step -1
			Me.UnloadSelectedSearch(iCount, 2)
		Next
		Exit Sub

' This handler has no Resume, so after the error is shown and logged the sub ends, and any groups
' not yet visited are left loaded.
ErrHandler:
		Err.Source = "frmReportFilter.UnloadSearchControls"
		DisplayError(Err)
		WriteErrorLog(Err, "")
	End Sub
#End Region
	
#Region "Date Controls"
	''' <summary>
	''' Fills the three combos with numbers as text: 0 to 10 (11 items), 0 to 12 (13 items) and 0 to
	''' 31 (32 items). Each combo is then set to its first item, "0". The items are added, not
	''' inserted, so the combos are expected to start out empty.
	''' </summary>
	Private Sub LoadYearMonthDay(ByRef objYear As System.Windows.Forms.ComboBox, ByRef objMonth As System.Windows.Forms.ComboBox, ByRef objDay As System.Windows.Forms.ComboBox)
		Dim iCount As Short

		For iCount = 0 To 10 'From 0 to 10
			objYear.Items.Add((CStr((iCount))))
		Next 

		For iCount = 0 To 12 'From 0 to 12
			objMonth.Items.Add((CStr((iCount))))
		Next 

		For iCount = 0 To 31 'From 0 to 31
			objDay.Items.Add((CStr((iCount))))
		Next 

		objYear.SelectedIndex = 0
		objMonth.SelectedIndex = 0
		objDay.SelectedIndex = 0

	End Sub

	Private Sub LoadDateCombo(ByRef objComboBox As System.Windows.Forms.ComboBox)

		'Add items to the date combo box
		objComboBox.Items.Add("<none>")
		objComboBox.Items.Add("Between")

	End Sub

#End Region
	
#Region "Template Search"
	''' <summary>
	''' Finds the first template whose caption starts with strSearch, ignoring case. It clears the
	''' highlight on every item, brings the match into view, selects it, and marks it bold and blue.
	''' If no item matches, the earlier highlight stays.
	''' </summary>
	Private Sub SearchList(ByRef strSearch As String)
		Dim iCount As Short
		Dim iListCount As Short
		' In VB string comparison, an empty string equals vbNullString, so both empty and Nothing
		' input end the search here.
		If strSearch = vbNullString Then Exit Sub

		For iCount = 0 To Me.lstTemplate.Items.Count - 1
			' Mid takes as many characters as the search text. For example, searching "pat"
			' compares the first three letters of each caption, while a caption shorter than the
			' search text is compared whole and so matches only if it is equal.
			If LCase(Mid(lstTemplate.Items(iCount).Text, 1, Len(strSearch))) = LCase(strSearch) Then
				For iListCount = 0 To Me.lstTemplate.Items.Count - 1
					lstTemplate.Items(iListCount).Font = VB6.FontChangeBold(lstTemplate.Items(iListCount).Font, False)
					lstTemplate.Items(iListCount).ForeColor = System.Drawing.Color.Black
				Next iListCount
				' The reset runs before the match is marked, so at most one item stays bold and
				' blue.
				ListView_SetTopIndex(Me.lstTemplate, iCount)
				lstTemplate.Items(iCount).Selected = True
				lstTemplate.Items(iCount).Font = VB6.FontChangeBold(Me.lstTemplate.Items(iCount).Font, True)
				lstTemplate.Items(iCount).ForeColor = System.Drawing.Color.Blue
				Exit For
			End If
		Next iCount
	End Sub

	''' <summary>
	''' Returns the index of the first selected template item, or -1 when no item is selected.
	''' </summary>
	Private Function CheckItem() As Short
		Dim iCount As Short
		CheckItem = -1
		For iCount = 0 To Me.lstTemplate.Items.Count - 1
			If lstTemplate.Items(iCount).Selected = True Then
				CheckItem = iCount
				Exit For
			End If
		Next iCount
	End Function
#End Region

End Class
