' Runs master-file listing reports for the desktop application, one public sub per report, with
' every sub following the same fixed sequence. Each sub first asks MMUseReportServer whether to
' route the report elsewhere and MMStartReport whether to proceed. It then has a
' MITAREXFileMaintRpts object prepare the report and hand back its columns and transaction type,
' and in some subs also its SQL, temp tables and filter types. Those results, plus a
' MITAREXRptProperties object, are passed into a SydeNia designer, which gets headers and a footer
' and is then started with Go. The prepare call must come before the results are read, and every
' designer setting must come before Go.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.MainApplication.Common
Imports GalraNo.[Shared].ReportDesigner

Partial Public Module modReportListings

    ''' <summary>
    ''' Builds and shows the Diagnosis Status Master listing; it takes no parameters and forwards
    ''' only columns and transaction type, with no SQL or temp-table arrays.
    ''' </summary>
    Public Sub MMRptDiagStatusMst()
        ' Built from the module's shared global objects; the designer below receives the same
        ' globals plus gcODBCRS and gcTransMisc.
        Dim mcEPM As MITAREXFileMaintRpts = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim vntReportColumns As MITAREXReportColumns() = Nothing
        ' The licence argument is an explicit Nothing, cast so the constructor overload resolves.
        Dim mcReportDesign As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim mcTransType As MITAREXTransType = New MITAREXTransType
        Dim mcReportProperties As MITAREXRptProperties = New MITAREXRptProperties

        ' The same report type value, 10, is given here and later assigned to
        ' ReportProperties.ReportType; the name string also matches ReportName, so these must be
        ' changed together.
        If MMUseReportServer(10, "Diagnosis Status Master") Then Exit Sub
        ' A False result ends the sub before any report object is initialised or any query is
        ' prepared.
        If Not MMStartReport("Diagnosis Status Master") Then Exit Sub

        ' InitPass is applied to the file-maintenance object before its report method runs, and to
        ' the designer at its own step before any designer property is set.
        InitPass(mcEPM)

        ' Assign a value to each report property.
        With mcEPM
            ' This prepare call must run first, because the ReportColumns and TransType reads that
            ' follow return what it set up.
            Call .MMRptDiagStatusMst()
            Call .ReportColumns(vntReportColumns)
            ' Replaces the empty MITAREXTransType created in the declarations with the one
            ' produced by the prepare call.
            mcTransType = .TransType
        End With

        With mcReportProperties
            ' Each non-medication sub sets its own drill type (56 here, 108 and 59 below); the
            ' three medication-defaults subs and the interface sub leave it unset.
            .DrillType = 56
            .ReportName = "Diagnosis Status Master"
            .ReportOrigName = "Diagnosis Status Master"
            .ReportType = 10
        End With

        InitPass(mcReportDesign)

        With mcReportDesign
            .MDIParent = GetParentForm()
            .Trans = mcTransType
            .ReportProperties = mcReportProperties
            ' Passes the column array read from mcEPM; it must be given before Go.
            .ReportColumns(vntReportColumns)
            ' Header slot 6 takes the practice name read from preferences at run time; slots 1 and
            ' 2 take a fixed "Master File" caption and the report title.
            Call .SetReportHeader(6, gcODBC.GetPracticePref(gciPracticeName, False), 1, vbNullString)
            Call .SetReportHeader(1, "Master File", 1, vbNullString)
            Call .SetReportHeader(2, "Diagnosis Status Master", 1, vbNullString)
            Call .SetReportFooter(1, "Confidential", 0)
            ' Go runs only after the transaction type, properties, columns, headers and footer
            ' have all been assigned.
            Call .Go()
        End With

