' Prepares report runs. Each public method first calls one report-specific query method on the
' report-SQL object it is given. It then fills the given properties object with the report's
' display name and report type, plus, depending on the report, its drill type, pre-filter flag,
' subtotal mode and captions, and level of detail. Last, it restores the default mouse cursor. The
' caller supplies and owns both objects and reads the properties after the call, and the methods
' keep no state of their own between calls. Some methods take extra inputs, such as a temp table
' name, flags or a report code, which they pass to the query step or use to choose the name and
' type.
Imports GalraNo.Epm
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Sql
Imports GalraNo.Epm.Components.Reports.Sql.General
Imports GalraNo.Epm.Components.Reports.Sql.Scheduling
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.Components.Reports.Sql.Financial
Imports GalraNo.Shared.Licensing

Partial Friend Class RptMem
    Inherits NGEPMBase
    ''' <summary>
    ''' Declared as Object, so any member access through it is late-bound and resolved only at run
    ''' time.
    ''' </summary>
    Public frmRptList_Renamed As Object

    ''' <summary>
    ''' Runs the alerts query, then marks the run as a general report with pre-filtering on and the
    ''' alerts drill type. The query call comes first, so if it throws, the properties object is
    ''' left unchanged. There is no handler here, so the exception goes to the caller.
    ''' </summary>
    Public Sub MMRptMemAlerts(cRptSQL As MITAREXGeneralRpts, cRptProperties As Components.Reports.Properties.MITAREXRptProperties)
        'Custom report not found in DorlaRen use - Alerts
        With cRptSQL
            .MMRptAlerts()
        End With
        With cRptProperties
            .ReportPreFilter = True
            .ReportName = "Alerts"
            .ReportType = mkRptGeneral
            .DrillType = mkRptMemAlerts
        End With
        ' Reached only when both setup steps succeed. If an earlier line throws, the cursor is not
        ' reset here.
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Same pattern as the alerts method, but DrillType is not assigned, so it keeps whatever value
    ''' cRptProperties already held.
    ''' </summary>
    Public Sub MMRptMemBBPSchedule(cRptSQL As MITAREXGeneralRpts, cRptProperties As Components.Reports.Properties.MITAREXRptProperties)
        'Custom report not found in DorlaRen use - BBP Schedule
        With cRptSQL
            .MMRptBBPSchedule()
        End With
        With cRptProperties
            .ReportPreFilter = True
            .ReportName = "BBP Schedule"
            .ReportType = mkRptGeneral
        End With
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' General report with pre-filtering on. Like the BBP schedule, it leaves DrillType as it was.
    ''' </summary>
    Public Sub MMRptMemReferrals(cRptSQL As MITAREXGeneralRpts, cRptProperties As Components.Reports.Properties.MITAREXRptProperties)
        'Custom report not found in DorlaRen use - Referrals
        With cRptSQL
            .MMRptReferrals()
        End With
        With cRptProperties
            .ReportPreFilter = True
            .ReportName = "Referrals"
            .ReportType = mkRptGeneral
        End With
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Scheduling report that counts rows in subtotals (SubTotalCount) rather than summing them. It
    ''' drills to appointment detail and uses the one-level-up detail setting.
    ''' </summary>
    Public Sub MMRptMemFirstThirdAppt(cRptSQL As MITAREXSchedRpts, cRptProperties As Components.Reports.Properties.MITAREXRptProperties)
        'Custom report not found in DorlaRen use - First Third Available Appt
        With cRptSQL
            .MMRptThirdAvail()
        End With
        With cRptProperties
            .ReportPreFilter = True
            .DrillType = mkRptDrillToApptDetail
            .ReportName = "First Third Available Appointment"
            ' It is the only method here that sets ReportOrigName, and it gives it the same text
            ' as ReportName.
            .ReportOrigName = "First Third Available Appointment"
            .SubTotalCount = True
            ' The subtotal caption ends in a space, while the grand total caption is a separate
            ' string with its own trailing space.
            .SubTotalText = "Total Appointments for "
            .ReportTotalText = "Total Appointments "
            .ReportType = mkRptSched
            .ReportLevel = Components.Reports.Properties.ReportLevelOfDetail.mkLevelOneUp
        End With
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' File-maintenance report with pre-filtering on and its own AutoFlow drill type. The query
    ''' method takes no arguments.
    ''' </summary>
    Public Sub MMRptMemAutoFlowSequences(cRptSQL As MITAREXFileMaintRpts, cRptProperties As Components.Reports.Properties.MITAREXRptProperties)
        'Custom report not found in DorlaRen use - AutoFlow Sequences
        With cRptSQL
            .MMRptAutoFlowSequences()
        End With
        With cRptProperties
            .ReportPreFilter = True
            .ReportName = "AutoFlow Sequences"
            .ReportType = mkRptFileM
            .DrillType = mkRptFMAutoFlowSeq
        End With
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' File-maintenance report with pre-filtering on and the task-workgroup detail drill type.
    ''' </summary>
    Public Sub MMRptMemTaskWorkgroups(cRptSQL As MITAREXFileMaintRpts, cRptProperties As Components.Reports.Properties.MITAREXRptProperties)
        'Custom report not found in DorlaRen use - Task Work Groups
        With cRptSQL
            .MMRptTaskWorkgroups()
        End With
        With cRptProperties
            .ReportPreFilter = True
            .ReportName = "Task Workgroups"
            .ReportType = mkRptFileM
            .DrillType = mkTaskWorkgroupDetailDrill
        End With
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Every property value matches MMRptMemInsuranceAgingAnalysis except ReportName. The two runs
    ''' differ only in which query method they call on the financial SQL object.
    ''' </summary>
    Public Sub MMRptMemRespInsuranceAgingAnalysis(cRptSQL As MITAREXFinancialRpts, cRptProperties As Components.Reports.Properties.MITAREXRptProperties)
        'Renamed - Change to Age Responsible Balances Only - (from Responsible Financial Party Aging Analysis; pass different Report Code)
        With cRptSQL
            .MMRptRespInsuranceAgingAnalysis()
        End With
        With cRptProperties
            .DrillType = mkRptDrillToAcct
            .ReportPreFilter = True
            .ReportName = "Insurance Aging Analysis - Age Responsible Balances Only"
            .SubTotalSum = True
            .SubTotalText = "Totals for"
            .ReportTotalText = "TOTALS"
            .ReportType = mkRptFinancial
            .ReportLevel = Components.Reports.Properties.ReportLevelOfDetail.mkLevelSummary
        End With
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Passes Nothing as the single argument to the query method. The scheduling variant further
    ''' down does the same with its own query method and drill type.
    ''' </summary>
    Public Sub MMRptMemDefaultUserPrefsGeneral(cRptSQL As MITAREXFileMaintRpts, cRptProperties As Components.Reports.Properties.MITAREXRptProperties)
        ' Custom report not found in DorlaRen use - Default User Prefs
        With cRptSQL
            .MMRptDefaultUserPrefsGen(Nothing)
        End With
        With cRptProperties
            .ReportPreFilter = True
            .ReportName = "Default User Preferences - General"
            .ReportType = mkRptFileM
            .DrillType = mkFMDefaultUserPrefs
        End With
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' sTmpTbl is passed unchanged to the query method, and bRunReport only decides the pre-filter
    ''' flag. Any exception from either step is caught and reported through mcMisc.MMErrorMsg under
    ''' this method's name, so it is not thrown on to the caller.
    ''' </summary>
    Public Sub MMRptMemAdvancedSIMLibUpdate(cRptSQL As MITAREXFileMaintRpts, cRptProperties As Components.Reports.Properties.MITAREXRptProperties, sTmpTbl As String, bRunReport As Boolean)
        Try
            ' Custom report not found in DorlaRen use - Advanced SIM Library Update
            With cRptSQL
                .MMRptAdvSIMLibUpdate(sTmpTbl)
            End With
            With cRptProperties
                ' The flag is inverted. A call with bRunReport = True sets ReportPreFilter =
                ' False, and a call with False sets it True.
                If bRunReport = True Then
                    .ReportPreFilter = False
                Else
                    .ReportPreFilter = True
                End If
                .ReportName = "Advanced SIM Library Update"
                ' Uses its own report type instead of the file-maintenance type used by the other
                ' file-maintenance setups. No DrillType is set.
                .ReportType = mkRptSIMUpdate
            End With
            System.Windows.Forms.Cursor.Current = Cursors.Default
        Catch
            mcMisc.MMErrorMsg(Err, Me.GetType.Name, "MMRptMemAdvancedSIMLibUpdate")
        End Try
    End Sub
    ''' <summary>
    ''' Scheduling counterpart of the general default-preferences setup. It passes Nothing to its
    ''' query method and uses the scheduling preferences drill type.
    ''' </summary>
    Public Sub MMRptMemDefaultUserPrefsScheduling(cRptSQL As MITAREXFileMaintRpts, cRptProperties As Components.Reports.Properties.MITAREXRptProperties)
        ' Custom report not found in DorlaRen use - Default User Prefs
        With cRptSQL
            .MMRptDefaultUserPrefsSched(Nothing)
        End With
        With cRptProperties
            .ReportPreFilter = True
            .ReportName = "Default User Preferences - Scheduling"
            .ReportType = mkRptFileM
            .DrillType = mkFMDefaultUserPrefsSched
        End With
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Neither statement method assigns ReportPreFilter, so it keeps the value already on
    ''' cRptProperties. A caller that needs a particular value has to set it itself.
    ''' </summary>
    Public Sub MMRptMemStatementMsgMst(cRptSQL As MITAREXFileMaintRpts, cRptProperties As Components.Reports.Properties.MITAREXRptProperties)
        ' Custom report not found in DorlaRen use - Statement Message Master
        With cRptSQL
            .MMRptStatementMessages()
        End With
        With cRptProperties
            .DrillType = mkRptFMStatementMessageMstr
            .ReportName = "Statement Message Master"
            .ReportType = mkRptFileM
        End With
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Statement-parameter-mapping setup. It sets drill type, name and type, but not the pre-filter
    ''' flag.
    ''' </summary>
    Public Sub MMRptMemStatementParmMapping(cRptSQL As MITAREXFileMaintRpts, cRptProperties As Components.Reports.Properties.MITAREXRptProperties)
        ' Custom report not found in DorlaRen use - Statement Parameter Mappings
        With cRptSQL
            .MMRptStmtParmMappings()
        End With
        With cRptProperties
            .DrillType = mkRptFMStatementMessageParmMapping
            .ReportName = "Statement Parameter Mappings"
            .ReportType = mkRptFileM
        End With
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Library listing with pre-filtering on and no DrillType assignment.
    ''' </summary>
    Public Sub MMRptMemLBCPTRVU(cRptSQL As MITAREXFileMaintRpts, cRptProperties As Components.Reports.Properties.MITAREXRptProperties)
        ' Custom report not found in DorlaRen use - LBCPTRVU
        With cRptSQL
            .MMRptLBCPTRVU()
        End With
        With cRptProperties
            .ReportPreFilter = True
            .ReportName = "CPT4 RVU Library"
            .ReportType = mkRptFileM
        End With
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Same shape as the CPT4 RVU library setup, calling the GPCI query method instead.
    ''' </summary>
    Public Sub MMRptMemLBGPCI(cRptSQL As MITAREXFileMaintRpts, cRptProperties As Components.Reports.Properties.MITAREXRptProperties)
        ' Custom report not found in DorlaRen use - LBGPCI
        With cRptSQL
            .MMRptLBGPCI()
        End With
        With cRptProperties
            .ReportPreFilter = True
            .ReportName = "GPCI Library"
            .ReportType = mkRptFileM
        End With
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' The temp table name and the label array both go straight to the query method. SubTotalCount
    ''' is cleared explicitly, and neither ReportPreFilter nor DrillType is changed. Errors are
    ''' caught and reported under this method's name.
    ''' </summary>
    Public Sub MMRptMemSIMRVUUpdList(sTempTbl As String, sRVULabels() As String, cRptSQL As MITAREXFileMaintRpts, cRptProperties As Components.Reports.Properties.MITAREXRptProperties)
        Try
            ' Custom report not found in DorlaRen use - SIM RVU Updating
            With cRptSQL
                .MMRptSIMRVUUpdList(sTempTbl, sRVULabels)
            End With
            With cRptProperties
                .ReportName = "Service Item RVU Update"
                .SubTotalCount = False
                .ReportType = mkRptSIMRVUUpdate
            End With
            System.Windows.Forms.Cursor.Current = Cursors.Default
        Catch
            mcMisc.MMErrorMsg(Err, Me.GetType.Name, "MMRptMemSIMRVUUpdList")
        End Try
    End Sub
    ''' <summary>
    ''' Unlike the SIM RVU list, there is no Try block. An exception from the query step reaches the
    ''' caller and the cursor is not reset. bFacility is only passed on to the query method.
    ''' </summary>
    Public Sub MMRptMemContractGlobalUpdList(sTempTbl As String, ByVal bFacility As Boolean, cRptSQL As MITAREXFileMaintRpts, cRptProperties As Components.Reports.Properties.MITAREXRptProperties)
        ' Custom report not found in DorlaRen use - Contract Global Update
        With cRptSQL
            .MMRptContractGlobalUpdList(sTempTbl, bFacility)
        End With
        With cRptProperties
            .ReportName = "Contract Global Update"
            .SubTotalCount = False
            .ReportType = mkRptContractGlobalUpdate
        End With
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Summary-level financial report that sums subtotals, uses the 'Totals for' and 'TOTALS'
    ''' captions, and drills to the account.
    ''' </summary>
    Public Sub MMRptMemInsuranceAgingAnalysis(cRptSQL As MITAREXFinancialRpts, cRptProperties As Components.Reports.Properties.MITAREXRptProperties)
        With cRptSQL
            .MMRptInsuranceAgingAnalysis()
        End With
        With cRptProperties
            .DrillType = mkRptDrillToAcct
            .ReportPreFilter = True
            .ReportName = "Insurance Aging Analysis"
            .SubTotalSum = True
            .SubTotalText = "Totals for"
            .ReportTotalText = "TOTALS"
            .ReportType = mkRptFinancial
            .ReportLevel = Components.Reports.Properties.ReportLevelOfDetail.mkLevelSummary
        End With
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' The three task setups differ only in query method and ReportName. All of them use the tasks
    ''' report type, drill to the encounter and turn pre-filtering on.
    ''' </summary>
    Public Sub MMRptMemTasks(cRptSQL As MITAREXGeneralRpts, cRptProperties As Components.Reports.Properties.MITAREXRptProperties)
        ' Custom report not found in DorlaRen use - Tasks
        With cRptSQL
            .MMRptTasks()
        End With
        With cRptProperties
            .ReportPreFilter = True
            .DrillType = mkRptDrillToEnc
            .ReportName = "Task Details"
            .ReportType = mkRptTasks
        End With
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub
    Public Sub MMRptMemTaskAnalysis(cRptSQL As MITAREXGeneralRpts, cRptProperties As Components.Reports.Properties.MITAREXRptProperties)
        ' Custom report not found in DorlaRen use - Analysis
        With cRptSQL
            .MMRptTaskAnalysis()
        End With
        With cRptProperties
            .ReportPreFilter = True
            .DrillType = mkRptDrillToEnc
            .ReportName = "Task Analysis"
            .ReportType = mkRptTasks
        End With
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub
    Public Sub MMRptMemTaskApproval(cRptSQL As MITAREXGeneralRpts, cRptProperties As Components.Reports.Properties.MITAREXRptProperties)
        ' Custom report not found in DorlaRen use - Approval
        With cRptSQL
            .MMRptTaskApproval()
        End With
        With cRptProperties
            .ReportPreFilter = True
            .DrillType = mkRptDrillToEnc
            .ReportName = "Task Approval"
            .ReportType = mkRptTasks
        End With
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Unlike the aging reports, it counts rather than sums in subtotals and uses the
    ''' financial-summary report type. ReportLevel is not assigned.
    ''' </summary>
    Public Sub MMRptMemBalancing(cRptSQL As MITAREXFinancialRpts, cRptProperties As Components.Reports.Properties.MITAREXRptProperties)
        ' Custom report not found in DorlaRen use - Balancing
        With cRptSQL
            .MMRptBalancing()
        End With
        With cRptProperties
            .ReportPreFilter = True
            .DrillType = mkRptDrillToAcct
            .ReportName = "Practice Summary"
            .SubTotalCount = True
            .SubTotalText = "Totals for"
            .ReportTotalText = "TOTALS"
            .ReportType = mkRptFinSum
        End With
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Sets SubTotalSum but neither caption text, so SubTotalText and ReportTotalText keep whatever
    ''' cRptProperties held before.
    ''' </summary>
    Public Sub MMRptMemAgingCategories(cRptSQL As MITAREXFinancialRpts, cRptProperties As Components.Reports.Properties.MITAREXRptProperties)
        ' Custom report not found in DorlaRen use - Aging Categories
        With cRptSQL
            .MMRptAgingCategories()
        End With
        With cRptProperties
            .DrillType = mkRptDrillToAcct
            .ReportPreFilter = True
            .ReportName = "Aging Analysis By Line Item"
            .SubTotalSum = True
            .ReportType = mkRptFinancial
            .ReportLevel = Components.Reports.Properties.ReportLevelOfDetail.mkLevelSummary
        End With
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' bPrimPayer only affects the query object. bEncRate affects the query object and also picks
    ''' the title and report type.
    ''' </summary>
    Public Sub MMRptMemARPeriodSummary(bPrimPayer As Boolean, bEncRate As Boolean, cRptSQL As MITAREXFinancialRpts, cRptProperties As Components.Reports.Properties.MITAREXRptProperties)
        ' Custom report not found in DorlaRen use - AR Period Summary
        With cRptSQL
            ' Both flags are stored on the SQL object before MMRptARPeriodSummary runs. Keep them
            ' ahead of that call if the query is to see the new values.
            .PrimaryPayer = bPrimPayer
            .EncRate = bEncRate
            .MMRptARPeriodSummary()
        End With
        With cRptProperties
            .ReportPreFilter = True
            ' Example: bEncRate = True gives the 'w/o Enc Rate' title with
            ' mkRptARPeriodSummaryWCount, and False gives 'Monthly Changes in A/R' with
            ' mkRptARPeriodSummary.
            If bEncRate = True Then
                .ReportName = "Change In A/R By Encounter w/o Enc Rate"
            Else
                .ReportName = "Monthly Changes in A/R"
            End If
            .SubTotalText = "Totals for"
            .ReportTotalText = "TOTALS"
            If bEncRate = True Then
                .ReportType = mkRptARPeriodSummaryWCount
            Else
                .ReportType = mkRptARPeriodSummary
            End If
        End With
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Uses the same counted report type as the encounter-rate A/R summary. It does not set
    ''' PrimaryPayer or EncRate, so the SQL object keeps any values a previous setup left on it.
    ''' </summary>
    Public Sub MMRptMemUnduplicatedPatients(cRptSQL As MITAREXFinancialRpts, cRptProperties As Components.Reports.Properties.MITAREXRptProperties)
        With cRptSQL
            .MMRptUnduplicatedPatients()
        End With
        With cRptProperties
            .ReportPreFilter = True
            .ReportName = "Unduplicated Patients"
            .SubTotalText = "Totals for"
            .ReportTotalText = "TOTALS"
            .ReportType = mkRptARPeriodSummaryWCount
        End With
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' sReportName serves two purposes. It is passed to the query method, and it also selects the
    ''' title. Errors are caught and reported under this method's name.
    ''' </summary>
    Public Sub MMRptMemCollectionReceivable(bPrimPayer As Boolean, sReportName As String, cRptSQL As MITAREXFinancialRpts, cRptProperties As Components.Reports.Properties.MITAREXRptProperties)
        Try
            ' Custom report not found in DorlaRen use - Collection Receivable
            With cRptSQL
                ' Set before the query call, as in the A/R period summary.
                .PrimaryPayer = bPrimPayer
                .MMRptCollectionReceivable(sReportName)
            End With
            With cRptProperties
                .ReportPreFilter = True
                ' Only 'TYPE' and 'AGE' get their own titles. Any other value, for example
                ' 'MONTH', falls through to the by-month title.
                If sReportName = "TYPE" Then
                    .ReportName = "Receivable Analysis By Type"
                ElseIf sReportName = "AGE" Then
                    .ReportName = "Receivable Analysis By Age"
                Else
                    .ReportName = "Receivable Analysis By Month"
                End If
                .SubTotalText = "Totals for"
                .ReportTotalText = "TOTALS"
                ' All three variants share this report type and the same captions, so only
                ' ReportName differs between them.
                .ReportType = mkRptCollectionReceivable
            End With
            System.Windows.Forms.Cursor.Current = Cursors.Default
        Catch
            mcMisc.MMErrorMsg(Err, Me.GetType.Name, "MMRptMemCollectionReceivable")
        End Try
    End Sub
    ''' <summary>
    ''' Uses the plain A/R period summary report type with no drill type, subtotal mode or level of
    ''' detail assigned.
    ''' </summary>
    Public Sub MMRptMemProviderProdRVU(cRptSQL As MITAREXFinancialRpts, cRptProperties As Components.Reports.Properties.MITAREXRptProperties)
        ' Custom report not found in DorlaRen use - Provider Prod By RVU
        With cRptSQL
            .MMRptProviderProdRVU()
        End With
        With cRptProperties
            .ReportPreFilter = True
            .ReportName = "Provider Productivity By RVU"
            .SubTotalText = "Totals for"
            .ReportTotalText = "TOTALS"
            .ReportType = mkRptARPeriodSummary
        End With
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Transaction-level detail with the encounter Dx/CPT summary report type. Its subtotal caption
    ''' is 'Totals ' with a trailing space, not the 'Totals for' used elsewhere.
    ''' </summary>
    Public Sub MMRptMemAccountSummary(cRptSQL As MITAREXFinancialRpts, cRptProperties As Components.Reports.Properties.MITAREXRptProperties)
        ' Custom report not found in DorlaRen use - Account Summary
        With cRptSQL
            .MMRptAccountSummary()
        End With
        With cRptProperties
            .ReportPreFilter = True
            .DrillType = mkRptDrillToAcct
            .ReportName = "Account Summary"
            .SubTotalSum = True
            .SubTotalText = "Totals "
            .ReportTotalText = "TOTALS"
            .ReportType = mkRptEncounterDxCPTSummary
            .ReportLevel = Components.Reports.Properties.ReportLevelOfDetail.mkLevelTransaction
        End With
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Same property values as the line-item aging setup, with captions added, but at detail level
    ''' instead of summary.
    ''' </summary>
    Public Sub MMRptMemATBFinAgingCategoriesByEncounter(cRptSQL As MITAREXFinancialRpts, cRptProperties As Components.Reports.Properties.MITAREXRptProperties)
        ' Custom report not found in DorlaRen use - Aging Categories
        With cRptSQL
            .MMRptATBFinAgingCategoriesByEncounter()
        End With
        With cRptProperties
            .ReportPreFilter = True
            .DrillType = mkRptDrillToAcct
            .ReportName = "Aging Analysis By Encounter"
            .SubTotalSum = True
            .SubTotalText = "Totals for"
            .ReportTotalText = "TOTALS"
            .ReportType = mkRptFinancial
            .ReportLevel = Components.Reports.Properties.ReportLevelOfDetail.mkLevelDetail
        End With
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Same drill and one-level-up detail as the first-third-available setup, but it assigns no
    ''' subtotal mode, captions or ReportOrigName.
    ''' </summary>
    Public Sub MMRptMemKeptAppointments(cRptSQL As MITAREXSchedRpts, cRptProperties As Components.Reports.Properties.MITAREXRptProperties)
        ' Custom report not found in DorlaRen use - Kept Appointment w/ No Charges
        With cRptSQL
            .MMRptKeptAppointments()
        End With
        With cRptProperties
            .ReportPreFilter = True
            .DrillType = mkRptDrillToApptDetail
            .ReportName = "Kept Appointments w/ No Charges"
            .ReportType = mkRptSched
            .ReportLevel = Components.Reports.Properties.ReportLevelOfDetail.mkLevelOneUp
        End With
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' DrillType is the bare literal 16 rather than a named constant. MMRptMemCredentialList uses
    ''' the same literal.
    ''' </summary>
    Public Sub MMRptMemProviderGroupList(cRptSQL As MITAREXFileMaintRpts, cRptProperties As Components.Reports.Properties.MITAREXRptProperties)
        ' Custom report not found in DorlaRen use - Provider Group File Maint. List.rpt
        With cRptSQL
            .MMRptProviderGroupList()
        End With
        With cRptProperties
            .ReportPreFilter = True
            .DrillType = 16
            .ReportName = "Provider Number Listing"
            .ReportType = mkRptFileM
        End With
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Mirrors the provider group listing, calling the credentialing query method with a different
    ''' title.
    ''' </summary>
    Public Sub MMRptMemCredentialList(cRptSQL As MITAREXFileMaintRpts, cRptProperties As Components.Reports.Properties.MITAREXRptProperties)
        ' Custom report not found in DorlaRen use - Credentialing.rpt
        With cRptSQL
            .MMRptProviderCredentList()
        End With
        With cRptProperties
            .ReportPreFilter = True
            .DrillType = 16
            .ReportName = "Provider Credentialing Listing"
            .ReportType = mkRptFileM
        End With
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Uses On Error GoTo instead of Try. Once the trap is set, any error jumps to ErrorHandler,
    ''' which reports it and jumps back to ExitHere. So unlike the Try-based methods, the default
    ''' cursor is restored on both the success path and the failure path.
    ''' </summary>
    Public Sub MMRptMemProviderList(cRptSQL As MITAREXFileMaintRpts, cRptProperties As Components.Reports.Properties.MITAREXRptProperties)
        Dim i As Integer
        Dim iType() As Integer
        Dim sBuff(,) As String
        Dim LType() As License.Limit
        Dim PType() As License.Product
        Dim sCode(,) As String
        Dim sDesc(0, 0) As String
        Dim udtTransType As MITAREXTransType

        ReDim iType(0) : ReDim PType(0)
        ReDim LType(0) : ReDim sCode(0, 0)
        udtTransType = New MITAREXTransType

        ' Errors are trapped only from this point on, so a failure in the array and
        ' MITAREXTransType setup above goes to the caller instead of to ErrorHandler.
        On Error GoTo ErrorHandler
        ' Custom report not found in DorlaRen use - Provider List
        With cRptSQL
            .MMrptProvLicenseList()
        End With
        With cRptProperties
            .ReportPreFilter = True
            .DrillType = mkRptProviderFMDetail
            .ReportName = "Provider Information Listing"
            .ReportType = mkRptFileM
        End With
