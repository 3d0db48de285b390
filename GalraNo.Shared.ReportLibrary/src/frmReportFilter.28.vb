Imports GalraNo.[Shared].ReportLibrary
Imports System.Windows.Forms
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.UI

Partial Friend Class frmReportFilter
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

	'Diagnosis field
	'Provider referral field

    Private Sub UnCheckNodes(ByVal objNode As TreeNode)
        Dim strNodeValue As String
        strNodeValue = String.Empty

        objNode.Checked = False

        For Each objNode In objNode.Nodes
            UnCheckNodes(objNode)
        Next objNode
    End Sub

    Private Function EMRFormatSQLWhereExp(ByVal sData As String, ByVal yExp As ReportFilter, ByVal yType As ReportFilterType, ByVal sColumn As String, ByVal eSQL_ANDOR As MITAREXReportColumns.SQL_ANDOR, ByVal intElementNumber As Integer) As String
        Dim sDate1, sDate2, strSQL As String
        Dim objUtility As Utility

        'Initialize variables here
        sDate1 = String.Empty
        sDate2 = String.Empty
        strSQL = String.Empty
        objUtility = New Utility
        EMRFormatSQLWhereExp = String.Empty

        Select Case yType
            Case ReportFilterType.mmReportDateType
                Select Case yExp
                    Case ReportFilter.mmReportEqual
                        strSQL = strSQL & sColumn & " = "
                    Case ReportFilter.mmReportNotEqual
                        strSQL = strSQL & sColumn & " <> "
                    Case ReportFilter.mmReportGreater
                        strSQL = strSQL & sColumn & " > "
                    Case ReportFilter.mmReportLess
                        strSQL = strSQL & sColumn & " < "
                    Case ReportFilter.mmReportGreaterAndEqual
                        strSQL = strSQL & sColumn & " >= "
                    Case ReportFilter.mmReportLessAndEqual
                        strSQL = strSQL & sColumn & " <= "
                    Case ReportFilter.mmReportBetween
                        mobjUtility.ParseDate(sData, sDate1, sDate2)
                        strSQL = strSQL & sColumn & " >= '" & Replace(sDate1, "'", "''") & "' AND " & sColumn & " <= '" & Replace(sDate2, "'", "''") & "'"
                    Case Else
                        Exit Function
                End Select

            Case ReportFilterType.mmReportCharType, ReportFilterType.Memo, ReportFilterType.ComboBox
                Select Case yExp
                    Case ReportFilter.mmReportEqual
                        strSQL = strSQL & sColumn & " = "
                    Case ReportFilter.mmReportNotEqual
                        strSQL = strSQL & sColumn & " <> "
                    Case ReportFilter.mmReportGreater
                        strSQL = strSQL & sColumn & " > "
                    Case ReportFilter.mmReportLess
                        strSQL = strSQL & sColumn & " < "
                    Case ReportFilter.mmReportLike, ReportFilter.NotLike
                        strSQL = strSQL & sColumn & " Like "
                    Case ReportFilter.mmReportGreaterAndEqual
                        strSQL = strSQL & sColumn & " >= "
                    Case ReportFilter.mmReportLessAndEqual
                        strSQL = strSQL & sColumn & " <= "
                    Case ReportFilter.mmReportBetween
                        mobjUtility.ParseDate(sData, sDate1, sDate2)
                        strSQL = strSQL & sColumn & " >= '" & Replace(sDate1, "'", "''") & "' AND " & sColumn & " <= '" & Replace(sDate2, "'", "''") & "'"
                    Case ReportFilter.mmReportIN
                        strSQL &= sColumn & " IN (" & mobjUtility.ParseIN(sData, CByte(yType)) & ")"
                    Case ReportFilter.mmReportNotIN
                        strSQL &= sColumn & " Not IN (" & mobjUtility.ParseIN(sData, CByte(yType)) & ")"
                    Case Else
                        Exit Function
                End Select

            Case ReportFilterType.mmReportNumericType, ReportFilterType.Sequence, ReportFilterType.ComputedNumeric

                Select Case yExp
                    Case ReportFilter.mmReportEqual
                        strSQL = strSQL & sColumn & " = "
                    Case ReportFilter.mmReportNotEqual
                        strSQL = strSQL & sColumn & " <> "
                    Case ReportFilter.mmReportGreater
                        strSQL = strSQL & sColumn & " > "
                    Case ReportFilter.mmReportLess
                        strSQL = strSQL & sColumn & " < "
                    Case ReportFilter.mmReportGreaterAndEqual
                        strSQL = strSQL & sColumn & " >= "
                    Case ReportFilter.mmReportLessAndEqual
                        strSQL = strSQL & sColumn & " <= "
                    Case ReportFilter.mmReportIN
                        strSQL &= sColumn & " IN (" & mobjUtility.ParseIN(sData, CByte(yType)) & ")"
                    Case ReportFilter.mmReportNotIN
                        strSQL &= sColumn & " Not IN (" & mobjUtility.ParseIN(sData, CByte(yType)) & ")"
                    Case Else
                        Exit Function
                End Select

            Case Else
                Exit Function
        End Select

        If (yExp <> ReportFilter.mmReportBetween) And (yExp <> ReportFilter.mmReportIN) And (yExp <> ReportFilter.mmReportNotIN) Then
            Select Case yType
                Case ReportFilterType.mmReportCharType, ReportFilterType.Memo, ReportFilterType.ComboBox, ReportFilterType.mmReportDateType
                    If UCase(Strings.Right(Trim(strSQL), 4)) = "LIKE" And yExp = ReportFilter.mmReportLike Then
                        strSQL = strSQL & "'" & Replace(sData, "'", "''") & "%' "
                    ElseIf UCase(Strings.Right(Trim(strSQL), 4)) = "LIKE" And yExp = ReportFilter.NotLike Then
                        strSQL = strSQL & "'%" & Replace(sData, "'", "''") & "%' "
                    Else
                        strSQL = strSQL & "'" & Replace(sData, "'", "''") & "' "

                    End If

                Case ReportFilterType.mmReportNumericType, ReportFilterType.Sequence, ReportFilterType.ComputedNumeric
                    If Len(sData) > 0 Then strSQL = strSQL & sData & " "
                Case Else
                    Exit Function
            End Select
        End If

        EMRFormatSQLWhereExp = strSQL
    End Function

	Private Sub cmdResultSQLWhere_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdResultSQLWhere.Click
		Dim fSQLWhere As New frmSQLWhere

        msResultWhere = GetWhereSQL()
        fSQLWhere.txtWhere.Text = msResultWhere
		fSQLWhere.ShowDialog(Me)
		fSQLWhere.Dispose()
		fSQLWhere = Nothing
    End Sub

    Private Sub cmdMDiagnosisSearch_Click(sender As Object, e As EventArgs) Handles cmdMDiagnosisSearch.Click
        SearchColumnXML( _
            gcReport.Tabs("Medication").Columns("diagnosis_code"), _
            msMedDiagnosisXML, msMedDiagnosisSQL, msMedDiagnosisRestoreSQL, ColumnSearch.MedicationDiagnosis)
        LoadSearchCombo(True, cboMDiagnosis, msMedDiagnosisSQL, DATA, True)
    End Sub

	Private Sub trvLogicalGroupMembers_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles trvLogicalGroupMembers.NodeMouseClick
		Dim objNode As TreeNode
		If e.Node.Parent Is Nothing Then
			For Each objNode In e.Node.Nodes
				objNode.Checked = e.Node.Checked
			Next objNode
		Else
			If e.Node.Checked = False Then e.Node.Parent.Checked = False
		End If
	End Sub
	Private Sub trvLogicalGroupMembers_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles trvLogicalGroupMembers.NodeMouseDoubleClick
        With e.Node
            If .Text Is Nothing Then
                Exit Sub
            ElseIf .Text.Contains("Diagnosis") Then
                tabFilter.CurrTab = 5
                If .Text.Contains("Search") Then tabDiagnosisTab.CurrTab = 0
                If .Text.Contains("Filter") Then tabDiagnosisTab.CurrTab = 1
            ElseIf .Text.Contains("Procedure") Then
                tabFilter.CurrTab = 6
                If .Text.Contains("Search") Then tabProcedureTab.CurrTab = 0
                If .Text.Contains("Filter") Then tabProcedureTab.CurrTab = 1
            ElseIf .Text.Contains("Medication") Then
                tabFilter.CurrTab = 8
                If .Text.Contains("Search") Then tabMedicationsTab.CurrTab = 0
                If .Text.Contains("Filter") Then tabMedicationsTab.CurrTab = 1
            ElseIf .Text.Contains("Providers") Then
                tabFilter.CurrTab = 10
            ElseIf .Text.Contains("Allergy") Then
                tabFilter.CurrTab = 7
            ElseIf .Text.Contains("Laboratory") Then
                tabFilter.CurrTab = 9
            ElseIf .Text.Contains("Patients") Then
                tabFilter.CurrTab = 1
            ElseIf .Text.Contains("Template") Then
                tabFilter.CurrTab = 11
            End If
        End With
	End Sub

	Private Sub cmdClearLogicalGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearLogicalGroup.Click
		msResultWhere = String.Empty
		gcReport.Where = String.Empty
		dgrdSingleGroup.Rows.Clear()
	End Sub

	Private Sub ClearLogicalGroup()
		gcReport.LogicalGroups.Clear()
		dgrdSingleGroup.Rows.Clear()
		gcReport.Where = String.Empty
	End Sub

	Private Sub cmdPSearchProviderReffering_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPSearchProviderReffering.Click
		SearchColumnXML(gcReport.Tabs("Procedure").Columns("referring_provider_name"), msPProviderReferralXML, msPProviderReferralSql, msPProviderReferralRestoreSQL, ColumnSearch.ProviderSearch)
		LoadSearchCombo(True, cboPProviderReferral, msPProviderReferralSql, DESCRIPTION, True)
	End Sub

	Private Sub cmdMDiagnosisClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMDiagnosisClear.Click
		ClearMedicationDiagnosis()
	End Sub

	Private Sub PopulateLabTestStatus()
		'Purpose: To load the Lab Test Status combo box
		Dim sSQL As String
		Dim intCounter As Short
		Dim sCurrentStatus As String
		Dim objRDR As GalraNo.Data.SmartDataReader

		On Error GoTo LateBindingErrorHandler

		intCounter = 0
		sCurrentStatus = "<none>"
		cboLTestStatus.Items.Clear()
		cboLTestStatus.Items.Insert(intCounter, sCurrentStatus)

		If gcReport.Tabs("Laboratory").OrderTypeSelect = ZALRONIXTab.OrderType.Immunization Then
		    sSQL = "SELECT DISTINCT ngn_status From imm_nor "
            sSQL &= " WHERE ngn_status is not NULL AND ngn_status <> ''  "
            sSQL &= " ORDER BY ngn_status"
        Else
            sSQL = "SELECT DISTINCT test_status From lab_nor "
            sSQL &= " WHERE test_status is not NULL AND test_status <> '' "
            sSQL &= " ORDER BY test_status"
        End If

        objRDR = New GalraNo.Data.SmartDataReader(sSQL, gcTopReport.ReportDB.DBClient)
		Using (objRDR)
			Do While objRDR.Read
				intCounter = intCounter + 1
                If gcReport.Tabs("Laboratory").OrderTypeSelect = ZALRONIXTab.OrderType.Immunization Then
                    cboLTestStatus.Items.Insert(intCounter, CStr(objRDR("ngn_status").ToString))
                Else
                    cboLTestStatus.Items.Insert(intCounter, CStr(objRDR("test_status").ToString))
                End If
            Loop
		End Using
		cboLTestStatus.SelectedIndex = 0
