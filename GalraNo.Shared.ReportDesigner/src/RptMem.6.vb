' Each public method prepares one listing report, either for file-maintenance master data or, in
' the last method, for ICS batch status. It first asks the passed SQL object to build that
' report's data set, then fills the passed properties object with the report's name, type and
' usually a drill-type code, and finally restores the default mouse cursor. The caller owns both
' objects and reads the results back from them after the call, since nothing is returned. Most
' methods share one error shape: any failure is reported through mcMisc.MMErrorMsg and then passed
' through mcMisc.ReRaiseError. MMRptMemGroupList has no handler, so its failures reach the caller
' directly.
Partial Friend Class RptMem
	Inherits GalraNo.Epm.Base.NGEPMBase

	''' <summary>
	''' The diagnosis-severity listing, and the methods that follow it, keep one order: build the
	''' data set, describe it in cRptProperties, then reset the cursor, so a failed query leaves the
	''' properties untouched.
	''' </summary>
	Public Sub MMRptMemDiagSeverities(ByVal cRptSQL As GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts, ByVal cRptProperties As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties)
		' In VB.NET, On Error GoTo also traps .NET exceptions, such as a Nothing argument reaching
		' the With block, so they land in ErrHandler instead of leaving the method at once.
		On Error GoTo ErrHandler
			
		' Create the data set.
		With cRptSQL
			' The data set comes from this call on cRptSQL; nothing is returned here, so the
			' caller reads the result from the SQL object afterwards.
			.MMRptDiagSeverityMst()
		End With
		
		' Now set the report properties.
		With cRptProperties
			' Each report in this file is given a different DrillType value, ranging from 52 to
			' 108; reusing one value for two reports would make them indistinguishable by this
			' property.
			.DrillType = 55
			.ReportName = "Diagnosis Severity Master"
			' ReportType 10 is shared by every master listing here; only the group listing (7) and
			' the batch status report (28) use other values.
			.ReportType = 10
		End With
		
		' The cursor is reset only after both steps succeed; if an error is raised above, control
		' jumps past this line and the cursor is left as it was.
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

' ExitHandler is reached both by falling through after success and by the jump from ErrHandler, so
' ReRaiseError runs on every path out of the method.
ExitHandler:
		mcMisc.ReRaiseError()
		Exit Sub

ErrHandler: 
		' The module label passed is "modReportListingsMem", not the class name, and the last
		' argument names the method so the message can identify where the failure happened.
		mcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemDiagSeverities")
		' The handler uses GoTo rather than Resume, so no step after the failing one runs; the
		' error then leaves through the same ReRaiseError call as the success path.
		GoTo ExitHandler
	End Sub
	
	Public Sub MMRptMemDiagStatuses(ByVal cRptSQL As GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts, ByVal cRptProperties As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties)
		On Error GoTo ErrHandler
			
		' Create the data set.
		With cRptSQL
			' Diagnosis statuses use a separate builder from severities, but the two methods
			' otherwise differ only in their drill type and report name.
			.MMRptDiagStatusMst()
		End With
		
		' Now set the report properties.
		With cRptProperties
			.DrillType = 56
			.ReportName = "Diagnosis Status Master"
			.ReportType = 10
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

ExitHandler:
		mcMisc.ReRaiseError()
		Exit Sub

ErrHandler: 
		mcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemDiagStatuses")
		GoTo ExitHandler
	End Sub
	
	Public Sub MMRptMemPrblmClinicalStatuses(ByVal cRptSQL As GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts, ByVal cRptProperties As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties)
		On Error GoTo ErrHandler
			
		' Create the data set.
		With cRptSQL
			' The problem clinical status listing has the largest drill-type value in this file
			' (108) but the same report type and flow.
			.MMRptPrblmClinicalStatusMst()
		End With
		
		' Now set the report properties.
		With cRptProperties
			.DrillType = 108
			.ReportName = "Problem Clinical Status Master"
			.ReportType = 10
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

ExitHandler:
		mcMisc.ReRaiseError()
		Exit Sub

ErrHandler: 
		mcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemPrblmClinicalStatuses")
		GoTo ExitHandler
	End Sub
	
	Public Sub MMRptMemDMEMstr(ByVal cRptSQL As GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts, ByVal cRptProperties As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties)
		On Error GoTo ErrHandler
			
		' Create the data set.
		With cRptSQL
			' The DME master builder has no "Mst" suffix, unlike several others; builders are
			' named on the SQL class independently of these wrappers.
			.MMRptDMEMstr()
		End With
		
		' Now set the report properties.
		With cRptProperties
			.DrillType = 77
			.ReportName = "DME Master Information"
			.ReportType = 10
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

ExitHandler:
		mcMisc.ReRaiseError()
		Exit Sub

ErrHandler: 
		mcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemDMEMstr")
		GoTo ExitHandler
	End Sub
	
	Public Sub MMRptMemSIG(ByVal cRptSQL As GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts, ByVal cRptProperties As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties)
		On Error GoTo ErrHandler
			
		' Create the data set.
		With cRptSQL
			' SIG listing: same build-then-describe pattern, with drill type 73.
			.MMRptSIG()
		End With
		
		' Now set the report properties.
		With cRptProperties
			.DrillType = 73
			.ReportName = "SIG Master"
			.ReportType = 10
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

ExitHandler:
		mcMisc.ReRaiseError()
		Exit Sub

ErrHandler: 
		mcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemSIG")
		GoTo ExitHandler
	End Sub
	
	Public Sub MMRptMemModifier(ByVal cRptSQL As GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts, ByVal cRptProperties As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties)
		On Error GoTo ErrHandler
			
		' Create the data set.
		With cRptSQL
			' Modifier master (69); the modifier category and modifier service listings below use
			' 70 and 72 and their own builders.
			.MMRptModifier()
		End With
		
		' Now set the report properties.
		With cRptProperties
			.DrillType = 69
			.ReportName = "Modifier Master"
			.ReportType = 10
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

ExitHandler:
		mcMisc.ReRaiseError()
		Exit Sub

ErrHandler: 
		mcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemModifier")
		GoTo ExitHandler
	End Sub
	
	Public Sub MMRptMemFormat(ByVal cRptSQL As GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts, ByVal cRptProperties As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties)
		On Error GoTo ErrHandler
			
		' Create the data set.
		With cRptSQL
			' Format master uses drill type 68, just below the modifier master's 69.
			.MMRptFormat()
		End With
		
		' Now set the report properties.
		With cRptProperties
			.DrillType = 68
			.ReportName = "Format Master"
			.ReportType = 10
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

ExitHandler:
		mcMisc.ReRaiseError()
		Exit Sub

ErrHandler: 
		mcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemFormat")
		GoTo ExitHandler
	End Sub
	
	Public Sub MMRptMemEnterprises(ByVal cRptSQL As GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts, ByVal cRptProperties As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties)
		On Error GoTo ErrHandler
			
		' Create the data set.
		With cRptSQL
			' The builder is singular (MMRptEnterprise) while the report is titled "Enterprise
			' Preferences"; the title shown comes only from ReportName, not from the builder.
			.MMRptEnterprise()
		End With
		
		' Now set the report properties.
		With cRptProperties
			.DrillType = 67
			.ReportName = "Enterprise Preferences"
			.ReportType = 10
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

ExitHandler:
		mcMisc.ReRaiseError()
		Exit Sub

ErrHandler: 
		mcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemEnterprises")
		GoTo ExitHandler
	End Sub
	
	Public Sub MMRptMemLabComponents(ByVal cRptSQL As GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts, ByVal cRptProperties As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties)
		On Error GoTo ErrHandler
			
		' Create the data set.
		With cRptSQL
			.MMRptLabComponentMst()
		End With
		
		' Now set the report properties.
		With cRptProperties
			.DrillType = 57
			.ReportName = "Lab Component"
			.ReportType = 10
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

ExitHandler:
		mcMisc.ReRaiseError()
		Exit Sub

ErrHandler: 
		mcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemLabComponents")
		GoTo ExitHandler
	End Sub
	
	Public Sub MMRptMemLabResNotifications(ByVal cRptSQL As GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts, ByVal cRptProperties As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties)
		On Error GoTo ErrHandler
			
		' Create the data set.
		With cRptSQL
			' The builder is the lab result notification query, but the title set below is just
			' "Lab Result".
			.MMRptLabResultNotify()
		End With
		
		' Now set the report properties.
		With cRptProperties
			.DrillType = 58
			.ReportName = "Lab Result"
			.ReportType = 10
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

ExitHandler:
		mcMisc.ReRaiseError()
		Exit Sub

ErrHandler: 
		mcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemLabResNotifications")
		GoTo ExitHandler
	End Sub
	
	Public Sub MMRptMemLabResSequences(ByVal cRptSQL As GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts, ByVal cRptProperties As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties)
		On Error GoTo ErrHandler
			
		' Create the data set.
		With cRptSQL
			' Lab result sequence listing, drill type 59, following the notification listing's 58.
			.MMRptLabResultSequence()
		End With
		
		' Now set the report properties.
		With cRptProperties
			.DrillType = 59
			.ReportName = "Lab Result Sequence"
			.ReportType = 10
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

ExitHandler:
		mcMisc.ReRaiseError()
		Exit Sub

ErrHandler: 
		mcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemLabResSequences")
		GoTo ExitHandler
	End Sub
	
	Public Sub MMRptMemLabTestGroups(ByVal cRptSQL As GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts, ByVal cRptProperties As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties)
		On Error GoTo ErrHandler
			
		' Create the data set.
		With cRptSQL
			' Lab test groups take drill type 61, while the individual lab test listing further
			' down takes 60.
			.MMRptLabTestGroup()
		End With
		
		' Now set the report properties.
		With cRptProperties
			.DrillType = 61
			.ReportName = "Lab Test Group"
			.ReportType = 10
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

ExitHandler:
		mcMisc.ReRaiseError()
		Exit Sub

ErrHandler: 
		mcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemLabTestGroups")
		GoTo ExitHandler
	End Sub
	
	''' <summary>
	''' No On Error handler is set here, so any failure in the builder or the property setters
	''' propagates straight to the caller without an MMErrorMsg call, and the cursor reset below is
	''' skipped.
	''' </summary>
	Public Sub MMRptMemGroupList(ByVal cRptSQL As GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts, ByVal cRptProperties As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties)
		With cRptSQL
			' Builds the group listing data set; it is the only listing in this file that has
			' neither a drill type nor ReportType 10.
			.MMRptGroupListing()
		End With
		
		' Now set the report properties.
		With cRptProperties
			' ReportPreFilter is switched on here, as it is for the medication and batch status
			' reports; every other listing leaves it at whatever value cRptProperties already has.
			.ReportPreFilter = True
			.ReportName = "Group Listing"
			' Report type 7 sets this listing apart from the type-10 masters above and below.
			.ReportType = 7
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
	End Sub
	
	
	Public Sub MMRptMemLabTests(ByVal cRptSQL As GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts, ByVal cRptProperties As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties)
		On Error GoTo ErrHandler
			
		' Create the data set.
		With cRptSQL
			' Lab test listing, drill type 60; same handler pattern as the other masters.
			.MMRptLabTest()
		End With
		
		' Now set the report properties.
		With cRptProperties
			.DrillType = 60
			.ReportName = "Lab Test"
			.ReportType = 10
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

