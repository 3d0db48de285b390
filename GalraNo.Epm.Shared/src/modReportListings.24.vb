' Launches master-file and library listing reports through one shared sequence. Each public sub
' first asks MMUseReportServer whether the report runs elsewhere, and leaves at once if so.
' Otherwise MMStartReport gates the run, and a definition object (MITAREXFileMaintRpts or
' MITAREXClaimRpts) builds the report. Its accessors write temp tables, columns, filter fields,
' filter SQL types and, for some reports, transaction SQL into local arrays, and the subs pass
' those same arrays to the SydeNia designer with headers, a footer and a MITAREXRptProperties
' object before Go runs it. All subs share the module-level gc* service objects, and the designer
' is only configured after the definition step has run.
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Shared.ReportDesigner
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Sql.General
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Reports.Sql.Financial
Imports GalraNo.Epm.Components.Reports.Sql.Scheduling
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.Components.Reports.Sql.Claims
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Sql.Ics
Imports GalraNo.Epm.MainApplication.Common


Partial Public Module modReportListings



#Region " Master File Reports "


    Public Sub MMRptTypeOfService()
        Dim Rpt As New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim cTempTables() As BelraVo = Nothing
        Dim cReportColumns() As MITAREXReportColumns = Nothing
        Dim cReportFilterFields() As MITAREXRptFilterFields = Nothing
        Dim Rprt As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim Trans As New MITAREXTransType
        Dim RPropt As New MITAREXRptProperties
        Dim bRptFilterSQLType() As Byte = Nothing

        ' The report-server check comes before MMStartReport, so a report handled by the server
        ' never reaches the start gate, the local build or the cleanup block below, since Exit Sub
        ' leaves directly.
        If MMUseReportServer(eMMSReportTypes.eMMFileMaint, "Type Of Service Master") Then
            Exit Sub
        End If

        ' When MMStartReport returns False nothing is built or shown, but control still falls
        ' through to the reference cleanup at the end of the sub.
        If MMStartReport("Type Of Service Master") Then
            ' InitPass runs on the definition object before its report method, so the definition
            ' step works on a prepared object.
            InitPass(Rpt)
            ' The definition method runs before the accessors below, so the arrays they fill
            ' reflect this report rather than an empty definition.
            Rpt.MMRptTypeOfService()
            ' Each accessor receives the array variable that was declared as Nothing, and the same
            ' variables are handed to the designer unchanged further down, so this order of
            ' retrieval then hand-off must be kept.
            Rpt.TempTables(cTempTables)
            Rpt.ReportColumns(cReportColumns)
            Rpt.ReportFilterFields(cReportFilterFields)
            Rpt.ReportFilterSQLType(bRptFilterSQLType)
            ' Replaces the TransType instance created at declaration with the one held by the
            ' definition object, so the designer receives the definition's transaction type.
            Trans = Rpt.TransType

            With RPropt
                'General
                .ReportPreFilter = True
                ' The drill type is set per report, so each listing is paired with its own
                ' eDrillType member.
                .DrillType = eDrillType.TypeOfService

                'Master File
                .ReportName = "Type Of Service Master"
                ' ReportName and ReportOrigName are set to the same string, which also matches the
                ' text used for the server check, the start gate and the Srvc2 header in this sub.
                .ReportOrigName = "Type Of Service Master"
                .ReportType = eMMSReportTypes.eMMFileMaint
            End With


            ' The designer is initialised with InitPass before any of its properties are assigned,
            ' mirroring the order used for the definition object.
            InitPass(Rprt)
            With Rprt
                ' The report window gets its MDI parent from GetParentForm, so it opens inside the
                ' application's main frame.
                .MDIParent = GetParentForm()
                .Trans = Trans
                .ReportProperties = RPropt

                ' These calls pass the arrays filled by the definition object's accessors, so the
                ' designer sees exactly what the definition step produced.
                .SetReportTempTable(cTempTables)
                .ReportFilterSQLType(bRptFilterSQLType)
                .ReportColumns(cReportColumns)
                .ReportFilterFields(cReportFilterFields)

                ' The first header line is the practice name, read from the PracticeNamePref
                ' preference and converted with CType to String; the other headers are fixed text
                ' at the same level 1.
                .SetReportHeader(eHeaders.ClientName, CType(gcODBC.GetPracticePref(PreferenceKeyID.PracticeNamePref, False), String), 1, Nothing)
                .SetReportHeader(eHeaders.Srvc1, "Master File", 1, Nothing)   'Master File
                .SetReportHeader(eHeaders.Srvc2, "Type Of Service Master", 1, Nothing)
                ' The footer is set at level 0 while every header uses level 1.
                .SetReportFooter(eFooters.Footer1, "Confidential", 0) 'Confidential

                ' Go is called last, after transaction type, properties, arrays, headers and
                ' footer are all in place.
                .Go()
            End With

            ' The mouse pointer is reset only inside the started branch, so it is not touched when
            ' MMStartReport declines.
            SetMousePointer("UNSET")
        End If

        ' Every local reference is cleared whether or not the report started; this block is
        ' skipped only by the earlier report-server exit.
        Rprt = Nothing
        RPropt = Nothing
        Trans = Nothing
        Rpt = Nothing
        cReportColumns = Nothing
        cTempTables = Nothing
        bRptFilterSQLType = Nothing
        cReportFilterFields = Nothing
    End Sub

