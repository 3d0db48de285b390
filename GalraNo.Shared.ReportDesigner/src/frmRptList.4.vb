Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Security

Partial Friend Class frmRptList
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "Private Declarations"
#End Region

    Private Sub ConvertColumns(ByVal asColumns(,) As String, ByVal sReportID As String)
        '------------------------------------------------------------------------------------------------
        'Procedure   : ConvertColumns
        'Narrative   : Converts columns.inc to Report_Columns database table
        '------------------------------------------------------------------------------------------------
        Dim iSequenceNumber As Short
        Dim bWriteRecord As Boolean
        Dim bFound As Boolean
        Dim mcTransTS() As MITAREXTransTSType = Nothing
        Dim iRecords As Short
        Dim iRet As Short
        Dim iColumnCtr As Short 'this is the length of the array coming across from columns.inc and filter fields
        Dim iColumnFieldCtr As Short
        Dim iCount As Short

        ' Reset so that the listed names refer only to this conversion.
        msColumnChanges = Nothing

        bWriteRecord = True 'assume success
        iRecords = 0
        ' Both loops start at 1, so index 0 of each array is never read; the second dimension
        ' selects the column and the first selects the field.
        For iColumnCtr = 1 To UBound(asColumns, 2)
            bFound = False

            '--If the Filter Column is not null, find the Report Column to edit.
            '--A 'filter' column is a column that is in the 'CustSQL' Column in report_filter_columns, 
            '  but not SELECTED in report_columns.  If it is selected as well as in the 'CustSQL' column,
            '  then the columnalias is also populated in report_columns.  
            '--When converting columns.inc (which is an array) an item in that array could be a 'FilterColumn' 
            '  that is not selected.  Then if a subsequent item in the array is a selected column, with the same 
            '  name, it may match and update the 'FilterColumn' and not the selected column.  In this case we
            '  need to pass over the FilterCol and search for the next match.
            If asColumns(28, iColumnCtr) = vbNullString Then
                ' A row for which FoundDupeColumn returns True is never matched here, so it falls
                ' through to the delete path below.
                If Not FoundDupeColumn(asColumns, iColumnCtr) Then
                    For iColumnFieldCtr = 1 To UBound(macColumns)
                        If (Trim(macColumns(iColumnFieldCtr).ColumnName) = Trim(asColumns(1, iColumnCtr)) And Trim(asColumns(27, iColumnCtr)) = vbNullString) Or (Trim(macColumns(iColumnFieldCtr).ColumnName) = Trim(asColumns(27, iColumnCtr)) And macColumns(iColumnFieldCtr).FilterColumn = Trim(asColumns(17, iColumnCtr)) And Trim(asColumns(27, iColumnCtr)) <> vbNullString) Then
                            With macColumns(iColumnFieldCtr)
                                ' Only an exact "Y" gives True; "y" or an empty string gives
                                ' False.
                                .CalcColumn = IIf(asColumns(25, iColumnCtr) = "Y", True, False)
                                .ColumnCount = IIf(asColumns(12, iColumnCtr) = "Y", True, False)
                                .ColumnGroupBy = IIf(asColumns(5, iColumnCtr) = "Y", True, False)
                                ' CShort and CByte throw on empty or out-of-range text, and CByte
                                ' accepts only 0 to 255.
                                .ColumnWidth = CShort(asColumns(2, iColumnCtr))
                                .PageBreak = IIf(asColumns(10, iColumnCtr) = "Y", True, False)
                                .SortOrder = CShort(asColumns(19, iColumnCtr))
                                .SortAsc = IIf(asColumns(20, iColumnCtr) = "Y", True, False)
                                .FilterData = asColumns(15, iColumnCtr)
                                .FilterExp = CByte(asColumns(16, iColumnCtr))
                                .SequenceNumber = CShort(asColumns(26, iColumnCtr))
                                .SubTotal = IIf(asColumns(6, iColumnCtr) = "Y", True, False)
                                .SubTotalType = CByte(asColumns(7, iColumnCtr))
                                .ReportTotal = IIf(asColumns(8, iColumnCtr) = "Y", True, False)
                                .ReportTotalType = CByte(asColumns(9, iColumnCtr))
                                .ColumnName = Trim(asColumns(1, iColumnCtr))
                                .OrigColumnName = Trim(asColumns(27, iColumnCtr))
                                ' An empty temp-table type becomes 0; any other value is the
                                ' trimmed text converted on assignment.
                                .ColumnTempTblType = IIf(Trim(asColumns(29, iColumnCtr)) = vbNullString, 0, Trim(asColumns(29, iColumnCtr)))
                                .SortColumn = Trim(asColumns(30, iColumnCtr))
                            End With
                            bFound = True
                            Exit For
                        End If
                    Next iColumnFieldCtr
                End If
            Else
                For iColumnFieldCtr = 1 To UBound(macColumns)
                    If Trim(macColumns(iColumnFieldCtr).ColumnAlias) = Trim(asColumns(28, iColumnCtr)) Then
                        With macColumns(iColumnFieldCtr)
                            .CalcColumn = IIf(asColumns(25, iColumnCtr) = "Y", True, False)
                            .ColumnCount = IIf(asColumns(12, iColumnCtr) = "Y", True, False)
                            .ColumnGroupBy = IIf(asColumns(5, iColumnCtr) = "Y", True, False)
                            ' An incoming width of -1 leaves the stored width unchanged for an
                            ' alias match.
                            If CDbl(asColumns(2, iColumnCtr)) > -1 Then
                                .ColumnWidth = CShort(asColumns(2, iColumnCtr))
                            End If
                            .PageBreak = IIf(asColumns(10, iColumnCtr) = "Y", True, False)
                            .SortOrder = CShort(asColumns(19, iColumnCtr))
                            .SortAsc = IIf(asColumns(20, iColumnCtr) = "Y", True, False)
                            .FilterData = asColumns(15, iColumnCtr)
                            .FilterExp = CByte(asColumns(16, iColumnCtr))
                            .SequenceNumber = CShort(asColumns(26, iColumnCtr))
                            .SubTotal = IIf(asColumns(6, iColumnCtr) = "Y", True, False)
                            .SubTotalType = CByte(asColumns(7, iColumnCtr))
                            .ReportTotal = IIf(asColumns(8, iColumnCtr) = "Y", True, False)
                            .ReportTotalType = CByte(asColumns(9, iColumnCtr))
                            ' The stored column name is replaced only when the incoming row
                            ' carries an original name in row 27.
                            If Trim(asColumns(27, iColumnCtr)) <> vbNullString Then
                                .ColumnName = Trim(asColumns(1, iColumnCtr))
                            End If
                            .OrigColumnName = Trim(asColumns(27, iColumnCtr))
                            .ColumnTempTblType = IIf(Trim(asColumns(29, iColumnCtr)) = vbNullString, 0, Trim(asColumns(29, iColumnCtr)))
                            .SortColumn = Trim(asColumns(30, iColumnCtr))
                        End With
                        bFound = True
                        Exit For
                    End If
                Next iColumnFieldCtr
            End If

            If Not bFound Then
                'The 'width' is initialized to -1 to denote that a column is not shown - not resultant in zero width
                If CDbl(asColumns(2, iColumnCtr)) > -1 Then
                    If msColumnChanges = vbNullString Then
                        msColumnChanges = Trim(asColumns(1, iColumnCtr))
                    Else
                        msColumnChanges = msColumnChanges & ", " & Trim(asColumns(1, iColumnCtr))
                    End If
                End If
                ' Each unmatched column adds 2 to the counter, so iRecords / 2 further down equals
                ' the number of unmatched columns; for example, 3 unmatched columns give iRecords
                ' = 6 and iRecords / 2 = 3.
                iRecords = iRecords + 2
                ReDim Preserve mcTransTS(iRecords)
                mcTransTS(iRecords - 1) = New MITAREXTransTSType

                With mcTrans
                    .Init()
                    .Trans = "DELETE"
                    .Table = "report_columns"
                    ' Single quotes are doubled so that the practice and report IDs stay inside
                    ' their SQL string literals; the sequence number is written with the invariant
                    ' culture so no group separators appear, and CLng throws on non-numeric text.
                    .Where = "WHERE practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' AND report_id ='" & Replace(sReportID, "'", "''") & "' AND sequence_nbr = " & CLng(asColumns(26, iColumnCtr)).ToString(Globalization.CultureInfo.InvariantCulture)
                    .GenSQL = True
                End With
                ' The report-server connection is used only when both IsReportServer() and
                ' mbReportServerEXE are true; And evaluates both operands.
                If (mcMisc.IsReportServer() And mbReportServerEXE) Then
                    iCount = mcMisc.Process(mcODBCRS.DBTransSingle(moTrans, mcTrans))
                Else
                    iCount = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
                End If

                ' The SQL built for this DELETE is kept in the batch that DBExecManyTS runs below.
                mcTransTS(iRecords - 1).Sql = mcTrans.Sql

            End If
        Next iColumnCtr

        'Now loop thru all changed report columns and see if the column still exists.  If not
        'set the width to 0 (invisible), but show the column
        For iColumnCtr = 1 To UBound(macColumns)
            ' Second pass: a stored column whose alias matches no incoming row 28 is flagged as
            ' changed; a width of -1 (hidden) stays -1, and any other width becomes 0.
            bFound = False
            For iColumnFieldCtr = 1 To UBound(asColumns, 2)
                If Trim(macColumns(iColumnCtr).ColumnAlias) = Trim(asColumns(28, iColumnFieldCtr)) Then
                    bFound = True
                    Exit For
                End If
            Next iColumnFieldCtr

            If Not bFound Then 'column no longer exists - set display flag to invisible
                ' mbColumnChanges is only ever set to True in this method and is never cleared
                ' here.
                mbColumnChanges = True
                If macColumns(iColumnCtr).ColumnWidth <> -1 Then
                    macColumns(iColumnCtr).ColumnWidth = 0
                End If
            End If
        Next iColumnCtr

        If iRecords > 0 Then
            ' When every incoming column went unmatched, the queued deletes are not run, and this
            ' message replaces the list of changed column names.
            If iRecords / 2 = UBound(asColumns, 2) Then
                bWriteRecord = False
                msColumnChanges = "The columns from this report could not be converted.  Please view the column filter and make the necessary changes.  Then, re-save the report." & vbCrLf
            End If
        End If

        If iRecords > 0 And bWriteRecord Then
            If (mcMisc.IsReportServer() And mbReportServerEXE) Then
                iRet = mcMisc.Process(mcODBCRS.DBExecManyTS(mcTransTS, False, False))
            Else
                iRet = mcMisc.Process(mcODBC.DBExecManyTS(mcTransTS, False, False))
            End If
        End If

        ' Find the highest sequence number so that columns with 0 can be numbered after it; for
        ' example, with a maximum of 7, two zero-sequence columns become 8 and 9.
        iSequenceNumber = 0
        For iColumnFieldCtr = 1 To UBound(macColumns)
            If macColumns(iColumnFieldCtr).SequenceNumber > iSequenceNumber Then
                iSequenceNumber = macColumns(iColumnFieldCtr).SequenceNumber
            End If
        Next iColumnFieldCtr

        'check if sequence_nbr is null.
        For iColumnFieldCtr = 1 To UBound(macColumns)
            If macColumns(iColumnFieldCtr).SequenceNumber = 0 Then
                iSequenceNumber = iSequenceNumber + 1
                macColumns(iColumnFieldCtr).SequenceNumber = iSequenceNumber
            End If
        Next iColumnFieldCtr
    End Sub

    Private Sub ConvertFilterColumnsForGuids(ByVal iFilterColumn As Short)
        'Created this Sub to fix bug 11651 in SubVersion
        'Pacific is selecting filter for guids differently that is not compatible within
        '  the report printing functions of Classic, so this sub is needed.
        If (macFilterFields(iFilterColumn).DataType = 16) Then
            ' Only text containing link_id or appt_resched_id gets past this check, so the
            ' interim_appt_id and final_appt_id branches run only when appt_resched_id is also
            ' present and link_id is not.
            If ((InStr(1, macFilterFields(iFilterColumn).SQLInfo, "link_id") > 0) Or (InStr(1, macFilterFields(iFilterColumn).SQLInfo, "appt_resched_id") > 0)) Then
                If (InStr(1, macFilterFields(iFilterColumn).SQLInfo, "link_id") > 0) Then
                    macFilterFields(iFilterColumn).SQLInfo = "and (c.link_id"
                ElseIf (InStr(1, macFilterFields(iFilterColumn).SQLInfo, "interim_appt_id") > 0) Then
                    macFilterFields(iFilterColumn).SQLInfo = " and (a.interim_appt_id"
                ElseIf (InStr(1, macFilterFields(iFilterColumn).SQLInfo, "final_appt_id") > 0) Then
                    macFilterFields(iFilterColumn).SQLInfo = " and (a.final_appt_id"
                Else
                    macFilterFields(iFilterColumn).SQLInfo = "and (ap.appt_resched_id"
                End If

                ' The replacement text ends in ")" to close the parenthesis that the rewritten
                ' SQLInfo opens; DefaultData that fits none of these patterns is left unchanged.
                If (InStr(1, macFilterFields(iFilterColumn).DefaultData, "<> ''") > 0) And (InStr(1, macFilterFields(iFilterColumn).DefaultData, "or") = 0) Then
                    macFilterFields(iFilterColumn).DefaultData = "is not null)"
                ElseIf (InStr(1, macFilterFields(iFilterColumn).DefaultData, "= ''") > 0) And (InStr(1, macFilterFields(iFilterColumn).DefaultData, "or") = 0) Then
                    macFilterFields(iFilterColumn).DefaultData = "is null)"
                ElseIf ((InStr(1, macFilterFields(iFilterColumn).DefaultData, "= ''") > 0) And (InStr(1, macFilterFields(iFilterColumn).DefaultData, "or") > 0)) Then
                    ' A blank test combined with "or" cannot be expressed as a single null test,
                    ' so the default is cleared.
                    macFilterFields(iFilterColumn).DefaultData = Nothing
                End If
            End If
        End If
    End Sub

    Private Sub ConvertFilterColumns(ByVal asFilter(,) As String, ByVal sReportID As String)
        '------------------------------------------------------------------------------------------------
        'Procedure      : ConvertFilterColumns
        'Narrative      : Converts Filter_Columns.Inc to Report_FilterColumns database table
        '------------------------------------------------------------------------------------------------
        On Error GoTo L1
        Dim bWriteRecord As Boolean
        Dim iColumnCtr As Short
        Dim bFound As Boolean
        Dim sColCaption As String = Nothing
        Dim mcTransTS() As MITAREXTransTSType = Nothing
        Dim iRecords As Short
        Dim iRet As Short
        Dim iCtr As Short
        ' Reset so that the listed captions refer only to this conversion.
        msFilterColumnChanges = Nothing
        iRecords = 0
        bWriteRecord = True 'assume success

        For iColumnCtr = 1 To UBound(asFilter, 2)
            bFound = False
            For iCtr = 1 To UBound(macFilterFields)
                'The DataType condition is necessary because 2 array rows are written
                '  (one with datatype 5, the other with datatype 6) for user filters 'current user' and 'current group'.  Leaving the condition out
                '  causes a bug when fixing version 3 reports (16280).
                If macFilterFields(iCtr).SQLStatement = CDbl(Trim(asFilter(6, iColumnCtr))) And macFilterFields(iCtr).DataType = CDbl(Trim(asFilter(2, iColumnCtr))) And Trim(Trim(macFilterFields(iCtr).CaptionInfo)) = Trim(Trim(asFilter(5, iColumnCtr))) Then
                    With macFilterFields(iCtr)
                        .DefaultData = Trim(asFilter(4, iColumnCtr))
                        ' This must run after DefaultData is assigned, because it rewrites
                        ' DefaultData; assigning DefaultData afterwards would overwrite the
                        ' rewrite.
                        ConvertFilterColumnsForGuids(iCtr)
                        .IncludeFilter = IIf(Trim(asFilter(8, iColumnCtr)) = "Y", True, False)
                        .DateType = CByte(Trim(asFilter(7, iColumnCtr)))
                    End With
                    bFound = True
                    Exit For
                End If
            Next iCtr
            If Not bFound Then
                ' Once the list has text, a caption is appended only if it does not already appear
                ' in the list; InStr matches substrings, so a caption contained in a longer one
                ' counts as present.
                If Len(msFilterColumnChanges) > 0 Then
                    'This should only come into play when the filter column is in error
                    If InStr(1, msFilterColumnChanges, Trim(asFilter(5, iColumnCtr))) = 0 Then
                        If msFilterColumnChanges = vbNullString Then
                            msFilterColumnChanges = Trim(asFilter(5, iColumnCtr))
                        Else
                            msFilterColumnChanges = msFilterColumnChanges & ", " & Trim(asFilter(5, iColumnCtr))
                        End If
                    End If
                Else
                    If msFilterColumnChanges = vbNullString Then
                        msFilterColumnChanges = Trim(asFilter(5, iColumnCtr))
                    Else
                        msFilterColumnChanges = msFilterColumnChanges & ", " & Trim(asFilter(5, iColumnCtr))
                    End If
                End If

                ' The filter counter adds 1 per unmatched row and fills index iRecords, so index 0
                ' of the batch is left unused.
                iRecords = iRecords + 1
                ReDim Preserve mcTransTS(iRecords)
                mcTransTS(iRecords) = New MITAREXTransTSType

                With mcTrans
                    .Init()
                    .Trans = "DELETE"
                    .Table = "report_filter_columns"
                    .Where = "WHERE practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' AND report_id = '" & Replace(sReportID, "'", "''") & "' AND sequence_nbr = " & CLng(asFilter(11, iColumnCtr)).ToString(Globalization.CultureInfo.InvariantCulture)
                    .GenSQL = True
                End With
                If (mcMisc.IsReportServer() And mbReportServerEXE) Then
                    iRet = mcMisc.Process(mcODBCRS.DBTransSingle(moTrans, mcTrans))
                Else
                    iRet = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
                End If

                mcTransTS(iRecords).Sql = mcTrans.Sql

            End If
        Next iColumnCtr

        'Now check if all the filters are still present
        For iColumnCtr = 1 To UBound(macFilterFields)
            bFound = False
            For iCtr = 1 To UBound(asFilter, 2)
                ' A caption of Nothing is compared as an empty string.
                If macFilterFields(iColumnCtr).CaptionInfo Is Nothing Then
                    sColCaption = vbNullString
                Else
                    sColCaption = macFilterFields(iColumnCtr).CaptionInfo.Trim()
                End If

                If macFilterFields(iColumnCtr).SQLStatement = CDbl(Trim(asFilter(6, iCtr))) And macFilterFields(iColumnCtr).DataType = CDbl(Trim(asFilter(2, iCtr))) And sColCaption = Trim(Trim(asFilter(5, iCtr))) Then
                    bFound = True
                    Exit For
                End If
            Next iCtr
            If Not bFound Then
                mbFilterColumnChanges = True
            End If
        Next iColumnCtr

        'If they were not all converted just write a message...don't save it.
        If iRecords > 0 Then
            ' When every incoming filter row went unmatched, the queued deletes are not run, and
            ' this message replaces the list of changed captions.
            If iRecords = UBound(asFilter, 2) Then
                bWriteRecord = False
                msFilterColumnChanges = "The filters from this report could not be converted.  Please view the Filter 1 and Filter 2 tabs and make the necessary changes.  Then, re-save the report." & vbCrLf
            End If
        End If
        If iRecords > 0 And bWriteRecord Then
            If (mcMisc.IsReportServer() And mbReportServerEXE) Then
                iRet = mcMisc.Process(mcODBCRS.DBExecManyTS(mcTransTS, False, False))
            Else
                iRet = mcMisc.Process(mcODBC.DBExecManyTS(mcTransTS, False, False))
            End If
        End If