ExitHandler:
		mcMisc.ReRaiseError()
		Exit Sub

ErrHandler: 
		mcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemLabTests")
		GoTo ExitHandler
	End Sub
	
	Public Sub MMRptMemMedications(ByVal cRptSQL As GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts, ByVal cRptProperties As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties)
		On Error GoTo ErrHandler
			
		' Create the data set.
		With cRptSQL
			.MMRptMedication()
		End With
		
		' Now set the report properties.
		With cRptProperties
			.DrillType = 62
			.ReportName = "Medication"
			.ReportType = 10
			' Medication is the only type-10 master here that also turns on ReportPreFilter; the
			' by-payer, by-diagnosis and by-provider variants below do not.
			.ReportPreFilter = True
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

ExitHandler:
		mcMisc.ReRaiseError()
		Exit Sub

ErrHandler: 
		mcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemMedications")
		GoTo ExitHandler
	End Sub
	
	Public Sub MMRptMemMedPayer(ByVal cRptSQL As GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts, ByVal cRptProperties As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties)
		On Error GoTo ErrHandler
			
		' Create the data set.
		With cRptSQL
			' Medication by payer uses drill type 64, between the by-diagnosis (63) and
			' by-provider (65) listings.
			.MMRptMedicationPayerMstr()
		End With
		
		' Now set the report properties.
		With cRptProperties
			.DrillType = 64
			.ReportName = "Medication By Payer"
			.ReportType = 10
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

