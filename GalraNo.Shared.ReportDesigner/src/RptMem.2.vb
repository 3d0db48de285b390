' Prepares individual report runs: each public method calls one query-building method on the
' passed SQL object, then fills the passed properties object with fixed settings such as drill
' type, report name and report type, and for some reports subtotal text and a report level. Each
' method then resets the process cursor to the default as its last step. The methods keep no state
' of their own, so everything they set lives on the two objects the caller hands in. Several
' reports share one builder method and differ only in the short code string they pass and the name
' they assign. Option Strict Off allows late binding and implicit narrowing conversions throughout
' this class.
Option Strict Off
Option Explicit On
#Region "Imports"
#End Region

Partial Friend Class RptMem
	Inherits GalraNo.Epm.Base.NGEPMBase
	
	
	''' <summary>
	''' The False argument is the builder's only input for this report. The EHR and external
	''' pending-charge reports below use matching settings (DrillType 9, ReportType 7), so a change
	''' to one is likely to apply to the other.
	''' </summary>
	Public Sub MMRptMemEMRManualChargeProcessingPending(ByVal cRptSQL As Epm.Components.Reports.Sql.General.MITAREXGeneralRpts, ByVal cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
		With cRptSQL
			.MMRptEMRManualChargeProcessing(False)
		End With
		
		With cRptProperties
			' ReportPreFilter is set to True by every method here except MMRptMemProviderUpinList,
			' which leaves the property at whatever value the properties object already holds.
			.ReportPreFilter = True
			.DrillType = 9
			.ReportName = "EHR Manual Pending Charges"
			.ReportType = 7
		End With
		
		' Sets Cursor.Current back to the default arrow only after both objects are configured. An
		' exception thrown by the builder call would skip this line.
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' Mirrors the EHR pending report but calls MMRptExtManualChargeProcessing; the properties
	''' differ only in ReportName.
	''' </summary>
	Public Sub MMRptMemExtManualChargeProcessingPending(ByVal cRptSQL As Epm.Components.Reports.Sql.General.MITAREXGeneralRpts, ByVal cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
		With cRptSQL
			.MMRptExtManualChargeProcessing(False)
		End With
		
		With cRptProperties
			.ReportPreFilter = True
			.DrillType = 9
			.ReportName = "Ext Manual Pending Charges"
			.ReportType = 7
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' DrillType 107 is shared with the rental information tracking report below. Both call
	''' parameterless builder methods.
	''' </summary>
	Public Sub MMRptMemPendingRentalEnc(ByVal cRptSQL As Epm.Components.Reports.Sql.General.MITAREXGeneralRpts, ByVal cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
		With cRptSQL
			.MMRptPendingRentalEncounterProcess()
		End With
		
		With cRptProperties
			.ReportPreFilter = True
			.DrillType = 107
			.ReportName = "Pending Rental Encounter"
			.ReportType = 7
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' Apart from the builder method called, this report differs from the pending rental encounter
	''' report only in its name.
	''' </summary>
	Public Sub MMRptMemRentalInfoTrack(ByVal cRptSQL As Epm.Components.Reports.Sql.General.MITAREXGeneralRpts, ByVal cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
		With cRptSQL
			.MMRptRentalInfoTracking()
		End With
		
		With cRptProperties
			.ReportPreFilter = True
			.DrillType = 107
			.ReportName = "Rental Information Tracking"
			.ReportType = 7
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' DrillType 106 appears only in this report within this file.
	''' </summary>
	Public Sub MMRptMemPatientCase(ByVal cRptSQL As Epm.Components.Reports.Sql.General.MITAREXGeneralRpts, ByVal cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
		With cRptSQL
			.MMRptPatientCase()
		End With
		
		With cRptProperties
			.ReportPreFilter = True
			.DrillType = 106
			.ReportName = "Patient Case"
			.ReportType = 7
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' Takes the file-maintenance SQL type rather than the general one. It is the one method here
	''' that does not set ReportPreFilter, so its prefilter setting comes from the caller's object.
	''' </summary>
	Public Sub MMRptMemProviderUpinList(ByVal cRptSQL As Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts, ByVal cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
		With cRptSQL
			.MMRptProviderUPINList()
		End With
		
		With cRptProperties
			.DrillType = 16
			.ReportName = "Provider Upin Listing"
			.ReportType = 7
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' Each of the three scheduling listings (resource, event, category) uses ReportType 10 and its
	''' own DrillType: 4, 5 and 6 respectively.
	''' </summary>
	Public Sub MMRptMemResourceList(ByVal cRptSQL As Epm.Components.Reports.Sql.Scheduling.MITAREXSchedRpts, ByVal cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
		With cRptSQL
			.MMRptResourceList()
		End With
		
		With cRptProperties
			.ReportPreFilter = True
			.DrillType = 4
			.ReportName = "Resource Listing"
			.ReportType = 10
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	Public Sub MMRptMemEventList(ByVal cRptSQL As Epm.Components.Reports.Sql.Scheduling.MITAREXSchedRpts, ByVal cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
		With cRptSQL
			.MMRptEventList()
		End With
		
		With cRptProperties
			.ReportPreFilter = True
			.DrillType = 5
			.ReportName = "Event Listing"
			.ReportType = 10
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	Public Sub MMRptMemCategoryList(ByVal cRptSQL As Epm.Components.Reports.Sql.Scheduling.MITAREXSchedRpts, ByVal cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
		With cRptSQL
			.MMRptCategoryList()
		End With
		
		With cRptProperties
			.ReportPreFilter = True
			.DrillType = 6
			.ReportName = "Category Listing"
			.ReportType = 10
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' One entry point serves three reports, chosen by sValue. For example, the default "" gives
	''' "Patient Chart Demographics", MMRptPatientChartDemo and ReportType 7. "Sliding Fee Patient"
	''' gives MMRptPatientChartDemoSF and ReportType 35.
	''' </summary>
	Public Sub MMRptMemPatientChartDemo(ByVal cRptSQL As Epm.Components.Reports.Sql.General.MITAREXGeneralRpts, ByVal cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties, Optional ByVal sValue As String = "")
		Dim sReportName As String
		
		' The same literal comparisons appear three times: for the name, for the builder call and
		' for the report type. A new variant must be added to every chain, or the name, query and
		' type will disagree. Any unrecognised value falls through to the plain demographics
		' report.
		If sValue = "Patient Providers" Then
			sReportName = "Patient Chart Demographics with Providers"
        ElseIf sValue = "Sliding Fee Patient" Then
            sReportName = "Sliding Fee Patient"
		Else
			sReportName = "Patient Chart Demographics"
		End If
		
		' The builder call is made after the name is chosen but does not depend on it; only sValue
		' decides which query method runs.
		With cRptSQL
			If sValue = "Patient Providers" Then
				.MMRptPatientChartDemoWithProv()
            ElseIf sValue = "Sliding Fee Patient" Then
                .MMRptPatientChartDemoSF()
			Else
				.MMRptPatientChartDemo()
			End If
		End With
		
		With cRptProperties
			.ReportPreFilter = True
			.DrillType = 3
			.ReportName = sReportName
            ' Only the sliding-fee variant changes ReportType. The providers variant keeps type 7,
            ' like the plain report.
            If sValue = "Sliding Fee Patient" Then
                .ReportType = 35
            Else
                .ReportType = 7
            End If
            ' All three variants share DrillType 3 and ZR_RPT_LEVEL5, whichever query was built.
            .ReportLevel = ZR_RPT_LEVEL5
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' Only this report uses ReportType 4 and ZR_RPT_LEVEL4. Its subtotal and total strings use
	''' appointment wording rather than the "Totals for"/"TOTALS" pair used by the financial
	''' reports.
	''' </summary>
	Public Sub MMRptMemDailyApptList(ByVal cRptSQL As Epm.Components.Reports.Sql.Scheduling.MITAREXSchedRpts, ByVal cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
		With cRptSQL
			.MMRptDailyApptList()
		End With
		
		With cRptProperties
			.ReportPreFilter = True
			.DrillType = 1
			.ReportName = "Appointments Listing"
			' SubTotalCount is enabled here together with its texts. The budget reports further
			' down set SubTotalSum instead.
			.SubTotalCount = True
			.SubTotalText = "Total Appointments for "
			.ReportTotalText = "Total Appointments "
			.ReportType = 4
			.ReportLevel = ZR_RPT_LEVEL4
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' This is the settings pattern shared by the transaction reports in this file: DrillType 9,
	''' SubTotalCount, "Totals for"/"TOTALS", ReportType 5 and ZR_RPT_LEVEL1.
	''' </summary>
	Public Sub MMRptMemAdjustments(ByVal cRptSQL As Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts, ByVal cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
		With cRptSQL
			.MMRptAdjustments()
		End With
		
		With cRptProperties
			.ReportPreFilter = True
			.DrillType = 9
			.ReportName = "Adjustments"
			.SubTotalCount = True
			.SubTotalText = "Totals for"
			.ReportTotalText = "TOTALS"
			.ReportType = 5
			.ReportLevel = ZR_RPT_LEVEL1
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' MMRptReasonCodesByLineItem is reused by three reports. This one passes "A", the refunds
	''' version passes "R", and the payments version passes "C". Only the code and ReportName
	''' differ.
	''' </summary>
	Public Sub MMRptMemAdjustmentsWithLnItmRsnCd(ByVal cRptSQL As Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts, ByVal cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
		With cRptSQL
			.MMRptReasonCodesByLineItem("A")
		End With
		
		With cRptProperties
			.ReportPreFilter = True
			.DrillType = 9
			.ReportName = "Adjustments With Reason Code By Line Item"
			.SubTotalCount = True
			.SubTotalText = "Totals for"
			.ReportTotalText = "TOTALS"
			.ReportType = 5
			.ReportLevel = ZR_RPT_LEVEL1
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' MMRptReasonCodesByTransaction follows the same split: "A" here, "R" for refunds and "C" for
	''' payments, with identical property settings apart from the name.
	''' </summary>
	Public Sub MMRptMemAdjustmentsWithTransRsnCd(ByVal cRptSQL As Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts, ByVal cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
		With cRptSQL
			.MMRptReasonCodesByTransaction("A")
		End With
		
		With cRptProperties
			.ReportPreFilter = True
			.DrillType = 9
			.ReportName = "Adjustments With Reason Code By Transaction"
			.SubTotalCount = True
			.SubTotalText = "Totals for"
			.ReportTotalText = "TOTALS"
			.ReportType = 5
			.ReportLevel = ZR_RPT_LEVEL1
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' MMRptTransactionEncounterPayer is shared by the three primary-payer reports, again keyed by
	''' "A", "R" or "C".
	''' </summary>
	Public Sub MMRptMemAdjustmentsPrimaryPayer(ByVal cRptSQL As Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts, ByVal cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
		With cRptSQL
			.MMRptTransactionEncounterPayer("A")
		End With
		
		With cRptProperties
			.ReportPreFilter = True
			.DrillType = 9
			.ReportName = "Adjustments - Primary Payer"
			.SubTotalCount = True
			.SubTotalText = "Totals for"
			.ReportTotalText = "TOTALS"
			.ReportType = 5
			.ReportLevel = ZR_RPT_LEVEL1
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' This is the "R" counterpart of the adjustments line-item report. Keep its settings aligned
	''' with the "A" and "C" versions.
	''' </summary>
	Public Sub MMRptMemRefundsWithLnItmRsnCd(ByVal cRptSQL As Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts, ByVal cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
		With cRptSQL
			.MMRptReasonCodesByLineItem("R")
		End With
		
		With cRptProperties
			.ReportPreFilter = True
			.DrillType = 9
			.ReportName = "Refunds With Reason Code By Line Item"
			.SubTotalCount = True
			.SubTotalText = "Totals for"
			.ReportTotalText = "TOTALS"
			.ReportType = 5
			.ReportLevel = ZR_RPT_LEVEL1
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' This is the "R" counterpart of the by-transaction reason-code report.
	''' </summary>
	Public Sub MMRptMemRefundsWithTransRsnCd(ByVal cRptSQL As Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts, ByVal cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
		With cRptSQL
			.MMRptReasonCodesByTransaction("R")
		End With
		
		With cRptProperties
			.ReportPreFilter = True
			.DrillType = 9
			.ReportName = "Refunds With Reason Code By Transaction"
			.SubTotalCount = True
			.SubTotalText = "Totals for"
			.ReportTotalText = "TOTALS"
			.ReportType = 5
			.ReportLevel = ZR_RPT_LEVEL1
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' This is the "R" primary-payer report. Its code must match the one its by-line-item and
	''' by-transaction refund siblings pass.
	''' </summary>
	Public Sub MMRptMemRefundsPrimaryPayer(ByVal cRptSQL As Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts, ByVal cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
		With cRptSQL
			.MMRptTransactionEncounterPayer("R")
		End With
		
		With cRptProperties
			.ReportPreFilter = True
			.DrillType = 9
			.ReportName = "Refunds - Primary Payer"
			.SubTotalCount = True
			.SubTotalText = "Totals for"
			.ReportTotalText = "TOTALS"
			.ReportType = 5
			.ReportLevel = ZR_RPT_LEVEL1
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' This primary-payer report passes "C", the code the other payment-named reports use for their
	''' builders.
	''' </summary>
	Public Sub MMRptMemPaymentsPrimaryPayer(ByVal cRptSQL As Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts, ByVal cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
		With cRptSQL
			.MMRptTransactionEncounterPayer("C")
		End With
		
		With cRptProperties
			.ReportPreFilter = True
			.DrillType = 9
			.ReportName = "Payments - Primary Payer"
			.SubTotalCount = True
			.SubTotalText = "Totals for"
			.ReportTotalText = "TOTALS"
			.ReportType = 5
			.ReportLevel = ZR_RPT_LEVEL1
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' This report has subtotal settings like the financial reports but uses DrillType 41 and
	''' ReportType 7, and sets no ReportLevel. The level therefore stays at whatever the properties
	''' object already holds.
	''' </summary>
	Public Sub MMRptMemEligReferral(ByVal cRptSQL As Epm.Components.Reports.Sql.General.MITAREXGeneralRpts, ByVal cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
		With cRptSQL
			.MMRptEligReferral()
		End With
		
		With cRptProperties
			.ReportPreFilter = True
			.DrillType = 41
			.ReportName = "Eligibility Referral Listing"
			.SubTotalCount = True
			.SubTotalText = "Totals for"
			.ReportTotalText = "TOTALS"
			.ReportType = 7
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' This report uses the same financial pattern as Adjustments but with the parameterless
	''' MMRptPayments builder.
	''' </summary>
	Public Sub MMRptMemPayments(ByVal cRptSQL As Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts, ByVal cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
		With cRptSQL
			.MMRptPayments()
		End With
		
		With cRptProperties
			.ReportPreFilter = True
			.DrillType = 9
			.ReportName = "Payments"
			.SubTotalCount = True
			.SubTotalText = "Totals for"
			.ReportTotalText = "TOTALS"
			.ReportType = 5
			.ReportLevel = ZR_RPT_LEVEL1
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' The budget reports switch to SubTotalSum, ReportType 3 and ZR_RPT_LEVEL3. They also set
	''' ReportOrigName to the same string as ReportName.
	''' </summary>
	Public Sub MMRptMemGeneralBudgetPlans(ByVal cRptSQL As Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts, ByVal cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
		With cRptSQL
			.MMRptBudgetPlans()
		End With
		
		With cRptProperties
			.DrillType = 9
			.ReportPreFilter = True
			.SubTotalSum = True
			.ReportName = "General Budget Plans"
			' ReportOrigName is set in this method and the budget methods below and nowhere else
			' in this file; the other reports leave it untouched.
			.ReportOrigName = "General Budget Plans"
			.SubTotalText = "Totals for"
			.ReportTotalText = "TOTALS"
			.ReportType = 3
			.ReportLevel = ZR_RPT_LEVEL3
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' Apart from the builder call and the two names, this report's settings match General Budget
	''' Plans.
	''' </summary>
	Public Sub MMRptMemBudgetReestablish(ByVal cRptSQL As Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts, ByVal cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
		With cRptSQL
			.MMRptBudgetReestablish()
		End With
		
		With cRptProperties
			.DrillType = 9
			.ReportPreFilter = True
			.ReportName = "Budget Reestablish"
			.ReportOrigName = "Budget Reestablish"
			.SubTotalSum = True
			.SubTotalText = "Totals for"
			.ReportTotalText = "TOTALS"
			.ReportType = 3
			.ReportLevel = ZR_RPT_LEVEL3
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' The prelist report uses its own builder method, unlike the prelist letters report, which
	''' goes through MMRptBudgetLetters.
	''' </summary>
	Public Sub MMRptMemBudgetPrelist(ByVal cRptSQL As Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts, ByVal cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
		With cRptSQL
			.MMRptBudgetPrelist()
		End With
		
		With cRptProperties
			.DrillType = 9
			.ReportPreFilter = True
			.ReportName = "Budget Prelist"
			.ReportOrigName = "Budget Prelist"
			.SubTotalSum = True
			.SubTotalText = "Totals for"
			.ReportTotalText = "TOTALS"
			.ReportType = 3
			.ReportLevel = ZR_RPT_LEVEL3
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' MMRptBudgetLetters serves four letter reports, each selected by its code: "U" here, "M",
	''' "DF" and "DL". The codes are one or two characters long, and the property settings are
	''' identical apart from the two names.
	''' </summary>
	Public Sub MMRptMemBudgetUnderpayment(ByVal cRptSQL As Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts, ByVal cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
		With cRptSQL
			.MMRptBudgetLetters("U")
		End With
		
		With cRptProperties
			.DrillType = 9
			.ReportPreFilter = True
			.ReportName = "Underpayment Budget Letters"
			.ReportOrigName = "Underpayment Budget Letters"
			.SubTotalSum = True
			.SubTotalText = "Totals for"
			.ReportTotalText = "TOTALS"
			.ReportType = 3
			.ReportLevel = ZR_RPT_LEVEL3
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' This report passes "M" to the shared letters builder.
	''' </summary>
	Public Sub MMRptMemBudgetMissed(ByVal cRptSQL As Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts, ByVal cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
		With cRptSQL
			.MMRptBudgetLetters("M")
		End With
		
		With cRptProperties
			.DrillType = 9
			.ReportPreFilter = True
			.ReportName = "Missed Payment Budget Letters"
			.ReportOrigName = "Missed Payment Budget Letters"
			.SubTotalSum = True
			.SubTotalText = "Totals for"
			.ReportTotalText = "TOTALS"
			.ReportType = 3
			.ReportLevel = ZR_RPT_LEVEL3
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' This report passes "DF" to the shared letters builder. The sibling delinquent report passes
	''' "DL", so each two-character code is distinct.
	''' </summary>
	Public Sub MMRptMemBudgetPrelistLetters(ByVal cRptSQL As Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts, ByVal cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
		With cRptSQL
			.MMRptBudgetLetters("DF")
		End With
		
		With cRptProperties
			.DrillType = 9
			.ReportPreFilter = True
			.ReportName = "Pre-List Budget Letters"
			.ReportOrigName = "Pre-List Budget Letters"
			.SubTotalSum = True
			.SubTotalText = "Totals for"
			.ReportTotalText = "TOTALS"
			.ReportType = 3
			.ReportLevel = ZR_RPT_LEVEL3
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' This report passes "DL"; otherwise it is a copy of the other budget letter reports.
	''' </summary>
	Public Sub MMRptMemBudgetDelinquent(ByVal cRptSQL As Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts, ByVal cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
		With cRptSQL
			.MMRptBudgetLetters("DL")
		End With
		
		With cRptProperties
			.DrillType = 9
			.ReportPreFilter = True
			.ReportName = "Delinquent Budget Letters"
			.ReportOrigName = "Delinquent Budget Letters"
			.SubTotalSum = True
			.SubTotalText = "Totals for"
			.ReportTotalText = "TOTALS"
			.ReportType = 3
			.ReportLevel = ZR_RPT_LEVEL3
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' This is the "C" counterpart of the line-item reason-code reports, with the same DrillType 9,
	''' ReportType 5 and ZR_RPT_LEVEL1.
	''' </summary>
	Public Sub MMRptMemPaymentsWithLnItmRsnCd(ByVal cRptSQL As Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts, ByVal cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
		With cRptSQL
			.MMRptReasonCodesByLineItem("C")
		End With
		
		With cRptProperties
			.ReportPreFilter = True
			.DrillType = 9
			.ReportName = "Payments With Reason Code By Line Item"
			.SubTotalCount = True
			.SubTotalText = "Totals for"
			.ReportTotalText = "TOTALS"
			.ReportType = 5
			.ReportLevel = ZR_RPT_LEVEL1
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' This is the "C" counterpart of the by-transaction reason-code reports. Changing the shared
	''' financial settings means updating all three codes' methods together.
	''' </summary>
	Public Sub MMRptMemPaymentsWithTransRsnCd(ByVal cRptSQL As Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts, ByVal cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
		With cRptSQL
			.MMRptReasonCodesByTransaction("C")
		End With
		
		With cRptProperties
			.ReportPreFilter = True
			.DrillType = 9
			.ReportName = "Payments With Reason Code By Transaction"
			.SubTotalCount = True
			.SubTotalText = "Totals for"
			.ReportTotalText = "TOTALS"
			.ReportType = 5
			.ReportLevel = ZR_RPT_LEVEL1
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub
	
End Class
