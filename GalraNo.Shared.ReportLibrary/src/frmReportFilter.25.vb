' Keeps the report filter dialog and the shared report objects in step as the user works through
' its tabs. CheckCurrentTab pushes the edits from the tab being left into gcReport and the column
' arrays. SearchItemsSelected runs a code-search dialog and stores the returned SQL on the tab's
' selected item. The remaining routines lay out and scroll the search panels, and remove
' dynamically loaded rows of search controls.
#Region "Imports"

Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Shared.CmnDlgs
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Base

Imports GalraNo.Shared.UserSecurity


#End Region

Partial Friend Class frmReportFilter
    Inherits NGEPMBaseForm

#Region "Class Variables"

#End Region

#Region " Form Properties "

#End Region

#Region "Form Functions"

    ''' <summary>
    ''' Dispatches on the tab recorded in tabFilter.CurrTab. On the columns tab the list is
    ''' processed, synced and reordered before gcReport.SetColumns, so the report receives the final
    ''' order of macColumns.
    ''' </summary>
    Private Sub CheckCurrentTab()

        Select Case tabFilter.CurrTab
            Case ReportCode.COLUMNS_TAB
                MMProcessColumnList()
                SyncListAndColumns()
                ProcessNewColumnOrder()
                ReorderOldColumns()
                gcReport.SetColumns(macColumns)
            Case ReportCode.FILTERS_TAB
                MMProcessFilterChoices()
            Case ReportCode.TEMPLATES_TAB
                SetGlobalObjects(False)
                VisitedTemplateTab()
            Case ReportCode.CUSTOM_FIELDS_TAB
                ' Report data is written to the global report before the custom filter fields are
                ' refreshed. macColumns is then copied into both gacColumns and
                ' macReorderedColumns, so all three hold the same columns when the report is
                ' saved.
                SetDataToGlobalReport()
                MMUpdateCustomFilterFields()

                'Ver 6.0
                'code added to persist design columns when users save report
                CopyColumns(macColumns, gacColumns)
                CopyColumns(macColumns, macReorderedColumns)
                gcReport.SetColumns(macColumns)

                '- Ticket# 52361 - Questionnaire will NOT save under Patient Specific
            Case 14 'ReportCode.PATIENT_SPECIFIC_TAB
                ' Tab 14 only calls VisitedSPTab(False) and skips SetDataToGlobalReport, unlike
                ' the Else branch.
                VisitedSPTab(False)


            ' Every tab not matched above only writes its data to the global report.
            Case Else
                SetDataToGlobalReport()
        End Select

    End Sub

    ''' <summary>
    ''' Syncs template columns, then makes the global column set the current one. The
    ''' available-column list and custom filter fields are rebuilt from it afterwards.
    ''' </summary>
    Private Sub VisitedTemplateTab()
        Dim blnTemp As Boolean

        GetSelectedFields()
        SetupPatientAll(blnTemp)
        SyncTemplateColumns()

        ' The global columns are copied into macColumns before ReorderOldColumns runs, and
        ' gcReport is then given gacColumns.
        CopyColumns(gacColumns, macColumns)
        ReorderOldColumns()
        gcReport.SetColumns(gacColumns)

        MMSetupAvailColumnList()
        ProcessNewColumnOrder()
        MMSetupCustomFilterFields()
    End Sub


    ''' <summary>
    ''' Returns True as soon as one practice in gcReport.Practices is Selected. An empty collection
    ''' returns False. An error is logged and the function also returns False, because the result
    ''' was never assigned.
    ''' </summary>
    Private Function UpdateGlobalPractice() As Boolean
        On Error GoTo UpdateGlobalPractice_Error

        Dim mPractice As ZALRONIXPractice
        Dim blnPracticeChecked As Boolean
        For Each mPractice In gcReport.Practices
            With mPractice
                If .Selected Then
                    blnPracticeChecked = True
                    Exit For
                End If
            End With
        Next
        UpdateGlobalPractice = blnPracticeChecked
        Exit Function

