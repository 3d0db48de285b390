' Works the report-filter form's template, payer, location and logical-group panels, moving data
' between the shared gcReport object and the form's list views, combos, tree and grid.
' SelectedItemsOnly rebuilds the template and report-field lists from the selected templates. The
' Unselect routines prune gcReport when the user removes a template or field. Payer state is
' copied both ways by the Get/Set pair, with the form's ms* strings as the buffer. Logical groups
' flow from the tabs into trvLogicalGroupMembers, from checked nodes into dgrdSingleGroup, and
' from the grid back into gcReport.Where and gcReport.LogicalGroups through GetWhereSQL.
#Region " Imports "

Imports GalraNo.Epm.Components.Reports.Misc
Imports System.Linq
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

#End Region

Partial Friend Class frmReportFilter
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
	
#Region " Form Methods "

	''' <summary>
	''' Rebuilds lstTemplate so it holds only templates whose Selected flag is set, all checked, and
	''' lists every checked column of those templates in lstReportFields. Errors are shown to the
	''' user and logged, then the routine exits.
	''' </summary>
	Private Sub SelectedItemsOnly()
		On Error GoTo ErrHandler
		Dim lFieldIndex As Short
		Dim lColID As Short
		Dim lTemplateID As Short
		Dim lTableID As Short
		Dim lIndex As Short
		Dim lReportFieldIndex As Short
		Dim sTemplateName As String
		
		lstReportFields.Items.Clear()
		
		' This pass must run before lstTemplate is cleared: it copies each list item's Tag back
		' into the matching template's TemplateType, matching on the ToolTipText that holds the
		' template name, so the type survives the rebuild.
		If Not gcReport Is Nothing Then
			For lTemplateID = 0 To gcReport.Templates.Count - 1
				If gcReport.Templates.Item(lTemplateID).Selected Then
					For lIndex = 0 To lstTemplate.Items.Count - 1
						If gcReport.Templates.Item(lTemplateID).TemplateName = lstTemplate.Items.Item(lIndex).ToolTipText Then
							gcReport.Templates.Item(lTemplateID).TemplateType = lstTemplate.Items.Item(lIndex).Tag
						End If
					Next 
				End If
			Next 
		End If
		
		lFieldIndex = -1
		With lstTemplate
			.Items.Clear()
			.Columns.Clear()

            .Columns.Add("", "Template Name", CInt(VB6.TwipsToPixelsX(2000)))
		End With
			
		If Not gcReport Is Nothing Then
			For lTemplateID = 0 To gcReport.Templates.Count - 1
				If gcReport.Templates.Item(lTemplateID).Selected Then
					lFieldIndex = lFieldIndex + 1
					Dim sTip As String
					sTemplateName = gcReport.Templates.Item(lTemplateID).TemplateName
					' Item keys are "K" plus the TemplateID, and lFieldIndex counts only selected
					' templates, so each template is appended at the end of the list.
					lstTemplate.Items.Insert(lFieldIndex, "K" & gcReport.Templates.Item(lTemplateID).TemplateID, sTemplateName, "")
					lstTemplate.Items.Item(lFieldIndex).ToolTipText = sTemplateName
					lstTemplate.Items.Item(lFieldIndex).Tag = gcReport.Templates.Item(lTemplateID).TemplateType
                    lstTemplate.Items.Item(lFieldIndex).Checked = True
					
					For lTableID = 0 To gcReport.Templates.Item(lTemplateID).Tables.Count - 1
						For lColID = 0 To gcReport.Templates.Item(lTemplateID).Tables.Item(lTableID).Columns.Count - 1
							sTip = Trim(gcReport.Templates.Item(lTemplateID).Tables.Item(lTableID).TableName & "." & gcReport.Templates.Item(lTemplateID).Tables.Item(lTableID).Columns.Item(lColID).ColumnName)
							
							If gcReport.Templates.Item(lTemplateID).Tables.Item(lTableID).Columns.Item(lColID).CheckedTemplateColumn Then
								' lReportFieldIndex starts at 0 and is bumped before the insert,
								' so items go in at 0, 1, 2… while the key ends in the 1-based
								' count. For example, the second field of template key K7 gets a
								' key like "K7.<table>.<column>.<type>.2", with the text
								' "<template>.<column>".
								lReportFieldIndex = lReportFieldIndex + 1
                                lstReportFields.Items.Insert(lReportFieldIndex - 1, lstTemplate.Items.Item(lFieldIndex).Name & "." & sTip & "." & mobjUtility.ConvertDataType(CShort(gcReport.Templates.Item(lTemplateID).Tables.Item(lTableID).Columns.Item(lColID).DataType)) & "." & lReportFieldIndex, gcReport.Templates.Item(lTemplateID).TemplateName & "." & gcReport.Templates.Item(lTemplateID).Tables.Item(lTableID).Columns.Item(lColID).ColumnName, "")

                                lstReportFields.Items.Item(lReportFieldIndex - 1).ToolTipText = gcReport.Templates.Item(lTemplateID).Tables.Item(lTableID).Columns.Item(lColID).ColumnName
                                ' Always True here, because this branch only runs for checked
                                ' columns.
                                lstReportFields.Items.Item(lReportFieldIndex - 1).Checked = gcReport.Templates.Item(lTemplateID).Tables.Item(lTableID).Columns.Item(lColID).CheckedTemplateColumn
                            End If
                        Next
                    Next
                End If
            Next
		End If
		
ExitHere:
		Exit Sub
		
ErrHandler: 
        Err.Source = "frmReportFilter.SelectedItemsOnly"
		DisplayError(Err)
		WriteErrorLog(Err, "")
		Resume ExitHere
	End Sub
	
	''' <summary>
	''' Removes from gcReport every template, and every report-level table, whose TemplateName
	''' equals the given name. Errors are logged only and not shown to the user.
	''' </summary>
	Private Sub UnselectTemplate(ByRef strTemplateName As String)
		On Error GoTo ErrHandler
		Dim cTempl As ZALRONIXTemplate
		Dim cTable As ZALRONIXTable
		
		If gcReport Is Nothing Then Exit Sub
		
		For	Each cTempl In gcReport.Templates
			If cTempl.TemplateName = strTemplateName Then
				gcReport.Templates.Delete(cTempl.Key)
			End If
		Next cTempl
		cTempl = Nothing
		
		For	Each cTable In gcReport.Tables
			If cTable.TemplateName = strTemplateName Then
				gcReport.Tables.Delete(cTable.Key)
			End If
		Next cTable
		cTable = Nothing
		
ExitHere:
		Exit Sub
		
ErrHandler: 
        Err.Source = "frmReportFilter.UnselectTemplate"
		WriteErrorLog(Err, "")
		Resume ExitHere
	End Sub
	
	''' <summary>
	''' Clears CheckedTemplateColumn on each column whose "&lt;table's
	''' TemplateName&gt;.&lt;ColumnName&gt;" equals strFieldName, in every template. The column
	''' stays in the collection, so SelectedItemsOnly will simply stop listing it.
	''' </summary>
	Private Sub UnselectTemplateField(ByRef strFieldName As String)
        On Error GoTo ErrHandler
		Dim cCol As ZALRONIXColumn
		Dim cTable As ZALRONIXTable
		Dim cTempl As ZALRONIXTemplate
		
		If gcReport Is Nothing Then Exit Sub
		
		For	Each cTempl In gcReport.Templates
            '  iterate through the tables that are in the collection 
            '  iterate through the columns that are in the collection
            For Each cTable In cTempl.Tables
                For Each cCol In cTable.Columns
                    If cTable.TemplateName & "." & cCol.ColumnName = strFieldName Then
                        cCol.CheckedTemplateColumn = False
                    End If
                Next cCol
                cCol = Nothing
            Next cTable
            cTable = Nothing
		Next cTempl
		cTempl = Nothing
		