Exit_Renamed:
        ' Reached once Go returns; the two early Exit Sub lines leave before this point.
        SetMousePointer("UNSET")

        ' Clears every local reference, including the column array, after the report has been
        ' started.
        mcReportDesign = Nothing
        mcReportProperties = Nothing
        mcTransType = Nothing
        mcEPM = Nothing
        vntReportColumns = Nothing
    End Sub

    ''' <summary>
    ''' Same sequence for Problem Clinical Status Master; the prepare method on mcEPM is spelled
    ''' MMRptPrblmClinicalStatusMst, not the outer sub's name.
    ''' </summary>
    Public Sub MMRptProblemClinicalStatusMst()
        Dim mcEPM As MITAREXFileMaintRpts = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim vntReportColumns As MITAREXReportColumns() = Nothing
        Dim mcReportDesign As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim mcTransType As MITAREXTransType = New MITAREXTransType
        Dim mcReportProperties As MITAREXRptProperties = New MITAREXRptProperties

        ' Report type 10 and the title string must match the ReportType and ReportName set below.
        If MMUseReportServer(10, "Problem Clinical Status Master") Then Exit Sub
        If Not MMStartReport("Problem Clinical Status Master") Then Exit Sub

        InitPass(mcEPM)

        ' Assign a value to each report property.
        With mcEPM
            ' Method name differs from this sub's name; renaming either side needs the other call
            ' checked.
            Call .MMRptPrblmClinicalStatusMst()
            Call .ReportColumns(vntReportColumns)
            mcTransType = .TransType
        End With

        With mcReportProperties
            ' Drill type 108 is specific to this listing.
            .DrillType = 108
            .ReportName = "Problem Clinical Status Master"
            .ReportOrigName = "Problem Clinical Status Master"
            .ReportType = 10
        End With

        InitPass(mcReportDesign)

        With mcReportDesign
            .MDIParent = GetParentForm()
            .Trans = mcTransType
            .ReportProperties = mcReportProperties
            .ReportColumns(vntReportColumns)
            Call .SetReportHeader(6, gcODBC.GetPracticePref(gciPracticeName, False), 1, vbNullString)
            Call .SetReportHeader(1, "Master File", 1, vbNullString)
            ' Title header repeats the literal report name, so a rename touches four strings in
            ' this sub.
            Call .SetReportHeader(2, "Problem Clinical Status Master", 1, vbNullString)
            Call .SetReportFooter(1, "Confidential", 0)
            Call .Go()
        End With

Exit_Renamed:
        SetMousePointer("UNSET")

        mcReportDesign = Nothing
        mcReportProperties = Nothing
        mcTransType = Nothing
        mcEPM = Nothing
        vntReportColumns = Nothing
    End Sub

    ''' <summary>
    ''' Lab Result Sequence listing; its gate, property and header strings omit the "Master" suffix
    ''' that the sub name carries.
    ''' </summary>
    Public Sub MMRptLabResultSequenceMst()
        Dim mcEPM As MITAREXFileMaintRpts = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim vntReportColumns As MITAREXReportColumns() = Nothing
        Dim mcReportDesign As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim mcTransType As MITAREXTransType = New MITAREXTransType
        Dim mcReportProperties As MITAREXRptProperties = New MITAREXRptProperties

        If MMUseReportServer(10, "Lab Result Sequence") Then Exit Sub
        If Not MMStartReport("Lab Result Sequence") Then Exit Sub

        InitPass(mcEPM)

        ' Assign a value to each report property.
        With mcEPM
            ' The prepare method here has no Mst suffix, unlike the outer sub.
            Call .MMRptLabResultSequence()
            Call .ReportColumns(vntReportColumns)
            mcTransType = .TransType
        End With

        With mcReportProperties
            ' Drill type 59 for this listing.
            .DrillType = 59
            .ReportName = "Lab Result Sequence"
            .ReportOrigName = "Lab Result Sequence"
            .ReportType = 10
        End With

        InitPass(mcReportDesign)

        With mcReportDesign
            .MDIParent = GetParentForm()
            .Trans = mcTransType
            .ReportProperties = mcReportProperties
            .ReportColumns(vntReportColumns)
            Call .SetReportHeader(6, gcODBC.GetPracticePref(gciPracticeName, False), 1, vbNullString)
            Call .SetReportHeader(1, "Master File", 1, vbNullString)
            Call .SetReportHeader(2, "Lab Result Sequence", 1, vbNullString)
            Call .SetReportFooter(1, "Confidential", 0)
            Call .Go()
        End With