#End Region

#Region " ClaimInfoV2 Reports "


    Public Sub MMRptAnesModifiers()
        Dim Rpt As New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim cTempTables() As BelraVo = Nothing
        Dim cReportColumns() As MITAREXReportColumns = Nothing
        Dim cReportFilterFields() As MITAREXRptFilterFields = Nothing
        Dim Rprt As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim Trans As New MITAREXTransType
        Dim RPropt As New MITAREXRptProperties
        Dim bRptFilterSQLType() As Byte = Nothing

        ' The server check and start gate use "Claim Modifiers Library Master", while ReportName,
        ' ReportOrigName and the Srvc2 header below use "Claim Modifiers Master"; any change to
        ' one name has to take this split into account.
        If MMUseReportServer(eMMSReportTypes.eMMFileMaint, "Claim Modifiers Library Master") Then
            Exit Sub
        End If

        If MMStartReport("Claim Modifiers Library Master") Then
            InitPass(Rpt)
            ' Uses the file-maintenance definition object, like the master-file reports, but its
            ' own definition method.
            Rpt.MMRptAnesModifiers()
            Rpt.TempTables(cTempTables)
            Rpt.ReportColumns(cReportColumns)
            Rpt.ReportFilterFields(cReportFilterFields)
            Rpt.ReportFilterSQLType(bRptFilterSQLType)
            Trans = Rpt.TransType

            With RPropt
                'General
                .ReportPreFilter = True
                ' This report drills with the ClaimInfoV2 type, while its report type stays
                ' eMMFileMaint.
                .DrillType = eDrillType.ClaimInfoV2

                'Master File
                .ReportName = "Claim Modifiers Master"
                .ReportOrigName = "Claim Modifiers Master"
                .ReportType = eMMSReportTypes.eMMFileMaint
            End With


            InitPass(Rprt)
            With Rprt
                .MDIParent = GetParentForm()
                .Trans = Trans
                .ReportProperties = RPropt

                .SetReportTempTable(cTempTables)
                .ReportFilterSQLType(bRptFilterSQLType)
                .ReportColumns(cReportColumns)
                .ReportFilterFields(cReportFilterFields)

                .SetReportHeader(eHeaders.ClientName, CType(gcODBC.GetPracticePref(PreferenceKeyID.PracticeNamePref, False), String), 1, Nothing)
                .SetReportHeader(eHeaders.Srvc1, "Master File", 1, Nothing)   'Master File
                .SetReportHeader(eHeaders.Srvc2, "Claim Modifiers Master", 1, Nothing)
                .SetReportFooter(eFooters.Footer1, "Confidential", 0) 'Confidential

                .Go()
            End With

            SetMousePointer("UNSET")
        End If

        Rprt = Nothing
        RPropt = Nothing
        Trans = Nothing
        Rpt = Nothing
        cReportColumns = Nothing
        cTempTables = Nothing
        bRptFilterSQLType = Nothing
        cReportFilterFields = Nothing
    End Sub