' The normal exit also passes through ReRaiseError.
L0:
        mcMisc.ReRaiseError()
        Exit Sub
L1:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "ConvertFilterColumns")
        GoTo L0
    End Sub

    Private Function MMCheckReportSecurity(ByVal yType As Byte) As Boolean
        '------------------------------------------------------------------------------------------------
        'Procedure	: MMCheckReportSecurity
        'Narrative	: Checks security permissions on reports
        '------------------------------------------------------------------------------------------------
        MMCheckReportSecurity = False
        ' Types in the first Case load with no permission check, and 42 is accepted there as well;
        ' every other listed type needs its one operation permission, and the function returns
        ' True only when that check passes.
        Select Case yType
            '1 - Scheduled, 2 - IMMEDIATE, 3 - Waiting to Print, 4 - history, 5 - list, 6 - Supported Calc, 7 - Cost Budget
            '8 - Quick Rpts, 9 - Ext Bal, 10 - Last Year Bud, 11 - User, 12 - Summary, 13 - Exp/Div/Eff, 14 - Ad Hoc
            '15 - Ad Hoc Pkg, 16 - Summarized Rollforward, 17 - Control Risk, 18 - Audit Risk, 19 - ICE
            '20 - Overlap, 21 - Physician Productivity, 22 - ICE w/Variance, 23 - Worksheet, 24 - File Maintenance
            '25 - User Defined Elements, 26 - Compensation Determinants, 27 - Physician Compensation
            '28 - Practice Information, 29 - Affiliation Contract, 30 - Service Center, 31 - Compensation, 32 - Adjustment
            '33 - Waiting to Print (Adjustments), 34 - Problem, 35 - Quality Check, 36 - UDE Reporting
            '37 - Phys Stat Summary / Detail, 38 - Var Stat Summary / Detail, 39 - Event Significance
            '40 - Event Definitions
            Case 1, 7, 9, 10, 12, 14, 16, 17, 19 To 22, 25 To 27, 29, 32, 33, 36 To 38, 42
            'These are ok
            Case 2, 23 'immediate
                If gcSecurity.CheckOperation(PermPosOperation.WorksheetView) = False Then
                    Exit Function
                End If
            Case 3, 11 'waiting to print
                If gcSecurity.CheckOperation(PermPosOperation.ReportsView) = False Then
                    Exit Function
                End If
            Case 4 'history
                If (gcSecurity.CheckOperation(PermPosOperation.ReportsPrint) = False) Then
                    Exit Function
                End If
            Case 5 'Base Files
                If gcSecurity.CheckOperation(PermPosOperation.ReportsViewInvestmentEarnings) = False Then
                    Exit Function
                End If
            Case 6 'run on charge transfer
                If gcSecurity.CheckOperation(PermPosOperation.ReportsViewGeneralLedgerTransfers) = False Then
                    Exit Function
                End If
            Case 8 'Wizard
                If gcSecurity.CheckOperation(PermPosOperation.ReportsViewReportDesigner) = False Then
                    Exit Function
                End If
            Case 15 'practice profile base file
                If gcSecurity.CheckOperation(PermPosOperation.BaseFilesViewPracticeProfile) = False Then
                    Exit Function
                End If
            Case 28 'practice information
                If gcSecurity.CheckOperation(PermPosOperation.ClientViewPracticeInformation) = False Then
                    Exit Function
                End If
            Case 35 'quality check
                If gcSecurity.CheckOperation(PermPosOperation.QualityCheckView) = False Then
                    Exit Function
                End If
            ' An unlisted type shows a message and returns False.
            Case Else 'unknown filter - can't load
                mcMisc.ShowMessageBox("Memorized Report has an unknown report type and will not load." & vbNewLine & mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, vbNullString)
                Exit Function
        End Select

        MMCheckReportSecurity = True
    End Function

    Public Sub MMProcessMessage(ByVal eMsgID As QBCalls, ByVal objPasser As Object, ByVal ParamArray avparms() As Object)
        'Receives requests to execute a command of some sort.

        Select Case eMsgID
            Case QBCalls.SQLReportsPR 'custom printing
                SQL("REPORTS")
            Case QBCalls.StandardPR
                ' avparms(0) is read without a length check, so a StandardPR call with no
                ' parameters throws; message IDs not listed here are ignored.
                If avparms(0) = "CloseReports" Then
                    Me.Close()
                End If
        End Select
    End Sub
End Class
