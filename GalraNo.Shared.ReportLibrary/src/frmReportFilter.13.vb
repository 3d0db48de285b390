' Drives the report filter dialog: it tracks edits to the filter controls, lists the templates and
' their fields for selection, and moves settings between the form and the shared report objects
' gcReport and gcTopReport. LoadTemplates gives each template row the key "K" plus its id.
' LoadTableFields then adds or removes field rows whose keys begin with that template key and a
' dot. GetSelectedFields and RepopulateList read these keys and texts to rebuild or restore the
' template tables of gcReport. GetDataFromGlobalReport copies gcReport into the controls;
' SetGlobalObjects runs SetDataToGlobalReport before it rebuilds the shared column array
' gacColumns.
Option Strict Off
Option Explicit On
Imports GalraNo.Data
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Shared.CmnDlgs
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Header

' ReSharper disable InconsistentNaming

Partial Friend Class frmReportFilter
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    Private Sub txtCustomMoney_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCustomMoney.Change
        ' Changes made while IsInitializing is set are ignored, so filling the control from a
        ' saved report does not mark the form changed; a user edit raises both the dirty flag and
        ' the filter flag.
        If IsInitializing Then : Exit Sub : End If
        Dim Index As Short = txtCustomMoney.GetIndex(CType(eventSender, MITAREXMaskedCurrencyBoxEx))
        mbDirty = True
        mbFilter = True
    End Sub

    ' ReSharper disable once InconsistentNaming
    Private Sub txtCustomDecimal_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCustomDecimal.Change
        ' Follows the same rule as the money box: no flags are raised during initialization, and
        ' any later edit sets mbDirty and mbFilter.
        If IsInitializing Then : Exit Sub : End If
        Dim Index As Short = txtCustomDecimal.GetIndex(CType(eventSender, MITAREXMaskedTextBoxEx))
        mbDirty = True
        mbFilter = True
    End Sub

    Private Sub txtSearchTemplate_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSearchTemplate.Enter
        ' Runs the search again with the current text when focus comes back to a non-empty box, so
        ' the template list matches what is typed.
        If Len(txtSearchTemplate.Text) > 0 Then
            SearchList((txtSearchTemplate.Text))
        End If
    End Sub

	Private Sub txtSearchTemplate_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtSearchTemplate.KeyPress
		' Only the Enter key (13) acts here. CheckItem's result is used only when it is above 0,
		' so a result of 0 or a negative result checks no template and leaves the counter
		' unchanged.
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Dim Index As Short
		Select Case KeyAscii
			Case 13
				Index = CheckItem()
				If Index > 0 Then
					miTimesTemplateTabOpened = miTimesTemplateTabOpened + 1
					lstTemplate.Items(Index).Checked = True
				End If
		End Select
		' KeyAscii is never changed above, so the key always passes through unchanged; Handled is
		' set only when the character code is 0.
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	Private Sub txtSearchTemplate_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtSearchTemplate.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		' Searches on every key release, so the list follows each character typed or deleted.
		SearchList((txtSearchTemplate.Text))
	End Sub

    Private Sub txtSubTotalPrefix_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSubTotalPrefix.TextChanged
        ' Subtotal and total caption edits also set mbTotal, unlike the custom value boxes, which
        ' leave that flag alone.
        If IsInitializing Then : Exit Sub : End If
        mbDirty = True
        mbFilter = True
        mbTotal = True
    End Sub

    Private Sub txtTotalCaption_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTotalCaption.TextChanged
        If IsInitializing Then : Exit Sub : End If
        mbDirty = True
        mbFilter = True
        mbTotal = True
    End Sub

    Private Sub cboType_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' During initialization the template list is not reloaded; after that each change of
        ' selection runs a full LoadTemplates.
        If IsInitializing Then : Exit Sub : End If
        LoadTemplates()
    End Sub

    ''' <summary>
    ''' Rebuilds the template list from the database. It clears both the field list and the template
    ''' list, so any earlier field selections are lost. Each row gets key "K" plus template_id, the
    ''' trimmed upper-case name as its text and tooltip, and template_type in Tag. For example, id
    ''' 12 named " Vitals" becomes key "K12" with text "VITALS".
    ''' </summary>
    Private Sub LoadTemplates()

        ' Purpose: Display Templates once the Template Type tab has been clicked on.

        On Error GoTo ErrorHandler

        Dim ScopeString As String
        Dim sSQL As String
        Dim TemplateName As String
        Dim iCol As Short

        ScopeString = ""
        lstReportFields.Items.Clear()

        With lstTemplate
            .Items.Clear()
            .Columns.Clear()
            ' The single column's width is 2000 twips turned into pixels; at 96 DPI that is 2000 /
            ' 15, about 133 pixels.
            .Columns.Add("", "Template Name", CInt(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(2000)))
        End With
        ' LoadTableFields filters fields on these same types plus 'dmpopup'.
        ScopeString = "'demographics', 'medical_records', 'mrpopup_ex', 'mrpopup', 'dmpopup_ex'"
        sSQL = "Select templates.template_id, templates.template_name, templates.template_type "
        sSQL = sSQL & " from templates "
        sSQL = sSQL & " where template_type in (" & ScopeString & ")"
        ' Only rows with no source_template are listed, in name order.
        sSQL = sSQL & " and templates.source_template is null "
        sSQL = sSQL & " order by template_name asc"

        Using rsTemplates As New SmartDataReader(sSQL, gcTopReport.ReportDB.DBClient)
            Do While rsTemplates.Read
                'Get the Template name
                TemplateName = Trim(rsTemplates.Item("template_name").ToString.ToUpper)
                ' iCol starts at 0 and goes up once per row, so every insert lands at the end and
                ' the list keeps the query's name order.
                lstTemplate.Items.Insert(iCol, "K" & rsTemplates.Item("template_id").ToString, TemplateName, "")
                lstTemplate.Items(iCol).ToolTipText = TemplateName
                ' GetSelectedFields passes this Tag on as the template type when it adds the
                ' template to gcReport.
                lstTemplate.Items(iCol).Tag = rsTemplates.Item("template_type").ToString
                iCol = iCol + 1
            Loop
        End Using

