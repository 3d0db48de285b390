' Loads a memorized EMR report definition from the database and hands it to a report designer form
' for filtering, display or batch output. The single method first checks the caller's run, modify
' and save rights and reads the report into the shared top-report object. It then walks that
' object's Reports collection, loading properties, columns, filter columns and addendum lines into
' 2-D arrays and copying them into mcRptProps and one designer instance. Module-level change
' strings and flags, read after the conversion helpers run, drive an alert dialog and the
' re-memorize flag. Depending on meRDMode, report-server state and cancellation, the designer is
' then shown modally, shown modelessly or not shown at all, and the cleanup block always closes
' this list form.
Imports GalraNo.Epm.Components.Alerts.AlertBox
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Odbc.NGEPMCDB
Imports GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumn
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Shared.ReportLibrary.ZALRONIXReport.ZALRONIXReportCollectionBase
Imports GalraNo.Shared.ReportLibrary.ZALRONIXReport
Imports GalraNo.Epm.Components.Reports.Addendum.MITAREXReportAddendumCollection.MITAREXReportAddendum
Imports GalraNo.Shared.ReportLibrary.ZALRONIXReportFooter.MITAREXReportFooter
Imports GalraNo.Shared.ReportLibrary.ZALRONIXReportHeader.MITAREXReportHeader
Imports GalraNo.Shared.ReportLibrary.ZALRONIXReportProperties.NGEPMReportProperties
Imports GalraNo.Epm.Components.Odbc.NGEPMCDB.MITAREXTransType
Imports GalraNo.Epm.Components.Reports.Filter.MITAREXReportFilterCollection.MITAREXReportFilter
Imports GalraNo.Shared.ReportLibrary
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports Microsoft.VisualBasic.Compatibility.VB6.Support