' Shared exit, reached by falling through on success or by GoTo from ErrorHandler. Exit Sub stops
' the success path from running on into the handler.
ExitHere:
        System.Windows.Forms.Cursor.Current = Cursors.Default
        Exit Sub
ErrorHandler:
        ' TypeName(Me) gives the class name, the same label the Try-based methods get from
        ' Me.GetType.Name.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "MMRptMemProviderList")
        GoTo ExitHere
    End Sub

    ''' <summary>
    ''' Passes True to the EHR manual-charge query method and reports under the tasks report type
    ''' with encounter drill-down. Errors are caught and reported under this method's name.
    ''' </summary>
    Public Sub MMRptMemEMRManualChargeProcessingHistory(cRptSQL As MITAREXGeneralRpts, cRptProperties As Components.Reports.Properties.MITAREXRptProperties)
        Try
            With cRptSQL
                .MMRptEMRManualChargeProcessing(True)
            End With
            With cRptProperties
                .ReportPreFilter = True
                .DrillType = mkRptDrillToEnc
                .ReportName = "EHR Manual Charge Processing History"
                .ReportType = mkRptTasks
            End With
            System.Windows.Forms.Cursor.Current = Cursors.Default
        Catch
            mcMisc.MMErrorMsg(Err, Me.GetType.Name, "MMRptMemEMRManualChargeProcessingHistory")
        End Try
    End Sub

    ''' <summary>
    ''' Matches the EHR history setup in every property except ReportName. It calls the external
    ''' manual-charge query method with True and uses its own error label.
    ''' </summary>
    Public Sub MMRptMemExtManualChargeProcessingHistory(cRptSQL As MITAREXGeneralRpts, cRptProperties As Components.Reports.Properties.MITAREXRptProperties)
        Try
            With cRptSQL
                .MMRptExtManualChargeProcessing(True)
            End With
            With cRptProperties
                .ReportPreFilter = True
                .DrillType = mkRptDrillToEnc
                .ReportName = "Ext Manual Charge Processing History"
                .ReportType = mkRptTasks
            End With
            System.Windows.Forms.Cursor.Current = Cursors.Default
        Catch
            mcMisc.MMErrorMsg(Err, Me.GetType.Name, "MMRptMemExtManualChargeProcessingHistory")
        End Try
    End Sub
End Class