ExitHere:
		Exit Sub
		
ErrHandler: 
        Err.Source = "frmReportFilter.UnselectTemplateField"
		WriteErrorLog(Err, "")
		Resume ExitHere
	End Sub
	
	''' <summary>
	''' Resets the payer filter: the combo, the three cached payer strings, and the payer_name
	''' column of the Payers tab. There is no Resume, so after an error is logged the routine just
	''' ends.
	''' </summary>
	Private Sub ClearPersonPayer()
		On Error GoTo ErrHandler
		
		cboPersonPayer.Items.Clear()
		msPayerSql = String.Empty
		msPayerXML = String.Empty
		msPayerRestoreSQL = String.Empty
		gcReport.Tabs.Item("Payers").Columns.Item("payer_name").Clear()
		
		Exit Sub
		
ErrHandler: 
        Err.Source = "frmReportFilter.ClearPersonPayer"
		WriteErrorLog(Err, "")
	End Sub
	
	''' <summary>
	''' Loads the Payers tab's payer_id column into the form's cached SQL/XML/RestoreSQL strings,
	''' refills cboPersonPayer from that SQL, and sets the checkbox from TabDirty. Resume Next lets
	''' the remaining steps run after a failing one.
	''' </summary>
	Private Sub GetDataFromGlobalReportPayer()
		On Error GoTo ErrHandler
		Dim cCol As ZALRONIXColumn
		
		With gcReport.Tabs.Item("Payers")
			cCol = .Columns.Item("payer_id")
			msPayerSql = cCol.SQL
			msPayerXML = cCol.XML
			msPayerRestoreSQL = cCol.RestoreSQL
			LoadSearchCombo(True, cboPersonPayer, msPayerSql, DATA, True)
			chkPatient.Item(0).CheckState = VB6.BooleanToCheckState(.TabDirty)
		End With
		
		cCol = Nothing
		Exit Sub
		