PopulateLabTestStatusExit:
		Exit Sub
		'Error handling
LateBindingErrorHandler:
		Err.Source = "frmReportFilter.PopulateLabTestStatus"
		Call WriteErrorLog(Err, "")
		Resume PopulateLabTestStatusExit

	End Sub
    Private Sub PopulateVaccineStatus()
        'Purpose: To load the Vaccine Status combo box
        Dim sSQL As String
        Dim intCounter As Short
        Dim sCurrentStatus As String
        Dim objRDR As GalraNo.Data.SmartDataReader

        On Error GoTo LateBindingErrorHandler

        intCounter = 0
        sCurrentStatus = "<none>"
        cboLVaccineStatus.Items.Clear()
        cboLVaccineStatus.Items.Insert(intCounter, sCurrentStatus)

            sSQL = "SELECT DISTINCT vaccine_status From imm_order_vaccines "
            sSQL &= " WHERE vaccine_status is not NULL AND vaccine_status <> ''  "
            sSQL &= " ORDER BY vaccine_status"
        
        objRDR = New GalraNo.Data.SmartDataReader(sSQL, gcTopReport.ReportDB.DBClient)
        Using (objRDR)
            Do While objRDR.Read
                intCounter = intCounter + 1
                cboLVaccineStatus.Items.Insert(intCounter, CStr(objRDR("vaccine_status").ToString))
            Loop
        End Using
        cboLVaccineStatus.SelectedIndex = 0
