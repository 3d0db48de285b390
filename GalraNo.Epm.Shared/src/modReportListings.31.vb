' Launches six listing reports: contract global update, practice payer and payer master secondary
' references, statements, claim requests and claims acknowledgement import. Each procedure follows
' the same sequence. A report-specific SQL builder object has its build method run, and its SQL,
' temp tables, columns, filter SQL types and sometimes filter fields are passed back into local
' arrays, along with its transaction type. A properties object is then filled with names and type
' codes, and everything is handed to a SydeNia report designer whose Go call runs last. Four
' procedures first consult MMUseReportServer, all six stop when MMStartReport returns False, and
' all but the contract report route errors through ERROR_HANDLER to an EXIT_HERE cleanup that ends
' with gcMisc.ReRaiseError.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.MainApplication.Common
Imports R = GalraNo.Epm.Components.Reports

Partial Public Module modReportListings

    '''================================================================================
    ''' Procedure:      MMRptContractGlobalUpdList
    ''' Description:    REPORTS
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' Parameters:     sTempTbl - Temp Table Name
    '''                 bFacility - True(Facility Name),False(Facility Number)
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' Returns:        Nothing
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' Throws:         None
    '''================================================================================
    Public Sub MMRptContractGlobalUpdList(ByRef sTempTbl As String, ByRef bFacility As Boolean)

        '** Object level Data
        Dim cFileMaint As New R.Sql.FileMaintenance.MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        ' These arrays start as Nothing and go first to the builder's accessor calls, then
        ' unchanged to the designer, so the designer receives whatever the builder calls leave in
        ' them.
        Dim tblReportSQL() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType = Nothing
        Dim tblTempTable() As R.TempTables.BelraVo = Nothing
        Dim tblReportColumns() As R.Columns.MITAREXReportColumns = Nothing
        ' The license argument is Nothing cast to the license type, which fixes which constructor
        ' overload is chosen; the last argument is a plain Nothing.
        Dim cReportDesigner As New GalraNo.Shared.ReportDesigner.SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        ' This new instance is replaced by the builder's TransType after the build runs, so only
        ' that value reaches the designer.
        Dim cTrans As New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim oReportProperties As New R.Properties.MITAREXRptProperties
        Dim rptFilterSQLType() As Byte = Nothing
        '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~

        If Not MMStartReport("Contract Global Update") Then Exit Sub

        ' Reached only when MMStartReport accepted the title. This procedure has no On Error
        ' handler, so an error raised from here on goes straight to the caller, and the mouse
        ' pointer reset and reference clearing below do not run.
        InitPass(cFileMaint)
        With cFileMaint
            ' The build call runs first, with the temp table name and facility flag passed through
            ' as given; the accessor calls after it hand back its SQL, temp tables, columns and
            ' filter SQL types.
            .MMRptContractGlobalUpdList(sTempTbl, bFacility)
            .TransSQL(tblReportSQL)
            .TempTables(tblTempTable)
            .ReportColumns(tblReportColumns)
            .ReportFilterSQLType(rptFilterSQLType)
            cTrans = .TransType
        End With
        With oReportProperties
            ' Name and original name repeat the title given to MMStartReport and the header.
            ' SubTotalCount is turned off only in this procedure of the module.
            .ReportName = "Contract Global Update"
            .ReportOrigName = "Contract Global Update"
            .SubTotalCount = False
            .ReportType = 31 'Contract Global Update
        End With
        ' The designer is given the transaction type and properties, then the arrays, then header
        ' and footer text; Go comes last, after every input is in place.
        InitPass(cReportDesigner)
        With cReportDesigner
            .MDIParent = GetParentForm()
            .Trans = cTrans
            .ReportProperties = oReportProperties
            .SetReportTempTable(tblTempTable)
            .ReportSQL(tblReportSQL)
            .ReportFilterSQLType(rptFilterSQLType)
            .ReportColumns(tblReportColumns)
            ' Only header row 1 is set here, while the payer reports also fill rows 6 and 2.
            .SetReportHeader(1, "Contract Global Update", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With

        ' Runs only after Go returns; a False from MMStartReport leaves by Exit Sub before this
        ' point.
        SetMousePointer("UNSET")

        ' Dropping the local references is the only cleanup here; unlike the procedures below
        ' there is no ReRaiseError call.
        cReportDesigner = Nothing
        oReportProperties = Nothing
        cTrans = Nothing
        cFileMaint = Nothing
        tblReportColumns = Nothing
        tblReportSQL = Nothing
        tblTempTable = Nothing
        rptFilterSQLType = Nothing

    End Sub

    '''================================================================================
    ''' Procedure:      MMRptPayerPracSecRefs
    ''' Description:    REPORTS
    ''' Creation Date:  09/18/03
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' Parameters:     None
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' Returns:        Nothing
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' Throws:         None
    '''================================================================================
    Public Sub MMRptPayerPracSecRefs()

        '** Object level Data
        Dim cFileMaint As New R.Sql.FileMaintenance.MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        ' Same locals as the contract report plus a filter fields array, which this and the next
        ' three reports pass both to the builder and to the designer.
        Dim tblReportSQL() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType = Nothing
        Dim tblTempTable() As R.TempTables.BelraVo = Nothing
        Dim tblReportColumns() As R.Columns.MITAREXReportColumns = Nothing
        Dim oReportFilterFields() As R.FilterFields.MITAREXRptFilterFields = Nothing
        Dim cReportDesigner As New GalraNo.Shared.ReportDesigner.SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim cTrans As New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim oReportProperties As New R.Properties.MITAREXRptProperties
        Dim rptFilterSQLType() As Byte = Nothing
        '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~

        On Error GoTo ERROR_HANDLER

        'Lookup report in list of reports converted to Crystal Reports
        If MMUseReportServer(23, "Practice Payer Sec Refs") Then Exit Sub

        ' A True from MMUseReportServer has already left by Exit Sub, bypassing EXIT_HERE and its
        ' ReRaiseError. A False from MMStartReport instead jumps to EXIT_HERE, so references are
        ' cleared and ReRaiseError still runs.
        If Not MMStartReport("Practice Payer Sec Refs") Then GoTo EXIT_HERE

        InitPass(cFileMaint)
        With cFileMaint
            ' The build method takes no arguments here; filter fields are read back in addition to
            ' what the contract report reads.
            .MMRptPayerPracSecRefs()
            .TransSQL(tblReportSQL)
            .TempTables(tblTempTable)
            .ReportColumns(tblReportColumns)
            .ReportFilterFields(oReportFilterFields)
            .ReportFilterSQLType(rptFilterSQLType)
            cTrans = .TransType
        End With
        With oReportProperties
            ' ReportPreFilter is set to True in this report and in the payer master, statements
            ' and claim requests reports, and left unset in the contract and acknowledgement
            ' reports. DrillType 11 and ReportType 7 are shared with the payer master report.
            .ReportPreFilter = True 'Prefiltered
            .DrillType = 11
            .ReportName = "Practice Payer Sec Refs"
            .ReportOrigName = "Practice Payer Sec Refs"
            .ReportType = 7
        End With
        InitPass(cReportDesigner)
        With cReportDesigner
            .MDIParent = GetParentForm()
            .Trans = cTrans
            .ReportProperties = oReportProperties
            .SetReportTempTable(tblTempTable)
            .ReportSQL(tblReportSQL)
            .ReportFilterSQLType(rptFilterSQLType)
            .ReportFilterFields(oReportFilterFields)
            .ReportColumns(tblReportColumns)
            ' Header row 6 carries the practice id preference, converted with CStr; rows 1 and 2
            ' carry the section title and report name. Rows are set by number, not by call order.
            .SetReportHeader(6, CStr(gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.ePracticeId, False)), 1, Nothing)
            .SetReportHeader(1, "Master File", 1, Nothing)
            .SetReportHeader(2, "Practice Payer Sec Refs", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With

        ' Skipped on the error path, because ERROR_HANDLER resumes at EXIT_HERE below this line.
        SetMousePointer("UNSET")

' Reached on normal completion, on a False from MMStartReport, and after ERROR_HANDLER resumes.
' ReRaiseError runs on each of these paths, after the references are dropped.
EXIT_HERE:
        cReportDesigner = Nothing
        oReportProperties = Nothing
        cTrans = Nothing
        cFileMaint = Nothing
        tblReportSQL = Nothing
        tblTempTable = Nothing
        tblReportColumns = Nothing
        rptFilterSQLType = Nothing
        oReportFilterFields = Nothing
        gcMisc.ReRaiseError()
        Exit Sub

' Any error after On Error lands here. MMErrorMsg receives the Err object with the module and
' procedure names, and Resume EXIT_HERE ends the handler and continues with the cleanup.
ERROR_HANDLER:
        gcMisc.MMErrorMsg(Err(), "modReportListings", "MMRptPayerPracSecRefs")
        Resume EXIT_HERE
    End Sub

    '''================================================================================
    ''' Procedure:      MMRptPayerMstrSecRefs
    ''' Description:    REPORTS
    ''' Creation Date:  09/18/03
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' Parameters:     None
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' Returns:        Nothing
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' Throws:         None
    '''================================================================================
    Public Sub MMRptPayerMstrSecRefs()

        '** Object level Data
        Dim cFileMaint As New R.Sql.FileMaintenance.MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        ' Same sequence as the practice payer report, differing only in the builder method, the
        ' title strings and the procedure name given to the error message.
        Dim tblReportSQL() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType = Nothing
        Dim tblTempTable() As R.TempTables.BelraVo = Nothing
        Dim tblReportColumns() As R.Columns.MITAREXReportColumns = Nothing
        Dim oReportFilterFields() As R.FilterFields.MITAREXRptFilterFields = Nothing
        Dim cReportDesigner As New GalraNo.Shared.ReportDesigner.SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim cTrans As New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim oReportProperties As New R.Properties.MITAREXRptProperties
        Dim rptFilterSQLType() As Byte = Nothing
        '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~

        On Error GoTo ERROR_HANDLER

        'Lookup report in list of reports converted to Crystal Reports
        If MMUseReportServer(23, "Payer Master Sec Refs") Then Exit Sub

        ' Uses the same report server code 23 as the practice payer report, with its own title.
        If Not MMStartReport("Payer Master Sec Refs") Then GoTo EXIT_HERE

        InitPass(cFileMaint)
        With cFileMaint
            .MMRptPayerMstrSecRefs()
            .TransSQL(tblReportSQL)
            .TempTables(tblTempTable)
            .ReportColumns(tblReportColumns)
            .ReportFilterFields(oReportFilterFields)
            .ReportFilterSQLType(rptFilterSQLType)
            cTrans = .TransType
        End With
        With oReportProperties
            .ReportPreFilter = True 'Prefiltered
            ' Drill type, report type and prefilter flag match the practice payer report exactly.
            .DrillType = 11
            .ReportName = "Payer Master Sec Refs"
            .ReportOrigName = "Payer Master Sec Refs"
            .ReportType = 7
        End With
        InitPass(cReportDesigner)
        With cReportDesigner
            .MDIParent = GetParentForm()
            .Trans = cTrans
            .ReportProperties = oReportProperties
            .SetReportTempTable(tblTempTable)
            .ReportSQL(tblReportSQL)
            .ReportFilterSQLType(rptFilterSQLType)
            .ReportFilterFields(oReportFilterFields)
            .ReportColumns(tblReportColumns)
            .SetReportHeader(6, CStr(gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.ePracticeId, False)), 1, Nothing)
            .SetReportHeader(1, "Master File", 1, Nothing)
            ' Row 2 names this report; rows 6 and 1 match the practice payer report.
            .SetReportHeader(2, "Payer Master Sec Refs", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With

        SetMousePointer("UNSET")

EXIT_HERE:
        cReportDesigner = Nothing
        oReportProperties = Nothing
        cTrans = Nothing
        cFileMaint = Nothing
        tblReportSQL = Nothing
        tblTempTable = Nothing
        tblReportColumns = Nothing
        rptFilterSQLType = Nothing
        oReportFilterFields = Nothing
        gcMisc.ReRaiseError()
        Exit Sub

ERROR_HANDLER:
        ' The procedure name string here is what MMErrorMsg reports, so it has to follow this
        ' procedure's name.
        gcMisc.MMErrorMsg(Err(), "modReportListings", "MMRptPayerMstrSecRefs")
        Resume EXIT_HERE
    End Sub

    '''================================================================================
    ''' Procedure:      MMRptGeneralStatements
    ''' Description:    REPORTS
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' Parameters:     sMode - UNUSED
    ''' Returns:        Nothing
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' Throws:         None
    '''================================================================================
    Public Sub MMRptGeneralStatements(Optional ByRef sMode As String = "", Optional ByRef sSource2ID As String = Nothing, Optional ByRef sSource3ID As String = Nothing)

        '** Object level Data
        Dim cGeneralRpt As New R.Sql.General.MITAREXGeneralRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        ' The builder here is the general reports class, whose constructor also takes gcTransMisc,
        ' unlike the file maintenance and claims builders.
        Dim tblReportSQL() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType = Nothing
        Dim tblTempTable() As R.TempTables.BelraVo = Nothing
        Dim tblReportColumns() As R.Columns.MITAREXReportColumns = Nothing
        Dim oReportFilterFields() As R.FilterFields.MITAREXRptFilterFields = Nothing
        Dim cReportDesigner As New GalraNo.Shared.ReportDesigner.SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim cTrans As New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim oReportProperties As New R.Properties.MITAREXRptProperties
        Dim rptFilterSQLType() As Byte = Nothing
        '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~

        On Error GoTo ERROR_HANDLER

        'Lookup report in list of reports converted to Crystal Reports
        If MMUseReportServer(7, "Statements") Then Exit Sub

        ' This check follows the report server check with code 7, the same code the claim requests
        ' report uses.
        If Not MMStartReport("Statements") Then GoTo EXIT_HERE

        InitPass(cGeneralRpt)
        With cGeneralRpt
            ' Build and read-back follow the same order as the file maintenance reports, including
            ' filter fields.
            .MMRptGeneralStatements()
            .TransSQL(tblReportSQL)
            .TempTables(tblTempTable)
            .ReportColumns(tblReportColumns)
            .ReportFilterFields(oReportFilterFields)
            .ReportFilterSQLType(rptFilterSQLType)
            cTrans = .TransType
        End With
        With oReportProperties
            .ReportPreFilter = True 'Prefiltered
            .DrillType = 9
            .ReportName = "Statements"
            .ReportOrigName = "Statements"
            .ReportType = 7
            ' ReportLevel is General here and Secondary for claim requests; the payer, contract
            ' and acknowledgement reports leave it unset.
            .ReportLevel = R.Properties.ReportLevelOfDetail.General
        End With
        InitPass(cReportDesigner)
        With cReportDesigner
            .MDIParent = GetParentForm()
            .Trans = cTrans
            .ReportProperties = oReportProperties
            .SetReportTempTable(tblTempTable)
            .ReportSQL(tblReportSQL)
            .ReportFilterSQLType(rptFilterSQLType)
            .ReportColumns(tblReportColumns)
            ' Filter fields go to the designer after the columns here, the reverse of the payer
            ' reports; each is a separate call on the same designer.
            .ReportFilterFields(oReportFilterFields)
            .SetReportHeader(1, "Statements", 1, Nothing)
            ' The row 2 text is passed with its ^1 tokens left in place; filling them is up to the
            ' designer.
            .SetReportHeader(2, "From ^1 to ^1", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With

        SetMousePointer("UNSET")

EXIT_HERE:
        cReportDesigner = Nothing
        oReportProperties = Nothing
        cTrans = Nothing
        cGeneralRpt = Nothing
        tblReportColumns = Nothing
        tblReportSQL = Nothing
        tblTempTable = Nothing
        oReportFilterFields = Nothing
        rptFilterSQLType = Nothing
        ' As in the payer reports, ReRaiseError runs on both the normal and the error path.
        gcMisc.ReRaiseError()
        Exit Sub

ERROR_HANDLER:
        gcMisc.MMErrorMsg(Err(), "modReportListings", "MMRptGeneralStatements")
        Resume EXIT_HERE
    End Sub

    '''================================================================================
    ''' Procedure:      MMRptClaimRequests
    ''' Description:    REPORTS
    ''' Creation Date:  09/20/03
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' Parameters:     None
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' Returns:        Nothing
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' Throws:         None
    '''================================================================================
    Public Sub MMRptClaimRequests()

        '** Object level Data
        Dim cClmRpt As New R.Sql.Claims.MITAREXClaimRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        ' The claims builder takes the same five constructor arguments as the file maintenance
        ' builder.
        Dim tblReportSQL() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType = Nothing
        Dim tblTempTable() As R.TempTables.BelraVo = Nothing
        Dim tblReportColumns() As R.Columns.MITAREXReportColumns = Nothing
        Dim oReportFilterFields() As R.FilterFields.MITAREXRptFilterFields = Nothing
        Dim cReportDesigner As New GalraNo.Shared.ReportDesigner.SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim cTrans As New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim oReportProperties As New R.Properties.MITAREXRptProperties
        Dim rptFilterSQLType() As Byte = Nothing
        '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~

        On Error GoTo ERROR_HANDLER

        'Lookup report in list of reports converted to Crystal Reports
        If MMUseReportServer(7, "Claim Requests") Then Exit Sub

        ' Reached only when MMUseReportServer returned False for code 7.
        If Not MMStartReport("Claim Requests") Then GoTo EXIT_HERE

        InitPass(cClmRpt)
        With cClmRpt
            .MMRptClaimRequests()
            .TransSQL(tblReportSQL)
            .TempTables(tblTempTable)
            .ReportColumns(tblReportColumns)
            .ReportFilterFields(oReportFilterFields)
            .ReportFilterSQLType(rptFilterSQLType)
            cTrans = .TransType
        End With
        With oReportProperties
            .ReportPreFilter = True 'Prefiltered
            ' DrillType 2 is used only here in this module; ReportLevel Secondary likewise appears
            ' only in this report.
            .DrillType = 2
            .ReportName = "Claim Requests"
            .ReportOrigName = "Claim Requests"
            .ReportType = 7
            .ReportLevel = R.Properties.ReportLevelOfDetail.Secondary
        End With
        InitPass(cReportDesigner)
        With cReportDesigner
            .MDIParent = GetParentForm()
            .Trans = cTrans
            .ReportProperties = oReportProperties
            .SetReportTempTable(tblTempTable)
            .ReportSQL(tblReportSQL)
            .ReportFilterSQLType(rptFilterSQLType)
            .ReportFilterFields(oReportFilterFields)
            .ReportColumns(tblReportColumns)
            ' Only rows 6 and 2 are set, so unlike the payer reports there is no row 1 section
            ' title.
            .SetReportHeader(6, CStr(gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.ePracticeId, False)), 1, Nothing)
            .SetReportHeader(2, "Claim Requests", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With

        SetMousePointer("UNSET")

EXIT_HERE:
        cReportDesigner = Nothing
        oReportProperties = Nothing
        cTrans = Nothing
        cClmRpt = Nothing
        tblReportColumns = Nothing
        tblReportSQL = Nothing
        tblTempTable = Nothing
        rptFilterSQLType = Nothing
        oReportFilterFields = Nothing
        gcMisc.ReRaiseError()
        Exit Sub

ERROR_HANDLER:
        gcMisc.MMErrorMsg(Err(), "modReportListings", "MMRptClaimRequests")
        Resume EXIT_HERE
    End Sub

    '''================================================================================
    ''' Procedure:      MMRptElectAcknowledgementAcceptance
    ''' Description:    Generates report
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' Parameters:     sTitle            - Report subtitle
    '''                 sTempTableName    - Temp Table Name
    ''' Returns:        None
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' Throws:         None
    '''================================================================================
    Public Sub MMRptElectAcknowledgementAcceptance(ByRef sTitle As String, ByRef sTempTableName As String, Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing)

        '** Object level Data
        Dim cClmRpt As New R.Sql.Claims.MITAREXClaimRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        ' No filter fields array here; this report is not marked prefiltered and works from the
        ' temp table named by the caller.
        Dim tblReportSQL() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType = Nothing
        Dim tblTempTable() As R.TempTables.BelraVo = Nothing
        Dim tblReportColumns() As R.Columns.MITAREXReportColumns = Nothing
        Dim cReportDesigner As New GalraNo.Shared.ReportDesigner.SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim cTrans As New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim oReportProperties As New R.Properties.MITAREXRptProperties
        Dim rptFilterSQLType() As Byte = Nothing
        '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~

        On Error GoTo ERROR_HANDLER

        ' No MMUseReportServer check comes first, so once MMStartReport agrees the report always
        ' goes through the designer.
        If Not MMStartReport("Claims Acknowledgement Import") Then
            GoTo EXIT_HERE
        End If

        InitPass(cClmRpt)
        With cClmRpt
            ' TempTable is assigned before the build call so the caller's table name is already on
            ' the builder when the build runs; sTitle goes to the build and is reused as header
            ' row 2.
            .TempTable = sTempTableName
            .MMRptElectAcknowledgementAcceptance(sTitle)
            .TransSQL(tblReportSQL)
            .TempTables(tblTempTable)
            .ReportColumns(tblReportColumns)
            .ReportFilterSQLType(rptFilterSQLType)
            cTrans = .TransType
        End With

        With oReportProperties
            .ReportName = "Claims Acknowledgement Import"
            .ReportOrigName = "Claims Acknowledgement Import"
            ' PreProcessingTempTable below receives the same name that was given to the builder.
            .ReportType = 25

            'BBP Support
            .PreProcessingTempTable = sTempTableName
            ' PreProcessingTempTable is set on every call, but the printer and export settings are
            ' copied only when the caller passed a settings object. With Nothing, those properties
            ' keep whatever the new properties object starts with.
            If Not oBBPReportSettings Is Nothing Then
                .SettingIsOutputToPrinter = oBBPReportSettings.IsOutputToPrinter
                .SettingPrinterName = oBBPReportSettings.PrinterName
                .SettingPrinterOrientation = oBBPReportSettings.PrinterOrientation
                .SettingPrinterTray = oBBPReportSettings.PrinterTray
                .SettingPrinterSize = oBBPReportSettings.PrinterSize
                .SettingPrinterCopies = oBBPReportSettings.PrinterCopies
                .SettingIsOutputToExportFile = oBBPReportSettings.IsOutputToExportFile
                .SettingExportFormat = oBBPReportSettings.ExportFormat
                .SettingExportFileName = oBBPReportSettings.ExportFileName
                .SettingExportOverwriteCode = oBBPReportSettings.ExportOverwriteCode
                .SettingExcelExportProcessCode = oBBPReportSettings.ExcelExportProcessCode
            End If
        End With

        InitPass(cReportDesigner)
        With cReportDesigner
            .MDIParent = GetParentForm()
            .Trans = cTrans
            .ReportProperties = oReportProperties
            .SetReportTempTable(tblTempTable)
            .ReportSQL(tblReportSQL)
            .ReportFilterSQLType(rptFilterSQLType)
            ' The same settings object is also given to the designer itself, again only when it is
            ' not Nothing.
            If Not oBBPReportSettings Is Nothing Then
                .BBPReportSettings = oBBPReportSettings
            End If
            .ReportColumns(tblReportColumns)
            .SetReportHeader(1, "Claims Acknowledgement Import", 1, Nothing)
            ' The caller's title becomes row 2, so an empty sTitle gives an empty second header
            ' line.
            .SetReportHeader(2, sTitle, 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With

        SetMousePointer("UNSET")

EXIT_HERE:
        cReportDesigner = Nothing
        oReportProperties = Nothing
        cTrans = Nothing
        cClmRpt = Nothing
        tblReportColumns = Nothing
        tblReportSQL = Nothing
        tblTempTable = Nothing
        rptFilterSQLType = Nothing

        ' As in the other handled procedures, ReRaiseError runs after cleanup on both the normal
        ' and the error path.
        gcMisc.ReRaiseError()
        Exit Sub

ERROR_HANDLER:
        gcMisc.MMErrorMsg(Err(), "modReportListings", "MMRptElectAcknowledgementAcceptance")
        Resume EXIT_HERE
    End Sub

End Module
