' Each public Sub launches one master-file listing report, and all of them follow the same path.
' MMUseReportServer is asked first and can end the Sub, then MMStartReport must return True before
' anything runs. A MITAREXFileMaintRpts builder is initialised with InitPass, given its
' report-specific call, and then read for its SQL, temp tables, columns, filter type and
' TransType. Those results, together with a filled MITAREXRptProperties, headers and a footer, are
' handed to a SydeNia report object whose Go runs it. After that the mouse pointer is reset and
' the locals are released.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.MainApplication.Common.modCommon
Imports GalraNo.Epm.Components.App
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Shared.ReportDesigner
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.ActiveStations
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables

Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.Components.Printer
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.MainApplication.Common
Imports GalraNo.Epm.Components.Reports.Sql.General
Imports GalraNo.Epm.Components.Odbc.TransConstants
Imports GalraNo.Epm.Components.Reports.Sql.Financial
Imports GalraNo.Epm.Components.Reports.Sql.Scheduling
Imports GalraNo.Epm.Components.Reports.Sql.Claims
Imports GalraNo.Shared.ImGear
Imports GalraNo.Epm.Components.Reports.Sql.Ics
Imports GalraNo.Epm.Components.BbpSupport
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.CcowMisc
Imports GalraNo.Epm.Components.SignificantEvents