#End Region



    Public Sub MMRptClaimPrinting()
        Dim Rpt As New MITAREXClaimRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim cTempTables() As BelraVo = Nothing
        Dim cReportColumns() As MITAREXReportColumns = Nothing
        Dim cReportFilterFields() As MITAREXRptFilterFields = Nothing

        Dim Rprt As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim Trans As New MITAREXTransType
        Dim RPropt As New MITAREXRptProperties
        Dim bRptFilterSQLType() As Byte = Nothing

        ' From here any run-time error jumps to CatchAllError, which reports it and then routes
        ' back through the common cleanup.
        On Error GoTo CatchAllError

        ' Exit Sub here returns before CleanUpAndExit, so neither the cleanup nor ReRaiseError
        ' runs when the report server handles the report.
        If MMUseReportServer(eMMSReportTypes.eMMFileMaint, "Claim Printing") Then
            Exit Sub
        End If

        If MMStartReport("Claim Printing") Then
            InitPass(Rpt)
            ' This report is built by MITAREXClaimRpts rather than the file-maintenance object;
            ' the accessor calls that follow still use the same names and order.
            Rpt.MMRptClaimPrinting()
            Rpt.TempTables(cTempTables)
            Rpt.ReportColumns(cReportColumns)
            Rpt.ReportFilterFields(cReportFilterFields)
            Rpt.ReportFilterSQLType(bRptFilterSQLType)
            Trans = Rpt.TransType

            With RPropt
                'General
                .ReportPreFilter = True
                ' The drill type is ClaimPrinting, and the report is still filed under
                ' eMMFileMaint.
                .DrillType = eDrillType.ClaimPrinting

                'Library Listing
                .ReportName = "Claim Printing"
                .ReportOrigName = "Claim Printing"
                .ReportType = eMMSReportTypes.eMMFileMaint
            End With


            InitPass(Rprt)
            With Rprt
                .MDIParent = GetParentForm()
                .Trans = Trans
                .ReportProperties = RPropt

                .SetReportTempTable(cTempTables)
                .ReportFilterSQLType(bRptFilterSQLType)
                .ReportColumns(cReportColumns)
                .ReportFilterFields(cReportFilterFields)

                .SetReportHeader(eHeaders.ClientName, CType(gcODBC.GetPracticePref(PreferenceKeyID.PracticeNamePref, False), String), 1, Nothing)
                ' The Srvc1 header here reads "Library Listing" instead of "Master File", matching
                ' the comment in the properties block above.
                .SetReportHeader(eHeaders.Srvc1, "Library Listing", 1, Nothing)
                .SetReportHeader(eHeaders.Srvc2, "Claim Printing", 1, Nothing)
                .SetReportFooter(eFooters.Footer1, "Confidential", 0) 'Confidential

                .Go()
            End With

            SetMousePointer("UNSET")
        End If

' This label is reached both after a normal run and from the error handler, so cleanup happens on
' either path.
CleanUpAndExit:
        Rprt = Nothing
        RPropt = Nothing
        Trans = Nothing
        Rpt = Nothing
        cReportColumns = Nothing
        cTempTables = Nothing
        bRptFilterSQLType = Nothing
        cReportFilterFields = Nothing
        ' ReRaiseError is called on every pass through this label, after a successful run as well
        ' as after an error.
        gcMisc.ReRaiseError()

        ' This Exit Sub stops normal flow from falling into the error handler below.
        Exit Sub

CatchAllError:
        ' The error is passed to MMErrorMsg with the module and procedure names, and the GoTo then
        ' sends control back to the cleanup label.
        gcMisc.MMErrorMsg(Err, "modReportListings", "MMRptClaimPrinting")
        GoTo CleanUpAndExit
    End Sub

    Public Sub MMRptEmployer()
        Dim Rpt As New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim cReportColumns() As MITAREXReportColumns = Nothing
        Dim Rprt As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim Trans As New MITAREXTransType
        Dim RPropt As New MITAREXRptProperties

        If MMUseReportServer(eMMSReportTypes.eMMFileMaint, "Employer") Then
            Exit Sub
        End If

        If MMStartReport("Employer") Then
            ' Only report columns are pulled from the definition object here; no temp tables,
            ' filter fields or filter SQL types are retrieved or handed to the designer.
            Rpt.MMRptEmployer()
            Rpt.ReportColumns(cReportColumns)
            Trans = Rpt.TransType

            ' ReportPreFilter is not set in this sub, so the properties object keeps whatever
            ' value MITAREXRptProperties starts with.
            With RPropt
                'Drill
                .DrillType = eDrillType.Employer
                'Master File
                .ReportName = "Employer"
                .ReportOrigName = "Employer"
                .ReportType = eMMSReportTypes.eMMFileMaint
            End With


            InitPass(Rprt)
            With Rprt
                .MDIParent = GetParentForm()
                .Trans = Trans
                .ReportProperties = RPropt

                ' Columns are the only array given to the designer for this report.
                .ReportColumns(cReportColumns)

                .SetReportHeader(eHeaders.ClientName, CType(gcODBC.GetPracticePref(PreferenceKeyID.PracticeNamePref, False), String), 1, Nothing)
                .SetReportHeader(eHeaders.Srvc1, "Master File", 1, Nothing)   'Master File
                .SetReportHeader(eHeaders.Srvc2, "Employer", 1, Nothing)
                .SetReportFooter(eFooters.Footer1, "Confidential", 0) 'Confidential

                .Go()
            End With

            SetMousePointer("UNSET")
        End If

        Rprt = Nothing
        RPropt = Nothing
        Trans = Nothing
        Rpt = Nothing
        ' Only the variables that this sub declares are cleared.
        cReportColumns = Nothing
    End Sub