Partial Friend Class frmRptList
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    ''' <summary>
    ''' sReportTypeID and sReportID select the stored definition. bRunReport is passed on to
    ''' LoadDefaultReportEMR. bShowDisplayForm False hides filter and save only in the
    ''' TypeIDReportID mode. oBBPReportSettings, when given, supplies printer and export settings.
    ''' Every exit, including validation failures and errors, passes through procDone.
    ''' </summary>
    Public Sub LoadMemorizedReportEMR(ByVal sReportTypeID As String, ByVal sReportID As String, Optional ByVal bRunReport As Boolean = True, Optional bShowDisplayForm As Boolean = True, Optional oBBPReportSettings As NGCBBPReportSettings = Nothing)
      ' Any runtime error, including the Err.Raise calls used in silent mode, jumps to
      ' ErrorHandler, which logs it and then falls into the same procDone cleanup.
      On Error GoTo ErrorHandler

        Dim tsMemTrans() As MITAREXTransTSType
        Dim arrMemReportProperties(,) As String = Nothing
        Dim arrMemReportColumns(,) As String = Nothing
        Dim arrMemReportFilterColumns(,) As String = Nothing
        Dim arrMemReportAddendum(,) As String = Nothing
        Dim arrMemStartTime() As String
        Dim arrMemBegDate() As String
        Dim arrTempFilterSQLType() As String
        Dim lMemRecords As Long
        Dim iMemColumns As Integer
        Dim rptTempDesigner As New MITAREXReportFunctions
        Dim rptMisc20 As New MITAREXReportMisc(mcMisc, mcODBC, mcODBCRS, mcPlaybook, mcEventSettings, mcSecurity)
        Dim fntMemAlerts As Font
        Dim frmDesigner As frmRptDesigner
        Dim objAlert As MITAREXAlerts
        Dim iCount As Int32
        Dim temp As Int32
        Dim count As Int32
        Dim iAlertCount As Int32
        Dim sDesc As String = Nothing
        Dim bSubtotalSum As Boolean

        ' One alert collection and one designer form serve every pass of the report loop below, so
        ' alerts accumulate and the designer ends up configured by the last report processed.
        objAlert = New MITAREXAlerts(mcMisc, mcODBC)
        frmDesigner = New frmRptDesigner(mcMisc, mcODBC, mcODBCRS, mcPlaybook, mcEventSettings, mcSecurity)

        ' These module-level flags are read only after the conversion helpers run; clearing them
        ' here keeps a previous load's results from raising alerts for this one.
        mbTempTableChanges = False
        mbColumnChanges = False
        mbFilterColumnChanges = False

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' VB string equality treats Nothing and an empty string alike, so either a missing or an
        ' empty ID fails here. In silent mode the problem is raised as an error for ErrorHandler
        ' to log instead of being shown in a message box.
        If sReportTypeID = vbNullString Or sReportID = vbNullString Then
            sDesc = "Memorized Report failed to receive correct parameters and will not load." & vbCrLf & gcMisc.ErrorContactMsg
            If gcMisc.SilentMode Then
                Err.Raise(vbObjectError, GetType(frmRptList).Name & ".LoadMemorizedReportEMR", sDesc)
            Else
                gcMisc.ShowMessageBox(sDesc, vbExclamation, "")
                GoTo procDone
            End If
        End If

        'Security
        If gcEMRReportGlobal.TopReport.CheckReportUserAssosiationEMR(ZALRONIXTopRpt.RepUserAllowed.ngeAllowRpt, sReportID) = False Then
            ' Run access is granted if either the report-user association check or the operation
            ' check allows it; the load is refused only when both return False.
            If gcEMRReportGlobal.TopReport.CheckOperationEMR(ZALRONIXTopRpt.RepUserAllowed.ngeAllowRpt, sReportID) = False Then
                sDesc = "You do not have the proper security access level to run this report."
                If gcMisc.SilentMode Then
                    Err.Raise(vbObjectError, GetType(frmRptList).Name & ".LoadMemorizedReportEMR", sDesc)
                Else
                    gcMisc.ShowMessageBox(sDesc, vbExclamation, "")
                    GoTo procDone
                End If
            End If
        End If
        ' Modify rights: when the association check fails, gbReportModify comes from the operation
        ' check; when it passes, gbReportModify keeps whatever value it already held.
        If gcEMRReportGlobal.TopReport.CheckReportUserAssosiationEMR(ZALRONIXTopRpt.RepUserAllowed.ngeModify, sReportID) = False Then
            gbReportModify = gcEMRReportGlobal.TopReport.CheckOperationEMR(ZALRONIXTopRpt.RepUserAllowed.ngeModify, sReportID)
        End If
        ' Save depends on modify. Without modify rights save is always turned off; otherwise save
        ' is resolved the same way as modify, with the association check first and the operation
        ' check as fallback.
        If gbReportModify = False Then
            gbReportSave = False
        ElseIf gcEMRReportGlobal.TopReport.CheckReportUserAssosiationEMR(ZALRONIXTopRpt.RepUserAllowed.ngeSave, sReportID) = False Then
            gbReportSave = gcEMRReportGlobal.TopReport.CheckOperationEMR(ZALRONIXTopRpt.RepUserAllowed.ngeSave, sReportID)
        End If

        ' Loads the report into the shared top-report object; a False result ends the load with no
        ' message raised here.
        If gcEMRReportGlobal.TopReport.ReadPatientReportEMR(sReportID) = False Then
            GoTo procDone
        End If

        'Legacy bug: When the report collection reaches 2 reports, the BBP process starts acting weird as the "top report" object
        'isn't correctly updated to have access to report zero and report one.  So make sure we pull the last element
        'after adding the "selected report type" report

        For temp = gcEMRReportGlobal.TopReport.Reports.Count - 1 To 0 Step -1     'take the last index
            ' Each pass works on one report, walking the collection from the last index down to 0.
            ' The report's own ReportID replaces sReportID when it is non-empty, so every later
            ' query in this pass uses it; an empty ReportID keeps the ID from the previous pass or
            ' from the caller.
            sReportID = IIf(Len(gcEMRReportGlobal.TopReport.Reports(temp).ReportID) > 0, gcEMRReportGlobal.TopReport.Reports(temp).ReportID, sReportID)

            'Report Properties
            With mcTrans
                ' Each query on the shared mcTrans builder starts with Init before Trans, Table,
                ' Columns, Where and OrderBy are set.
                .Init()
                .Trans = "SELECT"
                .Table = "report_properties"
                ' Column order here fixes the array indexes used later. DBLoadArray fills
                ' arrMemReportProperties as (column, row), so description is (1,1), report_name
                ' (2,1), main_title (4,1), report_version (48,1) and print_rpt_def_ind (50,1).
                .Columns = "description, report_name, report_type, main_title, main_title_align, main_title_filter, " & _
                 "report_title, report_title_align, report_title_filter, sub_title, sub_title_align, sub_title_filter, header_date_prepared_format, " & _
                 "header_date_prepared_align, header_page_num_format, header_page_num_align, practice_name_ind, " & _
                 "practice_name_align, practice_logo_ind, practice_logo_align, free_form, free_form_align, footer_date_prepared_format, footer_date_prepared_align, " & _
                 "footer_page_num_format, footer_page_num_align, drill_type, drill_column, print_alignment, print_landscape_ind, enc_ind, invoices_ind, " & _
                 "neg_num_format, "
                .Columns = .Columns & _
                "num_no_cents_ind, num_no_zeros_ind, self_pay_ind, unposted_trans_ind, unapplied_trans, " & _
                "totals_only_ind, report_total_desc, " & _
                "sub_total_desc, sub_total_count_ind, always_print_header_ind, always_print_footer_ind, accounts_ind, budgets_ind, " & _
                "line_wrapping_ind, report_version, double_space_ind, print_rpt_def_ind"
                ' Quotes are doubled before being spliced into the literal, so a value such as A'B
                ' becomes 'A''B' and stays one SQL string.
                .Where = "WHERE practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' AND report_type_id = '" & Replace(sReportTypeID, "'", "''") & "' AND report_id = '" & Replace(sReportID, "'", "''") & "' "
            End With

            ' The properties read uses the report-server connection whenever IsReportServer is
            ' set, while the column, filter and addendum reads below also require
            ' mbReportServerEXE.
            If gcMisc.IsReportServer Then
                count = gcMisc.Process(gcODBCRS.DBLoadArray(mcTrans, arrMemReportProperties, iMemColumns, lMemRecords, Nothing))
            Else
                count = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, arrMemReportProperties, iMemColumns, lMemRecords, Nothing))
            End If

            ' Exactly one properties row is required; zero rows or a duplicate both stop the load,
            ' raised in silent mode and shown in a message box otherwise.
            If lMemRecords <> 1 Then
                sDesc = "Memorized Report failed to find correct report properties and will not load."
                If gcMisc.SilentMode Then
                    Err.Raise(vbObjectError, GetType(frmRptList).Name & ".LoadMemorizedReportEMR", sDesc)
                Else
                    gcMisc.ShowMessageBox(sDesc, vbExclamation, "")
                    GoTo procDone
                End If
            End If

            'If report exists then load report settings

            'MM-1947
            'Load the Default Report Template if it exists.
            Dim blnLoadDefault As Boolean

            ' report_name from column 2 selects the default template; a False result aborts the
            ' whole load.
            If LoadDefaultReportEMR(arrMemReportProperties(2, 1), blnLoadDefault, bRunReport) = False Then
                GoTo procDone
            End If

            '
            'load "old" columns. load "new" columns (if any) will be added later on. All are just added in appropriate datasets
            '
            If GetUpper(gcEMRReportGlobal.TopReport.Reports(temp).Columns) > 0 Then
                ' When the report object already carries columns they are reused as they are, and
                ' report_columns is read only otherwise. macColumns is cleared first so GetColumns
                ' fills a fresh array.
                macColumns = Nothing
                gcEMRReportGlobal.TopReport.Reports(temp).GetColumns(macColumns)
            Else
                'Report Columns
                With mcTrans
                    .Init()
                    .Trans = "SELECT"
                    .Table = "report_columns"
                    ' Rows come back ordered by sequence_nbr, then sort_order, and PopulateColumns
                    ' receives them in that order.
                    .Columns = "column_name, column_width, column_align, column_format, " & _
                        "column_groupby_ind, subtotal_ind, subtotal_type, " & _
                        "report_total_ind, report_total_type, page_break_ind, " & _
                        "skip_line_ind, column_count_ind, empty_text, " & _
                        "filter_type, filter_data, filter_expression, " & _
                        "filter_column, column_type, sort_order, sort_asc_ind, " & _
                        "data_column, repeat_column_ind, aggregate_column_datafield, " & _
                        "groupby_column_datafield, calc_column_ind, sequence_nbr, " & _
                        "orig_column_name, column_alias, temp_table_type, sort_column "
                    ' Unlike the properties query, the column, filter and addendum queries filter
                    ' by practice and report ID only, not by report type.
                    .Where = "WHERE practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' AND report_id = '" & Replace(sReportID, "'", "''") & "' "
                    .OrderBy = "ORDER BY sequence_nbr, sort_order"
                End With

                If gcMisc.IsReportServer And mbReportServerEXE Then
                    count = gcMisc.Process(gcODBCRS.DBLoadArray(mcTrans, arrMemReportColumns, iMemColumns, lMemRecords, Nothing))
                Else
                    count = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, arrMemReportColumns, iMemColumns, lMemRecords, Nothing))
                End If

                ' At least one column row is required; a report without stored columns does not
                ' load.
                If lMemRecords < 1 Then
                    sDesc = "Memorized Report failed to find correct report columns and will not load. [PracticeID = " & gcMisc.PracticeID & "; ReportID = " & sReportID & "]" & _
                    vbCrLf & gcMisc.ErrorContactMsg
                    If gcMisc.SilentMode Then
                        Err.Raise(vbObjectError, GetType(frmRptList).Name & ".MMLoadMemorizedReport", sDesc)
                    Else
                        gcMisc.ShowMessageBox(sDesc, vbExclamation, "")
                        GoTo procDone
                    End If
                End If

                If lMemRecords > 0 Then
                    ' Builds macColumns from the raw rows and stores them on the report before
                    ' ConvertColumns inspects the same rows for renamed or removed columns.
                    PopulateColumns(arrMemReportColumns, macColumns)
                    gcEMRReportGlobal.TopReport.Reports(temp).SetColumns(macColumns)

                    'renaming and/or removing user coulmns
                    ConvertColumns(arrMemReportColumns, sReportID)
                End If

                ' Writes macColumns back to the report after ConvertColumns has run.
                gcEMRReportGlobal.TopReport.Reports(temp).SetColumns(macColumns)
            End If
            'Report Filter Columns
            With mcTrans
                .Init()
                .Trans = "SELECT"
                .Table = "report_filter_columns"
                .Columns = "sql_statement, data_type, filter_format, " & _
                    "default_data, filter_caption, sql_number, " & _
                    "date_type, filter_include_ind, " & _
                    "aging_date_ind, specialty_character_string, sequence_nbr"
                .Where = "WHERE practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and report_id = '" & Replace(sReportID, "'", "''") & "'"
                .OrderBy = "ORDER BY sequence_nbr"
            End With

            If gcMisc.IsReportServer And mbReportServerEXE Then
                count = gcMisc.Process(gcODBCRS.DBLoadArray(mcTrans, arrMemReportFilterColumns, iMemColumns, lMemRecords, Nothing))
            Else
                count = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, arrMemReportFilterColumns, iMemColumns, lMemRecords, Nothing))
            End If

            ' ConvertFilterColumns receives the report object's own ID rather than sReportID; the
            ' two differ only when that ID was empty and the fallback kept an earlier value.
            If lMemRecords > 0 Then
                'VALIDATE
                ConvertFilterColumns(arrMemReportFilterColumns, gcEMRReportGlobal.TopReport.Reports(temp).ReportID)
            End If

            '
            ' Now, if there were some changes in columns
            ' we need to let user know about that
            '
            If Len(msColumnChanges) > 0 Or Len(msFilterColumnChanges) > 0 Or Len(msTempTableChanges) > 0 Or mbColumnChanges Or mbTempTableChanges Or mbFilterColumnChanges Then       'report printed in the different version
                ' Any change string or flag that is set triggers one header alert naming the
                ' stored version (column 48) and the running version, followed by one alert for
                ' each kind of change. For example, with only msColumnChanges set there are two
                ' entries, numbered 1 and 2.
                sDesc = "This report has been converted from version " & arrMemReportProperties(48, 1) & " to " & gcMisc.Version
                ' iAlertCount is never reset inside the loop, so alerts for a later report are
                ' numbered after those of earlier reports in the same collection.
                iAlertCount = iAlertCount + 1
                With objAlert
                    ' Str adds a leading space for positive numbers, so the key for alert 1 is "
                    ' 1"; items are then read back by numeric index.
                    .Add(Str(iAlertCount))
                    .Item(iAlertCount).BulletType = BulletTypeEnum.IconEnum
                    fntMemAlerts = .Item(iAlertCount).HeaderFont
                    fntMemAlerts = FontChangeName(fntMemAlerts, "Arial")
                    fntMemAlerts = FontChangeBold(fntMemAlerts, False)
                    fntMemAlerts = FontChangeItalic(fntMemAlerts, False)
                    fntMemAlerts = FontChangeSize(fntMemAlerts, 14)
                    .Item(iAlertCount).HeaderFont = fntMemAlerts
                    .Item(iAlertCount).HeaderForeColor = SystemColors.ActiveCaption
                    .Item(iAlertCount).BulletText = sDesc
                    .Item(iAlertCount).TitleText = vbNullString
                    fntMemAlerts = .Item(iAlertCount).DetailFont
                    fntMemAlerts = FontChangeName(fntMemAlerts, "Arial")
                    fntMemAlerts = FontChangeBold(fntMemAlerts, False)
                    fntMemAlerts = FontChangeItalic(fntMemAlerts, False)
                    ' The header entry shows only its bullet text: the detail text is empty and
                    ' its font is shrunk to size 1.
                    fntMemAlerts = FontChangeSize(fntMemAlerts, 1)
                    .Item(iAlertCount).DetailFont = fntMemAlerts
                    .Item(iAlertCount).DetailForeColor = SystemColors.ActiveCaption
                    .Item(iAlertCount).DetailText = vbNullString
                End With

                ' Renamed or removed columns from msColumnChanges are listed in the detail text
                ' under a red title.
                If Len(msColumnChanges) > 0 Then      'report printed in the different version
                    sDesc = "The following columns have been renamed or removed:"
                    iAlertCount = iAlertCount + 1
                    With objAlert
                        .Add(Str(iAlertCount))
                        .Item(iAlertCount).BulletType = BulletTypeEnum.enumAlertText
                        .Item(iAlertCount).TitleForeColor = Color.Red
                        .Item(iAlertCount).TitleText = sDesc
                        .Item(iAlertCount).BulletImageName = "listalert"
                        .Item(iAlertCount).DetailText = msColumnChanges
                    End With
                End If

                'mbColumnChanges are checked against system and  user columns
                'mbTempTableChanges are checked only against system table
                If mbColumnChanges Then
                    ' The flag-only alerts, this one included, carry no detail text; they only ask
                    ' the user to review a tab of the report filter.
                    iAlertCount = iAlertCount + 1
                    sDesc = "Please review the Columns tab on the report filter.  New columns have been added to this report."
                    With objAlert
                        .Add(Str(iAlertCount))
                        .Item(iAlertCount).BulletType = BulletTypeEnum.enumAlertText
                        .Item(iAlertCount).TitleForeColor = Color.Red
                        .Item(iAlertCount).TitleText = sDesc
                        .Item(iAlertCount).BulletImageName = "listalert"
                        .Item(iAlertCount).DetailText = vbNullString
                    End With
                End If

                ' The removed filter tabs listed in msTempTableChanges appear as detail text, in
                ' the same style as the column list above.
                If Len(msTempTableChanges) > 0 Then
                    iAlertCount = iAlertCount + 1
                    sDesc = "The following filter tabs have been removed:"
                    With objAlert
                        .Add(Str(iAlertCount))
                        .Item(iAlertCount).BulletType = BulletTypeEnum.enumAlertText
                        .Item(iAlertCount).TitleForeColor = Color.Red
                        .Item(iAlertCount).TitleText = sDesc
                        .Item(iAlertCount).BulletImageName = "listalert"
                        .Item(iAlertCount).DetailText = msTempTableChanges
                    End With
                End If

                If mbTempTableChanges Then      'report printed in the different version
                    iAlertCount = iAlertCount + 1
                    sDesc = "Please review the tabs on the report filter.  New filter tabs have been added to this report."
                    With objAlert
                        .Add(Str(iAlertCount))
                        .Item(iAlertCount).BulletType = BulletTypeEnum.enumAlertText
                        .Item(iAlertCount).TitleForeColor = Color.Red
                        .Item(iAlertCount).TitleText = sDesc
                        .Item(iAlertCount).BulletImageName = "listalert"
                        .Item(iAlertCount).DetailText = vbNullString
                    End With
                End If

                ' Renamed or removed filter tabs from msFilterColumnChanges are listed as detail
                ' text.
                If Len(msFilterColumnChanges) > 0 Then      'report printed in the different version
                    iAlertCount = iAlertCount + 1
                    sDesc = "The following filter tabs have been renamed or removed:"
                    With objAlert
                        .Add(Str(iAlertCount))
                        .Item(iAlertCount).BulletType = BulletTypeEnum.enumAlertText
                        .Item(iAlertCount).TitleForeColor = Color.Red
                        .Item(iAlertCount).TitleText = sDesc
                        .Item(iAlertCount).BulletImageName = "listalert"
                        .Item(iAlertCount).DetailText = msFilterColumnChanges
                    End With
                End If

                If mbFilterColumnChanges Then      'report printed in the different version
                    iAlertCount = iAlertCount + 1
                    sDesc = "Changes were detected with Filter 1 and Filter 2 tabs on the report filter.  Please review these filter tabs and make sure the filters are correct."
                    With objAlert
                        .Add(Str(iAlertCount))
                        .Item(iAlertCount).BulletType = BulletTypeEnum.enumAlertText
                        .Item(iAlertCount).TitleForeColor = Color.Red
                        .Item(iAlertCount).TitleText = sDesc
                        .Item(iAlertCount).BulletImageName = "listalert"
                        .Item(iAlertCount).DetailText = vbNullString
                    End With
                End If

                With objAlert
                    .Caption = "Memorized Report Alerts"
                    .GradientCaption = "Memorized Report"
                    .GradientCaptionForeColor = SystemColors.ActiveCaption
                    .ColHeader = True
                    .BulletShow = True
                    ' The wait cursor is restored before Go, so the user has a normal pointer
                    ' while the alert dialog is open.
                    Cursor.Current = System.Windows.Forms.Cursors.Default
                    .Go()
                End With
            End If

            'Report Addendum Lines
            With mcTrans
                ' Addendum lines come back as text and alignment for each row, ordered by seq_nbr,
                ' and are passed to the designer in that order further down.
                .Init()
                .Trans = "SELECT"
                .Table = "report_addendum_lines"
                .Columns = "addendum_text, column_align"
                .Where = "WHERE practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and report_id = '" & Replace(sReportID, "'", "''") & "'"
                .OrderBy = "ORDER BY seq_nbr"
            End With

            If gcMisc.IsReportServer And mbReportServerEXE Then
                count = gcMisc.Process(gcODBCRS.DBLoadArray(mcTrans, arrMemReportAddendum, iMemColumns, lMemRecords, Nothing))
            Else
                count = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, arrMemReportAddendum, iMemColumns, lMemRecords, Nothing))
            End If

            ' ###############################################
            ' Load report settings
            ' ###############################################
            With mcRptProps
                ' ReportName and ReportDesc both come from description (column 1); the report
                ' object's name is filled from it only when it has none.
                .ReportName = Trim(arrMemReportProperties(1, 1))
                .ReportDesc = Trim(arrMemReportProperties(1, 1))
                If Len(gcEMRReportGlobal.TopReport.Reports(temp).ReportName) = 0 Then
                    gcEMRReportGlobal.TopReport.Reports(temp).ReportName = Trim(arrMemReportProperties(1, 1))
                End If

                .ReportTypeID = sReportTypeID
                .ReportOrigName = Trim(arrMemReportProperties(2, 1))
                .DrillColumn = Trim(arrMemReportProperties(28, 1))
                .ReportPrintAlignment = Trim(arrMemReportProperties(29, 1))
                ' Indicator columns map to Boolean by an exact match after Trim: "Y" gives True,
                ' and anything else, including an empty value, gives False.
                .ReportPrintLandscape = IIf(Trim(arrMemReportProperties(30, 1)) = "Y", True, False)
                .ReportEncounters = IIf(Trim(arrMemReportProperties(31, 1)) = "Y", True, False)
                .ReportInvoices = IIf(Trim(arrMemReportProperties(32, 1)) = "Y", True, False)
                .ReportNegNumbersFormat = Trim(arrMemReportProperties(33, 1))
                .ReportNumbersNoCents = IIf(Trim(arrMemReportProperties(34, 1)) = "Y", True, False)
                .ReportNumbersNoZeros = IIf(Trim(arrMemReportProperties(35, 1)) = "Y", True, False)
                .ReportSelfPay = IIf(Trim(arrMemReportProperties(36, 1)) = "Y", True, False)
                .ReportUnpostedTrans = IIf(Trim(arrMemReportProperties(37, 1)) = "Y", True, False)
                .ReportUnappliedTransFilter = Trim(arrMemReportProperties(38, 1))
                .ReportTotalsOnly = IIf(Trim(arrMemReportProperties(39, 1)) = "Y", True, False)
                .ReportTotalText = Trim(arrMemReportProperties(40, 1))
                .SubTotalText = Trim(arrMemReportProperties(41, 1))
                .SubTotalCount = IIf(Trim(arrMemReportProperties(42, 1)) = "Y", True, False)
                .ReportAlwaysPrintHeader = IIf(Trim(arrMemReportProperties(43, 1)) = "Y", True, False)
                .ReportAlwaysPrintFooter = IIf(Trim(arrMemReportProperties(44, 1)) = "Y", True, False)
                .ReportAccounts = IIf(Trim(arrMemReportProperties(45, 1)) = "Y", True, False)
                .ReportBudgets = IIf(Trim(arrMemReportProperties(46, 1)) = "Y", True, False)
                .ReportTextWrapping = IIf(Trim(arrMemReportProperties(47, 1)) = "Y", True, False)
                .ReportVersion = Trim(arrMemReportProperties(48, 1))
                .ReportDoubleSpace = IIf(Trim(arrMemReportProperties(49, 1)) = "Y", True, False)
                .ReportID = sReportID
                .ReportMemorized = True
                .SubTotalSum = bSubtotalSum
                .ReportDefinitions = IIf(arrMemReportProperties(50, 1) = "Y", True, False)
                ' Printer and export settings are copied only when the caller passes BBP settings;
                ' otherwise mcRptProps keeps the values it already had.
                If Not oBBPReportSettings Is Nothing Then
                    .SettingIsOutputToPrinter = oBBPReportSettings.IsOutputToPrinter
                    .SettingPrinterName = oBBPReportSettings.PrinterName
                    .SettingPrinterOrientation = oBBPReportSettings.PrinterOrientation
                    .SettingPrinterTray = oBBPReportSettings.PrinterTray
                    .SettingPrinterSize = oBBPReportSettings.PrinterSize
                    .SettingPrinterCopies = oBBPReportSettings.PrinterCopies
                    .SettingIsOutputToExportFile = oBBPReportSettings.IsOutputToExportFile
                    .SettingExportFormat = oBBPReportSettings.ExportFormat
                    .SettingExportFileName = oBBPReportSettings.ExportFileName
                    .SettingExportOverwriteCode = oBBPReportSettings.ExportOverwriteCode
                    .SettingExcelExportProcessCode = oBBPReportSettings.ExcelExportProcessCode
                End If
            End With

            ' The designer receives the shared mcRptProps, the temp-table SQL, the filter SQL
            ' types and the columns, then the header, footer, filter and addendum settings. Each
            ' pass of the loop reconfigures this same designer instance.
            With frmDesigner
                'Memorized Report
                .Trans = mcOrigTrans
                .ReportProperties = mcRptProps

                'load default settings
                .SetDefaults()

                'load temp tables
                .ReportSQL(macTransTS)
                .ReportFilterSQLType(mayFilterSQLType)

                'load columns
                .ReportColumns(macColumns)

                'load header/footer settings
                .AutoFlow = mbMemSystemReportAutoFlow
                .ButtonType = msButtonType

                ' Filter and save buttons follow the rights resolved at the start;
                ' bShowDisplayForm can still turn them off after the loop.
                .DisplayFilter = gbReportModify
                .DisplaySave = gbReportSave

                'load filter columns into the temp tables
                For iCount = 1 To UBound(macFilterFields)
                    ' macFilterFields is walked from index 1, so element 0 is not passed on. A
                    ' non-zero date type makes the default value come from MMGetFilterDate and
                    ' sends tab type "0" with no selection or temp-table SQL. Otherwise the stored
                    ' default and the field's own tab type and SQL are passed. The SQL text always
                    ' gets a leading space.
                    If Trim(macFilterFields(iCount).DateType) > 0 Then
                        .SetReportFilter(Space(1) & Trim(macFilterFields(iCount).SQLInfo), CShort(Trim(CStr(macFilterFields(iCount).DataType))), Trim(macFilterFields(iCount).FormatString), CStr(MMGetFilterDate(Trim(macFilterFields(iCount).DefaultData), Trim(macFilterFields(iCount).DateType), CShort(Trim(CStr(macFilterFields(iCount).DataType))), Trim(macFilterFields(iCount).SpecialtyString))), Trim(macFilterFields(iCount).CaptionInfo), CShort(Trim(CStr(macFilterFields(iCount).SQLStatement))), Trim(macFilterFields(iCount).DateType), macFilterFields(iCount).IncludeFilter, macFilterFields(iCount).AgingDate, Trim(macFilterFields(iCount).SpecialtyString), "0", Nothing, Nothing)
                    Else
                        .SetReportFilter(Space(1) & Trim(macFilterFields(iCount).SQLInfo), CShort(Trim(CStr(macFilterFields(iCount).DataType))), Trim(macFilterFields(iCount).FormatString), Trim(macFilterFields(iCount).DefaultData), Trim(macFilterFields(iCount).CaptionInfo), CShort(Trim(CStr(macFilterFields(iCount).SQLStatement))), Trim(macFilterFields(iCount).DateType), macFilterFields(iCount).IncludeFilter, macFilterFields(iCount).AgingDate, Trim(macFilterFields(iCount).SpecialtyString), macFilterFields(iCount).TabType, macFilterFields(iCount).FilterSelectionSQL, macFilterFields(iCount).TempTableSQL)
                    End If
                Next iCount


                ' Header slots 1 to 3 are main, report and sub title, each given as text,
                ' alignment and filter. Slots 4 and 5 are the date-prepared and page-number format
                ' with alignment. Slots 6 and 7 are practice name and logo, each a Y flag plus
                ' alignment, using property indexes 4 to 20.
                .SetReportHeader(1, Trim(arrMemReportProperties(4, 1)), Trim(arrMemReportProperties(5, 1)), Trim(arrMemReportProperties(6, 1)))
                .SetReportHeader(2, Trim(arrMemReportProperties(7, 1)), Trim(arrMemReportProperties(8, 1)), Trim(arrMemReportProperties(9, 1)))
                .SetReportHeader(3, Trim(arrMemReportProperties(10, 1)), Trim(arrMemReportProperties(11, 1)), Trim(arrMemReportProperties(12, 1)))
                .SetReportHeader(4, Trim(arrMemReportProperties(13, 1)), Trim(arrMemReportProperties(14, 1)), Nothing)
                .SetReportHeader(5, Trim(arrMemReportProperties(15, 1)), Trim(arrMemReportProperties(16, 1)), Nothing)
                .SetReportHeader(6, IIf(Trim(arrMemReportProperties(17, 1)) = "Y", True, False), Trim(arrMemReportProperties(18, 1)), Nothing)
                .SetReportHeader(7, IIf(Trim(arrMemReportProperties(19, 1)) = "Y", True, False), Trim(arrMemReportProperties(20, 1)), Nothing)
                ' Footer slots 1 to 3 are free form, date prepared and page number, each given as
                ' value and alignment from indexes 21 to 26.
                .SetReportFooter(1, Trim(arrMemReportProperties(21, 1)), Trim(arrMemReportProperties(22, 1)))
                .SetReportFooter(2, Trim(arrMemReportProperties(23, 1)), Trim(arrMemReportProperties(24, 1)))
                .SetReportFooter(3, Trim(arrMemReportProperties(25, 1)), Trim(arrMemReportProperties(26, 1)))

                ' One call per addendum row: index 1 of the first dimension is addendum_text and
                ' index 2 is column_align.
                For iCount = 1 To UBound(arrMemReportAddendum, 2)
                    .SetReportAddendum(arrMemReportAddendum(1, iCount), arrMemReportAddendum(2, iCount))
                Next iCount

                ' sDesc is non-empty here only when the version-conversion alert path ran during
                ' this load, since every earlier assignment either raises or jumps to procDone;
                ' that marks the report for re-memorizing.
                If Len(sDesc) > 0 Then
                    .ReportReMemorize = True
                Else
                    .ReportReMemorize = False
                End If
                ' Raises the designer mode to at least ngReportDesignerShowMemorizedEMR: a lower
                ' meRDMode is replaced, and an equal or higher one is kept.
                .RptDesignerMode = IIf(meRDMode < SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR, SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR, meRDMode)
            End With
        Next
        ' With bShowDisplayForm False and the TypeIDReportID mode, modify and save are forced off
        ' both globally and on the designer; in other modes this flag has no effect here.
        If bShowDisplayForm = False Then
            If meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRTypeIDReportID Then
                gbReportModify = bShowDisplayForm
                gbReportSave = bShowDisplayForm
                frmDesigner.DisplayFilter = bShowDisplayForm
                frmDesigner.DisplaySave = bShowDisplayForm
            End If
        End If


        ' The filter dialog is loaded once, after the loop, for the designer as configured by the
        ' last report processed.
        frmDesigner.MMLoadFilterDialog(True)

        ' BBP and XML modes stop after the filter dialog is loaded and never show the designer.
        If meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Then
            GoTo procDone
        End If
        If frmDesigner.ReportFilterCanceled Then
            GoTo procDone
        End If
        ' On a report server the designer is shown modelessly only when running as the
        ' report-server executable, and is not shown otherwise. Outside a report server it runs as
        ' a maximized modal dialog.
        If gcMisc.IsReportServer Then
            If gcMisc.IsReportServer And mbReportServerEXE Then
                frmDesigner.Show()
            End If
        Else
            frmDesigner.WindowState = FormWindowState.Maximized
            frmDesigner.ShowDialog()
        End If
