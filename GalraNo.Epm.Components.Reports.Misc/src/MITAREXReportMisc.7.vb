' Saves the report currently loaded in this object as a stored report definition. A new report
' gets a fresh GUID; a replacement keeps the report ID the caller passes. MMSaveReport reads the
' header, footer, report-property, temp-table, column, filter-field and addendum state held in the
' class's fields, and turns each part into an insert whose generated SQL text is collected in one
' array. The properties row comes first, then the run, modify and save permission entries, then
' the child rows, and every row carries the same report_id. Only after the whole batch is built is
' an existing report passed to KillReport and the batch executed in one call. On success the
' in-memory report properties are pointed at the saved copy.
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Shared.Licensing.License

Partial Public Class MITAREXReportMisc
    Inherits NGEPMBase

    ''' <summary>
    ''' Returns True only when the batch call succeeds and the in-memory properties are updated.
    ''' Each of these leaves it False: an empty name or type, a declined overwrite, a failed
    ''' KillReport, a zero batch status, or any runtime error. Every path ends at exitFunction, so
    ''' the wait cursor is reset whichever way the method leaves.
    ''' </summary>
    Public Function MMSaveReport(ByVal sName As String, ByVal sType As String, ByVal sID As String) As Boolean

        Dim sReportID As String = String.Empty
        Dim sRptType As String = String.Empty
        Dim cd As Date
        Dim cu As Short
        Dim dd As Date
        Dim du As Short
        Dim md As Date
        Dim mu As Short
        Dim tcCTransType As New MITAREXTransType
        Dim trans() As MITAREXTransTSType
        Dim tiStat As Int16
        Dim tiRv As Int32
        Dim tiD As Int32
        Dim tiCount As Int32
        Dim sRows(,) As String
        Dim tiCols As Int16
        Dim tbVals() As Object
        Dim ti As Int32

        ' tbVals is handed to every DBTransSingle call and cleared with Array.Clear after a
        ' successful save, so it needs a real array from the start.
        ReDim tbVals(0)
        On Error GoTo ErrorHandler

        ' The save form is built on the first call only; later calls on the same object reuse it.
        If mfrmReportSave Is Nothing Then
            mfrmReportSave = New frmReportSave(mcMisc, mcODBC, mcODBCRS, mcPlaybook, mcEventSettings, mcSecurity)
        End If
        Erase sRows
        MMSaveReport = False

        sRptType = vbNullString
        ' du = -1 means no last-run data was found. It becomes 0 or more only when an existing row
        ' has a last-run timestamp; while it stays negative, last_run_by_timestamp and
        ' last_run_by_user_id are written as nulls.
        du = -1

        ' For a system-level report, saving over one that already exists needs a Yes from the
        ' user. Answering No leaves through exitFunction with the result still False.
        If ProcessSystemReport(mcRptProps.ReportType) Then
            sRptType = sType
            If SystemReportExists(mcRptProps.ReportType, sID, sType, Nothing) Then
                If mcMisc.ShowMessageBox("This system level report already exists." & vbNewLine & "Overwrite the existing report?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "") = MsgBoxResult.No Then
                    GoTo exitFunction
                End If
            End If
        End If
        ' In VB a Nothing string compares equal to "", so both Nothing and an empty ID take the
        ' new-report branch.
        If sID <> Nothing Then
            With tcCTransType
                .Init()
                .Trans = "SELECT"
                .Table = "report_properties"
                .Columns = "create_timestamp, created_by, last_run_by_timestamp, last_run_by_user_id"
                ' Single quotes in the ID are doubled inside the literal, so an ID a'b becomes
                ' 'a''b' in the WHERE text.
                .Where = "WHERE report_id = '" & Replace(sID, "'", "''") & "'"
                .FormatCol(1) = TransTypeFormat.NGCONVDATETIMEMIL
                .FormatCol(2) = TransTypeFormat.mmFormatInt
                .FormatCol(3) = TransTypeFormat.NGCONVDATETIMEMIL
                .FormatCol(4) = TransTypeFormat.mmFormatInt
            End With
            ' sRows is indexed (column, row) and tiD holds the row count. When no row matches, cd
            ' and cu keep their default values and du stays -1.
            tiStat = mcMisc.Process(mcODBC.DBLoadArray(tcCTransType, sRows, tiCols, tiD, vbNullString))
            If tiD > 0 Then
                cd = NGDate(sRows(1, 1))
                cu = CShort(Val(sRows(2, 1)))
                ' An empty last-run timestamp leaves dd and du unset, so the replacement keeps the
                ' never-run state.
                If sRows(3, 1) <> vbNullString Then
                    dd = NGDate(sRows(3, 1))
                    du = CShort(Val(sRows(4, 1)))
                End If
            End If

            ' The old rows are removed only after the new batch is built. The same report_id
            ' is reused, so the replacement keeps the ID the caller passed in.
            sReportID = sID
        Else
            ' A new report is stamped with the database's current time and the current user as its
            ' creator, and gets a newly generated GUID as its ID.
            cd = mcODBC.DBFormat(mcODBC.DBGetDateTime("FULL"), TransTypeFormat.NGCONVDATETIMEMIL, True) & "M"
            cu = mcMisc.User
            sReportID = mcODBC.CreateGUID()
        End If

        ' The modify stamp is always the current database time and current user, for new and
        ' replaced reports alike.
        md = mcODBC.DBFormat(mcODBC.DBGetDateTime("FULL"), TransTypeFormat.NGCONVDATETIMEMIL, True) & "M"
        mu = mcMisc.User

        If sRptType <> vbNullString Then
            sType = sRptType
        End If

        ' `Or` evaluates both tests; either empty value shows the message and falls through to
        ' exitFunction with the result False.
        If sName = vbNullString Or sType = vbNullString Then
            mcMisc.ShowMessageBox(mmMsgSaveRpt, MsgBoxStyle.Exclamation or MsgBoxStyle.OkOnly, "")
        Else
            tcCTransType = New MITAREXTransType
            ' When a parent report index is set, the saved name is replaced by the first 30
            ' characters of the parent report ID. Mid returns the whole string when it is shorter.
            If miParentReportIndex > 0 Then
                sName = Mid(msParentReportID, 1, 30)
            End If
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            ' Batch entries start at index 1, and ti always holds the next index to fill.
            ti = 1
            Erase trans
            ReDim trans(ti)
            trans(ti) = New MITAREXTransTSType
            With tcCTransType
                .Init()
                .Trans = "Insert"
                .Table = "report_properties"
                ' The column list is positional: Vars(n) fills the n-th name here, so adding a
                ' column means appending a name and a matching Vars index in the same order.
                .VarColumns = "practice_id, report_id, report_type_id, description, report_name, " _
                    & "report_type, main_title, main_title_align, main_title_filter, report_title, " _
                    & "report_title_align, report_title_filter, sub_title, sub_title_align, sub_title_filter, " _
                    & "header_date_prepared_format, header_date_prepared_align, header_page_num_format, " _
                    & "header_page_num_align, practice_name_ind, practice_name_align, practice_logo_ind, " _
                    & "practice_logo_align, free_form, free_form_align, footer_date_prepared_format, " _
                    & "footer_date_prepared_align, footer_page_num_format, footer_page_num_align, " _
                    & "drill_type, drill_column, print_alignment, print_landscape_ind, enc_ind, invoices_ind, " _
                    & "neg_num_format, "
                .VarColumns = .VarColumns _
                    & "num_no_cents_ind, num_no_zeros_ind, self_pay_ind, unposted_trans_ind, " _
                    & "unapplied_trans, totals_only_ind, report_total_desc, sub_total_desc, " _
                    & "sub_total_count_ind, always_print_header_ind, always_print_footer_ind, " _
                    & "report_version, accounts_ind, budgets_ind, line_wrapping_ind, double_space_ind, " _
                    & "create_timestamp, created_by, modify_timestamp, modified_by, " _
                    & "last_run_by_timestamp, last_run_by_user_id, print_rpt_def_ind, KBM_reminder_ind "
                .Vars(1) = mcMisc.PracticeID
                .Vars(2) = sReportID
                .Vars(3) = sType
                .Vars(4) = sName
                ' Uses the original report name when one is set. A Nothing or empty original name
                ' falls back to ReportName.
                .Vars(5) = IIf(mcRptProps.ReportOrigName = Nothing, mcRptProps.ReportName, mcRptProps.ReportOrigName)
                .Vars(6) = mcRptProps.ReportType
                .VarFormat(6) = TransTypeFormat.mmFormatInt
                .Vars(7) = mcHeader.MainTitle
                .Vars(8) = mcHeader.MainTitleAlign
                .VarFormat(8) = TransTypeFormat.mmFormatInt
                .Vars(9) = mcHeader.MainTitleFilter
                .Vars(10) = mcHeader.ReportTitle
                .Vars(11) = mcHeader.ReportTitleAlign
                .VarFormat(11) = TransTypeFormat.mmFormatInt
                .Vars(12) = mcHeader.ReportTitleFilter
                .Vars(13) = mcHeader.SubTitle
                .Vars(14) = mcHeader.SubTitleAlign
                .VarFormat(14) = TransTypeFormat.mmFormatInt
                .Vars(15) = mcHeader.SubTitleFilter
                .Vars(16) = mcHeader.DatePreparedFormat
                .Vars(17) = mcHeader.DatePreparedAlign
                .VarFormat(17) = TransTypeFormat.mmFormatInt
                .Vars(18) = mcHeader.PageNumFormat
                .Vars(19) = mcHeader.PageNumAlign
                .VarFormat(19) = TransTypeFormat.mmFormatInt
                ' Boolean settings are stored as "Y" or "N" text; numeric settings get mmFormatInt
                ' so they are written as integers.
                .Vars(20) = IIf(mcHeader.PracticeName, "Y", "N")
                .Vars(21) = mcHeader.PracticeNameAlign
                .VarFormat(21) = TransTypeFormat.mmFormatInt
                .Vars(22) = IIf(mcHeader.PracticeLogo, "Y", "N")
                .Vars(23) = mcHeader.PracticeLogoAlign
                .VarFormat(23) = TransTypeFormat.mmFormatInt

                .Vars(24) = mcFooter.FreeForm
                .Vars(25) = mcFooter.FreeFormAlign
                .VarFormat(25) = TransTypeFormat.mmFormatInt
                .Vars(26) = mcFooter.DatePreparedFormat
                .Vars(27) = mcFooter.DatePreparedAlign
                .VarFormat(27) = TransTypeFormat.mmFormatInt

                .Vars(28) = mcFooter.PageNumFormat
                .Vars(29) = mcFooter.PageNumAlign
                .VarFormat(29) = TransTypeFormat.mmFormatInt
                .Vars(30) = mcRptProps.DrillType
                .VarFormat(30) = TransTypeFormat.mmFormatInt
                .Vars(31) = mcRptProps.DrillColumn
                .VarFormat(31) = TransTypeFormat.mmFormatInt
                .Vars(32) = mcRptProps.ReportPrintAlignment
                .VarFormat(32) = TransTypeFormat.mmFormatInt
                .Vars(33) = IIf(mcRptProps.ReportPrintLandscape, "Y", "N")
                .Vars(34) = IIf(mcRptProps.ReportEncounters, "Y", "N")
                .Vars(35) = IIf(mcRptProps.ReportInvoices, "Y", "N")
                .Vars(36) = mcRptProps.ReportNegNumbersFormat
                .VarFormat(36) = TransTypeFormat.mmFormatInt
                .Vars(37) = IIf(mcRptProps.ReportNumbersNoCents, "Y", "N")
                .Vars(38) = IIf(mcRptProps.ReportNumbersNoZeros, "Y", "N")
                .Vars(39) = IIf(mcRptProps.ReportSelfPay, "Y", "N")
                .Vars(40) = IIf(mcRptProps.ReportUnpostedTrans, "Y", "N")
                ' unapplied_trans is three-valued. "Y" stays "Y"; "N", Nothing or "" become "N";
                ' any other value, such as "X", is stored as "O".
                If mcRptProps.ReportUnappliedTransFilter = "Y" Then
                    .Vars(41) = "Y"
                ElseIf mcRptProps.ReportUnappliedTransFilter = "N" Or mcRptProps.ReportUnappliedTransFilter = Nothing Then
                    .Vars(41) = "N"
                Else
                    .Vars(41) = "O"
                End If
                .Vars(42) = IIf(mcRptProps.ReportTotalsOnly, "Y", "N")
                ' Both total captions are cut to 30 characters with Left, which returns shorter
                ' strings unchanged.
                .Vars(43) = Left(mcRptProps.ReportTotalText, 30)
                .Vars(44) = Left(mcRptProps.SubTotalText, 30)
                .Vars(45) = IIf(mcRptProps.SubTotalCount, "Y", "N")
                .Vars(46) = IIf(mcRptProps.ReportAlwaysPrintHeader, "Y", "N")
                .Vars(47) = IIf(mcRptProps.ReportAlwaysPrintFooter, "Y", "N")
                .Vars(48) = mcMisc.PackageVersion
                ' accounts_ind and budgets_ind take the same encounter and invoice flags that fill
                ' enc_ind and invoices_ind.
                .Vars(49) = IIf(mcRptProps.ReportEncounters, "Y", "N")
                .Vars(50) = IIf(mcRptProps.ReportInvoices, "Y", "N")
                .Vars(51) = IIf(mcRptProps.ReportTextWrapping, "Y", "N")
                .Vars(52) = IIf(mcRptProps.ReportDoubleSpace, "Y", "N")

                ' Store date as Integer instead of Char
                .Vars(53) = cd
                .VarFormat(53) = TransTypeFormat.NGDATETIMEMILJULIAN
                .Vars(54) = cu
                .VarFormat(54) = TransTypeFormat.mmFormatInt
                .Vars(55) = md
                .VarFormat(55) = TransTypeFormat.NGDATETIMEMILJULIAN
                .Vars(56) = mu
                .VarFormat(56) = TransTypeFormat.mmFormatInt

                ' Last-run values are copied only when the existing row had them; otherwise both
                ' columns go in as Nothing with text format.
                If du >= 0 Then
                    .Vars(57) = dd
                    .VarFormat(57) = TransTypeFormat.NGDATETIMEMILJULIAN

                    .Vars(58) = du
                    .VarFormat(58) = TransTypeFormat.mmFormatInt
                Else
                    .Vars(57) = Nothing
                    .VarFormat(57) = TransTypeFormat.mmFormatText

                    .Vars(58) = Nothing
                    .VarFormat(58) = TransTypeFormat.mmFormatText
                End If
                .Vars(59) = IIf(mbReportDefinitions, "Y", "N")

                .Vars(60) = IIf(mcRptProps.ReportUpdateKBMReminders, "Y", "N")

                ' With GenSQL set, the statement text is read back from .Sql after DBTransSingle
                ' and stored as the next batch entry.
                .GenSQL = True

                tiStat = mcODBC.DBTransSingle(tbVals, tcCTransType, Nothing)
                ' ReDim Preserve grows trans to hold index ti while keeping every statement
                ' already collected.
                ReDim Preserve trans(ti)
                trans(ti) = New MITAREXTransTSType
                trans(ti).Sql = tcCTransType.Sql

                ' Each call gets the running index, the batch array and the report ID, together
                ' with the user and security-group lists for RUN, MODIFY and SAVE in turn.
                GenerateAllowedSQL(ti, "RUN", trans, sReportID, RunUsers, RunSecGroups)

                GenerateAllowedSQL(ti, "MODIFY", trans, sReportID, ModUsers, ModSecGroups)
                GenerateAllowedSQL(ti, "SAVE", trans, sReportID, SaveUsers, SaveSecGroups)

                ' ti moves past the last slot used before the child-table rows are appended.
                ti = ti + 1

                ' The array is walked from 1, so element 0 is never saved. Temp-table types 1 and
                ' 102 are skipped and produce no rows.
                For tiRv = 1 To UBound(macTempTbls)
                    If Not macTempTbls(tiRv).TempTblType = 1 And Not macTempTbls(tiRv).TempTblType = 102 Then
                        .Init()
                        .Trans = "Insert"
                        .Table = "report_temp_tables"
                        .VarColumns = "practice_id, report_id, temp_table_type, all_data_ind, " _
                            & "temp_table_filter_name, include_data_not_equal_ind"
                        .Vars(1) = mcMisc.PracticeID
                        .Vars(2) = sReportID
                        .Vars(3) = macTempTbls(tiRv).TempTblType
                        .VarFormat(3) = TransTypeFormat.mmFormatInt
                        .Vars(4) = IIf(macTempTbls(tiRv).TempTblAll, "Y", "N")
                        .Vars(5) = macTempTbls(tiRv).TempTblFilterVal
                        .Vars(6) = IIf(macTempTbls(tiRv).TempTblFilterNotExist, "Y", "N")
                        .Signature = SignatureFormat.NGSIGCONVERT
                        .GenSQL = True

                        tiStat = mcODBC.DBTransSingle(tbVals, tcCTransType, Nothing)
                        ReDim Preserve trans(ti)
                        trans(ti) = New MITAREXTransTSType
                        trans(ti).Sql = tcCTransType.Sql

                        ti = ti + 1

                        ' A temp table that isn't marked all-data has its current contents copied
                        ' row by row, so the saved report keeps the chosen filter values.
                        If macTempTbls(tiRv).TempTblAll = False Then
                            ' since you are NOT downloading all
                            .Init()
                            .Trans = "select"
                            .Table = macTempTbls(tiRv).TempTblName
                            .Columns = "*"

                            tiStat = mcODBC.DBLoadArray(tcCTransType, sRows, tiCols, tiD, vbNullString)

                            ' Only tables with one to three columns are copied, and an empty table
                            ' adds nothing. Columns are trimmed and joined with tabs, so a row ("A
                            ' ", " B") is stored as "A" & vbTab & "B".
                            If tiD > 0 And (tiCols = 1 Or tiCols = 2 Or tiCols = 3) Then
                                For tiCount = 1 To tiD
                                    .Init()
                                    .Trans = "Insert"
                                    .Table = "report_temp_tables_data"

                                    .VarColumns = "practice_id, report_id, temp_table_type, temp_table_data"
                                    .Vars(1) = mcMisc.PracticeID
                                    .Vars(2) = sReportID
                                    .Vars(3) = macTempTbls(tiRv).TempTblType
                                    .VarFormat(3) = TransTypeFormat.mmFormatInt
                                    Select Case tiCols
                                        Case 1
                                            .Vars(4) = Trim(sRows(1, tiCount))
                                        Case 2
                                            .Vars(4) = Trim(sRows(1, tiCount)) & vbTab & Trim(sRows(2, tiCount))
                                        Case 3
                                            .Vars(4) = Trim(sRows(1, tiCount)) & vbTab & Trim(sRows(2, tiCount)) & vbTab & Trim(sRows(3, tiCount))
                                    End Select
                                    .Signature = SignatureFormat.NGSIGCONVERT
                                    .GenSQL = True

                                    tiStat = mcODBC.DBTransSingle(tbVals, tcCTransType, Nothing)
                                    ReDim Preserve trans(ti)
                                    trans(ti) = New MITAREXTransTSType
                                    trans(ti).Sql = tcCTransType.Sql

                                    ti = ti + 1
                                Next tiCount
                            End If

                        End If
                    End If
                Next tiRv
                ' column information
                For tiRv = 1 To UBound(macColumns)
                    ' sequence_nbr is the column's array position, so the stored order matches
                    ' macColumns. For example, the third column in the array is saved with
                    ' sequence 3.
                    .Init()
                    .Trans = "Insert"
                    .Table = "report_columns"
                    .VarColumns = "practice_id, report_id, sequence_nbr, column_name, " _
                                  & "column_width, column_align, column_format, " _
                                  & "column_groupby_ind, subtotal_ind, subtotal_type, " _
                                  & "report_total_ind, report_total_type, " _
                                  & "page_break_ind, skip_line_ind, column_count_ind, " _
                                  & "empty_text, filter_type, filter_data, " _
                                  & "filter_expression, filter_column, column_type, " _
                                  & "sort_order, sort_asc_ind, data_column, " _
                                  & "repeat_column_ind, aggregate_column_datafield, " _
                                  & "groupby_column_datafield, calc_column_ind, " _
                                  & "orig_column_name, column_alias, temp_table_type, " _
                                  & "sort_column "
                    .Vars(1) = mcMisc.PracticeID
                    .Vars(2) = sReportID
                    .Vars(3) = tiRv
                    .VarFormat(3) = TransTypeFormat.mmFormatInt
                    .Vars(4) = macColumns(tiRv).ColumnName
                    .Vars(5) = macColumns(tiRv).ColumnWidth
                    .VarFormat(5) = TransTypeFormat.mmFormatInt
                    .Vars(6) = macColumns(tiRv).ColumnAlign
                    .VarFormat(6) = TransTypeFormat.mmFormatInt
                    .Vars(7) = macColumns(tiRv).ColumnFormat
                    .Vars(8) = IIf(macColumns(tiRv).ColumnGroupBy, "Y", "N")
                    .Vars(9) = IIf(macColumns(tiRv).SubTotal, "Y", "N")
                    .Vars(10) = macColumns(tiRv).SubTotalType
                    .VarFormat(10) = TransTypeFormat.mmFormatInt
                    .Vars(11) = IIf(macColumns(tiRv).ReportTotal, "Y", "N")
                    .Vars(12) = macColumns(tiRv).ReportTotalType
                    .VarFormat(12) = TransTypeFormat.mmFormatInt
                    .Vars(13) = IIf(macColumns(tiRv).PageBreak, "Y", "N")
                    .Vars(14) = IIf(macColumns(tiRv).SkipLine, "Y", "N")
                    .Vars(15) = IIf(macColumns(tiRv).ColumnCount, "Y", "N")
                    .Vars(16) = macColumns(tiRv).EmptyText
                    .Vars(17) = macColumns(tiRv).FilterType
                    .VarFormat(17) = TransTypeFormat.mmFormatInt
                    .Vars(18) = macColumns(tiRv).FilterData
                    .Vars(19) = macColumns(tiRv).FilterExp
                    .VarFormat(19) = TransTypeFormat.mmFormatInt
                    .Vars(20) = macColumns(tiRv).FilterColumn
                    .Vars(21) = macColumns(tiRv).ColumnType
                    .VarFormat(21) = TransTypeFormat.mmFormatInt
                    .Vars(22) = macColumns(tiRv).SortOrder
                    .VarFormat(22) = TransTypeFormat.mmFormatInt
                    .Vars(23) = IIf(macColumns(tiRv).SortAsc, "Y", "N")
                    .Vars(24) = macColumns(tiRv).DataColumn
                    .VarFormat(24) = TransTypeFormat.mmFormatInt
                    .Vars(25) = IIf(macColumns(tiRv).RepeatColumn, "Y", "N")
                    .Vars(26) = macColumns(tiRv).AggregateCountColumn
                    .Vars(27) = macColumns(tiRv).ColumnGroupByName
                    .Vars(28) = IIf(macColumns(tiRv).CalcColumn, "Y", "N")
                    .Vars(29) = macColumns(tiRv).OrigColumnName
                    .Vars(30) = macColumns(tiRv).ColumnAlias
                    .Vars(31) = macColumns(tiRv).ColumnTempTblType

                    .Vars(32) = macColumns(tiRv).SortColumn
                    .Signature = SignatureFormat.NGSIGCONVERT
                    .GenSQL = True

                    tiStat = mcODBC.DBTransSingle(tbVals, tcCTransType, Nothing)
                    ReDim Preserve trans(ti)
                    trans(ti) = New MITAREXTransTSType
                    trans(ti).Sql = tcCTransType.Sql

                    ti = ti + 1
                Next tiRv

                ' filter fields
                For tiRv = 1 To UBound(macFilterFields)
                    ' Filter rows are numbered by array position. By position, sql_statement takes
                    ' SQLInfo and sql_number takes SQLStatement.
                    .Init()
                    .Trans = "Insert"
                    .Table = "report_filter_columns"
                    .VarColumns = "practice_id, report_id, sequence_nbr, sql_statement, " _
                                    & "data_type, filter_format, default_data, filter_caption, sql_number, " _
                                    & "date_type, filter_include_ind, aging_date_ind, " _
                                    & "specialty_character_string"
                    .Vars(1) = mcMisc.PracticeID
                    .Vars(2) = sReportID
                    .Vars(3) = tiRv
                    .VarFormat(3) = TransTypeFormat.mmFormatInt
                    .Vars(4) = macFilterFields(tiRv).SQLInfo
                    .Vars(5) = macFilterFields(tiRv).DataType
                    .VarFormat(5) = TransTypeFormat.mmFormatInt
                    .Vars(6) = macFilterFields(tiRv).FormatString
                    .Vars(7) = macFilterFields(tiRv).DefaultData
                    .Vars(8) = macFilterFields(tiRv).CaptionInfo
                    .Vars(9) = macFilterFields(tiRv).SQLStatement
                    .VarFormat(9) = TransTypeFormat.mmFormatInt
                    .Vars(10) = macFilterFields(tiRv).DateType
                    .VarFormat(10) = TransTypeFormat.mmFormatInt
                    .Vars(11) = IIf(macFilterFields(tiRv).IncludeFilter, "Y", "N")
                    .Vars(12) = IIf(macFilterFields(tiRv).AgingDate, "Y", "N")
                    .Vars(13) = macFilterFields(tiRv).SpecialtyString
                    .Signature = SignatureFormat.NGSIGCONVERT
                    .GenSQL = True

                    tiStat = mcODBC.DBTransSingle(tbVals, tcCTransType, Nothing)
                    ReDim Preserve trans(ti)
                    trans(ti) = New MITAREXTransTSType
                    trans(ti).Sql = tcCTransType.Sql

                    ti = ti + 1
                Next tiRv

                ' addendum
                For tiRv = 1 To UBound(macAddendum)
                    ' Addendum lines keep their array order through seq_nbr, and each line's
                    ' Position fills column_align.
                    .Init()
                    .Trans = "Insert"
                    .Table = "report_addendum_lines"
                    .VarColumns = "practice_id, report_id, addendum_text, column_align, " _
                                    & "seq_nbr"
                    .Vars(1) = mcMisc.PracticeID
                    .Vars(2) = sReportID
                    .Vars(3) = macAddendum(tiRv).TextInfo
                    .Vars(4) = macAddendum(tiRv).Position
                    .Vars(5) = tiRv
                    .VarFormat(5) = TransTypeFormat.mmFormatInt
                    .Signature = SignatureFormat.NGSIGCONVERT
                    .GenSQL = True

                    tiStat = mcODBC.DBTransSingle(tbVals, tcCTransType, Nothing)
                    ReDim Preserve trans(ti)
                    trans(ti) = New MITAREXTransTSType
                    trans(ti).Sql = tcCTransType.Sql

                    ti = ti + 1
                Next tiRv

            End With

            ' For a replacement, the stored report is removed only now, after every statement has
            ' been built. If removal fails, no part of the new batch is executed.
            If sID <> Nothing Then
                If Not KillReport(sID, sType, mcMisc.PracticeID) Then
                    mcMisc.ShowMessageBox("Internal reporting error.  Unable to replace saved report.", MsgBoxStyle.Information or MsgBoxStyle.OkOnly, "")

                    GoTo exitFunction
                End If
            End If

            'uses SqlPassThru if report server
            If mcODBC.ReportServer Then
                ' The whole batch goes through one DBExecManyTS call. The processed status decides
                ' success, and zero counts as failure.
                tiStat = mcMisc.Process(mcODBCRS.DBExecManyTS(trans, False, False))
            Else
                tiStat = mcMisc.Process(mcODBC.DBExecManyTS(trans, False, False))
            End If

            If tiStat = 0 Then
                mcMisc.ShowMessageBox("Internal reporting database error.  Unable to save report." _
                                    & vbNewLine & "Please contact technical support.", MsgBoxStyle.Exclamation or MsgBoxStyle.OkOnly, "")
                GoTo exitFunction
            End If
            ' Other components are told that a new memorized report exists only after the batch
            ' call has succeeded.
            mcPlaybook.MMPostMessage(QBCalls.mmWRNewMemorizedReport, Nothing)

            Erase trans
            Array.Clear(tbVals, 0, tbVals.Length)

            ' The in-memory properties now point at the saved copy. The version comes from the
            ' application's assembly, so a build 5.2.130 gives "5.2.130".
            mcRptProps.ReportDesc = sName
            mcRptProps.ReportID = sReportID
            mcRptProps.ReportTypeID = sType
            mcRptProps.ReportVersion = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build

            MMSaveReport = True
        End If

exitFunction:
        ' Every path ends here. The cursor is reset even when the wait cursor was never set, and
        ' ReRaiseError is called before leaving.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        mcMisc.ReRaiseError()
        Exit Function

ErrorHandler:
        ' Reports the error with the class and method name, then leaves through exitFunction.
        ' MMSaveReport is still False at that point, because True is set only as the last step of
        ' a successful save.
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "MMSaveReport")
        GoTo exitFunction

    End Function


End Class