#Region "Location Reports"


    Public Sub MMRptLocation()
        Dim Rpt As New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim cTempTables() As BelraVo = Nothing
        Dim cTransSQL() As MITAREXTransTSType = Nothing
        Dim cReportColumns() As MITAREXReportColumns = Nothing
        Dim Rprt As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim Trans As New MITAREXTransType
        Dim RPropt As New MITAREXRptProperties
        Dim bRptFilterSQLType() As Byte = Nothing

        If MMUseReportServer(eMMSReportTypes.eMMFileMaint, "Location") Then
            Exit Sub
        End If

        If MMStartReport("Location") Then
            InitPass(Rpt)
            Rpt.MMRptLocation()
            ' Location also retrieves transaction SQL, which is passed to the designer through
            ' ReportSQL; no filter fields are requested.
            Rpt.TransSQL(cTransSQL)
            Rpt.TempTables(cTempTables)
            Rpt.ReportColumns(cReportColumns)
            Rpt.ReportFilterSQLType(bRptFilterSQLType)
            Trans = Rpt.TransType

            ' As in Employer, ReportPreFilter is left at its initial value.
            With RPropt
                'Drill
                .DrillType = eDrillType.Location

                'Master File
                .ReportName = "Location"
                .ReportOrigName = "Location"
                .ReportType = eMMSReportTypes.eMMFileMaint

                ' Repeats the Location drill type above, so this is the value RPropt holds
                ' when the designer receives it.
                .DrillType = eDrillType.Location
            End With


            InitPass(Rprt)
            With Rprt
                .MDIParent = GetParentForm()
                .Trans = Trans
                .ReportProperties = RPropt

                .SetReportTempTable(cTempTables)
                ' The transaction SQL array is handed over together with the temp tables and
                ' filter SQL types before the columns.
                .ReportSQL(cTransSQL)
                .ReportFilterSQLType(bRptFilterSQLType)
                .ReportColumns(cReportColumns)
                .SetReportHeader(eHeaders.ClientName, CType(gcODBC.GetPracticePref(PreferenceKeyID.PracticeNamePref, False), String), 1, Nothing)
                .SetReportHeader(eHeaders.Srvc1, "Master File", 1, Nothing)   'Master File
                .SetReportHeader(eHeaders.Srvc2, "Location", 1, Nothing)
                .SetReportFooter(eFooters.Footer1, "Confidential", 0) 'Confidential

                .Go()
            End With

            SetMousePointer("UNSET")
        End If

        Rprt = Nothing
        RPropt = Nothing
        Trans = Nothing
        Rpt = Nothing
        cTransSQL = Nothing
        cReportColumns = Nothing
        cTempTables = Nothing
        ' Every array declared by this sub is cleared here, including the transaction SQL.
        bRptFilterSQLType = Nothing
    End Sub

