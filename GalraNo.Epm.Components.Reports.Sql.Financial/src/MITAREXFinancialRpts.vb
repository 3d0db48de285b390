' Sets up financial reports and hands their results back to the caller. Construction with
' arguments, or the parameterless constructor followed by InitCom, stores the misc, database and
' transaction helpers in g-prefixed variables that are not fields of this class. It also builds a
' report-misc helper and resets the shared column, filter, temp-table and transaction arrays to a
' single slot. Each MMRpt method forwards to a setup routine, some passing report parameters or
' the flags set through PrimaryPayer and EncRate. Callers then copy the shared arrays out with
' ReportColumns, ReportFilterFields, TempTables, TransSQL and ReportFilterSQLType. Because that
' state is shared, initialising any instance resets it for all of them.
Option Strict Off
Option Explicit On
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Misc
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Public Class MITAREXFinancialRpts
	''' <summary>
	''' Read only by MMRptARPeriodSummary and MMRptCollectionReceivable, and False unless
	''' PrimaryPayer is set first.
	''' </summary>
	Dim mbPrimaryPayer As Boolean
	Dim mbEncRate As Boolean

	''' <summary>
	''' Performs the same setup as the argument constructor, for instances made with the
	''' parameterless one; call it before any report or lookup method.
	''' </summary>
	Public Sub InitCom(ByVal oMisc As MITAREXMisc,
					  ByVal oODBC As Odbc.NGEPMCDB,
					  ByVal oPlaybook As Playbook.MITAREXPlayBook,
					  ByVal oEventSettings As EventSettings.MITAREXEventSettings,
					  ByVal oSecurity As Security.MITAREXSecurity,
					  ByVal oTransMisc As BusinessModel.MITAREXTransMisc)
		gcMisc = oMisc
		gcODBC = oODBC
		gcTransMisc = oTransMisc
		gcReportMisc = New MITAREXReportMisc(gcMisc, gcODBC, Nothing, oPlaybook, oEventSettings, oSecurity)

		' ReDim to 0 leaves only index 0, which every copy-out loop skips, so a fresh state copies
		' out as one empty slot.
		ReDim gacColumns(0)
		ReDim gacTransTS(0)
		ReDim gayFilterSQLType(0)
		ReDim gacFilterFields(0)
		ReDim gacTempTbls(0)
	End Sub

	''' <summary>
	''' Sets none of the shared helpers, so InitCom must run before GetSIMPracticeRVULabels, which
	''' dereferences gcMisc and gcODBC.
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal oMisc As MITAREXMisc,
				   ByVal oODBC As Odbc.NGEPMCDB,
				   ByVal oPlaybook As Playbook.MITAREXPlayBook,
				   ByVal oEventSettings As EventSettings.MITAREXEventSettings,
				   ByVal oSecurity As Security.MITAREXSecurity,
				   ByVal oTransMisc As BusinessModel.MITAREXTransMisc)
		gcMisc = oMisc
		gcODBC = oODBC
		gcTransMisc = oTransMisc

		gcReportMisc = New MITAREXReportMisc(gcMisc, gcODBC, Nothing, oPlaybook, oEventSettings, oSecurity)

		ReDim gacColumns(0)
		ReDim gacTransTS(0)
		ReDim gayFilterSQLType(0)
		ReDim gacFilterFields(0)
		ReDim gacTempTbls(0)
	End Sub

	''' <summary>
	''' VB6.CopyArray returns a new array, so the caller's array is not the shared one.
	''' </summary>
	Public Sub ReportFilterSQLType(ByRef ayFilterSQLType() As Byte)
		ayFilterSQLType = CType(VB6.CopyArray(gayFilterSQLType), Byte())
	End Sub

	''' <summary>
	''' Reads the eight RVU label columns from the service item library linked to the current
	''' practice and returns them in slots 1 to 8.
	''' </summary>
	Public Function GetSIMPracticeRVULabels() As String()

		Dim asValues() As String
		Dim sSQL As String
		Dim cTrans As New Odbc.MITAREXTransType
		Dim nRowCount As Integer
		Dim aResults() As String
		Dim iCurrentRow As Short
		Dim nReturnVal As Short

		' Sized 0 to 8 so labels sit at 1 to 8 and index 0 stays Nothing; with no matching row all
		' nine slots stay Nothing.
		ReDim aResults(8)

		On Error GoTo ErrHandler
		ReDim asValues(8)

		Dim lResults As String(,) = Nothing

		With cTrans

			.Init()
			.Trans = "SELECT"

			.Table = "library_mstr lm, practice_misc pm"

			.Columns = "lm.RVU1, lm.RVU2, lm.RVU3, lm.RVU4, lm.RVU5, lm.RVU6, lm.RVU7, lm.RVU8 "

			' Single quotes in the practice ID are doubled before being inlined, so an ID like
			' O'Day is sent as 'O''Day'.
			.Where = "WHERE lm.library_id = pm.service_item_lib_id and pm.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' "

		End With

		' The loaded array is indexed by column first and row second, both starting at 1.
		nReturnVal = gcODBC.DBLoadArray(cTrans, lResults, iCurrentRow, nRowCount)
		gcMisc.Process(nReturnVal)

		' Only the first returned row is used; any further rows are ignored.
		If nRowCount > 0 Then
			aResults(1) = lResults(1, 1)
			aResults(2) = lResults(2, 1)
			aResults(3) = lResults(3, 1)
			aResults(4) = lResults(4, 1)
			aResults(5) = lResults(5, 1)
			aResults(6) = lResults(6, 1)
			aResults(7) = lResults(7, 1)
			aResults(8) = lResults(8, 1)
		End If
		' If an error is raised before this assignment, the function's value is never set.
		GetSIMPracticeRVULabels = aResults