ExitHandler:
		mcMisc.ReRaiseError()
		Exit Sub

ErrHandler: 
		mcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemMedPayer")
		GoTo ExitHandler
	End Sub
	
	
	Public Sub MMRptMemMedProblem(ByVal cRptSQL As GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts, ByVal cRptProperties As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties)
		On Error GoTo ErrHandler
			
		' Create the data set.
		With cRptSQL
			' The method name says "Problem" but the builder and title are diagnosis-based;
			' behaviour follows the builder call, not the method name.
			.MMRptMedicationDiagMstr()
		End With
		
		' Now set the report properties.
		With cRptProperties
			.DrillType = 63
			.ReportName = "Medication By Diagnosis"
			.ReportType = 10
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

ExitHandler:
		mcMisc.ReRaiseError()
		Exit Sub

ErrHandler: 
		mcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemMedProblem")
		GoTo ExitHandler
	End Sub
	
	
	Public Sub MMRptMemMedProvider(ByVal cRptSQL As GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts, ByVal cRptProperties As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties)
		On Error GoTo ErrHandler
			
		' Create the data set.
		With cRptSQL
			' Medication by provider listing: builder, drill type 65 and title, as in the other
			' medication variants.
			.MMRptMedicationProviderMstr()
		End With
		
		' Now set the report properties.
		With cRptProperties
			.DrillType = 65
			.ReportName = "Medication By Provider"
			.ReportType = 10
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

