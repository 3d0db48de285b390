' Each public procedure here runs one fixed report, and all of them follow the same sequence. It
' creates a SQL builder for the report's area (general, scheduling or financial), a SydeNia report
' designer, a MITAREXTransType and a MITAREXRptProperties object. Once MMUseReportServer and
' MMStartReport let it continue, the builder runs its report method and hands out the query, temp
' tables, columns, filter fields and filter SQL type through local arrays. Those same arrays then
' go to the designer, along with the properties, headers and footer, before Go runs the report.
' Every constructor receives the shared global gc objects, and Option Strict Off is needed because
' the builder, designer and transaction type are held As Object and called late-bound.
Option Strict Off
Option Explicit On

Imports GalraNo.Shared
Imports GalraNo.Epm.MainApplication.Common

Partial Public Module modReportListings
    
    ''' <summary>
    ''' Runs the Patient Case report with key 7 through MITAREXGeneralRpts. The builder's
    ''' constructor takes the gc objects without gcODBCRS, while the designer's constructor includes
    ''' it.
    ''' </summary>
    Public Sub MMRptPatientCase(Optional ByRef sValue As String = "")
        'build and run the report
        Dim RptSvTempTables() As Object
        Dim RptSvReportFilterFields() As Object
        Dim RptSvReportColumns() As Object
        Dim RptSvTransSQL() As Object
        Dim RptSvReportFilterSQLType As Object
        Dim Report As Object
        Dim Prop As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties
        Dim RptGeneral As Object
        Dim rReportName As String
        Dim rReportKey As Short
        ' Held As Object, so its members are resolved at run time. The instance created below is
        ' replaced by the builder's TransType before the designer receives it.
        Dim TransType As Object

        ' Because the builder, designer and transaction type are late-bound, a misspelled or
        ' renamed member on them compiles and only fails when that line runs.
        RptGeneral = New GalraNo.Epm.Components.Reports.Sql.General.MITAREXGeneralRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        ' ReDim to (0) gives each array a single element at index 0. This means a real one-slot
        ' array, not Nothing, is what the builder's accessors receive.
        ReDim RptSvTransSQL(0)
        ReDim RptSvTempTables(0)
        ReDim RptSvReportColumns(0)
        ReDim RptSvReportFilterFields(0)
        Report = New GalraNo.Shared.ReportDesigner.SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        TransType = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Prop = New GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties
        ' The other procedures ReDim this to a one-element array. Here it starts as vbNullString,
        ' so the builder's ReportFilterSQLType is given a String held in an Object.
        RptSvReportFilterSQLType = vbNullString

        ' The name in rReportName is reused for the server check, the start check, ReportName,
        ' ReportOrigName and header 1, so editing it here changes all of them together.
        rReportName = "Patient Case"
        ' Key 7 is also written as the literal ReportType further down. The two values are set
        ' separately, so changing one does not change the other.
        rReportKey = 7
        
        ' When MMUseReportServer returns True, the sub exits at once. No builder method runs, and
        ' SetMousePointer("UNSET") near the end is not reached either.
        If MMUseReportServer(rReportKey, rReportName) = True Then
            Exit Sub
        End If
        ' A False result from MMStartReport also ends the sub before InitPass or any builder call.
        If Not MMStartReport(rReportName) Then Exit Sub

        ' InitPass is applied to the builder before any of its members are used. It is applied to
        ' the designer the same way, before that object's setup block.
        InitPass(RptGeneral)

        With RptGeneral
            ' This is the report-specific build call. The five accessor calls after it receive the
            ' local arrays, and those exact arrays are later passed to the designer in its setup
            ' block.
            .MMRptPatientCase()
            .TransSQL(RptSvTransSQL)
            .TempTables(RptSvTempTables)
            .ReportColumns(RptSvReportColumns)
            .ReportFilterFields(RptSvReportFilterFields)
            .ReportFilterSQLType(RptSvReportFilterSQLType)
            ' This overwrites the freshly created MITAREXTransType with the builder's own object,
            ' and that object is what the designer receives as .Trans below.
            TransType = .TransType
        End With

        With Prop
            .ReportPreFilter = True
            .DrillType = CrpMMPatientCase
            .ReportName = rReportName
            .ReportOrigName = rReportName
            ' ReportType is the literal 7 here. The other procedures use the named constants
            ' CrpMMScheduling or CrpMMFinancial instead.
            .ReportType = 7
        End With

        InitPass(Report)

        With Report
            ' The designer is parented to the form returned by GetParentForm. It then takes the
            ' builder's data in this order: temp tables, SQL, filter SQL type, columns and filter
            ' fields.
            .MDIParent = GetParentForm
            .Trans = TransType
            .ReportProperties = Prop
            .SetReportTempTable(RptSvTempTables)
            .ReportSQL(RptSvTransSQL)
            .ReportFilterSQLType(RptSvReportFilterSQLType)
            .ReportColumns(RptSvReportColumns)
            .ReportFilterFields(RptSvReportFilterFields)
            ' Header slot 6 holds the installation name, read from the practice preferences
            ' through gcODBC, and slot 1 holds the report name. Both are left-aligned with
            ' CrpHBLeft.
            .SetReportHeader(6, gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.InstallationName, False), CrpHBLeft, Nothing)
            .SetReportHeader(1, rReportName, CrpHBLeft, Nothing)
            ' The right-aligned "Confidential" footer is also used by the appointments and
            ' financial reports below, but not by the third-available report.
            .SetReportFooter(1, "Confidential", CrpFBRight)
            ' Go is the last designer call, so every property, array, header and footer is already
            ' set on the designer when it runs.
            .Go()
        End With

        ' The pointer is reset only on the path that reaches Go. The two early exits above return
        ' without making this call.
        SetMousePointer("UNSET")

        ' Drops the object references and erases the dynamic arrays. Erase on a dynamic array
        ' releases its elements and leaves the variable Nothing.
        Report = Nothing
        Prop = Nothing
        TransType = Nothing
        RptGeneral = Nothing
        Erase RptSvReportColumns
        Erase RptSvTransSQL
        Erase RptSvTempTables
        Erase RptSvReportFilterSQLType
        Erase RptSvReportFilterFields

    End Sub


    ''' <summary>
    ''' Runs the Appointments Listing report with key 4 through MITAREXSchedRpts, whose constructor
    ''' also takes gcODBCRS. The report name appears as five separate string literals, so a rename
    ''' must touch each of them.
    ''' </summary>
    Public Sub MMRptDailyApptList()
        'build and run the report
        Dim RptSvTempTables() As Object
        Dim RptSvReportFilterFields() As Object
        Dim RptSvReportColumns() As Object
        Dim RptSvTransSQL() As Object
        Dim RptSvReportFilterSQLType As Object
        Dim Report As Object
        Dim Prop As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties
        Dim RptGeneral As Object
        Dim rReportKey As Short
        Dim TransType As Object

        RptGeneral = New GalraNo.Epm.Components.Reports.Sql.Scheduling.MITAREXSchedRpts(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        ReDim RptSvTransSQL(0)
        ReDim RptSvTempTables(0)
        ReDim RptSvReportColumns(0)
        ReDim RptSvReportFilterFields(0)
        Report = New GalraNo.Shared.ReportDesigner.SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        TransType = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Prop = New GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties
        ' Unlike the vbNullString used in the Patient Case report, the filter SQL type here is a
        ' one-element Object array.
        ReDim RptSvReportFilterSQLType(0)
        rReportKey = 4

        ' Key 4 is shared with the third-available report below, so both reports go through
        ' MMUseReportServer with the same key and differ only in the name passed.
        If MMUseReportServer(rReportKey, "Appointments Listing") = True Then Exit Sub

        If Not MMStartReport("Appointments Listing") Then Exit Sub

        'fill the report SQL
        InitPass(RptGeneral)
        'UPGRADE_WARNING: Couldn't resolve default property of object RptGeneral. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        With RptGeneral
            ' Build call on the scheduling builder. As in the other procedures, the accessor calls
            ' that follow all run after it.
            .MMRptDailyApptList()
            .TransSQL(RptSvTransSQL)
            .TempTables(RptSvTempTables)
            .ReportColumns(RptSvReportColumns)
            .ReportFilterFields(RptSvReportFilterFields)
            .ReportFilterSQLType(RptSvReportFilterSQLType)
            TransType = .TransType
        End With

        'fill the report properties

        With Prop
            .ReportPreFilter = True
            .DrillType = DrDailyAppointmentsLst
            .ReportName = "Appointments Listing"
            .ReportOrigName = "Appointments Listing"
            ' The subtotal and total captions both end in a space, whereas the financial reports
            ' use "Totals for" and "TOTALS" with no trailing space.
            .SubTotalCount = True
            .SubTotalText = "Total Appointments for "
            .ReportTotalText = "Total Appointments "
            .ReportType = CrpMMScheduling
            ' Requests all records, while the three financial reports below set eLineItems.
            .ReportLevel = GalraNo.Epm.Components.Reports.Properties.ReportLevelOfDetail.eAllRecords
        End With

        'fill the runtime report properties
        InitPass(Report)

        'UPGRADE_WARNING: Couldn't resolve default property of object Report. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        With Report
            .MDIParent = GetParentForm
            .Trans = TransType
            .ReportProperties = Prop
            .SetReportTempTable(RptSvTempTables)
            .ReportSQL(RptSvTransSQL)
            .ReportFilterSQLType(RptSvReportFilterSQLType)
            .ReportColumns(RptSvReportColumns)
            .ReportFilterFields(RptSvReportFilterFields)
            .SetReportHeader(1, "Appointments Listing", CrpHBLeft, Nothing)
            ' Header 2 contains two ^1 markers and is passed to the designer exactly as written.
            ' The three financial reports use the same string for their header 2.
            .SetReportHeader(2, "From ^1 to ^1", CrpHBLeft, Nothing)
            .SetReportFooter(1, "Confidential", CrpFBRight)
            .Go()
        End With

        SetMousePointer("UNSET")

        Report = Nothing
        Prop = Nothing
        TransType = Nothing
        RptGeneral = Nothing
        Erase RptSvReportColumns
        Erase RptSvTransSQL
        Erase RptSvTempTables
        Erase RptSvReportFilterFields
        Erase RptSvReportFilterSQLType

    End Sub

    ''' <summary>
    ''' Runs the third-available report on the same scheduling builder and key 4 as Appointments
    ''' Listing, but calls MMRptThirdAvail. It declares no filter-fields array, so neither the
    ''' builder's nor the designer's ReportFilterFields is called.
    ''' </summary>
    Public Sub MMRptThirdAvailableAppt()
        'build and run the report
        Dim RptSvTempTables() As Object
        Dim RptSvReportColumns() As Object
        Dim RptSvTransSQL() As Object
        Dim RptSvReportFilterSQLType As Object
        Dim Report As Object
        Dim Prop As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties
        Dim RptGeneral As Object
        Dim rReportKey As Short
        Dim TransType As Object

        RptGeneral = New GalraNo.Epm.Components.Reports.Sql.Scheduling.MITAREXSchedRpts(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        ReDim RptSvTransSQL(0)
        ReDim RptSvTempTables(0)
        ReDim RptSvReportColumns(0)
        Report = New GalraNo.Shared.ReportDesigner.SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        TransType = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Prop = New GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties
        ' The filter SQL type starts as a one-element Object array, the same as in the
        ' Appointments Listing report.
        ReDim RptSvReportFilterSQLType(0)
        rReportKey = 4

        If MMUseReportServer(rReportKey, "First Third Available Appointment") = True Then Exit Sub
        If Not MMStartReport("First Third Available Appointment") Then Exit Sub


        'fill the report SQL
        InitPass(RptGeneral)
        'UPGRADE_WARNING: Couldn't resolve default property of object RptGeneral. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        With RptGeneral
            ' The builder method name is shorter than this procedure's name, so a search for
            ' MMRptThirdAvailableAppt will not find the builder side.
            .MMRptThirdAvail()
            .TransSQL(RptSvTransSQL)
            .TempTables(RptSvTempTables)
            .ReportColumns(RptSvReportColumns)
            .ReportFilterSQLType(RptSvReportFilterSQLType)
            TransType = .TransType
        End With

        'fill the report properties

        With Prop
            .ReportPreFilter = True
            ' Reuses the DrDailyAppointmentsLst drill type and the subtotal captions from the
            ' Appointments Listing report.
            .DrillType = DrDailyAppointmentsLst
            .ReportName = "First Third Available Appointment"
            .ReportOrigName = "First Third Available Appointment"
            .SubTotalCount = True
            .SubTotalText = "Total Appointments for "
            .ReportTotalText = "Total Appointments "
            .ReportType = CrpMMScheduling
            .ReportLevel = GalraNo.Epm.Components.Reports.Properties.ReportLevelOfDetail.eAllRecords
        End With

        'fill the runtime report properties
        InitPass(Report)

        'UPGRADE_WARNING: Couldn't resolve default property of object Report. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        With Report
            ' The designer receives the same data as in the other reports except filter fields, in
            ' the same order otherwise.
            .MDIParent = GetParentForm
            .Trans = TransType
            .ReportProperties = Prop
            .SetReportTempTable(RptSvTempTables)
            .ReportSQL(RptSvTransSQL)
            .ReportFilterSQLType(RptSvReportFilterSQLType)
            .ReportColumns(RptSvReportColumns)
            ' Only header 1 is set, with no header 2 and no footer, and Go follows directly.
            .SetReportHeader(1, "First Third Available Appointment", CrpHBLeft, Nothing)
            .Go()
        End With

        SetMousePointer("UNSET")

        Report = Nothing
        Prop = Nothing
        TransType = Nothing
        RptGeneral = Nothing
        Erase RptSvReportColumns
        Erase RptSvTransSQL
        Erase RptSvTempTables
        Erase RptSvReportFilterSQLType


    End Sub

    ''' <summary>
    ''' Runs the Adjustments report with key 5 through MITAREXFinancialRpts, whose constructor omits
    ''' gcODBCRS. Here the arrays are typed as BelraVo, MITAREXRptFilterFields, MITAREXReportColumns
    ''' and MITAREXTransTSType, and the filter SQL type is a Byte array.
    ''' </summary>
    Public Sub MMRptAdjustments()
        'build and run the report
        Dim RptSvTempTables() As GalraNo.Epm.Components.Reports.TempTables.BelraVo
        Dim RptSvReportFilterFields() As GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields
        Dim RptSvReportColumns() As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
        Dim RptSvTransSQL() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType
        ' Because the accessors on RptFinancial and Report are late-bound, a mismatch between
        ' these declared element types and what those members accept would surface only at run
        ' time.
        Dim RptSvReportFilterSQLType() As Byte
        Dim Report As Object
        Dim Prop As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties
        Dim RptFinancial As Object
        Dim rReportKey As Short
        Dim TransType As Object

        RptFinancial = New GalraNo.Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        ReDim RptSvTransSQL(0)
        ReDim RptSvTempTables(0)
        ReDim RptSvReportColumns(0)
        ReDim RptSvReportFilterFields(0)
        Report = New GalraNo.Shared.ReportDesigner.SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        TransType = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Prop = New GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties
        ' ReDim to (0) makes a one-element Byte array, matching the one-slot pattern used for the
        ' other arrays.
        ReDim RptSvReportFilterSQLType(0)
        ' Key 5 is shared by all three financial procedures in this module.
        rReportKey = 5

        If MMUseReportServer(rReportKey, "Adjustments") = True Then Exit Sub
        If Not MMStartReport("Adjustments") Then Exit Sub


        'fill the report SQL
        InitPass(RptFinancial)
        'UPGRADE_WARNING: Couldn't resolve default property of object RptFinancial. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        With RptFinancial
            ' Build call for the Adjustments report. The two primary-payer procedures call
            ' MMRptTransactionEncounterPayer on the same builder type instead.
            .MMRptAdjustments()
            .TransSQL(RptSvTransSQL)
            .TempTables(RptSvTempTables)
            .ReportColumns(RptSvReportColumns)
            .ReportFilterFields(RptSvReportFilterFields)
            .ReportFilterSQLType(RptSvReportFilterSQLType)
            TransType = .TransType
        End With

        'fill the report properties

        With Prop
            .ReportPreFilter = True
            ' DrAdjustment is also the drill type used by both primary-payer reports below.
            .DrillType = DrAdjustment
            .ReportName = "Adjustments"
            .ReportOrigName = "Adjustments"
            .SubTotalCount = True
            .SubTotalText = "Totals for"
            .ReportTotalText = "TOTALS"
            .ReportType = CrpMMFinancial
            ' eLineItems is shared by all three financial reports, while the scheduling reports
            ' use eAllRecords.
            .ReportLevel = GalraNo.Epm.Components.Reports.Properties.ReportLevelOfDetail.eLineItems
        End With

        'fill the runtime report properties
        InitPass(Report)

        'UPGRADE_WARNING: Couldn't resolve default property of object Report. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        With Report
            .MDIParent = GetParentForm
            .Trans = TransType
            .ReportProperties = Prop
            .SetReportTempTable(RptSvTempTables)
            .ReportSQL(RptSvTransSQL)
            .ReportFilterSQLType(RptSvReportFilterSQLType)
            .ReportColumns(RptSvReportColumns)
            .ReportFilterFields(RptSvReportFilterFields)
            .SetReportHeader(1, "Adjustments", CrpHBLeft, Nothing)
            .SetReportHeader(2, "From ^1 to ^1", CrpHBLeft, Nothing)
            .SetReportFooter(1, "Confidential", CrpFBRight)
            .Go()
        End With

        SetMousePointer("UNSET")

        Report = Nothing
        Prop = Nothing
        TransType = Nothing
        ' The builder variable here is RptFinancial rather than RptGeneral, so it is this name
        ' that is cleared.
        RptFinancial = Nothing
        Erase RptSvReportColumns
        Erase RptSvTransSQL
        Erase RptSvTempTables
        Erase RptSvReportFilterFields
        Erase RptSvReportFilterSQLType


    End Sub

    ''' <summary>
    ''' Runs the Adjustments - Primary Payer report. It matches the Adjustments procedure in arrays,
    ''' key 5, properties, headers and footer, and differs only in its name strings and its build
    ''' call.
    ''' </summary>
    Public Sub MMRptAdjustmentsPrimaryPayer()
        'build and run the report
        Dim RptSvTempTables() As GalraNo.Epm.Components.Reports.TempTables.BelraVo
        Dim RptSvReportFilterFields() As GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields
        Dim RptSvReportColumns() As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
        Dim RptSvTransSQL() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType
        Dim RptSvReportFilterSQLType() As Byte
        Dim Report As Object
        Dim Prop As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties
        Dim RptFinancial As Object
        Dim rReportKey As Short
        Dim TransType As Object

        RptFinancial = New GalraNo.Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        ReDim RptSvTransSQL(0)
        ReDim RptSvTempTables(0)
        ReDim RptSvReportColumns(0)
        ReDim RptSvReportFilterFields(0)
        Report = New GalraNo.Shared.ReportDesigner.SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        TransType = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Prop = New GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties
        ReDim RptSvReportFilterSQLType(0)
        rReportKey = 5

        If MMUseReportServer(rReportKey, "Adjustments - Primary Payer") = True Then Exit Sub
        If Not MMStartReport("Adjustments - Primary Payer") Then Exit Sub

        'fill the report SQL
        InitPass(RptFinancial)
        'UPGRADE_WARNING: Couldn't resolve default property of object RptFinancial. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        With RptFinancial
            ' The argument "A" is the only difference in the build step from the Refunds - Primary
            ' Payer report, which passes "R" to the same method.
            .MMRptTransactionEncounterPayer("A")
            .TransSQL(RptSvTransSQL)
            .TempTables(RptSvTempTables)
            .ReportColumns(RptSvReportColumns)
            .ReportFilterFields(RptSvReportFilterFields)
            .ReportFilterSQLType(RptSvReportFilterSQLType)
            TransType = .TransType
        End With

        'fill the report properties

        With Prop
            .ReportPreFilter = True
            .DrillType = DrAdjustment
            ' The name is repeated as literals in the server check, the start check, both name
            ' properties and header 1.
            .ReportName = "Adjustments - Primary Payer"
            .ReportOrigName = "Adjustments - Primary Payer"
            .SubTotalCount = True
            .SubTotalText = "Totals for"
            .ReportTotalText = "TOTALS"
            .ReportType = CrpMMFinancial
            .ReportLevel = GalraNo.Epm.Components.Reports.Properties.ReportLevelOfDetail.eLineItems
        End With

        'fill the runtime report properties
        InitPass(Report)

        'UPGRADE_WARNING: Couldn't resolve default property of object Report. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        With Report
            .MDIParent = GetParentForm
            .Trans = TransType
            .ReportProperties = Prop
            .SetReportTempTable(RptSvTempTables)
            .ReportSQL(RptSvTransSQL)
            .ReportFilterSQLType(RptSvReportFilterSQLType)
            .ReportColumns(RptSvReportColumns)
            .ReportFilterFields(RptSvReportFilterFields)
            .SetReportHeader(1, "Adjustments - Primary Payer", CrpHBLeft, Nothing)
            .SetReportHeader(2, "From ^1 to ^1", CrpHBLeft, Nothing)
            .SetReportFooter(1, "Confidential", CrpFBRight)
            .Go()
        End With

        SetMousePointer("UNSET")

        Report = Nothing
        Prop = Nothing
        TransType = Nothing
        RptFinancial = Nothing
        Erase RptSvReportColumns
        Erase RptSvTransSQL
        Erase RptSvTempTables
        Erase RptSvReportFilterFields
        Erase RptSvReportFilterSQLType


    End Sub

    ''' <summary>
    ''' Runs the Refunds - Primary Payer report, with the same structure, typed arrays and key 5 as
    ''' the two adjustments procedures above.
    ''' </summary>
    Public Sub MMRptRefundsPrimaryPayer()
        'build and run the report
        Dim RptSvTempTables() As GalraNo.Epm.Components.Reports.TempTables.BelraVo
        Dim RptSvReportFilterFields() As GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields
        Dim RptSvReportColumns() As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
        Dim RptSvTransSQL() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType
        Dim RptSvReportFilterSQLType() As Byte
        Dim Report As Object
        Dim Prop As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties
        Dim RptFinancial As Object
        Dim rReportKey As Short
        Dim TransType As Object

        RptFinancial = New GalraNo.Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        ReDim RptSvTransSQL(0)
        ReDim RptSvTempTables(0)
        ReDim RptSvReportColumns(0)
        ReDim RptSvReportFilterFields(0)
        Report = New GalraNo.Shared.ReportDesigner.SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        TransType = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Prop = New GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties
        ReDim RptSvReportFilterSQLType(0)
        rReportKey = 5

        If MMUseReportServer(rReportKey, "Refunds - Primary Payer") = True Then Exit Sub
        If Not MMStartReport("Refunds - Primary Payer") Then Exit Sub


        'fill the report SQL
        InitPass(RptFinancial)
        'UPGRADE_WARNING: Couldn't resolve default property of object RptFinancial. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        With RptFinancial
            ' Same builder method as the Adjustments - Primary Payer report, called here with "R"
            ' instead of "A".
            .MMRptTransactionEncounterPayer("R")
            .TransSQL(RptSvTransSQL)
            .TempTables(RptSvTempTables)
            .ReportColumns(RptSvReportColumns)
            .ReportFilterFields(RptSvReportFilterFields)
            .ReportFilterSQLType(RptSvReportFilterSQLType)
            TransType = .TransType
        End With

        'fill the report properties

        With Prop
            .ReportPreFilter = True
            ' Uses the same DrAdjustment drill type and line-item level as both adjustments
            ' reports.
            .DrillType = DrAdjustment
            .ReportName = "Refunds - Primary Payer"
            .ReportOrigName = "Refunds - Primary Payer"
            .SubTotalCount = True
            .SubTotalText = "Totals for"
            .ReportTotalText = "TOTALS"
            .ReportType = CrpMMFinancial
            .ReportLevel = GalraNo.Epm.Components.Reports.Properties.ReportLevelOfDetail.eLineItems
        End With

        'fill the runtime report properties
        InitPass(Report)

        'UPGRADE_WARNING: Couldn't resolve default property of object Report. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        With Report
            .MDIParent = GetParentForm
            .Trans = TransType
            .ReportProperties = Prop
            .SetReportTempTable(RptSvTempTables)
            .ReportSQL(RptSvTransSQL)
            .ReportFilterSQLType(RptSvReportFilterSQLType)
            .ReportColumns(RptSvReportColumns)
            .ReportFilterFields(RptSvReportFilterFields)
            ' Header 1 carries this report's name, while header 2 and the footer match the other
            ' financial reports.
            .SetReportHeader(1, "Refunds - Primary Payer", CrpHBLeft, Nothing)
            .SetReportHeader(2, "From ^1 to ^1", CrpHBLeft, Nothing)
            .SetReportFooter(1, "Confidential", CrpFBRight)
            .Go()
        End With

        SetMousePointer("UNSET")

        ' The same release sequence as the other procedures, reached only after Go has been
        ' called.
        Report = Nothing
        Prop = Nothing
        TransType = Nothing
        RptFinancial = Nothing
        Erase RptSvReportColumns
        Erase RptSvTransSQL
        Erase RptSvTempTables
        Erase RptSvReportFilterFields
        Erase RptSvReportFilterSQLType
    End Sub
End Module
