' Launches the file-maintenance listing reports, one Sub per report, all following the same
' pipeline. Each Sub builds a MITAREXFileMaintRpts definition object and a SydeNia viewer from the
' shared gc* globals, and asks MMUseReportServer and MMStartReport whether to go on. It calls the
' report's definition method, pulls the columns, trans type and any SQL, temp tables, filter
' fields and filter-SQL bytes into local arrays, and hands the same arrays to the viewer. It then
' sets properties and headers, calls Go, resets the mouse pointer and drops every reference.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Shared.ReportDesigner
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.MainApplication.Common


Partial Public Module modReportListings

#Region "File  Maintenance"
    ''' <summary>
    ''' Of the Master File listings, this is the only one that also passes temp tables and filter
    ''' fields and turns pre-filtering on. It passes no SQL array to the viewer.
    ''' </summary>
    Sub MMRptAllergyMst()
        Dim Rpts As MITAREXFileMaintRpts
        Dim ReportColumns() As MITAREXReportColumns
        Dim ReportFilterFields() As MITAREXRptFilterFields

        Dim ATemp() As BelraVo

        Dim Report As SydeNia
        Dim RptProps As MITAREXRptProperties

        Rpts = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Erase ReportColumns
        Report = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim GTrans As MITAREXTransType = New MITAREXTransType()
        RptProps = New MITAREXRptProperties

        Erase ATemp
        Erase ReportFilterFields

        ' All seven Subs here pass report type 10, the same value later written to
        ' RptProps.ReportType. When this call returns True the Sub exits, so the local viewer is
        ' never configured or shown.
        If MMUseReportServer(10, "Allergy") Then
            Exit Sub
        End If

        ' Both gates run before InitPass, so a refused start leaves the definition object
        ' untouched. The early exits also skip the SetMousePointer("UNSET") call at the end.
        If Not MMStartReport("Allergy") Then
            Exit Sub
        End If

        ' InitPass runs on the definition before any of its members are used, and on the viewer
        ' just before its properties are set. Every Sub keeps that order.
        InitPass(Rpts)

        With Rpts
            ' The report-specific definition method runs before any getter in every Sub. The
            ' getters then pass back what this report needs through the local arrays declared
            ' above.
            .MMRptAllergyMst()
            .ReportColumns(ReportColumns)
            ' This replaces the empty MITAREXTransType created above with the one from the
            ' definition object.
            GTrans = .TransType
            .TempTables(ATemp)
            .ReportFilterFields(ReportFilterFields)
        End With

        With RptProps
            ' Drill types in this module: 53 here, 54 for Allergy Reaction, 55 for Diagnosis
            ' Severity, 101 for both General and Locations preferences and 102 for Scheduling.
            ' AutoFlow Sequences sets none.
            .DrillType = 53
            .ReportName = "Allergy"
            .ReportOrigName = "Allergy"
            .ReportType = 10
            ' ReportPreFilter is set to True in exactly the Subs that also pass filter fields to
            ' the viewer.
            .ReportPreFilter = True
        End With

        InitPass(Report)

        With Report
            ' Parents the viewer window to the form returned by GetParentForm before the report
            ' opens.
            .MDIParent = GetParentForm()
            .Trans = GTrans
            .ReportProperties = RptProps
            ' The arrays filled by the definition getters are handed to the viewer unchanged. A
            ' getter that leaves one as Nothing passes Nothing on here.
            .SetReportTempTable(ATemp)
            .ReportFilterFields(ReportFilterFields)
            .ReportColumns(ReportColumns)
            ' Header slot 6 is filled in every Sub from practice preference key 1984, converted to
            ' a string with CStr. Option Strict Off lets the result of GetPracticePref go through
            ' CStr without an explicit cast.
            .SetReportHeader(6, CStr(gcODBC.GetPracticePref(CType(1984, PreferenceKeyID), False)), 1, Nothing)
            ' The three Master File listings share this layout: slot 1 "Master File", slot 2 the
            ' report title, and a "Confidential" footer. The other four set only slot 1 and no
            ' footer.
            .SetReportHeader(1, "Master File", 1, Nothing)
            .SetReportHeader(2, "Allergy", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            ' Go is called only after every property, array and header is in place, so it must
            ' stay last in the block.
            .Go()
        End With

        ' Runs after Go returns. It is reached only on the path that got past both start gates.
        SetMousePointer("UNSET")

        ' Releases the objects and erases the arrays so nothing from this run outlives the Sub.
        Report = Nothing
        RptProps = Nothing
        GTrans = Nothing
        Rpts = Nothing
        Erase ReportColumns
        Erase ATemp
        Erase ReportFilterFields
    End Sub
    ''' <summary>
    ''' The simplest shape in the module: only columns and the trans type come from the definition.
    ''' No temp tables, filter fields or SQL are passed, and pre-filtering is left unset.
    ''' </summary>
    Sub MMRptAllergyReactionMst()
        Dim Rpts As MITAREXFileMaintRpts
        Dim ReportColumns() As MITAREXReportColumns
        Dim Report As SydeNia
        Dim RptProps As MITAREXRptProperties

        Rpts = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Erase ReportColumns
        Report = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim GTrans As MITAREXTransType = New MITAREXTransType
        RptProps = New MITAREXRptProperties

        ' The same title string is used for the server check, the start gate, both report names
        ' and header slot 2. It is kept identical in every place.
        If MMUseReportServer(10, "Allergy Reaction") Then
            Exit Sub
        End If

        If Not MMStartReport("Allergy Reaction") Then
            Exit Sub
        End If

        InitPass(Rpts)

        With Rpts
            .MMRptAllergyReactionMst()
            .ReportColumns(ReportColumns)
            GTrans = .TransType
        End With

        With RptProps
            ' Drill type 54, unique to this listing among the Subs here.
            .DrillType = 54
            .ReportName = "Allergy Reaction"
            .ReportOrigName = "Allergy Reaction"
            .ReportType = 10
        End With

        InitPass(Report)

        With Report
            .MDIParent = GetParentForm()
            .Trans = GTrans
            .ReportProperties = RptProps
            .ReportColumns(ReportColumns)
            .SetReportHeader(6, CStr(gcODBC.GetPracticePref(CType(1984, PreferenceKeyID), False)), 1, Nothing)
            .SetReportHeader(1, "Master File", 1, Nothing)
            .SetReportHeader(2, "Allergy Reaction", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With

        SetMousePointer("UNSET")

        Report = Nothing
        RptProps = Nothing
        GTrans = Nothing
        Rpts = Nothing
        Erase ReportColumns
    End Sub

    ''' <summary>
    ''' Uses the fullest pipeline: an SQL array, temp tables, columns, filter fields and a
    ''' filter-SQL byte array. Unlike the Master File listings it sets no DrillType and no footer.
    ''' </summary>
    Sub MMRptAutoFlowSequences()
        Dim Rpts As MITAREXFileMaintRpts
        Dim TransSQL() As MITAREXTransTSType

        Dim ReportColumns() As MITAREXReportColumns
        Dim ReportFilterFields() As MITAREXRptFilterFields
        Dim ATemp() As BelraVo

        Dim Report As SydeNia
        Dim RptProps As MITAREXRptProperties
        ' A byte array that holds nothing until ReportFilterSQLType fills it from the definition.
        ' The viewer then receives the same array.
        Dim RptSpecs() As Byte

        Rpts = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Erase TransSQL
        Erase ATemp
        Erase ReportColumns
        Erase ReportFilterFields

        Report = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim GTrans As MITAREXTransType = New MITAREXTransType()
        RptProps = New MITAREXRptProperties
        ' Erasing these arrays leaves each one as Nothing before the getter calls, which is also
        ' their state after cleanup.
        Erase RptSpecs

        If MMUseReportServer(10, "AutoFlow Sequences") Then
            Exit Sub
        End If

        If Not MMStartReport("AutoFlow Sequences") Then
            Exit Sub
        End If


        InitPass(Rpts)

        With Rpts
            .MMRptAutoFlowSequences()
            .TransSQL(TransSQL)
            .TempTables(ATemp)
            .ReportColumns(ReportColumns)
            .ReportFilterFields(ReportFilterFields)
            ' The filter-SQL bytes travel from the definition to the viewer's ReportFilterSQLType
            ' through this one local array. Both calls must use the same variable.
            .ReportFilterSQLType(RptSpecs)
            GTrans = .TransType
        End With

        With RptProps
            .ReportPreFilter = True
            .ReportName = "AutoFlow Sequences"
            .ReportOrigName = "AutoFlow Sequences"
            .ReportType = 10
        End With
        InitPass(Report)
        With Report
            .MDIParent = GetParentForm()
            .Trans = GTrans
            .ReportProperties = RptProps
            .SetReportTempTable(ATemp)
            ' The SQL array from the definition's TransSQL getter goes to the viewer's ReportSQL.
            ' The getter and setter use different names for the same data.
            .ReportSQL(TransSQL)
            .ReportFilterSQLType(RptSpecs)
            .ReportColumns(ReportColumns)
            .ReportFilterFields(ReportFilterFields)
            .SetReportHeader(6, CStr(gcODBC.GetPracticePref(CType(1984, PreferenceKeyID), False)), 1, Nothing)
            ' Only header slot 1 carries the title in this layout; there is no slot 2 and no
            ' footer.
            .SetReportHeader(1, "AutoFlow Sequences", 1, Nothing)
            .Go()
        End With

        SetMousePointer("UNSET")

        Report = Nothing
        RptProps = Nothing
        GTrans = Nothing
        Rpts = Nothing
        Erase ReportColumns
        Erase TransSQL
        Erase RptSpecs
        Erase ReportFilterFields
    End Sub

    ''' <summary>
    ''' sMode is forwarded as-is to the definition method MMRptDefaultUserPrefsGen, whose name
    ''' differs from this Sub's. Its meaning is decided by that method.
    ''' </summary>
    Public Sub MMRptDefaultUserPrefsGeneral(ByRef sMode As String)

        Dim Rpts As MITAREXFileMaintRpts
        Dim TransSQL() As MITAREXTransTSType

        Dim ReportColumns() As MITAREXReportColumns
        Dim ReportFilterFields() As MITAREXRptFilterFields
        Dim ATemp() As BelraVo

        Dim Report As SydeNia
        Dim RptProps As MITAREXRptProperties
        Dim RptSpecs() As Byte

        Rpts = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Erase TransSQL
        Erase ATemp
        Erase ReportColumns
        Erase ReportFilterFields

        Report = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim GTrans As MITAREXTransType = New MITAREXTransType()
        RptProps = New MITAREXRptProperties
        Erase RptSpecs

        If MMUseReportServer(10, "Default User Preferences - General") Then
            Exit Sub
        End If

        If Not MMStartReport("Default User Preferences - General") Then
            Exit Sub
        End If

        InitPass(Rpts)

        With Rpts
            ' The only step that differs from the Locations and Scheduling Subs, apart from titles
            ' and drill type, is which definition method receives sMode.
            .MMRptDefaultUserPrefsGen(sMode)
            .TransSQL(TransSQL)
            .TempTables(ATemp)
            .ReportColumns(ReportColumns)
            .ReportFilterFields(ReportFilterFields)
            .ReportFilterSQLType(RptSpecs)
            GTrans = .TransType
        End With

        With RptProps
            .ReportPreFilter = True
            .ReportName = "Default User Preferences - General"
            .ReportOrigName = "Default User Preferences - General"
            .ReportType = 10
            ' Drill type 101 is shared with the Locations Sub. Scheduling uses 102.
            .DrillType = 101
        End With

        InitPass(Report)
        With Report
            .MDIParent = GetParentForm()
            .Trans = GTrans
            .ReportProperties = RptProps
            .SetReportTempTable(ATemp)
            .ReportSQL(TransSQL)
            .ReportFilterSQLType(RptSpecs)
            .ReportColumns(ReportColumns)
            .ReportFilterFields(ReportFilterFields)
            .SetReportHeader(6, CStr(gcODBC.GetPracticePref(CType(1984, PreferenceKeyID), False)), 1, Nothing)
            .SetReportHeader(1, "Default User Preferences - General", 1, Nothing)
            .Go()
        End With

        SetMousePointer("UNSET")

        Report = Nothing
        RptProps = Nothing
        GTrans = Nothing
        Rpts = Nothing
        Erase ReportColumns
        Erase TransSQL

        Erase RptSpecs
        Erase ReportFilterFields

    End Sub

    ''' <summary>
    ''' Identical in flow to the General preferences Sub. Only the definition method called with
    ''' sMode and the title strings change.
    ''' </summary>
    Public Sub MMRptDefaultUserPrefsLocations(ByRef sMode As String)

        Dim Rpts As MITAREXFileMaintRpts
        Dim TransSQL() As MITAREXTransTSType

        Dim ReportColumns() As MITAREXReportColumns
        Dim ReportFilterFields() As MITAREXRptFilterFields
        Dim ATemp() As BelraVo

        Dim Report As SydeNia
        Dim RptProps As MITAREXRptProperties
        Dim RptSpecs() As Byte

        Rpts = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Erase TransSQL
        Erase ATemp
        Erase ReportColumns
        Erase ReportFilterFields

        Report = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim GTrans As MITAREXTransType = New MITAREXTransType()
        RptProps = New MITAREXRptProperties
        Erase RptSpecs

        If MMUseReportServer(10, "Default User Preferences - Locations") Then
            Exit Sub
        End If

        If Not MMStartReport("Default User Preferences - Locations") Then
            Exit Sub
        End If

        InitPass(Rpts)

        With Rpts
            ' Here the definition method name matches the Sub name, unlike the General and
            ' Scheduling variants.
            .MMRptDefaultUserPrefsLocations(sMode)
            .TransSQL(TransSQL)
            .TempTables(ATemp)
            .ReportColumns(ReportColumns)
            .ReportFilterFields(ReportFilterFields)
            .ReportFilterSQLType(RptSpecs)
            GTrans = .TransType
        End With

        With RptProps
            .ReportPreFilter = True
            .ReportName = "Default User Preferences - Locations"
            .ReportOrigName = "Default User Preferences - Locations"
            .ReportType = 10
            ' Drill type 101, the same value the General preferences Sub sets.
            .DrillType = 101
        End With

        InitPass(Report)
        With Report
            .MDIParent = GetParentForm()
            .Trans = GTrans
            .ReportProperties = RptProps
            .SetReportTempTable(ATemp)
            .ReportSQL(TransSQL)
            .ReportFilterSQLType(RptSpecs)
            .ReportColumns(ReportColumns)
            .ReportFilterFields(ReportFilterFields)
            .SetReportHeader(6, CStr(gcODBC.GetPracticePref(CType(1984, PreferenceKeyID), False)), 1, Nothing)
            .SetReportHeader(1, "Default User Preferences - Locations", 1, Nothing)
            .Go()
        End With

        SetMousePointer("UNSET")

        Report = Nothing
        RptProps = Nothing
        GTrans = Nothing
        Rpts = Nothing
        Erase ReportColumns
        Erase TransSQL

        Erase RptSpecs
        Erase ReportFilterFields

    End Sub

    ''' <summary>
    ''' Same flow as the other two preference Subs, with sMode forwarded to
    ''' MMRptDefaultUserPrefsSched.
    ''' </summary>
    Public Sub MMRptDefaultUserPrefsScheduling(ByRef sMode As String)

        Dim Rpts As MITAREXFileMaintRpts
        Dim TransSQL() As MITAREXTransTSType

        Dim ReportColumns() As MITAREXReportColumns
        Dim ReportFilterFields() As MITAREXRptFilterFields
        Dim ATemp() As BelraVo

        Dim Report As SydeNia
        Dim RptProps As MITAREXRptProperties
        Dim RptSpecs() As Byte

        Rpts = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Erase TransSQL
        Erase ATemp
        Erase ReportColumns
        Erase ReportFilterFields

        Report = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim GTrans As MITAREXTransType = New MITAREXTransType()
        RptProps = New MITAREXRptProperties
        Erase RptSpecs

        If MMUseReportServer(10, "Default User Preferences - Scheduling") Then
            Exit Sub
        End If

        If Not MMStartReport("Default User Preferences - Scheduling") Then
            Exit Sub
        End If

        InitPass(Rpts)

        With Rpts
            ' The shortened definition name is called here. It must stay in step with the
            ' Scheduling title used by the gates and headers.
            .MMRptDefaultUserPrefsSched(sMode)
            .TransSQL(TransSQL)
            .TempTables(ATemp)
            .ReportColumns(ReportColumns)
            .ReportFilterFields(ReportFilterFields)
            .ReportFilterSQLType(RptSpecs)
            GTrans = .TransType
        End With

        With RptProps
            .ReportPreFilter = True
            .ReportName = "Default User Preferences - Scheduling"
            .ReportOrigName = "Default User Preferences - Scheduling"
            .ReportType = 10
            ' Drill type 102 separates this listing from the General and Locations preferences,
            ' which both use 101.
            .DrillType = 102
        End With

        InitPass(Report)
        With Report
            .MDIParent = GetParentForm()
            .Trans = GTrans
            .ReportProperties = RptProps
            .SetReportTempTable(ATemp)
            .ReportSQL(TransSQL)
            .ReportFilterSQLType(RptSpecs)
            .ReportColumns(ReportColumns)
            .ReportFilterFields(ReportFilterFields)
            .SetReportHeader(6, CStr(gcODBC.GetPracticePref(CType(1984, PreferenceKeyID), False)), 1, Nothing)
            .SetReportHeader(1, "Default User Preferences - Scheduling", 1, Nothing)
            .Go()
        End With

        SetMousePointer("UNSET")

        Report = Nothing
        RptProps = Nothing
        GTrans = Nothing
        Rpts = Nothing
        Erase ReportColumns
        Erase TransSQL
        Erase RptSpecs
        Erase ReportFilterFields

    End Sub
    ''' <summary>
    ''' Same shape as the Allergy Reaction Sub: columns and trans type only, with no temp tables,
    ''' filter fields or SQL, and the Master File header layout.
    ''' </summary>
    Sub MMRptDiagSeverityMst()
        Dim Rpts As MITAREXFileMaintRpts
        Dim ReportColumns() As MITAREXReportColumns
        Dim Report As SydeNia
        Dim RptProps As MITAREXRptProperties

        Rpts = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Erase ReportColumns
        Report = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim GTrans As MITAREXTransType = New MITAREXTransType
        RptProps = New MITAREXRptProperties

        If MMUseReportServer(10, "Diagnosis Severity Master") Then
            Exit Sub
        End If

        If Not MMStartReport("Diagnosis Severity Master") Then
            Exit Sub
        End If

        InitPass(Rpts)

        With Rpts
            .MMRptDiagSeverityMst()
            .ReportColumns(ReportColumns)
            GTrans = .TransType
        End With

        With RptProps
            ' Drill type 55, the last of the three consecutive Master File drill types (53, 54,
            ' 55).
            .DrillType = 55
            .ReportName = "Diagnosis Severity Master"
            .ReportOrigName = "Diagnosis Severity Master"
            .ReportType = 10
        End With

        InitPass(Report)

        With Report
            .MDIParent = GetParentForm()
            .Trans = GTrans
            .ReportProperties = RptProps
            .ReportColumns(ReportColumns)
            .SetReportHeader(6, CStr(gcODBC.GetPracticePref(CType(1984, PreferenceKeyID), False)), 1, Nothing)
            .SetReportHeader(1, "Master File", 1, Nothing)
            ' Slot 2 repeats the report title under the "Master File" heading in slot 1, as in the
            ' other two Master File listings.
            .SetReportHeader(2, "Diagnosis Severity Master", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With

        SetMousePointer("UNSET")

        Report = Nothing
        RptProps = Nothing
        GTrans = Nothing
        Rpts = Nothing
        ' Only the columns array was used here, so it is the only one erased.
        Erase ReportColumns
    End Sub

#End Region

End Module
