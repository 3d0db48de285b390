Imports System.Collections.Generic
Imports System.Data
Imports System.Data.OleDb
Imports System.Math
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.ListBox
Imports System.Drawing
Imports Microsoft.VisualBasic.Compatibility
Imports System.ComponentModel
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Filter
Imports GalraNo.Epm.Components.Reports.Excel
Imports GalraNo.Shared.ReportSnapshot
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Epm.Components.ActiveStations
Imports GalraNo.Shared.ReportLibrary
Imports GalraNo.Epm.Components.FloatingStatus
Imports GalraNo.Epm.Components.Reports.Sql.Financial
Imports GalraNo.Epm.Components.Reports.Sql.Claims
Imports GalraNo.Epm.Components.Reports.Sql.Scheduling
Imports GalraNo.Epm.Components.Reports.Sql.General
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.Components.Reports.Sql.Ics


Partial Public Class frmRptDesigner
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "CLASS-LEVEL VARIABLES"

    Const mmMsgColumnMisMatch As String = "Internal reporting error.  Number of columns setup does not match query." & vbCrLf & "Please contact technical support."

    ' IDN-13074

#End Region

#Region "INTERNAL ROUTINES - REPORT SQL"

    Private Sub MMRunReportSQL()

        'Variable Definitions --------------------------------------------------------------
        Dim iRC As Short
        Dim asSortColumns() As MITAREXTransTSType
        Dim asData(,) As String
        Dim cTransCnt As MITAREXTransType
        Dim sMsg As String
        Dim iSort As Short
        Dim iSortMax As Short
        Dim iCount As Short
        Dim iMaxCALen As Short
        Dim iLen As Short
        Dim iStart As Short
        Dim sExp As String
        Dim bCancel As Boolean
        Dim sSortType As String

        'Initial Values
        cTransCnt = New MITAREXTransType
        frmFloatingStatus = New MITAREXFloatingSts

        On Error GoTo ErrorHandler

        MMGetDateTime()

        'Refresh Menus if not in EMR.  BBP defaulted to false in MMPostMessage if not specified
        If (meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) AndAlso Not mcMisc.IsReportServer Then
            mcPlaybook.MMPostMessage(QBCalls.qbRefreshMenuItems, Me, False)
        End If

        ' Reset the transaction and copy it back from mcOrigTrans, so a rerun starts from the
        ' saved filter state and not from the Where and OrderBy that the last run extended.
        With mcTrans
            .Init() 'Re-initialize os we can refire this if necessary
            .CopyTrans(mcOrigTrans)
            ' PreCount makes the load fill PreCountRows, which later drives the status text
            ' and the record-set count.
            .PreCount = True
            'Ticket #60631: Turned off Progress Bars to fix issue with report not closing the Report Editor
            If Not mcMisc.IsReportServer Then
                .ShowStatus = True
            Else
                .ShowStatus = False
            End If
            .Subset = True
            .SubsetPass = 0
            ' Rows are fetched in subsets of ReportDBIncrement, and the record-set count below
            ' divides by this value.
            .SubsetInc = mcRptProps.ReportDBIncrement

            'Sorting Column for Sorting Layers
            mcRptProps.ReportSortType = Nothing
            ' The sort type is taken from the lowercased OrderBy. Group wins over order when
            ' both are present. The original OrderBy is kept in sSortType to fall back on.
            If InStr(LCase(.OrderBy), mcReportFunctions.mmReportGroup) > 0 Then
                mcRptProps.ReportSortType = mcReportFunctions.mmReportGroup
            ElseIf InStr(LCase(.OrderBy), mcReportFunctions.mmReportOrder) > 0 Then
                mcRptProps.ReportSortType = mcReportFunctions.mmReportOrder
            End If
            sSortType = .OrderBy

        End With

        'CALLING CA CODES - Insert calling codes into temp tables if available.
        If UBound(macTempTbls) > 0 And Not mcRptProps.ReportPreFilter Then
            ' The arrays are 1-based and index 0 is unused. TempTblAll marks a table as
            ' already filled, so a rerun does not insert the report filters a second time.
            For iCount = 1 To UBound(macTempTbls)

                'only insert the report filters into the temp table once
                If Not macTempTbls(iCount).TempTblType = NGCRRReportEngineDeclarations.TempTableTypes.mmTempTableType And Not macTempTbls(iCount).TempTblAll Then
                    mcReportMisc.InsertRptTempTable(macTempTbls(iCount).TempTblType, macTempTbls(iCount).TempTblName, mcRptProps.ReportType, Nothing, "")
                    macTempTbls(iCount).TempTblAll = True
                End If
            Next
        End If

        'Format Update SQL for Filters
        MMFormatFilterSQL()

        ' Moved this block so that PreUpdate is added to the array of Update SQL Statments.
        'Format Update SQL for Temp Tables
        MMFormatUpdateSQL()

        'Parse out Filter Where stmts here and first set of update stmts.
        If Not MMFormatFilterSQLGroupBy() Then
            mlNumRows = 0
            mlPreSQLCount = 0
            mlFinalSQLCount = 0
            GoTo CleanUp
        End If
        MMFormatFilterWhere()

        'Is there a filter function we need to apply (e.g. Appointments First/Third Third)
        iSortMax = 0
        ' Each filtered column adds a where clause, and the same pass records the highest sort
        ' level for the OrderBy rebuild and MMReorderGroupByCols.
        For iCount = 1 To miColumns
            sExp = Nothing
            If (macColumns(iCount).FilterExp <> 0) And Not (macColumns(iCount).FilterColumn = Nothing) Then
                Select Case macColumns(iCount).FilterType
                    Case NGCRRReportEngineDeclarations.ReportFilterType.mmAppointmentFilters
                        'SQL statement shortened for Appointment filters
                    Case ReportFilterType.mmReportDateType, ReportFilterType.mmReportNumericType, ReportFilterType.mmReportBooleanType,
                         ReportFilterType.mmReportMoneyType, ReportFilterType.mmReportCharType, ReportFilterType.mmReportDecimalType,
                         ReportFilterType.mmReportDateTimeType
                        'Construct the where clauses for appropriate filters

                        'Summary Shortcircuit
                        If not meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR AndAlso not meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR AndAlso not meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP AndAlso not meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportFromEPMServer AndAlso not meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRFromEPMServer Then

                            iSort = MMSummaryReport(iCount)
                            sExp = MMFormatSQLWhereExp(macColumns(iCount).FilterData, macColumns(iCount).FilterExp, _
                                    macColumns(iCount).FilterType, macColumns(iCount).FilterColumn, iSort, CByte(macColumns(iCount).FormatCol))
                            ' A column that MMSummaryReport maps to a summary level gets its
                            ' clause filed under that level. Otherwise the clause goes on the
                            ' main Where.
                            If iSort > 0 Then
                                AddFilterWhere(sExp, iSort, -1)
                            Else
                                mcTrans.Where = mcTrans.Where & sExp
                            End If
                        End If
                    Case Else 'Summary bypass, sort, & wild card overrides
                End Select
            End If
            If Val(CStr(macColumns(iCount).SortOrder)) > iSortMax Then
                iSortMax = Val(CStr(macColumns(iCount).SortOrder))
            End If
        Next

        'Reset the sort order if grouping not selected
        If mcRptProps.ReportSortType <> mcReportFunctions.mmReportGroup Then
            mcTrans.OrderBy = mcRptProps.ReportSortType
            ' For each sort level from 1 up, the first column with that SortOrder and a filter
            ' or sort column adds "field," to the sort type prefix.
            For iSort = 1 To iSortMax
                For iCount = 1 To miColumns
                    If macColumns(iCount).SortOrder = iSort And (Not macColumns(iCount).FilterColumn = Nothing Or Not macColumns(iCount).SortColumn = Nothing) Then
                        mcTrans.OrderBy = mcTrans.OrderBy & " " & MMGetSortFieldValue(iCount) & ","
                        Exit For
                    End If
                Next iCount
            Next iSort

            ' If no column matched, OrderBy still equals the bare prefix, so the original
            ' OrderBy is restored. Otherwise the trailing comma is cut, so "prefix a, b,"
            ' becomes "prefix a, b".
            If mcTrans.OrderBy = mcRptProps.ReportSortType Then
                mcTrans.OrderBy = sSortType
            Else
                mcTrans.OrderBy = Strings.Left(mcTrans.OrderBy, Len(mcTrans.OrderBy) - 1)
            End If
        End If

        'Drop Temp Tables - Executed Separate with no transactions.
        If UBound(macTempTbls) > 0 Then
            ' Temp tables are dropped outside a transaction before the filter queries rebuild
            ' them. If a drop fails, the run stops here.
            For iCount = 1 To UBound(macTempTbls)
                If macTempTbls(iCount).TempTblType = NGCRRReportEngineDeclarations.TempTableTypes.mmTempTableType Then
                    If Not DropTempTable(macTempTbls(iCount).TempTblName) Then
                        mcMisc.ShowMessageBox("Internal error attempting to run report - executing 'DROP TABLE " & macTempTbls(iCount).TempTblName & "'" & _
                                              ".  Check Errorlog for details." & vbCrLf & mcMisc.ErrorContactMsg, vbExclamation, "")
                        GoTo CleanUp
                    End If
                End If
            Next
        End If

        'Create Provider License Temp Table - Executed Separate with no transactions.
        For iCount = 1 To UBound(macTempTbls)
            If macTempTbls(iCount).TempTblType = NGCRRReportEngineDeclarations.TempTableTypes.mmProviderLicenseTableType Then
                MMCreateProviderLicenseTempTable(macTempTbls(2).TempTblName)
                Exit For
            End If
        Next

        'Execute UPDATE SQL query
        mbUncommitted = False

        bCancel = False
        If UBound(macFilterSQL) > 0 Then

            ' One progress step per prepared statement. macTransRptTS is 1-based, so its upper
            ' bound is the statement count.
            iMaxCALen = UBound(macTransRptTS)

            'Ci Status
            If mcMisc.IsReportServer = False Then
                If Not mcMisc.SilentMode AndAlso Not meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR AndAlso Not meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR _
                        AndAlso Not meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP AndAlso Not meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Then
                    With frmFloatingStatus
                        .FloatingCaption = "Executing Database Transactions..."
                        .FloatingCancelCaption = "Press <Esc> to cancel (cancels when this query is done)."
                        .FloatingAllowCancel = True
                        .MaxRecValue = iMaxCALen
                        .Go()
                    End With
                End If
            Else
                If goMDIParent IsNot Nothing Then
                    moStatusInfo.StatusMsgNumber = -1
                    moStatusInfo.StatusMsgMessage = "Executing Database Transactions..."
                    moStatusInfo.ProgressPanelVisible = True
                    Call mcMisc.SendStatusInfo(Me, moStatusInfo)
                End If

                'Report Server: Change Async Property
                If mcODBC.DBMS <> DBMSList.Access Then
                    mcODBC.Async = True
                End If
            End If

            'If ReportServer Then, then we are in the ReportServer project otherwise 
            'if FromReportServer = True, then we are in the epm project running off a report 
            'server setup - point towards report sever when transactions are executed 
            If ReportServerEXE Then
                'Point towards Report Server instead of EPM server
                mcODBC = mcODBC
            ElseIf mbRunFromReportServer AndAlso mcODBCRS IsNot Nothing AndAlso gcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> Nothing Then
                'Point towards Report Server instead of EPM server
                mcODBC = mcODBCRS
                mcODBC.ReportServer = True
            Else
                mcODBC = mcODBC 'Point to regular EPM server
                mcODBC.ReportServer = False
            End If

            'Execute the filters
            For iCount = 1 To iMaxCALen

                'Report Server: Progress Bar
                If mcMisc.SilentMode = False Then
                    If mcMisc.IsReportServer = False Then
                        If Not meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR AndAlso Not meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR _
                                    AndAlso Not meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP AndAlso Not meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Then
                            ' The percentage is scaled to 99, so the bar stays below 100 until
                            ' StopFloating. Step 3 of 12 gives CInt(24.75) = 25 on the bar.
                            Call frmFloatingStatus.FloatingStatus(CInt((iCount / iMaxCALen) * 99), iCount, "", True)
                        End If
                    ElseIf goMDIParent IsNot Nothing AndAlso Not goMDIParent.ToString.Contains("GalraNo.Epm.MainApplication.General.MainForm") Then
                        moStatusInfo.StatusMsgNumber = -1
                        moStatusInfo.StatusMsgMessage = "Executing Database Transactions..." + iCount.ToString + " of " + iMaxCALen.ToString + " - Press <Esc> to cancel (cancels when this query is done)."
                        moStatusInfo.ProgressPercentage = CInt((iCount / iMaxCALen) * 99)
                        ' The title uses Int where the bar uses CInt, so step 3 of 12 reads
                        ' "24% Complete" while the bar shows 25.
                        moStatusInfo.AppendTitle = " (" & CStr(Int((iCount / iMaxCALen) * 99)) & "% Complete)"
                        Call mcMisc.SendStatusInfo(Me, moStatusInfo)
                    End If
                End If

                iLen = 0

                ' First/Third-Third appointment filters and managed-care contracts run through
                ' their own routines. Every other statement type runs through DBExecManyTS.
                If mayFilterSQLType(iCount) = NGCRRReportEngineDeclarations.FilterTypes.mmSQLFirstThirdApp Then
                    'If appointment filter = 'First - Third/Third' then pull first IF criteria and run.
                    iRC = mcReportMisc.ExecFirstThirdAvailAppointment(macTransRptTS(iCount).Sql, macTempTbls, macFilterFields)
                ElseIf mayFilterSQLType(iCount) = NGCRRReportEngineDeclarations.FilterTypes.mmSQLManagedCareContract Then
                    mcReportMisc.NGBizModel = gcBizModel
                    mcReportMisc.ApplyManagedCareContract(macTransRptTS(iCount).Sql)
                Else
                    'execute transaction to build filter temp tables
                    If (MMCheckToRunQuery(iCount)) Then
                        Dim asSql() As MITAREXTransTSType
                        asSql = Nothing
                        ' The one-element statement array is 1-based. Index 0 stays empty.
                        ReDim asSql(1)
                        asSql(1) = New MITAREXTransTSType

                        'If report reads uncommitted data change isolation level to read uncommitted
                        If mcMisc.ReportReadUncInd = "Y" Then
                            ' Read-uncommitted isolation applies only when the setting is "Y".
                            ' Otherwise the executor's default level is used.
                            asSql(1).SetIsolationLevel = IsolationLevel.ReadUncommitted
                        End If

                        'Perform optimization step for multiple Insert Into #Detail queries w/ the Where clauses
                        MMCollapseInsertDetailQueries(iCount)

                        'Subseting Reduces effects of network traffic on reports
                        asSql(1).Sql = macTransRptTS(iCount).Sql

                        'If error 601 has occurred try again up to 5 times until report works.
                        'If not - fall out of loop and error message will display
                        Do
                            ' This runs at least once. It repeats only while the result is 601
                            ' and gives up after the fifth try, leaving the last result in
                            ' iRC.
                            iRC = mcODBC.DBExecManyTS(asSql, False, False)
                            iLen = iLen + 1
                        Loop Until iLen >= 5 Or iRC <> 601
                    Else
                        ' -1 is the success value throughout this loop, so a skipped query is
                        ' treated as if it had succeeded.
                        iRC = -1 'Bypass query = no need to error on trans
                    End If

                    'Bypass Update if Duplicate Key, record has been added already
                    If iRC = 2627 Then
                        ' A duplicate key means the row is already in the temp table, so it
                        ' counts as success.
                        iRC = -1
                    End If

                End If '#### If mayFilterSQLType(iCount) = NGCRRReportEngineDeclarations.FilterTypes.mmSQLFirstThirdApp Then ####

                ' Any other result stops the run. Interactive runs show a message box and go
                ' to CleanUp. Silent runs raise an error instead, which ErrorHandler reports
                ' before it also goes to CleanUp.
                If iRC <> -1 Then
                    mlNumRows = 0
                    mlPreSQLCount = 0
                    mlFinalSQLCount = 0
                    bCancel = True
                    If iRC = 414 Then
                        sMsg = "A database error has occurred due to the limitation in the number of columns selected on the report." & vbCrLf
                        sMsg = sMsg & "Please re-select a fewer number of columns on the report filter and re-run the report."
                    Else
                        sMsg = "Internal error attempting to run report.  Check Errorlog for details. [iRC = " & Trim(CStr(iRC)) & "]" & vbCrLf & mcMisc.ErrorContactMsg
                    End If
                    If Not mcMisc.SilentMode Then
                        mcMisc.ShowMessageBox(sMsg, vbExclamation, "")
                        GoTo CleanUp
                    Else
                        Err.Raise(vbObjectError, TypeName(Me) & ".MMRunReportSQL", sMsg & " [iRC = " & Trim(CStr(iRC)) & "]")
                    End If
                End If

                'Pick up array
                asSortColumns = Nothing
                If Not mcMisc.SilentMode Then
                    If Not mcMisc.IsReportServer Then
                        If Not meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR AndAlso Not meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR _
                            AndAlso Not meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP AndAlso Not meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Then
                            ' Cancel is checked only between statements, so a query already
                            ' running is always allowed to finish.
                            If frmFloatingStatus.FloatingUserCancelled Then
                                bCancel = True
                                GoTo CleanUp
                            End If
                        End If
                    Else
                        ' On the report server, Esc sets mbEscapeKey. The flag is cleared
                        ' whether or not the user confirms, so one key press asks only once.
                        If mbEscapeKey Then
                            If mcMisc.ShowMessageBox("Do you want to cancel the current request?", vbQuestion Or vbYesNo, "") = vbYes Then
                                bCancel = True
                                mbEscapeKey = False
                                GoTo CleanUp
                            End If
                            mbEscapeKey = False
                        End If
                    End If
                End If
            Next

            If Not mcMisc.SilentMode Then
                If Not mcMisc.IsReportServer Then
                    If Not meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR AndAlso Not meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR _
                        AndAlso Not meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP AndAlso Not meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Then
                        Call frmFloatingStatus.StopFloating()
                    End If
                Else
                    If goMDIParent IsNot Nothing Then
                        moStatusInfo.StatusMsgNumber = 0
                        moStatusInfo.StatusMsgMessage = String.Empty
                        moStatusInfo.AppendTitle = String.Empty
                        moStatusInfo.ProgressPanelVisible = False
                        Call mcMisc.SendStatusInfo(Me, moStatusInfo)
                    End If
                End If
            End If

            If mcMisc.IsReportServer Then
                'Report Server: Change Async Property
                mcODBC.Async = False
            End If

        End If '#### If UBound(macFilterSQL) > 0 Then ####

        MMDynamicColumns()
        MMDynamicFormatCols()

        ' When a one-to-many column is rolled up, every row is loaded in one pass instead of
        ' in subsets of the database increment.
        If MMRollupOneToManyColumn() Then
            ' Adjust Subset back to false since this function will increment through the rows instead of the DBIncrement in the RXO.
            mcTrans.Subset = False

            'IDN-8969: If the Report has ever run with the 'Totals Only' toggled ON then the report will not allow to toggle the 'TotalsOnly' OFF. If the user would like to toggle the 'TotalsOnly'
            'option off after running the report then they would have to run the report again with a new filter.
            If mcRptProps.ReportTotalsOnly Then
                mbAllowToggleDetailAndTotalsOnly = True
            End If

            'Use the array load
            iRC = mcODBC.DBLoadArray(mcTrans, asData, miNumCols, mlNumRows, Nothing) 'The Array load will increment through the rows until the final row count has been reached. 

            'Expand Array
            If iRC <> 0 Then
                ' After the rows are expanded, the subset settings describe the whole load as
                ' one final pass of mlNumRows rows, so later paging does not fetch again.
                iRC = MMProcessRollupOneToManyColumn(asData)

                'Reset Subset
                With mcTrans
                    .SubsetInc = mlNumRows
                    .SubsetPass = 1
                    .SubsetLast = True
                End With
            End If
        Else
            ProcessTotalsOnlyReport()
            If Not (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR _
                        Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) Then

                ' Outside EMR modes the subset settings from the top of the routine stay in
                ' force, so this load fetches the first subset only.
                iRC = mcODBC.DBLoadArray(mcTrans, masSQLData, miNumCols, mlNumRows, Nothing)
            Else

                ' Adjust Subset back to false since this function will increment through the rows instead of the DBIncrement in the RXO.
                mcTrans.Subset = False
                iRC = mcODBC.DBLoadArray(mcTrans, masSQLData, miNumCols, mlNumRows, Nothing) 'The Array load will increment through the rows until the final row count has been reached. 

                'Reset Subset
                If iRC <> 0 Then

                    With mcTrans
                        .SubsetInc = mlNumRows
                        .SubsetPass = 1
                        .SubsetLast = True
                    End With

                End If
            End If
        End If

        If Not iRC Then
            mlNumRows = 0
            mlPreSQLCount = 0
            mlFinalSQLCount = 0
            sMsg = "Internal error attempting to run report.  Check Errorlog for details." & vbCrLf & vbCrLf & mcMisc.ErrorContactMsg
            bCancel = True
            If Not mcMisc.SilentMode Then
                mcMisc.ShowMessageBox(sMsg, vbExclamation, "")
                GoTo CleanUp
            Else
                Err.Raise(vbObjectError, TypeName(Me) & ".MMRunReportSQL", sMsg & " [iRC = " & Trim(CStr(iRC)) & "]")
            End If
        End If

        'IDN-13074
        If mcRptProps.ReportName = "Patient Recall" Or mcRptProps.ReportOrigName = "Patient Recall" Then
            ' Patient Recall keeps a distinct list of person IDs from every person-ID column.
            ' The column index is used as the first index of masSQLData, and masPersonIDs must
            ' already exist.
            For iColumn = 1 To UBound(macColumns)
                If macColumns(iColumn).ColumnType = mmPersonID Then
                    For iCount = 1 To mlNumRows
                        If Not masPersonIDs.Contains(masSQLData(iColumn, iCount)) Then
                            masPersonIDs.Add(masSQLData(iColumn, iCount))
                        End If
                    Next
                End If
            Next

        End If

        'BBP: only if this is an EMR
        If meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR _
            Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR _
            Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP _
            Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML _
            Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportFromEPMServer _
            Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRFromEPMServer Then

            ' EMR modes hand the loaded rows to the EMR report so it can build its person-ID
            ' list.
            gcEMRReportGlobal.TopReport.PersonIDArrayCreate(masSQLData, miNumCols, mlNumRows)
        End If

        ' When we have a table with a rowcount we set the rowcount as numRows and set numRows to 1. This
        ' way when we apply the alternating rows we can track how many columns we have.
        If gcEMRReportGlobal.TopReport.Reports.ReportType = ZALRONIXReports.GlobalReportType.FlowSheet Then
            ' A flow sheet keeps the real row count in RecordCount and sets mlNumRows to 1, so
            ' alternating-row formatting counts columns instead of rows.
            gcEMRReportGlobal.GlobalReport.RecordCount = mlNumRows
            mlNumRows = 1
        Else
            'If column order has been changed since last run, make sure the number of columns are in sync.
            If mlNumRows = 0 Then
                ' With no rows the load may report no column count, so it is set equal to the
                ' designed columns to keep the mismatch check quiet.
                miNumCols = miColumns
            End If

            ' A designed column count that differs from the query's column count means the
            ' layout and the SQL are out of step. The counts are zeroed so that no report is
            ' built. Totals-only reports skip this check.
            If miColumns <> miNumCols And miNumCols <> 0 And Not mcRptProps.ReportTotalsOnly Then
                mcMisc.ShowMessageBox(mmMsgColumnMisMatch, vbExclamation, "")
                mlNumRows = 0
                mlPreSQLCount = 0
                mlFinalSQLCount = 0
            End If

            If mcRptProps.ReportTotalsOnly Then
                ' A totals-only load is marked as one final pass of all its rows.
                With mcTrans
                    .SubsetInc = mlNumRows
                    .SubsetPass = 1
                    .SubsetLast = True
                End With
            End If

            mlPreSQLCount = mcTrans.PreCountRows
            mlFinalSQLCount = mlNumRows

            'Update status to user
            If mlPreSQLCount > 0 Then
                sMsg = "Generating Report for Approximately " & CStr(mlPreSQLCount) & " Records..."
            Else
                sMsg = "Generating Report..."
            End If

            'BBP: don't update playbook if this is an EMR
            If Not meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR AndAlso Not meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR _
                    AndAlso Not meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP AndAlso Not meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Then

                If Not mcMisc.SilentMode AndAlso mcPlaybook IsNot Nothing Then
                    mcPlaybook.MMStatusMsg(StatusMsgCalls.DefaultMsg, sMsg)
                End If
            End If

            'Prep the calc array to hold the calc totals
            MMPrepCalcArray()

            'Determine number of record sets to process.
            If mlPreSQLCount > 0 Then
                Dim [Rem] As Double
                ' The record-set count is PreCountRows divided by SubsetInc, rounded up. 3000
                ' rows at 1000 gives "3", with no decimal point, so 3 sets. 2500 at 1000 gives
                ' "2.5", so 2 plus 1 for the nonzero fraction, which is 3 sets.
                [Rem] = CDbl((mlPreSQLCount / mcTrans.SubsetInc)) 'Divided by the database increment value and returns the quotient as a rounded integer.
                iStart = InStr(CStr([Rem]), ".")
                If iStart = 0 Then  'The remainder was 0
                    miRecordSets = CInt([Rem]) 'How many sets did it take to reach the presql total
                Else 'The remainder was something other than 0.
                    'left out the remainder decimal value and added 1 to the result, needed to account for decimal remainder.
                    miRecordSets = CShort(CShort(Strings.Left(CStr([Rem]), iStart)) + IIf(Strings.Right(CStr([Rem]), Len([Rem]) - iStart) <> 0, 1, 0))
                End If
            Else
                miRecordSets = 0
            End If

            'This just reorders the Groupby columns
            MMReorderGroupByCols(iSortMax, False)
        End If