ExitRoutine:
        Exit Sub

ErrorHandler:
        ' Any error is shown to the user and logged, then the routine exits, leaving the list with
        ' whatever rows were added before the failure.
        Err.Source = "frmReportFilter.LoadTemplates"
        Call DisplayError(Err)
        Call WriteErrorLog(Err, "")
        Resume ExitRoutine

    End Sub


    Private Function ItemChecked(ByRef objList As ListView) As Boolean

        ' Purpose: This function checks to see if any items on the passed list box control
        '          have been checked.

        Dim I As Short

        ' No early exit: every item is checked. The result stays at its default False when the
        ' list is empty or nothing is checked.
        For I = 0 To objList.Items.Count - 1
            If objList.Items(I).Checked Then
                ItemChecked = True
            End If
        Next I

    End Function

    ''' <summary>
    ''' Adds or removes one template's fields in the report field list, depending on whether the
    ''' given template row is checked. Each field row gets key
    ''' "K&lt;id&gt;.&lt;TABLE&gt;.&lt;FIELD&gt;.&lt;type&gt;.&lt;position&gt;.&lt;template_type&gt;"
    ''' and text "TABLE.FIELD". GetSelectedFields parses that key, and the removal branch matches
    ''' rows by its "K&lt;id&gt;." prefix. A Nothing item does nothing.
    ''' </summary>
    Private Sub LoadTableFields(Optional ByVal Item As ListViewItem = Nothing)

        ' Purpose: This process will load the table fields from a template when
        '          chking the template name in listbox A, into listbox B.

        On Error GoTo ErrorHandler

        Dim Idx As Short
        Dim bFirstTime As Boolean
        Dim iCol As Short
        Dim rsFields As SmartDataReader
        Dim sSQL As String
        Dim sFldName As String
        Dim sTableName As String
        Dim TemplateId As Integer

        'Once we uncheck a template, we need to remove everything with
        'that template name from the available report column list
        'in that when we recheck the template, we need to add them
        'back again.

        If Item Is Nothing Then
            Exit Sub
        End If

        With lstReportFields
            .BeginUpdate()
            If Item.Checked Then
                'this is TemplateId
                TemplateId = CInt(Mid(Item.Name, 2))
                sSQL = "select template_fields.template_id,table_name,field_name,field_type "
                sSQL = sSQL & ",template_type "
                ' The join keeps only tables named after a template plus an underscore, e.g.
                ' template VITALS with table VITALS_, and supplies that template's type for each
                ' field.
                sSQL = sSQL & " From template_fields inner join templates on (table_name = template_name + '_')"
                sSQL = sSQL & " Where template_fields.template_id = " & TemplateId
                sSQL = sSQL & " and table_name is not null "
                sSQL = sSQL & " and template_type in ( 'demographics', 'medical_records', 'mrpopup_ex', 'mrpopup', 'dmpopup_ex', 'dmpopup')"
                ' The ODBC escape functions {fn LENGTH} and {fn LCASE} keep the filter free of one
                ' database's syntax; only text, date, decimal, numeric, time and memo fields are
                ' returned.
                sSQL = sSQL & " and {fn LENGTH(table_name)} > 0"
                sSQL = sSQL & " and {fn LCASE(field_type)} in ('text','date','decimal','numeric','time', 'memo')"
                sSQL = sSQL & " GROUP BY template_fields.template_id,table_name,field_name,field_type,template_type  "
                sSQL = sSQL & " order by table_name, field_name asc"
                rsFields = New SmartDataReader(sSQL, gcTopReport.ReportDB.DBClient)
                Using rsFields
                    Do While rsFields.Read
                        sTableName = rsFields.Item("table_name").ToString.Trim.ToUpper()
                        sFldName = rsFields.Item("field_name").ToString.Trim.ToUpper()
                        ' bFirstTime lets the two timestamp rows be added only once, just before
                        ' the first field whose table is the checked template's name plus "_". If
                        ' no row has that table, no timestamp rows are added.
                        If Item.Text.ToUpper & "_" = sTableName And Not bFirstTime Then
                            bFirstTime = True
                            'add mandatory fields - create_timestamp and modify_timestamp
                            .Items.Insert(iCol, Item.Name & "." & sTableName & ".create_timestamp.datetime." & iCol & "." & rsFields.Item("template_type").ToString.Trim, sTableName & ".create_timestamp", "")
                            .Items(iCol).ToolTipText = sTableName & ".create_timestamp"
                            iCol = iCol + 1
                            .Items.Insert(iCol, Item.Name & "." & sTableName & ".modify_timestamp.datetime." & iCol & "." & rsFields.Item("template_type").ToString.Trim, sTableName & ".modify_timestamp", "")
                            .Items(iCol).ToolTipText = sTableName & ".modify_timestamp"
                            iCol = iCol + 1
                        End If
                        ' iCol starts at 0 on each call, so this template's rows are inserted at
                        ' the top and push rows from templates checked earlier further down. The
                        ' position number in the key is the row's place at insert time.
                        .Items.Insert(iCol, Item.Name & "." & sTableName & "." & sFldName & "." & rsFields.Item("field_type").ToString.Trim & "." & iCol & "." & rsFields.Item("template_type").ToString.Trim, sTableName & "." & sFldName, "")
                        .Items(iCol).ToolTipText = sTableName & "." & sFldName
                        iCol = iCol + 1
                    Loop
                End Using
            Else

                For Idx = .Items.Count - 1 To 0 Step -1
                    ' Removes every field whose key starts with this template's key and a dot
                    ' (the "K<id>" prefix added in LoadTableFields). The loop runs backwards so RemoveAt does
                    ' not shift items that have not been visited yet.
                    If .Items(Idx).Name.StartsWith(Item.Name & ".") Then
                        .Items.RemoveAt(Idx)
                    End If
                Next Idx
            End If
            ' EndUpdate must match the BeginUpdate above. The error handler also calls it, so a
            ' failed query does not leave the list frozen.
            .EndUpdate()
            .Refresh()
        End With

ExitRoutine:
        Exit Sub

ErrorHandler:
        Err.Source = "frmReportFilter.LoadTableFields"
        Call DisplayError(Err)
        Call WriteErrorLog(Err, "")
        lstReportFields.EndUpdate()
        Resume ExitRoutine

    End Sub

	''' <summary>
	''' Restores template and column check states for a report being reloaded. Saved template Idx is
	''' matched with template row Idx, so lstTemplate must have at least as many rows as
	''' gcReport.Templates; otherwise the error handler ends the routine. For a selected template,
	''' each saved column "TABLE.COLUMN" is compared with every field row text. A saved checked
	''' column checks the row, and a checked row marks an unchecked saved column as checked. The
	''' result is the union of both states.
	''' </summary>
	Private Sub RepopulateList()

		' Purpose: In a situation where the old report is being reloaded, it is necessary to
		'          have the templates that had been selected before set to a checked state.
		'          In addition, the columns chosen have to be reselected.

		On Error GoTo ErrorHandler

        Dim Idx As Short
        Dim J As Short
        Dim I As Short
        Dim K As Short
        Dim objtable As ZALRONIXTable
        Dim sListFieldName As String

		If Not gcReport Is Nothing Then
			For Idx = 0 To gcReport.Templates.Count - 1
				' Templates and list items are both indexed from 0. Changing
				' either base changes which list row a saved template is matched with.
				gcReport.Templates.Item(Idx).Selected = lstTemplate.Items(Idx).Checked
				If gcReport.Templates.Item(Idx).Selected Then
					For I = 0 To gcReport.Templates.Item(Idx).Tables.Count - 1
						For J = 0 To gcReport.Templates.Item(Idx).Tables.Item(I).Columns.Count - 1
							'set the checking status for the table column
							For K = 0 To lstReportFields.Items.Count - 1
								' Both sides are trimmed, so extra spaces around the names do not
								' prevent a match. The match is case-sensitive, and list rows are
								' upper case.
								sListFieldName = Trim(gcReport.Templates.Item(Idx).Tables.Item(I).TableName & "." & gcReport.Templates.Item(Idx).Tables.Item(I).Columns.Item(J).ColumnName)
								If sListFieldName = Trim(lstReportFields.Items(K).Text) Then
									If gcReport.Templates.Item(Idx).Tables.Item(I).Columns.Item(J).CheckedTemplateColumn Then
										lstReportFields.Items(K).Checked = gcReport.Templates.Item(Idx).Tables.Item(I).Columns(J).CheckedTemplateColumn
									Else
										If lstReportFields.Items(K).Checked Then
											gcReport.Templates.Item(Idx).Tables.Item(I).Columns.Item(J).CheckedTemplateColumn = lstReportFields.Items(K).Checked
										End If
									End If
								End If
							Next K
						Next J
					Next I
				Else
					' For a template that is not checked, every saved column is cleared, so
					' reselecting it later starts with no columns checked.
					For Each objtable In gcReport.Templates.Item(Idx).Tables
						For J = 0 To objtable.Columns.Count - 1
							objtable.Columns(J).CheckedTemplateColumn = False
						Next
					Next
				End If
			Next Idx
		End If

ExitRoutine:
		Exit Sub

ErrorHandler:
		Err.Source = "frmReportFilter.RepopulateList"
		Call DisplayError(Err)
		Call WriteErrorLog(Err, "")
		Resume ExitRoutine

	End Sub

    ''' <summary>
    ''' Rebuilds gcReport's templates and tables from the checked rows of both lists. All existing
    ''' tables and templates are deleted first, so anything not checked now is dropped. For each
    ''' checked template, every checked field row is parsed from its key. When its template part
    ''' equals the template id by numeric value, a table entry holding that one column is added to
    ''' the template. Column indexes count from 0 within each template.
    ''' </summary>
    Private Sub GetSelectedFields()

        ' Purpose: This sub will insert all the checked fields in the Report Fields Listbox (B)
        '          in the objects qReport.Tables array

        On Error GoTo ErrorHandler

        Dim cTable As ZALRONIXTable
        Dim cTemplate As ZALRONIXTemplate
        Dim ListItem As ListViewItem
        Dim TabListItem As ListViewItem
        Dim TableIdx As Short
        Dim TemplateId As Integer
        Dim lTemplateColumnIdx As Short

        Dim lTemplateId As Integer
        Dim FieldName As String
        Dim TableName As String
        Dim TemplateName As String
        Dim FieldType As String
        Dim Length As String
        Dim strDelimTables As String
        Dim strTemplateType As String
        Dim strCreateTimeStamp As String

        Dim iType As ZALRONIXColumn.FieldType
        strDelimTables = ""
        strCreateTimeStamp = ""
        FieldName = ""
        TableName = ""
        TemplateName = ""
        FieldType = ""
        Length = ""
        strTemplateType = ""
        'Erase the tables from the template, no use working with it any more.
        'The same tables are in the report, we have the final list there.
        For TableIdx = gcReport.Tables.Count - 1 To 0 Step -1
            gcReport.Tables.Delete(TableIdx)
        Next
        gcReport.TemplateType_Renamed = ZALRONIXReport.TemplateType.AllTemplates


        'Check if lTemplate is selected
        For TemplateIdx As Integer = gcReport.Templates.Count - 1 To 0 Step -1
            gcReport.Templates.Delete(TemplateIdx)
        Next

        For Each TabListItem In lstTemplate.Items
            If TabListItem.Checked Then

                'Template selected
                TemplateId = CInt(Val(Mid(TabListItem.Name, 2)))
                cTemplate = gcReport.Templates.Add(TemplateId, TabListItem.Text, TabListItem.Tag, Nothing)
                cTemplate.Selected = True
                lTemplateColumnIdx = 0

                For Each ListItem In lstReportFields.Items
                    If ListItem.Checked Then

                        strDelimTables = ListItem.Name
                        ' ParseString splits the field key into template, table, field, field type
                        ' and template type, the order in which LoadTableFields builds it.
                        mobjUtility.ParseString(strDelimTables, TemplateName, TableName, FieldName, FieldType, strTemplateType)

                        'Template selected
                        lTemplateId = CInt(Val(TemplateName))

                        If TemplateId = lTemplateId Then

                            ' A table entry is added for each checked field, not once for each
                            ' table name.
                            cTable = cTemplate.Tables.Add(TemplateId, TableName, True, Nothing, "", "")
                            cTable.TemplateName = cTemplate.TemplateName
                            cTable.TemplateType = strTemplateType

                            iType = ZALRONIXColumn.FieldType.NoFilterType

                            ' With "convert to numeric" checked, every non-decimal field,
                            ' including text and date, becomes Numeric_Field. Decimal fields, and
                            ' all fields when the box is clear, take the type SelectFieldType
                            ' gives for the type string.
                            If Me.chkTemplateConvertToNumeric.CheckState = CheckState.Checked And
                                LCase(FieldType) <> "decimal" Then
                                iType = ZALRONIXColumn.FieldType.Numeric_Field
                            Else
                                iType = mobjUtility.SelectFieldType(FieldType)
                            End If


                            cTable.Columns.Add(TableName, FieldName, iType, lTemplateColumnIdx, True, False)
                            lTemplateColumnIdx = lTemplateColumnIdx + 1

                        End If
                    End If
                Next

            End If
        Next

        ' Copies every selected table of every selected template into gcReport.Tables, with the
        ' table name in upper case and its own column collection.
        For Each cTemplate In gcReport.Templates
            If cTemplate.Selected Then
                For Each cTable In cTemplate.Tables
                    If cTable.Selected Then
                        gcReport.Tables.Add(cTable.TemplateId, cTable.TableName.ToUpper,
                                            cTable.Selected, cTable.Columns,
                                            cTable.TemplateName, cTable.TemplateType)
                    End If
                Next
            End If
        Next cTemplate