Exit_Renamed:
        SetMousePointer("UNSET")

        mcReportDesign = Nothing
        mcReportProperties = Nothing
        mcTransType = Nothing
        mcEPM = Nothing
        vntReportColumns = Nothing
    End Sub

    ''' <summary>
    ''' Medication Defaults listing scoped by enterprise, practice and user; unlike the first three
    ''' subs it also forwards SQL, temp-table and filter-type arrays.
    ''' </summary>
    Public Sub MMRptMedicationDefaultsMst(ByVal sEnterpriseId As String, ByVal sPracticeId As String, ByVal iUserId As Integer)
        Dim mcEPM As MITAREXFileMaintRpts = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim vntReportColumns As MITAREXReportColumns() = Nothing
        Dim mcReportDesign As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim mcTransType As MITAREXTransType = New MITAREXTransType
        Dim mcReportProperties As MITAREXRptProperties = New MITAREXRptProperties
        ' These three arrays start as Nothing and receive their contents from mcEPM after the
        ' prepare call.
        Dim vntTransSQL As MITAREXTransTSType() = Nothing
        Dim vntTempTables As BelraVo() = Nothing
        Dim vntReportFilterSQLType As Byte() = Nothing

        If MMUseReportServer(10, "Medication Defaults") Then Exit Sub
        If Not MMStartReport("Medication Defaults") Then Exit Sub

        InitPass(mcEPM)

        ' Assign a value to each report property.
        With mcEPM
            ' The three scope arguments go only to the prepare call; nothing else in this sub uses
            ' them.
            Call .MMRptMedicationDefaults(sEnterpriseId, sPracticeId, iUserId)
            ' The SQL, temp-table, column and filter-type reads all depend on the prepare call
            ' above and so must stay after it.
            Call .TransSQL(vntTransSQL)
            Call .TempTables(vntTempTables)
            Call .ReportColumns(vntReportColumns)
            Call .ReportFilterSQLType(vntReportFilterSQLType)
            mcTransType = .TransType
        End With

        With mcReportProperties
            ' No DrillType is assigned in this sub, so the property keeps whatever
            ' MITAREXRptProperties starts with.
            .ReportName = "Medication Defaults"
            .ReportOrigName = "Medication Defaults"
            .ReportType = 10
        End With

        InitPass(mcReportDesign)

        With mcReportDesign
            .MDIParent = GetParentForm()
            .Trans = mcTransType
            .ReportProperties = mcReportProperties
            ' Temp tables, then SQL, then filter types, then columns are all passed to the
            ' designer before the headers and Go.
            Call .SetReportTempTable(vntTempTables)
            Call .ReportSQL(vntTransSQL)
            Call .ReportFilterSQLType(vntReportFilterSQLType)
            .ReportColumns(vntReportColumns)
            Call .SetReportHeader(6, gcODBC.GetPracticePref(gciPracticeName, False), 1, vbNullString)
            Call .SetReportHeader(1, "Master File", 1, vbNullString)
            Call .SetReportHeader(2, "Medication Defaults", 1, vbNullString)
            Call .SetReportFooter(1, "Confidential", 0)
            Call .Go()
        End With