#End Region
    Public Sub MMRptGroup()
        Dim Rpt As New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim cTempTables() As BelraVo = Nothing
        Dim cTransSQL() As MITAREXTransTSType = Nothing
        Dim cReportColumns() As MITAREXReportColumns = Nothing
        Dim Rprt As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim Trans As New MITAREXTransType
        Dim RPropt As New MITAREXRptProperties
        Dim bRptFilterSQLType() As Byte = Nothing

        If MMUseReportServer(eMMSReportTypes.eMMFileMaint, "Group") Then
            Exit Sub
        End If

        If MMStartReport("Group") Then
            InitPass(Rpt)
            Rpt.MMRptGroup()
            ' Group follows the same shape as Location: transaction SQL, temp tables, columns and
            ' filter SQL types, without filter fields.
            Rpt.TransSQL(cTransSQL)
            Rpt.TempTables(cTempTables)
            Rpt.ReportColumns(cReportColumns)
            Rpt.ReportFilterSQLType(bRptFilterSQLType)
            Trans = Rpt.TransType

            With RPropt
                'Drill
                .DrillType = eDrillType.Group

                'Master File
                .ReportName = "Group"
                .ReportOrigName = "Group"
                .ReportType = eMMSReportTypes.eMMFileMaint
            End With


            InitPass(Rprt)
            With Rprt
                .MDIParent = GetParentForm()
                .Trans = Trans
                .ReportProperties = RPropt

                .SetReportTempTable(cTempTables)
                ' The SQL array from the definition's TransSQL accessor reaches the designer
                ' through ReportSQL.
                .ReportSQL(cTransSQL)
                .ReportFilterSQLType(bRptFilterSQLType)
                .ReportColumns(cReportColumns)
                .SetReportHeader(eHeaders.ClientName, CType(gcODBC.GetPracticePref(PreferenceKeyID.PracticeNamePref, False), String), 1, Nothing)
                .SetReportHeader(eHeaders.Srvc1, "Master File", 1, Nothing)   'Master File
                .SetReportHeader(eHeaders.Srvc2, "Group", 1, Nothing)
                .SetReportFooter(eFooters.Footer1, "Confidential", 0) 'Confidential

                .Go()
            End With

            SetMousePointer("UNSET")
        End If

        ' Only some locals are cleared here; cTransSQL, cTempTables and bRptFilterSQLType are
        ' locals, so they go out of scope at End Sub.
        Rprt = Nothing
        RPropt = Nothing
        Trans = Nothing
        Rpt = Nothing
        cReportColumns = Nothing
    End Sub

    Public Sub MMRptReportType()
        Dim Rpt As New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim cReportColumns() As MITAREXReportColumns = Nothing
        Dim Rprt As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim Trans As New MITAREXTransType
        Dim RPropt As New MITAREXRptProperties

        If MMUseReportServer(eMMSReportTypes.eMMFileMaint, "Report Type") Then
            Exit Sub
        End If

        If MMStartReport("Report Type") Then
            ' Report Type runs InitPass on the definition object and then retrieves only columns,
            ' like Employer.
            InitPass(Rpt)
            Rpt.MMRptReportType()
            Rpt.ReportColumns(cReportColumns)
            Trans = Rpt.TransType

            ' No pre-filter flag is set here, so this listing also keeps the properties object's
            ' initial ReportPreFilter value.
            With RPropt
                'Drill
                .DrillType = eDrillType.ReportType
                'Master File
                .ReportName = "Report Type"
                .ReportOrigName = "Report Type"
                .ReportType = eMMSReportTypes.eMMFileMaint
            End With


            InitPass(Rprt)
            With Rprt
                .MDIParent = GetParentForm()
                .Trans = Trans
                .ReportProperties = RPropt

                ' Only the columns array is handed to the designer; no temp tables, SQL or filter
                ' data are passed for this report.
                .ReportColumns(cReportColumns)

                .SetReportHeader(eHeaders.ClientName, CType(gcODBC.GetPracticePref(PreferenceKeyID.PracticeNamePref, False), String), 1, Nothing)
                .SetReportHeader(eHeaders.Srvc1, "Master File", 1, Nothing)   'Master File
                .SetReportHeader(eHeaders.Srvc2, "Report Type", 1, Nothing)
                .SetReportFooter(eFooters.Footer1, "Confidential", 0) 'Confidential

                .Go()
            End With

            SetMousePointer("UNSET")
        End If

        ' References are cleared on both the started and declined paths, just as in the other
        ' subs.
        Rprt = Nothing
        RPropt = Nothing
        Trans = Nothing
        Rpt = Nothing
        cReportColumns = Nothing
    End Sub


End Module