' Runs on both the normal and the error path, releasing locals before ReRaiseError is called.
CleanUp:
		lResults = Nothing
		cTrans = Nothing
		gcMisc.ReRaiseError()
		Exit Function

' Records the error through gcMisc and then joins the shared exit path rather than returning
' directly.
ErrHandler:
		gcMisc.MMErrorMsg(Err, "MITAREXFinancialRpts", "GetSIMPracticeRVULabels")
		GoTo CleanUp
	End Function

	Public WriteOnly Property PrimaryPayer() As Boolean
		Set(ByVal Value As Boolean)
			mbPrimaryPayer = Value
		End Set
	End Property

	Public WriteOnly Property EncRate() As Boolean
		Set(ByVal Value As Boolean)
			mbEncRate = Value
		End Set
	End Property

	''' <summary>
	''' Returns gcTrans as it stands; nothing in this class assigns it.
	''' </summary>
	Public ReadOnly Property TransType() As MITAREXTransType

		Get
			TransType = gcTrans
		End Get

	End Property
	Public WriteOnly Property NGBizModel() As MITAREXBizModel
		Set(ByVal Value As MITAREXBizModel)
			gcBizModel = Value
		End Set
	End Property
	Public WriteOnly Property NGTransMisc() As MITAREXTransMisc
		Set(ByVal Value As MITAREXTransMisc)
			gcTransMisc = Value
		End Set
	End Property
	''' <summary>
	''' Copies slots 1 to UBound into a new array of the same bound, leaving slot 0 Nothing; after a
	''' reset UBound is 0 and the loop runs zero times.
	''' </summary>
	Public Sub ReportColumns(ByRef acColumns() As MITAREXReportColumns)
		Dim iCtr As Short

		ReDim acColumns(UBound(gacColumns))
		' Starts at 1 because slot 0 of the shared arrays is never copied, matching the
		' single-slot reset.
		For iCtr = 1 To UBound(gacColumns)
			acColumns(iCtr) = New MITAREXReportColumns
			acColumns(iCtr) = gacColumns(iCtr)
		Next

	End Sub

	Public Sub ReportFilterFields(ByRef acFilterFields() As MITAREXRptFilterFields)
		Dim iCtr As Short

		ReDim acFilterFields(UBound(gacFilterFields))
		For iCtr = 1 To UBound(gacFilterFields)
			acFilterFields(iCtr) = New MITAREXRptFilterFields
			acFilterFields(iCtr) = gacFilterFields(iCtr)
		Next

	End Sub

	Public Sub TempTables(ByRef acTempTbls() As BelraVo)
		Dim iCtr As Short

		ReDim acTempTbls(UBound(gacTempTbls))
		For iCtr = 1 To UBound(gacTempTbls)
			acTempTbls(iCtr) = New BelraVo
			acTempTbls(iCtr) = gacTempTbls(iCtr)
		Next

	End Sub
	Public Sub TransSQL(ByRef acTransTS() As MITAREXTransTSType)
		Dim iCtr As Short

		ReDim acTransTS(UBound(gacTransTS))
		For iCtr = 1 To UBound(gacTransTS)
			acTransTS(iCtr) = New MITAREXTransTSType
			acTransTS(iCtr) = gacTransTS(iCtr)
		Next

	End Sub
	''' <summary>
	''' Each MMRpt method only forwards to its setup routine, passing along any report arguments or
	''' flags.
	''' </summary>
	Public Sub MMRptAccountSummary()
		Call NGSetupAccountSummary()
	End Sub

	Public Sub MMRptManagedCare()
		Call NGSetupManagedCare()
	End Sub
	Public Sub MMRptBalancing()
		Call NGSetupBalancing()
	End Sub
	Public Sub MMRptPreList(ByRef sEffDate As String, ByRef sAgency As String)
		Call NGSetupPreList(sEffDate, sAgency)
	End Sub
	Public Sub MMRptTransactionOverride(ByRef sTransTmpTbl As String)


		Call NGSetupTransactionOverride(sTransTmpTbl)

	End Sub


	Public Sub MMRptBudgetPlans()
		Call NGSetupBudgetPlansRpt()
	End Sub

	Public Sub MMRptBudgetPrelist()
		Call NGSetupBudgetPrelistRpt()
	End Sub

	Public Sub MMRptBudgetReestablish()
		Call NGSetupBudgetReestablishRpt()
	End Sub

	Public Sub MMRptBudgetLetters(ByVal sLetterType As String)
		Call NGSetupBudgetLetterRpt(sLetterType)
	End Sub
	''' <summary>
	''' sSelectedTypes is passed by reference and defaults to an empty string when omitted.
	''' </summary>
	Public Sub MMRptBudgetProcess(ByVal sProcessDate As String, ByVal sSessionID As String, Optional ByRef sSelectedTypes As String = "")
		Call NGSetupBudgetProcess(sProcessDate, sSessionID, sSelectedTypes)
	End Sub


	Public Sub MMRptSlidingFeeBatchProcess(ByVal sSessionID As String)
		Call NGSetupSlidingFeeBatchProcess(sSessionID)
	End Sub
	Public Sub MMRptAgingCategories()
		Call NGSetupAgingCategoriesLineItem()
	End Sub

	Public Sub MMRptInsuranceAgingAnalysis()
		Call NGSetupInsAgingAnalysis()
	End Sub
	Public Sub MMRptRespInsuranceAgingAnalysis()
		Call NGSetupRespAgingAnalysis()
	End Sub
	Public Sub MMRptCollectionList()
		Call NGSetupCollectionList()
	End Sub
	Public Sub MMRptChargeBalance()
		Call NGSetupChargeBalance()
	End Sub
	Public Sub MMRptOutsource(ByRef sTmpTbl As String)
		Call NGSetupOutsource(sTmpTbl)
	End Sub
	Public Sub MMRptConvertInProgress(ByRef sTmpTbl As String)
		Call NGEPMConvertInProgress.NGSetupConvertInProgress(sTmpTbl)
	End Sub
	Public Sub MMRptAnesthesiaConcurrencyAudit(ByRef sFinTmpTbl As String, ByRef sXREFTmpTbl As String, ByRef sStatusTmpTbl As String)
		Call NGSetupAnesthesiaConcurrencyAudit(sFinTmpTbl, sXREFTmpTbl, sStatusTmpTbl)
	End Sub
	Public Sub MMRptAnesthesiaConcurrencyAuditLog()
		Call NGSetupAnesthesiaConcurrencyAuditLog()
	End Sub
	Public Sub MMRptReverseAADJ(ByRef sTmpTbl As String)
		Call NGSetupReverseAADJ(sTmpTbl)
	End Sub
	''' <summary>
	''' The first four arguments are ByRef; sPracID is optional and defaults to Nothing.
	''' </summary>
	Public Sub MMRptBatchPosting(ByRef sBatchNbr As String,
								 ByRef sBatchDate As String,
								 ByRef sSubBatchNbr As String,
								 ByRef bEntGrouping As Boolean, Optional ByVal sPracID As String = Nothing)

		Call NGSetupBatchPosting(sBatchNbr, sBatchDate, sSubBatchNbr, bEntGrouping, sPracID)
	End Sub

	Public Sub MMRptCharges(Optional ByVal reportType As String = "")
		Call NGSetupCharges(reportType)

	End Sub

	Public Sub MMRptUnduplicatedPatients()

		Call NGSetupUnDupedPatients()

	End Sub
	Public Sub MMRptContractualAnalysis()
		Call NGSetupContractualAnalysis()

	End Sub

	Public Sub MMRptAnesContractualAnalysis()
		Call NGSetupAnesContractualAnalysis()
	End Sub

	Public Sub MMRptInsuranceDetail()
		Call NGSetupInsuranceDetail()

	End Sub

	Public Sub MMRptInsuranceSummary()
		Call NGSetupInsuranceSummary()

	End Sub

	''' <summary>
	''' Shares its setup routine with MMRptQualifiedEncounter; False selects the monthly amount
	''' variant.
	''' </summary>
	Public Sub MMRptMonthlySIMAmountTransactions()

		Call NGSetupMonthlySIMAmountTransactions(False)

	End Sub

	''' <summary>
	''' True selects the qualified-encounter variant of the same setup used by
	''' MMRptMonthlySIMAmountTransactions.
	''' </summary>
	Public Sub MMRptQualifiedEncounter()

		Call NGSetupMonthlySIMAmountTransactions(True)

	End Sub

	Public Sub MMRptMonthlyTransDetailPrimaryPayer()

		Call NGSetupMonthlyTransDetailPrimaryPayer()

	End Sub

	Public Sub MMRptMonthlyTransDetail()

		Call NGSetupMonthlyTransDetail()

	End Sub

	Public Sub MMRptMonthlyTransSummary()

		Call NGSetupMonthlyTransSummary()

	End Sub
	Public Sub MMRptMonthlyTransSummaryPrimaryPayer()

		Call NGSetupMonthlyTransSummaryPrimaryPayer()

	End Sub
	Public Sub MMRptPayments()
		Call NGSetupPayments()

	End Sub
	Public Sub MMRptRefunds()
		Call NGSetupRefunds()

	End Sub
	Public Sub MMRptTransValidate()

		Call NGSetupTransValidate()

	End Sub


	Public Sub MMRptUnappliedTrans()

		Call NGSetupUnappliedTrans()

	End Sub
	Public Sub MMRptEncounters(ByRef sTitle As String, ByRef sStatus As String, ByRef yDateRange As Byte)
		Call NGSetupEncounters(sTitle, sStatus, yDateRange)
	End Sub
	Public Sub MMRptTransactionEncounterPayer(ByRef sType As String)
		Call NGSetupTransactionEncounterPayer(sType)
	End Sub
	Public Sub MMRptAdjustments()
		Call NGSetupAdjustments()
	End Sub


	Public Sub MMRptActivityDetail()
		Call NGSetupActivityDetail()
	End Sub
	''' <summary>
	''' Passes both PrimaryPayer and EncRate, so set them first or they take their default False.
	''' </summary>
	Public Sub MMRptARPeriodSummary()
		Call NGSetupMonthlyChangeInAR(mbPrimaryPayer, mbEncRate)
	End Sub
	''' <summary>
	''' Uses PrimaryPayer but not EncRate, along with the report name given by the caller.
	''' </summary>
	Public Sub MMRptCollectionReceivable(ByRef sReportName As String)



		Call NGSetupCollectionReceivable(mbPrimaryPayer, sReportName)

	End Sub


	Public Sub MMRptATBFinAgingCategoriesByEncounter()
		Call NGSetupAgingCategoryByEncounter()
	End Sub
	Public Sub MMRptReasonCodesByLineItem(ByRef sType As String)
		Call NGSetupReasonCodesByLineItem(sType)
	End Sub
	Public Sub MMRptReasonCodesByTransaction(ByRef sType As String)
		Call NGSetupReasonCodeByTransaction(sType)
	End Sub
	Public Sub MMRptProviderProdRVU()
		Call NGSetupProviderProdRVU()
	End Sub
	Public Sub MMRptMonthlySIMTransactionsSource()
		Call NGSetupMonthlySIMTransactionsSource()
	End Sub
	''' <summary>
	''' The date-range selector is a Byte passed by reference.
	''' </summary>
	Public Sub MMRptEncounterRates(ByRef yDateRange As Byte)
		Call NGSetupEncounterRates(yDateRange)
	End Sub

End Class