Exit_Renamed:
        SetMousePointer("UNSET")

        mcReportDesign = Nothing
        mcReportProperties = Nothing
        mcTransType = Nothing
        mcEPM = Nothing
        ' Releases the four arrays along with the objects.
        vntTransSQL = Nothing
        vntReportColumns = Nothing
        vntTempTables = Nothing
        vntReportFilterSQLType = Nothing
    End Sub

    ''' <summary>
    ''' Medication Concept Defaults listing, with the same scope parameters and array handoff as
    ''' Medication Defaults.
    ''' </summary>
    Public Sub MMRptMedConceptDefaultsMst(ByVal sEnterpriseId As String, ByVal sPracticeId As String, ByVal iUserId As Integer)
        Dim mcEPM As MITAREXFileMaintRpts = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim vntReportColumns As MITAREXReportColumns() = Nothing
        Dim mcReportDesign As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim mcTransType As MITAREXTransType = New MITAREXTransType
        Dim mcReportProperties As MITAREXRptProperties = New MITAREXRptProperties
        Dim vntTransSQL As MITAREXTransTSType() = Nothing
        Dim vntTempTables As BelraVo() = Nothing
        Dim vntReportFilterSQLType As Byte() = Nothing
        ' One variable feeds the server check, start gate, both name properties and the title
        ' header, so the five uses cannot drift apart.
        Dim sReportName As String = "Medication Concept Defaults"

        If MMUseReportServer(10, sReportName) Then Exit Sub
        If Not MMStartReport(sReportName) Then Exit Sub

        InitPass(mcEPM)

        ' Assign a value to each report property.
        With mcEPM
            ' Enterprise, practice and user ids pass straight through to the prepare method.
            Call .MMRptMedConceptDefaults(sEnterpriseId, sPracticeId, iUserId)
            Call .TransSQL(vntTransSQL)
            Call .TempTables(vntTempTables)
            Call .ReportColumns(vntReportColumns)
            Call .ReportFilterSQLType(vntReportFilterSQLType)
            mcTransType = .TransType
        End With

        With mcReportProperties
            .ReportName = sReportName
            .ReportOrigName = sReportName
            .ReportType = 10
        End With

        InitPass(mcReportDesign)

        With mcReportDesign
            .MDIParent = GetParentForm()
            .Trans = mcTransType
            .ReportProperties = mcReportProperties
            ' The four prepared arrays are handed over in the same order as the Medication
            ' Defaults sub.
            Call .SetReportTempTable(vntTempTables)
            Call .ReportSQL(vntTransSQL)
            Call .ReportFilterSQLType(vntReportFilterSQLType)
            .ReportColumns(vntReportColumns)
            Call .SetReportHeader(6, gcODBC.GetPracticePref(gciPracticeName, False), 1, vbNullString)
            Call .SetReportHeader(1, "Master File", 1, vbNullString)
            Call .SetReportHeader(2, sReportName, 1, vbNullString)
            Call .SetReportFooter(1, "Confidential", 0)
            Call .Go()
        End With

Exit_Renamed:
        SetMousePointer("UNSET")

        mcReportDesign = Nothing
        mcReportProperties = Nothing
        mcTransType = Nothing
        mcEPM = Nothing
        vntTransSQL = Nothing
        vntReportColumns = Nothing
        vntTempTables = Nothing
        vntReportFilterSQLType = Nothing
    End Sub

    ''' <summary>
    ''' Enhanced Therapeutic Class Defaults listing; apart from the report name and the prepare
    ''' method it matches the Medication Concept Defaults sub line for line.
    ''' </summary>
    Public Sub MMRptEtcDefaultsMst(ByVal sEnterpriseId As String, ByVal sPracticeId As String, ByVal iUserId As Integer)
        Dim mcEPM As MITAREXFileMaintRpts = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim vntReportColumns As MITAREXReportColumns() = Nothing
        Dim mcReportDesign As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim mcTransType As MITAREXTransType = New MITAREXTransType
        Dim mcReportProperties As MITAREXRptProperties = New MITAREXRptProperties
        Dim vntTransSQL As MITAREXTransTSType() = Nothing
        Dim vntTempTables As BelraVo() = Nothing
        Dim vntReportFilterSQLType As Byte() = Nothing
        ' Single name variable, reused for the gate, both name properties and the title header.
        Dim sReportName As String = "Enhanced Therapeutic Class Defaults"

        If MMUseReportServer(10, sReportName) Then Exit Sub
        If Not MMStartReport(sReportName) Then Exit Sub

        InitPass(mcEPM)

        ' Assign a value to each report property.
        With mcEPM
            ' Scope arguments are forwarded unchanged to the prepare method.
            Call .MMRptEtcDefaults(sEnterpriseId, sPracticeId, iUserId)
            Call .TransSQL(vntTransSQL)
            Call .TempTables(vntTempTables)
            Call .ReportColumns(vntReportColumns)
            Call .ReportFilterSQLType(vntReportFilterSQLType)
            mcTransType = .TransType
        End With

        With mcReportProperties
            .ReportName = sReportName
            .ReportOrigName = sReportName
            .ReportType = 10
        End With

        InitPass(mcReportDesign)

        With mcReportDesign
            .MDIParent = GetParentForm()
            .Trans = mcTransType
            .ReportProperties = mcReportProperties
            ' Temp tables, SQL and filter types reach the designer before its columns and headers.
            Call .SetReportTempTable(vntTempTables)
            Call .ReportSQL(vntTransSQL)
            Call .ReportFilterSQLType(vntReportFilterSQLType)
            .ReportColumns(vntReportColumns)
            Call .SetReportHeader(6, gcODBC.GetPracticePref(gciPracticeName, False), 1, vbNullString)
            Call .SetReportHeader(1, "Master File", 1, vbNullString)
            Call .SetReportHeader(2, sReportName, 1, vbNullString)
            Call .SetReportFooter(1, "Confidential", 0)
            Call .Go()
        End With