PopulateVaccineStatusExit:
        Exit Sub
        'Error handling
LateBindingErrorHandler:
        Err.Source = "frmReportFilter.PopulateVaccineStatus"
        Call WriteErrorLog(Err, "")
        Resume PopulateVaccineStatusExit

    End Sub
	Private Sub cboLIncludeExclude_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLIncludeExclude.TextChanged
		If cboLIncludeExclude.SelectedIndex = 0 Then
			cboLTestStatus.SelectedIndex = 0
		End If
	End Sub
	Private Sub chkLIncludeOrderNoResults_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLIncludeOrderNoResults.CheckStateChanged
		If IsInitializing Then Exit Sub
		'Force these to be unchecked
		If chkLIncludeOrderNoResults.CheckState = System.Windows.Forms.CheckState.Checked Then
			chkLShowResult.CheckState = System.Windows.Forms.CheckState.Unchecked
            chkMostRecentRecord(4).CheckState = System.Windows.Forms.CheckState.Unchecked
            chkLTestNoResult.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
	End Sub

	Private Sub cmdAddSqlInItemD_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddSqlInItemD.Click
		Dim Index As Short = cmdAddSqlInItemD.GetIndex(eventSender)
		Dim Frm As New frmSqlSearchItems
		With Frm
			.RptFilterType = ReportFilterType.ComputedNumeric
			.ResultString = txtCustomDecimal(Index).Text
			Frm.ShowDialog(Me)
			txtCustomDecimal(Index).Text = .ResultString
		End With
	End Sub

	Private Sub PopulateProcedureList(ByVal rdr As System.Data.Odbc.OdbcDataReader)

		cboSPList.Items.Clear()
		Do While rdr.Read
			cboSPList.Items.Add(rdr.Item(0))
		Loop

	End Sub
	Private Sub LoadSPParameters(ByVal SPName As String, ByVal eConnectionType As ADOData.ConnectionType)
        Dim objADO As ADOData
        Dim objDataTable As DataTable
        Dim objDataRow As DataRow
        Dim strColumn As String

        Try

            If SPName Is Nothing OrElse SPName = String.Empty Then Exit Sub

            objADO = New ADOData(gsADOConnString, eConnectionType)

            objDataTable = objADO.GetProcedureSchema(SPName)
            strColumn = String.Empty
            dgrdSPParameters.Rows.Clear()
            For Each objDataRow In objDataTable.Rows
                If eConnectionType = ADOData.ConnectionType.ODBCType Then
                    If objDataRow("COLUMN_NAME") <> "@RETURN_VALUE" Then
                        strColumn = objDataRow("COLUMN_NAME") & "." & objDataRow("TYPE_NAME") & "." & objDataRow("COLUMN_SIZE")
                        PopulateSPGrid(dgrdSPParameters, strColumn, SPColumnParameter.SPParameter)
                    End If

                ElseIf eConnectionType = ADOData.ConnectionType.SQLClientType Then
                    strColumn = objDataRow("PARAMETER_NAME") & "." & objDataRow("DATA_TYPE") & "." & objDataRow("CHARACTER_MAXIMUM_LENGTH")
                    PopulateSPGrid(dgrdSPParameters, strColumn, SPColumnParameter.SPParameter)

                End If

            Next objDataRow

            objDataTable = Nothing


            objDataTable = objADO.GetProcedureColumnSchema(SPName)
            dgrdSPColumns.Rows.Clear()
            gcTopReport.SPReportPersonID = False
            For Each objDataRow In objDataTable.Rows
                If eConnectionType = ADOData.ConnectionType.ODBCType Then
                    strColumn = objDataRow("ColumnName").ToString() & "." & objDataRow("DataType").ToString() & "." & objDataRow("ColumnSize").ToString()

                ElseIf eConnectionType = ADOData.ConnectionType.SQLClientType Then
                    strColumn = objDataRow("ColumnName").ToString() & "." & objDataRow("DataTypeName").ToString() & "." & objDataRow("ColumnSize").ToString()

                End If

                If objDataRow("ColumnName").ToString() = "person_id" Then
                    gcTopReport.SPReportPersonID = True
                End If

                PopulateSPGrid(dgrdSPColumns, strColumn, SPColumnParameter.SPColumn)
                gcReport.Tabs("StorProc").TabDirty = True
            Next objDataRow

            chkSPHeader.Checked = True
            CheckUncheckSPColumns(chkSPHeader.Checked)

        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, Me.Name & ".LoadSPParameters", _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

	Private Function PopulateSPGrid(ByRef objGrid As DataGridView, ByVal sSPColumn As String, ByVal eColumnParameter As SPColumnParameter) As Boolean
		Const TableName As String = "tblColumns"

        Dim objRow As New DataGridViewRow
        Dim objComboCell As Windows.Forms.DataGridViewComboBoxCell
        Dim objTextBoxCell As New DataGridViewTextBoxCell
        Dim objTextCell As DataGridViewTextBoxCell
        Dim objCheckCell As New DataGridViewCheckBoxCell
        Dim strColumnName As String
        Dim strColumnType As String
        Dim strColumnSize As String
        Dim bIsColumnCalculated As Boolean
        PopulateSPGrid = False
        strColumnName = String.Empty
        strColumnType = String.Empty
        strColumnSize = String.Empty

		mobjUtility.ParseStringSP(sSPColumn, strColumnName, strColumnType, strColumnSize, bIsColumnCalculated)

		objComboCell = New DataGridViewComboBoxCell

		objRow.Cells.Add(objTextBoxCell)
		objTextBoxCell.ReadOnly = True
		objRow.Cells(0).Value = strColumnName
		objRow.Cells(0).Tag = sSPColumn

        LoadComparisonFilterCombo(objComboCell, mobjUtility.SelectFieldType(strColumnType), eColumnParameter)

        objComboCell.Value = objComboCell.Items.Item(0)
		objComboCell.ReadOnly = False
		objRow.Cells.Add(objComboCell)

		If eColumnParameter = SPColumnParameter.SPColumn Then
			objTextCell = New DataGridViewTextBoxCell
			objRow.Cells.Add(objTextCell)
			objRow.Cells.Add(objCheckCell)
		End If

		objGrid.Rows.Add(objRow)

	End Function

	Private Sub CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgrdSPColumns.CellValueChanged
		If e.ColumnIndex = 1 Then
			If "<none>" = dgrdSPColumns.Rows(e.RowIndex).Cells(1).Value.ToString Then dgrdSPColumns.Rows(e.RowIndex).Cells(2).Value = ""
		End If

	End Sub

	Private Sub VisitedSPTab(ByVal blnOK As Boolean)

		If optReportType(0).Checked = True Then
			gcTopReport.Reports.ReportType = ZALRONIXReports.GlobalReportType.Detail
		ElseIf optReportType(1).Checked = True Then
			gcTopReport.Reports.ReportType = ZALRONIXReports.GlobalReportType.Summary
		End If

		SetDataToGlobalReportStorProc()

        If (Not blnOK) AndAlso Not String.IsNullOrEmpty(msSPName) AndAlso (msSPName = cboSPList.Text) Then
            Exit Sub
        Else

            SetupPatientAll(True)
            CopyColumns(gacColumns, macColumns)
            CopyColumns(gacColumns, macReorderedColumns)
            MMProcessFilterChoices()
            gcReport.SetColumns(gacColumns)

            If (Not chkSPStoredProc.Checked And Not chkSPView.Checked) Then ClearSPTab(True)
            MMSetupAvailColumnList()
            MMSetupSortOrderList()
            gcTopReport.SPReport = gcReport.Tabs("StorProc").Dirty
        End If

    End Sub

End Class