ExitRoutine:
        Exit Sub

ErrorHandler:
        Err.Source = "frmReportFilter.GetSelectedFields"
        Call DisplayError(Err)
        Call WriteErrorLog(Err, "")
        Resume ExitRoutine

    End Sub

    ''' <summary>
    ''' Fills the form from gcReport and gcTopReport. The report type picks the option button and
    ''' enables tabs 2 and 3 except for Summary; SummaryDetail enables them but checks no option.
    ''' The error handler logs and uses Resume Next, so a failing statement is skipped and the rest
    ''' of the controls are still filled.
    ''' </summary>
    Private Sub GetDataFromGlobalReport()

        ' Purpose: This subroutine will give us the enterprise level
        '          from the global report data structure.

        On Error GoTo ErrorHandler

        Dim iParentIndex As Short
        Dim cReport As ZALRONIXReport
        Dim I As Short
        Dim sYear, sMonth, sDay As String

        Select Case gcTopReport.Reports.ReportType

            Case ZALRONIXReports.GlobalReportType.NoType, ZALRONIXReports.GlobalReportType.Detail

                optReportType(0).Checked = True
                tabFilter.set_TabEnabled(2, True)
                tabFilter.set_TabEnabled(3, True)

            Case ZALRONIXReports.GlobalReportType.Summary

                optReportType(1).Checked = True
                tabFilter.set_TabEnabled(2, False)
                tabFilter.set_TabEnabled(3, False)

            Case ZALRONIXReports.GlobalReportType.SummaryDetail

                tabFilter.set_TabEnabled(2, True)
                tabFilter.set_TabEnabled(3, True)


        End Select

        If Not gcReport Is Nothing Then
            iParentIndex = gcReport.ParentIndex
            cReport = gcReport
            ' Tabs 0 to 4 each have had, never had and not had boxes. The check-change handler is
            ' called directly so the dependent controls follow the restored state.
            For I = 0 To 4
                chkHad.Item(I).Checked = cReport.Tabs.Item(I).PatientHaveHad
                chkNotHad.Item(I).Checked = cReport.Tabs.Item(I).PatientHaveNeverHad
                chkHaveNotHad.Item(I).Checked = cReport.Tabs.Item(I).PatientHaveNotHad
                chkHad_CheckStateChanged(chkHad.Item(I), New System.EventArgs())

                If cReport.Tabs.Item(I).PatientHaveHad Then
                    cboBeforeAfter.Item(I).SelectedIndex = cReport.Tabs.Item(I).BeforeAfterIndex
                    'need to go one step back for below approach and convert Today based on Before/After value 
                    'and convert back to ComboBox
                    If Len(cReport.Tabs.Item(I).BeforeAfterDate) > 0 And cReport.Tabs.Item(I).YearAgo = 0 And
                        cReport.Tabs.Item(I).MonthAgo = 0 And cReport.Tabs.Item(I).DayAgo = 0 Then

                        ConvertBeforeAfterDateToYearMonthDay(cReport.Tabs.Item(I).BeforeAfterDate,
                                                         sYear, sMonth, sDay)
                    End If
                    'set the combo index so it's the same as the default

                    cboYear.Item(I).SelectedIndex = cReport.Tabs.Item(I).YearAgo
                    cboMonth.Item(I).SelectedIndex = cReport.Tabs.Item(I).MonthAgo
                    cboDay.Item(I).SelectedIndex = cReport.Tabs.Item(I).DayAgo
                End If

                ' Only the first four tabs have an active combo; tab 4 has none.
                If I < 4 Then
                    cboActive.Item(I).SelectedIndex = cReport.Tabs.Item(I).Active
                End If
                chkMostRecentRecord.Item(I).CheckState = cReport.Tabs.Item(I).TabMostRecentRecords

            Next I

            cboTemplateLatestValue.SelectedIndex = gcReport.MostRecentRecords
            chkTemplateConvertToNumeric.CheckState = gcReport.ConvertToNumeric
            chkPatientsNoOccurences.CheckState = gcReport.PatientsNoOccurences
            GetDataFromGlobalReportTemplate()
            lblEnterpriseName.Text = "Enterprise Name: " & gcReport.EnterpriseName

            gbEnterpriseLevel = gcReport.EnterpriseLevel

            GetDataFromGlobalReportPerson()
            GetDataFromGlobalReportAllergy()
            GetDataFromGlobalReportDiagnosis()
            GetDataFromGlobalReportProblems()
            GetDataFromGlobalReportProcedure()
            GetDataFromGlobalReportMedication()
            GetDataFromGlobalReportLaboratory()
            GetDataFromGlobalReportProvider()
            GetDataFromGlobalReportProblems()
            ' When Cancelled is set after these steps, payer, logical group, stored procedure and
            ' chart settings are not loaded and the window title is not changed.
            If Cancelled Then
                Exit Sub
            End If

            GetDataFromGlobalReportPayer()
            GetDataFromLogicalGroup()
            GetDataFromGlobalReportStorProc()
            GetDataFromGlobalPatientChart()
            ' With more than one report the title shows this report's name; otherwise it shows the
            ' top report name. An empty name leaves the title as it is.
            If gcTopReport.Reports.Count > 1 Then
                If Len(gcReport.ReportName) > 0 Then
                    Me.Text = "GalraNo Report Filter: " & gcReport.ReportName
                End If

            Else
                If Len(gcTopReport.TopReportName) > 0 Then
                    Me.Text = "GalraNo Report Filter: " & gcTopReport.TopReportName
                End If
            End If

        End If