ErrHandler: 
        Err.Source = "frmReportFilter.GetDataFromGlobalReportPayer"
		WriteErrorLog(Err, "")
		Resume Next
	End Sub
	
	''' <summary>
	''' Mirror of GetDataFromGlobalReportPayer: it writes TabDirty and the cached payer strings back
	''' into the Payers tab's payer_id column.
	''' </summary>
	Private Sub SetDataToGlobalReportPayer()
		On Error GoTo ErrHandler
		Dim cCol As ZALRONIXColumn
		
		' The right-hand "=" is a comparison, so TabDirty becomes True only when the box is
		' Checked; Indeterminate counts as False.
		gcReport.Tabs.Item("Payers").TabDirty = chkPatient.Item(0).CheckState = System.Windows.Forms.CheckState.Checked
		With gcReport.Tabs.Item("Payers")
			cCol = .Columns.Item("payer_id")
			cCol.SQL = msPayerSql
			cCol.XML = msPayerXML
			cCol.RestoreSQL = msPayerRestoreSQL
		End With
		
		cCol = Nothing
		Exit Sub
		
ErrHandler: 
        Err.Source = "frmReportFilter.SetDataToGlobalReportPayer"
		WriteErrorLog(Err, "")
		Resume Next
	End Sub
	
	Private Sub PayerEnabled(ByRef blnFlag As Boolean)
		cboPersonPayer.Enabled = blnFlag
		cmbPatientTabSearch.Item(0).Enabled = blnFlag
		cmdPatientTabClear.Item(0).Enabled = blnFlag
    End Sub