Exit_Renamed:
        SetMousePointer("UNSET")

        mcReportDesign = Nothing
        mcReportProperties = Nothing
        mcTransType = Nothing
        mcEPM = Nothing
        vntTransSQL = Nothing
        vntReportColumns = Nothing
        vntTempTables = Nothing
        vntReportFilterSQLType = Nothing
    End Sub


    ''' <summary>
    ''' Medication by Practice Interface listing; it forwards the same four arrays as the defaults
    ''' subs but takes no scope parameters.
    ''' </summary>
    Public Sub MMRptMedicationPracticeInterfaceMst()
        Dim mcEPM As MITAREXFileMaintRpts = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim vntReportColumns As MITAREXReportColumns() = Nothing
        Dim mcReportDesign As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim mcTransType As MITAREXTransType = New MITAREXTransType
        Dim mcReportProperties As MITAREXRptProperties = New MITAREXRptProperties
        Dim vntTransSQL As MITAREXTransTSType() = Nothing
        Dim vntTempTables As BelraVo() = Nothing
        Dim vntReportFilterSQLType As Byte() = Nothing
        ' Name variable used for the gate, the properties and the title header.
        Dim sReportName As String = "Medication by Practice Interface"

        If MMUseReportServer(10, sReportName) Then Exit Sub
        If Not MMStartReport(sReportName) Then Exit Sub

        InitPass(mcEPM)

        With mcEPM
            ' The prepare method on mcEPM shares this sub's name and is called with no arguments.
            Call .MMRptMedicationPracticeInterfaceMst()
            Call .TransSQL(vntTransSQL)
            Call .TempTables(vntTempTables)
            Call .ReportColumns(vntReportColumns)
            Call .ReportFilterSQLType(vntReportFilterSQLType)
            mcTransType = .TransType
        End With

        With mcReportProperties
            .ReportName = sReportName
            .ReportOrigName = sReportName
            ' As elsewhere, no drill type is assigned for this report.
            .ReportType = 10
        End With

        InitPass(mcReportDesign)

        With mcReportDesign
            .MDIParent = GetParentForm()
            .Trans = mcTransType
            .ReportProperties = mcReportProperties
            ' Designer receives temp tables, SQL and filter types before the columns, in the same
            ' order as the other array-forwarding subs.
            Call .SetReportTempTable(vntTempTables)
            Call .ReportSQL(vntTransSQL)
            Call .ReportFilterSQLType(vntReportFilterSQLType)
            .ReportColumns(vntReportColumns)
            Call .SetReportHeader(6, gcODBC.GetPracticePref(gciPracticeName, False), 1, vbNullString)
            Call .SetReportHeader(1, "Master File", 1, vbNullString)
            Call .SetReportHeader(2, sReportName, 1, vbNullString)
            Call .SetReportFooter(1, "Confidential", 0)
            ' Starts the report after every setting above has been applied.
            Call .Go()
        End With

Exit_Renamed:
        SetMousePointer("UNSET")

        mcReportDesign = Nothing
        mcReportProperties = Nothing
        mcTransType = Nothing
        mcEPM = Nothing
        ' Releases the arrays and objects once Go has returned.
        vntTransSQL = Nothing
        vntReportColumns = Nothing
        vntTempTables = Nothing
        vntReportFilterSQLType = Nothing
    End Sub

End Module