UpdateGlobalPractice_Error:
        Err.Source = "frmReportFilter.UpdateGlobalPractice"
        WriteErrorLog(Err, "")
    End Function


    ''' <summary>
    ''' Removes each search panel's border and docks its scroll bar to the right edge of the
    ''' matching frame, with the same top and height. Every bar starts hidden until
    ''' SetScrollBarSearch decides it is needed.
    ''' </summary>
    Private Sub LoadScrollBarSearch()
        Dim iCount As Short

        For iCount = 0 To picSearch.Count() - 1

            picSearch(iCount).BorderStyle = System.Windows.Forms.BorderStyle.None


            vscrSearch(iCount).Top = picFrameSearch(iCount).Top
            ' The frame's left and width are added in twips and converted back to pixels, which
            ' places the bar just past the frame's right edge.
            vscrSearch(iCount).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(picFrameSearch(iCount).Left) + VB6.PixelsToTwipsX(picFrameSearch(iCount).Width))
            vscrSearch(iCount).Height = picFrameSearch(iCount).Height
            vscrSearch(iCount).Visible = False
        Next iCount
    End Sub


    ''' <summary>
    ''' Sizes the scroll bar so its highest reachable value equals the inner panel's height in
    ''' twips. On Error Resume Next silently skips any failing assignment.
    ''' </summary>
    Private Sub SetScrollBarSearch(ByRef Index As Short)

        Dim iNum As Short
        On Error Resume Next
        ' Example: a panel 3000 twips high with LargeChange 100 gives Maximum 3099. The reachable
        ' range, Maximum - LargeChange + 1, is therefore 3000.
        vscrSearch(Index).Maximum = VB6.PixelsToTwipsY(picSearch(Index).Height) + vscrSearch(Index).LargeChange - 1
        ' The bar is shown only when the inner panel is taller than its frame.
        vscrSearch(Index).Visible = VB6.PixelsToTwipsY(picSearch(Index).Height) > VB6.PixelsToTwipsY(picFrameSearch(Index).Height)

        ' Continuing the example, SmallChange becomes 3000/30 = 100 and iNum becomes 3000/10 =
        ' 300. Maximum is then 3099 + 300 - 100 = 3299 and LargeChange is 300. The reachable range
        ' stays 3299 - 300 + 1 = 3000.
        vscrSearch(Index).SmallChange = (vscrSearch(Index).Maximum - vscrSearch(Index).LargeChange + 1) / 30
        iNum = (vscrSearch(Index).Maximum - vscrSearch(Index).LargeChange + 1) / 10
        vscrSearch(Index).Maximum = vscrSearch(Index).Maximum + iNum - vscrSearch(Index).LargeChange
        vscrSearch(Index).LargeChange = iNum
    End Sub

    Private Sub vscrSearch_Change(ByRef Index As Short, ByVal newScrollValue As Integer)
        ' The scroll value is in twips, so the panel is moved up by that amount after conversion
        ' to pixels.
        picSearch(Index).Top = VB6.TwipsToPixelsY(-vscrSearch(Index).Value)
    End Sub


    ''' <summary>
    ''' Creates a late-bound search dialog according to TabName. Problems uses SearchModifier with
    ''' the patient-problems search type. Any other tab name exits before anything changes.
    ''' </summary>
    Private Sub SearchItemsSelected(ByRef Index As Short, ByRef TabName As String)
        On Error GoTo SearchItemsSelected_Error

        Dim diagSearch As Object
        Dim strSQL As String
        Dim strTemp2 As String
        Dim strRestoreSQLCurrentItemStart As String

        strSQL = ""
        strTemp2 = ""
        strRestoreSQLCurrentItemStart = ""

        Select Case TabName
            Case "Diagnosis"
                diagSearch = New SearchDiagnosis        'NEW
            Case "Procedure"
                diagSearch = New SearchProcedure
            Case "Problems"
                diagSearch = New SearchModifier
            Case Else
                Exit Sub
        End Select

        With diagSearch
            .Init(gcTopReport.ReportDB.DBClient)
            .SearchReturnMode = 1
        End With

        'ver 5.10.1
        'need to set search type for Problems tab
        If TabName = "Problems" Then
            diagSearch.SearchType = GalraNo.Shared.CmnDlgs.SearchModifier.SearchTypeDialog.PatientProblems
        End If

        ' The selected item at Index has SQL and XML cleared first. A search that returns no SQL
        ' token therefore leaves both empty.
        With gcReport.Tabs.Item(TabName).SelectedSQLs().Item(Index)
            .SQL = String.Empty
            .XML = String.Empty
            ' If the item has restore data, it is wrapped in exactly one RestoreSQL element and
            ' passed to the dialog. When a RestoreSQL token already exists its inner text is used;
            ' otherwise the raw text is wrapped.
            If Len(.RestoreSQL) > 0 Then
                strRestoreSQLCurrentItemStart = mobjUtility.ExtractXMLToken(.RestoreSQL, "RestoreSQL", False)
                If Len(strRestoreSQLCurrentItemStart) = 0 Then
                    strRestoreSQLCurrentItemStart = "<RestoreSQL>" & .RestoreSQL & "</RestoreSQL>"
                Else
                    strRestoreSQLCurrentItemStart = "<RestoreSQL>" & strRestoreSQLCurrentItemStart & "</RestoreSQL>"
                End If

                diagSearch.Show(strRestoreSQLCurrentItemStart)

                ' The SQL token is preferred, with the RestoreSQL token as fallback. The chosen
                ' value becomes both XML and RestoreSQL.
                strSQL = mobjUtility.ExtractXMLToken(strRestoreSQLCurrentItemStart, "SQL", False)

                If Len(strSQL) = 0 Then
                    strSQL = mobjUtility.ExtractXMLToken(strRestoreSQLCurrentItemStart, "RestoreSQL", False)
                End If

                .XML = strSQL
                .RestoreSQL = strSQL
            Else
                ' With no restore data, the SQL token is read from the same string that was passed
                ' to Show.
                diagSearch.Show(strTemp2)
                .XML = mobjUtility.ExtractXMLToken(strTemp2, "SQL", False)
            End If

            ' SQL is copied from XML only when XML is non-empty.
            If Len(.XML) > 0 Then
                .SQL = .XML
            End If

            ' Item 0 is mirrored onto the tab-level RestoreSQL, XML and SQL properties.
            If Index = 0 Then
                gcReport.Tabs.Item(TabName).TabRestoreSQL = .RestoreSQL
                gcReport.Tabs.Item(TabName).TabXML = .XML
                gcReport.Tabs.Item(TabName).TabSQL = .SQL
            End If

        End With

SearchItemsSelected_Continue:
        diagSearch = Nothing        'NEW
        Exit Sub

' Errors are shown and logged, then execution resumes at the cleanup label so the dialog reference
' is released.
SearchItemsSelected_Error:
        Err.Source = "frmReportFilter.SearchItemsSelected"
        DisplayError(Err)
        WriteErrorLog(Err, "")
        Resume SearchItemsSelected_Continue
    End Sub

    ' ********************************************************
    ' unload search textbox and search button and search code
    ' ********************************************************
    Private Sub UnloadSelectedSearch(ByRef iCount As Short, ByRef Index As Short)

        ' Index selects a group of control arrays: 0 diagnosis, 1 procedure, 2 medication, 3
        ' problems; any other value does nothing. Row 0 is never unloaded because of the iCount >=
        ' 1 test.
        Select Case Index
            Case 0
                If iCount >= 1 Then
                    chkDHad.Unload(iCount)
                    cboDBeforeAfter.Unload(iCount)
                    lblDYearMonthDay.Unload(iCount)
                    cboDYear.Unload(iCount)
                    cboDMonth.Unload(iCount)
                    cboDDay.Unload(iCount)
                    optDiagnosisExclude.Unload(iCount)
                    optDiagnosisInclude.Unload(iCount)
                    cmdDiagnosisSearch.Unload(iCount)
                    cboDiagnosis.Unload(iCount)
                    cmdDClear.Unload(iCount)
                    optDAnd.Unload(iCount)
                    optDOr.Unload(iCount)
                    fraDANDOR.Unload(iCount)
                    fraDiagnosisSearchCode.Unload(iCount)
                    lblDDateFrom.Unload(iCount)
                    lblDDateTo.Unload(iCount)

                    ' iCount is ByRef, so the caller receives the last remaining row index. The
                    ' panel is resized to that frame's bottom plus 100 twips.
                    iCount = fraDiagnosisSearchCode.Count() - 1
                    picSearch(Index).Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraDiagnosisSearchCode(iCount).Top) + VB6.PixelsToTwipsY(fraDiagnosisSearchCode(iCount).Height) + 100)
                End If
            Case 1
                If iCount >= 1 Then
                    chkPHad.Unload(iCount)
                    cboPBeforeAfter.Unload(iCount)
                    lblPYearMonthDay.Unload(iCount)
                    cboPYear.Unload(iCount)
                    cboPMonth.Unload(iCount)
                    cboPDay.Unload(iCount)
                    optPExclude.Unload(iCount)
                    optPInclude.Unload(iCount)
                    cmdProcedureSearch.Unload(iCount)
                    cboProcedure.Unload(iCount)
                    cmdProcedureClear.Unload(iCount)
                    optPAnd.Unload(iCount)
                    optPOr.Unload(iCount)
                    fraPANDOR.Unload(iCount)
                    fraProcedureSearchCode.Unload(iCount)

                    iCount = fraProcedureSearchCode.Count() - 1
                    picSearch(Index).Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraProcedureSearchCode(iCount).Top) + VB6.PixelsToTwipsY(fraProcedureSearchCode(iCount).Height) + 100)
                End If
            Case 2
                If iCount >= 1 Then
                    chkMHad.Unload(iCount)
                    cboMBeforeAfter.Unload(iCount)
                    lblMYearMonthDay.Unload(iCount)
                    cboMYear.Unload(iCount)
                    cboMMonth.Unload(iCount)
                    cboMDay.Unload(iCount)
                    optMExclude.Unload(iCount)
                    optMInclude.Unload(iCount)
                    cmdMSearch.Unload(iCount)
                    cboMedication.Unload(iCount)
                    cmdMClear.Unload(iCount)
                    optMAnd.Unload(iCount)
                    optMOr.Unload(iCount)
                    fraMANDOR.Unload(iCount)
                    fraMSearchCode.Unload(iCount)

                    iCount = fraMSearchCode.Count() - 1
                    picSearch(Index).Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraMSearchCode(iCount).Top) + VB6.PixelsToTwipsY(fraMSearchCode(iCount).Height) + 100)
                End If
            Case 3
                If iCount >= 1 Then
                    chkProbHad.Unload(iCount)
                    cboProbBeforeAfter.Unload(iCount)
                    lblProbYearMonthDay.Unload(iCount)
                    lblProbDateFrom.Unload(iCount)
                    lblProbDateTo.Unload(iCount)

                    cboProbYear.Unload(iCount)
                    cboProbMonth.Unload(iCount)
                    cboProbDay.Unload(iCount)

                    optProblemsExclude.Unload(iCount)
                    optProblemsInclude.Unload(iCount)
                    cmdProblemsSearch.Unload(iCount)
                    cboProblems.Unload(iCount)
                    cmdProbClear.Unload(iCount)
                    optProbAnd.Unload(iCount)
                    optProbOr.Unload(iCount)
                    fraProbANDOR.Unload(iCount)
                    fraProbSearchCode.Unload(iCount)

                    iCount = fraProbSearchCode.Count() - 1
                    ' For problems, picProbSearch is resized rather than picSearch(Index).
                    picProbSearch.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraProbSearchCode(iCount).Top) + VB6.PixelsToTwipsY(fraProbSearchCode(iCount).Height) + 100)
                End If
        End Select
    End Sub

#End Region

End Class