#Region " Backup and Restore Procedures "

    ''' <summary>
    ''' Hands the caller a copy of gacTempTbls sized to its upper bound. When GetUpper reports a
    ''' negative bound, the caller's array is left as it was. The copy loop starts at index 1, so
    ''' slot 0 is not assigned.
    ''' </summary>
    Public Sub GetReportTempTables(ByRef cTempTbls() As GalraNo.Epm.Components.Reports.TempTables.BelraVo)
        On Error GoTo ErrorHandler

        Dim lUpper As Short
        Dim i As Short

        lUpper = mobjUtility.GetUpper(gacTempTbls)

        If lUpper >= 0 Then
            ReDim cTempTbls(lUpper)

            For i = 1 To lUpper
                cTempTbls(i) = New GalraNo.Epm.Components.Reports.TempTables.BelraVo
                cTempTbls(i) = gacTempTbls(i)
            Next i
        End If

        Exit Sub

ErrorHandler:
        Err.Source = "frmReportFilter.GetReportTempTables"
        WriteErrorLog(Err, "")
    End Sub

#End Region

#End Region

#Region " Form Event Handlers "

	
	''' <summary>
	''' Keeps the age box numeric. Only digits and backspace (8) are accepted, and once the text is
	''' longer than two characters only backspace gets through. For example, "12" still accepts a
	''' third digit, but "123" blocks a fourth. A rejected key becomes Chr(0) and is marked Handled.
	''' </summary>
	Private Sub txtPtAge_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtPtAge.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If (txtPtAge.Text.Length > 2 Or (KeyAscii < Asc("0") Or KeyAscii > Asc("9"))) And KeyAscii <> 8 Then
			KeyAscii = 0
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	''' <summary>
	''' Acts only when the scroll ends, passing the final position to vscrFilter2_Change.
	''' </summary>
	Private Sub vscrFilter2_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ScrollEventArgs) Handles vscrFilter2.Scroll
		Select Case eventArgs.Type
			Case System.Windows.Forms.ScrollEventType.EndScroll
				vscrFilter2_Change(eventArgs.NewValue)
		End Select
	End Sub
	
	''' <summary>
	''' Forwards only the end of a scroll to the ValueChanged handler, which repositions the panel.
	''' </summary>
	Private Sub vscrSearch_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ScrollEventArgs) Handles vscrSearch.Scroll
		Dim Index As Short = vscrSearch.GetIndex(eventSender)
		Select Case eventArgs.Type
			Case System.Windows.Forms.ScrollEventType.EndScroll
				vscrSearch_ValueChanged(eventSender, eventArgs)
		End Select
	End Sub
	
	''' <summary>
	''' Drops the form's cached arrays and unloads the runtime-created members of the custom-filter
	''' control arrays, so the next load starts clean.
	''' </summary>
	Private Sub UnloadForm()
		
		macTempTbls = Nothing
		macFilterFields = Nothing
		macColumns = Nothing
		
		mbDisplayFilter = False
		
		UnloadControls(lblCustomField)
		UnloadControls(txtCustomDate)
		UnloadControls(cboCustomFilterExp)
		UnloadControls(txtCustomBool)
		UnloadControls(txtCustomChar)
		UnloadControls(txtCustomInt)
		UnloadControls(txtCustomMoney)
		UnloadControls(txtCustomDecimal)
		
	End Sub
	
	''' <summary>
	''' Late-bound over a control array. It first collects every member whose index is not 0, then
	''' unloads them in a second loop, so the array isn't changed while it is being enumerated.
	''' Element 0 stays as the template control.
	''' </summary>
	Private Sub UnloadControls(ByVal col As Object)
		Dim alTemp As New ArrayList
		Dim o As Object
		
		For Each o In col
			If col.GetIndex(o) <> 0 Then
				alTemp.Add(o)
			End If
		Next 
		
		For	Each o In alTemp
			col.Unload(col.GetIndex(o))
		Next 
		
		o = Nothing
	End Sub
	
	Private Sub txtPtDOB_Change(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPtDOB.Change
		' Skips the lookup during programmatic changes and form loading.
		If mbDateChange = True Or mbLoading = True Then Exit Sub
		mcMisc.ComboFindString(txtPtDOB, 18, 1)
	End Sub
	
	''' <summary>
	''' Scrolls the search panel by moving its picture box up by the scroll value, which is treated
	''' as twips. For example, 1500 twips is -100 pixels at 96 DPI, where 15 twips make one pixel.
	''' </summary>
	Private Sub vscrSearch_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles vscrSearch.ValueChanged
		Dim Index As Short = vscrSearch.GetIndex(sender)
		picSearch.Item(Index).Top = VB6.TwipsToPixelsY(-vscrSearch.Item(Index).Value)
	End Sub
	
	
	Private Sub cmdPLocation_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPLocation.Click
		' Runs the location search against the Providers tab's location_id column, then refills
		' cboPlocation from msLocationSql.
		SearchColumnXML(gcReport.Tabs.Item("Providers").Columns.Item("location_id"), msLocationXML, msLocationSql, msLocationRestoreSQL, ColumnSearch.Location)
		LoadSearchCombo(True, cboPlocation, msLocationSql, DATA, True)
	End Sub
	
	Private Sub cmdPLocationClear_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPLocationClear.Click
		cboPlocation.Items.Clear()
		ClearLocation()
	End Sub

    ''' <summary>
    ''' Rebuilds the group tree, then restores saved groups into the grid only when gcReport has
    ''' groups and a non-empty Where. Otherwise the grid is emptied. Both sides of the And are
    ''' always evaluated.
    ''' </summary>
    Public Sub PopulateLogicalGroupList()
        PopulateLogicalGroupListFirstTime()

        If gcReport.LogicalGroups.Count > 0 And gcReport.Where.Length > 0 Then
            GetDataFromLogicalGroup()
        Else
            dgrdSingleGroup.Rows.Clear()
        End If

    End Sub

    ''' <summary>
    ''' Builds the tree: one top-level node for each Diagnosis, Medication or Procedure tab whose
    ''' DirtyLogicalGroup is true, and then a single "Templates" node when any template column
    ''' carries a filter. msResultWhere is reset first.
    ''' </summary>
    Private Sub PopulateLogicalGroupListFirstTime()

        Dim lCntr As Integer
        Dim lFieldIndex As Short
        Dim blnTemplHasFields As Boolean
        Dim intTableCount As Integer = macColumns.Length

        ' Cancel if columns array is empty
        If intTableCount < 0 Then Exit Sub

        Dim objTab As ZALRONIXTab

        msResultWhere = ""

        trvLogicalGroupMembers.BeginUpdate()

        trvLogicalGroupMembers.Nodes.Clear()

        ' lFieldIndex must only grow when a tab node is added, because it addresses that node's
        ' position. For example, a Diagnosis tab with two dirty searches becomes node 0 with
        ' children "Diagnosis Search 1" and "Diagnosis Search 2", each tagged with its own text.
        For Each objTab In gcReport.Tabs
            If objTab.TabName = "Diagnosis" Or objTab.TabName = "Medication" Or objTab.TabName = "Procedure" Then
                If objTab.DirtyLogicalGroup() Then
                    trvLogicalGroupMembers.Nodes.Add(New TreeNode(objTab.TabName))

                    Dim sql As ZALRONIXSelectedSQL

                    blnTemplHasFields = False

                    Dim strTabKey As String = String.Empty
                    Dim srchCntr As Short = 0
                    Dim groupSearchCntr As Integer = 0

                    For Each sql In objTab.SelectedSQLs
                        If sql.Dirty Then

                            groupSearchCntr = groupSearchCntr + 1
                            trvLogicalGroupMembers.Nodes.Item(lFieldIndex).Nodes.Add(New TreeNode(objTab.TabName & " Search " & groupSearchCntr))
                            trvLogicalGroupMembers.Nodes.Item(lFieldIndex).Nodes.Item(srchCntr).Tag = objTab.TabName & " Search " & groupSearchCntr

                            srchCntr = srchCntr + 1
                        End If
                    Next

                    lFieldIndex = lFieldIndex + 1

                End If
            End If
        Next

        blnTemplHasFields = False

        ' Starts at 1, so macColumns(0) is never examined. A column needs the tab name "Template",
        ' FilterData set and a positive FilterExp to be listed.
        For lCntr = 1 To (intTableCount - 1)
            If macColumns(lCntr).TabName = "Template" And Not macColumns(lCntr).FilterData Is Nothing And macColumns(lCntr).FilterExp > 0 Then
                If Not blnTemplHasFields Then
                    blnTemplHasFields = True
                    trvLogicalGroupMembers.Nodes.Add(New TreeNode("Templates"))
                End If

                ' lFieldIndex now points just past the tab nodes, which is where "Templates" was
                ' added. Each child is the formatted WHERE expression for one filter.
                trvLogicalGroupMembers.Nodes.Item(lFieldIndex).Nodes.Add((New TreeNode(EMRFormatSQLWhereExp(macColumns(lCntr).FilterData, macColumns(lCntr).FilterExp, macColumns(lCntr).FilterType, macColumns(lCntr).FilterColumn, macColumns(lCntr).ANDOR, 1))))
            End If
        Next

        trvLogicalGroupMembers.EndUpdate()

    End Sub

    ''' <summary>
    ''' Restores the saved groups into the grid, one row of text and boolean per group. It resets
    ''' the three tabs' LogicalGroupMember flags and sets a flag again when a group's text contains
    ''' that tab's name.
    ''' </summary>
    Private Sub GetDataFromLogicalGroup()

        Dim objLG As NGLogicalGroup
        Dim arrayToPopulate() As String

        msResultWhere = gcReport.Where

        'Remove current LogicalGroup members
        dgrdSingleGroup.Rows.Clear()

        gcReport.Tabs("Diagnosis").LogicalGroupMember = False
        gcReport.Tabs("Procedure").LogicalGroupMember = False
        gcReport.Tabs("Medication").LogicalGroupMember = False


        For Each objLG In gcReport.LogicalGroups

            ReDim arrayToPopulate(1)

            ' Concatenating with "" turns the values into strings, so a Nothing value becomes
            ' empty text.
            arrayToPopulate(0) = "" & objLG.LogicalGroupText & ""
            arrayToPopulate(1) = "" & objLG.LogicGroupBoolean & ""

            If objLG.LogicalGroupText.Contains("Diagnosis") Then
                gcReport.Tabs("Diagnosis").LogicalGroupMember = True
            End If
            If objLG.LogicalGroupText.Contains("Procedure") Then
                gcReport.Tabs("Procedure").LogicalGroupMember = True
            End If
            If objLG.LogicalGroupText.Contains("Medication") Then
                gcReport.Tabs("Medication").LogicalGroupMember = True
            End If

            dgrdSingleGroup.Rows.Add(arrayToPopulate)

            arrayToPopulate = Nothing

        Next

    End Sub

    ''' <summary>
    ''' Saves the grid into gcReport: the Where becomes GetWhereSQL's result, and LogicalGroups is
    ''' replaced with one group per row, keyed and ordered by row index.
    ''' </summary>
    Private Sub SetDataToGlobalLogicGroup()

        Dim i As Short
        Dim objTemp As NGLogicalGroup

        msResultWhere = GetWhereSQL()

        gcReport.Where = msResultWhere

        gcReport.LogicalGroups.Clear()

        For i = 0 To dgrdSingleGroup.Rows.Count - 1

            objTemp = New NGLogicalGroup

            objTemp.LogicalGroupText = dgrdSingleGroup.Rows(i).Cells(0).Value.ToString

            ' A cell still being edited has not committed its Value yet, so the text being edited
            ' is read instead.
            If dgrdSingleGroup.Rows(i).Cells(1).IsInEditMode Then
                objTemp.LogicGroupBoolean = dgrdSingleGroup.Rows(i).Cells(1).EditedFormattedValue.ToString
            Else
                If dgrdSingleGroup.Rows(i).Cells(1).Value Is Nothing Then
                    ' An empty cell is stored as an empty string so that ToString below does not
                    ' fail on Nothing.
                    dgrdSingleGroup.Rows(i).Cells(1).Value = String.Empty
                End If
                objTemp.LogicGroupBoolean = dgrdSingleGroup.Rows(i).Cells(1).Value.ToString
            End If

            objTemp.ListIndex = i

            gcReport.LogicalGroups.Add(objTemp, i)

        Next

    End Sub

    ''' <summary>
    ''' Builds the combined expression into msResultWhere and then empties the grid.
    ''' </summary>
    Private Sub cmdMoveSQLToTextBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMoveSQLToTextBox.Click
        msResultWhere = GetWhereSQL()

        'Remove current LogicalGroup members
        dgrdSingleGroup.Rows.Clear()

        Exit Sub

    End Sub

    ''' <summary>
    ''' Joins the grid rows into one parenthesised expression: each row's text, followed by its
    ''' boolean for every row but the last. For example, rows ("A","AND"), ("B","OR"), ("C") give "(
    ''' A AND B OR C )". It also recomputes every tab's LogicalGroupMember flag from the row texts.
    ''' </summary>
    Private Function GetWhereSQL() As String

        Dim i As Integer
        Dim resultSQL As String = String.Empty

        Dim hasLogicalGroupText As Boolean = False
        Dim objTab As ZALRONIXTab

        Dim editedFormattedValue As String = String.Empty

        For Each objTab In gcReport.Tabs
            objTab.LogicalGroupMember = False
        Next

        If dgrdSingleGroup.Rows.Count > 0 Then
            For i = 0 To dgrdSingleGroup.Rows.Count - 1

                ' And binds tighter than Or. A row other than the last counts as incomplete if its
                ' text is empty, or its boolean cell has no value and no, or empty, edited text.
                ' An incomplete row stops the loop and makes the whole result empty. None of the
                ' operands short-circuit, so all are evaluated.
                If (dgrdSingleGroup.Rows(i).Cells(0).Value Is Nothing Or dgrdSingleGroup.Rows(i).Cells(1).Value Is Nothing And dgrdSingleGroup.Rows(i).Cells(1).EditedFormattedValue Is Nothing _
                Or dgrdSingleGroup.Rows(i).Cells(1).Value Is Nothing And dgrdSingleGroup.Rows(i).Cells(1).EditedFormattedValue = "") And (i < dgrdSingleGroup.Rows.Count - 1) Then

                    hasLogicalGroupText = True

                Else
                    editedFormattedValue = dgrdSingleGroup.Rows(i).Cells(0).Value.ToString

                    If editedFormattedValue.Contains("Diagnosis") Then
                        gcReport.Tabs("Diagnosis").LogicalGroupMember = True
                    End If
                    If editedFormattedValue.Contains("Procedure") Then
                        gcReport.Tabs("Procedure").LogicalGroupMember = True
                    End If
                    If editedFormattedValue.Contains("Medication") Then
                        gcReport.Tabs("Medication").LogicalGroupMember = True
                    End If


                    If i < dgrdSingleGroup.Rows.Count - 1 Then
                        If dgrdSingleGroup.Rows(i).Cells(1).IsInEditMode Then

                            resultSQL = resultSQL & " " & dgrdSingleGroup.Rows(i).Cells(0).Value.ToString & " " & dgrdSingleGroup.Rows(i).Cells(1).EditedFormattedValue.ToString

                        Else

                            resultSQL = resultSQL & " " & dgrdSingleGroup.Rows(i).Cells(0).Value.ToString & " " & dgrdSingleGroup.Rows(i).Cells(1).Value.ToString

                        End If

                    Else
                        resultSQL = resultSQL & " " & dgrdSingleGroup.Rows(i).Cells(0).Value.ToString

                    End If


                End If

                If hasLogicalGroupText Then
                    Exit For
                End If
            Next
        End If

        ' An empty result, or one cut short by an incomplete row, returns an empty string rather
        ' than "(  )".
        If Not hasLogicalGroupText And resultSQL.Length > 0 Then
            resultSQL = "( " & resultSQL & " )"
        Else
            resultSQL = String.Empty
        End If

        GetWhereSQL = resultSQL

    End Function

    Private Sub cmdMoveToGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMoveToGroup.Click
        PopulateGridFromList()
    End Sub

    Private Sub cmdMoveToList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMoveToList.Click
        AddLogicalGroupToList()
    End Sub

    ''' <summary>
    ''' Adds the grid's combined expression as a new top-level tree node with no children, unchecks
    ''' all existing nodes, and clears the grid. Nothing changes when the expression is empty.
    ''' </summary>
    Private Sub AddLogicalGroupToList()
        Dim objNode As TreeNode

        Dim sResult As String = String.Empty

        sResult = GetWhereSQL()

        If sResult.Length > 0 Then
            For Each objNode In trvLogicalGroupMembers.Nodes

                UnCheckNodes(objNode)

            Next

            trvLogicalGroupMembers.Nodes.Add(New TreeNode(sResult))

            dgrdSingleGroup.Rows.Clear()
        End If

    End Sub

    ''' <summary>
    ''' Refills the grid with the text of every checked node, walking the tree depth-first in
    ''' display order.
    ''' </summary>
    Public Sub PopulateGridFromList()

        dgrdSingleGroup.Rows.Clear()

        Dim objNode As TreeNode

        For Each objNode In trvLogicalGroupMembers.Nodes

            SearchCheckedNode(objNode)

        Next

    End Sub

    ''' <summary>
    ''' Child nodes are added whenever they are checked. A top-level node is added only when it has
    ''' no children, like the expression nodes from AddLogicalGroupToList, so checking a tab header
    ''' adds nothing by itself. The return value is always empty.
    ''' </summary>
    Private Function SearchCheckedNode(ByVal objNode As TreeNode) As String

        ' This function loops through the Nodes collection of the TreeView, recurses through each node and child nodes looking
        ' for a checked node. When it finds one, it adds it as a row of the grid.

        Dim sResult As String = String.Empty

        If Not objNode.Parent Is Nothing And objNode.Checked = True Then
            dgrdSingleGroup.Rows.Add(objNode.Text.ToString)
        End If

        If objNode.Parent Is Nothing And objNode.Nodes.Count = 0 And objNode.Checked = True Then
            dgrdSingleGroup.Rows.Add(objNode.Text.ToString)
        End If

        ' The loop reuses the ByVal parameter as its variable. This is harmless because the child
        ' collection is taken before the loop starts.
        For Each objNode In objNode.Nodes

            SearchCheckedNode(objNode)

        Next

        SearchCheckedNode = sResult

    End Function

#End Region

End Class
