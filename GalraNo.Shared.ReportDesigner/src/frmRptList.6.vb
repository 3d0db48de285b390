' Loads a memorized report definition from the report_properties, report_temp_tables,
' report_columns, report_filter_columns, report_addendum_lines and report_temp_tables_data tables,
' passes it through ConvertTempTables, ConvertColumns and ConvertFilterColumns, and opens the
' result in a new frmRptDesigner. Each query fills a two-dimensional string array that the code
' reads as (column, row), with both counted from 1. That data then flows into the shared arrays
' macTempTbls, macColumns and macFilterFields and into an MITAREXRptProperties object that the
' designer receives. The change strings and flags the conversion routines leave behind decide
' three things: whether an alert box is shown, whether a silent caller gets a text summary, and
' whether the converted definition is saved back. Every failure ends at the nofieldfound label,
' whether it is shown in a message box or raised in silent mode; that label resets the cursor,
' releases references and calls mcMisc.ReRaiseError.
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Alerts
Imports GalraNo.Epm.Components.Bbp

Partial Class frmRptList
    Inherits NGEPMBaseForm
#Region "Declarations"

#End Region

#Region "Procedures"

    ''' <summary>
    ''' Opens one memorized report, identified by report type ID and report ID, in the report
    ''' designer. bRunReport is passed to LoadDefaultReport and also decides whether the claim
    ''' production counts are added as addenda. oBBPReportSettings, when given, supplies printer and
    ''' export settings and, in silent mode, snapshot settings. sMemRptConvMsg is written only in
    ''' silent mode and only when conversion notices were produced. Otherwise the caller's value is
    ''' left as it was.
    ''' </summary>
    Public Sub MMLoadMemorizedReport(
            ByVal sReportTypeID As String,
            ByVal sReportID As String,
            Optional ByVal bRunReport As Boolean = True,
            Optional ByVal oBBPReportSettings As BbpSupport.NGCBBPReportSettings = Nothing,
            Optional ByRef sMemRptConvMsg As String = Nothing)
        ' Used as the error text when LoadDefaultReport rejects the report name stored in the
        ' definition.
        Const MEMORIZED_REPORT_NOT_POSSIBLE As String = "This memorized report type cannot be run in this version."
        ' DBLoadArray fills these arrays as (column, row), and column numbers follow the order of
        ' the .Columns list of the query. For example, aMemReportProps(48, 1) is report_version of
        ' the single properties row, and aMemReportProps(51, 1) is its practice_id.
        Dim aMemReportProps(,) As String
        Dim aColumns(,) As String
        Dim aFilters(,) As String
        Dim aReportSelections(,) As String
        Dim aTempTblData(,) As String
        Dim aPracticeAccess(,) As String
        Dim aAddendumInfo(,) As String
        Dim aColumnNames() As String
        Dim aFilterNames() As String
        Dim aTableNames() As String
        ' Holds one INSERT statement per temp table data row. Slot 0 stays unused because rows are
        ' numbered from 1, so an array of length 1 means there is nothing to insert.
        Dim aTempTblSQL() As MITAREXTransTSType
        ' Set for report types 17 and 42. When it is set, the temp table, column and filter column
        ' queries below drop the practice_id condition.
        Dim bFinancialSQL As Boolean
        Dim bQPOutput As Boolean
        Dim bSubTotalSum As Boolean
        Dim iRowCount As Short
        Dim iNumOfRows As Integer
        Dim iNumOfCols As Short
        Dim mesgx As String
        Dim oFont As System.Drawing.Font
        Dim iClaimProdRecordCount As Short
        Dim iClaimProdErrorCount As Short
        Dim oTempReport As SydeNia
        Dim oTempHeader As Reports.Header.MITAREXReportHeader
        Dim oTempFooter As Reports.Footer.MITAREXReportFooter
        Dim aTempAddendum() As Reports.Addendum.MITAREXRptAddendum
        Dim oTempReportFunctions As Reports.Functions.MITAREXReportFunctions
        Dim oTempReportMisc As Reports.Misc.MITAREXReportMisc
        Dim oTempRptProps As Reports.Properties.MITAREXRptProperties
        Dim oTempFont As System.Drawing.Font
        Dim oReportDesigner As frmRptDesigner
        Dim iLoop As Short
        Dim iLoopTotal As Integer
        Dim iProcResult As Short
        Dim sCol() As String
        Dim tempTableDataValues As String = String.Empty
        Dim alerts As AlertBox.MITAREXAlerts
        ' Starts at -1 so that each alert increments it before use and the first alert lands at
        ' index 0.
        Dim grandTotalAlerts As Short
        Dim sUsers As String
        Dim sGroups As String
        ' Quote-escaped copies of the IDs, used only inside SQL string literals. The unescaped
        ' trimmed values go into messages and report properties.
        Dim sSqlReportTypeID As String
        Dim sSqlReportID As String

        ' Runtime errors, and every Err.Raise below in silent mode, jump to ErrorHandler, which
        ' reports the error and then continues at nofieldfound for cleanup.
        On Error GoTo ErrorHandler

        ' Gives UserAccessToPractice a non-Nothing array even when no temp table of type 6 has
        ' loaded the practice access list through GetUserPracticeAccess.
        ReDim aPracticeAccess(0, 0)
        iLoopTotal = 0
        oTempReportFunctions = New Reports.Functions.MITAREXReportFunctions
        ' Shares the form's connection and settings objects. It is used both to create the report
        ' temp tables and, when conversion notices exist, to save the converted definition.
        oTempReportMisc = New Reports.Misc.MITAREXReportMisc(mcMisc, mcODBC, mcODBCRS, mcPlaybook, mcEventSettings, mcSecurity)
        oTempRptProps = New Reports.Properties.MITAREXRptProperties

        mesgx = String.Empty
        ' Also serves as the alert index, so it must stay in step with the alerts.Add calls below.
        grandTotalAlerts = -1
        alerts = New AlertBox.MITAREXAlerts(mcMisc, mcODBC)
        oTempHeader = New Reports.Header.MITAREXReportHeader
        oTempFooter = New Reports.Footer.MITAREXReportFooter
        ' The designer is built before any validation so that the later With blocks can configure
        ' it. Failure paths release it at nofieldfound without calling Go.
        oReportDesigner = New frmRptDesigner(mcMisc, mcODBC, mcODBCRS, mcPlaybook, mcEventSettings, mcSecurity)
        oTempReport = New SydeNia(mcMisc, mcODBC, mcODBCRS, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc, gcBizModel, gcLicense, gcActiveStations)

        sUsers = String.Empty
        sGroups = String.Empty

        ' Starts every load array as Nothing so that DBLoadArray fills a fresh array rather than
        ' one left from an earlier use.
        Erase aMemReportProps, aColumns, aFilters, aAddendumInfo, aReportSelections, aTempTblData, aTempAddendum

        ' The IDs are trimmed first, so an ID made only of spaces becomes empty and fails the
        ' parameter check below.
        sReportTypeID = Trim$(sReportTypeID)
        sReportID = Trim$(sReportID)
        ' Doubling single quotes keeps an ID inside its SQL literal; for example AB'C becomes
        ' AB''C in the WHERE clause.
        sSqlReportTypeID = Replace(sReportTypeID, "'", "''")
        sSqlReportID = Replace(sReportID, "'", "''")

        ' Clears the change flags before the Convert routines run, so the alert logic reflects
        ' only this load.
        mbTempTableChanges = False
        mbColumnChanges = False
        mbFilterColumnChanges = False

        ' Restores a maximized list form to normal size before the designer opens.
        If Me.WindowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Normal
        End If

        ' Check to see if valid paramters were passed
        If sReportTypeID = vbNullString Or sReportID = vbNullString Then
            ' Only empty values are rejected here. The IDs are not checked against any format
            ' before being used in the queries.
            mesgx = "Memorized Report failed to receive correct parameters and will not load." & vbNewLine & mcMisc.ErrorContactMsg
            If mcMisc.SilentMode Then
                ' In silent mode the error goes through ErrorHandler, so the caller gets an error
                ' instead of a message box; both routes end at nofieldfound.
                Err.Raise(vbObjectError, TypeName(Me) & ".MMLoadMemorizedReport", mesgx)
            Else
                mcMisc.ShowMessageBox(mesgx, MsgBoxStyle.Exclamation, String.Empty)
                GoTo nofieldfound
            End If
        End If '  If sReportTypeID = vbNullString Or sReportID = vbNullString Then

        '*******************************************************************
        '*  Load report properties

        With mcTrans
            ' mcTrans is shared by every query in this method. Init clears the previous query's
            ' table, columns, where and order clauses before each one is rebuilt.
            .Init()
            .Trans = "SELECT"
            .Table = "report_properties"
            .Columns = "description, report_name, report_type, main_title, main_title_align, " & _
                       "main_title_filter, report_title, report_title_align, report_title_filter, " & _
                       "sub_title, sub_title_align, sub_title_filter, header_date_prepared_format, " & _
                       "header_date_prepared_align, header_page_num_format, header_page_num_align, " & _
                       "practice_name_ind, practice_name_align, practice_logo_ind, practice_logo_align, " & _
                       "free_form, free_form_align, footer_date_prepared_format, footer_date_prepared_align, " & _
                       "footer_page_num_format, footer_page_num_align, drill_type, drill_column, " & _
                       "print_alignment, print_landscape_ind, enc_ind, invoices_ind, neg_num_format, "
            .Columns &= "num_no_cents_ind, num_no_zeros_ind, self_pay_ind, unposted_trans_ind, " & _
                       "unapplied_trans, totals_only_ind, report_total_desc, sub_total_desc, " & _
                       "sub_total_count_ind, always_print_header_ind, always_print_footer_ind, " & _
                       "accounts_ind, budgets_ind, line_wrapping_ind, report_version, double_space_ind, " & _
                       "print_rpt_def_ind, practice_id, KBM_reminder_ind "
            ' Rows of report types 17 and 42 match whatever their practice_id is, so those
            ' definitions can be loaded from any practice. The IDs are escaped, but
            ' mcMisc.PracticeID is concatenated as it stands.
            .Where = "WHERE (practice_id = '" & mcMisc.PracticeID & "' OR report_type = 17 OR report_type = " &
                     CStr(42) & " ) AND " & _
                     "report_type_id = '" & sSqlReportTypeID & "' AND " & _
                     "report_id = '" & sSqlReportID & "' "
        End With  'trans

        ' Reads go through the report server connection mcODBCRS only when both the report-server
        ' flag and the report server executable flag are set; otherwise they use mcODBC. The same
        ' choice is repeated for every load below.
        If mcMisc.IsReportServer And mbReportServerEXE Then
            iProcResult = mcMisc.Process(mcODBCRS.DBLoadArray(mcTrans, aMemReportProps, iNumOfCols, iNumOfRows))
        Else
            iProcResult = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, aMemReportProps, iNumOfCols, iNumOfRows))
        End If

        ' Exactly one properties row is required. Zero rows, or two rows for the same IDs
        ' (possible for shared types 17 and 42), both stop the load.
        If iNumOfRows <> 1 Then
            mesgx = "Memorized Report failed to find correct report properties and will not load. " & _
                    "[PracticeID = " & mcMisc.PracticeID & _
                    "; ReportTypeID = " & sReportTypeID & _
                    "; ReportID = " & sReportID & "]" & vbNewLine & mcMisc.ErrorContactMsg
            If mcMisc.SilentMode Then
                Err.Raise(vbObjectError, TypeName(Me) & ".MMLoadMemorizedReport", mesgx)
            Else
                mcMisc.ShowMessageBox(mesgx, MsgBoxStyle.Exclamation, String.Empty)
                GoTo nofieldfound
            End If
        End If

        ' The string value is compared with a number, so VB converts it; for example "17" equals
        ' 17 and sets bFinancialSQL.
        If aMemReportProps(3, 1) = 17 Or aMemReportProps(3, 1) = 42 Then
            bFinancialSQL = True
        End If

        ' The already-loaded check is skipped in the four EMR designer modes, so those modes
        ' always open a new designer.
        If meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR And
           meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR And
           meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP And
           meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Then

            ' aMemReportProps(1, 1) is the description column. It is the key passed to
            ' DLLFormLoaded, and this check runs only outside silent mode.
            If (Not gcMisc.SilentMode) AndAlso gcPlayBook.DLLFormLoaded(aMemReportProps(1, 1)) Then
                ' The report is already loaded.
                System.Windows.Forms.Cursor.Current = Cursors.Default
                ' This return happens before nofieldfound, so the status message removal, the
                ' reference cleanup and ReRaiseError are not run on this path.
                Exit Sub
            End If
        End If

        ' Check to see if the user has access to run the Memorized Report
        If (Not gcODBC.GetPracticePref(PreferenceKeyID.ngPrefSecurityOff, False)) AndAlso
                Not MMCheckReportSecurity(Trim$(aMemReportProps(3, 1))) Then
            ' Security is checked by report type, and only when the practice preference that turns
            ' security off is False.
            mesgx = "You do not have the proper security access level to run this report."
            If mcMisc.SilentMode Then
                Err.Raise(vbObjectError, TypeName(Me) & ".MMLoadMemorizedReport", mesgx)
            Else
                mcMisc.ShowMessageBox(mesgx, MsgBoxStyle.Exclamation, String.Empty)
                GoTo nofieldfound
            End If
        End If

        'make sure Report Server report IS being opened from Report Server
        If Not mcMisc.IsReportServer And Not mbReportServerEXE Then
            ' MMUseReportServer receives the report type and the main title. A match blocks the
            ' load only when the code runs outside the report server.
            If MMUseReportServer(aMemReportProps(3, 1), aMemReportProps(4, 1)) Then
                mesgx = aMemReportProps(4, 1) & " must be run from the Report Server."
                If mcMisc.SilentMode Then
                    Err.Raise(vbObjectError, TypeName(Me) & ".MMLoadMemorizedReport", mesgx)
                Else
                    ' Without silent mode this path shows no message box. The text in mesgx is
                    ' used only as the error description in silent mode.
                    GoTo nofieldfound
                End If
            End If
        End If

        ' Initialize Default Report Values
        If (Not LoadDefaultReport(aMemReportProps(2, 1), bQPOutput, bRunReport, oTempRptProps)) Then
            ' LoadDefaultReport receives the original report name (column 2) together with
            ' oTempRptProps, which is filled further below and later handed to the designer.
            mesgx = MEMORIZED_REPORT_NOT_POSSIBLE
            If mcMisc.SilentMode Then
                Err.Raise(vbObjectError, TypeName(Me) & ".MMLoadMemorizedReport", mesgx)
            Else
                GoTo nofieldfound
            End If
        End If

        '*******************************************************************
        '*  Load report temp tables settings

        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Table = "report_temp_tables"
            ' Each selected row describes one filter tab temp table: its type, whether all data is
            ' selected, its filter name, and the not-equal indicator.
            .Columns = "temp_table_type, all_data_ind, temp_table_filter_name, include_data_not_equal_ind"
            If bFinancialSQL Then
                ' Financial types load temp table settings by report ID alone, which matches the
                ' practice-independent properties lookup above.
                .Where = "WHERE report_id = '" & sSqlReportID & "' "
            Else
                .Where = "WHERE practice_id = '" & mcMisc.PracticeID & "' AND " & "report_id = '" & sSqlReportID & "' "
            End If

        End With  'trans

        If mcMisc.IsReportServer And mbReportServerEXE Then
            iProcResult = mcMisc.Process(mcODBCRS.DBLoadArray(mcTrans, aReportSelections, iNumOfCols, iNumOfRows))
        Else
            iProcResult = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, aReportSelections, iNumOfCols, iNumOfRows))
        End If

        ' iNumOfRows is shared by all the queries, so it must be read right after the load it
        ' belongs to. Here it is the temp table row count.
        If iNumOfRows > 0 Then
            ' ConvertTempTables works on the loaded settings and may record removed or modified
            ' tabs in msTempTableChanges, msTempTableModification or mbTempTableChanges, which the
            ' alert section reads later.
            ConvertTempTables(aReportSelections, sReportID)
        End If

        '*******************************************************************
        '*  Load report columns information

        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Table = "report_columns"
            .Columns = "column_name, column_width, column_align, column_format, " & _
                        "column_groupby_ind, subtotal_ind, subtotal_type, report_total_ind, " & _
                        "report_total_type, page_break_ind, skip_line_ind, " & _
                        "column_count_ind, empty_text, filter_type, filter_data, " & _
                        "filter_expression, filter_column, column_type, sort_order, " & _
                        "sort_asc_ind, data_column, repeat_column_ind, " & _
                        "aggregate_column_datafield, groupby_column_datafield, calc_column_ind, " & _
                        "sequence_nbr, orig_column_name, column_alias, temp_table_type, sort_column "
            If bFinancialSQL Then
                .Where = "WHERE report_id = '" & sSqlReportID & "' "
            Else
                .Where = "WHERE practice_id = '" & mcMisc.PracticeID & "' AND " & "report_id = '" & sSqlReportID & "' "
            End If
            ' Ordering by sequence_nbr and then sort_order gives ConvertColumns the columns in
            ' their saved display order.
            .OrderBy = "ORDER BY sequence_nbr, sort_order"

        End With  'trans

        If mcMisc.IsReportServer And mbReportServerEXE Then
            iProcResult = mcMisc.Process(mcODBCRS.DBLoadArray(mcTrans, aColumns, iNumOfCols, iNumOfRows))
        Else
            iProcResult = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, aColumns, iNumOfCols, iNumOfRows))
        End If

        ' A report with no columns cannot be shown, so zero rows stop the load just as a missing
        ' properties row does.
        If iNumOfRows < 1 Then
            mesgx = "Memorized Report failed to find correct report columns and will not load. " & _
                    "[PracticeID = " & mcMisc.PracticeID & _
                    "; ReportID = " & sReportID & "]" & vbNewLine & mcMisc.ErrorContactMsg
            If mcMisc.SilentMode Then
                Err.Raise(vbObjectError, TypeName(Me) & ".MMLoadMemorizedReport", mesgx)
            Else
                mcMisc.ShowMessageBox(mesgx, MsgBoxStyle.Exclamation, String.Empty)
                GoTo nofieldfound
            End If
        Else
            If iNumOfRows > 0 Then
                ConvertColumns(aColumns, sReportID)
                ' Reordering depends only on the first character of report_version. For example,
                ' "5.1" gives 5 and is reordered, while "4.0" gives 4 and is not. A first
                ' character that is not a digit makes CShort throw, and control passes to
                ' ErrorHandler.
                If Trim$(aMemReportProps(48, 1)) <> vbNullString Then
                    If (CShort(Strings.Left(aMemReportProps(48, 1), 1)) >= 5) Then
                        ProcessReorderColumns(aColumns)
                    End If
                End If
            End If
        End If

        '*******************************************************************
        '*  Load report filter columns

        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Table = "report_filter_columns"
            ' Columns 1 to 11 of aFilters follow this list; sequence_nbr is selected last so that
            ' ConvertFilterColumns receives the filters in saved order.
            .Columns = "sql_statement, data_type, filter_format, default_data, filter_caption, " & _
                        "sql_number, date_type, filter_include_ind, aging_date_ind, specialty_character_string, " & _
                        "sequence_nbr"
            If bFinancialSQL Then
                .Where = "WHERE report_id = '" & sSqlReportID & "' "
            Else
                .Where = "WHERE practice_id = '" & mcMisc.PracticeID & "' AND " & "report_id = '" & sSqlReportID & "' "
            End If
            .OrderBy = "ORDER BY sequence_nbr"
        End With  'trans

        If mcMisc.IsReportServer And mbReportServerEXE Then
            iProcResult = mcMisc.Process(mcODBCRS.DBLoadArray(mcTrans, aFilters, iNumOfCols, iNumOfRows))
        Else
            iProcResult = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, aFilters, iNumOfCols, iNumOfRows))
        End If

        ' Filter columns are optional. When no rows are found, ConvertFilterColumns is not called
        ' for this report.
        If iNumOfRows > 0 Then
            ConvertFilterColumns(aFilters, sReportID)
        End If

        '*  Start checking for any need of notifications to the user
        If Not mcMisc.SilentMode Then
            ' This group runs when any of the seven conversion indicators is set. The version line
            ' is always added first, and the specific alerts follow in a fixed order.
            If (Len(msColumnChanges) > 0 Or Len(msFilterColumnChanges) > 0 Or Len(msTempTableChanges) > 0 Or
                    Len(msTempTableModification) > 0 Or mbColumnChanges Or mbTempTableChanges Or
                    mbFilterColumnChanges) Then

                'Version Info
                mesgx = "This report has been converted from version " & aMemReportProps(48, 1) & " to " & gcMisc.PackageVersion
                ' The first alert gets index 0, and each later alert takes the next number, so
                ' .Add and .Item must use the same counter value.
                grandTotalAlerts = grandTotalAlerts + 1
                With alerts
                    ' Str of a non-negative number has a leading space, so the key of the first
                    ' alert is " 0". The Item calls below use the numeric index rather than that
                    ' key.
                    .Add(Str(grandTotalAlerts))
                    .Item(CInt(grandTotalAlerts)).BulletType = AlertBox.BulletTypeEnum.ngBulletInfo

                    ' The header font is read from the alert, rebuilt as a plain non-bold,
                    ' non-italic font through the VB6 compatibility helpers, and assigned back.
                    ' Each helper returns a new Font, so the result must be stored again.
                    oFont = .Item(CInt(grandTotalAlerts)).HeaderFont
                    oTempFont = oFont
                    oFont = Compatibility.VB6.Support.FontChangeName(oFont, "MS Sans Sarif")
                    oFont = Compatibility.VB6.Support.FontChangeBold(oFont, False)
                    oFont = Compatibility.VB6.Support.FontChangeItalic(oFont, False)
                    oFont = Compatibility.VB6.Support.FontChangeSize(oFont, 14)
                    oTempFont = Nothing
                    .Item(CInt(grandTotalAlerts)).HeaderFont = oFont

                    .Item(CInt(grandTotalAlerts)).HeaderForeColor = System.Drawing.SystemColors.ActiveCaption
                    .Item(CInt(grandTotalAlerts)).BulletText = mesgx
                    .Item(CInt(grandTotalAlerts)).TitleText = vbNullString

                    ' The detail font is rebuilt the same way. This info alert carries no detail
                    ' text.
                    oFont = .Item(CInt(grandTotalAlerts)).DetailFont
                    oTempFont = oFont
                    oFont = Compatibility.VB6.Support.FontChangeName(oFont, "MS Sans Sarif")
                    oFont = Compatibility.VB6.Support.FontChangeBold(oFont, False)
                    oFont = Compatibility.VB6.Support.FontChangeItalic(oFont, False)
                    oFont = Compatibility.VB6.Support.FontChangeSize(oFont, 1)
                    oTempFont = Nothing
                    .Item(CInt(grandTotalAlerts)).DetailFont = oFont

                    .Item(CInt(grandTotalAlerts)).DetailForeColor = System.Drawing.SystemColors.ActiveCaption
                    .Item(CInt(grandTotalAlerts)).DetailText = vbNullString
                End With

                'Renamed/Removed Columns
                If Len(msColumnChanges) > 0 Then
                    ' Each warning alert uses a red title, and its detail holds the change list
                    ' text produced by the Convert routines.
                    mesgx = "The following columns have been renamed or removed:"
                    grandTotalAlerts = grandTotalAlerts + 1
                    With alerts
                        .Add(Str(grandTotalAlerts))
                        .Item(CInt(grandTotalAlerts)).BulletType = AlertBox.BulletTypeEnum.ngBulletWarn
                        .Item(CInt(grandTotalAlerts)).TitleForeColor = System.Drawing.Color.Red
                        .Item(CInt(grandTotalAlerts)).TitleText = mesgx
                        .Item(CInt(grandTotalAlerts)).BulletImageName = "listalert"
                        .Item(CInt(grandTotalAlerts)).DetailText = msColumnChanges
                    End With
                End If
                ' The boolean flags produce warnings without detail, because they only signal that
                ' new items were added.
                If (mbColumnChanges) Then
                    grandTotalAlerts = grandTotalAlerts + 1
                    mesgx = "Please review the Columns tab on the report filter.  New columns have been added to this report."
                    With alerts
                        .Add(Str(grandTotalAlerts))
                        .Item(CInt(grandTotalAlerts)).BulletType = AlertBox.BulletTypeEnum.ngBulletWarn
                        .Item(CInt(grandTotalAlerts)).TitleForeColor = System.Drawing.Color.Red
                        .Item(CInt(grandTotalAlerts)).TitleText = mesgx
                        .Item(CInt(grandTotalAlerts)).BulletImageName = "listalert"
                        .Item(CInt(grandTotalAlerts)).DetailText = vbNullString
                    End With
                End If

                'Advanced Filtering
                If Len(msTempTableModification) > 0 Then
                    grandTotalAlerts = grandTotalAlerts + 1
                    mesgx = "The following filter tabs allow additional filtering:"
                    With alerts
                        .Add(Str(grandTotalAlerts))
                        .Item(CInt(grandTotalAlerts)).BulletType = AlertBox.BulletTypeEnum.ngBulletWarn
                        .Item(CInt(grandTotalAlerts)).TitleForeColor = System.Drawing.Color.Red
                        .Item(CInt(grandTotalAlerts)).TitleText = mesgx
                        .Item(CInt(grandTotalAlerts)).BulletImageName = "listalert"
                        .Item(CInt(grandTotalAlerts)).DetailText = msTempTableModification
                    End With
                End If

                ' Renamed/Removed Tabs
                If Len(msTempTableChanges) > 0 Then
                    grandTotalAlerts = grandTotalAlerts + 1
                    mesgx = "The following filter tabs have been removed:"
                    With alerts
                        .Add(Str(grandTotalAlerts))
                        .Item(CInt(grandTotalAlerts)).BulletType = AlertBox.BulletTypeEnum.ngBulletWarn
                        .Item(CInt(grandTotalAlerts)).TitleForeColor = System.Drawing.Color.Red
                        .Item(CInt(grandTotalAlerts)).TitleText = mesgx
                        .Item(CInt(grandTotalAlerts)).BulletImageName = "listalert"
                        .Item(CInt(grandTotalAlerts)).DetailText = msTempTableChanges
                    End With
                End If
                If (mbTempTableChanges) Then
                    grandTotalAlerts = grandTotalAlerts + 1
                    mesgx = "Please review the tabs on the report filter.  New filter tabs have been added to this report."
                    With alerts
                        .Add(Str(grandTotalAlerts))
                        .Item(CInt(grandTotalAlerts)).BulletType = AlertBox.BulletTypeEnum.ngBulletWarn
                        .Item(CInt(grandTotalAlerts)).TitleForeColor = System.Drawing.Color.Red
                        .Item(CInt(grandTotalAlerts)).TitleText = mesgx
                        .Item(CInt(grandTotalAlerts)).BulletImageName = "listalert"
                        .Item(CInt(grandTotalAlerts)).DetailText = vbNullString
                    End With
                End If

                ' Renamed/Removed Tabs
                If Len(msFilterColumnChanges) > 0 Then
                    grandTotalAlerts = grandTotalAlerts + 1
                    mesgx = "The following filter tabs have been renamed or removed:"
                    With alerts
                        .Add(Str(grandTotalAlerts))
                        .Item(CInt(grandTotalAlerts)).BulletType = AlertBox.BulletTypeEnum.ngBulletWarn
                        .Item(CInt(grandTotalAlerts)).TitleForeColor = System.Drawing.Color.Red
                        .Item(CInt(grandTotalAlerts)).TitleText = mesgx
                        .Item(CInt(grandTotalAlerts)).BulletImageName = "listalert"
                        .Item(CInt(grandTotalAlerts)).DetailText = msFilterColumnChanges
                    End With
                End If
                If (mbFilterColumnChanges) Then
                    grandTotalAlerts = grandTotalAlerts + 1
                    mesgx = "Changes were detected with Filter 1 and Filter 2 tabs on the report filter.  " & _
                            "Please review these filter tabs and make sure the filters are correct."
                    With alerts
                        .Add(Str(grandTotalAlerts))
                        .Item(CInt(grandTotalAlerts)).BulletType = AlertBox.BulletTypeEnum.ngBulletWarn
                        .Item(CInt(grandTotalAlerts)).TitleForeColor = System.Drawing.Color.Red
                        .Item(CInt(grandTotalAlerts)).TitleText = mesgx
                        .Item(CInt(grandTotalAlerts)).BulletImageName = "listalert"
                        .Item(CInt(grandTotalAlerts)).DetailText = vbNullString
                    End With
                End If

                'Show Alerts
                With alerts
                    ' The caption, gradient and column header are set after all items are added,
                    ' and only then is the box shown.
                    .Caption = mcMisc.MessageBoxTitle & " Memorized Report Alerts"
                    .GradientCaption = "Memorized Report"
                    .GradientCaptionForeColor = System.Drawing.SystemColors.ActiveCaption
                    .ColHeader = True
                    .BulletShow = True
                    System.Windows.Forms.Cursor.Current = Cursors.Default
                    ' The cursor is reset before Go so that the user is not left with a wait
                    ' cursor while the modal alert box is open.
                    .Go()
                End With
            End If

        Else  'If not mcmisc.SilentMode then
            ' Silent mode builds the same notices as one text block in mesgx, in the same order as
            ' the alert box. The block is later returned through sMemRptConvMsg.
            If Len(msColumnChanges) > 0 Or Len(msFilterColumnChanges) > 0 Or Len(msTempTableChanges) > 0 Or
                    Len(msTempTableModification) > 0 Or mbColumnChanges Or mbTempTableChanges Or
                    mbFilterColumnChanges Then
                'Version Info
                mesgx = "**** Memorized Report Alerts ****" & vbNewLine
                ' After this block, mesgx is non-empty only when a conversion notice was produced,
                ' because every earlier assignment to it leaves through nofieldfound. The re-save
                ' test below relies on this.
                mesgx = mesgx & "This report has been converted from version " & aMemReportProps(48, 1) & " to " & gcMisc.PackageVersion

                'Renamed/Removed Columns
                If Len(msColumnChanges) > 0 Then
                    mesgx = mesgx & vbNewLine & "The following columns have been renamed or removed: " & msColumnChanges
                End If
                If (mbColumnChanges) Then
                    mesgx = mesgx & vbNewLine & "Please review the Columns tab on the report filter.  New columns have been added to this report."
                End If

                'Advanced Filtering
                If Len(msTempTableModification) > 0 Then
                    mesgx = mesgx & vbNewLine & "The following filter tabs allow additional filtering: " & msTempTableModification
                End If

                ' Renamed/Removed Tabs
                If Len(msTempTableChanges) > 0 Then
                    mesgx = mesgx & vbNewLine & "The following filter tabs have been removed: " & msTempTableChanges
                End If
                If (mbTempTableChanges) Then
                    mesgx = mesgx & vbNewLine & "Please review the tabs on the report filter. New filter tabs have been added to this report."
                End If

                ' Renamed/Removed Tabs
                If Len(msFilterColumnChanges) > 0 Then
                    mesgx = mesgx & vbNewLine & "The following filter tabs have been renamed or removed: " & msFilterColumnChanges
                End If
                If (mbFilterColumnChanges) Then
                    mesgx = mesgx & vbNewLine & "Changes were detected with Filter 1 and Filter 2 tabs on the " & _
                            "report filter. Please review these filter tabs and make sure the filters are correct."
                End If
            End If
        End If 'If Not mcmisc.SilentMode Then
        '*  Finish notification portion

        '*******************************************************************
        '*  Load report addendums

        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Table = "report_addendum_lines"
            .Columns = "addendum_text, column_align"
            ' Addendum lines are always filtered by practice, even for the financial types that
            ' skip the practice condition elsewhere.
            .Where = "WHERE practice_id = '" & mcMisc.PracticeID & "' AND " & "report_id = '" & sSqlReportID & "' "
            .OrderBy = "ORDER BY seq_nbr"
        End With  'trans

        ' No row count check is made for addenda, so a report with no addendum lines simply adds
        ' none in the loop further down.
        If mcMisc.IsReportServer And mbReportServerEXE Then
            iProcResult = mcMisc.Process(mcODBCRS.DBLoadArray(mcTrans, aAddendumInfo, iNumOfCols, iNumOfRows))
        Else
            iProcResult = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, aAddendumInfo, iNumOfCols, iNumOfRows))
        End If

        '*******************************************************************
        '*  Populate report properties structure

        With oTempRptProps
            ' Both the name and the description come from column 1, the description. Column 2, the
            ' report_name, becomes ReportOrigName, and the code later matches that against
            ' specific report names.
            .ReportName = Trim$(aMemReportProps(1, 1))
            .ReportDesc = Trim$(aMemReportProps(1, 1))
            .ReportTypeID = sReportTypeID
            .ReportOrigName = Trim$(aMemReportProps(2, 1))
            .DrillColumn = CShort(Trim$(aMemReportProps(28, 1)))
            .ReportPrintAlignment = CShort(Trim$(aMemReportProps(29, 1)))
            ' Indicator columns count as True only when the trimmed value is exactly "Y". Any
            ' other value, including blank or lowercase "y", gives False.
            .ReportPrintLandscape = IIf(Trim$(aMemReportProps(30, 1)) = "Y", True, False)
            .ReportEncounters = IIf(Trim$(aMemReportProps(31, 1)) = "Y", True, False)
            .ReportInvoices = IIf(Trim$(aMemReportProps(32, 1)) = "Y", True, False)
            .ReportNegNumbersFormat = CShort(Trim$(aMemReportProps(33, 1)))
            .ReportNumbersNoCents = IIf(Trim$(aMemReportProps(34, 1)) = "Y", True, False)
            .ReportNumbersNoZeros = IIf(Trim$(aMemReportProps(35, 1)) = "Y", True, False)
            .ReportSelfPay = IIf(Trim$(aMemReportProps(36, 1)) = "Y", True, False)
            .ReportUnpostedTrans = IIf(Trim$(aMemReportProps(37, 1)) = "Y", True, False)

            ' This field has three states. "Y" stays "Y", "N" or blank becomes "N", and any other
            ' value becomes "O"; for example "X" becomes "O".
            If Trim$(aMemReportProps(38, 1)) = "Y" Then
                .ReportUnappliedTransFilter = "Y"
            ElseIf Trim$(aMemReportProps(38, 1)) = "N" Or Trim$(aMemReportProps(38, 1)) = vbNullString Then
                .ReportUnappliedTransFilter = "N"
            Else
                .ReportUnappliedTransFilter = "O"
            End If

            .ReportTotalsOnly = IIf(Trim$(aMemReportProps(39, 1)) = "Y", True, False)
            .ReportTotalText = Trim$(aMemReportProps(40, 1))
            .SubTotalText = Trim$(aMemReportProps(41, 1))
            .SubTotalCount = IIf(Trim$(aMemReportProps(42, 1)) = "Y", True, False)
            .ReportAlwaysPrintHeader = IIf(Trim$(aMemReportProps(43, 1)) = "Y", True, False)
            .ReportAlwaysPrintFooter = IIf(Trim$(aMemReportProps(44, 1)) = "Y", True, False)
            .ReportAccounts = IIf(Trim$(aMemReportProps(45, 1)) = "Y", True, False)
            .ReportBudgets = IIf(Trim$(aMemReportProps(46, 1)) = "Y", True, False)
            .ReportTextWrapping = IIf(Trim$(aMemReportProps(47, 1)) = "Y", True, False)
            .ReportVersion = Trim$(aMemReportProps(48, 1))
            .ReportDoubleSpace = IIf(Trim$(aMemReportProps(49, 1)) = "Y", True, False)
            .ReportID = sReportID
            ' ReportMemorized is always True on this path. For Statistical Analysis reports it is
            ' passed to the designer's Go below.
            .ReportMemorized = True
            .SubTotalSum = bSubTotalSum
            ' Unlike the other indicators, columns 50 and 52 are compared without Trim$.
            .ReportDefinitions = IIf(aMemReportProps(50, 1) = "Y", True, False)
            .ReportUpdateKBMReminders = IIf(aMemReportProps(52, 1) = "Y", True, False)

            'setup BBP (Print) Settings for Report Designer (if applicable)
            If oBBPReportSettings IsNot Nothing Then
                ' Printer and export settings are copied only when a settings object is passed.
                ' The enum values are narrowed to Short for the properties object.
                .SettingIsOutputToPrinter = oBBPReportSettings.IsOutputToPrinter
                .SettingPrinterName = oBBPReportSettings.PrinterName
                .SettingPrinterOrientation = CType(oBBPReportSettings.PrinterOrientation, Short)
                .SettingPrinterTray = CType(oBBPReportSettings.PrinterTray, Short)
                .SettingPrinterSize = CType(oBBPReportSettings.PrinterSize, Short)
                .SettingPrinterCopies = CType(oBBPReportSettings.PrinterCopies, Short)
                .SettingIsOutputToExportFile = oBBPReportSettings.IsOutputToExportFile
                .SettingExportFormat = oBBPReportSettings.ExportFormat
                .SettingExportFileName = oBBPReportSettings.ExportFileName
                .SettingExportOverwriteCode = CType(oBBPReportSettings.ExportOverwriteCode, Short)
                .SettingExcelExportProcessCode = CType(oBBPReportSettings.ExcelExportProcessCode, Short)
            End If
        End With
        '*  Finish report properties

        '*******************************************************************
        '*  Initialize report designer properties

        With oReportDesigner
            ' The designer gets its transaction object and the filled properties before
            ' SetDefaults, so the defaults are applied with this report's properties already set.
            .Trans = mcOrigTrans
            .ReportProperties = oTempRptProps
            .AutoFlow = mbMemSystemReportAutoFlow
            .ButtonType = msButtonType
            .SetDefaults()

            'assign values from BBP report settings if applicable
            If gcMisc.SilentMode And (Not oBBPReportSettings Is Nothing) Then
                ' Snapshot settings are copied only in silent mode and only when settings were
                ' supplied.
                .BBPIsSaveSnapshot = oBBPReportSettings.IsSaveSnapshot
                .BBPSnapshotDescription = oBBPReportSettings.SnapsnapDescription
            End If
        End With

        'Create temp tables manually in order to
        '   populate the tables with data at the same time
        For iLoop = 1 To UBound(macTempTbls)
            ' Each temp table is registered with the designer first, with True as the fourth
            ' argument. The data rows, when needed, are inserted right after, in the same pass.
            oReportDesigner.SetReportTempTable(Trim$(macTempTbls(iLoop).TempTblName),
                                               Trim$(macTempTbls(iLoop).TempTblType),
                                               macTempTbls(iLoop).TempTblAll, True,
                                               Trim$(macTempTbls(iLoop).TempTblFilterVal),
                                               macTempTbls(iLoop).TempTblFilterNotExist)
            ' Only tabs with a partial selection need stored rows. Tables marked all-data, and
            ' type 1, are registered with the designer but are neither filled nor created here.
            If macTempTbls(iLoop).TempTblAll = False And CByte(Trim$(macTempTbls(iLoop).TempTblType)) <> 1 Then
                ' The INSERT batch from the previous temp table is cleared, so each table runs
                ' only its own statements.
                Erase aTempTblSQL
                ' These types store structured row data that MMGetTempTableValues turns into a
                ' VALUES list. All other types store a single value per row and are handled in the
                ' Else branch.
                If CByte(Trim$(macTempTbls(iLoop).TempTblType)) = 23 Or
                        CByte(Trim$(macTempTbls(iLoop).TempTblType)) = 12 Or
                        CByte(Trim$(macTempTbls(iLoop).TempTblType)) = 2 Or
                        CByte(Trim$(macTempTbls(iLoop).TempTblType)) = 45 Or
                        CByte(Trim$(macTempTbls(iLoop).TempTblType)) = 49 Or
                        CByte(Trim$(macTempTbls(iLoop).TempTblType)) = 13 Or
                        CByte(Trim$(macTempTbls(iLoop).TempTblType)) = 28 Or
                        CByte(Trim$(macTempTbls(iLoop).TempTblType)) = 30 Or
                        CByte(Trim$(macTempTbls(iLoop).TempTblType)) = 37 Or
                        CByte(Trim$(macTempTbls(iLoop).TempTblType)) = 72 Or
                        CByte(Trim$(macTempTbls(iLoop).TempTblType)) = 92 Or
                        CByte(Trim$(macTempTbls(iLoop).TempTblType)) = 93 Then

                    With mcTrans
                        .Init()
                        .Trans = "SELECT"
                        .Table = "report_temp_tables_data"
                        .Columns = "temp_table_data"
                        ' Data rows are always read by practice and report, plus the numeric temp
                        ' table type written unquoted into the clause.
                        .Where = "WHERE practice_id = '" & mcMisc.PracticeID & "' AND " &
                                 "report_id = '" & sSqlReportID & "' AND " &
                                 "temp_table_type = " &
                                 Trim$(macTempTbls(iLoop).TempTblType) & vbNullString

                    End With  'trans

                    If mcMisc.IsReportServer And mbReportServerEXE Then
                        iProcResult = mcMisc.Process(mcODBCRS.DBLoadArray(mcTrans, aTempTblData, iNumOfCols, iNumOfRows))
                    Else
                        iProcResult = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, aTempTblData, iNumOfCols, iNumOfRows))
                    End If

                    ' TempTblType is a string compared with a number, so VB converts it for the
                    ' check. Type 6 is not in the list above, so in this branch the table is
                    ' always created.
                    If macTempTbls(iLoop).TempTblType <> 6 Then
                        oTempReportMisc.CreateRptTempTable(macTempTbls(iLoop).TempTblType, macTempTbls(iLoop).TempTblName)
                    End If

                    ' The array is sized to the last row index of the loaded data, which leaves
                    ' slot 0 empty as the length check below expects.
                    ReDim aTempTblSQL(UBound(aTempTblData, 2))
                    For iRowCount = 1 To UBound(aTempTblData, 2)
                        aTempTblSQL(iRowCount) = New MITAREXTransTSType

                        'This section is to fix new provider data
                        If macTempTbls(iLoop).TempTblType = 37 Then
                            ' Trim$ removes only spaces, so the leading tab added here stays in
                            ' the value passed to MMGetTempTableValues.
                            If Strings.Right(Trim$(aTempTblData(1, iRowCount)), 1) = "U" Then
                                aTempTblData(1, iRowCount) = vbTab & aTempTblData(1, iRowCount)
                            End If
                        End If

                        ' The second argument of MMGetTempTableValues is picked by type: 3 for
                        ' this group, 1 for types 23 and 95, and 2 for every other type in the
                        ' outer list.
                        If CByte(Trim$(macTempTbls(iLoop).TempTblType)) = 49 Or
                                CByte(Trim$(macTempTbls(iLoop).TempTblType)) = 74 Or
                                CByte(Trim$(macTempTbls(iLoop).TempTblType)) = 75 Or
                                CByte(Trim$(macTempTbls(iLoop).TempTblType)) = 45 Or
                                CByte(Trim$(macTempTbls(iLoop).TempTblType)) = 37 Then

                            tempTableDataValues = oTempReportFunctions.MMGetTempTableValues(Trim$(aTempTblData(1, iRowCount)), 3)

                        ElseIf CByte(Trim$(macTempTbls(iLoop).TempTblType)) = 23 Or
                                CByte(Trim$(macTempTbls(iLoop).TempTblType)) = 95 Then

                            ' For type 23 or 95 the text before the first tab is dropped; for
                            ' example "ABC<tab>DEF" becomes "DEF". A value without a tab is used
                            ' unchanged.
                            If InStr(1, Trim$(aTempTblData(1, iRowCount)), vbTab) > 0 Then
                                'This is for definition temp tables ONLY
                                aTempTblData(1, iRowCount) = Mid$(Trim$(aTempTblData(1, iRowCount)), InStr(1, Trim$(aTempTblData(1, iRowCount)), vbTab) + 1)
                            End If

                            tempTableDataValues = oTempReportFunctions.MMGetTempTableValues(Trim$(aTempTblData(1, iRowCount)), 1)

                        Else
                            tempTableDataValues = oTempReportFunctions.MMGetTempTableValues(Trim$(aTempTblData(1, iRowCount)), 2)
                        End If

                        ' An empty VALUES list stops the whole load instead of skipping the row,
                        ' so a single unreadable stored row blocks the report.
                        If tempTableDataValues = vbNullString Then
                            mesgx = "Memorized Report failed to find correct report properties and will not load. " & _
                                    "[PracticeID = " & mcMisc.PracticeID & _
                                    "; ReportID = " & sReportID & _
                                    "; TempTblType = " & Trim$(macTempTbls(iLoop).TempTblType) & "]" & _
                                    vbNewLine & mcMisc.ErrorContactMsg
                            If mcMisc.SilentMode Then
                                Err.Raise(vbObjectError, TypeName(Me) & ".MMLoadMemorizedReport", mesgx)
                            Else
                                mcMisc.ShowMessageBox(mesgx, MsgBoxStyle.Exclamation, String.Empty)
                                GoTo nofieldfound
                            End If
                        End If

                        ' The INSERT has no column list, so the values returned must match the
                        ' temp table's column order as created by CreateRptTempTable.
                        aTempTblSQL(iRowCount).Sql = "INSERT INTO " & Trim$(macTempTbls(iLoop).TempTblName) & " " & _
                                                    "VALUES (" & tempTableDataValues & ")"
                    Next

                Else
                    ' This branch handles single-value temp tables. Each row becomes one quoted
                    ' value, unless it belongs to the split case for type 100.
                    With mcTrans
                        .Init()
                        .Trans = "SELECT"
                        .Table = "report_temp_tables_data"
                        .Columns = "temp_table_data"
                        .Where = "WHERE practice_id = '" & mcMisc.PracticeID & "' AND " & _
                                 "report_id = '" & sSqlReportID & "' AND " & _
                                 "temp_table_type = " & _
                                 Trim$(macTempTbls(iLoop).TempTblType) & vbNullString

                    End With  'trans

                    If mcMisc.IsReportServer And mbReportServerEXE Then
                        iProcResult = mcMisc.Process(mcODBCRS.DBLoadArray(mcTrans, aTempTblData, iNumOfCols, iNumOfRows))
                    Else
                        iProcResult = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, aTempTblData, iNumOfCols, iNumOfRows))
                    End If

                    ' Type 6 creates no table here. It instead loads the practice access list that
                    ' UserAccessToPractice checks for each row below.
                    If macTempTbls(iLoop).TempTblType <> 6 Then
                        oTempReportMisc.CreateRptTempTable(macTempTbls(iLoop).TempTblType, macTempTbls(iLoop).TempTblName)
                    Else
                        'This is to retrieve all practices from the practice table
                        GetUserPracticeAccess(aPracticeAccess)
                    End If

                    ' The array is sized to the row count of this query, again with slot 0 unused.
                    ReDim aTempTblSQL(iNumOfRows)
                    For iRowCount = 1 To iNumOfRows
                        aTempTblSQL(iRowCount) = New MITAREXTransTSType
                        ' A blank stored value stops the load in the same way as an empty VALUES
                        ' list in the branch above.
                        If Trim$(aTempTblData(1, iRowCount)) = "" Then
                            mesgx = "Memorized Report failed to find correct report properties and will not load. " & _
                                    "[PracticeID = " & mcMisc.PracticeID & _
                                    "; ReportID = " & sReportID & _
                                    "; TempTblType = " & Trim$(macTempTbls(iLoop).TempTblType) & "]" & _
                                    vbNewLine & mcMisc.ErrorContactMsg

                            If mcMisc.SilentMode Then
                                Err.Raise(vbObjectError, TypeName(Me) & ".MMLoadMemorizedReport", mesgx)
                            Else
                                mcMisc.ShowMessageBox(mesgx, MsgBoxStyle.Exclamation, String.Empty)
                                GoTo nofieldfound
                            End If
                        End If

                        ' Rows the user may not see are skipped. Their slot keeps an empty
                        ' MITAREXTransTSType with no SQL set.
                        If UserAccessToPractice(aPracticeAccess, iLoop, Trim$(aTempTblData(1, iRowCount))) Then
                            'Insert data into temp table - only if user has access
                            'Create SQL statement if temp table is not practice
                            If macTempTbls(iLoop).TempTblType = 100 Then
                                'used for provider class
                                sCol = (Trim$(aTempTblData(1, iRowCount))).Split(vbTab)
                                ' A type 100 row that contains a tab inserts two values. The first
                                ' is unquoted and the second is quoted with its quotes doubled;
                                ' for example "12<tab>O'Neil" gives VALUES (12,'O''Neil'). A row
                                ' without a tab inserts one quoted value.
                                If sCol.Length > 1 Then
                                    aTempTblSQL(iRowCount).Sql = "INSERT INTO " & Trim$(macTempTbls(iLoop).TempTblName) & _
                                                             " VALUES (" & sCol(0).Trim & ",'" & Replace(sCol(1), "'", "''") & "')"
                                Else
                                    aTempTblSQL(iRowCount).Sql = "INSERT INTO " & Trim$(macTempTbls(iLoop).TempTblName) & _
                                                             " VALUES ('" & Replace(Trim$(aTempTblData(1, iRowCount)), "'", "''") & "')"
                                End If
                            Else
                                aTempTblSQL(iRowCount).Sql = "INSERT INTO " & Trim$(macTempTbls(iLoop).TempTblName) & _
                                                            " VALUES ('" & Replace(Trim$(aTempTblData(1, iRowCount)), "'", "''") & "')"
                            End If
                        End If 'If UserAccessToPractice(aPracticeAccess, iLoop, Trim$(aTempTblData(1, iRowCount))) Then
                    Next
                End If

                ' A length above 1 means at least one row slot exists beyond the unused slot 0;
                ' for example, three data rows give length 4 and the batch runs.
                If aTempTblSQL.Length > 1 Then
                    iProcResult = mcMisc.Process(mcODBC.DBExecManyTS(aTempTblSQL, False, False))
                End If
                ' The batch is cleared after execution so that the next temp table starts empty.
                Erase aTempTblSQL
            End If
        Next  'Misc temp table population loop

        ' The converted SQL, filter SQL types and columns are handed over only after all temp
        ' tables exist and are filled.
        oReportDesigner.ReportSQL(macTransTS)
        oReportDesigner.ReportFilterSQLType(mayFilterSQLType)
        oReportDesigner.ReportColumns(macColumns)

        ' Every filter's SQL text is passed with a leading space. Dated filters get their default
        ' recalculated by MMGetFilterDate, while undated filters keep their stored default and
        ' also pass the tab type and selection SQL fields.
        For iLoop = 1 To UBound(macFilterFields)
            ' Jira #2190: If this filter has dates in it, make sure to call the MMGetFilterDate function to pick 
            ' up the defaults each time when the report is re-executed. Without this code, the date shown in
            ' the filter when you hit 'New Batch Filter Setting' is stale.
            If CByte(Trim$(macFilterFields(iLoop).DateType)) > 0 Then
                ' This filter has a date in it, get a new default every time the report is loaded
                oReportDesigner.SetReportFilter(" " & Trim$(macFilterFields(iLoop).SQLInfo), CShort(Trim$(macFilterFields(iLoop).DataType)), Trim$(macFilterFields(iLoop).FormatString), MMGetFilterDate(Trim$(macFilterFields(iLoop).DefaultData), CType(Trim$(macFilterFields(iLoop).DateType), Byte), CShort(Trim$(macFilterFields(iLoop).DataType)), Trim$(macFilterFields(iLoop).SpecialtyString)), Trim$(macFilterFields(iLoop).CaptionInfo), CShort(Trim$(macFilterFields(iLoop).SQLStatement)), CType(Trim$(macFilterFields(iLoop).DateType), Byte), macFilterFields(iLoop).IncludeFilter, macFilterFields(iLoop).AgingDate, Trim$(macFilterFields(iLoop).SpecialtyString))
            Else
                ' This filter has no dates in it, No need to change this defaultinfo
                oReportDesigner.SetReportFilter(" " & Trim$(macFilterFields(iLoop).SQLInfo), CShort(Trim$(macFilterFields(iLoop).DataType)), Trim$(macFilterFields(iLoop).FormatString), Trim$(macFilterFields(iLoop).DefaultData), Trim$(macFilterFields(iLoop).CaptionInfo), CShort(Trim$(macFilterFields(iLoop).SQLStatement)), CType(Trim$(macFilterFields(iLoop).DateType), Byte), macFilterFields(iLoop).IncludeFilter, macFilterFields(iLoop).AgingDate, Trim$(macFilterFields(iLoop).SpecialtyString), macFilterFields(iLoop).TabType, macFilterFields(iLoop).FilterSelectionSQL, macFilterFields(iLoop).TempTableSQL)
            End If

        Next

        ' Set the report properties
        oTempHeader.MainTitle = Trim$(aMemReportProps(4, 1))
        ' The header and footer objects hold the same values that are sent to the designer below.
        ' They are kept only for the re-save through oTempReportMisc.
        oTempHeader.MainTitleAlign = CType(Trim$(aMemReportProps(5, 1)), Byte)
        oTempHeader.MainTitleFilter = Trim$(aMemReportProps(6, 1))
        oTempHeader.ReportTitle = Trim$(aMemReportProps(7, 1))
        oTempHeader.ReportTitleAlign = CType(Trim$(aMemReportProps(8, 1)), Byte)
        oTempHeader.ReportTitleFilter = Trim$(aMemReportProps(9, 1))
        oTempHeader.SubTitle = Trim$(aMemReportProps(10, 1))
        oTempHeader.SubTitleAlign = CType(Trim$(aMemReportProps(11, 1)), Byte)
        oTempHeader.SubTitleFilter = Trim$(aMemReportProps(12, 1))
        oTempHeader.DatePreparedFormat = Trim$(aMemReportProps(13, 1))
        oTempHeader.DatePreparedAlign = CType(Trim$(aMemReportProps(14, 1)), Byte)
        oTempHeader.PageNumFormat = Trim$(aMemReportProps(15, 1))
        oTempHeader.PageNumAlign = CType(Trim$(aMemReportProps(16, 1)), Byte)
        oTempHeader.PracticeName = IIf(Trim$(aMemReportProps(17, 1)) = "Y", True, False)
        oTempHeader.PracticeNameAlign = CType(Trim$(aMemReportProps(18, 1)), Byte)
        oTempHeader.PracticeLogo = IIf(Trim$(aMemReportProps(19, 1)) = "Y", True, False)
        oTempHeader.PracticeLogoAlign = CType(Trim$(aMemReportProps(20, 1)), Byte)

        ' Footer fields come from columns 21 to 26: free-form text, date prepared and page number,
        ' each with its own alignment.
        oTempFooter.FreeForm = Trim$(aMemReportProps(21, 1))
        oTempFooter.FreeFormAlign = CType(Trim$(aMemReportProps(22, 1)), Byte)
        oTempFooter.DatePreparedFormat = Trim$(aMemReportProps(23, 1))
        oTempFooter.DatePreparedAlign = CType(Trim$(aMemReportProps(24, 1)), Byte)
        oTempFooter.PageNumFormat = Trim$(aMemReportProps(25, 1))
        oTempFooter.PageNumAlign = CType(Trim$(aMemReportProps(26, 1)), Byte)

        ' Header slots 1 to 7 are main title, report title, subtitle, date prepared, page number,
        ' practice name flag and practice logo flag. Only the three title slots carry a filter
        ' argument.
        oReportDesigner.SetReportHeader(1, Trim$(aMemReportProps(4, 1)), CType(Trim$(aMemReportProps(5, 1)), Byte), Trim$(aMemReportProps(6, 1)))
        oReportDesigner.SetReportHeader(2, Trim$(aMemReportProps(7, 1)), CType(Trim$(aMemReportProps(8, 1)), Byte), Trim$(aMemReportProps(9, 1)))
        oReportDesigner.SetReportHeader(3, Trim$(aMemReportProps(10, 1)), CType(Trim$(aMemReportProps(11, 1)), Byte), Trim$(aMemReportProps(12, 1)))
        oReportDesigner.SetReportHeader(4, Trim$(aMemReportProps(13, 1)), CType(Trim$(aMemReportProps(14, 1)), Byte))
        oReportDesigner.SetReportHeader(5, Trim$(aMemReportProps(15, 1)), CType(Trim$(aMemReportProps(16, 1)), Byte))
        ' Slots 6 and 7 pass a Boolean made from the "Y" indicator instead of text.
        oReportDesigner.SetReportHeader(6, IIf(Trim$(aMemReportProps(17, 1)) = "Y", True, False), CType(Trim$(aMemReportProps(18, 1)), Byte))
        oReportDesigner.SetReportHeader(7, IIf(Trim$(aMemReportProps(19, 1)) = "Y", True, False), CType(Trim$(aMemReportProps(20, 1)), Byte))

        ' Footer slots 1 to 3 are free-form text, date prepared format and page number format,
        ' each with its alignment.
        oReportDesigner.SetReportFooter(1, Trim$(aMemReportProps(21, 1)), CType(Trim$(aMemReportProps(22, 1)), Byte))
        oReportDesigner.SetReportFooter(2, Trim$(aMemReportProps(23, 1)), CType(Trim$(aMemReportProps(24, 1)), Byte))
        oReportDesigner.SetReportFooter(3, Trim$(aMemReportProps(25, 1)), CType(Trim$(aMemReportProps(26, 1)), Byte))

        ' The name match is case-insensitive through UCase$. Claim counts replace the saved
        ' addendum lines only when the report is actually run.
        If UCase$(aMemReportProps(2, 1)) = "CLAIM PRODUCTION STATUS" And bRunReport Then
            ' MMGetClaimSuccessCount fills both counts, using the pre-processing temp table named
            ' in the report properties.
            MMGetClaimSuccessCount(iClaimProdRecordCount, iClaimProdErrorCount, oTempRptProps.PreProcessingTempTable)

            ' Both count lines are added at position 2.
            oReportDesigner.SetReportAddendum("Claims/Bills Produced:  " & CStr(iClaimProdRecordCount), 2)
            oReportDesigner.SetReportAddendum("Claims/Bills with Errors:  " & CStr(iClaimProdErrorCount), 2)
        Else
            ' The saved addendum lines are copied into aTempAddendum for a possible re-save and
            ' also sent to the designer; slot 0 is unused.
            Erase aTempAddendum
            ReDim aTempAddendum(UBound(aAddendumInfo, 2))

            For iLoop = 1 To UBound(aAddendumInfo, 2)

                ' Create a temp variable
                aTempAddendum(iLoop) = New Reports.Addendum.MITAREXRptAddendum
                With aTempAddendum(iLoop)
                    ' The text is passed as stored without Trim$. The position must convert to
                    ' Byte, or the error handler takes over.
                    .TextInfo = aAddendumInfo(1, iLoop)
                    .Position = CType(aAddendumInfo(2, iLoop), Byte)
                End With

                ' Call Addendum function
                oReportDesigner.SetReportAddendum(aAddendumInfo(1, iLoop), CType(aAddendumInfo(2, iLoop), Byte))

            Next
        End If

        ' Why do you have to re-save the report that was just loaded as memorized?????
        If Len(mesgx) > 0 Then
            ' The re-memorize flag is False in both outcomes. The converted definition is saved
            ' directly below instead of through the designer.
            oReportDesigner.ReportReMemorize = False

            ' A type 42 report that belongs to another practice is not saved back from this
            ' practice; the empty Then branch skips the save.
            If (aMemReportProps(3, 1) = 42) And aMemReportProps(51, 1) <> mcMisc.PracticeID Then
            Else
                With oTempReportMisc
                    .ReportProperties = oTempRptProps

                    'get users and groups and set
                    'user set/programmatically set indicator will cause changes to be automatically
                    'saved to the memorized table
                    GetUsersAndGroups("RUN", sReportID, sUsers, sGroups)
                    ' The run, modify and save user and group lists are read separately. sUsers
                    ' and sGroups are reset between calls so that one permission's lists are not
                    ' reused for the next.
                    .RunUsers = sUsers
                    .RunSecGroups = sGroups
                    sUsers = vbNullString
                    sGroups = vbNullString

                    GetUsersAndGroups("MODIFY", sReportID, sUsers, sGroups)
                    .ModUsers = sUsers
                    .ModSecGroups = sGroups
                    sUsers = vbNullString
                    sGroups = vbNullString

                    GetUsersAndGroups("SAVE", sReportID, sUsers, sGroups)
                    .SaveUsers = sUsers
                    .SaveSecGroups = sGroups

                    ' The converted temp tables, columns, filters, addenda, header and footer are
                    ' all passed along, so the saved definition matches what the designer was
                    ' given.
                    .ReportTempTables(macTempTbls)
                    .ReportColumns(macColumns)
                    .ReportFilterFields(macFilterFields)
                    .ReportAddendum(aTempAddendum)
                    .ReportHeader = oTempHeader
                    .ReportFooter = oTempFooter
                    ' PreserveReportSecurity is set together with the user and group lists read
                    ' above before MMSaveReport runs.
                    .PreserveReportSecurity = True
                    ' On the report server the save is given the report server connection.
                    If mcMisc.IsReportServer And mbReportServerEXE Then
                        .MMODBCRS = mcODBCRS
                    End If
                    'Saves a report to the MEMORIZED_REPORTS table
                    .MMSaveReport(Trim$(aMemReportProps(1, 1)), sReportTypeID, sReportID)
                End With
            End If
        Else
            ' With no conversion notices the definition is not saved again.
            oReportDesigner.ReportReMemorize = False
        End If
        ' The debug log lines bracket the designer's Go call, so a hang or failure inside the
        ' designer shows up as a missing second entry.
        mcMisc.WriteToDebugLogFile("In frmReportList.MMLoadMemorizedReport: Calling 'frmRptDesign.Go'")
        ' Only reports whose original name contains "Statistical Analysis" receive the
        ' ReportMemorized flag in Go.
        If oTempRptProps.ReportOrigName.Contains("Statistical Analysis") Then
            oReportDesigner.Go(oTempRptProps.ReportMemorized) 'JIRA AJ-154 to set ReportMemorized flag only for Stats Report which comes before the call to mmstatistics saving report
        Else
            oReportDesigner.Go()
        End If
        ' The properties are kept in mcRptProps after Go returns. Clearing oTempRptProps at
        ' cleanup only drops the local reference.
        mcRptProps = oTempRptProps
        mcMisc.WriteToDebugLogFile("In frmReportList.MMLoadMemorizedReport: Back from 'frmRptDesign.Go'")
        ' The local designer reference is released once Go returns.
        oReportDesigner = Nothing

        ' The summary is returned only to silent callers; in interactive mode the same notices
        ' were already shown in the alert box.
        If mcMisc.SilentMode Then
            If Len(mesgx) > 0 Then
                ' The closing marker pairs with the "Memorized Report Alerts" header that starts
                ' the silent summary.
                sMemRptConvMsg = mesgx
                sMemRptConvMsg = sMemRptConvMsg & vbNewLine & "**** End Alerts ****"
            End If
        End If 'If mcMisc.SilentMode Then