ExitHandler:
		mcMisc.ReRaiseError()
		Exit Sub

ErrHandler: 
		mcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemMedProvider")
		GoTo ExitHandler
	End Sub
	
	
	Public Sub MMRptMemModifierCat(ByVal cRptSQL As GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts, ByVal cRptProperties As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties)
		On Error GoTo ErrHandler
			
		' Create the data set.
		With cRptSQL
			' Modifier category listing: its own builder, drill type 70.
			.MMRptModifierCat()
		End With
		
		' Now set the report properties.
		With cRptProperties
			.DrillType = 70
			.ReportName = "Modifier Category Master"
			.ReportType = 10
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
' This listing has the same handler tail as the others; only the spacing before the label differs.
ExitHandler:
		mcMisc.ReRaiseError()
		Exit Sub

ErrHandler: 
		mcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemModifierCat")
		GoTo ExitHandler
	End Sub
	
	
	
	Public Sub MMRptMemPharmacies(ByVal cRptSQL As GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts, ByVal cRptProperties As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties)
		On Error GoTo ErrHandler
			
		' Create the data set.
		With cRptSQL
			' Pharmacy master uses the smallest drill-type value in this file (52).
			.MMRptPharmacyMst()
		End With
		
		' Now set the report properties.
		With cRptProperties
			.DrillType = 52
			.ReportName = "Pharmacy Master"
			.ReportType = 10
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

ExitHandler:
		mcMisc.ReRaiseError()
		Exit Sub

ErrHandler: 
		mcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemPharmacies")
		GoTo ExitHandler
	End Sub
	
	Public Sub MMRptMemRxUnits(ByVal cRptSQL As GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts, ByVal cRptProperties As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties)
		On Error GoTo ErrHandler
			
		' Create the data set.
		With cRptSQL
			' RX units listing, drill type 76.
			.MMRptRXUnits()
		End With
		
		' Now set the report properties.
		With cRptProperties
			.DrillType = 76
			.ReportName = "RX Units Master"
			.ReportType = 10
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

ExitHandler:
		mcMisc.ReRaiseError()
		Exit Sub

