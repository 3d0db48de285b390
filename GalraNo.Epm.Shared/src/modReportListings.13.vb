' Opens seven listing reports, each through one public sub that follows the same sequence. It
' builds a report-source object (MITAREXSchedRpts, MITAREXFinancialRpts or MITAREXFileMaintRpts)
' and a SydeNia designer. It then gives MMUseReportServer the first chance to handle the report,
' and continues only when MMStartReport agrees. The source object fills the SQL, temp-table,
' column and filter arrays and the trans type, and the sub copies them into the designer together
' with an MITAREXRptProperties block and header and footer text before calling Go. Shared state
' comes only from the module-level gc* objects, which every constructor receives.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Reports
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Shared.ReportDesigner
Imports GalraNo.Epm.Components.Reports.Sql
Imports GalraNo.Epm.Components.Reports.Sql.Scheduling
Imports GalraNo.Epm.Components.Reports.Sql.Financial
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.App
Imports GalraNo.Shared
Imports GalraNo.Epm.MainApplication
Imports GalraNo.Epm.MainApplication.Common

Partial Public Module modReportListings

    ''' <summary>
    ''' Builds the Appointment Wait List report from MITAREXSchedRpts, the only scheduling source
    ''' used in this module; it is also the only report here that sets a DrillColumn and adds no
    ''' practice-name header or footer.
    ''' </summary>
    Public Sub MMRptWaitListMstr()

        Dim rpts As MITAREXSchedRpts
        Dim sql As MITAREXTransTSType()
        Dim TempTable() As BelraVo
        Dim Columns() As MITAREXReportColumns
        Dim Filters() As MITAREXRptFilterFields
        Dim FilterSQLType As [Byte]()
        Dim ReportDesigner As SydeNia
        Dim rptProps As MITAREXRptProperties
        ' The scheduling source takes gcODBCRS and gcTransMisc in addition to the five objects the
        ' file-maintenance source takes.
        rpts = New MITAREXSchedRpts(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        sql = Nothing
        TempTable = Nothing
        Columns = Nothing
        Filters = Nothing
        ' Every sub constructs the designer with the same seven gc* objects; the CType gives the
        ' Nothing license argument a definite type, so overload resolution can tell it apart from
        ' the trailing untyped Nothing.
        ReportDesigner = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        ' This fresh instance is what gets cleared at the end when the report does not start; on
        ' the started path it is replaced by rpts.TransType before the designer sees it.
        Dim transx As New MITAREXTransType()
        rptProps = New MITAREXRptProperties()
        FilterSQLType = Nothing

        ' Both rpts and ReportDesigner already exist at this point, so when the report-server path
        ' returns True they are simply dropped, and the cleanup block below is skipped by the Exit
        ' Sub.
        If MMUseReportServer(4, "Appointment Wait List") = True Then Exit Sub
        ' When MMStartReport returns False, control falls straight to the cleanup, and neither
        ' InitPass nor SetMousePointer runs.
        If MMStartReport("Appointment Wait List") Then

            ' InitPass runs on the source before its report-specific method. The five getters
            ' follow on the same rpts instance, so whatever that method leaves on rpts is what
            ' they read.
            InitPass(rpts)
            rpts.MMRptWaitListMstr()
            ' sql and the other arrays were set to Nothing above, so they hold only what these
            ' calls put in them; the designer receives them exactly as they are after these calls.
            rpts.TransSQL(sql)
            rpts.TempTables(TempTable)
            rpts.ReportColumns(Columns)
            rpts.ReportFilterFields(Filters)
            rpts.ReportFilterSQLType(FilterSQLType)

            ' This is read after the report-specific call for the same reason as the getters, and
            ' it is the value assigned to the designer's Trans.
            transx = rpts.TransType

            ' ReportType repeats the 4 passed to MMUseReportServer above, and both name strings
            ' are the same title used for that check and for MMStartReport.
            With rptProps
                .ReportPreFilter = True
                .ReportName = "Appointment Wait List"
                .ReportOrigName = "Appointment Wait List"
                .ReportType = 4
                ' The two drill numbers are handed to the designer unchanged; no other sub in this
                ' module sets DrillColumn.
                .DrillType = 86
                .DrillColumn = 52
            End With

            ' The designer gets its InitPass only after rptProps is complete and before any
            ' property is assigned. Every sub keeps this order.
            InitPass(ReportDesigner)

            ' Go comes last, after Trans, properties, temp tables, SQL, filter SQL types, columns
            ' and filters have all been set; moving it earlier would run the designer without
            ' them.
            With ReportDesigner
                .MDIParent = GetParentForm()
                .Trans = transx
                .ReportProperties = rptProps
                .SetReportTempTable(TempTable)
                .ReportSQL(sql)
                .ReportFilterSQLType(FilterSQLType)
                .ReportColumns(Columns)
                .ReportFilterFields(Filters)
                ' Header slot 1 carries the title; this report sets no slot 6 practice-name line
                ' and no footer.
                .SetReportHeader(1, "Appointment Wait List", 1)
                .Go()
            End With

            ' The pointer reset happens only after Go returns and only on the started path.
            SetMousePointer("UNSET")

        End If

        ' These assignments release the local references. They run whether or not MMStartReport
        ' succeeded, but not after the report-server Exit Sub.
        ReportDesigner = Nothing
        rptProps = Nothing
        transx = Nothing
        rpts = Nothing
        Columns = Nothing
        sql = Nothing
        TempTable = Nothing
        FilterSQLType = Nothing

    End Sub

    ''' <summary>
    ''' Builds the unapplied-amounts report from MITAREXFinancialRpts at encounter level, with a
    ''' date-range subtitle template.
    ''' </summary>
    Public Sub MMRptUnappliedTrans()

        Dim rpts As MITAREXFinancialRpts
        Dim sql As MITAREXTransTSType()
        Dim TempTable() As BelraVo
        Dim Columns() As MITAREXReportColumns
        Dim Filters() As MITAREXRptFilterFields
        Dim FilterSQLType As [Byte]()
        Dim ReportDesigner As SydeNia
        Dim rptProps As MITAREXRptProperties
        ' The financial source takes gcTransMisc but not gcODBCRS, unlike the designer built
        ' below.
        rpts = New MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        sql = Nothing
        TempTable = Nothing
        Columns = Nothing
        ReportDesigner = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim transx As New MITAREXTransType()
        rptProps = New MITAREXRptProperties()
        Filters = Nothing
        FilterSQLType = Nothing

        ' 3 here matches the ReportType set in rptProps below.
        If MMUseReportServer(3, "Unapplied Amounts by Account, Invoice and Encounter") = True Then Exit Sub
        If MMStartReport("Unapplied Amounts by Account, Invoice and Encounter") Then

            InitPass(rpts)
            rpts.MMRptUnappliedTrans()
            rpts.TransSQL(sql)
            rpts.TempTables(TempTable)
            rpts.ReportColumns(Columns)
            rpts.ReportFilterFields(Filters)
            rpts.ReportFilterSQLType(FilterSQLType)

            transx = rpts.TransType

            With rptProps
                .ReportPreFilter = True
                .DrillType = 9
                .ReportName = "Unapplied Amounts by Account, Invoice and Encounter"
                .ReportOrigName = "Unapplied Amounts by Account, Invoice and Encounter"
                .ReportType = 3
                ' This sub is the only one in the module that sets ReportLevel, and it chooses the
                ' Encounter level of detail.
                .ReportLevel = Components.Reports.Properties.ReportLevelOfDetail.Encounter
            End With

            InitPass(ReportDesigner)

            With ReportDesigner
                .MDIParent = GetParentForm()
                .Trans = transx
                .ReportProperties = rptProps
                .SetReportTempTable(TempTable)
                .ReportSQL(sql)
                .ReportFilterSQLType(FilterSQLType)
                .ReportColumns(Columns)
                .ReportFilterFields(Filters)
                ' Slot 6 is filled with the practice-name preference read from gcODBC at the
                ' moment the report opens, so a changed preference shows on the next run. The
                ' later subs use the same call.
                .SetReportHeader(6, gcODBC.GetPracticePref(PreferenceKeyID.PracticeName, False), 1)
                .SetReportHeader(1, "Unapplied Amounts by Account, Invoice and Encounter", 1)
                ' The subtitle goes to the designer as literal text with its ^1 markers; this sub
                ' supplies no values for them.
                .SetReportHeader(2, "From ^1 to ^1", 1)
                ' Footer slot 1 prints Confidential; footers here pass 0 as the last argument
                ' where headers pass 1.
                .SetReportFooter(1, "Confidential", 0)
                .Go()
            End With

            SetMousePointer("UNSET")

        End If

        ReportDesigner = Nothing
        rptProps = Nothing
        transx = Nothing
        rpts = Nothing
        Columns = Nothing
        Filters = Nothing
        sql = Nothing
        TempTable = Nothing
        FilterSQLType = Nothing

    End Sub

    ''' <summary>
    ''' Service Item Library Listing: a file-maintenance report that shares DrillType 28 with the
    ''' other service-item library subs below.
    ''' </summary>
    Public Sub MMRptSimList()

        Dim rpts As MITAREXFileMaintRpts
        Dim sql As MITAREXTransTSType()
        Dim TempTable() As BelraVo
        Dim Columns() As MITAREXReportColumns
        Dim Filters() As MITAREXRptFilterFields
        Dim FilterSQLType As [Byte]()
        Dim ReportDesigner As SydeNia
        Dim rptProps As MITAREXRptProperties
        ' The file-maintenance source takes five gc* objects and none of gcODBCRS or gcTransMisc.
        rpts = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        sql = Nothing
        TempTable = Nothing
        Columns = Nothing
        Filters = Nothing
        ReportDesigner = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim transx As New MITAREXTransType()
        rptProps = New MITAREXRptProperties()
        FilterSQLType = Nothing

        ' 10 is the same value used as ReportType below.
        If MMUseReportServer(10, "Service Item Library Listing") = True Then Exit Sub
        If MMStartReport("Service Item Library Listing") Then

            InitPass(rpts)
            rpts.MMRptSIMList()
            rpts.TransSQL(sql)
            rpts.TempTables(TempTable)
            rpts.ReportColumns(Columns)
            rpts.ReportFilterFields(Filters)
            rpts.ReportFilterSQLType(FilterSQLType)

            transx = rpts.TransType

            With rptProps
                .ReportPreFilter = True
                .DrillType = 28
                .ReportName = "Service Item Library Listing"
                .ReportOrigName = "Service Item Library Listing"
                .ReportType = 10
            End With

            InitPass(ReportDesigner)

            With ReportDesigner
                .MDIParent = GetParentForm()
                .Trans = transx
                .ReportProperties = rptProps
                .SetReportTempTable(TempTable)
                .ReportSQL(sql)
                .ReportFilterSQLType(FilterSQLType)
                .ReportColumns(Columns)
                .ReportFilterFields(Filters)
                .SetReportHeader(6, gcODBC.GetPracticePref(PreferenceKeyID.PracticeName, False), 1)
                ' Unlike the other subs, slot 1 holds a general heading and slot 2 holds the
                ' specific report title.
                .SetReportHeader(1, "Library Listing", 1)
                .SetReportHeader(2, "Service Item Library Listing", 1)
                .SetReportFooter(1, "Confidential", 0)
                .Go()
            End With

            ' Reached only after Go returns on the started path.
            SetMousePointer("UNSET")

        End If

        ReportDesigner = Nothing
        rptProps = Nothing
        transx = Nothing
        rpts = Nothing
        sql = Nothing
        Columns = Nothing
        TempTable = Nothing
        FilterSQLType = Nothing
        Filters = Nothing

    End Sub

    ''' <summary>
    ''' Same flow and DrillType as the library listing, but the single title goes in header slot 1
    ''' and slot 2 is left unset.
    ''' </summary>
    Public Sub MMRptSIMPayer()

        Dim rpts As MITAREXFileMaintRpts
        Dim sql As MITAREXTransTSType()
        Dim TempTable() As BelraVo
        Dim Columns() As MITAREXReportColumns
        Dim Filters() As MITAREXRptFilterFields
        Dim FilterSQLType As [Byte]()
        Dim ReportDesigner As SydeNia
        Dim rptProps As MITAREXRptProperties
        rpts = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        sql = Nothing
        TempTable = Nothing
        Columns = Nothing
        Filters = Nothing
        ReportDesigner = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim transx As New MITAREXTransType()
        rptProps = New MITAREXRptProperties()
        FilterSQLType = Nothing

        ' The same title string is used for the server check, the start check, both name
        ' properties and header slot 1.
        If MMUseReportServer(10, "Service Item Libraries With Payer Detail") = True Then Exit Sub
        If MMStartReport("Service Item Libraries With Payer Detail") Then

            InitPass(rpts)
            rpts.MMRptSIMPayer()
            rpts.TransSQL(sql)
            rpts.TempTables(TempTable)
            rpts.ReportColumns(Columns)
            rpts.ReportFilterFields(Filters)
            rpts.ReportFilterSQLType(FilterSQLType)

            ' Read after rpts.MMRptSIMPayer so the designer gets the trans type from this report's
            ' setup.
            transx = rpts.TransType

            With rptProps
                .ReportPreFilter = True
                .DrillType = 28
                .ReportName = "Service Item Libraries With Payer Detail"
                .ReportOrigName = "Service Item Libraries With Payer Detail"
                .ReportType = 10
            End With

            InitPass(ReportDesigner)

            With ReportDesigner
                .MDIParent = GetParentForm()
                .Trans = transx
                .ReportProperties = rptProps
                .SetReportTempTable(TempTable)
                .ReportSQL(sql)
                .ReportFilterSQLType(FilterSQLType)
                .ReportColumns(Columns)
                .ReportFilterFields(Filters)
                .SetReportHeader(6, gcODBC.GetPracticePref(PreferenceKeyID.PracticeName, False), 1)
                .SetReportHeader(1, "Service Item Libraries With Payer Detail", 1)
                .SetReportFooter(1, "Confidential", 0)
                .Go()
            End With

            SetMousePointer("UNSET")

        End If

        ReportDesigner = Nothing
        rptProps = Nothing
        transx = Nothing
        rpts = Nothing
        Columns = Nothing
        sql = Nothing
        TempTable = Nothing
        FilterSQLType = Nothing
        Filters = Nothing

    End Sub

    ''' <summary>
    ''' Anesthesia library report from the file-maintenance source. Its setup matches the
    ''' payer-detail report apart from the titles and the source method it calls.
    ''' </summary>
    Public Sub MMRptSIMOption()
        Dim rpts As MITAREXFileMaintRpts
        Dim sql As MITAREXTransTSType()
        Dim TempTable() As BelraVo
        Dim Columns() As MITAREXReportColumns
        Dim Filters() As MITAREXRptFilterFields
        Dim FilterSQLType As [Byte]()
        Dim ReportDesigner As SydeNia
        Dim rptProps As MITAREXRptProperties
        rpts = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        sql = Nothing
        TempTable = Nothing
        Columns = Nothing
        Filters = Nothing

        ReportDesigner = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim transx As New MITAREXTransType()
        rptProps = New MITAREXRptProperties()
        FilterSQLType = Nothing

        If MMUseReportServer(10, "Anesthesia Library With SIM Opton") = True Then Exit Sub
        If MMStartReport("Anesthesia Library With SIM Option") Then

            InitPass(rpts)
            ' The designer is configured only from what this call and the getters after it leave
            ' in the arrays.
            rpts.MMRptSIMOption()
            rpts.TransSQL(sql)
            rpts.TempTables(TempTable)
            rpts.ReportColumns(Columns)
            rpts.ReportFilterFields(Filters)
            rpts.ReportFilterSQLType(FilterSQLType)

            transx = rpts.TransType

            With rptProps
                .ReportPreFilter = True
                .DrillType = 28
                .ReportName = "Anesthesia Library With SIM Option"
                .ReportOrigName = "Anesthesia Library With SIM Option"
                .ReportType = 10
            End With

            InitPass(ReportDesigner)

            With ReportDesigner
                .MDIParent = GetParentForm()
                .Trans = transx
                .ReportProperties = rptProps
                .SetReportTempTable(TempTable)
                .ReportSQL(sql)
                .ReportFilterSQLType(FilterSQLType)
                .ReportColumns(Columns)
                .ReportFilterFields(Filters)
                .SetReportHeader(6, gcODBC.GetPracticePref(PreferenceKeyID.PracticeName, False), 1)
                .SetReportHeader(1, "Anesthesia Library With SIM Option", 1)
                .SetReportFooter(1, "Confidential", 0)
                .Go()
            End With
            ' The pointer is reset only on the started path, after Go.
            SetMousePointer("UNSET")

        End If

        ReportDesigner = Nothing
        rptProps = Nothing
        transx = Nothing
        rpts = Nothing
        Columns = Nothing
        sql = Nothing
        TempTable = Nothing
        FilterSQLType = Nothing
        Filters = Nothing

    End Sub
    ''' <summary>
    ''' Service item groups for one library. sLibraryID is taken ByRef and handed straight to the
    ''' source method; this sub never changes it itself.
    ''' </summary>
    Public Sub MMRptSIMGroups(ByRef sLibraryID As String)
        Dim rpts As MITAREXFileMaintRpts
        Dim sql As MITAREXTransTSType()
        Dim TempTable() As BelraVo
        Dim Columns() As MITAREXReportColumns
        ' This sub declares no filter-field array, so no filter fields are fetched or passed on.
        Dim FilterSQLType As [Byte]()
        Dim ReportDesigner As SydeNia
        Dim rptProps As MITAREXRptProperties
        rpts = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        sql = Nothing
        TempTable = Nothing
        Columns = Nothing

        ReportDesigner = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim transx As New MITAREXTransType()
        rptProps = New MITAREXRptProperties()
        FilterSQLType = Nothing

        If MMUseReportServer(10, "Service Item Groups") = True Then Exit Sub
        If MMStartReport("Service Item Groups") Then

            InitPass(rpts)
            ' The library ID passed here is the only caller input any sub in this module forwards
            ' to a report source.
            rpts.MMRptSIMGroups(sLibraryID)
            rpts.TransSQL(sql)
            rpts.TempTables(TempTable)
            rpts.ReportColumns(Columns)
            ' ReportFilterFields is not called, so the designer gets filter SQL types but no
            ' filter-field list.
            rpts.ReportFilterSQLType(FilterSQLType)

            transx = rpts.TransType

            ' ReportPreFilter is not set here, so it keeps whatever value New MITAREXRptProperties
            ' gives it.
            With rptProps
                .DrillType = 28
                .ReportName = "Service Item Groups"
                .ReportOrigName = "Service Item Groups"
                .ReportType = 18
            End With

            InitPass(ReportDesigner)

            With ReportDesigner
                .MDIParent = GetParentForm()
                .Trans = transx
                .ReportProperties = rptProps
                .SetReportTempTable(TempTable)
                .ReportSQL(sql)
                .ReportFilterSQLType(FilterSQLType)
                ' The designer receives columns but no ReportFilterFields call, matching the
                ' missing fetch above.
                .ReportColumns(Columns)
                .SetReportHeader(6, gcODBC.GetPracticePref(PreferenceKeyID.PracticeName, False), 1)
                .SetReportHeader(1, "Service Item Groups", 1)
                .SetReportFooter(1, "Confidential", 0)
                .Go()
            End With
            SetMousePointer("UNSET")

        End If

        ' Only the variables this sub declares are cleared; there is no Filters array to release.
        ReportDesigner = Nothing
        rptProps = Nothing
        transx = Nothing
        rpts = Nothing
        Columns = Nothing
        sql = Nothing
        TempTable = Nothing
        FilterSQLType = Nothing

    End Sub

    ''' <summary>
    ''' Task Workgroups listing from the file-maintenance source, using DrillType 94 and a
    ''' practice-name header without a footer.
    ''' </summary>
    Public Sub MMRptTaskWorkgroups()

        Dim rpts As MITAREXFileMaintRpts
        Dim sql As MITAREXTransTSType()
        Dim TempTable() As BelraVo
        Dim Columns() As MITAREXReportColumns
        Dim Filters() As MITAREXRptFilterFields
        Dim FilterSQLType As [Byte]()
        Dim ReportDesigner As SydeNia
        Dim rptProps As MITAREXRptProperties
        rpts = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        sql = Nothing
        TempTable = Nothing
        Columns = Nothing
        Filters = Nothing

        ReportDesigner = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim transx As New MITAREXTransType()
        rptProps = New MITAREXRptProperties()
        FilterSQLType = Nothing

        ' 10 also becomes ReportType in rptProps below.
        If MMUseReportServer(10, "Task Workgroups") = True Then Exit Sub
        If MMStartReport("Task Workgroups") Then

            InitPass(rpts)
            rpts.MMRptTaskWorkgroups()
            rpts.TransSQL(sql)
            rpts.TempTables(TempTable)
            rpts.ReportColumns(Columns)
            rpts.ReportFilterFields(Filters)
            rpts.ReportFilterSQLType(FilterSQLType)

            transx = rpts.TransType

            With rptProps
                .ReportPreFilter = True
                .ReportName = "Task Workgroups"
                .ReportOrigName = "Task Workgroups"
                .ReportType = 10
                ' The value 94 is passed to the designer as-is and is shared with no other report
                ' in this module.
                .DrillType = 94
            End With

            InitPass(ReportDesigner)

            With ReportDesigner
                .MDIParent = GetParentForm()
                .Trans = transx
                .ReportProperties = rptProps
                .SetReportTempTable(TempTable)
                .ReportSQL(sql)
                .ReportFilterSQLType(FilterSQLType)
                .ReportColumns(Columns)
                .ReportFilterFields(Filters)
                .SetReportHeader(6, gcODBC.GetPracticePref(PreferenceKeyID.PracticeName, False), 1)
                .SetReportHeader(1, "Task Workgroups", 1)
                ' Go runs with only header slots 6 and 1 filled; unlike most of the
                ' file-maintenance reports, no Confidential footer is added.
                .Go()
            End With

            SetMousePointer("UNSET")

        End If

        ' Releases the locals after the report; the report-server Exit Sub path above never
        ' reaches this block.
        ReportDesigner = Nothing
        rptProps = Nothing
        transx = Nothing
        rpts = Nothing
        Columns = Nothing
        sql = Nothing
        FilterSQLType = Nothing
        Filters = Nothing

    End Sub

End Module
