' Each method prepares a memorized report definition in two steps: it calls one query-building
' method on the report SQL object passed in, then fills the shared report-properties object with
' the report name, header report type, drill type, level of detail and subtotal text. Where
' run-specific inputs such as temp table names or statement dates go to the SQL object through
' properties, they are assigned before its build call. Many methods take a bRunReport flag and map
' it inversely onto ReportPreFilter: True gives False, and False gives True. Methods that refuse
' memorization only show a warning and change neither object. The configuring methods end by
' resetting the cursor to its default.
#Region " ODBC 5.0 Code "

#Region " DEVELOPER NOTES "
'******************************************************************************
'** Added the following 5 report types: Collection FollowUp List, Encounters,
'** Unduplicated Patients, Charge Capture and Charge Correction.
'*******************************************************************************
#End Region

#End Region

#Region " Imports "
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.Sql.Claims
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.Components.Reports.Sql.Financial
Imports GalraNo.Epm.Components.Reports.Sql.General
Imports GalraNo.Epm.Components.Reports.Sql.Scheduling
Imports NRBRpt = GalraNo.Epm.Components.Reports.Properties
Imports NRBMem = GalraNo.Shared.ReportLibrary.Member
Imports VB = Microsoft.VisualBasic
#End Region

Partial Friend Class RptMem
    Inherits NGEPMBase