ExitRoutine:
        Exit Sub

ErrorHandler:
        Err.Source = "frmReportFilter.GetDataFromGlobalReport"
        Call WriteErrorLog(Err, "")
        ' Resume Next continues at the statement after the one that failed, so later loads still
        ' run after an error.
        Resume Next

    End Sub

    ''' <summary>
    ''' Saves the form into gcReport and then rebuilds the shared column array. The order matters:
    ''' the columns are read after SetDataToGlobalReport updates gcReport, adjusted by patient
    ''' setup, template sync, report column and reorder steps, and written back before the WHERE
    ''' clause is built. When bCreateAll is True, the available column and sort order lists are not
    ''' rebuilt.
    ''' </summary>
    Private Sub SetGlobalObjects(ByRef bCreateAll As Boolean)

        ' Purpose: This method will gather Columns, Tables and Sort Order
        '          info from the qReport objects and populate the global
        '          summary column, table, and order objects.  If the
        '          parameter is true then these arrays must be updated
        '          for all databases, not just the criteria or ordering
        '          database as usual (e.g., prior to reloading of the
        '          report)

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        SetDataToGlobalReport()
        ' A cancel during the save stops here, before any column or WHERE clause work.
        If Cancelled Then
            Exit Sub
        End If
        gcReport.GetColumns(gacColumns)
        SetupPatientAll(bCreateAll)
        SyncTemplateColumns()
        ReportColumns(gacColumns)
        ReorderOldColumns()
        gcReport.SetColumns(gacColumns)

        Call CreateSQLWhereExp()

        If Not bCreateAll Then
            Call MMSetupAvailColumnList()
            Call MMSetupSortOrderList()
        End If

        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Copies the form into gcReport, the reverse of GetDataFromGlobalReport. The report type
    ''' changes only when one of the two option buttons is checked. When there is more than one
    ''' report, the top report name comes from the first report. An empty report name becomes
    ''' "Patient". Errors are logged and skipped with Resume Next.
    ''' </summary>
    Private Sub SetDataToGlobalReport()

        ' Purpose: This subroutine will give us the enterprise level
        '          from the global report data structure.

        On Error GoTo ErrorHandler

        Dim I As Short
        Dim cTab As ZALRONIXTab

        If optReportType(0).Checked Then
            gcTopReport.Reports.ReportType = ZALRONIXReports.GlobalReportType.Detail
        ElseIf optReportType(1).Checked Then
            gcTopReport.Reports.ReportType = ZALRONIXReports.GlobalReportType.Summary
        End If

        ' Record top report name
        If gcTopReport.Reports.Count > 1 Then
            gcTopReport.TopReportName = gcTopReport.Reports(0).ReportName
        End If

        With gcTopReport.Reports

            ' ReportIndex counts from 1 and CurrentReportIndex from 0, so report 1 becomes index
            ' 0.
            gcTopReport.Reports.CurrentReportIndex = gcReport.ReportIndex - 1

            If Len(gcReport.ReportName) = 0 Then
                gcReport.ReportName = "Patient"
            End If

        End With

        gcReport.EnterpriseLevel = gbEnterpriseLevel
        For I = 0 To 4
            cTab = gcReport.Tabs.Item(I)
            cTab.PatientHaveHad = chkHad.Item(I).Checked
            cTab.PatientHaveNotHad = chkHaveNotHad.Item(I).Checked
            cTab.PatientHaveNeverHad = chkNotHad.Item(I).Checked
            cTab.BeforeAfterIndex = cboBeforeAfter.Item(I).SelectedIndex

            ' Offsets are saved only for tabs whose "had" box is checked; otherwise the values
            ' stored earlier are kept.
            If chkHad.Item(I).CheckState = CheckState.Checked Then
                cTab.YearAgo = cboYear.Item(I).SelectedIndex
                cTab.MonthAgo = cboMonth.Item(I).SelectedIndex
                cTab.DayAgo = cboDay.Item(I).SelectedIndex
            End If

            If I < 4 Then
                cTab.Active = cboActive.Item(I).SelectedIndex
            End If
            cTab.TabMostRecentRecords = chkMostRecentRecord.Item(I).CheckState


        Next I

        With gcReport
            ' Tab 5 has no controls of its own and copies the most-recent setting from check box
            ' 4, the same one used for tab 4.
            .Tabs.Item(5).TabMostRecentRecords = chkMostRecentRecord.Item(4).CheckState
            .MostRecentRecords = cboTemplateLatestValue.SelectedIndex
            .ConvertToNumeric = chkTemplateConvertToNumeric.CheckState
            .PatientsNoOccurences = chkPatientsNoOccurences.CheckState
            .EnterpriceID = gsEnterpriseID
            .EnterpriseName = gsEnterpriseName
            .RptHeader = mcHeader
            .RptFooter = mcFooter
            .TemplateType_Renamed = ZALRONIXReport.TemplateType.AllTemplates
            .SyncTemplateColumns()

            gcReport.TemplateSelectedItemsOnly = chkSelectedTemplatesFields.CheckState

        End With

        SetDataToGlobalReportPerson()
        SetDataToGlobalReportAllergy()
        SetDataToGlobalReportDiagnosis()
        SetDataToGlobalReportProcedure()
        SetDataToGlobalReportMedication()
        SetDataToGlobalReportLaboratory()
        SetDataToGlobalReportProvider()
        SetDataToGlobalReportProblems()
        ' When Cancelled is set, the practice, payer, logical group and chart settings are not
        ' saved.
        If Cancelled Then
            Exit Sub
        End If
        SetDatatToGlobalReportPractices()
        SetDataToGlobalReportPayer()
        SetDataToGlobalLogicGroup()

        SetDataToGlobalReportPatientChart()

ExitRoutine:
        Exit Sub

ErrorHandler:
        Err.Source = "frmReportFilter.SetDataToGlobalReport"
        Call WriteErrorLog(Err, "")
        Resume Next

    End Sub

    ''' <summary>
    ''' Writes the column array to gcReport and records its upper bound in miColumns. A negative
    ''' upper bound is stored as 0, and gacColumns is left unchanged. Otherwise the columns are
    ''' copied into gacColumns.
    ''' </summary>
    Private Sub UpdateGlobalColumns(ByRef cColumns() As MITAREXReportColumns)

        ' Purpose: This subroutine will update the global arrays from the report
        '          class arrays.

        On Error GoTo ErrorHandler

        gcReport.SetColumns(cColumns)
        miColumns = mobjUtility.GetUpper(cColumns)
        If miColumns < 0 Then
            miColumns = 0
        Else

            CopyColumns(cColumns, gacColumns)

        End If

ExitRoutine:
        Exit Sub

ErrorHandler:
        Err.Source = "frmReportFilter.UpdateGlobalColumns"
        Call WriteErrorLog(Err, "")
        Resume ExitRoutine

    End Sub
#Region "Control Array Declaration"

#End Region
End Class