' Shared exit for success, validation failures and errors. It restores the cursor, releases local
' references, disposes the designer unless it is still visible and closes this form.
procDone:
        Cursor.Current = System.Windows.Forms.Cursors.Default

        arrMemReportProperties = Nothing
        arrTempFilterSQLType = Nothing
        arrMemReportColumns = Nothing
        arrMemReportFilterColumns = Nothing
        arrMemStartTime = Nothing
        arrMemBegDate = Nothing
        arrMemReportAddendum = Nothing
        tsMemTrans = Nothing

        If Not (objAlert Is Nothing) Then objAlert = Nothing
        fntMemAlerts = Nothing

        rptTempDesigner = Nothing
        rptMisc20 = Nothing

        ' A designer shown modelessly is still visible and is left alive. One that was never
        ' shown, or whose modal dialog has closed, is disposed.
        If Not frmDesigner Is Nothing AndAlso Not frmDesigner.Visible Then frmDesigner.Dispose()

        ' This list form closes on every path, so a failed or cancelled load also closes it.
        Me.Close()
        Exit Sub
ErrorHandler:
        ' Logs the error with the form's type name and the method name, then runs the normal
        ' cleanup; errors raised in silent mode end up here too.
        gcMisc.MMErrorMsg(Err, Me.GetType().Name, "LoadMemorizedReportEMR")
        GoTo procDone
    End Sub
End Class