' Every exit path comes here, including the error handler. It stops the progress display,
' re-raises any error that was saved, and prepares the snapshot.
CleanUp:

        'Stop the Floating Status box
        If Not mcMisc.SilentMode Then
            If Not mcMisc.IsReportServer Then
                If Not meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR AndAlso Not meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR _
                    AndAlso Not meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP AndAlso Not meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Then
                    Call frmFloatingStatus.StopFloating()
                End If
            Else
                If goMDIParent IsNot Nothing Then
                    moStatusInfo.StatusMsgNumber = 0
                    moStatusInfo.StatusMsgMessage = String.Empty
                    moStatusInfo.AppendTitle = String.Empty
                    moStatusInfo.ProgressPanelVisible = False
                    Call mcMisc.SendStatusInfo(Me, moStatusInfo)
                End If
            End If
        End If

        asSortColumns = Nothing

        'associate and release object
        cTransCnt = Nothing

        'Trace errors
        mcMisc.ReRaiseError()

        'Prepare report for snapshot if not existing snapshot
        If Not mbIsReportSnapshot Then
            ' An existing snapshot is not prepared again.
            PrepReportSnapshotForSave()
        End If

        'ReportServer Connection Switch, 
        'For Scheduled Report in EPMReportScheduler, reset mcODBC to the default database connection
        If meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReport Then
            If mcODBC.ReportServer Then
                'Point to regular EPM server
                mcODBC = gcODBC
            End If
        End If

        Exit Sub

ErrorHandler:
        ' The error is reported and the run is marked cancelled. Going on to CleanUp keeps the
        ' status and connection reset on the error path too.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "MMRunReportSQL")
        bCancel = True
        GoTo CleanUp

    End Sub

#End Region

End Class