' Every path after the early already-loaded return reaches this label: normal completion, each
' validation failure, and ErrorHandler.
nofieldfound:
        System.Windows.Forms.Cursor.Current = Cursors.Default
        ' The status message is removed only outside the four EMR modes, which are the same modes
        ' that run the already-loaded check.
        If (meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR And
                meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR And
                meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP And
                meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) Then
            gcPlayBook.MMStatusMsg(StatusMsgCalls.ngStatusRemove, vbNullString)
        End If
        ' Jira 1316: Set the variables to Nothing to release memory
        aMemReportProps = Nothing
        ' References are dropped on every path through the label, including the failure paths
        ' where the designer was never shown.
        aColumnNames = Nothing
        aColumns = Nothing
        aFilters = Nothing
        aFilterNames = Nothing
        aTableNames = Nothing
        aReportSelections = Nothing
        aTempTblData = Nothing
        aAddendumInfo = Nothing
        aTempTblSQL = Nothing
        oReportDesigner = Nothing
        alerts = Nothing
        oFont = Nothing
        oTempReportFunctions = Nothing
        oTempReportMisc = Nothing
        ' These are not locals. The shared report SQL objects are cleared after every load,
        ' whether it succeeded or failed.
        mcRptFinSQL = Nothing
        mcRptSchedSQL = Nothing
        mcRptClaimSQL = Nothing
        mcRptGenSQL = Nothing
        mcRptFileMaintSQL = Nothing
        oTempRptProps = Nothing
        ' ReRaiseError runs last, after cleanup, so any error it re-raises to the caller comes
        ' after the local references have been released.
        mcMisc.ReRaiseError()
        Exit Sub
' MMErrorMsg receives the error and this method's name. Control then goes to nofieldfound instead
' of resuming, so a failed load never continues past the failing step.
ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "MMLoadMemorizedReport")
        GoTo nofieldfound

    End Sub

#End Region

#Region "Functions"

#End Region

End Class