ErrHandler: 
		mcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemRxUnits")
		GoTo ExitHandler
	End Sub
	
	Public Sub MMRptMemSpecialties(ByVal cRptSQL As GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts, ByVal cRptProperties As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties)
		On Error GoTo ErrHandler
			
		' Create the data set.
		With cRptSQL
			' Specialty master listing, drill type 98, with a longer title that ends in "Listing".
			.MMRptSpecialtyMstr()
		End With
		
		' Now set the report properties.
		With cRptProperties
			.DrillType = 98
			.ReportName = "Specialty Master Listing"
			.ReportType = 10
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

ExitHandler:
		mcMisc.ReRaiseError()
		Exit Sub

ErrHandler: 
		mcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemSpecialties")
		GoTo ExitHandler
	End Sub
	
	Public Sub MMRptMemUserImageDesc(ByVal cRptSQL As GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts, ByVal cRptProperties As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties)
		On Error GoTo ErrHandler
			
		' Create the data set.
		With cRptSQL
			' User image description listing, drill type 74.
			.MMRptUserImageDesc()
		End With
		
		' Now set the report properties.
		With cRptProperties
			.DrillType = 74
			.ReportName = "User Image Description Master"
			.ReportType = 10
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

ExitHandler:
		mcMisc.ReRaiseError()
		Exit Sub

ErrHandler: 
		mcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemUserImageDesc")
		GoTo ExitHandler
	End Sub
	
	
	
	Public Sub MMRptMemViewCat(ByVal cRptSQL As GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts, ByVal cRptProperties As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties)
		On Error GoTo ErrHandler
			
		' Create the data set.
		With cRptSQL
			' View category listing, drill type 75.
			.MMRptViewCategory()
		End With
		
		' Now set the report properties.
		With cRptProperties
			.DrillType = 75
			.ReportName = "View Category Master"
			.ReportType = 10
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

ExitHandler:
		mcMisc.ReRaiseError()
		Exit Sub

ErrHandler: 
		mcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemViewCat")
		GoTo ExitHandler
	End Sub
	
	Public Sub MMRptMemServiceCat(ByVal cRptSQL As GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts, ByVal cRptProperties As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties)
		On Error GoTo ErrHandler
			
		' Create the data set.
		With cRptSQL
			' The method is named for service categories, but it calls the modifier-service
			' builder and titles the report "Modifier Service Master".
			.MMRptModifierSrv()
		End With
		
		' Now set the report properties.
		With cRptProperties
			.DrillType = 72
			.ReportName = "Modifier Service Master"
			.ReportType = 10
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

ExitHandler:
		mcMisc.ReRaiseError()
		Exit Sub

ErrHandler: 
		mcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemServiceCat")
		GoTo ExitHandler
	End Sub
	
	''' <summary>
	''' This is the only method whose SQL object is the ICS reports class rather than the
	''' file-maintenance class, so it needs a different caller-supplied object even though the
	''' properties type is the same.
	''' </summary>
	Public Sub MMRptMemICSBatchStatusReport(ByVal cRptSQL As GalraNo.Epm.Components.Reports.Sql.Ics.NGICSCReports, ByVal cRptProperties As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties)
		On Error GoTo ErrHandler
		
		' Create the data set.
		With cRptSQL
			.MMRptBatchStatusReport()
		End With
		
		' Now set the report properties.
		With cRptProperties
			' DrillType is assigned only when mcODBC.SourceApp is BatchUtility; from any other
			' source application the property keeps whatever value the passed object already held.
			If mcODBC.SourceApp = GalraNo.Epm.Components.Misc.SourceApplication.BatchUtility Then
				.DrillType = 88
			End If
			' Pre-filtering is on for every caller, whatever the source application.
			.ReportPreFilter = True
			.ReportName = "Batch Status"
			' Report type 28 is set unconditionally, so only the drill type depends on the source
			' application.
			.ReportType = 28
		End With
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

ExitHandler:
		mcMisc.ReRaiseError()
		Exit Sub

ErrHandler:
		' The method label passed here is shorter than the method's own name, so messages from
		' this report carry "MMRptMemICSBatchStatus".
		mcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemICSBatchStatus")
		GoTo ExitHandler
	End Sub

End Class