Partial Public Module modReportListings

	''' <summary>
	''' Builds the Quick Index configuration listing. It reaches the builder only if the report
	''' server does not take the request and MMStartReport agrees.
	''' </summary>
	Public Sub MMRptQuickIndex()
		
		' The builder and the report object are constructed before either gate is checked. When a
		' gate stops the run, both are dropped without any method being called on them.
		Dim moFMRpts As MITAREXFileMaintRpts = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
		Dim mcRptFlds As MITAREXReportColumns()
		Dim mRptType As MITAREXTransTSType()
		Dim moRptTT As BelraVo()
		' CType gives the null license argument a definite type, so the constructor call binds to
		' the parameter of that license type instead of being ambiguous.
		Dim moCRpt As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
		Dim moCTrans As MITAREXTransType = New MITAREXTransType
		Dim moCRptPrp As MITAREXRptProperties = New MITAREXRptProperties
		Dim mRptFSQLT() As Byte
		
		' The four result holders start as Nothing. They are passed to the builder's TransSQL,
		' TempTables, ReportColumns and ReportFilterSQLType calls, then passed on to the matching
		' SydeNia calls without being touched here.
		mcRptFlds = Nothing
		mRptType = Nothing
		moRptTT = Nothing
		
		' The arguments are a number and the report title. A True result leaves the Sub at once,
		' so MMStartReport, the cleanup at the bottom and the mouse-pointer reset are all skipped.
		If MMUseReportServer(10, "Quick Index") Then Exit Sub
        ' A False result skips the whole build. The Sub then only clears its locals and does not
        ' reset the mouse pointer.
        If MMStartReport("Quick Index") Then
			
			' The same order is used in every Sub here: InitPass first, then the report-specific
			' builder method, then the calls that read its results.
			InitPass(moFMRpts)
			moFMRpts.MMRptQuickIndex()
			moFMRpts.TransSQL(mRptType)
			moFMRpts.TempTables(moRptTT)
			moFMRpts.ReportColumns(mcRptFlds)
			moFMRpts.ReportFilterSQLType(mRptFSQLT)
			' The TransType taken from the builder replaces the placeholder instance created in
			' the declaration, and that replacement is what the report object's Trans receives.
			moCTrans = moFMRpts.TransType
			
			
			' Name and original name are given the same title that appears in header slot 2. The
			' drill type ties the listing to Quick Index, and pre-filtering is switched on.
			With moCRptPrp
				.DrillType = eDrillTo.eQuickIndex
				.ReportName = "Quick Index Configurations"
                .ReportOrigName = "Quick Index Configurations"
				.ReportType = eMasterFile
                .ReportPreFilter = True
				
			End With
			
			' The report object also goes through InitPass before any property is assigned. This
			' keeps the same order as for the builder.
			InitPass(moCRpt)
			With moCRpt
				.MDIParent = GetParentForm
				
				.Trans = moCTrans
				
				.ReportProperties = moCRptPrp
				' Temp tables, SQL, filter type and columns are handed over in the form the
				' builder returned them, so their shape is decided by the builder's Quick Index
				' call.
				.SetReportTempTable(moRptTT)
				.ReportSQL(mRptType)
				.ReportFilterSQLType(mRptFSQLT)
				.ReportColumns(mcRptFlds)
				' The first argument is a header slot number passed as is. The practice name read
				' from practice preferences fills slot 6, and fixed text fills slots 1 and 2.
				.SetReportHeader(6, gcODBC.GetPracticePref(PreferenceKeyID.eNGIPracticeName, False), RPTLineTypes.SingleLine, Nothing)
				.SetReportHeader(1, "Master File", RPTLineTypes.SingleLine, Nothing)
				.SetReportHeader(2, "Quick Index Configurations", RPTLineTypes.SingleLine, Nothing)
				.SetReportFooter(1, "Confidential", RPTLineTypes.None)
				.Go()
			End With
			' Runs only after Go returns. The pointer is reset only on the path where the report
			' was started.
			SetMousePointer("UNSET")
		End If
		
		' Clearing the references only releases them a little earlier, because all of these are
		' locals that go out of scope at End Sub in any case.
		moCRpt = Nothing
		moCRptPrp = Nothing
		moCTrans = Nothing
		moFMRpts = Nothing
		mRptType = Nothing
		moRptTT = Nothing
		mcRptFlds = Nothing
	End Sub
	''' <summary>
	''' Same flow as Quick Index, with the Hot Keys builder call, drill type and title.
	''' </summary>
	Public Sub MMRptHotKeys()
		
		Dim moFMRpts As MITAREXFileMaintRpts = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
		Dim mcRptFlds As MITAREXReportColumns()
		Dim mRptFSQLT() As Byte
		Dim mRptType As MITAREXTransTSType()
		Dim moRptTT As BelraVo()
		Dim moCRpt As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
		Dim moCTrans As MITAREXTransType = New MITAREXTransType
		Dim moCRptPrp As MITAREXRptProperties = New MITAREXRptProperties
		
		mcRptFlds = Nothing
		mRptType = Nothing
		moRptTT = Nothing
		' Only this Sub clears the filter-type array explicitly. In the others it is passed while
		' it still holds the default Nothing of an unassigned local.
		mRptFSQLT = Nothing
		
		If MMUseReportServer(10, "Hot Keys") Then Exit Sub
        If MMStartReport("Hot Keys") Then
			
			InitPass(moFMRpts)
			moFMRpts.MMRptHotKeys()
			moFMRpts.TransSQL(mRptType)
			moFMRpts.TempTables(moRptTT)
			moFMRpts.ReportColumns(mcRptFlds)
			moFMRpts.ReportFilterSQLType(mRptFSQLT)
			moCTrans = moFMRpts.TransType
			
			
			With moCRptPrp
				.DrillType = eDrillTo.eHotKeys
                .ReportName = "Quick Index Hot Keys"
                .ReportOrigName = "Quick Index Hot Keys"
                .ReportType = eMasterFile
                .ReportPreFilter = True
			End With
			
			InitPass(moCRpt)
			With moCRpt
				.MDIParent = GetParentForm
				
				.Trans = moCTrans
				
				.ReportProperties = moCRptPrp
				.SetReportTempTable(moRptTT) 'Report Temp Table
				.ReportSQL(mRptType) 'Report SQL
				.ReportColumns(mcRptFlds) 'Report Columns
				.SetReportHeader(6, gcODBC.GetPracticePref(PreferenceKeyID.eNGIPracticeName, False), RPTLineTypes.SingleLine, Nothing) 'Line 1 Report Header
				.SetReportHeader(1, "Master File", RPTLineTypes.SingleLine, Nothing) 'Line 2 Report Header
                .SetReportHeader(2, "Quick Index Hot Keys", RPTLineTypes.SingleLine, Nothing) 'Line 3 Report Header
				.SetReportFooter(1, "Confidential", RPTLineTypes.None) 'Line 1 Report Footer
                ' Here the filter type is handed over after the headers and footer. In the other
                ' Subs that pass it, it comes before the columns.
                .ReportFilterSQLType(mRptFSQLT)
                .Go()
			End With
			SetMousePointer("UNSET")
		End If
		
		moCRpt = Nothing
		moCRptPrp = Nothing
		moCTrans = Nothing
		moFMRpts = Nothing
		mRptType = Nothing
		moRptTT = Nothing
		mcRptFlds = Nothing
	End Sub
	''' <summary>
	''' Unlike Quick Index and Hot Keys, this sets no DrillType and no ReportPreFilter, so both keep
	''' whatever MITAREXRptProperties starts with.
	''' </summary>
	Public Sub MMRptMedicationDiagMst()
		
		' Follows the Quick Index flow with the diagnosis builder call. The properties set only
		' name, original name and report type.
		Dim moFMRpts As MITAREXFileMaintRpts = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
		Dim mcRptFlds As MITAREXReportColumns()
		Dim mRptType As MITAREXTransTSType()
		Dim moRptTT As BelraVo()
		Dim moCRpt As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
		Dim moCTrans As MITAREXTransType = New MITAREXTransType
		Dim moCRptPrp As MITAREXRptProperties = New MITAREXRptProperties
		Dim mRptFSQLT() As Byte
		
		mcRptFlds = Nothing
		mRptType = Nothing
		moRptTT = Nothing
		
		If MMUseReportServer(10, "Medication By Diagnosis") Then Exit Sub
        If MMStartReport("Medication By Diagnosis") Then
			
			InitPass(moFMRpts)
			' The builder method name ends in Mstr, while this Sub's name ends in Mst; the two are
			' called as they stand.
			moFMRpts.MMRptMedicationDiagMstr()
			moFMRpts.TransSQL(mRptType)
			moFMRpts.TempTables(moRptTT)
			moFMRpts.ReportColumns(mcRptFlds)
			moFMRpts.ReportFilterSQLType(mRptFSQLT)
			moCTrans = moFMRpts.TransType
			
			
			With moCRptPrp
                .ReportName = "Medication By Diagnosis"
                .ReportOrigName = "Medication By Diagnosis"
                .ReportType = eMasterFile
			End With
			
			InitPass(moCRpt)
			With moCRpt
				.MDIParent = GetParentForm
				
				.Trans = moCTrans
				
				.ReportProperties = moCRptPrp
				.SetReportTempTable(moRptTT) 'Report Temp Table
				.ReportSQL(mRptType) 'Report SQL
				.ReportFilterSQLType(mRptFSQLT)
				.ReportColumns(mcRptFlds) 'Report Columns
				.SetReportHeader(6, gcODBC.GetPracticePref(PreferenceKeyID.eNGIPracticeName, False), RPTLineTypes.SingleLine, Nothing) 'Line 1 Report Header
				.SetReportHeader(1, "Master File", RPTLineTypes.SingleLine, Nothing) 'Line 2 Report Header
                .SetReportHeader(2, "Medication By Diagnosis", RPTLineTypes.SingleLine, Nothing) 'Line 3 Report Header
				.SetReportFooter(1, "Confidential", RPTLineTypes.None) 'Line 1 Report Footer
				.Go()
			End With
			SetMousePointer("UNSET")
		End If
		
		' mRptType and moRptTT are not cleared here. As locals, they are released when the Sub
		' returns.
		moCRpt = Nothing
		moCRptPrp = Nothing
		moCTrans = Nothing
		moFMRpts = Nothing
		mcRptFlds = Nothing
	End Sub
	''' <summary>
	''' Identical in shape to the diagnosis listing. Only the builder call and the title text
	''' differ.
	''' </summary>
	Public Sub MMRptMedicationPayerMst()
		
		Dim moFMRpts As MITAREXFileMaintRpts = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
		Dim mcRptFlds As MITAREXReportColumns()
		Dim mRptType As MITAREXTransTSType()
		Dim moRptTT As BelraVo()
		Dim moCRpt As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
		Dim moCTrans As MITAREXTransType = New MITAREXTransType
		Dim moCRptPrp As MITAREXRptProperties = New MITAREXRptProperties
		Dim mRptFSQLT() As Byte
		
		mcRptFlds = Nothing
		mRptType = Nothing
		moRptTT = Nothing
		
		' The same title string is used for the server check, the start gate, both report names
		' and header slot 2, so a rename has to change all five.
		If MMUseReportServer(10, "Medication By Payer") Then Exit Sub
        If MMStartReport("Medication By Payer") Then
			
			InitPass(moFMRpts)
			moFMRpts.MMRptMedicationPayerMstr()
			moFMRpts.TransSQL(mRptType)
			moFMRpts.TempTables(moRptTT)
			moFMRpts.ReportColumns(mcRptFlds)
			moFMRpts.ReportFilterSQLType(mRptFSQLT)
			moCTrans = moFMRpts.TransType
			
			
			With moCRptPrp
                .ReportName = "Medication By Payer"
                .ReportOrigName = "Medication By Payer"
                .ReportType = eMasterFile
			End With
			
			InitPass(moCRpt)
			With moCRpt
				.MDIParent = GetParentForm
				
				.Trans = moCTrans
				
				.ReportProperties = moCRptPrp
				.SetReportTempTable(moRptTT) 'Report Temp Table
				.ReportSQL(mRptType) 'Report SQL
				.ReportFilterSQLType(mRptFSQLT)
				.ReportColumns(mcRptFlds) 'Report Columns
				.SetReportHeader(6, gcODBC.GetPracticePref(PreferenceKeyID.eNGIPracticeName, False), RPTLineTypes.SingleLine, Nothing) 'Line 1 Report Header
				.SetReportHeader(1, "Master File", RPTLineTypes.SingleLine, Nothing) 'Line 2 Report Header
                .SetReportHeader(2, "Medication By Payer", RPTLineTypes.SingleLine, Nothing) 'Line 3 Report Header
				.SetReportFooter(1, "Confidential", RPTLineTypes.None) 'Line 1 Report Footer
				.Go()
			End With
			SetMousePointer("UNSET")
		End If
		
		moCRpt = Nothing
		moCRptPrp = Nothing
		moCTrans = Nothing
		moFMRpts = Nothing
		mcRptFlds = Nothing
	End Sub
	''' <summary>
	''' A shorter variant. The builder is read only for columns and TransType, and no SQL, temp
	''' table or filter type is passed to the report object.
	''' </summary>
	Public Sub MMRptMedicationProviderMst()
		
		Dim moFMRpts As MITAREXFileMaintRpts = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
		Dim mcRptFlds As MITAREXReportColumns()
        Dim moCRpt As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
		Dim moCTrans As MITAREXTransType = New MITAREXTransType
        Dim moCRptPrp As MITAREXRptProperties = New MITAREXRptProperties

        ' The locals are not reset to Nothing first. mcRptFlds still starts as Nothing, because
        ' that is the default of an unassigned local array.
        If MMUseReportServer(10, "Medication By Provider") Then Exit Sub
		If MMStartReport("Medication By Provider") Then
			
			InitPass(moFMRpts)
			moFMRpts.MMRptMedicationProviderMstr()
			' Columns are the only array taken from the builder, so the report object is given
			' only its columns and Trans.
			moFMRpts.ReportColumns(mcRptFlds)
			moCTrans = moFMRpts.TransType
			
			
			With moCRptPrp
                .ReportName = "Medication By Provider"
                .ReportOrigName = "Medication By Provider"
                .ReportType = eMasterFile
			End With
			
			InitPass(moCRpt)
			With moCRpt
				.MDIParent = GetParentForm
				
				.Trans = moCTrans
				
                .ReportProperties = moCRptPrp
				' Only the columns are passed, so whatever the report object produces comes from
				' its Trans and the properties set above.
				.ReportColumns(mcRptFlds) 'Report Columns
				.SetReportHeader(6, gcODBC.GetPracticePref(PreferenceKeyID.eNGIPracticeName, False), RPTLineTypes.SingleLine, Nothing) 'Line 1 Report Header
				.SetReportHeader(1, "Master File", RPTLineTypes.SingleLine, Nothing) 'Line 2 Report Header
                .SetReportHeader(2, "Medication By Provider", RPTLineTypes.SingleLine, Nothing) 'Line 3 Report Header
				.SetReportFooter(1, "Confidential", RPTLineTypes.None) 'Line 1 Report Footer
				.Go()
			End With
			SetMousePointer("UNSET")
		End If
		
		moCRpt = Nothing
        moCRptPrp = Nothing
		moCTrans = Nothing
		moFMRpts = Nothing
		mcRptFlds = Nothing
	End Sub
	''' <summary>
	''' Uses the same reduced set of builder results as the provider listing, but also sets a drill
	''' type for lab test groups.
	''' </summary>
	Public Sub MMRptLabTestGroupMst()
		
		Dim moFMRpts As MITAREXFileMaintRpts = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
		Dim mcRptFlds As MITAREXReportColumns()
        Dim moCRpt As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
		Dim moCTrans As MITAREXTransType = New MITAREXTransType
        Dim moCRptPrp As MITAREXRptProperties = New MITAREXRptProperties

        If MMUseReportServer(10, "Lab Test Group") Then Exit Sub
        If MMStartReport("Lab Test Group") Then
			
			InitPass(moFMRpts)
			moFMRpts.MMRptLabTestGroup()
			moFMRpts.ReportColumns(mcRptFlds)
			moCTrans = moFMRpts.TransType
			
			
			With moCRptPrp
				' A drill type is set here, but ReportPreFilter is not, so pre-filtering keeps
				' whatever value MITAREXRptProperties starts with.
				.DrillType = eDrillTo.eLabTestGroup
				.ReportName = "Lab Test Group"
                .ReportOrigName = "Lab Test Group"
                .ReportType = eMasterFile
			End With
			
			InitPass(moCRpt)
			With moCRpt
				.MDIParent = GetParentForm
				
				.Trans = moCTrans
				
                .ReportProperties = moCRptPrp
				.ReportColumns(mcRptFlds) 'Report Columns
				.SetReportHeader(6, gcODBC.GetPracticePref(PreferenceKeyID.eNGIPracticeName, False), RPTLineTypes.SingleLine, Nothing) 'Line 1 Report Header
				.SetReportHeader(1, "Master File", RPTLineTypes.SingleLine, Nothing) 'Line 2 Report Header
                .SetReportHeader(2, "Lab Test Group", RPTLineTypes.SingleLine, Nothing) 'Line 3 Report Header
				.SetReportFooter(1, "Confidential", RPTLineTypes.None) 'Line 1 Report Footer
				.Go()
			End With
			SetMousePointer("UNSET")
		End If
		
		moCRpt = Nothing
        moCRptPrp = Nothing
		moCTrans = Nothing
		moFMRpts = Nothing
		mcRptFlds = Nothing
	End Sub
	''' <summary>
	''' Matches the lab test group Sub, with the lab test builder call, drill type and title.
	''' </summary>
	Public Sub MMRptLabTestMst()
		
		Dim moFMRpts As MITAREXFileMaintRpts = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
		Dim mcRptFlds As MITAREXReportColumns()
        Dim moCRpt As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
		Dim moCTrans As MITAREXTransType = New MITAREXTransType
        Dim moCRptPrp As MITAREXRptProperties = New MITAREXRptProperties

        If MMUseReportServer(10, "Lab Test") Then Exit Sub
        If MMStartReport("Lab Test") Then
			
			InitPass(moFMRpts)
			moFMRpts.MMRptLabTest()
			moFMRpts.ReportColumns(mcRptFlds)
			moCTrans = moFMRpts.TransType
			
			
			With moCRptPrp
				' The drill type points to individual lab tests rather than groups. As in the
				' group listing, no pre-filter is set.
				.DrillType = eDrillTo.eLabTest
				.ReportName = "Lab Test"
                .ReportOrigName = "Lab Test"
                .ReportType = eMasterFile
			End With
			
			InitPass(moCRpt)
			With moCRpt
				.MDIParent = GetParentForm
				
				.Trans = moCTrans
				
                .ReportProperties = moCRptPrp
				.ReportColumns(mcRptFlds) 'Report Columns
				.SetReportHeader(6, gcODBC.GetPracticePref(PreferenceKeyID.eNGIPracticeName, False), RPTLineTypes.SingleLine, Nothing) 'Line 1 Report Header
				.SetReportHeader(1, "Master File", RPTLineTypes.SingleLine, Nothing) 'Line 2 Report Header
				.SetReportHeader(2, "Lab Test", RPTLineTypes.SingleLine, Nothing) 'Line 3 Report Header
				.SetReportFooter(1, "Confidential", RPTLineTypes.None) 'Line 1 Report Footer
                .Go()
			End With
            SetMousePointer("UNSET")
        End If

		' Cleanup matches the other reduced variants, clearing the five objects and arrays that
		' this Sub declares.
		moCRpt = Nothing
		moCRptPrp = Nothing
		moCTrans = Nothing
		moFMRpts = Nothing
		mcRptFlds = Nothing
	End Sub
End Module