#Region " Methods "

    ''' <summary>
    ''' Builds the service item payer query first, then fixes ReportPreFilter at True with no
    ''' bRunReport choice. That matches the value the flag-driven methods use when the report is not
    ''' run.
    ''' </summary>
    Sub MMRptMemSIMPayer(ByVal cRptSQL As MITAREXFileMaintRpts, ByVal cRptProperties As MITAREXRptProperties)

        With cRptSQL
            .MMRptSIMPayer()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .DrillType = NRBRpt.eDrillType.modService
            .ReportName = "Service Item Libraries With Payer Detail"
            .ReportType = NRBRpt.eHdrReportType.ItemListing
        End With
        ' This line is reached only after the SQL call returns, so if that call throws, the cursor
        ' is left as it was.
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' The refusal methods all show the same exclamation-style message box with an empty caption.
    ''' No SQL is built and no report properties are set, so the caller's objects come back as they
    ''' went in.
    ''' </summary>
    Sub MMRptMemSIMGroups()
        mcMisc.ShowMessageBox("This report cannot be memorized.", MsgBoxStyle.Exclamation, "")
    End Sub

    Sub MMRptMemSIMExceptions(ByVal cRptSQL As MITAREXFileMaintRpts, ByVal cRptProperties As MITAREXRptProperties)
        mcMisc.ShowMessageBox("This report cannot be memorized.", MsgBoxStyle.Exclamation, "")
    End Sub

    Sub MMRptMemContractExceptions(ByVal cRptSQL As MITAREXFileMaintRpts, ByVal cRptProperties As MITAREXRptProperties)
        mcMisc.ShowMessageBox("This report cannot be memorized.", MsgBoxStyle.Exclamation, "")
    End Sub

    Sub MMRptMemSIMExceptionDetails()
        mcMisc.ShowMessageBox("This report cannot be memorized.", MsgBoxStyle.Exclamation, "")
    End Sub

    Sub MMRptMemContractExceptionDetails()
        mcMisc.ShowMessageBox("This report cannot be memorized.", MsgBoxStyle.Exclamation, "")
    End Sub

    ''' <summary>
    ''' ReportPreFilter is not assigned here, so it keeps whatever value the caller's properties
    ''' object already held.
    ''' </summary>
    Sub MMRptMemPracticeList(ByVal cRptSQL As MITAREXFileMaintRpts, ByVal cRptProperties As MITAREXRptProperties)
        With cRptSQL
            .MMRptPracticeList()
        End With

        With cRptProperties
            .DrillType = NRBRpt.eDrillType.modPractice
            .ReportName = "Practice Listing"
            .ReportType = NRBRpt.eHdrReportType.ItemListing
        End With
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Turns on subtotal counting, with "Totals for " as the subtotal prefix and "TOTALS" for the
    ''' grand total line, at detail level. The same three settings recur in the Encounters and UB92
    ''' methods.
    ''' </summary>
    Sub MMRptMemCollectionList(ByVal cRptSQL As MITAREXFinancialRpts, ByVal cRptProperties As MITAREXRptProperties)
        With cRptSQL
            .MMRptCollectionList()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .DrillType = NRBRpt.eDrillType.modCollections
            .ReportName = "Collections FollowUp List"
            .SubTotalCount = True
            .SubTotalText = "Totals for "
            .ReportTotalText = "TOTALS"
            .ReportType = NRBRpt.eHdrReportType.CollectionsAccounts
            .ReportLevel = NRBRpt.ReportLevelOfDetail.Detail

        End With
        Cursor.Current = Cursors.Default
    End Sub


    ''' <summary>
    ''' Same pattern as the other fixed-prefilter listings: build the classification query, then
    ''' describe it as an item listing with the classification drill type.
    ''' </summary>
    Sub MMRptMemClassificationList(ByVal cRptSQL As MITAREXSchedRpts, ByVal cRptProperties As MITAREXRptProperties)
        With cRptSQL
            .MMRptClassificationList()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .DrillType = NRBRpt.eDrillType.modClass
            .ReportName = "Classification Listing"
            .ReportType = NRBRpt.eHdrReportType.ItemListing
        End With
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' The temp table name is handed to the SQL object before MMRptElectRemitList runs, so it is
    ''' already in place when the build method executes. The title goes to the builder only; the
    ''' report name below is fixed.
    ''' </summary>
    Sub MMRptMemElectRemitList(ByVal cRptSQL As MITAREXClaimRpts, ByVal cRptProperties As MITAREXRptProperties, ByVal sTitle As String, ByVal bRunReport As Boolean, ByVal sTempTable As String)

        With cRptSQL
            .TempTable = sTempTable
            .MMRptElectRemitList(sTitle)
        End With

        With cRptProperties
            If bRunReport Then
                .ReportPreFilter = False
            Else
                .ReportPreFilter = True
            End If

            .ReportName = "ERA Import Posting"
            .ReportType = NRBRpt.eHdrReportType.ERAPosting
            .ReportLevel = NRBRpt.ReportLevelOfDetail.Detail
            ' DrillColumn and DrillType are plain literals here, not enum members, and the
            ' patient-pay method uses the same pair.
            .DrillColumn = 26
            .DrillType = 2
        End With
        Cursor.Current = Cursors.Default
    End Sub


    ''' <summary>
    ''' Mirrors the ERA method but with the patient-pay builder and header type. The lowercase
    ''' temptable resolves to the same property, because VB member names are case-insensitive.
    ''' </summary>
    Sub MMRptMemElectRemitPatPay(ByVal cRptSQL As MITAREXClaimRpts, ByVal cRptProperties As MITAREXRptProperties, ByVal sTitle As String, ByVal bRunReport As Boolean, ByVal sTempTable As String)
        With cRptSQL
            .temptable = sTempTable
            .MMRptElectRemitPatPay(sTitle)
        End With

        With cRptProperties
            If bRunReport Then
                .ReportPreFilter = False
            Else
                .ReportPreFilter = True
            End If

            .ReportName = "Patient Pay Import Posting"
            .ReportType = NRBRpt.eHdrReportType.PatPayImportPosting
            .ReportLevel = NRBRpt.ReportLevelOfDetail.Detail
            .DrillColumn = 26
            .DrillType = 2

        End With
        Cursor.Current = Cursors.Default
    End Sub


    ''' <summary>
    ''' The three temp table names are ByRef, so if the builder writes new names back through
    ''' by-reference parameters of its own, the caller receives them. ReportPreFilter is not set
    ''' here.
    ''' </summary>
    Sub MMRptMemAnesthesiaConcurrencyAudit(ByRef sFinTmpTbl As String, ByRef sXREFTmpTbl As String, _
        ByRef sStatusTmpTbl As String, ByVal cRptSQL As MITAREXFinancialRpts, ByVal cRptProperties As MITAREXRptProperties)
        With cRptSQL
            .MMRptAnesthesiaConcurrencyAudit(sFinTmpTbl, sXREFTmpTbl, sStatusTmpTbl)
        End With

        With cRptProperties
            .ReportName = "Anesthesia Concurrency Audit"
            .ReportOrigName = "Anesthesia Concurrency Audit"
            .DrillType = NRBRpt.eDrillType.modFinMaintenance
            .SubTotalCount = False
            .ReportType = NRBRpt.eHdrReportType.ConcurrencyAudits
            .ColorScheme = 1
        End With

        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' The SQL is built into sTmpTbl first, because the success-count lookup reads that same table
    ''' and runs only when bRunReport is True. The table name is also stored as
    ''' PreProcessingTempTable, so the report works from the rows just produced.
    ''' </summary>
    Sub MMRptMemClaimProdStatus(ByVal sTmpTbl As String, ByVal sMode As String, ByVal bClaimInMemory As Boolean, ByVal bRunReport As Boolean, ByVal cRptSQL As MITAREXClaimRpts, ByVal cRptProperties As MITAREXRptProperties)
        Dim nSuccess As Int16
        Dim nTrackSuccess As Int16

        With cRptSQL
            .MMRptClaimProdStatus(sTmpTbl, sMode, bClaimInMemory)
        End With

        If bRunReport Then
            MMGetClaimSuccessCount(nSuccess, nTrackSuccess, sTmpTbl)
        End If
        With cRptProperties
            .PreProcessingTempTable = sTmpTbl
            .ColorColumn = 15
            .ColorScheme = 1
            If bRunReport Then
                .ReportPreFilter = False
            Else
                .ReportPreFilter = True
            End If
            .ReportName = "Claim Production Status"
            ' The in-memory flag reaches both the SQL builder and the report properties, through
            ' ReportParam.
            .ReportParam = bClaimInMemory
            .ReportType = NRBRpt.eHdrReportType.StatementsForms
            .ReportLevel = NRBRpt.ReportLevelOfDetail.Detail
            .DrillType = NRBRpt.eDrillType.modClaimManage
        End With
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Outsourced charges are described at summary level. Apart from that, it is the standard
    ''' temp-table plus bRunReport prefilter pattern.
    ''' </summary>
    Sub MMRptMemOutsource(ByVal cRptSQL As MITAREXFinancialRpts, ByVal cRptProperties As MITAREXRptProperties, ByVal sTmpTbl As String, ByVal bRunReport As Boolean)
        With cRptSQL
            .MMRptOutsource(sTmpTbl)
        End With

        With cRptProperties
            If bRunReport Then
                .ReportPreFilter = False
            Else
                .ReportPreFilter = True
            End If
            .ReportName = "Outsourced Charges"
            .ReportType = NRBRpt.eHdrReportType.OutsourceCharge
            .ReportLevel = NRBRpt.ReportLevelOfDetail.Summary
        End With
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' The temp table goes to the builder. ReportPreFilter is assigned False directly here rather
    ''' than through the bRunReport branch used by the neighbouring methods.
    ''' </summary>
    Sub MMRptMemConvertinProgress(ByVal cRptSQL As MITAREXFinancialRpts, ByVal cRptProperties As MITAREXRptProperties, ByVal sTmpTbl As String, ByVal bRunReport As Boolean)
        With cRptSQL
            .MMRptConvertInProgress(sTmpTbl)
        End With

        With cRptProperties
            .ReportPreFilter = False
            .ReportName = "Convert In Progress"
            .ReportType = NRBRpt.eHdrReportType.ConvertInProgress
            .ReportLevel = NRBRpt.ReportLevelOfDetail.Detail
        End With
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Reverse auto adjustments use summary level, like the outsourced charges report, and follow
    ''' the same inverse prefilter mapping.
    ''' </summary>
    Sub MMRptMemReverseAADJ(ByVal cRptSQL As MITAREXFinancialRpts, ByVal cRptProperties As MITAREXRptProperties, ByVal sTmpTbl As String, ByVal bRunReport As Boolean)

        With cRptSQL
            .MMRptReverseAADJ(sTmpTbl)
        End With

        With cRptProperties

            If bRunReport Then
                .ReportPreFilter = False
            Else
                .ReportPreFilter = True
            End If

            .ReportName = "Reverse Auto Adjustments"
            .ReportType = NRBRpt.eHdrReportType.AutoAdjustReversal
            .ReportLevel = NRBRpt.ReportLevelOfDetail.Summary
        End With
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' The builder's fourth argument is the literal False, and the optional practice ID is
    ''' forwarded even when it is Nothing. For example, a call with bRunReport = True yields
    ''' ReportPreFilter = False, while the batch number, date and sub-batch number go through
    ''' unchanged.
    ''' </summary>
    Sub MMRptMemBatchPosting(ByVal cRptSQL As MITAREXFinancialRpts, ByVal cRptProperties As MITAREXRptProperties, _
                                    ByVal sBatchNbr As String, ByVal sBatchDate As String, ByVal sSubBatchNbr As String, _
                                    ByVal bRunReport As Boolean, Optional ByVal sBatchPracID As String = Nothing)

        With cRptSQL
            .MMRptBatchPosting(sBatchNbr, sBatchDate, sSubBatchNbr, False, sBatchPracID)
        End With

        With cRptProperties
            'If we are not going to run the report(only create a header), 
            'then we do not have to filter anything with the report criteria screen
            If bRunReport Then
                .ReportPreFilter = False
            Else
                .ReportPreFilter = True
            End If
            .ReportName = "Batch Listing"
            .ReportType = NRBRpt.eHdrReportType.PostedPayments
            ' Drill type 9 is a plain literal. The budget and statement run methods use the same
            ' value.
            .DrillType = 9
        End With
        Cursor.Current = Cursors.Default
    End Sub


    ''' <summary>
    ''' The effective date and agency strings go to the builder unchanged. ReportOrigName is set to
    ''' the same text as ReportName, as in the anesthesia audit method.
    ''' </summary>
    Sub MMRptMemPreList(ByVal sEffDate As String, ByVal sAgency As String, ByVal bRunReport As Boolean, ByVal cRptSQL As MITAREXFinancialRpts, ByVal cRptProperties As MITAREXRptProperties)

        With cRptSQL
            .MMRptPreList(sEffDate, sAgency)
        End With



        With cRptProperties
            If bRunReport Then
                .ReportPreFilter = False
            Else
                .ReportPreFilter = True
            End If
            .ReportName = "Encounters Pending Bad Debt"
            .ReportOrigName = "Encounters Pending Bad Debt"
            .ReportType = NRBRpt.eHdrReportType.PendingBadDebt
            .DrillType = 2

        End With
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' One temp table name serves twice. It is the builder's input and is also stored as
    ''' PreProcessingTempTable, so the report reads the table the builder worked with.
    ''' </summary>
    Sub MMRptMemTransactionOverride(ByVal cRptSQL As MITAREXFinancialRpts, ByVal cRptProperties As MITAREXRptProperties, ByVal sTransTmpTbl As String, ByVal bRunReport As Boolean)
        With cRptSQL
            .MMRptTransactionOverride(sTransTmpTbl)
        End With
        With cRptProperties
            If bRunReport Then
                .ReportPreFilter = False
            Else
                .ReportPreFilter = True
            End If
            .ReportName = "Transaction Override Closing Date"
            .ReportType = NRBRpt.eHdrReportType.TransactionOverride
            .DrillType = 2
            .PreProcessingTempTable = sTransTmpTbl
        End With

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' MMRptBudgetStatementRun takes no arguments, so the two values assigned just before it are
    ''' the only run-specific inputs this method gives it. They must be set first.
    ''' </summary>
    Sub MMRptMemBudgetStatementRun(ByVal cRptSQL As MITAREXGeneralRpts, ByVal cRptProperties As MITAREXRptProperties, ByVal sDatesUpdated As String, ByVal bRunReport As Boolean, ByVal sTempTableName As String)
        With cRptSQL
            .StatementDatesUpdated = sDatesUpdated
            .TempTableName = sTempTableName
            .MMRptBudgetStatementRun()
        End With

        With cRptProperties
            If bRunReport Then
                .ReportPreFilter = False
            Else
                .ReportPreFilter = True
            End If
            .ReportName = "Budget Statement Run Report"
            .ReportType = NRBRpt.eHdrReportType.BudgetStatements
            .DrillType = 9
            .ReportLevel = NRBRpt.ReportLevelOfDetail.Both
        End With

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Break, print and credit options go to the builder as strings, after the dates-updated flag
    ''' and temp table are set on the SQL object.
    ''' </summary>
    Sub MMRptMemStatementRun(ByVal cRptSQL As MITAREXGeneralRpts, ByVal cRptProperties As MITAREXRptProperties, ByVal sBreak As String, ByVal sPrint As String, ByVal sCredit As String, ByVal sDatesUpdated As String, ByVal bRunReport As Boolean, ByVal sTempTableName As String)
        With cRptSQL
            ' In VB, comparing a String with Nothing using = treats Nothing as an empty string.
            ' Both Nothing and "" therefore become "0", while a value such as "1" passes through
            ' unchanged. The budget run method does not apply this default.
            If sDatesUpdated = Nothing Then sDatesUpdated = "0"
            .StatementDatesUpdated = sDatesUpdated
            'PB-20 - Printers
            .TempTableName = sTempTableName
            .MMRptStatementRun(sBreak, sPrint, sCredit)
        End With

        With cRptProperties
            If bRunReport Then
                .ReportPreFilter = False
            Else
                .ReportPreFilter = True
            End If
            .ReportName = "Statement Run Report"
            .ReportType = NRBRpt.eHdrReportType.DefaultStatementHistory
            .DrillType = 9
            .ReportLevel = NRBRpt.ReportLevelOfDetail.Both
        End With

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' The table name goes to the wait list builder. No drill type is assigned, so that property
    ''' keeps its prior value.
    ''' </summary>
    Sub MMRptMemWaitlistSystem(ByVal cRptSQL As MITAREXSchedRpts, ByVal cRptProperties As MITAREXRptProperties, ByVal sTable As String, ByVal bRunReport As Boolean)
        With cRptSQL
            .MMRptWaitListSys(sTable)
        End With


        With cRptProperties
            If bRunReport Then
                .ReportPreFilter = False
            Else
                .ReportPreFilter = True
            End If
            .ReportName = "Appointment Wait List Process"
            .ReportType = NRBRpt.eHdrReportType.WaitLists

        End With
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' The print option, late fee indicator, amount and percentage value all go to the builder as
    ''' strings, and none is parsed or checked here. The temp table name is assigned before the
    ''' build call.
    ''' </summary>
    Sub MMRptMemStatementLateFee(ByVal cRptSQL As MITAREXGeneralRpts, ByVal cRptProperties As MITAREXRptProperties, ByVal sPrint As String, ByVal sLateFeePercInd As String, ByVal sAmt As String, ByVal sLateFeePercVal As String, ByVal bRunReport As Boolean, ByVal sTempTableName As String)
        With cRptSQL
            .TempTableName = sTempTableName 'PB-20 - Printers
            .MMRptStatementLateFee(sPrint, sLateFeePercInd, sAmt, sLateFeePercVal)
        End With


        With cRptProperties
            If bRunReport Then
                .ReportPreFilter = False
            Else
                .ReportPreFilter = True
            End If
            .ReportName = "Late Fee Report"
            .ReportType = NRBRpt.eHdrReportType.LateFee
        End With
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' The global update list is built from the caller's table. The report is tagged with the
    ''' global update list header type and the usual inverse prefilter mapping.
    ''' </summary>
    Sub MMRptMemSIMGlobalUpdate(ByVal cRptSQL As MITAREXFileMaintRpts, ByVal cRptProperties As MITAREXRptProperties, ByVal sTable As String, ByVal bRunReport As Boolean)
        With cRptSQL
            .MMRptSIMGlobalUpdateList(sTable)
        End With
        With cRptProperties
            If bRunReport Then
                .ReportPreFilter = False
            Else
                .ReportPreFilter = True
            End If
            .ReportName = "Service Item/CPT4 Global Update"
            .ReportType = NRBRpt.eHdrReportType.GlobalFRUpdateList
        End With
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' sRunInfo is passed to the builder as is. Only the name, header type and prefilter flag are
    ''' set on the properties.
    ''' </summary>
    Sub MMRptMemAddressChange(ByVal cRptSQL As MITAREXGeneralRpts, ByVal cRptProperties As MITAREXRptProperties, ByVal sRunInfo As String, ByVal bRunReport As Boolean)
        With cRptSQL
            .MMRptAddressChange(sRunInfo)
        End With
        With cRptProperties
            If bRunReport Then
                .ReportPreFilter = False
            Else
                .ReportPreFilter = True
            End If
            .ReportName = "Address Change"
            .ReportType = NRBRpt.eHdrReportType.AddressChanges
        End With
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' The builder receives Nothing for all three of its arguments. The properties get a fixed True
    ''' prefilter and the significant-events drill type.
    ''' </summary>
    Sub MMRptMemSigEvents(ByVal cRptSQL As MITAREXGeneralRpts, ByVal cRptProperties As MITAREXRptProperties, Optional ByVal sMode As String = "", Optional ByVal sSource2ID As String = Nothing, Optional ByVal sSource3ID As String = Nothing)
        With cRptSQL
            .MMRptSigEvents(Nothing, Nothing, Nothing)
        End With
        With cRptProperties
            .ReportPreFilter = True
            .DrillType = NRBRpt.eDrillType.modSignificantEvents
            .ReportName = "Significant Events"
            .ReportType = NRBRpt.eHdrReportType.SignificantEvents
        End With
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Event chains follow the fixed-prefilter item-listing pattern, with their own drill type.
    ''' </summary>
    Sub MMRptMemEventChainList(ByVal cRptSQL As MITAREXSchedRpts, ByVal cRptProperties As MITAREXRptProperties)
        With cRptSQL
            .MMRptEventChainList()
        End With
        With cRptProperties
            .ReportPreFilter = True
            .DrillType = NRBRpt.eDrillType.modEventChains
            .ReportName = "Event Chain Listing"
            .ReportType = NRBRpt.eHdrReportType.ItemListing
        End With
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' The title, status and byte-sized date range (0 to 255) go to the builder. The title alone
    ''' then decides the header report type below.
    ''' </summary>
    Sub MMRptMemEncounters(ByVal sTitle As String, ByVal sStatus As String, ByVal yDateRange As Byte, ByVal cRptSQL As MITAREXFinancialRpts, ByVal cRptProperties As MITAREXRptProperties)
        With cRptSQL
            .MMRptEncounters(sTitle, sStatus, yDateRange)
        End With
        With cRptProperties
            .ReportPreFilter = True
            .DrillType = 9 'NRBRpt.eDrillType.modEncounters
            .SubTotalCount = True
            .SubTotalText = "Totals for "
            .ReportTotalText = "TOTALS"
            'The following is necessary since duplication compare is broken
            'and used for both Encounters and Unduplicated Patients report types. Now that the
            'proper report type is set for Unduplicated Patients duplication compare won't disturb
            'it in the Open function.
            If StrComp(sTitle, "Encounters Listing", CompareMethod.Binary) = 0 Then
                .ReportType = 5 ' NRBRpt.eHdrReportType.Encounters
            ElseIf StrComp(sTitle, "Unduplicated Patients", CompareMethod.Binary) = 0 Or StrComp(sTitle, "UNDUPLICATED PATIENTS", CompareMethod.Binary) = 0 Then
                .ReportType = 35 ' NRBRpt.eHdrReportType.UnduplicatedPatients
            Else
                .ReportType = 3    'rpt type is not passed in.  if needed this is ECPagg
            End If
            .ReportLevel = NRBRpt.ReportLevelOfDetail.Detail
        End With
        Cursor.Current = Cursors.Default
    End Sub


    ''' <summary>
    ''' ReportType is set to the literal 10 and DrillType to 11, not enum members. Subtotal settings
    ''' match the collections list.
    ''' </summary>
    Sub MMRptMemUB92PayerLocationInfo(ByVal cRptSQL As MITAREXClaimRpts, ByVal cRptProperties As MITAREXRptProperties)
        With cRptSQL
            .MMRptUB92PayerLocationInfo()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .DrillType = 11 ' NRBRpt.eDrillType.modClaims
            .SubTotalCount = True
            .SubTotalText = "Totals for "
            .ReportTotalText = "TOTALS"
            .ReportType = 10
        End With
        Cursor.Current = Cursors.Default
    End Sub


    ''' <summary>
    ''' The caller's title becomes the report name, so one method serves any code table. The title
    ''' and table name both go to the builder.
    ''' </summary>
    Sub MMRptMemCodeTables(ByVal cRptSQL As MITAREXFileMaintRpts, ByVal cRptProperties As MITAREXRptProperties, ByVal sTitle As String, ByVal sCodeTableName As String)
        With cRptSQL
            .MMRptCodeTables(sTitle, sCodeTableName)
        End With

        With cRptProperties
            'If we need to process data before creating the report pass the existing table name from above
            'for .Pre ProcessingTempTable =Old table name
            .ReportName = sTitle
            .ReportType = NRBRpt.eHdrReportType.ItemListing
        End With

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' The title goes only to the SQL builder. ReportName is not assigned here, so the properties
    ''' object keeps whatever name it already held.
    ''' </summary>
    Sub MMRptMemMasterLists(ByVal cRptSQL As MITAREXFileMaintRpts, ByVal cRptProperties As MITAREXRptProperties, ByVal sTitle As String, ByVal sMasterListName As String)
        With cRptSQL
            .MMRptMasterLists(sTitle, sMasterListName)
        End With

        With cRptProperties
            'If we need to process data before creating the report pass the existing table name from above
            'for .Pre ProcessingTempTable =Old table name
            .ReportType = NRBRpt.eHdrReportType.ItemListing
        End With

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' DrillType is the literal 12, while the taxonomy and task type masters below use named enum
    ''' members.
    ''' </summary>
    Sub MMRptMemAgencyMst(ByVal cRptSQL As MITAREXFileMaintRpts, ByVal cRptProperties As MITAREXRptProperties)
        With cRptSQL
            .MMRptAgencyMst()
        End With

        With cRptProperties
            .DrillType = 12
            .ReportName = "Agency Master"
            .ReportType = NRBRpt.eHdrReportType.ItemListing
        End With

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Taxonomy master follows the same item-listing pattern, with no prefilter setting.
    ''' </summary>
    Sub MMRptMemTaxonomyMst(ByVal cRptSQL As MITAREXFileMaintRpts, ByVal cRptProperties As MITAREXRptProperties)
        With cRptSQL
            .MMRptTaxonomyMst()
        End With

        With cRptProperties
            .DrillType = NRBRpt.eDrillType.modTaxonomy
            .ReportName = "Taxonomy Master"
            .ReportType = NRBRpt.eHdrReportType.ItemListing
        End With

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Task type master builds its query with no arguments and sets only the drill type, name and
    ''' item-listing header type.
    ''' </summary>
    Sub MMRptMemTaskTypeMst(ByVal cRptSQL As MITAREXFileMaintRpts, ByVal cRptProperties As MITAREXRptProperties)
        With cRptSQL
            .MMRptTaskTypeMst()
        End With

        With cRptProperties
            .DrillType = NRBRpt.eDrillType.modTaskTypeMaster
            .ReportName = "Task Type Master"
            .ReportType = NRBRpt.eHdrReportType.ItemListing
        End With

        Cursor.Current = Cursors.Default
    End Sub


    ''' <summary>
    ''' The sort-by-description string is forwarded to the builder unchanged. No parsing or default
    ''' is applied here.
    ''' </summary>
    Sub MMRptMemCPT4Mst(ByVal cRptSQL As MITAREXFileMaintRpts, ByVal cRptProperties As MITAREXRptProperties, ByVal sSortByDesc As String)
        With cRptSQL
            .MMRptCPT4Mst(sSortByDesc)
        End With

        With cRptProperties
            .DrillType = NRBRpt.eDrillType.modServMgrCPT4
            .ReportName = "CPT4 Code Master"
            .ReportType = NRBRpt.eHdrReportType.ItemListing
        End With
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Same shape as the CPT4 master: the sort string goes to the builder, then the diagnosis code
    ''' drill type and item-listing header type are set.
    ''' </summary>
    Sub MMRptMemICD9CMMst(ByVal cRptSQL As MITAREXFileMaintRpts, ByVal cRptProperties As MITAREXRptProperties, ByVal sSortByDesc As String)
        With cRptSQL
            .MMRptICD9CMMst(sSortByDesc)
        End With

        With cRptProperties
            .DrillType = NRBRpt.eDrillType.modICDCMMgr
            .ReportName = "ICDCM Code Master"
            .ReportType = NRBRpt.eHdrReportType.ItemListing
        End With
        Cursor.Current = Cursors.Default
    End Sub
#End Region


End Class
