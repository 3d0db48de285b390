' Opens the file-maintenance library listings as on-screen reports, one public Sub per listing,
' and every Sub follows the same sequence. A MITAREXFileMaintRpts instance builds the data for one
' listing, and a SydeNia instance shows it under the MDI parent. Both are built from the shared
' gc* service objects, and SydeNia also takes gcODBCRS and gcTransMisc. Each Sub first asks
' MMUseReportServer and MMStartReport whether to go on, using one title string that must match the
' report name set later. Apart from MMRptNCSIMPayer, which also passes filter fields and uses
' another drill type, the Subs differ only in the builder call and their title and header text.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Sql.Claims
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.Components.Reports.Sql.General
Imports GalraNo.Epm.Components.Reports.Sql.Ics
Imports GalraNo.Epm.Components.Reports.Sql.Scheduling
Imports GalraNo.Epm.MainApplication.Common
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.App
Imports GalraNo.Shared.ReportDesigner
Imports GalraNo.Shared.Licensing

Partial Public Module modReportListings
	
	
    ''' <summary>
    ''' Runs the Document Fields listing. The Subs below repeat this flow step for step, so a change
    ''' to the order of calls here usually has to be made in each of them too.
    ''' </summary>
    Public Sub MMRptEncRateBilling()
        Dim rpt As MITAREXFileMaintRpts
        Dim ReportColumns() As MITAREXReportColumns
        Dim TempTables() As BelraVo
        Dim TransSQL() As MITAREXTransTSType
        Dim FilterSQLType() As Byte
        Dim rdxRpt As SydeNia
        Dim RptProps As MITAREXRptProperties
        Dim TransType As MITAREXTransType

        ' The builder takes five of the shared gc* objects, and the viewer created below takes
        ' seven.
        rpt = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)

        ' These arrays start as Nothing. Whatever the rpt accessors leave in these same variables
        ' is passed to rdxRpt without any change in between.
        ReportColumns = Nothing
        TransSQL = Nothing
        TempTables = Nothing

        rdxRpt = New SydeNia(gcMisc, _
            gcODBC, _
            gcODBCRS, _
            gcPlayBook, _
            gcEventSettings, _
            gcSecurity, _
            gcTransMisc)

        ' This instance is replaced by rpt.TransType after the builder runs, so it is only still
        ' held if the Sub exits at one of the start checks.
        TransType = New MITAREXTransType
        RptProps = New MITAREXRptProperties

        FilterSQLType = Nothing

        ' Both checks run after the objects above have been created. True from MMUseReportServer
        ' or False from MMStartReport ends the Sub here, which also skips the
        ' SetMousePointer("UNSET") call and the cleanup at the end.
        If MMUseReportServer(ReportClass.Reports, "Document Fields") Then Exit Sub
        If Not MMStartReport("Document Fields") Then Exit Sub

        ' InitPass is applied to each object before its own With block: rpt here and rdxRpt before
        ' the viewer is configured.
        InitPass(rpt)

        With rpt
            ' The accessors that follow are called on the same rpt after this builder call, so
            ' they see whatever state it leaves on that instance.
            .MMRptEncRateBilling()
            .TransSQL(TransSQL)
            .TempTables(TempTables)
            .ReportColumns(ReportColumns)
            .ReportFilterSQLType(FilterSQLType)
            ' The viewer gets the transaction type read from the builder, not the empty instance
            ' created above.
            TransType = .TransType
        End With


        With RptProps
            .DrillType = ReportDrillTypes.DocFields
            ' ReportName and ReportOrigName hold the same title that is passed to
            ' MMUseReportServer and MMStartReport. Renaming this listing means changing all four
            ' strings together.
            .ReportName = "Document Fields"
            .ReportOrigName = "Document Fields"
            .ReportType = ReportTypes.FileMaintenance
            ' ReportPreFilter is set to True in every Sub of this module.
            .ReportPreFilter = True
        End With

        InitPass(rdxRpt)

        With rdxRpt
            .MDIParent = GetParentForm()
            .Trans = TransType
            .ReportProperties = RptProps
            .SetReportTempTable(TempTables)
            ' The builder's TransSQL array reaches the viewer through ReportSQL. The accessor
            ' names differ, but it is the same variable.
            .ReportSQL(TransSQL)
            .ReportColumns(ReportColumns)
            .ReportFilterSQLType(FilterSQLType)

            ' Header slot 6 holds the practice's Client_Name preference, read from gcODBC each
            ' time the report runs. Slots 1 and 2 carry the section title and the report title.
            .SetReportHeader(6, gcODBC.GetPracticePref(PreferenceKeyID.Client_Name))
            .SetReportHeader(1, "Master File")
            .SetReportHeader(2, "Document Fields")
            .SetReportFooter(1, "Confidential")
            ' Go is called last, after the properties, arrays, headers and footer have all been
            ' assigned on rdxRpt.
            .Go()
        End With

        ' This line runs only when both start checks let the Sub continue.
        SetMousePointer("UNSET")
        ' Assigning Nothing only drops this Sub's references. Nothing here disposes the objects.
        rdxRpt = Nothing
        RptProps = Nothing
        TransType = Nothing
        rpt = Nothing
        TransSQL = Nothing
        TempTables = Nothing
        ReportColumns = Nothing

    End Sub
	
    ''' <summary>
    ''' Runs the BH Billing Libraries listing with the same flow as MMRptEncRateBilling, but with
    ''' its own builder call and a File Maintenance Library section header.
    ''' </summary>
    Public Sub MMRptBHBilling()
        Dim rpt As MITAREXFileMaintRpts
        Dim ReportColumns() As MITAREXReportColumns
        Dim TempTables() As BelraVo
        Dim TransSQL() As MITAREXTransTSType
        Dim FilterSQLType() As Byte
        Dim rdxRpt As SydeNia
        Dim RptProps As MITAREXRptProperties
        Dim TransType As MITAREXTransType

        rpt = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)

        ReportColumns = Nothing
        TransSQL = Nothing
        TempTables = Nothing

        rdxRpt = New SydeNia(gcMisc, _
            gcODBC, _
            gcODBCRS, _
            gcPlayBook, _
            gcEventSettings, _
            gcSecurity, _
            gcTransMisc)

        TransType = New MITAREXTransType
        RptProps = New MITAREXRptProperties

        FilterSQLType = Nothing

        ' This title string is repeated in MMStartReport and in both name properties of RptProps,
        ' so the copies must be kept identical.
        If MMUseReportServer(ReportClass.Reports, "BH Billing Libraries") Then Exit Sub
        If Not MMStartReport("BH Billing Libraries") Then Exit Sub

        InitPass(rpt)

        With rpt
            .MMRptBHBilling()
            .TransSQL(TransSQL)
            .TempTables(TempTables)
            .ReportColumns(ReportColumns)
            .ReportFilterSQLType(FilterSQLType)
            TransType = .TransType
        End With

        With RptProps
            ' The drill type stays DocFields, the same value the Document Fields listing uses.
            .DrillType = ReportDrillTypes.DocFields
            .ReportName = "BH Billing Libraries"
            .ReportOrigName = "BH Billing Libraries"
            .ReportType = ReportTypes.FileMaintenance
            .ReportPreFilter = True
        End With

        InitPass(rdxRpt)

        With rdxRpt
            .MDIParent = GetParentForm()
            .Trans = TransType
            .ReportProperties = RptProps
            .SetReportTempTable(TempTables)
            .ReportSQL(TransSQL)
            .ReportColumns(ReportColumns)
            .ReportFilterSQLType(FilterSQLType)

            .SetReportHeader(6, gcODBC.GetPracticePref(PreferenceKeyID.Client_Name))
            .SetReportHeader(1, "File Maintenance Library")
            ' Header 2 uses the longer Behavioral Health Billing wording, which differs from the
            ' report name used for the start checks.
            .SetReportHeader(2, "Behavioral Health Billing")
            .SetReportFooter(1, "Confidential")
            .Go()
        End With

        SetMousePointer("UNSET")
        rdxRpt = Nothing
        RptProps = Nothing
        TransType = Nothing
        rpt = Nothing
        TransSQL = Nothing
        TempTables = Nothing
        ReportColumns = Nothing

    End Sub
	
    ''' <summary>
    ''' Runs the Non-Coordinated SIM listing. Compared with the Subs above, only its title strings
    ''' and the MMRptNCSIM builder call differ.
    ''' </summary>
    Public Sub MMRptNCSIM()
        Dim rpt As MITAREXFileMaintRpts
        Dim ReportColumns() As MITAREXReportColumns
        Dim TempTables() As BelraVo
        Dim TransSQL() As MITAREXTransTSType
        Dim FilterSQLType() As Byte
        Dim rdxRpt As SydeNia
        Dim RptProps As MITAREXRptProperties
        Dim TransType As MITAREXTransType

        rpt = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)

        ReportColumns = Nothing
        TransSQL = Nothing
        TempTables = Nothing

        rdxRpt = New SydeNia(gcMisc, _
            gcODBC, _
            gcODBCRS, _
            gcPlayBook, _
            gcEventSettings, _
            gcSecurity, _
            gcTransMisc)

        TransType = New MITAREXTransType
        RptProps = New MITAREXRptProperties

        FilterSQLType = Nothing

        If MMUseReportServer(ReportClass.Reports, "Non-Coordinated SIM Libraries") Then Exit Sub
        If Not MMStartReport("Non-Coordinated SIM Libraries") Then Exit Sub

        InitPass(rpt)

        With rpt
            ' This builder call is what selects the listing. The accessor calls around it are the
            ' same in every Sub.
            .MMRptNCSIM()
            .TransSQL(TransSQL)
            .TempTables(TempTables)
            .ReportColumns(ReportColumns)
            .ReportFilterSQLType(FilterSQLType)
            TransType = .TransType
        End With

        With RptProps
            .DrillType = ReportDrillTypes.DocFields
            .ReportName = "Non-Coordinated SIM Libraries"
            .ReportOrigName = "Non-Coordinated SIM Libraries"
            .ReportType = ReportTypes.FileMaintenance
            .ReportPreFilter = True
        End With

        InitPass(rdxRpt)

        With rdxRpt
            .MDIParent = GetParentForm()
            .Trans = TransType
            .ReportProperties = RptProps
            .SetReportTempTable(TempTables)
            .ReportSQL(TransSQL)
            .ReportColumns(ReportColumns)
            .ReportFilterSQLType(FilterSQLType)

            .SetReportHeader(6, gcODBC.GetPracticePref(PreferenceKeyID.Client_Name))
            .SetReportHeader(1, "File Maintenance Library")
            ' Here header 2 matches the report name exactly, unlike in MMRptBHBilling.
            .SetReportHeader(2, "Non-Coordinated SIM Libraries")

            .SetReportFooter(1, "Confidential")
            .Go()
        End With

        SetMousePointer("UNSET")
        rdxRpt = Nothing
        RptProps = Nothing
        TransType = Nothing
        rpt = Nothing
        TransSQL = Nothing
        TempTables = Nothing
        ReportColumns = Nothing

    End Sub
    ''' <summary>
    ''' Runs the Anesthesia Concurrency Audit listing through the shared sequence, with DrillType
    ''' set to DocFields and the File Maintenance Library section header.
    ''' </summary>
    Public Sub MMRptAnesConAudit()
        Dim rpt As MITAREXFileMaintRpts
        Dim ReportColumns() As MITAREXReportColumns
        Dim TempTables() As BelraVo
        Dim TransSQL() As MITAREXTransTSType
        Dim FilterSQLType() As Byte
        Dim rdxRpt As SydeNia
        Dim RptProps As MITAREXRptProperties
        Dim TransType As MITAREXTransType

        rpt = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)

        ReportColumns = Nothing
        TransSQL = Nothing
        TempTables = Nothing

        rdxRpt = New SydeNia(gcMisc, _
            gcODBC, _
            gcODBCRS, _
            gcPlayBook, _
            gcEventSettings, _
            gcSecurity, _
            gcTransMisc)

        TransType = New MITAREXTransType
        RptProps = New MITAREXRptProperties

        FilterSQLType = Nothing

        If MMUseReportServer(ReportClass.Reports, "Anesthesia Concurrency Audit Libraries") Then Exit Sub
        If Not MMStartReport("Anesthesia Concurrency Audit Libraries") Then Exit Sub

        InitPass(rpt)

        With rpt
            ' The accessors below read their arrays and TransType back from rpt after this call.
            .MMRptAnesConAudit()
            .TransSQL(TransSQL)
            .TempTables(TempTables)
            .ReportColumns(ReportColumns)
            .ReportFilterSQLType(FilterSQLType)
            TransType = .TransType
        End With

        With RptProps
            .DrillType = ReportDrillTypes.DocFields
            .ReportName = "Anesthesia Concurrency Audit Libraries"
            .ReportOrigName = "Anesthesia Concurrency Audit Libraries"
            .ReportType = ReportTypes.FileMaintenance
            .ReportPreFilter = True
        End With

        InitPass(rdxRpt)

        With rdxRpt
            .MDIParent = GetParentForm()
            .Trans = TransType
            .ReportProperties = RptProps
            .SetReportTempTable(TempTables)
            .ReportSQL(TransSQL)
            .ReportColumns(ReportColumns)
            .ReportFilterSQLType(FilterSQLType)

            .SetReportHeader(6, gcODBC.GetPracticePref(PreferenceKeyID.Client_Name))
            .SetReportHeader(1, "File Maintenance Library")
            ' Header 2 repeats the report name. The same text is reused by the payer-detail Sub
            ' that follows.
            .SetReportHeader(2, "Anesthesia Concurrency Audit Libraries")

            .SetReportFooter(1, "Confidential")
            .Go()
        End With

        SetMousePointer("UNSET")
        rdxRpt = Nothing
        RptProps = Nothing
        TransType = Nothing
        rpt = Nothing
        TransSQL = Nothing
        TempTables = Nothing
        ReportColumns = Nothing

    End Sub
    ''' <summary>
    ''' Runs the payer-detail variant of the Anesthesia Concurrency Audit listing. Only the builder
    ''' call and the title strings differ from MMRptAnesConAudit.
    ''' </summary>
    Public Sub MMRptAnesConAuditPayer()
        Dim rpt As MITAREXFileMaintRpts
        Dim ReportColumns() As MITAREXReportColumns
        Dim TempTables() As BelraVo
        Dim TransSQL() As MITAREXTransTSType
        Dim FilterSQLType() As Byte
        Dim rdxRpt As SydeNia
        Dim RptProps As MITAREXRptProperties
        Dim TransType As MITAREXTransType

        rpt = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)

        ReportColumns = Nothing
        TransSQL = Nothing
        TempTables = Nothing

        rdxRpt = New SydeNia(gcMisc, _
            gcODBC, _
            gcODBCRS, _
            gcPlayBook, _
            gcEventSettings, _
            gcSecurity, _
            gcTransMisc)

        TransType = New MITAREXTransType
        RptProps = New MITAREXRptProperties

        FilterSQLType = Nothing

		' The report server is checked under the payer-detail title,
		' the same name used by the local start and report name.
		If MMUseReportServer(ReportClass.Reports, "Anesthesia Concurrency Audit Library With Payer Detail") Then Exit Sub
        If Not MMStartReport("Anesthesia Concurrency Audit Library With Payer Detail") Then Exit Sub

        InitPass(rpt)

        With rpt
            ' The payer-detail builder method is the only call that sets this listing apart from
            ' MMRptAnesConAudit inside the rpt block.
            .MMRptAnesConAuditPayer()
            .TransSQL(TransSQL)
            .TempTables(TempTables)
            .ReportColumns(ReportColumns)
            .ReportFilterSQLType(FilterSQLType)
            TransType = .TransType
        End With

        With RptProps
            .DrillType = ReportDrillTypes.DocFields
            ' Both name properties carry the payer-detail title, matching the strings passed to
            ' the two start checks above.
            .ReportName = "Anesthesia Concurrency Audit Library With Payer Detail"
            .ReportOrigName = "Anesthesia Concurrency Audit Library With Payer Detail"
            .ReportType = ReportTypes.FileMaintenance
            .ReportPreFilter = True
        End With

        InitPass(rdxRpt)

        With rdxRpt
            .MDIParent = GetParentForm()
            .Trans = TransType
            .ReportProperties = RptProps
            .SetReportTempTable(TempTables)
            .ReportSQL(TransSQL)
            .ReportColumns(ReportColumns)
            .ReportFilterSQLType(FilterSQLType)

            .SetReportHeader(6, gcODBC.GetPracticePref(PreferenceKeyID.Client_Name))
            .SetReportHeader(1, "File Maintenance Library")
            ' Header 2 reuses the text from MMRptAnesConAudit, so the payer-detail wording appears
            ' in the report name but not in this header.
            .SetReportHeader(2, "Anesthesia Concurrency Audit Libraries")

            .SetReportFooter(1, "Confidential")
            .Go()
        End With

        SetMousePointer("UNSET")
        rdxRpt = Nothing
        RptProps = Nothing
        TransType = Nothing
        rpt = Nothing
        TransSQL = Nothing
        TempTables = Nothing
        ReportColumns = Nothing

    End Sub
    ''' <summary>
    ''' Runs the payer-detail Non-Coordinated SIM listing. It differs from the other Subs by also
    ''' passing filter fields from the builder to the viewer and by using the CCOW2 drill type.
    ''' </summary>
    Public Sub MMRptNCSIMPayer()

        Dim rpt As MITAREXFileMaintRpts
        Dim ReportColumns() As MITAREXReportColumns
        Dim TempTables() As BelraVo
        Dim TransSQL() As MITAREXTransTSType
        Dim rdxRpt As SydeNia
        Dim RptProps As MITAREXRptProperties
        Dim TransType As MITAREXTransType
        ' ReportFilterFields is declared only in this Sub. It starts as Nothing and follows the
        ' same path from rpt to rdxRpt as the other arrays.
        Dim ReportFilterFields() As MITAREXRptFilterFields
        Dim FilterSQLType() As Byte

        rpt = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        TransSQL = Nothing
        TempTables = Nothing
        ReportColumns = Nothing
        ReportFilterFields = Nothing

        rdxRpt = New SydeNia(gcMisc, _
            gcODBC, _
            gcODBCRS, _
            gcPlayBook, _
            gcEventSettings, _
            gcSecurity, _
            gcTransMisc)

        TransType = New MITAREXTransType
        RptProps = New MITAREXRptProperties

        FilterSQLType = Nothing

        If MMUseReportServer(ReportClass.Reports, "Non-Coordinated SIM Libraries With Payer Detail") Then Exit Sub
        If Not MMStartReport("Non-Coordinated SIM Libraries With Payer Detail") Then Exit Sub

        InitPass(rpt)

        With rpt
            .MMRptNCSIMPayer()
            .TransSQL(TransSQL)
            .TempTables(TempTables)
            .ReportColumns(ReportColumns)
            ' The filter fields are read from rpt after the builder call, together with the SQL,
            ' temp tables and columns.
            .ReportFilterFields(ReportFilterFields)
            .ReportFilterSQLType(FilterSQLType)
            TransType = .TransType
        End With

        With RptProps
            .ReportPreFilter = True
            ' CCOW2 is used only here. Every other Sub in this module sets DocFields.
            .DrillType = ReportDrillTypes.CCOW2
            .ReportName = "Non-Coordinated SIM Libraries With Payer Detail"
            .ReportOrigName = "Non-Coordinated SIM Libraries With Payer Detail"
            .ReportType = ReportTypes.FileMaintenance
        End With

        InitPass(rdxRpt)
        With rdxRpt
            .MDIParent = GetParentForm()
            .Trans = TransType
            .ReportProperties = RptProps
            .SetReportTempTable(TempTables)
            .ReportSQL(TransSQL)
            .ReportFilterSQLType(FilterSQLType)
            .ReportColumns(ReportColumns)
            ' The filter fields are passed to the viewer after the columns. The other Subs never
            ' call ReportFilterFields on either object.
            .ReportFilterFields(ReportFilterFields)

            .SetReportHeader(6, gcODBC.GetPracticePref(PreferenceKeyID.Client_Name))
            ' Only header 1 is set here, with the full report name. Slot 2 gets no separate
            ' section header in this listing.
            .SetReportHeader(1, "Non-Coordinated SIM Libraries With Payer Detail")
            .SetReportFooter(1, "Confidential")
            .Go()
        End With

        SetMousePointer("UNSET")
        rdxRpt = Nothing
        RptProps = Nothing
        TransType = Nothing
        rpt = Nothing
        ReportColumns = Nothing
        TransSQL = Nothing
        TempTables = Nothing
        ' This Sub also clears FilterSQLType and ReportFilterFields, which the other Subs leave
        ' holding their values when they end.
        FilterSQLType = Nothing
        ReportFilterFields = Nothing

    End Sub

End Module
