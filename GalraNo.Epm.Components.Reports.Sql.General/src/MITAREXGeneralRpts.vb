' Exposes one public entry point per general report, each passing its work to a routine of the
' same report family, and lets callers read the report definition back through copy methods.
' InitCom or the constructor that takes arguments stores the shared misc, ODBC and transaction
' objects in globals, builds a new report-misc object, and resets the column, transaction,
' filter-type, filter-field and temp-table arrays to a single empty slot. Statement settings for
' dates updated and the temp table name live in fields set through write-only properties, and they
' are passed into the statement setup calls. They must therefore be assigned before those calls.
' Callers read the global arrays back through ReportColumns, ReportFilterFields, TempTables,
' TransSQL and ReportFilterSQLType.
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Public Class MITAREXGeneralRpts

    ''' <summary>
    ''' Passed unchanged to the budget statement and statement run setups, and stays empty unless
    ''' StatementDatesUpdated is assigned first.
    ''' </summary>
    Private msStmtDatesUpdated As String = String.Empty
    ''' <summary>
    ''' Passed to the budget statement, statement run, late-fee and exception setups, and is empty
    ''' until TempTableName is assigned.
    ''' </summary>
    Private msTempTableName As String = String.Empty
    ''' <summary>
    ''' Starts False and changes only through the SlidingFee property.
    ''' </summary>
    Private mbSlidingFee As Boolean = False
    ''' <summary>
    ''' Does the same work as the constructor that takes arguments, so an instance made with the
    ''' empty New can be set up later or reset between reports. A new report-misc object is built on
    ''' each call, with Nothing as its third argument.
    ''' </summary>
    Public Sub InitCom(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal oPlaybook As MITAREXPlayBook _
                       , ByVal oEventSettings As MITAREXEventSettings, ByVal oSecurity As MITAREXSecurity _
                       , ByVal oTransMisc As MITAREXTransMisc)

        gcMisc = oMisc
        gcODBC = oODBC
        gcTransMisc = oTransMisc
        gcReportMisc = New MITAREXReportMisc(gcMisc, gcODBC, Nothing, oPlaybook, oEventSettings, oSecurity)
        gacColumns = Nothing
        ' Each array is dropped and re-created with one element at index 0, so UBound returns 0.
        ' After a reset, the copy loops below run zero times and return a one-slot array.
        ReDim gacColumns(0)
        gacTransTS = Nothing
        ReDim gacTransTS(0)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(0)
        gacFilterFields = Nothing
        ReDim gacFilterFields(0)
        gacTempTbls = Nothing
        ReDim gacTempTbls(0)
    End Sub
    ''' <summary>
    ''' Sets nothing, so the globals keep whatever values they already hold; InitCom is the way to
    ''' set them up after this constructor.
    ''' </summary>
    Public Sub New()
    End Sub
    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal oPlaybook As MITAREXPlayBook _
                       , ByVal oEventSettings As MITAREXEventSettings, ByVal oSecurity As MITAREXSecurity _
                       , ByVal oTransMisc As MITAREXTransMisc)

        gcMisc = oMisc
        gcODBC = oODBC
        gcTransMisc = oTransMisc
        gcReportMisc = New MITAREXReportMisc(gcMisc, gcODBC, Nothing, oPlaybook, oEventSettings, oSecurity)
        gacColumns = Nothing
        ReDim gacColumns(0)
        gacTransTS = Nothing
        ReDim gacTransTS(0)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(0)
        gacFilterFields = Nothing
        ReDim gacFilterFields(0)
        gacTempTbls = Nothing
        ReDim gacTempTbls(0)
    End Sub

    Public Sub ReportFilterSQLType(ByRef ayFilterSQLType() As Byte)

        ' CopyArray returns a new array of bytes, so later resets of the global array leave the
        ' caller's copy unchanged.
        ayFilterSQLType = VB6.CopyArray(gayFilterSQLType)

    End Sub
    Public WriteOnly Property StatementDatesUpdated() As String

        Set(ByVal value As String)
            msStmtDatesUpdated = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the global gcTrans as is; nothing in this class assigns it.
    ''' </summary>
    Public ReadOnly Property TransType() As MITAREXTransType

        Get

            TransType = gcTrans

        End Get

    End Property
    Public WriteOnly Property NGTransMisc() As MITAREXTransMisc

        Set(ByVal oTransMisc As MITAREXTransMisc)

            gcTransMisc = oTransMisc

        End Set

    End Property

    Public WriteOnly Property SlidingFee() As Boolean

        Set(ByVal bValue As Boolean)

            mbSlidingFee = bValue

        End Set

    End Property
    Public WriteOnly Property TempTableName() As String

        Set(ByVal value As String)
            msTempTableName = value
        End Set
    End Property

    ''' <summary>
    ''' Sizes the caller's array to the global's upper bound and assigns elements 1 through that
    ''' bound, leaving slot 0 unset, so callers index from 1. For example, a global with UBound 3
    ''' yields a 4-slot array with entries 1 to 3 filled. The Short counters overflow if the bound
    ''' exceeds 32767.
    ''' </summary>
    Public Sub ReportColumns(ByRef acColumns() As MITAREXReportColumns)

        Dim ii As Short
        Dim lLastUBound As Short

        lLastUBound = UBound(gacColumns)
        ReDim acColumns(lLastUBound)

        For ii = 1 To lLastUBound

            acColumns(ii) = New MITAREXReportColumns
            acColumns(ii) = gacColumns(ii)

        Next ii

    End Sub

    ''' <summary>
    ''' Uses the same copy scheme as ReportColumns, applied to the filter-field array.
    ''' </summary>
    Public Sub ReportFilterFields(ByRef acFilterFields() As MITAREXRptFilterFields)

        Dim ii As Short
        Dim lLastUBound As Short

        lLastUBound = UBound(gacFilterFields)
        ReDim acFilterFields(lLastUBound)


        For ii = 1 To lLastUBound

            acFilterFields(ii) = New MITAREXRptFilterFields
            acFilterFields(ii) = gacFilterFields(ii)

        Next ii

    End Sub

    ''' <summary>
    ''' Uses the same copy scheme as ReportColumns, applied to the temp-table array.
    ''' </summary>
    Public Sub TempTables(ByRef acTempTbls() As BelraVo)

        Dim ii As Short
        Dim lLastUBound As Short

        lLastUBound = UBound(gacTempTbls)
        ReDim acTempTbls(lLastUBound)

        For ii = 1 To lLastUBound

            acTempTbls(ii) = New BelraVo
            acTempTbls(ii) = gacTempTbls(ii)

        Next ii

    End Sub
    ''' <summary>
    ''' Uses the same copy scheme as ReportColumns, applied to the transaction array.
    ''' </summary>
    Public Sub TransSQL(ByRef acTransTS() As MITAREXTransTSType)

        Dim ii As Short
        Dim lLastUBound As Short

        lLastUBound = UBound(gacTransTS)
        ReDim acTransTS(lLastUBound)

        For ii = 1 To lLastUBound

            acTransTS(ii) = New MITAREXTransTSType
            acTransTS(ii) = gacTransTS(ii)

        Next ii

    End Sub
    ''' <summary>
    ''' Calls the summary routine, so the list and the summary share one setup.
    ''' </summary>
    Public Sub NGRptDocuscanList()

        NGRptDocuscanSummary()


    End Sub

    Public Sub MMRptPersonPayerList()

        NGSetupPersonPayer()


    End Sub

    Public Sub MMRptPatientInsuranceList()

        NGSetupPatientInsurance()


    End Sub

    ''' <summary>
    ''' The optional arguments default to Nothing and are passed on as given.
    ''' </summary>
    Public Sub MMRptSigEvents(Optional ByRef sMode As String = Nothing, Optional ByRef sSource2ID As String = Nothing, Optional ByRef sSource3ID As String = Nothing)

        NGSetupSigEvents(sMode, sSource2ID, sSource3ID)


    End Sub

    Public Sub MMRptPatientStatus()

        NGSetupPatientStatus()


    End Sub

    ''' <summary>
    ''' The run-info text is passed by reference to the setup routine.
    ''' </summary>
    Public Sub MMRptAddressChange(ByRef sRunInfo As String)

        NGSetupAddressChange(sRunInfo)


    End Sub

    Public Sub MMRptBadAddress(ByRef sRunInfo As String)

        NGSetupBadAddress(sRunInfo)


    End Sub

    ''' <summary>
    ''' Takes no arguments and reads the two statement fields instead, so both properties need
    ''' setting first to get non-empty values.
    ''' </summary>
    Public Sub MMRptBudgetStatementRun()

        NGSetupBudgetStatementRun(msStmtDatesUpdated, msTempTableName)


    End Sub

    ''' <summary>
    ''' The historical-mode flag is passed straight through to the setup routine.
    ''' </summary>
    Public Sub MMRptEMRManualChargeProcessing(ByRef bHistoricalMode As Boolean)

        NGSetupEMRManualChargeProcessing(bHistoricalMode)


    End Sub

    Public Sub MMRptPendingRentalEncounterProcess()

        NGSetupPendingRentalEnc()


    End Sub
    Public Sub MMRptRentalInfoTracking()

        NGSetupRentalInfoTracking()


    End Sub
    Public Sub MMRptExtManualChargeProcessing(ByRef bHistoricalMode As Boolean)

        NGSetupExtManualChargeProcessing(bHistoricalMode)


    End Sub

    Public Sub MMRptAlerts()

        NGSetupAlerts()


    End Sub

    Public Sub MMRptBBPSchedule()

        NGSetupBBPSchedule()

    End Sub

	Public Sub MMRptAuthorizations()

        NGSetupAuthorization()


    End Sub

    Public Sub MMRptReferrals()

        NGSetupReferral()


    End Sub

    Public Sub MMRptDataIntegrity()

        NGSetupDataIntegrity()


    End Sub
    Public Sub MMRptDowntime()

        NGSetupDowntime()


    End Sub
    Public Sub MMRptDataIntegrityNonHistoryStatus()

        NGSetupDataIntegrityNonHistoryStatus()


    End Sub
    Public Sub MMRptDataIntegrityHistoryStatus()

        NGSetupDataIntegrityHistoryStatus()


    End Sub
    Public Sub MMRptDataMaintenanceAuditLog()

        NGSetupDataMaintenanceAuditing()


    End Sub
    Public Sub MMRptEligReferral()

        NGSetupEligReferral()


    End Sub
    Public Sub MMRptEligRefRecon()

        NGSetupEligRefRecon()

    End Sub

    Public Sub MMRptDupHins()

        NGSetupDupeHINS()


    End Sub

    ''' <summary>
    ''' Appends the dates-updated and temp-table fields after the caller's three values.
    ''' </summary>
    Public Sub MMRptStatementRun(ByRef sBreak As String, ByRef sPrint As String, ByRef sCredit As String)

        NGSetupStatementRun(sBreak, sPrint, sCredit, msStmtDatesUpdated, msTempTableName)


    End Sub

    ''' <summary>
    ''' Adds only the temp-table field; the dates-updated setting is not passed to this setup.
    ''' </summary>
    Public Sub MMRptStatementLateFee(ByRef sPrint As String, ByRef sLateFeePercInd As String, ByRef sAmt As String, ByRef sLateFeePercVal As String)

        NGSetupStatementLateFee(sPrint, sLateFeePercInd, sAmt, sLateFeePercVal, msTempTableName)


    End Sub

    Public Sub MMRptPatientRecall()


        NGSetupPatientRecallPlan()


    End Sub
    ''' <summary>
    ''' Uses the same setup as MMRptPatientChartDemo, but with True as the second argument; the
    ''' provider-name flag stays False.
    ''' </summary>
    Public Sub MMRptPatientChartDemoSF()

        Dim bWithProviderName As Boolean = False

        NGSetupPatientChartDemo(bWithProviderName, True)

    End Sub

    Public Sub MMRptPatientChartDemo()

        Dim bWithProviderName As Boolean = False

        NGSetupPatientChartDemo(bWithProviderName, False)


    End Sub
    ''' <summary>
    ''' Always passes False for the providers flag.
    ''' </summary>
    Public Sub MMRptPatientCase()
        Dim bWithProviders As Boolean = False
        NGSetupPatientCase(bWithProviders)

    End Sub


    ''' <summary>
    ''' Passes True for the provider-name flag and False as the second argument.
    ''' </summary>
    Public Sub MMRptPatientChartDemoWithProv()

        Dim bWithProviderName As Boolean = True

        NGSetupPatientChartDemo(bWithProviderName, False)


    End Sub

    Public Sub MMRptTaskAnalysis()

        NGSetupTaskAnalysis()


    End Sub

    ''' <summary>
    ''' Shares NGSetupTasks with MMRptTaskApproval, and the flag selects between them: False here,
    ''' True there.
    ''' </summary>
    Public Sub MMRptTasks()

        Dim bTaskApp As Boolean = False

        NGSetupTasks(bTaskApp)


    End Sub

    Public Sub MMRptTaskApproval()

        Dim bTaskApp As Boolean = True

        NGSetupTasks(bTaskApp)


    End Sub

    ''' <summary>
    ''' The caller names the temp table here, rather than through the TempTableName field.
    ''' </summary>
    Public Sub MMRptEligRefProcess(ByRef sTempTable As String)

        NGSetupEligRefProcess(sTempTable)


    End Sub

    Public Sub MMRptGeneralStatements()

        NGSetupGeneralStmts()


    End Sub
    Public Sub MMRptPersonEmployers()

        NGSetupPersonEmployers()

    End Sub
    ''' <summary>
    ''' Passes only the temp-table field, so TempTableName must be set before this call.
    ''' </summary>
    Public Sub MMRptException()

        NGSetupStmtException(msTempTableName)
    End Sub

End Class
