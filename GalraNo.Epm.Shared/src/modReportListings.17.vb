' Builds and shows master-file listing reports, one public Sub per report, each following the same
' sequence. Each Sub creates a SQL report builder and a report designer from the shared global
' components. MMUseReportServer may take over the request, and MMStartReport may stop it;
' otherwise the builder is initialised with InitPass and its same-named method runs. The column
' array and TransType are then read back from the builder and handed, with a properties object,
' headers and a footer, to the designer, whose Go call produces the report. Within each Sub the
' report title string is repeated for the server check, start check, report name and second
' header, so those copies must stay identical.
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.[Shared].ReportDesigner
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.MainApplication.Common

Partial Public Module modReportListings
    ''' <summary>
    ''' Format Master listing: the builder's MMRptFormat step supplies the data and columns, and the
    ''' designer gets DrillType 68 and ReportType 10 before Go runs.
    ''' </summary>
    Public Sub MMRptFormat()
        Dim oSQLRpt As GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts
        Dim aRptCols() As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
        Dim oEPMRpt As GalraNo.[Shared].ReportDesigner.SydeNia
        Dim oRptProps As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties
        Dim oTransType As GalraNo.Epm.Components.Odbc.MITAREXTransType

        ' Both objects are constructed before either early exit below, so they are created even
        ' when the report is handed off or refused.
        oSQLRpt = New GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        ' The column array starts as Nothing. It is passed first to the builder's ReportColumns
        ' and then, as the same variable, to the designer's ReportColumns.
        aRptCols = Nothing
        oEPMRpt = New GalraNo.[Shared].ReportDesigner.SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        oTransType = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        oRptProps = New GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties

        ' If MMUseReportServer returns True, the request is handled there and this Sub ends
        ' without touching the builder or designer. The 10 passed here matches the ReportType
        ' assigned further down.
        If MMUseReportServer(10, "Format Master") Then Exit Sub

        ' A False result from MMStartReport stops the report before any SQL work. The title passed
        ' must equal the one used in the server check above.
        If Not MMStartReport("Format Master") Then Exit Sub

        ' InitPass runs on the builder before any of its report members are called.
        InitPass(oSQLRpt)

        ' Order matters here: MMRptFormat runs first, and only afterwards are the columns and
        ' TransType read, so both come from the report the builder has just set up.
        With oSQLRpt
            Call .MMRptFormat()
            Call .ReportColumns(aRptCols)
            ' TransType read from the builder replaces the instance created at the top, and this
            ' is the value the designer's Trans property receives.
            oTransType = .TransType
        End With

        ' ReportName and ReportOrigName carry the same title. DrillType 68 belongs to this report
        ' alone, while ReportType 10 is shared by every Sub in this module.
        With oRptProps
            .DrillType = 68
            .ReportName = "Format Master"
            .ReportOrigName = "Format Master"
            .ReportType = 10
        End With
        ' The designer is initialised only after the builder has produced its columns and
        ' TransType, which are assigned to it next.
        InitPass(oEPMRpt)
        With oEPMRpt
            .MDIParent = GetParentForm()
            .Trans = oTransType
            .ReportProperties = oRptProps
            .ReportColumns(aRptCols)
            ' Header slot 6 holds the site practice name, read through gcODBC.GetPracticePref and
            ' converted with CStr. Slots 1 and 2 hold the fixed "Master File" line and this
            ' report's title, and footer slot 1 is "Confidential".
            .SetReportHeader(6, CStr(gcODBC.GetPracticePref(PreferenceKeyID.kSitePracticeName, False)), 1, Nothing)
            .SetReportHeader(1, "Master File", 1, Nothing)
            .SetReportHeader(2, "Format Master", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            ' Go is called last, after the parent form, Trans, properties, columns, headers and
            ' footer are all set on the designer.
            .Go()
        End With
        ' The pointer is reset only on the path that reaches Go; both early Exit Sub lines return
        ' before this point.
        SetMousePointer("UNSET")

        ' Setting the locals to Nothing drops the references this Sub holds; it calls no cleanup
        ' method on the objects.
        oEPMRpt = Nothing
        oRptProps = Nothing
        oTransType = Nothing
        oSQLRpt = Nothing
        aRptCols = Nothing
    End Sub

    ''' <summary>
    ''' Modifier Master listing: the same sequence as MMRptFormat, but it runs the builder's
    ''' MMRptModifier and sets DrillType 69.
    ''' </summary>
    Public Sub MMRptModifier()
        Dim oSQLRpt As GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts
        Dim aRptCols() As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
        Dim oEPMRpt As GalraNo.[Shared].ReportDesigner.SydeNia
        Dim oRptProps As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties
        Dim oTransType As GalraNo.Epm.Components.Odbc.MITAREXTransType

        oSQLRpt = New GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        aRptCols = Nothing
        oEPMRpt = New GalraNo.[Shared].ReportDesigner.SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        oTransType = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        oRptProps = New GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties

        ' "Modifier Master" appears five times in this Sub: server check, start check, ReportName,
        ' ReportOrigName and header slot 2. A rename has to change all five.
        If MMUseReportServer(10, "Modifier Master") Then Exit Sub

        If Not MMStartReport("Modifier Master") Then Exit Sub

        InitPass(oSQLRpt)

        With oSQLRpt
            Call .MMRptModifier()
            Call .ReportColumns(aRptCols)
            oTransType = .TransType
        End With

        With oRptProps
            ' Apart from the title, DrillType is the only property that differs between listings.
            ' The eight Subs use 68, 69, 73, 74, 75, 76, 70 and 72, one distinct value each.
            .DrillType = 69
            .ReportName = "Modifier Master"
            .ReportOrigName = "Modifier Master"
            .ReportType = 10
        End With
        InitPass(oEPMRpt)
        With oEPMRpt
            .MDIParent = GetParentForm()
            .Trans = oTransType
            .ReportProperties = oRptProps
            .ReportColumns(aRptCols)
            .SetReportHeader(6, CStr(gcODBC.GetPracticePref(PreferenceKeyID.kSitePracticeName, False)), 1, Nothing)
            .SetReportHeader(1, "Master File", 1, Nothing)
            .SetReportHeader(2, "Modifier Master", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With
        SetMousePointer("UNSET")

        oEPMRpt = Nothing
        oRptProps = Nothing
        oTransType = Nothing
        oSQLRpt = Nothing
        aRptCols = Nothing
    End Sub

    ''' <summary>
    ''' SIG Master listing: the same flow, with builder method MMRptSIG and DrillType 73.
    ''' </summary>
    Public Sub MMRptSIG()
        Dim oSQLRpt As GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts
        Dim aRptCols() As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
        Dim oEPMRpt As GalraNo.[Shared].ReportDesigner.SydeNia
        Dim oRptProps As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties
        Dim oTransType As GalraNo.Epm.Components.Odbc.MITAREXTransType

        oSQLRpt = New GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        aRptCols = Nothing
        oEPMRpt = New GalraNo.[Shared].ReportDesigner.SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        oTransType = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        oRptProps = New GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties

        If MMUseReportServer(10, "SIG Master") Then Exit Sub

        If Not MMStartReport("SIG Master") Then Exit Sub

        InitPass(oSQLRpt)

        With oSQLRpt
            Call .MMRptSIG()
            Call .ReportColumns(aRptCols)
            oTransType = .TransType
        End With

        With oRptProps
            .DrillType = 73
            .ReportName = "SIG Master"
            .ReportOrigName = "SIG Master"
            .ReportType = 10
        End With

        ' As in the other Subs, the designer is prepared only after the builder's columns and
        ' TransType are available.
        InitPass(oEPMRpt)

        With oEPMRpt
            .MDIParent = GetParentForm()
            .Trans = oTransType
            .ReportProperties = oRptProps
            .ReportColumns(aRptCols)
            .SetReportHeader(6, CStr(gcODBC.GetPracticePref(PreferenceKeyID.kSitePracticeName, False)), 1, Nothing)
            .SetReportHeader(1, "Master File", 1, Nothing)
            .SetReportHeader(2, "SIG Master", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With
        SetMousePointer("UNSET")

        oEPMRpt = Nothing
        oRptProps = Nothing
        oTransType = Nothing
        oSQLRpt = Nothing
        aRptCols = Nothing
    End Sub

    ''' <summary>
    ''' Builds either the "User Image Description Master" or the "User Note Description Master"
    ''' listing, chosen by bEMRReport. The builder method MMRptUserImageDesc and DrillType 74 are
    ''' the same in both cases. The parameter is ByRef but is never assigned here, so the caller's
    ''' variable comes back unchanged.
    ''' </summary>
    Public Sub MMRptUserImageDesc(Optional ByRef bEMRReport As Boolean = True)
        Dim oSQLRpt As GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts
        Dim aRptCols() As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
        Dim oEPMRpt As GalraNo.[Shared].ReportDesigner.SydeNia
        Dim oRptProps As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties
        Dim oTransType As GalraNo.Epm.Components.Odbc.MITAREXTransType

        oSQLRpt = New GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        aRptCols = Nothing
        oEPMRpt = New GalraNo.[Shared].ReportDesigner.SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        oTransType = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        oRptProps = New GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties

        ' The same flag picks the title at four points: server check, start check,
        ' ReportName/ReportOrigName and header slot 2. For example, MMRptUserImageDesc(False) uses
        ' "User Note Description Master" at each of them, while a call with no argument uses the
        ' Image title.
        If bEMRReport = True Then
            If MMUseReportServer(10, "User Image Description Master") Then Exit Sub
        Else
            If MMUseReportServer(10, "User Note Description Master") Then Exit Sub
        End If

        If bEMRReport = True Then
            If Not MMStartReport("User Image Description Master") Then Exit Sub
        Else
            If Not MMStartReport("User Note Description Master") Then Exit Sub
        End If

        ' Reached only when neither the server check nor the start check ended the Sub for the
        ' chosen title.
        InitPass(oSQLRpt)

        With oSQLRpt
            ' The builder call takes no argument, so the data side does not vary with bEMRReport;
            ' only the titles differ.
            Call .MMRptUserImageDesc()
            Call .ReportColumns(aRptCols)
            oTransType = .TransType
        End With

        With oRptProps
            .DrillType = 74
            If bEMRReport = True Then
                .ReportName = "User Image Description Master"
                .ReportOrigName = "User Image Description Master"
            Else
                .ReportName = "User Note Description Master"
                .ReportOrigName = "User Note Description Master"
            End If
            .ReportType = 10
        End With

        InitPass(oEPMRpt)

        With oEPMRpt
            .MDIParent = GetParentForm()
            .Trans = oTransType
            .ReportProperties = oRptProps
            .ReportColumns(aRptCols)
            .SetReportHeader(6, CStr(gcODBC.GetPracticePref(PreferenceKeyID.kSitePracticeName, False)), 1, Nothing)
            .SetReportHeader(1, "Master File", 1, Nothing)
            ' Header slot 2 follows the same bEMRReport branch as ReportName, so the printed title
            ' matches the report's name.
            If bEMRReport = True Then
                .SetReportHeader(2, "User Image Description Master", 1, Nothing)
            Else
                .SetReportHeader(2, "User Note Description Master", 1, Nothing)
            End If
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With
        SetMousePointer("UNSET")

        oEPMRpt = Nothing
        oRptProps = Nothing
        oTransType = Nothing
        oSQLRpt = Nothing
        aRptCols = Nothing
    End Sub


    ''' <summary>
    ''' View Category Master listing: the same flow, with builder method MMRptViewCategory and
    ''' DrillType 75.
    ''' </summary>
    Public Sub MMRptViewCategory()
        Dim oSQLRpt As GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts
        Dim aRptCols() As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
        Dim oEPMRpt As GalraNo.[Shared].ReportDesigner.SydeNia
        Dim oRptProps As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties
        Dim oTransType As GalraNo.Epm.Components.Odbc.MITAREXTransType

        oSQLRpt = New GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        aRptCols = Nothing
        oEPMRpt = New GalraNo.[Shared].ReportDesigner.SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        oTransType = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        oRptProps = New GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties

        If MMUseReportServer(10, "View Category Master") Then Exit Sub

        If Not MMStartReport("View Category Master") Then Exit Sub

        InitPass(oSQLRpt)

        With oSQLRpt
            ' The builder method is named after the Sub, and the same pairing holds in every Sub
            ' except MMRptUserImageDesc's two-title case.
            Call .MMRptViewCategory()
            Call .ReportColumns(aRptCols)
            oTransType = .TransType
        End With

        With oRptProps
            .DrillType = 75
            .ReportName = "View Category Master"
            .ReportOrigName = "View Category Master"
            .ReportType = 10
        End With
        InitPass(oEPMRpt)
        With oEPMRpt
            .MDIParent = GetParentForm()
            .Trans = oTransType
            .ReportProperties = oRptProps
            .ReportColumns(aRptCols)
            .SetReportHeader(6, CStr(gcODBC.GetPracticePref(PreferenceKeyID.kSitePracticeName, False)), 1, Nothing)
            .SetReportHeader(1, "Master File", 1, Nothing)
            .SetReportHeader(2, "View Category Master", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With
        SetMousePointer("UNSET")

        oEPMRpt = Nothing
        oRptProps = Nothing
        oTransType = Nothing
        oSQLRpt = Nothing
        aRptCols = Nothing
    End Sub

    ''' <summary>
    ''' RX Units Master listing: the same flow, with builder method MMRptRXUnits and DrillType 76.
    ''' </summary>
    Public Sub MMRptRXUnits()
        Dim oSQLRpt As GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts
        Dim aRptCols() As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
        Dim oEPMRpt As GalraNo.[Shared].ReportDesigner.SydeNia
        Dim oRptProps As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties
        Dim oTransType As GalraNo.Epm.Components.Odbc.MITAREXTransType

        oSQLRpt = New GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        aRptCols = Nothing
        oEPMRpt = New GalraNo.[Shared].ReportDesigner.SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        oTransType = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        oRptProps = New GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties

        ' "RX Units Master" is also the value of ReportName, ReportOrigName and header slot 2; all
        ' copies must change together.
        If MMUseReportServer(10, "RX Units Master") Then Exit Sub

        If Not MMStartReport("RX Units Master") Then Exit Sub

        InitPass(oSQLRpt)

        With oSQLRpt
            Call .MMRptRXUnits()
            Call .ReportColumns(aRptCols)
            oTransType = .TransType
        End With

        With oRptProps
            .DrillType = 76
            .ReportName = "RX Units Master"
            .ReportOrigName = "RX Units Master"
            .ReportType = 10
        End With
        InitPass(oEPMRpt)
        With oEPMRpt
            .MDIParent = GetParentForm()
            .Trans = oTransType
            .ReportProperties = oRptProps
            .ReportColumns(aRptCols)
            .SetReportHeader(6, CStr(gcODBC.GetPracticePref(PreferenceKeyID.kSitePracticeName, False)), 1, Nothing)
            .SetReportHeader(1, "Master File", 1, Nothing)
            .SetReportHeader(2, "RX Units Master", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With
        SetMousePointer("UNSET")

        oEPMRpt = Nothing
        oRptProps = Nothing
        oTransType = Nothing
        oSQLRpt = Nothing
        aRptCols = Nothing
    End Sub

    ''' <summary>
    ''' Modifier Category Master listing: the same flow, with builder method MMRptModifierCat and
    ''' DrillType 70.
    ''' </summary>
    Public Sub MMRptModifierCat()
        Dim oSQLRpt As GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts
        Dim aRptCols() As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
        Dim oEPMRpt As GalraNo.[Shared].ReportDesigner.SydeNia
        Dim oRptProps As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties
        Dim oTransType As GalraNo.Epm.Components.Odbc.MITAREXTransType

        oSQLRpt = New GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        aRptCols = Nothing
        oEPMRpt = New GalraNo.[Shared].ReportDesigner.SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        oTransType = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        oRptProps = New GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties

        If MMUseReportServer(10, "Modifier Category Master") Then Exit Sub

        If Not MMStartReport("Modifier Category Master") Then Exit Sub

        InitPass(oSQLRpt)

        With oSQLRpt
            Call .MMRptModifierCat()
            Call .ReportColumns(aRptCols)
            oTransType = .TransType
        End With

        With oRptProps
            .DrillType = 70
            .ReportName = "Modifier Category Master"
            .ReportOrigName = "Modifier Category Master"
            .ReportType = 10
        End With
        InitPass(oEPMRpt)
        With oEPMRpt
            .MDIParent = GetParentForm()
            .Trans = oTransType
            .ReportProperties = oRptProps
            ' The designer receives the column array only after the builder's ReportColumns call
            ' above has been made on the same variable.
            .ReportColumns(aRptCols)
            .SetReportHeader(6, CStr(gcODBC.GetPracticePref(PreferenceKeyID.kSitePracticeName, False)), 1, Nothing)
            .SetReportHeader(1, "Master File", 1, Nothing)
            .SetReportHeader(2, "Modifier Category Master", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With
        SetMousePointer("UNSET")

        oEPMRpt = Nothing
        oRptProps = Nothing
        oTransType = Nothing
        oSQLRpt = Nothing
        aRptCols = Nothing
    End Sub

    ''' <summary>
    ''' Modifier Service Master listing: the same flow, with builder method MMRptModifierSrv and
    ''' DrillType 72.
    ''' </summary>
    Public Sub MMRptModifierSrv()
        Dim oSQLRpt As GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts
        Dim aRptCols() As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
        Dim oEPMRpt As GalraNo.[Shared].ReportDesigner.SydeNia
        Dim oRptProps As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties
        Dim oTransType As GalraNo.Epm.Components.Odbc.MITAREXTransType

        oSQLRpt = New GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        aRptCols = Nothing
        oEPMRpt = New GalraNo.[Shared].ReportDesigner.SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        oTransType = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        oRptProps = New GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties

        If MMUseReportServer(10, "Modifier Service Master") Then Exit Sub

        If Not MMStartReport("Modifier Service Master") Then Exit Sub

        InitPass(oSQLRpt)

        With oSQLRpt
            ' MMRptModifierSrv must run before ReportColumns and TransType are read, as in every
            ' other Sub here.
            Call .MMRptModifierSrv()
            Call .ReportColumns(aRptCols)
            oTransType = .TransType
        End With

        With oRptProps
            .DrillType = 72
            .ReportName = "Modifier Service Master"
            .ReportOrigName = "Modifier Service Master"
            .ReportType = 10
        End With

        InitPass(oEPMRpt)

        With oEPMRpt
            .MDIParent = GetParentForm()
            .Trans = oTransType
            .ReportProperties = oRptProps
            .ReportColumns(aRptCols)
            .SetReportHeader(6, CStr(gcODBC.GetPracticePref(PreferenceKeyID.kSitePracticeName, False)), 1, Nothing)
            .SetReportHeader(1, "Master File", 1, Nothing)
            .SetReportHeader(2, "Modifier Service Master", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With
        ' As elsewhere, this reset and the clearing below are skipped when either early exit
        ' fires.
        SetMousePointer("UNSET")

        oEPMRpt = Nothing
        oRptProps = Nothing
        oTransType = Nothing
        oSQLRpt = Nothing
        aRptCols = Nothing
    End Sub

End Module
